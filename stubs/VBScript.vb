' Stand-in for the COM class VBScript.RegExp of the Windows scripting runtime, which does not exist
' off Windows. It holds only the members that WordReplacer calls and hands the work on to
' System.Text.RegularExpressions.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace VBScript

    <ProgId("VBScript.RegExp")> _
    Public Class RegExp
        Public Property Pattern As String = ""
        Public Property IgnoreCase As Boolean
        Public Property [Global] As Boolean

        ' Every match when Global is set, else the first one only.
        Public Function Execute(ByVal SourceString As String) As IEnumerable
            Dim re As New Regex(Pattern, If(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
            If [Global] Then
                Return re.Matches(SourceString)
            End If
            Dim m As Match = re.Match(SourceString)
            Return If(m.Success, New Match() {m}, New Match() {})
        End Function
    End Class

End Namespace
