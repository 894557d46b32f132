' Walks a directory tree and replaces a search phrase in every file whose full path matches a
' caller-given pattern. Files ending in .xls go to the Excel control class, .doc files go to the
' Word control class, and other text files are rewritten line by line. prcExec escapes the phrase
' and then calls prcRepFiles, which collects all files sorted by extension and routes each one to
' a replacer; prcReplacePhrase rebuilds the text and prcReplaceFile swaps it in through a .sv
' backup. Fields carry shared state: stFlg halts the loops once DoEvents lets the form call
' stopFlgOn, cntA, rowCnt, cntC and strPath show progress, jsObj must be created by prcRepFiles
' before prcReplacePhrase uses it, and strLog accumulates the log.
Imports System.IO

Public Class clsMain
    ''' <summary>
    ''' Script control that prcRepFiles creates for each run and releases at its end;
    ''' prcReplacePhrase calls into it, so that method only works inside a prcRepFiles loop.
    ''' </summary>
    Private jsObj As Object
    ''' <summary>
    ''' Holds the upper bound of the file array, one less than the file count; a tree with no files
    ''' gives -1.
    ''' </summary>
    Public rowCnt As Integer
    ''' <summary>
    ''' Used directly as the For counter in prcRepFiles, so while a run is in progress it holds the
    ''' index of the file being processed.
    ''' </summary>
    Public cntA As Integer
    ''' <summary>
    ''' Number of lines already read from the current text file, reset per file; cntC + 1 is the
    ''' line number written to the log.
    ''' </summary>
    Public cntC As Integer
    Public strPath As String
    ''' <summary>
    ''' Stop request, checked after each line and after each file, so processing ends at the next
    ''' check rather than at once.
    ''' </summary>
    Public stFlg As Boolean
    ''' <summary>
    ''' Log text that grows across every file and every call, since none of these methods clears it;
    ''' each matching line rewrites log.txt with all of it.
    ''' </summary>
    Private strLog As Object
    Public frmMenuInstance As frmMenu
    'stopフラグ切り替え
    Public Sub stopFlgOn()
        ' Only raises the flag; the running loop notices it at its next check, which it reaches
        ' after DoEvents returns.
        stFlg = True
    End Sub
    '初期処理
    Public Function prcExec(  _
                             ByVal searchPath As String, _
                             ByVal searchPhrase As String, _
                             ByVal replacePhrase As String, _
                             ByVal cExpStr As String, _
                             ByRef stopFlg As Boolean _
                            ) As Boolean
        Dim ret As Boolean = False      'リターン値
        Dim escapePhrase As String

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        rowCnt = 0
        escapePhrase = searchPhrase
        Try
            ' If escaping throws, Exit Function leaves with the default return value False.
            escapePhrase = prcMakeRegExp(escapePhrase)
        Catch ex As Exception
            ret = False
            Exit Function
        End Try
        ' Both the raw phrase and the escaped one are passed on; the text path matches the raw
        ' phrase literally.
        ret = prcRepFiles(searchPath, searchPhrase, replacePhrase, cExpStr, escapePhrase)
        If ret Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ret = True
            ' Copies the stop flag back through the ByRef argument, because a stopped run and a
            ' completed run can both return True.
            stopFlg = stFlg
        End If
        Return ret
    End Function
    '検索文字列のエスケープ処理
    Private Function prcMakeRegExp(ByRef escapePhrase As String) As String
        Dim ret As String = ""
        Dim chkx As String
        Dim resultStr As String
        Dim A As Long = 0

        ' Each character in the listed set gets a backslash in front of it, so "a.b*" becomes
        ' "a\.b\*"; every other character is copied unchanged.
        For A = 1 To Len(escapePhrase)
            chkx = Mid(escapePhrase, A, 1)
            If chkx = "\" Or chkx = "^" Or chkx = "$" Or _
                chkx = "," Or chkx = "*" Or chkx = "+" Or _
                chkx = "?" Or chkx = "{" Or chkx = "}" Or _
                chkx = "[" Or chkx = "]" Or chkx = "(" Or _
                chkx = ")" Or chkx = "." Or chkx = "/" Or _
                chkx = "|" Then
                resultStr = resultStr + "\" + chkx
            Else
                resultStr = resultStr + chkx
            End If

        Next

        ret = resultStr
        Return ret

    End Function
    Public Function prcRepFiles( _
                       ByVal searchPath As String, _
                       ByVal searchPhrase As String, _
                       ByVal replacePhrase As String, _
                       ByVal cExpStr As String, _
                       ByVal escapePhrase As String _
                    ) As Boolean
        Try
            Dim ret As Boolean = False
            Dim retInsDelete As Boolean
            Dim retInsGenerat As Boolean
            Dim retReplace As Boolean
            Dim excelObj As clsExcel_Ctrl
            Dim wordObj As clsWord_Ctrl
            Dim files As Object   'すべてのファイル
            Dim extMatch As Object   '一致した拡張子
            Dim extRegExp As Object
            Dim extMatches As Object
            Dim setFullPath As Object

            excelObj = New clsExcel_Ctrl
            wordObj = New clsWord_Ctrl
            retInsGenerat = True
            retInsDelete = True
            retReplace = True

            ' Recursive list sorted by extension, so files of one type are processed together.
            files = GetFilesMostDeep(searchPath)    'すべてのファイル

            cntA = 0

            ' cExpStr is matched case-insensitively against the whole path; a file is handled only
            ' if it yields at least one match.
            extRegExp = CreateObject("VBScript.RegExp")
            With extRegExp
                '検索パターン文字列
                .Pattern = cExpStr

                '大文字と小文字を区別するか
                .IgnoreCase = True

                'Stringオブジェクト全体を検索するか
                .Global = True
            End With
            rowCnt = UBound(files)

            jsObj = CreateObject("scriptcontrol")
            jsObj.Language = "jscript"

            For Me.cntA = LBound(files) To UBound(files)
                setFullPath = files(cntA)
                If Not setFullPath = "" Then
                    extMatches = extRegExp.Execute(setFullPath)
                    ' The body always ends in Exit For, so a file is processed once however many
                    ' matches it gives.
                    For Each extMatch In extMatches
                        ' String.Compare here is case-sensitive and exact, so ".XLS" or ".xlsx"
                        ' falls through to the later branches.
                        If String.Compare(System.IO.Path.GetExtension(setFullPath), ".xls") = 0 Then
                            retInsDelete = wordObj.WordInsDelete
                            retInsGenerat = excelObj.ExcelInsGenerat

                            strPath = setFullPath
                            retReplace = excelObj.ExcelReplace(setFullPath, searchPhrase, replacePhrase)   '置換関数の呼び出し

                            ' The file counts as a success only if the Word delete result, the
                            ' Excel generate result and the replace result are all True.
                            If retInsDelete = False Or retInsGenerat = False Or retReplace = False Then
                                ret = False         '失敗
                            Else
                                ret = True          '成功
                            End If
                        ElseIf String.Compare(System.IO.Path.GetExtension(setFullPath), ".doc") = 0 Then
                            retInsDelete = excelObj.ExcelInsDelete
                            retInsGenerat = wordObj.WordInsGenerat

                            strPath = setFullPath
                            retReplace = wordObj.WordReplace(setFullPath, searchPhrase, replacePhrase)   '置換関数の呼び出し

                            If retInsDelete = False Or retInsGenerat = False Or retReplace = False Then
                                ret = False         '失敗
                            Else
                                ret = True          '成功
                            End If
                        ElseIf excelObj.ExcelInsDelete = False Or wordObj.WordInsDelete = False Then
                            ret = True
                        Else
                            ret = prcReplacePhrase(setFullPath, searchPhrase, replacePhrase, escapePhrase)
                        End If
                        ' A stop ends this loop and then the outer one at the check below; a False
                        ' result releases the script objects and returns the default False, so the
                        ' remaining files are not processed.
                        If stFlg Then
                            Exit For
                        ElseIf ret = False Then
                            extRegExp = Nothing
                            jsObj = Nothing
                            Exit Function
                        End If
                        ' DoEvents lets the form process events, which is how stopFlgOn can run in
                        ' the middle of a pass.
                        System.Windows.Forms.Application.DoEvents()
                        Exit For
                    Next
                End If

                If stFlg Then
                    Exit For
                End If
            Next
            extRegExp = Nothing
            jsObj = Nothing

            ' After the loop, the two delete results decide the overall outcome, even when every
            ' file succeeded.
            If excelObj.ExcelInsDelete = False Or wordObj.WordInsDelete = False Then
                ret = False              '失敗
                Exit Function
            Else
                ret = True
            End If

            excelObj = Nothing
            wordObj = Nothing

            Return ret
        Catch outEx As Exception
            ' Any exception, such as an unreadable directory during GetFilesMostDeep or a failure
            ' inside the Excel or Word calls, ends the run with False.
            Return False
        End Try
    End Function
    'ファイル書き換え関数
    Private Function prcReplacePhrase( _
                    ByVal cPath As String, _
                    ByVal searchPhrase As String, _
                    ByVal replacePhrase As String, _
                    ByVal escapePhrase As String _
                    ) As Boolean
        Try
            Dim ret As Boolean = False
            Dim retBool As Boolean
            Dim retBoolNull As Boolean
            Dim FO As Object
            Dim FS As Object
            Dim chkFl As Object
            Dim retStr As String
            Dim readStr As Object
            Dim phraseRegExp As Object
            Dim writeStr As String
            Dim flg As Boolean
            Dim moveCnt As Integer
            Dim sw As StreamWriter   'ファイルに書き出す
            Dim logPath As String

            Err.Number = 0
            writeStr = ""
            flg = False
            moveCnt = 0
            ' log.txt goes in the process's current directory, not next to the processed files.
            logPath = Directory.GetCurrentDirectory
            logPath &= "\log.txt"
            cntC = 0
            FS = CreateObject("Scripting.FileSystemObject")
            ' Exists is True only for a directory, so a directory skips all reading and ends as a
            ' success; a missing path makes GetAttr throw, and the Catch turns that into False.
            retBool = Exists(cPath)
            If retBool = False Then
                chkFl = FS.GetFile(cPath)
                ' An empty file has nothing to replace and counts as a success.
                If chkFl.Size = 0 Then      'ファイルの空の場合
                    ret = True                 '成功
                    chkFl = Nothing
                    FS = Nothing
                    Return ret
                Else

                    FO = FS.OpenTextFile(cPath, 1, False)
                    retStr = FO.ReadAll()
                    ' A null character in the text marks the file as binary; it is left untouched
                    ' and counted as a success.
                    retBoolNull = IsNull(retStr)
                    If retBoolNull = True Then     'NULL文字を含む場合
                        ret = True                  '成功
                        FO.Close()
                        chkFl = Nothing
                        FO = Nothing
                        FS = Nothing
                        Return ret
                    Else
                        FO.Close()
                        ' Reopened because ReadAll consumed the stream and the line-by-line pass
                        ' must start again from the top.
                        FO = FS.OpenTextFile(cPath, 1, False)
                        strPath = cPath
                        If Err.Number > 0 Then
                            chkFl = Nothing
                            FO = Nothing
                            FS = Nothing
                            Exit Function
                        End If

                        phraseRegExp = CreateObject("VBScript.RegExp")
                        With phraseRegExp
                            '検索パターン文字列
                            .Pattern = escapePhrase

                            '大文字と小文字を区別するか
                            .IgnoreCase = False

                            'Stringオブジェクト全体を検索するか
                            .Global = True
                        End With
                        Do Until FO.AtEndOfStream
                            readStr = FO.ReadLine
                            jsObj.CodeObject.escape(readStr)
                            ' InStr is a literal, case-sensitive test against the raw phrase, and
                            ' Replace then changes every occurrence in the line.
                            If InStr(readStr, searchPhrase) Then
                                flg = True
                                strLog &= "■検索語句" & vbCrLf
                                ' Records the line number and the 1-based column of the first hit;
                                ' "bar" in a third line reading "foo bar" is logged as "(3,5)".
                                strLog = strLog & cPath & "(" & (cntC + 1) & "," & InStr(readStr, searchPhrase) & ") : " & readStr & vbCrLf
                                readStr = Replace(readStr, searchPhrase, replacePhrase)
                                strLog &= "■置換語句" & vbCrLf
                                strLog = strLog & cPath & "(" & (cntC + 1) & "," & InStr(readStr, replacePhrase) & ") : " & readStr & vbCrLf
                                ' Append is False, so log.txt is overwritten in code page 932 with
                                ' the whole accumulated strLog after each matching line.
                                sw = New StreamWriter(logPath, False, System.Text.Encoding.GetEncoding(932))
                                sw.Write(strLog)
                                sw.Close()
                            End If
                            jsObj.CodeObject.unescape(readStr)
                            ' Every line is re-ended with vbCrLf, so prcReplaceFile writes the
                            ' text back with Write, adding no line break of its own.
                            writeStr = writeStr & readStr & vbCrLf
                            System.Windows.Forms.Application.DoEvents()
                            ' Incremented after the line is stored, so the next line is logged as
                            ' cntC + 1.
                            cntC = cntC + 1
                            If stFlg Then
                                Exit Do
                            End If
                        Loop
                        FO.close()
                        FO = Nothing
                        chkFl = Nothing
                    End If
                End If
            End If
            FS = Nothing
            If flg And Not stFlg Then
                ' The file is rewritten only when at least one line changed, and not when a stop
                ' was requested while it was read: writeStr may then hold only the lines read so far.
                ret = prcReplaceFile(cPath, writeStr)
            Else
                ret = True
            End If
            Return ret
        Catch outEx As Exception
            ' Exceptions from GetAttr, file access or the rewrite return False, which makes
            ' prcRepFiles stop.
            Return False
        End Try
    End Function
    'ファイル置き換え関数
    Private Function prcReplaceFile( _
                    ByVal cPath As Object, _
                    ByVal writeStr As Object _
                    ) As Boolean
        Try
            Dim ret As Boolean = False
            Dim FS As Object
            Dim FO As Object
            Dim ST As Object
            Dim writeFl As Object
            Dim chkFlFldr As Object
            Dim chkFlFldrBx As Object
            Dim delFile As Object

            Err.Number = 0
            FS = CreateObject("Scripting.FileSystemObject")
            ' A leftover .sv file is deleted first so the Move below does not collide with it.
            If (FS.FileExists(cPath & ".sv")) = True Then
                chkFlFldrBx = CreateObject("Scripting.FileSystemObject")
                delFile = chkFlFldrBx.GetFile(cPath & ".sv")
                delFile.Delete()
                chkFlFldrBx = Nothing
                delFile = Nothing
            End If

            chkFlFldr = FS.GetFile(cPath)
            ' The original is moved aside as cPath.sv before the rewrite; if writing then throws,
            ' the Catch returns False and the original content remains only under the .sv name.
            chkFlFldr.Move(cPath & ".sv")
            If Err.Number > 0 Then
                Exit Function
            End If
            chkFlFldr = Nothing
            FS = Nothing

            FO = CreateObject("Scripting.FileSystemObject")
            ' Mode 2 opens the file for writing, and True creates it, since it no longer exists
            ' after the move.
            writeFl = FO.OpenTextFile(cPath, 2, True)
            If Err.Number > 0 Then
                Exit Function
            End If
            writeFl.Write(writeStr)
            writeFl.Close()
            writeFl = Nothing
            FO = Nothing

            ST = CreateObject("Scripting.FileSystemObject")
            delFile = ST.GetFile(cPath & ".sv")
            ' The backup is removed only after the new text has been written and closed.
            delFile.Delete()
            ST = Nothing
            delFile = Nothing
            ret = True
            Return ret
        Catch outEx As Exception
            Return False
        End Try
    End Function
    'NULL文字の確認
    Private Function IsNull(ByVal nullCrk As String) As Boolean
        ' InStr returns 0 when the character is absent, so any positive position means at least
        ' one null character.
        If InStr(nullCrk, vbNullChar) > 0 Then
            Return True
        End If
        Return False
    End Function
    'ファイル・フォルダー確認
    Public Function Exists(ByVal cPath As String) As Boolean
        ' Masks the Directory bit out of the attributes, so an ordinary file gives False.
        If (GetAttr(cPath) And FileAttribute.Directory) = FileAttribute.Directory Then
            Return True
        End If
        Return False
    End Function

    'カレントディレクトリ下の全てのファイルを取得する
    Public Shared Function GetFilesMostDeep( _
        ByVal stRootPath As String) As Object

        ' Collects the files directly under the root, then the results from each subdirectory.
        Dim emFiles As New ArrayList
        Dim extComparer As IComparer

        '（１）直下のファイルリストをListに追加
        For Each eachFile As String _
                In System.IO.Directory.GetFiles(stRootPath)
            emFiles.Add(eachFile)
        Next

        '（２）カレントディレクトリの直下にある全てのディレクトリに対して
        '再起的にGetFiles関数を実行する
        For Each eachCurrentDir As String _
            In System.IO.Directory.GetDirectories(stRootPath)

            '（２－１）ディレクトリ毎に再帰関数を実行し、
            '返送（List）にに追加する
            Dim eachDirFiles() As String = CType(GetFilesMostDeep(eachCurrentDir), String())
            '（２－２）Nothingが返された場合は追加しない
            If Not eachDirFiles Is Nothing Then
                emFiles.AddRange(eachDirFiles)
            End If
        Next
        Dim sortAry As String()
        ' The upper bound is Count - 1; for an empty directory this is -1, which gives a
        ' zero-length array.
        sortAry = New String(emFiles.Count - 1) {}
        emFiles.CopyTo(sortAry, 0)

        extComparer = New ExtensionComparer()

        ' Sorting happens at every level, but only the top-level order is used; Array.Sort is not
        ' stable, so files with the same extension have no guaranteed order.
        Array.Sort(sortAry, extComparer)
        Return sortAry
    End Function

    '拡張子比較
    Private Class ExtensionComparer
        Implements IComparer
        ''' <summary>
        ''' Compares extensions only, with the culture-sensitive String.CompareTo, so ".doc" sorts
        ''' before ".xls" whatever the names or folders.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim c As String = CStr(x)
            Dim d As String = CStr(y)
            c = System.IO.Path.GetExtension(c)
            d = System.IO.Path.GetExtension(d)
            Return c.CompareTo(d)
        End Function
    End Class
End Class
