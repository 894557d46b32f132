' Stand-in for the COM class MSScriptControl.ScriptControl, which does not exist off Windows. No
' script engine is hosted: CodeObject gives JScript's global functions escape and unescape, the
' only ones that WordReplacer calls, written here.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace MSScriptControl

    <ProgId("ScriptControl")> _
    Public Class ScriptControl
        Public Property Language As String = ""

        Public ReadOnly Property CodeObject As JScriptGlobal = New JScriptGlobal
    End Class

    Public Class JScriptGlobal
        ' Characters that escape leaves as they are.
        Private Const PLAIN_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789@*_+-./"

        ' Any other character becomes %XX below 256, else %uXXXX.
        Public Function escape(ByVal charString As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In charString
                If PLAIN_CHARS.IndexOf(c) >= 0 Then
                    sb.Append(c)
                ElseIf AscW(c) < 256 Then
                    sb.Append("%" & AscW(c).ToString("X2"))
                Else
                    sb.Append("%u" & AscW(c).ToString("X4"))
                End If
            Next
            Return sb.ToString()
        End Function

        Public Function unescape(ByVal charString As String) As String
            Return Regex.Replace(charString, "%u([0-9A-Fa-f]{4})|%([0-9A-Fa-f]{2})", _
                Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value & m.Groups(2).Value, 16)).ToString())
        End Function
    End Class

End Namespace
