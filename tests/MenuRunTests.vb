Imports System.IO
Imports Xunit

Public Class MenuRunTests

    <Fact>
    Public Sub RunFromMenuReplacesInSubfoldersAndSaysCompleted()
        ' The tree is made before the form because frmMenu reads extension.ini from the current
        ' directory in its constructor, and NewTree makes a fresh work folder holding a copy of
        ' that file the current directory.
        Dim tree As String = NewTree()
        Directory.CreateDirectory(Path.Combine(tree, "sub"))
        ' The file sits one folder down, so the run has to search subfolders to reach it.
        File.WriteAllText(Path.Combine(tree, "sub", "a.txt"), "one foo" & vbCrLf & "two" & vbCrLf)

        Using frm As New frmMenu
            frm.Show()
            Assert.Equal("ワードリプレイサー", frm.Text)
            Assert.Equal("txt,csv,xls,doc", frm.lblExt.Text)
            frm.txtPath.Text = tree
            frm.txtSearch.Text = "foo"
            frm.txtReplace.Text = "bar"
            ' ClickAnswering closes each message box and returns its text, so exactly one box, the
            ' completion one, is expected.
            Assert.Equal({"置換が完了しました。"}, ClickAnswering(frm.btnExec))
        End Using

        Assert.Equal("one bar" & vbCrLf & "two" & vbCrLf, File.ReadAllText(Path.Combine(tree, "sub", "a.txt")))
        ' "foo" starts at column 5 of "one foo" because "one " takes four characters; ReadLog
        ' reads the log in code page 932 from the current directory.
        Assert.Contains("a.txt(1,5) : one foo", ReadLog("log.txt"))
        Assert.Contains("a.txt(1,5) : one bar", ReadLog("log.txt"))
    End Sub

    <Fact>
    Public Sub EmptyFolderOrSearchPhraseIsRefusedAndNothingRuns()
        Dim work As String = NewWorkDir()
        File.WriteAllText(Path.Combine(work, "a.txt"), "foo")

        Using frm As New frmMenu
            frm.Show()
            frm.txtSearch.Text = "foo"
            ' btnExec_Click checks the folder before the phrase, so only the folder warning shows
            ' although a phrase is set.
            Assert.Equal({"検索フォルダを入力してください。"}, ClickAnswering(frm.btnExec))
            frm.txtPath.Text = work
            frm.txtSearch.Text = ""
            Assert.Equal({"検索語句を入力してください。"}, ClickAnswering(frm.btnExec))
        End Using

        Assert.Equal("foo", File.ReadAllText(Path.Combine(work, "a.txt")))
        ' No log file shows that the run never started.
        Assert.False(File.Exists(Path.Combine(work, "log.txt")))
    End Sub

    <Fact>
    Public Sub MissingFolderSaysFailed()
        Using frm As New frmMenu
            frm.Show()
            frm.txtPath.Text = Path.Combine(NewWorkDir(), "none")
            frm.txtSearch.Text = "foo"
            ' On failure the message is followed by a line break and objMain.strPath, so only its
            ' start is compared; Single also fails if more than one box opened.
            Assert.StartsWith("置換に失敗しました。", ClickAnswering(frm.btnExec).Single())
        End Using
    End Sub

End Class
