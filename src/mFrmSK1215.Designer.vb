<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmSK1215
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mFrmSK1215))
        Me.lblTENPO = New System.Windows.Forms.Label()
        Me.lblYYYYMM = New System.Windows.Forms.Label()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.txtYYYYMM = New NnsTextBox.NnsTextBox()
        Me.txtNM = New NnsTextBox.NnsTextBox()
        Me.txtTENPO = New NnsTextBox.NnsTextBox()
        Me.mrsYOSAN = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.lblKUBN = New System.Windows.Forms.Label()
        Me.cmbKUBN = New System.Windows.Forms.ComboBox()
        Me.txtKUBN = New NnsTextBox.NnsTextBox()
        Me.lblKISETU = New System.Windows.Forms.Label()
        Me.txtKISETU = New NnsTextBox.NnsTextBox()
        Me.txtKISETUnm = New NnsTextBox.NnsTextBox()
        CType(Me.mrsYOSAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTENPO
        '
        Me.lblTENPO.BackColor = System.Drawing.Color.Transparent
        Me.lblTENPO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTENPO.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTENPO.Location = New System.Drawing.Point(0, 100)
        Me.lblTENPO.Name = "lblTENPO"
        Me.lblTENPO.Size = New System.Drawing.Size(107, 22)
        Me.lblTENPO.TabIndex = 0
        Me.lblTENPO.Text = "123456789012"
        Me.lblTENPO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYYYYMM
        '
        Me.lblYYYYMM.BackColor = System.Drawing.Color.Transparent
        Me.lblYYYYMM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYYYYMM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYYYYMM.Location = New System.Drawing.Point(561, 100)
        Me.lblYYYYMM.Name = "lblYYYYMM"
        Me.lblYYYYMM.Size = New System.Drawing.Size(84, 22)
        Me.lblYYYYMM.TabIndex = 0
        Me.lblYYYYMM.Text = "予算年月:"
        Me.lblYYYYMM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.Text = "店舗コードを入力してください　１－９９９"
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CntHP.Location = New System.Drawing.Point(0, 1)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'txtYYYYMM
        '
        Me.txtYYYYMM.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtYYYYMM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYYYYMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtYYYYMM.Location = New System.Drawing.Point(651, 103)
        Me.txtYYYYMM.MaxLength = 6
        Me.txtYYYYMM.Name = "txtYYYYMM"
        Me.txtYYYYMM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtYYYYMM.NnsDecimal = 0
        Me.txtYYYYMM.NnsDefault = "200001"
        Me.txtYYYYMM.NnsErrValue = False
        Me.txtYYYYMM.NnsExitCheck = True
        Me.txtYYYYMM.NnsFormat = ""
        Me.txtYYYYMM.NnsMaxByte = 6
        Me.txtYYYYMM.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtYYYYMM.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtYYYYMM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.YYYY_MM
        Me.txtYYYYMM.NnsMsg = "入力は xxxx/xx　です。"
        Me.txtYYYYMM.NnsNextFocus = True
        Me.txtYYYYMM.NnsOnlyChar = ""
        Me.txtYYYYMM.NnsSelAll = True
        Me.txtYYYYMM.Nnsﾏｲﾅｽ = False
        Me.txtYYYYMM.Size = New System.Drawing.Size(107, 22)
        Me.txtYYYYMM.TabIndex = 4
        Me.txtYYYYMM.Tag = "4"
        Me.txtYYYYMM.Text = "9999/99"
        '
        'txtNM
        '
        Me.txtNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNM.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNM.Location = New System.Drawing.Point(163, 100)
        Me.txtNM.MaxLength = 20
        Me.txtNM.Name = "txtNM"
        Me.txtNM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtNM.NnsDecimal = 0
        Me.txtNM.NnsDefault = ""
        Me.txtNM.NnsErrValue = False
        Me.txtNM.NnsExitCheck = True
        Me.txtNM.NnsFormat = ""
        Me.txtNM.NnsMaxByte = 20
        Me.txtNM.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtNM.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HIRAGANA
        Me.txtNM.NnsMsg = ""
        Me.txtNM.NnsNextFocus = True
        Me.txtNM.NnsOnlyChar = ""
        Me.txtNM.NnsSelAll = True
        Me.txtNM.Nnsﾏｲﾅｽ = False
        Me.txtNM.ReadOnly = True
        Me.txtNM.Size = New System.Drawing.Size(184, 22)
        Me.txtNM.TabIndex = 5
        Me.txtNM.TabStop = False
        Me.txtNM.Tag = "3"
        '
        'txtTENPO
        '
        Me.txtTENPO.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtTENPO.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTENPO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTENPO.Location = New System.Drawing.Point(113, 100)
        Me.txtTENPO.MaxLength = 5
        Me.txtTENPO.Name = "txtTENPO"
        Me.txtTENPO.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtTENPO.NnsDecimal = 0
        Me.txtTENPO.NnsDefault = ""
        Me.txtTENPO.NnsErrValue = False
        Me.txtTENPO.NnsExitCheck = True
        Me.txtTENPO.NnsFormat = ""
        Me.txtTENPO.NnsMaxByte = 5
        Me.txtTENPO.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTENPO.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTENPO.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUTCODE
        Me.txtTENPO.NnsMsg = "入力は 1-99999 です。"
        Me.txtTENPO.NnsNextFocus = True
        Me.txtTENPO.NnsOnlyChar = ""
        Me.txtTENPO.NnsSelAll = True
        Me.txtTENPO.Nnsﾏｲﾅｽ = False
        Me.txtTENPO.Size = New System.Drawing.Size(44, 22)
        Me.txtTENPO.TabIndex = 2
        Me.txtTENPO.Tag = "2"
        Me.txtTENPO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mrsYOSAN
        '
        Me.mrsYOSAN.AutoSize = True
        Me.mrsYOSAN.Data = CType(resources.GetObject("mrsYOSAN.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsYOSAN.HResizeTipFormat = ""
        Me.mrsYOSAN.Location = New System.Drawing.Point(-24, 139)
        Me.mrsYOSAN.MaxMRows = 0
        Me.mrsYOSAN.Name = "mrsYOSAN"
        Me.mrsYOSAN.RowFooters.MaxMFooters = 0
        Me.mrsYOSAN.RowHeaders.MaxMHeaders = 0
        Me.mrsYOSAN.Size = New System.Drawing.Size(1031, 450)
        Me.mrsYOSAN.TabIndex = 14
        Me.mrsYOSAN.Text = "MultiRowSheet1"
        '
        'lblKUBN
        '
        Me.lblKUBN.BackColor = System.Drawing.Color.Transparent
        Me.lblKUBN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKUBN.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKUBN.Location = New System.Drawing.Point(357, 100)
        Me.lblKUBN.Name = "lblKUBN"
        Me.lblKUBN.Size = New System.Drawing.Size(62, 22)
        Me.lblKUBN.TabIndex = 15
        Me.lblKUBN.Text = "区分:"
        Me.lblKUBN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbKUBN
        '
        Me.cmbKUBN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKUBN.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbKUBN.FormattingEnabled = True
        Me.cmbKUBN.Items.AddRange(New Object() {"１：部門", "２：仕入先", "３：担当者"})
        Me.cmbKUBN.Location = New System.Drawing.Point(434, 100)
        Me.cmbKUBN.Name = "cmbKUBN"
        Me.cmbKUBN.Size = New System.Drawing.Size(121, 23)
        Me.cmbKUBN.TabIndex = 3
        Me.cmbKUBN.Tag = "3"
        '
        'txtKUBN
        '
        Me.txtKUBN.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtKUBN.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKUBN.HideSelection = False
        Me.txtKUBN.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtKUBN.Location = New System.Drawing.Point(363, 101)
        Me.txtKUBN.Name = "txtKUBN"
        Me.txtKUBN.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtKUBN.NnsDecimal = 0
        Me.txtKUBN.NnsDefault = ""
        Me.txtKUBN.NnsErrValue = False
        Me.txtKUBN.NnsExitCheck = True
        Me.txtKUBN.NnsFormat = ""
        Me.txtKUBN.NnsMaxByte = 5
        Me.txtKUBN.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtKUBN.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtKUBN.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUTCODE
        Me.txtKUBN.NnsMsg = "入力は 1-99999 です。"
        Me.txtKUBN.NnsNextFocus = True
        Me.txtKUBN.NnsOnlyChar = ""
        Me.txtKUBN.NnsSelAll = True
        Me.txtKUBN.Nnsﾏｲﾅｽ = False
        Me.txtKUBN.Size = New System.Drawing.Size(5, 22)
        Me.txtKUBN.TabIndex = 16
        Me.txtKUBN.TabStop = False
        Me.txtKUBN.Tag = "2"
        Me.txtKUBN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtKUBN.Visible = False
        '
        'lblKISETU
        '
        Me.lblKISETU.BackColor = System.Drawing.Color.Transparent
        Me.lblKISETU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKISETU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKISETU.Location = New System.Drawing.Point(777, 103)
        Me.lblKISETU.Name = "lblKISETU"
        Me.lblKISETU.Size = New System.Drawing.Size(52, 22)
        Me.lblKISETU.TabIndex = 18
        Me.lblKISETU.Text = "季節:"
        Me.lblKISETU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtKISETU
        '
        Me.txtKISETU.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtKISETU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKISETU.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtKISETU.Location = New System.Drawing.Point(844, 103)
        Me.txtKISETU.MaxLength = 4
        Me.txtKISETU.Name = "txtKISETU"
        Me.txtKISETU.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtKISETU.NnsDecimal = 0
        Me.txtKISETU.NnsDefault = "0"
        Me.txtKISETU.NnsErrValue = False
        Me.txtKISETU.NnsExitCheck = True
        Me.txtKISETU.NnsFormat = ""
        Me.txtKISETU.NnsMaxByte = 4
        Me.txtKISETU.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtKISETU.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtKISETU.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUTCODE
        Me.txtKISETU.NnsMsg = "入力は 1-9999　です。"
        Me.txtKISETU.NnsNextFocus = True
        Me.txtKISETU.NnsOnlyChar = ""
        Me.txtKISETU.NnsSelAll = True
        Me.txtKISETU.Nnsﾏｲﾅｽ = False
        Me.txtKISETU.Size = New System.Drawing.Size(45, 22)
        Me.txtKISETU.TabIndex = 5
        Me.txtKISETU.Tag = "5"
        Me.txtKISETU.Text = "99"
        Me.txtKISETU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKISETUnm
        '
        Me.txtKISETUnm.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtKISETUnm.BackColor = System.Drawing.SystemColors.Control
        Me.txtKISETUnm.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKISETUnm.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtKISETUnm.Location = New System.Drawing.Point(892, 104)
        Me.txtKISETUnm.MaxLength = 6
        Me.txtKISETUnm.Name = "txtKISETUnm"
        Me.txtKISETUnm.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NUMBER
        Me.txtKISETUnm.NnsDecimal = 0
        Me.txtKISETUnm.NnsDefault = "0"
        Me.txtKISETUnm.NnsErrValue = False
        Me.txtKISETUnm.NnsExitCheck = True
        Me.txtKISETUnm.NnsFormat = ""
        Me.txtKISETUnm.NnsMaxByte = 2
        Me.txtKISETUnm.NnsMaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtKISETUnm.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtKISETUnm.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUTCODE
        Me.txtKISETUnm.NnsMsg = "入力は 1-99　です。"
        Me.txtKISETUnm.NnsNextFocus = True
        Me.txtKISETUnm.NnsOnlyChar = ""
        Me.txtKISETUnm.NnsSelAll = True
        Me.txtKISETUnm.Nnsﾏｲﾅｽ = False
        Me.txtKISETUnm.Size = New System.Drawing.Size(112, 22)
        Me.txtKISETUnm.TabIndex = 19
        Me.txtKISETUnm.TabStop = False
        Me.txtKISETUnm.Tag = "5"
        '
        'mFrmSK1215
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtKISETUnm)
        Me.Controls.Add(Me.txtKISETU)
        Me.Controls.Add(Me.lblKISETU)
        Me.Controls.Add(Me.txtKUBN)
        Me.Controls.Add(Me.cmbKUBN)
        Me.Controls.Add(Me.lblKUBN)
        Me.Controls.Add(Me.mrsYOSAN)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.txtYYYYMM)
        Me.Controls.Add(Me.lblYYYYMM)
        Me.Controls.Add(Me.txtNM)
        Me.Controls.Add(Me.lblTENPO)
        Me.Controls.Add(Me.txtTENPO)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmSK1215"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MTメンテナンス"
        CType(Me.mrsYOSAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Private WithEvents txtTENPO As NnsTextBox.NnsTextBox
    Friend WithEvents lblTENPO As System.Windows.Forms.Label
    Friend WithEvents lblYYYYMM As System.Windows.Forms.Label
    Private WithEvents txtNM As NnsTextBox.NnsTextBox
    Private WithEvents txtYYYYMM As NnsTextBox.NnsTextBox
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents mrsYOSAN As Global.GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents lblKUBN As System.Windows.Forms.Label
    Friend WithEvents cmbKUBN As System.Windows.Forms.ComboBox
    Private WithEvents txtKUBN As NnsTextBox.NnsTextBox
    Friend WithEvents lblKISETU As System.Windows.Forms.Label
    Private WithEvents txtKISETU As NnsTextBox.NnsTextBox
    Private WithEvents txtKISETUnm As NnsTextBox.NnsTextBox
End Class
