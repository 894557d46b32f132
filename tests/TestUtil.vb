Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Xunit

' The tests change the current directory and open modal windows, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestUtil
    ' The pattern that frmMenu builds from the shipped extension.ini.
    Public Const C_EXP_STR As String = "\.(txt|csv|xls|doc)$"

    ' A new folder, made the current directory with a copy of extension.ini in it, as the start
    ' command runs the program beside that file.
    Public Function NewWorkDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "extension.ini"), Path.Combine(dir, "extension.ini"))
        Directory.SetCurrentDirectory(dir)
        Return dir
    End Function

    ' The folder "tree" in a new work folder, for a run to search.
    Public Function NewTree() As String
        Dim tree As String = Path.Combine(NewWorkDir(), "tree")
        Directory.CreateDirectory(tree)
        Return tree
    End Function

    Public Function ReadLog(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), name), Encoding.GetEncoding(932))
    End Function

    ' Clicks btn while a timer answers the modal windows that the click opens: a message box is
    ' closed and its text kept; any other dialog is handed once to onDialog, posted so that the
    ' message boxes it opens are answered too. Returns the texts of the message boxes.
    Public Function ClickAnswering(ByVal btn As Button, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, _
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    Dim msgField As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If msgField IsNot Nothing Then
                        texts.Add(CStr(msgField.GetValue(frm)))
                        frm.Close()
                    ElseIf frm.Modal And onDialog IsNot Nothing AndAlso handled.Add(frm) Then
                        frm.BeginInvoke(onDialog, frm)
                    End If
                Next
            End Sub
        tmr.Start()
        btn.PerformClick()
        tmr.Dispose()
        Return texts
    End Function
End Module
