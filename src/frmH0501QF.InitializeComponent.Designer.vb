Partial Class frmH0501QF
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.KubnHint = New System.Windows.Forms.Label()
        Me.lbl取引先コード = New System.Windows.Forms.Label()
        Me.lbl店コード = New System.Windows.Forms.Label()
        Me.lbl社コード = New System.Windows.Forms.Label()
        Me.cbo取引種別 = New System.Windows.Forms.ComboBox()
        Me.cbo配送区分 = New System.Windows.Forms.ComboBox()
        Me.lbl取引種別 = New System.Windows.Forms.Label()
        Me.lbl配送区分 = New System.Windows.Forms.Label()
        Me.txtRegi = New NnsTextBox.NnsTextBox()
        Me.txtS_DATE = New NnsTextBox.NnsTextBox()
        Me.lblS_DATE = New System.Windows.Forms.Label()
        Me.lblDenp_出荷 = New System.Windows.Forms.Label()
        Me.txtDENP_出荷 = New NnsTextBox.NnsTextBox()
        Me.txt受注SEQ = New NnsTextBox.NnsTextBox()
        Me.lbl受注SEQ = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPanel = New System.Windows.Forms.Label()
        Me.cbo受注Tanto = New System.Windows.Forms.ComboBox()
        Me.cboTanto = New System.Windows.Forms.ComboBox()
        Me.cboTenpo = New System.Windows.Forms.ComboBox()
        Me.cboKUBUN = New System.Windows.Forms.ComboBox()
        Me.txtNibSeq2 = New NnsTextBox.NnsTextBox()
        Me.txtNibSeq1 = New NnsTextBox.NnsTextBox()
        Me.txt伝票区分 = New NnsTextBox.NnsTextBox()
        Me.txt分類CD = New NnsTextBox.NnsTextBox()
        Me.txt受注Tanto = New NnsTextBox.NnsTextBox()
        Me.txtTanto = New NnsTextBox.NnsTextBox()
        Me.txt顧客 = New NnsTextBox.NnsTextBox()
        Me.txtTenpo = New NnsTextBox.NnsTextBox()
        Me.lbl区分 = New System.Windows.Forms.Label()
        Me.txtDenp = New NnsTextBox.NnsTextBox()
        Me.txtDDate = New NnsTextBox.NnsTextBox()
        Me.lblDenp = New System.Windows.Forms.Label()
        Me.lblDDate = New System.Windows.Forms.Label()
        Me.lbl受注TantoNM = New System.Windows.Forms.Label()
        Me.lblTantoNM = New System.Windows.Forms.Label()
        Me.lbl顧客NM = New System.Windows.Forms.Label()
        Me.lblTenpoNM = New System.Windows.Forms.Label()
        Me.lblNibSeq = New System.Windows.Forms.Label()
        Me.lbl伝票区分 = New System.Windows.Forms.Label()
        Me.lbl分類CD = New System.Windows.Forms.Label()
        Me.lbl受注TantoCD = New System.Windows.Forms.Label()
        Me.lblTantoCD = New System.Windows.Forms.Label()
        Me.lblNibSeq2 = New System.Windows.Forms.Label()
        Me.lblHyphen = New System.Windows.Forms.Label()
        Me.lbl取引先CD = New System.Windows.Forms.Label()
        Me.lbl社店CD = New System.Windows.Forms.Label()
        Me.lbl顧客CCD = New System.Windows.Forms.Label()
        Me.lblTenpoCD = New System.Windows.Forms.Label()
        Me.lbl売価区分Nm = New System.Windows.Forms.Label()
        Me.pnlTAIL = New System.Windows.Forms.Panel()
        Me.txt客先備考2 = New ComboBoxEx()
        Me.txt客先備考1 = New ComboBoxEx()
        Me.lblTtax = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTURkei = New System.Windows.Forms.Label()
        Me.lblTarari = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl客先備考1 = New System.Windows.Forms.Label()
        Me.DetailInputView = New GrapeCity.Win.MultiRow.GcMultiRow()
        Me.Template1 = New TemplateDetailInputView()
        Me.pnlKey.SuspendLayout()
        Me.pnlTAIL.SuspendLayout()
        CType(Me.DetailInputView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CntFP.Location = New System.Drawing.Point(0, 751)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1163, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1163, 100)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'pnlKey
        '
        Me.pnlKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.KubnHint)
        Me.pnlKey.Controls.Add(Me.lbl取引先コード)
        Me.pnlKey.Controls.Add(Me.lbl店コード)
        Me.pnlKey.Controls.Add(Me.lbl社コード)
        Me.pnlKey.Controls.Add(Me.cbo取引種別)
        Me.pnlKey.Controls.Add(Me.cbo配送区分)
        Me.pnlKey.Controls.Add(Me.lbl取引種別)
        Me.pnlKey.Controls.Add(Me.lbl配送区分)
        Me.pnlKey.Controls.Add(Me.txtRegi)
        Me.pnlKey.Controls.Add(Me.txtS_DATE)
        Me.pnlKey.Controls.Add(Me.lblS_DATE)
        Me.pnlKey.Controls.Add(Me.lblDenp_出荷)
        Me.pnlKey.Controls.Add(Me.txtDENP_出荷)
        Me.pnlKey.Controls.Add(Me.txt受注SEQ)
        Me.pnlKey.Controls.Add(Me.lbl受注SEQ)
        Me.pnlKey.Controls.Add(Me.Label8)
        Me.pnlKey.Controls.Add(Me.lblPanel)
        Me.pnlKey.Controls.Add(Me.cbo受注Tanto)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.cboTenpo)
        Me.pnlKey.Controls.Add(Me.cboKUBUN)
        Me.pnlKey.Controls.Add(Me.txtNibSeq2)
        Me.pnlKey.Controls.Add(Me.txtNibSeq1)
        Me.pnlKey.Controls.Add(Me.txt伝票区分)
        Me.pnlKey.Controls.Add(Me.txt分類CD)
        Me.pnlKey.Controls.Add(Me.txt受注Tanto)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.txt顧客)
        Me.pnlKey.Controls.Add(Me.txtTenpo)
        Me.pnlKey.Controls.Add(Me.lbl区分)
        Me.pnlKey.Controls.Add(Me.txtDenp)
        Me.pnlKey.Controls.Add(Me.txtDDate)
        Me.pnlKey.Controls.Add(Me.lblDenp)
        Me.pnlKey.Controls.Add(Me.lblDDate)
        Me.pnlKey.Controls.Add(Me.lbl受注TantoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lbl顧客NM)
        Me.pnlKey.Controls.Add(Me.lblTenpoNM)
        Me.pnlKey.Controls.Add(Me.lblNibSeq)
        Me.pnlKey.Controls.Add(Me.lbl伝票区分)
        Me.pnlKey.Controls.Add(Me.lbl分類CD)
        Me.pnlKey.Controls.Add(Me.lbl受注TantoCD)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Controls.Add(Me.lblNibSeq2)
        Me.pnlKey.Controls.Add(Me.lblHyphen)
        Me.pnlKey.Controls.Add(Me.lbl取引先CD)
        Me.pnlKey.Controls.Add(Me.lbl社店CD)
        Me.pnlKey.Controls.Add(Me.lbl顧客CCD)
        Me.pnlKey.Controls.Add(Me.lblTenpoCD)
        Me.pnlKey.Controls.Add(Me.lbl売価区分Nm)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(0, 103)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1163, 199)
        Me.pnlKey.TabIndex = 2
        Me.pnlKey.TabStop = True
        '
        'KubnHint
        '
        Me.KubnHint.AutoSize = True
        Me.KubnHint.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KubnHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.KubnHint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.KubnHint.Location = New System.Drawing.Point(39, 182)
        Me.KubnHint.Name = "KubnHint"
        Me.KubnHint.Size = New System.Drawing.Size(238, 13)
        Me.KubnHint.TabIndex = 60
        Me.KubnHint.Text = "区分  1:商品 4:値引 5:運賃 9:摘要"
        '
        'lbl取引先コード
        '
        Me.lbl取引先コード.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl取引先コード.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl取引先コード.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl取引先コード.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl取引先コード.Location = New System.Drawing.Point(671, 152)
        Me.lbl取引先コード.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbl取引先コード.Name = "lbl取引先コード"
        Me.lbl取引先コード.Size = New System.Drawing.Size(93, 23)
        Me.lbl取引先コード.TabIndex = 35
        Me.lbl取引先コード.Text = "0123456789"
        Me.lbl取引先コード.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl店コード
        '
        Me.lbl店コード.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店コード.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店コード.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店コード.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店コード.Location = New System.Drawing.Point(460, 152)
        Me.lbl店コード.Name = "lbl店コード"
        Me.lbl店コード.Size = New System.Drawing.Size(93, 23)
        Me.lbl店コード.TabIndex = 35
        Me.lbl店コード.Text = "0123456789"
        Me.lbl店コード.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl社コード
        '
        Me.lbl社コード.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl社コード.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl社コード.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl社コード.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl社コード.Location = New System.Drawing.Point(336, 152)
        Me.lbl社コード.Name = "lbl社コード"
        Me.lbl社コード.Size = New System.Drawing.Size(93, 23)
        Me.lbl社コード.TabIndex = 35
        Me.lbl社コード.Text = "0123456789"
        Me.lbl社コード.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbo取引種別
        '
        Me.cbo取引種別.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo取引種別.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo取引種別.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbo取引種別.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.cbo取引種別.FormattingEnabled = True
        Me.cbo取引種別.Location = New System.Drawing.Point(933, 77)
        Me.cbo取引種別.Name = "cbo取引種別"
        Me.cbo取引種別.Size = New System.Drawing.Size(121, 23)
        Me.cbo取引種別.TabIndex = 48
        '
        'cbo配送区分
        '
        Me.cbo配送区分.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo配送区分.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo配送区分.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbo配送区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.cbo配送区分.FormattingEnabled = True
        Me.cbo配送区分.Location = New System.Drawing.Point(933, 52)
        Me.cbo配送区分.Name = "cbo配送区分"
        Me.cbo配送区分.Size = New System.Drawing.Size(121, 23)
        Me.cbo配送区分.TabIndex = 48
        '
        'lbl取引種別
        '
        Me.lbl取引種別.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl取引種別.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl取引種別.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl取引種別.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl取引種別.Location = New System.Drawing.Point(829, 77)
        Me.lbl取引種別.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl取引種別.Name = "lbl取引種別"
        Me.lbl取引種別.Size = New System.Drawing.Size(104, 23)
        Me.lbl取引種別.TabIndex = 47
        Me.lbl取引種別.Text = "取引種別:"
        Me.lbl取引種別.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl配送区分
        '
        Me.lbl配送区分.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl配送区分.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl配送区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl配送区分.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl配送区分.Location = New System.Drawing.Point(829, 52)
        Me.lbl配送区分.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl配送区分.Name = "lbl配送区分"
        Me.lbl配送区分.Size = New System.Drawing.Size(104, 23)
        Me.lbl配送区分.TabIndex = 47
        Me.lbl配送区分.Text = "配送区分:"
        Me.lbl配送区分.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegi
        '
        Me.txtRegi.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRegi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRegi.Location = New System.Drawing.Point(718, 52)
        Me.txtRegi.MaxLength = 5
        Me.txtRegi.Name = "txtRegi"
        Me.txtRegi.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtRegi.NnsDecimal = 0
        Me.txtRegi.NnsDefault = "0"
        Me.txtRegi.NnsErrValue = False
        Me.txtRegi.NnsExitCheck = True
        Me.txtRegi.NnsFormat = ""
        Me.txtRegi.NnsMaxByte = 32767
        Me.txtRegi.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtRegi.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtRegi.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtRegi.NnsMsg = "入力の値が正しくありません"
        Me.txtRegi.NnsNextFocus = True
        Me.txtRegi.NnsOnlyChar = ""
        Me.txtRegi.NnsSelAll = True
        Me.txtRegi.Nnsﾏｲﾅｽ = False
        Me.txtRegi.Size = New System.Drawing.Size(60, 22)
        Me.txtRegi.TabIndex = 46
        Me.txtRegi.TabStop = False
        Me.txtRegi.Tag = "3"
        Me.txtRegi.Text = "0"
        Me.txtRegi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRegi.Visible = False
        '
        'txtS_DATE
        '
        Me.txtS_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtS_DATE.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtS_DATE.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtS_DATE.Location = New System.Drawing.Point(933, 2)
        Me.txtS_DATE.MaxLength = 10
        Me.txtS_DATE.Name = "txtS_DATE"
        Me.txtS_DATE.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtS_DATE.NnsDecimal = 0
        Me.txtS_DATE.NnsDefault = ""
        Me.txtS_DATE.NnsErrValue = False
        Me.txtS_DATE.NnsExitCheck = True
        Me.txtS_DATE.NnsFormat = "0000/00/00"
        Me.txtS_DATE.NnsMaxByte = 32767
        Me.txtS_DATE.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtS_DATE.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtS_DATE.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_DATE
        Me.txtS_DATE.NnsMsg = "入力の日付が正しくありません"
        Me.txtS_DATE.NnsNextFocus = True
        Me.txtS_DATE.NnsOnlyChar = ""
        Me.txtS_DATE.NnsSelAll = True
        Me.txtS_DATE.Nnsﾏｲﾅｽ = False
        Me.txtS_DATE.Size = New System.Drawing.Size(100, 22)
        Me.txtS_DATE.TabIndex = 44
        Me.txtS_DATE.Tag = "9"
        Me.txtS_DATE.Text = "9999/99/99"
        Me.txtS_DATE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblS_DATE
        '
        Me.lblS_DATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblS_DATE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblS_DATE.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblS_DATE.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblS_DATE.Location = New System.Drawing.Point(829, 2)
        Me.lblS_DATE.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblS_DATE.Name = "lblS_DATE"
        Me.lblS_DATE.Size = New System.Drawing.Size(104, 23)
        Me.lblS_DATE.TabIndex = 45
        Me.lblS_DATE.Text = "処理日付:"
        Me.lblS_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDenp_出荷
        '
        Me.lblDenp_出荷.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDenp_出荷.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDenp_出荷.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenp_出荷.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDenp_出荷.Location = New System.Drawing.Point(8, 76)
        Me.lblDenp_出荷.Name = "lblDenp_出荷"
        Me.lblDenp_出荷.Size = New System.Drawing.Size(124, 22)
        Me.lblDenp_出荷.TabIndex = 41
        Me.lblDenp_出荷.Text = "出荷番号:"
        Me.lblDenp_出荷.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDENP_出荷
        '
        Me.txtDENP_出荷.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDENP_出荷.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDENP_出荷.Location = New System.Drawing.Point(132, 76)
        Me.txtDENP_出荷.MaxLength = 8
        Me.txtDENP_出荷.Name = "txtDENP_出荷"
        Me.txtDENP_出荷.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtDENP_出荷.NnsDecimal = 0
        Me.txtDENP_出荷.NnsDefault = ""
        Me.txtDENP_出荷.NnsErrValue = False
        Me.txtDENP_出荷.NnsExitCheck = True
        Me.txtDENP_出荷.NnsFormat = ""
        Me.txtDENP_出荷.NnsMaxByte = 32767
        Me.txtDENP_出荷.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDENP_出荷.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtDENP_出荷.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtDENP_出荷.NnsMsg = ""
        Me.txtDENP_出荷.NnsNextFocus = False
        Me.txtDENP_出荷.NnsOnlyChar = ""
        Me.txtDENP_出荷.NnsSelAll = True
        Me.txtDENP_出荷.Nnsﾏｲﾅｽ = False
        Me.txtDENP_出荷.Size = New System.Drawing.Size(80, 22)
        Me.txtDENP_出荷.TabIndex = 40
        Me.txtDENP_出荷.Tag = "10"
        Me.txtDENP_出荷.Text = "12345678"
        Me.txtDENP_出荷.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt受注SEQ
        '
        Me.txt受注SEQ.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt受注SEQ.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt受注SEQ.Location = New System.Drawing.Point(132, 52)
        Me.txt受注SEQ.MaxLength = 8
        Me.txt受注SEQ.Name = "txt受注SEQ"
        Me.txt受注SEQ.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txt受注SEQ.NnsDecimal = 0
        Me.txt受注SEQ.NnsDefault = ""
        Me.txt受注SEQ.NnsErrValue = False
        Me.txt受注SEQ.NnsExitCheck = True
        Me.txt受注SEQ.NnsFormat = ""
        Me.txt受注SEQ.NnsMaxByte = 32767
        Me.txt受注SEQ.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt受注SEQ.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt受注SEQ.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txt受注SEQ.NnsMsg = ""
        Me.txt受注SEQ.NnsNextFocus = False
        Me.txt受注SEQ.NnsOnlyChar = ""
        Me.txt受注SEQ.NnsSelAll = True
        Me.txt受注SEQ.Nnsﾏｲﾅｽ = False
        Me.txt受注SEQ.Size = New System.Drawing.Size(80, 22)
        Me.txt受注SEQ.TabIndex = 37
        Me.txt受注SEQ.Tag = "10"
        Me.txt受注SEQ.Text = "12345678"
        Me.txt受注SEQ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl受注SEQ
        '
        Me.lbl受注SEQ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl受注SEQ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl受注SEQ.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl受注SEQ.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl受注SEQ.Location = New System.Drawing.Point(8, 52)
        Me.lbl受注SEQ.Name = "lbl受注SEQ"
        Me.lbl受注SEQ.Size = New System.Drawing.Size(124, 22)
        Me.lbl受注SEQ.TabIndex = 39
        Me.lbl受注SEQ.Text = "受注番号:"
        Me.lbl受注SEQ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(4, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(211, 20)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = " 受注伝票 読出し"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPanel
        '
        Me.lblPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPanel.Location = New System.Drawing.Point(4, 28)
        Me.lblPanel.Name = "lblPanel"
        Me.lblPanel.Size = New System.Drawing.Size(212, 72)
        Me.lblPanel.TabIndex = 34
        '
        'cbo受注Tanto
        '
        Me.cbo受注Tanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cbo受注Tanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo受注Tanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo受注Tanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo受注Tanto.FormattingEnabled = True
        Me.cbo受注Tanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cbo受注Tanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cbo受注Tanto.Location = New System.Drawing.Point(408, 52)
        Me.cbo受注Tanto.MaxDropDownItems = 10
        Me.cbo受注Tanto.Name = "cbo受注Tanto"
        Me.cbo受注Tanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbo受注Tanto.Size = New System.Drawing.Size(20, 23)
        Me.cbo受注Tanto.TabIndex = 13
        Me.cbo受注Tanto.TabStop = False
        Me.cbo受注Tanto.Tag = "1"
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTanto.Location = New System.Drawing.Point(408, 27)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(20, 23)
        Me.cboTanto.TabIndex = 13
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'cboTenpo
        '
        Me.cboTenpo.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTenpo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTenpo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTenpo.FormattingEnabled = True
        Me.cboTenpo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTenpo.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTenpo.Location = New System.Drawing.Point(408, 2)
        Me.cboTenpo.MaxDropDownItems = 10
        Me.cboTenpo.Name = "cboTenpo"
        Me.cboTenpo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTenpo.Size = New System.Drawing.Size(20, 23)
        Me.cboTenpo.TabIndex = 10
        Me.cboTenpo.TabStop = False
        Me.cboTenpo.Tag = "1"
        '
        'cboKUBUN
        '
        Me.cboKUBUN.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboKUBUN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKUBUN.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cboKUBUN.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboKUBUN.FormattingEnabled = True
        Me.cboKUBUN.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKUBUN.Items.AddRange(New Object() {" 01 売上", " 02 返品"})
        Me.cboKUBUN.Location = New System.Drawing.Point(56, 4)
        Me.cboKUBUN.Name = "cboKUBUN"
        Me.cboKUBUN.Size = New System.Drawing.Size(160, 23)
        Me.cboKUBUN.TabIndex = 0
        Me.cboKUBUN.Tag = "1"
        '
        'txtNibSeq2
        '
        Me.txtNibSeq2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNibSeq2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNibSeq2.Location = New System.Drawing.Point(559, 128)
        Me.txtNibSeq2.MaxLength = 18
        Me.txtNibSeq2.Name = "txtNibSeq2"
        Me.txtNibSeq2.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtNibSeq2.NnsDecimal = 0
        Me.txtNibSeq2.NnsDefault = "0"
        Me.txtNibSeq2.NnsErrValue = False
        Me.txtNibSeq2.NnsExitCheck = True
        Me.txtNibSeq2.NnsFormat = ""
        Me.txtNibSeq2.NnsMaxByte = 32767
        Me.txtNibSeq2.NnsMaxValue = New Decimal(New Integer() {-1, 2147483647, 0, 0})
        Me.txtNibSeq2.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNibSeq2.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtNibSeq2.NnsMsg = "入力の値が正しくありません"
        Me.txtNibSeq2.NnsNextFocus = True
        Me.txtNibSeq2.NnsOnlyChar = ""
        Me.txtNibSeq2.NnsSelAll = True
        Me.txtNibSeq2.Nnsﾏｲﾅｽ = False
        Me.txtNibSeq2.Size = New System.Drawing.Size(184, 22)
        Me.txtNibSeq2.TabIndex = 5
        Me.txtNibSeq2.Tag = "6"
        Me.txtNibSeq2.Text = "9223372036854775807"
        Me.txtNibSeq2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNibSeq1
        '
        Me.txtNibSeq1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNibSeq1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNibSeq1.Location = New System.Drawing.Point(336, 127)
        Me.txtNibSeq1.MaxLength = 9
        Me.txtNibSeq1.Name = "txtNibSeq1"
        Me.txtNibSeq1.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtNibSeq1.NnsDecimal = 0
        Me.txtNibSeq1.NnsDefault = "0"
        Me.txtNibSeq1.NnsErrValue = False
        Me.txtNibSeq1.NnsExitCheck = True
        Me.txtNibSeq1.NnsFormat = ""
        Me.txtNibSeq1.NnsMaxByte = 32767
        Me.txtNibSeq1.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtNibSeq1.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNibSeq1.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtNibSeq1.NnsMsg = "入力の値が正しくありません"
        Me.txtNibSeq1.NnsNextFocus = True
        Me.txtNibSeq1.NnsOnlyChar = ""
        Me.txtNibSeq1.NnsSelAll = True
        Me.txtNibSeq1.Nnsﾏｲﾅｽ = False
        Me.txtNibSeq1.Size = New System.Drawing.Size(93, 22)
        Me.txtNibSeq1.TabIndex = 5
        Me.txtNibSeq1.Tag = "6"
        Me.txtNibSeq1.Text = "123456789"
        Me.txtNibSeq1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt伝票区分
        '
        Me.txt伝票区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt伝票区分.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt伝票区分.Location = New System.Drawing.Point(559, 103)
        Me.txt伝票区分.MaxLength = 2
        Me.txt伝票区分.Name = "txt伝票区分"
        Me.txt伝票区分.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txt伝票区分.NnsDecimal = 0
        Me.txt伝票区分.NnsDefault = "0"
        Me.txt伝票区分.NnsErrValue = False
        Me.txt伝票区分.NnsExitCheck = True
        Me.txt伝票区分.NnsFormat = ""
        Me.txt伝票区分.NnsMaxByte = 32767
        Me.txt伝票区分.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txt伝票区分.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt伝票区分.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txt伝票区分.NnsMsg = "入力の値が正しくありません"
        Me.txt伝票区分.NnsNextFocus = True
        Me.txt伝票区分.NnsOnlyChar = ""
        Me.txt伝票区分.NnsSelAll = True
        Me.txt伝票区分.Nnsﾏｲﾅｽ = False
        Me.txt伝票区分.Size = New System.Drawing.Size(72, 22)
        Me.txt伝票区分.TabIndex = 5
        Me.txt伝票区分.Tag = "6"
        Me.txt伝票区分.Text = "12"
        Me.txt伝票区分.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt分類CD
        '
        Me.txt分類CD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt分類CD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt分類CD.Location = New System.Drawing.Point(336, 102)
        Me.txt分類CD.MaxLength = 4
        Me.txt分類CD.Name = "txt分類CD"
        Me.txt分類CD.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txt分類CD.NnsDecimal = 0
        Me.txt分類CD.NnsDefault = "0"
        Me.txt分類CD.NnsErrValue = False
        Me.txt分類CD.NnsExitCheck = True
        Me.txt分類CD.NnsFormat = ""
        Me.txt分類CD.NnsMaxByte = 32767
        Me.txt分類CD.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txt分類CD.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt分類CD.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txt分類CD.NnsMsg = "入力の値が正しくありません"
        Me.txt分類CD.NnsNextFocus = True
        Me.txt分類CD.NnsOnlyChar = ""
        Me.txt分類CD.NnsSelAll = True
        Me.txt分類CD.Nnsﾏｲﾅｽ = False
        Me.txt分類CD.Size = New System.Drawing.Size(72, 22)
        Me.txt分類CD.TabIndex = 5
        Me.txt分類CD.Tag = "6"
        Me.txt分類CD.Text = "1234"
        Me.txt分類CD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt受注Tanto
        '
        Me.txt受注Tanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt受注Tanto.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt受注Tanto.Location = New System.Drawing.Point(336, 52)
        Me.txt受注Tanto.MaxLength = 5
        Me.txt受注Tanto.Name = "txt受注Tanto"
        Me.txt受注Tanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txt受注Tanto.NnsDecimal = 0
        Me.txt受注Tanto.NnsDefault = "0"
        Me.txt受注Tanto.NnsErrValue = False
        Me.txt受注Tanto.NnsExitCheck = True
        Me.txt受注Tanto.NnsFormat = ""
        Me.txt受注Tanto.NnsMaxByte = 32767
        Me.txt受注Tanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txt受注Tanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt受注Tanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txt受注Tanto.NnsMsg = "入力の値が正しくありません"
        Me.txt受注Tanto.NnsNextFocus = True
        Me.txt受注Tanto.NnsOnlyChar = ""
        Me.txt受注Tanto.NnsSelAll = True
        Me.txt受注Tanto.Nnsﾏｲﾅｽ = False
        Me.txt受注Tanto.Size = New System.Drawing.Size(72, 22)
        Me.txt受注Tanto.TabIndex = 5
        Me.txt受注Tanto.Tag = "6"
        Me.txt受注Tanto.Text = "12345"
        Me.txt受注Tanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanto.Location = New System.Drawing.Point(336, 27)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(72, 22)
        Me.txtTanto.TabIndex = 5
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt顧客
        '
        Me.txt顧客.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt顧客.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt顧客.Location = New System.Drawing.Point(336, 77)
        Me.txt顧客.MaxLength = 13
        Me.txt顧客.Name = "txt顧客"
        Me.txt顧客.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txt顧客.NnsDecimal = 0
        Me.txt顧客.NnsDefault = "0"
        Me.txt顧客.NnsErrValue = False
        Me.txt顧客.NnsExitCheck = True
        Me.txt顧客.NnsFormat = ""
        Me.txt顧客.NnsMaxByte = 32767
        Me.txt顧客.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txt顧客.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt顧客.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txt顧客.NnsMsg = "入力の値が正しくありません"
        Me.txt顧客.NnsNextFocus = True
        Me.txt顧客.NnsOnlyChar = ""
        Me.txt顧客.NnsSelAll = True
        Me.txt顧客.Nnsﾏｲﾅｽ = False
        Me.txt顧客.Size = New System.Drawing.Size(124, 22)
        Me.txt顧客.TabIndex = 3
        Me.txt顧客.Tag = "4"
        Me.txt顧客.Text = "1234567890123"
        Me.txt顧客.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTenpo
        '
        Me.txtTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTenpo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTenpo.Location = New System.Drawing.Point(336, 2)
        Me.txtTenpo.MaxLength = 5
        Me.txtTenpo.Name = "txtTenpo"
        Me.txtTenpo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtTenpo.NnsDecimal = 0
        Me.txtTenpo.NnsDefault = "0"
        Me.txtTenpo.NnsErrValue = False
        Me.txtTenpo.NnsExitCheck = True
        Me.txtTenpo.NnsFormat = ""
        Me.txtTenpo.NnsMaxByte = 32767
        Me.txtTenpo.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTenpo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTenpo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtTenpo.NnsMsg = "入力の値が正しくありません"
        Me.txtTenpo.NnsNextFocus = True
        Me.txtTenpo.NnsOnlyChar = ""
        Me.txtTenpo.NnsSelAll = True
        Me.txtTenpo.Nnsﾏｲﾅｽ = False
        Me.txtTenpo.Size = New System.Drawing.Size(72, 22)
        Me.txtTenpo.TabIndex = 2
        Me.txtTenpo.Tag = "3"
        Me.txtTenpo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl区分
        '
        Me.lbl区分.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl区分.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl区分.Location = New System.Drawing.Point(4, 2)
        Me.lbl区分.Name = "lbl区分"
        Me.lbl区分.Size = New System.Drawing.Size(49, 23)
        Me.lbl区分.TabIndex = 14
        Me.lbl区分.Text = "区分:"
        Me.lbl区分.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDenp
        '
        Me.txtDenp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDenp.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenp.Location = New System.Drawing.Point(933, 102)
        Me.txtDenp.MaxLength = 8
        Me.txtDenp.Name = "txtDenp"
        Me.txtDenp.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtDenp.NnsDecimal = 0
        Me.txtDenp.NnsDefault = ""
        Me.txtDenp.NnsErrValue = False
        Me.txtDenp.NnsExitCheck = True
        Me.txtDenp.NnsFormat = ""
        Me.txtDenp.NnsMaxByte = 32767
        Me.txtDenp.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDenp.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDenp.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_BYTE
        Me.txtDenp.NnsMsg = "伝票番号は １ ～ ９９９９９９９９ です"
        Me.txtDenp.NnsNextFocus = False
        Me.txtDenp.NnsOnlyChar = ""
        Me.txtDenp.NnsSelAll = True
        Me.txtDenp.Nnsﾏｲﾅｽ = False
        Me.txtDenp.Size = New System.Drawing.Size(100, 22)
        Me.txtDenp.TabIndex = 9
        Me.txtDenp.Tag = "10"
        Me.txtDenp.Text = "12345678"
        Me.txtDenp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDDate
        '
        Me.txtDDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDDate.Location = New System.Drawing.Point(933, 27)
        Me.txtDDate.MaxLength = 10
        Me.txtDDate.Name = "txtDDate"
        Me.txtDDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.ALL
        Me.txtDDate.NnsDecimal = 0
        Me.txtDDate.NnsDefault = ""
        Me.txtDDate.NnsErrValue = False
        Me.txtDDate.NnsExitCheck = True
        Me.txtDDate.NnsFormat = "0000/00/00"
        Me.txtDDate.NnsMaxByte = 32767
        Me.txtDDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDDate.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.USE_DATE
        Me.txtDDate.NnsMsg = "入力の日付が正しくありません"
        Me.txtDDate.NnsNextFocus = True
        Me.txtDDate.NnsOnlyChar = ""
        Me.txtDDate.NnsSelAll = True
        Me.txtDDate.Nnsﾏｲﾅｽ = False
        Me.txtDDate.Size = New System.Drawing.Size(100, 22)
        Me.txtDDate.TabIndex = 8
        Me.txtDDate.Tag = "9"
        Me.txtDDate.Text = "9999/99/99"
        Me.txtDDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDenp
        '
        Me.lblDenp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDenp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDenp.Location = New System.Drawing.Point(829, 102)
        Me.lblDenp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblDenp.Name = "lblDenp"
        Me.lblDenp.Size = New System.Drawing.Size(104, 23)
        Me.lblDenp.TabIndex = 22
        Me.lblDenp.Text = "伝票番号:"
        Me.lblDenp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDDate
        '
        Me.lblDDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDDate.Location = New System.Drawing.Point(829, 27)
        Me.lblDDate.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblDDate.Name = "lblDDate"
        Me.lblDDate.Size = New System.Drawing.Size(104, 23)
        Me.lblDDate.TabIndex = 21
        Me.lblDDate.Text = "売上日付:"
        Me.lblDDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl受注TantoNM
        '
        Me.lbl受注TantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl受注TantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl受注TantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl受注TantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl受注TantoNM.Location = New System.Drawing.Point(428, 52)
        Me.lbl受注TantoNM.Name = "lbl受注TantoNM"
        Me.lbl受注TantoNM.Size = New System.Drawing.Size(184, 23)
        Me.lbl受注TantoNM.TabIndex = 18
        Me.lbl受注TantoNM.Text = "12345678901234567890"
        Me.lbl受注TantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(428, 27)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 23)
        Me.lblTantoNM.TabIndex = 18
        Me.lblTantoNM.Text = "12345678901234567890"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl顧客NM
        '
        Me.lbl顧客NM.AutoEllipsis = True
        Me.lbl顧客NM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl顧客NM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl顧客NM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl顧客NM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl顧客NM.Location = New System.Drawing.Point(460, 77)
        Me.lbl顧客NM.Name = "lbl顧客NM"
        Me.lbl顧客NM.Size = New System.Drawing.Size(252, 23)
        Me.lbl顧客NM.TabIndex = 16
        Me.lbl顧客NM.Text = "123456789012345678901234567890"
        Me.lbl顧客NM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTenpoNM
        '
        Me.lblTenpoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTenpoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoNM.Location = New System.Drawing.Point(428, 2)
        Me.lblTenpoNM.Name = "lblTenpoNM"
        Me.lblTenpoNM.Size = New System.Drawing.Size(184, 23)
        Me.lblTenpoNM.TabIndex = 15
        Me.lblTenpoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNibSeq
        '
        Me.lblNibSeq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNibSeq.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNibSeq.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNibSeq.Location = New System.Drawing.Point(224, 127)
        Me.lblNibSeq.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblNibSeq.Name = "lblNibSeq"
        Me.lblNibSeq.Size = New System.Drawing.Size(112, 23)
        Me.lblNibSeq.TabIndex = 15
        Me.lblNibSeq.Text = "内部連番 :"
        Me.lblNibSeq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl伝票区分
        '
        Me.lbl伝票区分.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl伝票区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl伝票区分.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl伝票区分.Location = New System.Drawing.Point(447, 103)
        Me.lbl伝票区分.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl伝票区分.Name = "lbl伝票区分"
        Me.lbl伝票区分.Size = New System.Drawing.Size(112, 23)
        Me.lbl伝票区分.TabIndex = 15
        Me.lbl伝票区分.Text = "伝票区分 :"
        Me.lbl伝票区分.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl分類CD
        '
        Me.lbl分類CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl分類CD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl分類CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl分類CD.Location = New System.Drawing.Point(224, 102)
        Me.lbl分類CD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl分類CD.Name = "lbl分類CD"
        Me.lbl分類CD.Size = New System.Drawing.Size(112, 23)
        Me.lbl分類CD.TabIndex = 15
        Me.lbl分類CD.Text = "分類ｺｰﾄﾞ :"
        Me.lbl分類CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl受注TantoCD
        '
        Me.lbl受注TantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl受注TantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl受注TantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl受注TantoCD.Location = New System.Drawing.Point(224, 52)
        Me.lbl受注TantoCD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl受注TantoCD.Name = "lbl受注TantoCD"
        Me.lbl受注TantoCD.Size = New System.Drawing.Size(112, 23)
        Me.lbl受注TantoCD.TabIndex = 15
        Me.lbl受注TantoCD.Text = "担当者ｺｰﾄﾞ*:"
        Me.lbl受注TantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(224, 27)
        Me.lblTantoCD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(112, 23)
        Me.lblTantoCD.TabIndex = 15
        Me.lblTantoCD.Text = "担当者ｺｰﾄﾞ*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNibSeq2
        '
        Me.lblNibSeq2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNibSeq2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNibSeq2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNibSeq2.Location = New System.Drawing.Point(447, 128)
        Me.lblNibSeq2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblNibSeq2.Name = "lblNibSeq2"
        Me.lblNibSeq2.Size = New System.Drawing.Size(112, 23)
        Me.lblNibSeq2.TabIndex = 14
        Me.lblNibSeq2.Text = "内部連番 :"
        Me.lblNibSeq2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHyphen
        '
        Me.lblHyphen.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHyphen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHyphen.Location = New System.Drawing.Point(428, 152)
        Me.lblHyphen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblHyphen.Name = "lblHyphen"
        Me.lblHyphen.Size = New System.Drawing.Size(32, 23)
        Me.lblHyphen.TabIndex = 14
        Me.lblHyphen.Text = "－"
        Me.lblHyphen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl取引先CD
        '
        Me.lbl取引先CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl取引先CD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl取引先CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl取引先CD.Location = New System.Drawing.Point(559, 152)
        Me.lbl取引先CD.Margin = New System.Windows.Forms.Padding(3, 2, 0, 0)
        Me.lbl取引先CD.Name = "lbl取引先CD"
        Me.lbl取引先CD.Size = New System.Drawing.Size(112, 23)
        Me.lbl取引先CD.TabIndex = 14
        Me.lbl取引先CD.Text = "取引先ｺｰﾄﾞ :"
        Me.lbl取引先CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl社店CD
        '
        Me.lbl社店CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl社店CD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl社店CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl社店CD.Location = New System.Drawing.Point(224, 152)
        Me.lbl社店CD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl社店CD.Name = "lbl社店CD"
        Me.lbl社店CD.Size = New System.Drawing.Size(112, 23)
        Me.lbl社店CD.TabIndex = 14
        Me.lbl社店CD.Text = "社・店ｺｰﾄﾞ :"
        Me.lbl社店CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl顧客CCD
        '
        Me.lbl顧客CCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl顧客CCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl顧客CCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl顧客CCD.Location = New System.Drawing.Point(224, 77)
        Me.lbl顧客CCD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl顧客CCD.Name = "lbl顧客CCD"
        Me.lbl顧客CCD.Size = New System.Drawing.Size(112, 23)
        Me.lbl顧客CCD.TabIndex = 14
        Me.lbl顧客CCD.Text = "得意先ｺｰﾄﾞ*:"
        Me.lbl顧客CCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTenpoCD
        '
        Me.lblTenpoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoCD.Location = New System.Drawing.Point(224, 2)
        Me.lblTenpoCD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lblTenpoCD.Name = "lblTenpoCD"
        Me.lblTenpoCD.Size = New System.Drawing.Size(112, 23)
        Me.lblTenpoCD.TabIndex = 13
        Me.lblTenpoCD.Text = "店舗ｺｰﾄﾞ*:"
        Me.lblTenpoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl売価区分Nm
        '
        Me.lbl売価区分Nm.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl売価区分Nm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl売価区分Nm.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl売価区分Nm.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl売価区分Nm.Location = New System.Drawing.Point(718, 78)
        Me.lbl売価区分Nm.Name = "lbl売価区分Nm"
        Me.lbl売価区分Nm.Size = New System.Drawing.Size(93, 23)
        Me.lbl売価区分Nm.TabIndex = 35
        Me.lbl売価区分Nm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTAIL
        '
        Me.pnlTAIL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Controls.Add(Me.txt客先備考2)
        Me.pnlTAIL.Controls.Add(Me.txt客先備考1)
        Me.pnlTAIL.Controls.Add(Me.lblTtax)
        Me.pnlTAIL.Controls.Add(Me.lblTotal)
        Me.pnlTAIL.Controls.Add(Me.Label5)
        Me.pnlTAIL.Controls.Add(Me.Label6)
        Me.pnlTAIL.Controls.Add(Me.lblTURkei)
        Me.pnlTAIL.Controls.Add(Me.lblTarari)
        Me.pnlTAIL.Controls.Add(Me.Label1)
        Me.pnlTAIL.Controls.Add(Me.Label4)
        Me.pnlTAIL.Controls.Add(Me.lbl客先備考1)
        Me.pnlTAIL.Location = New System.Drawing.Point(0, 650)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1163, 100)
        Me.pnlTAIL.TabIndex = 31
        '
        'txt客先備考2
        '
        Me.txt客先備考2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.txt客先備考2.FormattingEnabled = True
        Me.txt客先備考2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txt客先備考2.Location = New System.Drawing.Point(106, 25)
        Me.txt客先備考2.MaxLength = 60
        Me.txt客先備考2.Name = "txt客先備考2"
        Me.txt客先備考2.Size = New System.Drawing.Size(506, 23)
        Me.txt客先備考2.TabIndex = 35
        '
        'txt客先備考1
        '
        Me.txt客先備考1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.txt客先備考1.FormattingEnabled = True
        Me.txt客先備考1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txt客先備考1.Location = New System.Drawing.Point(106, 1)
        Me.txt客先備考1.MaxLength = 60
        Me.txt客先備考1.Name = "txt客先備考1"
        Me.txt客先備考1.Size = New System.Drawing.Size(506, 23)
        Me.txt客先備考1.TabIndex = 35
        '
        'lblTtax
        '
        Me.lblTtax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTtax.BackColor = System.Drawing.Color.White
        Me.lblTtax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTtax.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtax.Location = New System.Drawing.Point(855, 26)
        Me.lblTtax.Name = "lblTtax"
        Me.lblTtax.Size = New System.Drawing.Size(108, 22)
        Me.lblTtax.TabIndex = 33
        Me.lblTtax.Text = "123,456,789"
        Me.lblTtax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.BackColor = System.Drawing.Color.White
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(855, 50)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(108, 22)
        Me.lblTotal.TabIndex = 32
        Me.lblTotal.Text = "123,456,789"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(755, 26)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 22)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "消費税"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(755, 50)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 22)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "売上合計"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTURkei
        '
        Me.lblTURkei.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTURkei.BackColor = System.Drawing.Color.White
        Me.lblTURkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTURkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTURkei.Location = New System.Drawing.Point(855, 2)
        Me.lblTURkei.Name = "lblTURkei"
        Me.lblTURkei.Size = New System.Drawing.Size(108, 22)
        Me.lblTURkei.TabIndex = 27
        Me.lblTURkei.Text = "123,456,789"
        Me.lblTURkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTarari
        '
        Me.lblTarari.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTarari.BackColor = System.Drawing.Color.White
        Me.lblTarari.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTarari.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTarari.Location = New System.Drawing.Point(1041, 50)
        Me.lblTarari.Name = "lblTarari"
        Me.lblTarari.Size = New System.Drawing.Size(108, 22)
        Me.lblTarari.TabIndex = 26
        Me.lblTarari.Text = "123,456,789"
        Me.lblTarari.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(969, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 22)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "粗利額"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(755, 2)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 22)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "税抜合計"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl客先備考1
        '
        Me.lbl客先備考1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl客先備考1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl客先備考1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl客先備考1.Location = New System.Drawing.Point(3, 2)
        Me.lbl客先備考1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.lbl客先備考1.Name = "lbl客先備考1"
        Me.lbl客先備考1.Size = New System.Drawing.Size(100, 22)
        Me.lbl客先備考1.TabIndex = 25
        Me.lbl客先備考1.Text = "備考 :"
        Me.lbl客先備考1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DetailInputView
        '
        Me.DetailInputView.AllowUserToAddRows = False
        Me.DetailInputView.AllowUserToDeleteRows = False
        Me.DetailInputView.AllowUserToResize = False
        Me.DetailInputView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DetailInputView.Location = New System.Drawing.Point(0, 308)
        Me.DetailInputView.MouseWheelScroll = GrapeCity.Win.MultiRow.MouseWheelScroll.ScrollByCells
        Me.DetailInputView.Name = "DetailInputView"
        Me.DetailInputView.Size = New System.Drawing.Size(1163, 340)
        Me.DetailInputView.TabIndex = 32
        Me.DetailInputView.Template = Me.Template1
        Me.DetailInputView.Text = "GcMultiRow1"
        '
        'frmH0501QF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1163, 851)
        Me.ControlBox = False
        Me.Controls.Add(Me.DetailInputView)
        Me.Controls.Add(Me.pnlTAIL)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1024, 747)
        Me.Name = "frmH0501QF"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "F0501MT売上伝票入力"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        Me.pnlTAIL.ResumeLayout(False)
        CType(Me.DetailInputView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
