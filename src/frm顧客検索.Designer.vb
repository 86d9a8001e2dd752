<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm顧客検索
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgv顧客 = New System.Windows.Forms.DataGridView()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lbl01 = New System.Windows.Forms.Label()
        Me.btn検索 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtUTENCD = New NnsTextBox.NnsTextBox()
        Me.lblUTENCD = New System.Windows.Forms.Label()
        Me.TxtUKAICD = New NnsTextBox.NnsTextBox()
        Me.lblUKAICD = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UKAICD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UTENCD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SEL = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.dgv顧客, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv顧客
        '
        Me.dgv顧客.AllowUserToAddRows = False
        Me.dgv顧客.AllowUserToDeleteRows = False
        Me.dgv顧客.AllowUserToResizeColumns = False
        Me.dgv顧客.AllowUserToResizeRows = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv顧客.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgv顧客.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv顧客.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UKAICD, Me.UTENCD, Me.NM, Me.SEL})
        Me.dgv顧客.Location = New System.Drawing.Point(4, 92)
        Me.dgv顧客.MultiSelect = False
        Me.dgv顧客.Name = "dgv顧客"
        Me.dgv顧客.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv顧客.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgv顧客.RowHeadersVisible = False
        Me.dgv顧客.RowTemplate.Height = 21
        Me.dgv顧客.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgv顧客.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv顧客.Size = New System.Drawing.Size(500, 372)
        Me.dgv顧客.TabIndex = 10
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(100, 472)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(306, 24)
        Me.lblMessage.TabIndex = 76
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.LightCoral
        Me.btnExit.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Black
        Me.btnExit.Location = New System.Drawing.Point(8, 488)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(80, 30)
        Me.btnExit.TabIndex = 4
        Me.btnExit.TabStop = False
        Me.btnExit.Tag = ""
        Me.btnExit.Text = "戻る"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'lbl01
        '
        Me.lbl01.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl01.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.Location = New System.Drawing.Point(8, 472)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(78, 16)
        Me.lbl01.TabIndex = 78
        Me.lbl01.Text = "F1"
        '
        'btn検索
        '
        Me.btn検索.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn検索.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn検索.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn検索.Location = New System.Drawing.Point(412, 488)
        Me.btn検索.Name = "btn検索"
        Me.btn検索.Size = New System.Drawing.Size(80, 30)
        Me.btn検索.TabIndex = 3
        Me.btn検索.Tag = ""
        Me.btn検索.Text = "検 索"
        Me.btn検索.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(412, 472)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 16)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "F11"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.TxtUTENCD)
        Me.Panel1.Controls.Add(Me.lblUTENCD)
        Me.Panel1.Controls.Add(Me.TxtUKAICD)
        Me.Panel1.Controls.Add(Me.lblUKAICD)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(508, 88)
        Me.Panel1.TabIndex = 0
        '
        'TxtUTENCD
        '
        Me.TxtUTENCD.AcceptsReturn = True
        Me.TxtUTENCD.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TxtUTENCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtUTENCD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtUTENCD.Location = New System.Drawing.Point(315, 48)
        Me.TxtUTENCD.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TxtUTENCD.MaxLength = 10
        Me.TxtUTENCD.Name = "TxtUTENCD"
        Me.TxtUTENCD.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.cmNML
        Me.TxtUTENCD.NnsDecimal = 0
        Me.TxtUTENCD.NnsDefault = ""
        Me.TxtUTENCD.NnsErrValue = False
        Me.TxtUTENCD.NnsExitCheck = True
        Me.TxtUTENCD.NnsFormat = ""
        Me.TxtUTENCD.NnsMaxByte = 10
        Me.TxtUTENCD.NnsMaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtUTENCD.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtUTENCD.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.umNONE
        Me.TxtUTENCD.NnsMsg = ""
        Me.TxtUTENCD.NnsNextFocus = False
        Me.TxtUTENCD.NnsOnlyChar = ""
        Me.TxtUTENCD.NnsSelAll = True
        Me.TxtUTENCD.Nnsﾏｲﾅｽ = False
        Me.TxtUTENCD.Size = New System.Drawing.Size(100, 22)
        Me.TxtUTENCD.TabIndex = 1
        Me.TxtUTENCD.Tag = ""
        Me.TxtUTENCD.Text = "1234567890"
        '
        'lblUTENCD
        '
        Me.lblUTENCD.BackColor = System.Drawing.Color.Transparent
        Me.lblUTENCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUTENCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUTENCD.Location = New System.Drawing.Point(215, 48)
        Me.lblUTENCD.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUTENCD.Name = "lblUTENCD"
        Me.lblUTENCD.Size = New System.Drawing.Size(100, 22)
        Me.lblUTENCD.TabIndex = 124
        Me.lblUTENCD.Text = "店コード :"
        Me.lblUTENCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUKAICD
        '
        Me.TxtUKAICD.AcceptsReturn = True
        Me.TxtUKAICD.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TxtUKAICD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtUKAICD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TxtUKAICD.Location = New System.Drawing.Point(109, 48)
        Me.TxtUKAICD.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TxtUKAICD.MaxLength = 10
        Me.TxtUKAICD.Name = "TxtUKAICD"
        Me.TxtUKAICD.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.cmNML
        Me.TxtUKAICD.NnsDecimal = 0
        Me.TxtUKAICD.NnsDefault = ""
        Me.TxtUKAICD.NnsErrValue = False
        Me.TxtUKAICD.NnsExitCheck = True
        Me.TxtUKAICD.NnsFormat = ""
        Me.TxtUKAICD.NnsMaxByte = 10
        Me.TxtUKAICD.NnsMaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtUKAICD.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtUKAICD.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.umNONE
        Me.TxtUKAICD.NnsMsg = ""
        Me.TxtUKAICD.NnsNextFocus = False
        Me.TxtUKAICD.NnsOnlyChar = ""
        Me.TxtUKAICD.NnsSelAll = True
        Me.TxtUKAICD.Nnsﾏｲﾅｽ = False
        Me.TxtUKAICD.Size = New System.Drawing.Size(100, 22)
        Me.TxtUKAICD.TabIndex = 0
        Me.TxtUKAICD.Tag = ""
        Me.TxtUKAICD.Text = "1234567890"
        '
        'lblUKAICD
        '
        Me.lblUKAICD.BackColor = System.Drawing.Color.Transparent
        Me.lblUKAICD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUKAICD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUKAICD.Location = New System.Drawing.Point(9, 48)
        Me.lblUKAICD.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUKAICD.Name = "lblUKAICD"
        Me.lblUKAICD.Size = New System.Drawing.Size(100, 22)
        Me.lblUKAICD.TabIndex = 122
        Me.lblUKAICD.Text = "社コード :"
        Me.lblUKAICD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 36)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "社・店コード 検索"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UKAICD
        '
        Me.UKAICD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.UKAICD.DataPropertyName = "UKAICD"
        Me.UKAICD.HeaderText = "社コード"
        Me.UKAICD.MinimumWidth = 100
        Me.UKAICD.Name = "UKAICD"
        Me.UKAICD.ReadOnly = True
        '
        'UTENCD
        '
        Me.UTENCD.DataPropertyName = "UTENCD"
        Me.UTENCD.HeaderText = "店コード"
        Me.UTENCD.Name = "UTENCD"
        Me.UTENCD.ReadOnly = True
        '
        'NM
        '
        Me.NM.DataPropertyName = "NM"
        Me.NM.HeaderText = "名称"
        Me.NM.Name = "NM"
        Me.NM.ReadOnly = True
        Me.NM.Width = 215
        '
        'SEL
        '
        Me.SEL.HeaderText = "選択"
        Me.SEL.Name = "SEL"
        Me.SEL.ReadOnly = True
        Me.SEL.Text = "選択"
        Me.SEL.ToolTipText = "選択"
        Me.SEL.UseColumnTextForButtonValue = True
        Me.SEL.Width = 60
        '
        'frm顧客検索
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 525)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn検索)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lbl01)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.dgv顧客)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(174, 156)
        Me.Name = "frm顧客検索"
        Me.Text = " "
        CType(Me.dgv顧客, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents btn検索 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgv顧客 As System.Windows.Forms.DataGridView
    Private WithEvents TxtUTENCD As NnsTextBox.NnsTextBox
    Friend WithEvents lblUTENCD As System.Windows.Forms.Label
    Private WithEvents TxtUKAICD As NnsTextBox.NnsTextBox
    Friend WithEvents lblUKAICD As System.Windows.Forms.Label
    Friend WithEvents UKAICD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UTENCD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SEL As System.Windows.Forms.DataGridViewButtonColumn

End Class
