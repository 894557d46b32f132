' Edits the extension list kept in extension.ini in the current directory. The constructor reads
' the file once. The first non-empty line after [MATCH-EXTENSION] fills lstExt, and everything
' from [UNMATCH-EXTENSION] onward is copied into saveExt. That section's last non-empty line
' before [MAX-CAPACITY] becomes saveExtList, the extensions btnAdd refuses. Adding and deleting
' change only the list box; cmdSet_Click rewrites the whole file from the list plus saveExt.
Imports System.IO
Imports System.Windows.Forms

Public Class frmSet
    ''' <summary>
    ''' Stays False unless cmdSet_Click gets through writing the file, so the caller can tell a save
    ''' happened.
    ''' </summary>
    Public blStatus As Boolean
    Public saveExt As String
    Public saveExtList() As String
    Const FEATURE_NAME As String = "拡張子の設定"

    Public Sub New()
        InitializeComponent()
        blStatus = False
        read_Inifile()
    End Sub

    Private Sub read_Inifile()

        ControlBox = Not ControlBox

        ' InFlag marks the line right after [MATCH-EXTENSION], EndFlag everything from
        ' [UNMATCH-EXTENSION] on, and End_Max stops saveExtList updates once [MAX-CAPACITY] is
        ' seen.
        Dim InFlag, EndFlag, End_Max As Boolean
        Dim iniPath As String
        Dim fso, myFile As Object
        Dim line As String
        Dim splitLine() As String
        Dim X As Integer

        iniPath = Directory.GetCurrentDirectory
        iniPath = iniPath & "\extension.ini"

        ' Cleared so the check below reflects only the open attempt.
        Err.Number = 0
        ' A missing or unreadable file leaves the list empty instead of failing the form.
        On Error Resume Next
        fso = CreateObject("Scripting.FileSystemObject")
        myFile = fso.OpenTextFile(iniPath)
        If Err.Number > 0 Then Exit Sub
        On Error GoTo 0

        InFlag = False
        EndFlag = False
        End_Max = False

        Do Until myFile.AtEndOfStream
            line = myFile.ReadLine
            If line = "[UNMATCH-EXTENSION]" Then
                EndFlag = True
                InFlag = False
            End If

            ' 拡張子リストへ
            If InFlag = True Then
                If line <> "" Then
                    splitLine = Split(line, ",")
                    For X = 0 To splitLine.Length - 1
                        lstExt.Items.Add(splitLine(X))
                    Next
                    lstExt.SelectedIndex = lstExt.Items.Count - 1
                    ' Only the first non-empty line after the header is taken; later lines in that
                    ' section are ignored.
                    InFlag = False
                End If
            End If

            If line = "[MAX-CAPACITY]" Then
                End_Max = True
            End If

            ' リスト用から除外する拡張子を格納
            If EndFlag = True And End_Max = False Then
                If line <> "" Then
                    saveExtList = Split(line, ",")
                End If
            End If

            If line = "[MATCH-EXTENSION]" Then
                InFlag = True
            End If

            ' Runs for the header line too, so saveExt starts with [UNMATCH-EXTENSION] and can be
            ' written back as is.
            If EndFlag = True Then
                If line <> "" Then
                    saveExt = saveExt & line & vbCrLf '元の拡張子をiniに書き込む際に使用
                End If
            End If
        Loop
        myFile.Close()
        myFile = Nothing
        fso = Nothing
        txtExt.Select()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' 入力なし警告
        If txtExt.Text = "" Then
            MessageBox.Show(" " & txtExt.Text & "は登録できない拡張子です。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtExt.Select()
            Exit Sub
        End If

        ' リスト用から除外する拡張子があった場合、警告
        Dim idx As Integer
        ' The lowercased input is compared with the entries as read, without trimming or
        ' lowercasing them.
        If saveExtList Is Nothing = False Then
            Do Until saveExtList.Length = idx
                If txtExt.Text.ToLower = saveExtList(idx) Then
                    MessageBox.Show(" " & txtExt.Text & "は登録できない拡張子です。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtExt.Select()
                    Exit Sub
                End If
                idx = idx + 1
            Loop
        End If

        Dim X As Integer
        X = 0
        ' Whitespace-only input reaches here and is just cleared; the duplicate check ignores case
        ' and surrounding spaces.
        If Trim(txtExt.Text) <> "" Then
            For X = 0 To lstExt.Items.Count - 1
                If Trim(LCase(txtExt.Text)) = Trim(LCase(lstExt.Items(X))) Then
                    MessageBox.Show("同じ拡張子が既に登録されています。" & vbCrLf & "大文字小文字は区別されません。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtExt.Select()
                    Exit Sub
                End If
            Next
            lstExt.Items.Add(Trim(txtExt.Text))
            lstExt.SelectedIndex = lstExt.Items.Count - 1
            txtExt.Text = ""
            txtExt.Focus()
        Else
            txtExt.Clear()
            txtExt.Select()
        End If
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If lstExt.Text <> "" Then
            ' Removes the first item equal to the selected text; on an emptied list the index
            ' becomes -1, clearing the selection.
            lstExt.Items.Remove(lstExt.Text)
            lstExt.SelectedIndex = lstExt.Items.Count - 1
        End If
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click

        Dim iniPath As String
        Dim fso, myFile As Object
        Dim X As Integer
        Dim wData As String

        iniPath = Directory.GetCurrentDirectory
        iniPath = iniPath & "\extension.ini"
        Err.Number = 0
        ' A read-only file or folder ends the click here: nothing is written and the form stays open.
        On Error Resume Next
        fso = CreateObject("Scripting.FileSystemObject")
        ' Mode 2 opens for writing and True creates the file if missing, so the old contents are
        ' replaced entirely.
        myFile = fso.OpenTextFile(iniPath, 2, True)
        If Err.Number > 0 Then Exit Sub
        On Error GoTo 0

        wData = wData & "[MATCH-EXTENSION]" & vbCrLf
        For X = 0 To lstExt.Items.Count - 1
            If X = 0 Then
                wData = wData + lstExt.Items(X)
            Else
                wData = wData & "," & lstExt.Items(X)
            End If
        Next
        ' With items txt and csv this gives the header line, then txt,csv, then the saveExt tail
        ' unchanged.
        wData = wData + vbCrLf + saveExt

        myFile.WriteLine(wData)
        myFile.Close()
        myFile = Nothing
        fso = Nothing
        MessageBox.Show("拡張子の設定が完了しました。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
        ' Reached only after the write; an early exit above leaves it False.
        blStatus = True

    End Sub

End Class
