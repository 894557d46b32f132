Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class StopTests
    ''' <summary>
    ''' Every file starts as ORIGINAL and can only become REPLACED, so any other text would mean a
    ''' file was cut short.
    ''' </summary>
    Private Const ORIGINAL As String = "foo" & vbCrLf & "two" & vbCrLf & "three" & vbCrLf
    Private Const REPLACED As String = "bar" & vbCrLf & "two" & vbCrLf & "three" & vbCrLf

    <Fact>
    Public Sub StopFromMenuEndsTheRunEarlyAndCutsNoFile()
        Dim tree As String = NewTree()
        ' A hundred files keep the run going long enough for the stop timer to fire in the middle
        ' of it.
        For i As Integer = 1 To 100
            File.WriteAllText(Path.Combine(tree, i & ".txt"), ORIGINAL)
        Next

        Using frm As New frmMenu
            frm.Show()
            frm.txtPath.Text = tree
            frm.txtSearch.Text = "foo"
            frm.txtReplace.Text = "bar"
            ' Stop is enabled only while btnExec_Click runs prcExec.
            Assert.False(frm.btnStop.Enabled)
            ' The 1 ms timer stops itself first, so Stop is clicked only once; it fires during the
            ' run because the run lets window messages through.
            Dim stopper As New Timer With {.Interval = 1}
            AddHandler stopper.Tick, _
                Sub()
                    stopper.Stop()
                    frm.btnStop.PerformClick()
                End Sub
            stopper.Start()
            Assert.Equal({"置換を中止しました。"}, ClickAnswering(frm.btnExec))
            stopper.Dispose()
            Assert.False(frm.btnStop.Enabled)
        End Using

        Dim texts As String() = Directory.GetFiles(tree).Select(Function(f) File.ReadAllText(f)).ToArray()
        Assert.All(texts, Sub(text) Assert.Contains(text, {ORIGINAL, REPLACED}))
        ' At least one untouched file shows that the run ended before reaching the last one.
        Assert.Contains(ORIGINAL, texts)
    End Sub

    <Fact>
    Public Sub StopRequestedWhileAFileIsReadLeavesItWhole()
        Dim tree As String = NewTree()
        File.WriteAllText(Path.Combine(tree, "a.txt"), ORIGINAL)

        Dim main As New clsMain
        Dim stopFlg As Boolean
        ' The stop is requested on the same instance before prcExec starts, so it is already
        ' pending at the first file.
        main.stopFlgOn()
        ' A stopped run still returns True; stopFlg, passed by reference, comes back set.
        Assert.True(main.prcExec(tree, "foo", "bar", C_EXP_STR, stopFlg))

        Assert.True(stopFlg)
        Assert.Equal(ORIGINAL, File.ReadAllText(Path.Combine(tree, "a.txt")))
    End Sub

End Class
