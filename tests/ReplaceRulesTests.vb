Imports System.IO
Imports Xunit

' The rules that a run rests on, through clsMain as frmMenu calls it.
Public Class ReplaceRulesTests

    <Fact>
    Public Sub OnlyRegisteredNonEmptyTextFilesAreRewrittenWhole()
        Dim tree As String = NewTree()
        Dim files As New Dictionary(Of String, String) From {
            {"upper.TXT", "foo, foo (1)" & vbCrLf & "keep" & vbCrLf},
            {"other.log", "foo" & vbCrLf},
            {"a.txt.bak", "foo" & vbCrLf},
            {"empty.txt", ""},
            {"binary.txt", "foo" & vbNullChar & "foo" & vbCrLf}
        }
        For Each kv In files
            File.WriteAllText(Path.Combine(tree, kv.Key), kv.Value)
        Next

        Dim stopFlg As Boolean
        Assert.True(New clsMain().prcExec(tree, "foo, foo (1)", "bar", C_EXP_STR, stopFlg))

        ' The filter ignores case; the phrase is taken literally; the file keeps its other lines and
        ' gains no line break.
        Assert.Equal("bar" & vbCrLf & "keep" & vbCrLf, File.ReadAllText(Path.Combine(tree, "upper.TXT")))
        For Each name In {"other.log", "a.txt.bak", "empty.txt", "binary.txt"}
            Assert.Equal(files(name), File.ReadAllText(Path.Combine(tree, name)))
        Next
        Assert.Empty(Directory.GetFiles(tree, "*.sv"))
    End Sub

End Class
