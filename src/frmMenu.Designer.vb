Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents txtReplace As System.Windows.Forms.TextBox
    Friend WithEvents lblExtTitle As System.Windows.Forms.Label
    Friend WithEvents lblExt As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnExec As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblPath = New System.Windows.Forms.Label
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblSearch = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lblReplace = New System.Windows.Forms.Label
        Me.txtReplace = New System.Windows.Forms.TextBox
        Me.lblExtTitle = New System.Windows.Forms.Label
        Me.lblExt = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnExec = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnSet = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(8, 20)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(80, 16)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "検索フォルダ"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(88, 16)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(288, 19)
        Me.txtPath.TabIndex = 1
        Me.txtPath.Text = ""
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(8, 48)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(80, 16)
        Me.lblSearch.TabIndex = 2
        Me.lblSearch.Text = "検索語句"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(88, 44)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(288, 19)
        Me.txtSearch.TabIndex = 3
        Me.txtSearch.Text = ""
        '
        'lblReplace
        '
        Me.lblReplace.Location = New System.Drawing.Point(8, 76)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(80, 16)
        Me.lblReplace.TabIndex = 4
        Me.lblReplace.Text = "置換語句"
        '
        'txtReplace
        '
        Me.txtReplace.Location = New System.Drawing.Point(88, 72)
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.Size = New System.Drawing.Size(288, 19)
        Me.txtReplace.TabIndex = 5
        Me.txtReplace.Text = ""
        '
        'lblExtTitle
        '
        Me.lblExtTitle.Location = New System.Drawing.Point(8, 104)
        Me.lblExtTitle.Name = "lblExtTitle"
        Me.lblExtTitle.Size = New System.Drawing.Size(80, 16)
        Me.lblExtTitle.TabIndex = 6
        Me.lblExtTitle.Text = "対象拡張子"
        '
        'lblExt
        '
        Me.lblExt.Location = New System.Drawing.Point(88, 104)
        Me.lblExt.Name = "lblExt"
        Me.lblExt.Size = New System.Drawing.Size(288, 16)
        Me.lblExt.TabIndex = 7
        Me.lblExt.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 144)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(384, 16)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = ""
        '
        'btnExec
        '
        Me.btnExec.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExec.Location = New System.Drawing.Point(8, 168)
        Me.btnExec.Name = "btnExec"
        Me.btnExec.Size = New System.Drawing.Size(64, 26)
        Me.btnExec.TabIndex = 10
        Me.btnExec.Text = "実行"
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnStop.Location = New System.Drawing.Point(80, 168)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(64, 26)
        Me.btnStop.TabIndex = 11
        Me.btnStop.Text = "中止"
        '
        'btnSet
        '
        Me.btnSet.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSet.Location = New System.Drawing.Point(152, 168)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(64, 26)
        Me.btnSet.TabIndex = 12
        Me.btnSet.Text = "設定"
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.Location = New System.Drawing.Point(328, 168)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 26)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "閉じる"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblPath)
        Me.GroupBox1.Controls.Add(Me.txtPath)
        Me.GroupBox1.Controls.Add(Me.lblSearch)
        Me.GroupBox1.Controls.Add(Me.txtSearch)
        Me.GroupBox1.Controls.Add(Me.lblReplace)
        Me.GroupBox1.Controls.Add(Me.txtReplace)
        Me.GroupBox1.Controls.Add(Me.lblExtTitle)
        Me.GroupBox1.Controls.Add(Me.lblExt)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 128)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "置換条件"
        '
        'tmrStatus
        '
        Me.tmrStatus.Interval = 100
        '
        'frmMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(400, 203)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnExec)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmMenu"
        Me.Text = FEATURE_NAME
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
