Imports System.IO
Imports System.Windows.Forms

Public Class frmMenu
    Private extList() As String
    Private objMain As clsMain
    Const FEATURE_NAME As String = "ワードリプレイサー"

    Public Sub New()
        InitializeComponent()
        read_Inifile()
    End Sub

    ''' <summary>
    ''' Reads the registered extensions from extension.ini in the current directory: the first
    ''' non-empty line after [MATCH-EXTENSION], comma-separated, as frmSet reads it.
    ''' </summary>
    Private Sub read_Inifile()
        Dim InFlag As Boolean
        Dim iniPath As String
        Dim fso, myFile As Object
        Dim line As String

        iniPath = Directory.GetCurrentDirectory
        iniPath = iniPath & "\extension.ini"

        extList = New String() {}
        ' As in frmSet, a missing or unreadable file leaves the list empty.
        On Error Resume Next
        fso = CreateObject("Scripting.FileSystemObject")
        myFile = fso.OpenTextFile(iniPath)
        If Err.Number > 0 Then Exit Sub
        On Error GoTo 0

        InFlag = False
        Do Until myFile.AtEndOfStream
            line = myFile.ReadLine
            If line = "[UNMATCH-EXTENSION]" Then
                Exit Do
            End If
            If InFlag = True And line <> "" Then
                extList = Split(line, ",")
                Exit Do
            End If
            If line = "[MATCH-EXTENSION]" Then
                InFlag = True
            End If
        Loop
        myFile.Close()
        myFile = Nothing
        fso = Nothing
        lblExt.Text = Join(extList, ",")
    End Sub

    Private Sub btnExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExec.Click
        Dim ret As Boolean
        Dim stopFlg As Boolean
        Dim cExpStr As String

        ' 入力なし警告
        If txtPath.Text = "" Then
            MessageBox.Show("検索フォルダを入力してください。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPath.Select()
            Exit Sub
        End If
        If txtSearch.Text = "" Then
            MessageBox.Show("検索語句を入力してください。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSearch.Select()
            Exit Sub
        End If

        ' For example "txt,csv,xls,doc" gives "\.(txt|csv|xls|doc)$".
        cExpStr = "\.(" & Join(extList, "|") & ")$"

        ' clsMain never clears stFlg and its log grows with the instance, so each run gets a new one.
        objMain = New clsMain
        objMain.frmMenuInstance = Me
        btnExec.Enabled = False
        btnStop.Enabled = True
        tmrStatus.Start()
        ret = objMain.prcExec(txtPath.Text, txtSearch.Text, txtReplace.Text, cExpStr, stopFlg)
        tmrStatus.Stop()
        btnStop.Enabled = False
        btnExec.Enabled = True

        If ret = False Then
            MessageBox.Show("置換に失敗しました。" & vbCrLf & objMain.strPath, FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf stopFlg Then
            MessageBox.Show("置換を中止しました。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("置換が完了しました。", FEATURE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        objMain = Nothing
    End Sub

    ' 中止: the run yields through DoEvents, so this click reaches it mid-run.
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        objMain.stopFlgOn()
    End Sub

    ' 進捗表示: rowCnt is the last index, so the files number rowCnt + 1.
    Private Sub tmrStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        lblStatus.Text = "処理中 " & (objMain.cntA + 1) & " / " & (objMain.rowCnt + 1) & " : " & objMain.strPath
    End Sub

    ' 拡張子の設定: a saved setting is read again, for the list shown and the next run.
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim frm As New frmSet
        frm.ShowDialog()
        If frm.blStatus = True Then
            read_Inifile()
        End If
        frm.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
