Imports System.IO
Imports Xunit

' .xls and .doc files through clsMain as frmMenu calls it; a text file beside them needs the Office
' programs to be released first.
Public Class OfficeTests

    <Fact>
    Public Sub XlsFileIsReplacedThroughExcel()
        Dim tree As String = NewTree()
        File.WriteAllLines(Path.Combine(tree, "book.xls"), {"cell foo", "other"})
        File.WriteAllText(Path.Combine(tree, "a.txt"), "foo" & vbCrLf)

        Dim stopFlg As Boolean
        ' prcExec is called directly with C_EXP_STR, the same pattern that frmMenu builds from the
        ' shipped extension.ini.
        Assert.True(New clsMain().prcExec(tree, "foo", "bar", C_EXP_STR, stopFlg))

        Assert.Equal({"cell bar", "other"}, File.ReadAllLines(Path.Combine(tree, "book.xls")))
        Assert.Equal("bar" & vbCrLf, File.ReadAllText(Path.Combine(tree, "a.txt")))
        ' Each logged cell is named by its file and sheet, first with the search phrase and then,
        ' under ■置換語句, with the replacement.
        Assert.Contains("book.xls(Sheet1) : foo" & vbCrLf & "■置換語句" & vbCrLf & Path.Combine(tree, "book.xls") & "(Sheet1) : bar", ReadLog("xls_log.txt"))
    End Sub

    <Fact>
    Public Sub DocFileIsReplacedThroughWord()
        Dim tree As String = NewTree()
        File.WriteAllText(Path.Combine(tree, "letter.doc"), "dear foo, foo")
        File.WriteAllText(Path.Combine(tree, "a.txt"), "foo" & vbCrLf)

        Dim stopFlg As Boolean
        Assert.True(New clsMain().prcExec(tree, "foo", "bar", C_EXP_STR, stopFlg))

        Assert.Equal("dear bar, bar", File.ReadAllText(Path.Combine(tree, "letter.doc")))
        Assert.Equal("bar" & vbCrLf, File.ReadAllText(Path.Combine(tree, "a.txt")))
        Dim doc As String = Path.Combine(tree, "letter.doc")
        ' The whole log is compared, so the document must be logged once under each heading.
        Assert.Equal("■検索語句" & vbCrLf & doc & " : foo" & vbCrLf & "■置換語句" & vbCrLf & doc & " : bar" & vbCrLf, ReadLog("doc_log.txt"))
    End Sub

End Class
