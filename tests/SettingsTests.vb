Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class SettingsTests

    <Fact>
    Public Sub SettingsSavedFromMenuAreShownAndUsedByTheNextRun()
        ' The work folder holds its own copy of extension.ini, so saving the settings here leaves
        ' other tests' copies alone.
        Dim work As String = NewWorkDir()
        File.WriteAllText(Path.Combine(work, "a.log"), "foo")
        File.WriteAllText(Path.Combine(work, "b.csv"), "foo")

        Using frm As New frmMenu
            frm.Show()
            ' The frmSet dialog is handed to the lambda once through BeginInvoke, and the same
            ' timer closes the message box that saving opens.
            Dim msgs As List(Of String) = ClickAnswering(frm.btnSet, _
                Sub(dialog As Form)
                    Dim dlg As frmSet = DirectCast(dialog, frmSet)
                    dlg.txtExt.Text = "log"
                    dlg.btnAdd.PerformClick()
                    dlg.lstExt.SelectedItem = "csv"
                    dlg.btnDel.PerformClick()
                    dlg.cmdSet.PerformClick()
                End Sub)
            Assert.Equal({"拡張子の設定が完了しました。"}, msgs)
            ' btnSet_Click reads the file again only when blStatus is True, so the new list on the
            ' label shows both the save and the reread: csv removed and log added at the end.
            Assert.Equal("txt,xls,doc,log", frm.lblExt.Text)

            frm.txtPath.Text = work
            frm.txtSearch.Text = "foo"
            frm.txtReplace.Text = "bar"
            ' The run builds its pattern from the reread list, "\.(txt|xls|doc|log)$", so a.log
            ' matches and b.csv no longer does.
            Assert.Equal({"置換が完了しました。"}, ClickAnswering(frm.btnExec))
        End Using

        ' Blank lines are dropped before comparing; the [UNMATCH-EXTENSION] section must survive
        ' the save as it was.
        Assert.Equal({"[MATCH-EXTENSION]", "txt,xls,doc,log", "[UNMATCH-EXTENSION]", "exe,dll"}, _
                     File.ReadAllLines(Path.Combine(work, "extension.ini")).Where(Function(line) line <> ""))
        Assert.Equal("bar" & vbCrLf, File.ReadAllText(Path.Combine(work, "a.log")))
        Assert.Equal("foo", File.ReadAllText(Path.Combine(work, "b.csv")))
    End Sub

    <Fact>
    Public Sub EmptyExcludedAndDuplicateExtensionsAreRefusedAndCloseWritesNothing()
        Dim iniPath As String = Path.Combine(NewWorkDir(), "extension.ini")
        Dim ini As String = File.ReadAllText(iniPath)

        Using dlg As New frmSet
            dlg.Show()
            ' Each pair is an input and the one message expected: an empty entry, an excluded one
            ' given in upper case, and " Txt ", which the test expects to count as a duplicate of
            ' txt despite the spaces and case.
            For Each refused In {
                    New String() {"", " は登録できない拡張子です。"},
                    New String() {"EXE", " EXEは登録できない拡張子です。"},
                    New String() {" Txt ", "同じ拡張子が既に登録されています。" & vbCrLf & "大文字小文字は区別されません。"}}
                dlg.txtExt.Text = refused(0)
                Assert.Equal({refused(1)}, ClickAnswering(dlg.btnAdd))
            Next
            ' After the refusals the list must still hold only the four shipped extensions, in
            ' order.
            Assert.Equal({"txt", "csv", "xls", "doc"}, dlg.lstExt.Items.Cast(Of String)())

            dlg.btnClose.PerformClick()
            ' Closing without saving leaves blStatus False, so frmMenu would not read the file
            ' again.
            Assert.False(dlg.blStatus)
        End Using
        Assert.Equal(ini, File.ReadAllText(iniPath))
    End Sub

    <Fact>
    Public Sub MissingIniLeavesTheListsEmptyAndReadOnlyIniIsNotWritten()
        Dim iniPath As String = Path.Combine(NewWorkDir(), "extension.ini")
        Dim ini As String = File.ReadAllText(iniPath)
        ' With the file gone, read_Inifile leaves the list empty and exits before setting the
        ' label, so the label keeps its initial text.
        File.Delete(iniPath)
        Using frm As New frmMenu
            ' No Show is needed, since the file is read in the constructor.
            Assert.Equal("", frm.lblExt.Text)
        End Using
        Using dlg As New frmSet
            Assert.Empty(dlg.lstExt.Items)
        End Using

        File.WriteAllText(iniPath, ini)
        File.SetAttributes(iniPath, FileAttributes.ReadOnly)
        Using dlg As New frmSet
            dlg.Show()
            dlg.txtExt.Text = "log"
            dlg.btnAdd.PerformClick()
            ' The failed save is expected to open no message box and to leave blStatus False.
            Assert.Empty(ClickAnswering(dlg.cmdSet))
            Assert.False(dlg.blStatus)
        End Using
        Assert.Equal(ini, File.ReadAllText(iniPath))
    End Sub

End Class
