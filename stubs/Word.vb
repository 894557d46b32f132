' Stand-in for Microsoft Word, driven through Microsoft.Office.Interop.Word. Word is a host program
' and is not rebuilt here: a document is a text file. Only the members that clsWord_Ctrl calls.
' Application is a COM object to Mono through Stubs.ComObject (see there).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    Public Enum WdReplace
        wdReplaceAll = 2
    End Enum

    Public Enum WdAlertLevel
        wdAlertsAll = -1
        wdAlertsNone = 0
    End Enum

    Public Class Application
        Inherits Stubs.ComObject

        Shared Sub New()
            ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Stubs.ComObjectFactory.NewUnknown)
        End Sub

        Public ReadOnly Property Selection As Selection = New Selection
        Public ReadOnly Property Documents As Documents = New Documents(Selection)
        Public ReadOnly Property Options As Options = New Options
        Public Property DisplayAlerts As WdAlertLevel = WdAlertLevel.wdAlertsAll
        Public Property Visible As Boolean

        ' No process stands behind the stand-in, so there is nothing to end.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Options
        Public Property ConfirmConversions As Boolean = True
    End Class

    Public Class Documents
        Private ReadOnly wdSelection As Selection

        Friend Sub New(ByVal sel As Selection)
            wdSelection = sel
        End Sub

        ' Reads the file and makes it the document that Selection works on.
        Public Function Open(ByVal FileName As String) As Document
            Dim wdDoc As New Document(File.ReadAllText(FileName))
            wdSelection.Find.Document = wdDoc
            Return wdDoc
        End Function
    End Class

    Public Class Document
        Friend Text As String

        Friend Sub New(ByVal content As String)
            Text = content
        End Sub

        Public Sub SaveAs(ByVal FileName As String)
            File.WriteAllText(FileName, Text)
        End Sub

        ' Nothing is written here: the text is only saved through SaveAs.
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Selection
        Public ReadOnly Property Find As Find = New Find
    End Class

    Public Class Find
        Friend Document As Document

        ' Whether FindText is in the document; with Replace = wdReplaceAll every occurrence becomes
        ' ReplaceWith.
        Public Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal MatchCase As Object = Nothing, _
                                Optional ByVal MatchWholeWord As Object = Nothing, Optional ByVal MatchWildcards As Object = Nothing, _
                                Optional ByVal MatchSoundsLike As Object = Nothing, Optional ByVal MatchAllWordForms As Object = Nothing, _
                                Optional ByVal Forward As Object = Nothing, Optional ByVal Wrap As Object = Nothing, _
                                Optional ByVal Format As Object = Nothing, Optional ByVal ReplaceWith As Object = Nothing, _
                                Optional ByVal Replace As Object = Nothing) As Boolean
            Dim found As Boolean = Document.Text.Contains(CStr(FindText))
            If found And Replace = WdReplace.wdReplaceAll Then
                Document.Text = Document.Text.Replace(CStr(FindText), CStr(ReplaceWith))
            End If
            Return found
        End Function
    End Class

End Namespace
