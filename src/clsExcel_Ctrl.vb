' Drives one Excel instance over COM to replace a phrase in every worksheet of a workbook and log
' each hit to xls_log.txt in the current directory. Callers call ExcelInsGenerat first to start
' Excel and empty the log, then ExcelReplace once per workbook, then ExcelInsDelete to quit Excel.
' The public fields hold the COM objects these calls share. ExcelReplace releases and clears the
' workbook-level objects itself, and each method returns False on failure instead of throwing.
Option Strict Off
Option Explicit On

Public Class clsExcel_Ctrl

    Public xlApp As Excel.Application = Nothing
    Public xlBooks As Excel.Workbooks = Nothing
    Public xlBook As Excel.Workbook = Nothing
    Public xlSheets As Excel.Sheets = Nothing
    Public xlSheet As Excel.Worksheet = Nothing
    Public stLog As String = ""

    '***********************************************************************
    Public Function ExcelInsGenerat() As Boolean

        ExcelInsGenerat = True
        Try
            ' The guard sets up Excel and empties the log only once, until ExcelInsDelete clears
            ' xlApp again.
            If xlApp Is Nothing Then
                xlApp = New Excel.Application
                xlBooks = xlApp.Workbooks
                Dim path As String = System.IO.Directory.GetCurrentDirectory()
                path &= "\xls_log.txt"
                ' Opening with append False truncates the log, so each session starts empty; code
                ' page 932 is Shift-JIS, matching the Japanese log headings.
                Dim sw As New System.IO.StreamWriter(path, False, System.Text.Encoding.GetEncoding(932))
                sw.Write("")
                sw.Close()
            End If
        Catch ex As Exception
            ExcelInsGenerat = False
        End Try

    End Function

    '***********************************************************************
    Public Function ExcelInsDelete() As Boolean
        Dim xlAppRet As Integer

        ExcelInsDelete = True
        Try
            If Not xlApp Is Nothing Then
                ' ReleaseComObject returns the remaining reference count, so the loop runs until
                ' every wrapper reference is dropped; the workbooks collection is released before
                ' Quit.
                Do
                    xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlBooks)
                Loop While xlAppRet > 0
                xlApp.Quit()
                Do
                    xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
                Loop While xlAppRet > 0
                ' Collecting lets any leftover runtime wrappers be finalized so the Excel process
                ' can end.
                GC.Collect()
                xlApp = Nothing
            End If
        Catch ex As Exception
            ExcelInsDelete = False
        End Try

    End Function

    '***********************************************************************
    Public Function ExcelReplace( _
                            ByVal cPath As String, ByVal searchPhrase As String, ByVal replacePhrase As String) As Boolean

        Dim i As Integer
        Dim xlAppRet As Integer
        Dim stLogAll As String = ""
        Dim logPath As String
        Dim sw As System.IO.StreamWriter

        ExcelReplace = True
        Try
            xlBook = xlBooks.Open(cPath)

            ' With alerts off, SaveAs to the path the workbook was opened from does not stop on an
            ' overwrite prompt.
            xlApp.DisplayAlerts = False
            xlApp.Visible = False

            xlSheets = xlBook.Worksheets
            For i = 1 To xlSheets.Count
                ' Pumps the caller's message queue between sheets so its UI stays responsive.
                Application.DoEvents()
                xlSheet = xlSheets(i)
                Dim fndRange As Excel.Range
                ' Find only tests whether the phrase occurs, so only sheets with a hit add log
                ' entries; with three sheets and the phrase only on sheet 2, one block is logged,
                ' for sheet 2.
                fndRange = xlSheet.Cells.Find(searchPhrase, , , , , Excel.XlSearchDirection.xlNext)
                If Not fndRange Is Nothing Then
                    stLogAll &= "■検索語句" & vbNewLine
                    stLogAll &= cPath & "(" & xlSheet.Name & ") : " & searchPhrase & vbNewLine
                    ' The replacement heading is logged only when Excel reports True from Replace.
                    If xlSheet.Cells.Replace(searchPhrase, replacePhrase) = True Then
                        stLogAll &= "■置換語句" & vbNewLine
                        stLogAll &= cPath & "(" & xlSheet.Name & ") : " & replacePhrase & vbNewLine
                    End If
                End If
            Next

            ' ログファイル編集書込み
            logPath = System.IO.Directory.GetCurrentDirectory()
            logPath &= "\xls_log.txt"
            ' Appends to the log that ExcelInsGenerat emptied; if no sheet matched, stLogAll is
            ' empty and only a blank line is written.
            sw = New System.IO.StreamWriter(logPath, True, System.Text.Encoding.GetEncoding(932))
            sw.BaseStream.Seek(0, System.IO.SeekOrigin.End)
            sw.WriteLine(stLogAll)
            sw.Flush()
            sw.Close()

            xlSheets = xlBook.Worksheets
            xlSheet = xlSheets(1)
            ' SaveAs called on a sheet writes the whole workbook back to cPath.
            xlSheet.SaveAs(cPath)
            ' Clean up.
            Do
                xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
            Loop While xlAppRet > 0
            Do
                xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlSheets)
            Loop While xlAppRet > 0
            ' False closes without saving again, since SaveAs already stored the changes.
            xlBook.Close(False)
            Do
                xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlBook)
            Loop While xlAppRet > 0
            ' Released objects are not kept, so a later failed call does not use them again.
            xlSheet = Nothing
            xlSheets = Nothing
            xlBook = Nothing

        Catch ex As Exception
            ExcelReplace = False

            ' Only objects that were obtained before the failure are released, and the workbook is
            ' closed unsaved, so the next call starts with no open book.
            If Not xlSheet Is Nothing Then
                Do
                    xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
                Loop While xlAppRet > 0
                xlSheet = Nothing
            End If
            If Not xlSheets Is Nothing Then
                Do
                    xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlSheets)
                Loop While xlAppRet > 0
                xlSheets = Nothing
            End If
            If Not xlBook Is Nothing Then
                xlBook.Close(False)
                Do
                    xlAppRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(xlBook)
                Loop While xlAppRet > 0
                xlBook = Nothing
            End If

        End Try

    End Function

End Class
