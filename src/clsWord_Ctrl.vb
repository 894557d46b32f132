Imports Microsoft.Office.Interop

Public Class clsWord_Ctrl
    Public wdApp As Word.Application
    Public wdDoc As Word.Document

    ''' <summary>
    ''' Creates Word only once per instance. Only on that first creation is doc_log.txt in the
    ''' current directory emptied, so later calls keep appending to the same log.
    ''' </summary>
    Public Function WordInsGenerat() As Boolean
        WordInsGenerat = True

        Try
            If wdApp Is Nothing Then
                wdApp = New Word.Application

                Dim logPath As String
                logPath = System.IO.Directory.GetCurrentDirectory()

                'ファイル書き込み
                logPath = logPath & "\doc_log.txt"
                ' False overwrites the file, leaving it empty in code page 932 (Shift-JIS), which
                ' matches the encoding used when appending.
                Dim sw As New System.IO.StreamWriter(logPath, False, _
                         System.Text.Encoding.GetEncoding(932))
                sw.Write("")
                'ファイルを閉じる
                sw.Close()
            End If


        Catch ex As Exception
            WordInsGenerat = False
        End Try
    End Function

    '-------------------------------------------------------------------------------
    Public Function WordInsDelete() As Boolean
        WordInsDelete = True
        Try
            If Not wdApp Is Nothing Then
                wdApp.Quit()                                '終了
                ' Quit alone leaves the COM reference held. Releasing it and collecting lets the
                ' Word process end, and clearing wdApp lets WordInsGenerat start a new one.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(wdApp)
                System.GC.Collect()
                wdApp = Nothing
            End If

        Catch ex As Exception
            WordInsDelete = False
        End Try
    End Function

    ''' <summary>
    ''' Requires WordInsGenerat to have run first; if wdApp is Nothing the Try fails and False is
    ''' returned. The log is written only when the search found a match.
    ''' </summary>
    Public Function WordReplace(ByVal cPath As String, _
                                ByVal searchPhrase As String, _
                                ByVal replacePhrase As String) As Boolean
        Dim blFound As Boolean
        Dim flg As Boolean
        flg = True
        Dim dlgbox As Boolean

        Try
            wdApp.Visible = False
            'Turn off the file conversion confirmation dialog while processing
            If wdApp.Options.ConfirmConversions = True Then
                wdApp.Options.ConfirmConversions = False
                ' Remembers that this call turned the setting off, so only a setting this call
                ' changed is turned back on.
                dlgbox = True
            End If

            'Open the document
            wdDoc = wdApp.Documents.Open(cPath)

            'One method used by this object, Execute, does not accept named
            'arguments. It takes a positional parameter for each argument. Therefore you must separate each argument with a comma even
            'if you want to accept the default value for that argument.  Final value is replace all.
            blFound = wdApp.Selection.Find.Execute(searchPhrase, , , , , , , , , replacePhrase, Word.WdReplace.wdReplaceAll)

            'Reset the configure conversion warning message setting
            If dlgbox Then
                wdApp.Options.ConfirmConversions = True
            End If

            ' Suppresses the prompts that overwriting the existing file could raise, so SaveAs
            ' runs unattended.
            wdApp.DisplayAlerts = Word.WdAlertLevel.wdAlertsNone
            wdDoc.SaveAs(cPath)
            wdApp.DisplayAlerts = Word.WdAlertLevel.wdAlertsAll
        Catch ex As Exception
            flg = False
            ' Puts back what this call turned off before it failed, as the lines above do.
            If dlgbox Then wdApp.Options.ConfirmConversions = True
            If wdApp IsNot Nothing Then wdApp.DisplayAlerts = Word.WdAlertLevel.wdAlertsAll
            ' Finally still runs after this Return, so the document is closed on failure too.
            Return flg
        Finally
            If wdDoc IsNot Nothing Then
                ' False discards unsaved changes, so a failed save leaves the file on disk as it
                ' was.
                wdDoc.Close(False)
                wdDoc = Nothing
            End If
        End Try

        ' Execute returns True only when the phrase was found, so runs with no match add nothing
        ' to the log.
        If blFound Then
            flg = Word_logoutput(cPath, searchPhrase, replacePhrase)
        End If

        System.Windows.Forms.Application.DoEvents()

        WordReplace = flg
    End Function


    ''' <summary>
    ''' 書き込み処理
    ''' </summary>
    ''' <param name="cPath"></param>
    ''' <param name="searchPhrase"></param>
    ''' <param name="replacePhrase"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Word_logoutput(ByVal cPath As String, _
                                   ByVal searchPhrase As String, _
                                   ByVal replacePhrase As String) As Boolean
        Dim logPath As String
        Dim strTempDat As String
        Word_logoutput = True
        Try
            ' Each call appends four lines: a header and a "path : phrase" line for the search
            ' phrase, then the same for the replacement.
            strTempDat = strTempDat & "■検索語句" & vbCrLf
            strTempDat = strTempDat & cPath & " : " & searchPhrase & vbCrLf
            strTempDat = strTempDat & "■置換語句" & vbCrLf
            strTempDat = strTempDat & cPath & " : " & replacePhrase & vbCrLf

            logPath = System.IO.Directory.GetCurrentDirectory()

            'ファイル書き込み
            logPath = logPath & "\doc_log.txt"
            Dim sw As New System.IO.StreamWriter(logPath, True, _
                     System.Text.Encoding.GetEncoding(932))

            sw.Write(strTempDat)
            'ファイルを閉じる
            sw.Close()

            strTempDat = ""
        Catch ex As Exception
            Word_logoutput = False
        End Try
    End Function
End Class
