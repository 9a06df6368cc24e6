Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnConvert = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.chkPeriod = New System.Windows.Forms.CheckBox
        Me.chkComma = New System.Windows.Forms.CheckBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.cdlOF = New System.Windows.Forms.OpenFileDialog
        Me.cdlSF = New System.Windows.Forms.SaveFileDialog
        Me.chkNotZenkaku = New System.Windows.Forms.CheckBox
        Me.pbar = New System.Windows.Forms.ProgressBar
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.AllowDrop = True
        Me.btnOpen.Location = New System.Drawing.Point(8, 8)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(104, 24)
        Me.btnOpen.TabIndex = 0
        Me.btnOpen.Text = "ファイルを開く(&O)"
        Me.tip.SetToolTip(Me.btnOpen, "変換したいファイルを開きます")
        '
        'btnConvert
        '
        Me.btnConvert.AllowDrop = True
        Me.btnConvert.Location = New System.Drawing.Point(8, 40)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(104, 24)
        Me.btnConvert.TabIndex = 1
        Me.btnConvert.Text = "変換(&C)"
        Me.tip.SetToolTip(Me.btnConvert, "１桁の数字を全角に、２桁以上の数字を半角に変換します")
        '
        'btnSave
        '
        Me.btnSave.AllowDrop = True
        Me.btnSave.Location = New System.Drawing.Point(8, 72)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(104, 24)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "保存(&S)"
        Me.tip.SetToolTip(Me.btnSave, "変換したファイルを名前を付けて保存します")
        '
        'chkPeriod
        '
        Me.chkPeriod.AllowDrop = True
        Me.chkPeriod.Checked = True
        Me.chkPeriod.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPeriod.Location = New System.Drawing.Point(120, 8)
        Me.chkPeriod.Name = "chkPeriod"
        Me.chkPeriod.Size = New System.Drawing.Size(152, 16)
        Me.chkPeriod.TabIndex = 3
        Me.chkPeriod.Text = "小数点を感知する"
        Me.tip.SetToolTip(Me.chkPeriod, "チェックすると小数点（ピリオド）を含む数字も正しく変換します")
        '
        'chkComma
        '
        Me.chkComma.AllowDrop = True
        Me.chkComma.Checked = True
        Me.chkComma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkComma.Location = New System.Drawing.Point(120, 32)
        Me.chkComma.Name = "chkComma"
        Me.chkComma.Size = New System.Drawing.Size(152, 16)
        Me.chkComma.TabIndex = 4
        Me.chkComma.Text = "桁の区切り点を感知する"
        Me.tip.SetToolTip(Me.chkComma, "チェックすると３桁の区切り点（コンマ）を含む数字も正しく変換します")
        '
        'lblStatus
        '
        Me.lblStatus.AllowDrop = True
        Me.lblStatus.Location = New System.Drawing.Point(128, 88)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(128, 16)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "待機中"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Bitmap)
        Me.picLogo.Location = New System.Drawing.Point(192, 56)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(72, 32)
        Me.picLogo.TabIndex = 7
        Me.picLogo.TabStop = False
        '
        'cdlOF
        '
        Me.cdlOF.Filter = "テキストファイル(*.txt)|*.txt|全てのファイル(*.*)|*.*"
        '
        'cdlSF
        '
        Me.cdlSF.DefaultExt = "txt"
        Me.cdlSF.Filter = "テキストファイル(*.txt)|*.txt|全てのファイル(*.*)|*.*"
        '
        'chkNotZenkaku
        '
        Me.chkNotZenkaku.AllowDrop = True
        Me.chkNotZenkaku.Location = New System.Drawing.Point(0, 56)
        Me.chkNotZenkaku.Name = "chkNotZenkaku"
        Me.chkNotZenkaku.Size = New System.Drawing.Size(152, 16)
        Me.chkNotZenkaku.TabIndex = 8
        Me.chkNotZenkaku.Text = "上記の２つは全角にしない"
        Me.chkNotZenkaku.Visible = False
        '
        'pbar
        '
        Me.pbar.Location = New System.Drawing.Point(8, 104)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(248, 8)
        Me.pbar.TabIndex = 9
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(266, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pbar, Me.picLogo, Me.lblStatus, Me.chkComma, Me.chkPeriod, Me.btnSave, Me.btnConvert, Me.btnOpen, Me.chkNotZenkaku})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "ナス"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents chkPeriod As System.Windows.Forms.CheckBox
    Friend WithEvents chkComma As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cdlOF As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cdlSF As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents chkNotZenkaku As System.Windows.Forms.CheckBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
