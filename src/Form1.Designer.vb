<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.cmbCom = New System.Windows.Forms.ComboBox()
        Me.btRead = New System.Windows.Forms.Button()
        Me.btWrite = New System.Windows.Forms.Button()
        Me.pbar = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WriteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WriteALLDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabCH = New System.Windows.Forms.TabPage()
        Me.chkEnableNameEdit = New System.Windows.Forms.CheckBox()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.chkPOWall = New System.Windows.Forms.CheckBox()
        Me.chkSCRall = New System.Windows.Forms.CheckBox()
        Me.chkUCall = New System.Windows.Forms.CheckBox()
        Me.dgvScr = New DataGridViewPlus()
        Me.scrKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtMOT = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgv2 = New DataGridViewPlus()
        Me.idname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtSMS3 = New System.Windows.Forms.TextBox()
        Me.txtSMS2 = New System.Windows.Forms.TextBox()
        Me.txtSMS1 = New System.Windows.Forms.TextBox()
        Me.txtSMS0 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgv = New DataGridViewPlus()
        Me.uc = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.scrCode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.pow = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.chname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOpening = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSettings = New System.Windows.Forms.TabPage()
        Me.chkExtSetmode = New System.Windows.Forms.CheckBox()
        Me.bt00 = New System.Windows.Forms.Button()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.lblReceiptNo = New System.Windows.Forms.Label()
        Me.txtVer = New System.Windows.Forms.TextBox()
        Me.lblVer = New System.Windows.Forms.Label()
        Me.btSERclear = New System.Windows.Forms.Button()
        Me.lblSER = New System.Windows.Forms.Label()
        Me.lblCSM = New System.Windows.Forms.Label()
        Me.btCSMclear = New System.Windows.Forms.Button()
        Me.txtSER = New System.Windows.Forms.TextBox()
        Me.txtCSM = New System.Windows.Forms.TextBox()
        Me.btnOpenMOT = New System.Windows.Forms.Button()
        Me.btnFlash = New System.Windows.Forms.Button()
        Me.txtFlash = New System.Windows.Forms.TextBox()
        Me.chkDrawTest = New System.Windows.Forms.CheckBox()
        Me.txtDSP = New System.Windows.Forms.TextBox()
        Me.lblDSP = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.TabCH.SuspendLayout()
        CType(Me.dgvScr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(16, 23)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(46, 19)
        Me.txt1.TabIndex = 1
        Me.txt1.Text = "0"
        Me.txt1.Visible = False
        '
        'cmbCom
        '
        Me.cmbCom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCom.FormattingEnabled = True
        Me.cmbCom.Location = New System.Drawing.Point(1107, 153)
        Me.cmbCom.Name = "cmbCom"
        Me.cmbCom.Size = New System.Drawing.Size(75, 20)
        Me.cmbCom.Sorted = True
        Me.cmbCom.TabIndex = 3
        '
        'btRead
        '
        Me.btRead.Location = New System.Drawing.Point(1107, 179)
        Me.btRead.Name = "btRead"
        Me.btRead.Size = New System.Drawing.Size(75, 52)
        Me.btRead.TabIndex = 4
        Me.btRead.Text = "無線機から設定を読み出す"
        Me.btRead.UseVisualStyleBackColor = True
        '
        'btWrite
        '
        Me.btWrite.Location = New System.Drawing.Point(1104, 570)
        Me.btWrite.Name = "btWrite"
        Me.btWrite.Size = New System.Drawing.Size(75, 23)
        Me.btWrite.TabIndex = 5
        Me.btWrite.Text = "Write ALL"
        Me.btWrite.UseVisualStyleBackColor = True
        Me.btWrite.Visible = False
        '
        'pbar
        '
        Me.pbar.Location = New System.Drawing.Point(640, 41)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(357, 23)
        Me.pbar.Step = 1
        Me.pbar.TabIndex = 12
        Me.pbar.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.WriteToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1564, 24)
        Me.MenuStrip1.TabIndex = 54
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.FileToolStripMenuItem.Text = "ファイル"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.OpenToolStripMenuItem.Text = "開く..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.SaveToolStripMenuItem.Text = "保存..."
        '
        'WriteToolStripMenuItem
        '
        Me.WriteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WriteALLDataToolStripMenuItem})
        Me.WriteToolStripMenuItem.Name = "WriteToolStripMenuItem"
        Me.WriteToolStripMenuItem.Size = New System.Drawing.Size(98, 20)
        Me.WriteToolStripMenuItem.Text = "無線機との通信"
        '
        'WriteALLDataToolStripMenuItem
        '
        Me.WriteALLDataToolStripMenuItem.Name = "WriteALLDataToolStripMenuItem"
        Me.WriteALLDataToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.WriteALLDataToolStripMenuItem.Text = "無線機に設定を書き込む"
        '
        'TabCH
        '
        Me.TabCH.Controls.Add(Me.Label4)
        Me.TabCH.Controls.Add(Me.chkEnableNameEdit)
        Me.TabCH.Controls.Add(Me.txtDebug)
        Me.TabCH.Controls.Add(Me.chkPOWall)
        Me.TabCH.Controls.Add(Me.chkSCRall)
        Me.TabCH.Controls.Add(Me.chkUCall)
        Me.TabCH.Controls.Add(Me.dgvScr)
        Me.TabCH.Controls.Add(Me.txtMOT)
        Me.TabCH.Controls.Add(Me.Label10)
        Me.TabCH.Controls.Add(Me.Label9)
        Me.TabCH.Controls.Add(Me.Label8)
        Me.TabCH.Controls.Add(Me.Label7)
        Me.TabCH.Controls.Add(Me.Label3)
        Me.TabCH.Controls.Add(Me.dgv2)
        Me.TabCH.Controls.Add(Me.txtSMS3)
        Me.TabCH.Controls.Add(Me.txtSMS2)
        Me.TabCH.Controls.Add(Me.txtSMS1)
        Me.TabCH.Controls.Add(Me.txtSMS0)
        Me.TabCH.Controls.Add(Me.Label2)
        Me.TabCH.Controls.Add(Me.dgv)
        Me.TabCH.Controls.Add(Me.Label1)
        Me.TabCH.Controls.Add(Me.txtOpening)
        Me.TabCH.Location = New System.Drawing.Point(4, 22)
        Me.TabCH.Name = "TabCH"
        Me.TabCH.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCH.Size = New System.Drawing.Size(1077, 692)
        Me.TabCH.TabIndex = 0
        Me.TabCH.Text = "チャンネル毎の設定／IDネーム／ショートメッセージ／オープニング画面"
        Me.TabCH.UseVisualStyleBackColor = True
        '
        'chkEnableNameEdit
        '
        Me.chkEnableNameEdit.AutoSize = True
        Me.chkEnableNameEdit.Location = New System.Drawing.Point(865, 42)
        Me.chkEnableNameEdit.Name = "chkEnableNameEdit"
        Me.chkEnableNameEdit.Size = New System.Drawing.Size(160, 16)
        Me.chkEnableNameEdit.TabIndex = 95
        Me.chkEnableNameEdit.Text = "名前の編集・読み書きをする"
        Me.chkEnableNameEdit.UseVisualStyleBackColor = True
        '
        'txtDebug
        '
        Me.txtDebug.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDebug.Location = New System.Drawing.Point(955, 349)
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.Size = New System.Drawing.Size(85, 26)
        Me.txtDebug.TabIndex = 94
        Me.txtDebug.Visible = False
        '
        'chkPOWall
        '
        Me.chkPOWall.AutoSize = True
        Me.chkPOWall.Checked = True
        Me.chkPOWall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPOWall.Location = New System.Drawing.Point(291, 44)
        Me.chkPOWall.Name = "chkPOWall"
        Me.chkPOWall.Size = New System.Drawing.Size(15, 14)
        Me.chkPOWall.TabIndex = 92
        Me.chkPOWall.UseVisualStyleBackColor = True
        '
        'chkSCRall
        '
        Me.chkSCRall.AutoSize = True
        Me.chkSCRall.Location = New System.Drawing.Point(200, 44)
        Me.chkSCRall.Name = "chkSCRall"
        Me.chkSCRall.Size = New System.Drawing.Size(72, 16)
        Me.chkSCRall.TabIndex = 91
        Me.chkSCRall.Text = "秘話一括"
        Me.chkSCRall.UseVisualStyleBackColor = True
        '
        'chkUCall
        '
        Me.chkUCall.AutoSize = True
        Me.chkUCall.Location = New System.Drawing.Point(132, 44)
        Me.chkUCall.Name = "chkUCall"
        Me.chkUCall.Size = New System.Drawing.Size(64, 16)
        Me.chkUCall.TabIndex = 90
        Me.chkUCall.Text = "UC一括"
        Me.chkUCall.UseVisualStyleBackColor = True
        '
        'dgvScr
        '
        Me.dgvScr.AllowUserToAddRows = False
        Me.dgvScr.AllowUserToDeleteRows = False
        Me.dgvScr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvScr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.scrKey})
        Me.dgvScr.Location = New System.Drawing.Point(549, 65)
        Me.dgvScr.Name = "dgvScr"
        Me.dgvScr.RowHeadersWidth = 100
        Me.dgvScr.RowTemplate.Height = 21
        Me.dgvScr.Size = New System.Drawing.Size(239, 190)
        Me.dgvScr.TabIndex = 89
        '
        'scrKey
        '
        Me.scrKey.HeaderText = "キー"
        Me.scrKey.Name = "scrKey"
        Me.scrKey.Width = 120
        '
        'txtMOT
        '
        Me.txtMOT.Location = New System.Drawing.Point(531, 6)
        Me.txtMOT.Name = "txtMOT"
        Me.txtMOT.ReadOnly = True
        Me.txtMOT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtMOT.Size = New System.Drawing.Size(540, 19)
        Me.txtMOT.TabIndex = 88
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(124, 525)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 12)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "4."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(124, 500)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 12)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "3."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(124, 475)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 12)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "2."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(124, 450)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "1."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(146, 552)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(326, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "全角半角混在可能で３２文字まで。全角も半角も１文字として計算"
        '
        'dgv2
        '
        Me.dgv2.AllowUserToAddRows = False
        Me.dgv2.AllowUserToDeleteRows = False
        Me.dgv2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.idname})
        Me.dgv2.Location = New System.Drawing.Point(823, 65)
        Me.dgv2.Name = "dgv2"
        Me.dgv2.RowHeadersWidth = 100
        Me.dgv2.RowTemplate.Height = 21
        Me.dgv2.Size = New System.Drawing.Size(239, 190)
        Me.dgv2.TabIndex = 14
        '
        'idname
        '
        Me.idname.HeaderText = "name"
        Me.idname.Name = "idname"
        Me.idname.Width = 120
        '
        'txtSMS3
        '
        Me.txtSMS3.Location = New System.Drawing.Point(143, 522)
        Me.txtSMS3.Name = "txtSMS3"
        Me.txtSMS3.Size = New System.Drawing.Size(339, 19)
        Me.txtSMS3.TabIndex = 13
        '
        'txtSMS2
        '
        Me.txtSMS2.Location = New System.Drawing.Point(143, 497)
        Me.txtSMS2.Name = "txtSMS2"
        Me.txtSMS2.Size = New System.Drawing.Size(339, 19)
        Me.txtSMS2.TabIndex = 12
        '
        'txtSMS1
        '
        Me.txtSMS1.Location = New System.Drawing.Point(143, 472)
        Me.txtSMS1.Name = "txtSMS1"
        Me.txtSMS1.Size = New System.Drawing.Size(339, 19)
        Me.txtSMS1.TabIndex = 11
        '
        'txtSMS0
        '
        Me.txtSMS0.Location = New System.Drawing.Point(143, 447)
        Me.txtSMS0.Name = "txtSMS0"
        Me.txtSMS0.Size = New System.Drawing.Size(339, 19)
        Me.txtSMS0.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 450)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "ショートメッセージ"
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.uc, Me.scrCode, Me.pow, Me.chname})
        Me.dgv.Location = New System.Drawing.Point(32, 65)
        Me.dgv.Name = "dgv"
        Me.dgv.RowHeadersWidth = 100
        Me.dgv.RowTemplate.Height = 21
        Me.dgv.Size = New System.Drawing.Size(480, 190)
        Me.dgv.TabIndex = 0
        '
        'uc
        '
        Me.uc.HeaderText = "uc"
        Me.uc.Name = "uc"
        Me.uc.Width = 60
        '
        'scrCode
        '
        Me.scrCode.HeaderText = "scr"
        Me.scrCode.Name = "scrCode"
        '
        'pow
        '
        Me.pow.HeaderText = "pow"
        Me.pow.Name = "pow"
        Me.pow.Width = 80
        '
        'chname
        '
        Me.chname.HeaderText = "name"
        Me.chname.Name = "chname"
        Me.chname.Width = 120
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(509, 450)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "オープニング文字列"
        '
        'txtOpening
        '
        Me.txtOpening.Location = New System.Drawing.Point(612, 447)
        Me.txtOpening.Name = "txtOpening"
        Me.txtOpening.Size = New System.Drawing.Size(428, 19)
        Me.txtOpening.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabCH)
        Me.TabControl1.Controls.Add(Me.TabSettings)
        Me.TabControl1.ItemSize = New System.Drawing.Size(58, 18)
        Me.TabControl1.Location = New System.Drawing.Point(12, 45)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1085, 718)
        Me.TabControl1.TabIndex = 11
        '
        'TabSettings
        '
        Me.TabSettings.Controls.Add(Me.chkExtSetmode)
        Me.TabSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabSettings.Name = "TabSettings"
        Me.TabSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSettings.Size = New System.Drawing.Size(1077, 692)
        Me.TabSettings.TabIndex = 2
        Me.TabSettings.Text = "セットモード／現在のチャンネル／キーロック"
        Me.TabSettings.UseVisualStyleBackColor = True
        '
        'chkExtSetmode
        '
        Me.chkExtSetmode.AutoSize = True
        Me.chkExtSetmode.Location = New System.Drawing.Point(518, 38)
        Me.chkExtSetmode.Name = "chkExtSetmode"
        Me.chkExtSetmode.Size = New System.Drawing.Size(15, 14)
        Me.chkExtSetmode.TabIndex = 93
        Me.chkExtSetmode.UseVisualStyleBackColor = True
        '
        'bt00
        '
        Me.bt00.Location = New System.Drawing.Point(111, 20)
        Me.bt00.Name = "bt00"
        Me.bt00.Size = New System.Drawing.Size(47, 24)
        Me.bt00.TabIndex = 56
        Me.bt00.Text = "debug"
        Me.bt00.UseVisualStyleBackColor = True
        Me.bt00.Visible = False
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(70, 23)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(35, 19)
        Me.txt2.TabIndex = 57
        Me.txt2.Text = "0"
        Me.txt2.Visible = False
        '
        'txtReceiptNo
        '
        Me.txtReceiptNo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtReceiptNo.Location = New System.Drawing.Point(258, 1)
        Me.txtReceiptNo.Name = "txtReceiptNo"
        Me.txtReceiptNo.Size = New System.Drawing.Size(140, 26)
        Me.txtReceiptNo.TabIndex = 87
        '
        'lblReceiptNo
        '
        Me.lblReceiptNo.AutoSize = True
        Me.lblReceiptNo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReceiptNo.Location = New System.Drawing.Point(183, 3)
        Me.lblReceiptNo.Name = "lblReceiptNo"
        Me.lblReceiptNo.Size = New System.Drawing.Size(78, 19)
        Me.lblReceiptNo.TabIndex = 86
        Me.lblReceiptNo.Text = "受付No."
        '
        'txtVer
        '
        Me.txtVer.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtVer.Location = New System.Drawing.Point(910, 1)
        Me.txtVer.Name = "txtVer"
        Me.txtVer.Size = New System.Drawing.Size(146, 26)
        Me.txtVer.TabIndex = 85
        '
        'lblVer
        '
        Me.lblVer.AutoSize = True
        Me.lblVer.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVer.Location = New System.Drawing.Point(851, 3)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(53, 19)
        Me.lblVer.TabIndex = 84
        Me.lblVer.Text = "Firm."
        '
        'btSERclear
        '
        Me.btSERclear.Location = New System.Drawing.Point(569, 2)
        Me.btSERclear.Name = "btSERclear"
        Me.btSERclear.Size = New System.Drawing.Size(41, 24)
        Me.btSERclear.TabIndex = 83
        Me.btSERclear.Text = "CLR"
        Me.btSERclear.UseVisualStyleBackColor = True
        '
        'lblSER
        '
        Me.lblSER.AutoSize = True
        Me.lblSER.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSER.Location = New System.Drawing.Point(404, 3)
        Me.lblSER.Name = "lblSER"
        Me.lblSER.Size = New System.Drawing.Size(45, 19)
        Me.lblSER.TabIndex = 82
        Me.lblSER.Text = "Ser."
        '
        'lblCSM
        '
        Me.lblCSM.AutoSize = True
        Me.lblCSM.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCSM.Location = New System.Drawing.Point(624, 3)
        Me.lblCSM.Name = "lblCSM"
        Me.lblCSM.Size = New System.Drawing.Size(50, 19)
        Me.lblCSM.TabIndex = 81
        Me.lblCSM.Text = "CSM"
        '
        'btCSMclear
        '
        Me.btCSMclear.Location = New System.Drawing.Point(796, 2)
        Me.btCSMclear.Name = "btCSMclear"
        Me.btCSMclear.Size = New System.Drawing.Size(41, 24)
        Me.btCSMclear.TabIndex = 80
        Me.btCSMclear.Text = "CLR"
        Me.btCSMclear.UseVisualStyleBackColor = True
        '
        'txtSER
        '
        Me.txtSER.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSER.Location = New System.Drawing.Point(455, 1)
        Me.txtSER.Name = "txtSER"
        Me.txtSER.Size = New System.Drawing.Size(108, 26)
        Me.txtSER.TabIndex = 79
        '
        'txtCSM
        '
        Me.txtCSM.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCSM.Location = New System.Drawing.Point(680, 1)
        Me.txtCSM.Name = "txtCSM"
        Me.txtCSM.Size = New System.Drawing.Size(110, 26)
        Me.txtCSM.TabIndex = 78
        '
        'btnOpenMOT
        '
        Me.btnOpenMOT.Location = New System.Drawing.Point(1107, 67)
        Me.btnOpenMOT.Name = "btnOpenMOT"
        Me.btnOpenMOT.Size = New System.Drawing.Size(75, 23)
        Me.btnOpenMOT.TabIndex = 89
        Me.btnOpenMOT.Text = "mot file"
        Me.btnOpenMOT.UseVisualStyleBackColor = True
        '
        'btnFlash
        '
        Me.btnFlash.Enabled = False
        Me.btnFlash.Location = New System.Drawing.Point(1107, 96)
        Me.btnFlash.Name = "btnFlash"
        Me.btnFlash.Size = New System.Drawing.Size(75, 23)
        Me.btnFlash.TabIndex = 90
        Me.btnFlash.Text = "RX113"
        Me.btnFlash.UseVisualStyleBackColor = True
        '
        'txtFlash
        '
        Me.txtFlash.Location = New System.Drawing.Point(1107, 125)
        Me.txtFlash.Name = "txtFlash"
        Me.txtFlash.ReadOnly = True
        Me.txtFlash.Size = New System.Drawing.Size(73, 19)
        Me.txtFlash.TabIndex = 91
        '
        'chkDrawTest
        '
        Me.chkDrawTest.AutoSize = True
        Me.chkDrawTest.Location = New System.Drawing.Point(1179, 518)
        Me.chkDrawTest.Name = "chkDrawTest"
        Me.chkDrawTest.Size = New System.Drawing.Size(74, 16)
        Me.chkDrawTest.TabIndex = 92
        Me.chkDrawTest.Text = "描画テスト"
        Me.chkDrawTest.UseVisualStyleBackColor = True
        Me.chkDrawTest.Visible = False
        '
        'txtDSP
        '
        Me.txtDSP.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDSP.Location = New System.Drawing.Point(1081, 29)
        Me.txtDSP.Name = "txtDSP"
        Me.txtDSP.Size = New System.Drawing.Size(146, 26)
        Me.txtDSP.TabIndex = 93
        '
        'lblDSP
        '
        Me.lblDSP.AutoSize = True
        Me.lblDSP.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDSP.Location = New System.Drawing.Point(1028, 32)
        Me.lblDSP.Name = "lblDSP"
        Me.lblDSP.Size = New System.Drawing.Size(47, 19)
        Me.lblDSP.TabIndex = 94
        Me.lblDSP.Text = "DSP"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(617, 475)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(326, 12)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "全角半角混在可能で３２文字まで。全角も半角も１文字として計算"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1564, 775)
        Me.Controls.Add(Me.lblDSP)
        Me.Controls.Add(Me.txtDSP)
        Me.Controls.Add(Me.chkDrawTest)
        Me.Controls.Add(Me.txtFlash)
        Me.Controls.Add(Me.btnFlash)
        Me.Controls.Add(Me.btnOpenMOT)
        Me.Controls.Add(Me.txtReceiptNo)
        Me.Controls.Add(Me.lblReceiptNo)
        Me.Controls.Add(Me.txtVer)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.btSERclear)
        Me.Controls.Add(Me.lblSER)
        Me.Controls.Add(Me.lblCSM)
        Me.Controls.Add(Me.btCSMclear)
        Me.Controls.Add(Me.txtSER)
        Me.Controls.Add(Me.txtCSM)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.bt00)
        Me.Controls.Add(Me.btWrite)
        Me.Controls.Add(Me.pbar)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btRead)
        Me.Controls.Add(Me.cmbCom)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "DCR 2G Clone Utility"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabCH.ResumeLayout(False)
        Me.TabCH.PerformLayout()
        CType(Me.dgvScr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabSettings.ResumeLayout(False)
        Me.TabSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents cmbCom As System.Windows.Forms.ComboBox
    Friend WithEvents btRead As System.Windows.Forms.Button
    Friend WithEvents btWrite As System.Windows.Forms.Button
    Friend WithEvents pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriteALLDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabCH As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents bt00 As System.Windows.Forms.Button
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOpening As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgv As DataGridViewPlus
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSMS3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSMS2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSMS1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSMS0 As System.Windows.Forms.TextBox
    Friend WithEvents idname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtReceiptNo As System.Windows.Forms.TextBox
    Friend WithEvents lblReceiptNo As System.Windows.Forms.Label
    Friend WithEvents txtVer As System.Windows.Forms.TextBox
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents btSERclear As System.Windows.Forms.Button
    Friend WithEvents lblSER As System.Windows.Forms.Label
    Friend WithEvents lblCSM As System.Windows.Forms.Label
    Friend WithEvents btCSMclear As System.Windows.Forms.Button
    Friend WithEvents txtSER As System.Windows.Forms.TextBox
    Friend WithEvents txtCSM As System.Windows.Forms.TextBox
    Friend WithEvents txtMOT As System.Windows.Forms.TextBox
    Friend WithEvents btnOpenMOT As System.Windows.Forms.Button
    Friend WithEvents btnFlash As System.Windows.Forms.Button
    Friend WithEvents txtFlash As System.Windows.Forms.TextBox
    Friend WithEvents chkDrawTest As System.Windows.Forms.CheckBox
    Friend WithEvents TabSettings As System.Windows.Forms.TabPage

    Friend WithEvents txtDSP As System.Windows.Forms.TextBox
    Friend WithEvents lblDSP As System.Windows.Forms.Label
    Friend WithEvents dgvScr As DataGridViewPlus
    Friend WithEvents scrKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgv2 As DataGridViewPlus
    Friend WithEvents chkUCall As System.Windows.Forms.CheckBox
    Friend WithEvents chkSCRall As System.Windows.Forms.CheckBox
    Friend WithEvents chkPOWall As System.Windows.Forms.CheckBox
    Friend WithEvents uc As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents scrCode As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents pow As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents chname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents chkExtSetmode As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableNameEdit As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
