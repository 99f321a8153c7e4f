<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKISETU_GET
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblTITLE = New System.Windows.Forms.Label
        Me.pnlFoot = New System.Windows.Forms.Panel
        Me.cmdSearch1 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdSelect = New System.Windows.Forms.Button
        Me.lblSelect = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblCancel = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lbl01 = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.pnlCd_Kana = New System.Windows.Forms.Panel
        Me.rdbNm = New System.Windows.Forms.RadioButton
        Me.rdbCd = New System.Windows.Forms.RadioButton
        Me.pnlLik = New System.Windows.Forms.Panel
        Me.rdbPart = New System.Windows.Forms.RadioButton
        Me.rdbFront = New System.Windows.Forms.RadioButton
        Me.NnsTxtSearch = New NnsTextBox.NnsTextBox
        Me.pnlHead = New System.Windows.Forms.Panel
        Me.txtCond2_To = New NnsTextBox.NnsTextBox
        Me.txtCond2_From = New NnsTextBox.NnsTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCond2 = New System.Windows.Forms.Label
        Me.txtCond1_To = New NnsTextBox.NnsTextBox
        Me.txtCond1_From = New NnsTextBox.NnsTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCond1 = New System.Windows.Forms.Label
        Me.dgvBody = New System.Windows.Forms.DataGridView
        Me.pnlFoot.SuspendLayout()
        Me.pnlCd_Kana.SuspendLayout()
        Me.pnlLik.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        CType(Me.dgvBody, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Blue
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.FloralWhite
        Me.lblTITLE.Location = New System.Drawing.Point(8, 4)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(412, 28)
        Me.lblTITLE.TabIndex = 78
        Me.lblTITLE.Text = "検索"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFoot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFoot.Controls.Add(Me.cmdSearch1)
        Me.pnlFoot.Controls.Add(Me.Label5)
        Me.pnlFoot.Controls.Add(Me.cmdSelect)
        Me.pnlFoot.Controls.Add(Me.lblSelect)
        Me.pnlFoot.Controls.Add(Me.cmdCancel)
        Me.pnlFoot.Controls.Add(Me.lblCancel)
        Me.pnlFoot.Controls.Add(Me.cmdExit)
        Me.pnlFoot.Controls.Add(Me.lbl01)
        Me.pnlFoot.Location = New System.Drawing.Point(7, 384)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(413, 60)
        Me.pnlFoot.TabIndex = 82
        '
        'cmdSearch1
        '
        Me.cmdSearch1.BackColor = System.Drawing.Color.LightGreen
        Me.cmdSearch1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSearch1.ForeColor = System.Drawing.Color.Black
        Me.cmdSearch1.Location = New System.Drawing.Point(232, 24)
        Me.cmdSearch1.Name = "cmdSearch1"
        Me.cmdSearch1.Size = New System.Drawing.Size(80, 30)
        Me.cmdSearch1.TabIndex = 11
        Me.cmdSearch1.TabStop = False
        Me.cmdSearch1.Tag = "1"
        Me.cmdSearch1.Text = "検索"
        Me.cmdSearch1.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(232, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "F11"
        '
        'cmdSelect
        '
        Me.cmdSelect.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdSelect.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSelect.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdSelect.Location = New System.Drawing.Point(324, 24)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(80, 30)
        Me.cmdSelect.TabIndex = 9
        Me.cmdSelect.TabStop = False
        Me.cmdSelect.Tag = "1"
        Me.cmdSelect.Text = "選択"
        Me.cmdSelect.UseVisualStyleBackColor = False
        '
        'lblSelect
        '
        Me.lblSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelect.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSelect.Location = New System.Drawing.Point(324, 8)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(78, 16)
        Me.lblSelect.TabIndex = 10
        Me.lblSelect.Text = "F12"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.LightPink
        Me.cmdCancel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Red
        Me.cmdCancel.Location = New System.Drawing.Point(92, 24)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 30)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Tag = "1"
        Me.cmdCancel.Text = "中止"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCancel.Location = New System.Drawing.Point(92, 8)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.Size = New System.Drawing.Size(78, 16)
        Me.lblCancel.TabIndex = 8
        Me.lblCancel.Text = "F3"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.LightCoral
        Me.cmdExit.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(4, 24)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 30)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.TabStop = False
        Me.cmdExit.Tag = "1"
        Me.cmdExit.Text = "戻る"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lbl01
        '
        Me.lbl01.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl01.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.Location = New System.Drawing.Point(4, 8)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(78, 16)
        Me.lbl01.TabIndex = 6
        Me.lbl01.Text = "F1"
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.Color.LightGreen
        Me.cmdSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSearch.Location = New System.Drawing.Point(296, 56)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(101, 36)
        Me.cmdSearch.TabIndex = 6
        Me.cmdSearch.Text = "F11 検索"
        Me.cmdSearch.UseVisualStyleBackColor = False
        Me.cmdSearch.Visible = False
        '
        'pnlCd_Kana
        '
        Me.pnlCd_Kana.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCd_Kana.Controls.Add(Me.rdbNm)
        Me.pnlCd_Kana.Controls.Add(Me.rdbCd)
        Me.pnlCd_Kana.Location = New System.Drawing.Point(24, 28)
        Me.pnlCd_Kana.Name = "pnlCd_Kana"
        Me.pnlCd_Kana.Size = New System.Drawing.Size(267, 25)
        Me.pnlCd_Kana.TabIndex = 2
        '
        'rdbNm
        '
        Me.rdbNm.AutoSize = True
        Me.rdbNm.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbNm.Location = New System.Drawing.Point(148, 4)
        Me.rdbNm.Name = "rdbNm"
        Me.rdbNm.Size = New System.Drawing.Size(85, 19)
        Me.rdbNm.TabIndex = 0
        Me.rdbNm.TabStop = True
        Me.rdbNm.Text = "名称検索"
        Me.rdbNm.UseVisualStyleBackColor = True
        '
        'rdbCd
        '
        Me.rdbCd.AutoSize = True
        Me.rdbCd.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbCd.Location = New System.Drawing.Point(4, 4)
        Me.rdbCd.Name = "rdbCd"
        Me.rdbCd.Size = New System.Drawing.Size(92, 19)
        Me.rdbCd.TabIndex = 2
        Me.rdbCd.TabStop = True
        Me.rdbCd.Text = "コード検索"
        Me.rdbCd.UseVisualStyleBackColor = True
        '
        'pnlLik
        '
        Me.pnlLik.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLik.Controls.Add(Me.rdbPart)
        Me.pnlLik.Controls.Add(Me.rdbFront)
        Me.pnlLik.Location = New System.Drawing.Point(24, 72)
        Me.pnlLik.Name = "pnlLik"
        Me.pnlLik.Size = New System.Drawing.Size(267, 25)
        Me.pnlLik.TabIndex = 3
        '
        'rdbPart
        '
        Me.rdbPart.AutoSize = True
        Me.rdbPart.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbPart.Location = New System.Drawing.Point(148, 4)
        Me.rdbPart.Name = "rdbPart"
        Me.rdbPart.Size = New System.Drawing.Size(85, 19)
        Me.rdbPart.TabIndex = 0
        Me.rdbPart.TabStop = True
        Me.rdbPart.Text = "部分一致"
        Me.rdbPart.UseVisualStyleBackColor = True
        '
        'rdbFront
        '
        Me.rdbFront.AutoSize = True
        Me.rdbFront.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbFront.Location = New System.Drawing.Point(4, 0)
        Me.rdbFront.Name = "rdbFront"
        Me.rdbFront.Size = New System.Drawing.Size(85, 19)
        Me.rdbFront.TabIndex = 0
        Me.rdbFront.TabStop = True
        Me.rdbFront.Text = "前方一致"
        Me.rdbFront.UseVisualStyleBackColor = True
        '
        'NnsTxtSearch
        '
        Me.NnsTxtSearch.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NnsTxtSearch.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NnsTxtSearch.Location = New System.Drawing.Point(24, 52)
        Me.NnsTxtSearch.MaxLength = 20
        Me.NnsTxtSearch.Name = "NnsTxtSearch"
        Me.NnsTxtSearch.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.入力可
        Me.NnsTxtSearch.NnsDecimal = 0
        Me.NnsTxtSearch.NnsDefault = ""
        Me.NnsTxtSearch.NnsErrValue = False
        Me.NnsTxtSearch.NnsExitCheck = True
        Me.NnsTxtSearch.NnsFormat = ""
        Me.NnsTxtSearch.NnsMaxByte = CType(32767, Short)
        Me.NnsTxtSearch.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NnsTxtSearch.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NnsTxtSearch.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.入力可
        Me.NnsTxtSearch.NnsMsg = ""
        Me.NnsTxtSearch.NnsNextFocus = True
        Me.NnsTxtSearch.NnsOnlyChar = ""
        Me.NnsTxtSearch.NnsSelAll = True
        Me.NnsTxtSearch.Nnsﾏｲﾅｽ = False
        Me.NnsTxtSearch.Size = New System.Drawing.Size(267, 22)
        Me.NnsTxtSearch.TabIndex = 1
        '
        'pnlHead
        '
        Me.pnlHead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHead.Controls.Add(Me.pnlCd_Kana)
        Me.pnlHead.Controls.Add(Me.txtCond2_To)
        Me.pnlHead.Controls.Add(Me.NnsTxtSearch)
        Me.pnlHead.Controls.Add(Me.cmdSearch)
        Me.pnlHead.Controls.Add(Me.txtCond2_From)
        Me.pnlHead.Controls.Add(Me.Label2)
        Me.pnlHead.Controls.Add(Me.lblCond2)
        Me.pnlHead.Controls.Add(Me.txtCond1_To)
        Me.pnlHead.Controls.Add(Me.pnlLik)
        Me.pnlHead.Controls.Add(Me.txtCond1_From)
        Me.pnlHead.Controls.Add(Me.Label1)
        Me.pnlHead.Controls.Add(Me.lblCond1)
        Me.pnlHead.Location = New System.Drawing.Point(7, 38)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(413, 102)
        Me.pnlHead.TabIndex = 94
        '
        'txtCond2_To
        '
        Me.txtCond2_To.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCond2_To.Location = New System.Drawing.Point(284, 32)
        Me.txtCond2_To.Name = "txtCond2_To"
        Me.txtCond2_To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.入力可
        Me.txtCond2_To.NnsDecimal = 0
        Me.txtCond2_To.NnsDefault = ""
        Me.txtCond2_To.NnsErrValue = False
        Me.txtCond2_To.NnsExitCheck = True
        Me.txtCond2_To.NnsFormat = ""
        Me.txtCond2_To.NnsMaxByte = CType(32767, Short)
        Me.txtCond2_To.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txtCond2_To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCond2_To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txtCond2_To.NnsMsg = ""
        Me.txtCond2_To.NnsNextFocus = True
        Me.txtCond2_To.NnsOnlyChar = ""
        Me.txtCond2_To.NnsSelAll = True
        Me.txtCond2_To.Nnsﾏｲﾅｽ = False
        Me.txtCond2_To.Size = New System.Drawing.Size(112, 22)
        Me.txtCond2_To.TabIndex = 7
        Me.txtCond2_To.Text = "1234567890123"
        Me.txtCond2_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCond2_From
        '
        Me.txtCond2_From.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCond2_From.Location = New System.Drawing.Point(152, 32)
        Me.txtCond2_From.Name = "txtCond2_From"
        Me.txtCond2_From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.入力可
        Me.txtCond2_From.NnsDecimal = 0
        Me.txtCond2_From.NnsDefault = ""
        Me.txtCond2_From.NnsErrValue = False
        Me.txtCond2_From.NnsExitCheck = True
        Me.txtCond2_From.NnsFormat = ""
        Me.txtCond2_From.NnsMaxByte = CType(32767, Short)
        Me.txtCond2_From.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txtCond2_From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCond2_From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txtCond2_From.NnsMsg = ""
        Me.txtCond2_From.NnsNextFocus = True
        Me.txtCond2_From.NnsOnlyChar = ""
        Me.txtCond2_From.NnsSelAll = True
        Me.txtCond2_From.Nnsﾏｲﾅｽ = False
        Me.txtCond2_From.Size = New System.Drawing.Size(112, 22)
        Me.txtCond2_From.TabIndex = 6
        Me.txtCond2_From.Text = "1234567890123"
        Me.txtCond2_From.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(264, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 22)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCond2
        '
        Me.lblCond2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCond2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCond2.Location = New System.Drawing.Point(24, 32)
        Me.lblCond2.Name = "lblCond2"
        Me.lblCond2.Size = New System.Drawing.Size(128, 22)
        Me.lblCond2.TabIndex = 5
        Me.lblCond2.Text = "Label1"
        Me.lblCond2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtCond1_To
        '
        Me.txtCond1_To.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCond1_To.Location = New System.Drawing.Point(284, 4)
        Me.txtCond1_To.Name = "txtCond1_To"
        Me.txtCond1_To.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.入力可
        Me.txtCond1_To.NnsDecimal = 0
        Me.txtCond1_To.NnsDefault = ""
        Me.txtCond1_To.NnsErrValue = False
        Me.txtCond1_To.NnsExitCheck = True
        Me.txtCond1_To.NnsFormat = ""
        Me.txtCond1_To.NnsMaxByte = CType(32767, Short)
        Me.txtCond1_To.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txtCond1_To.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCond1_To.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txtCond1_To.NnsMsg = ""
        Me.txtCond1_To.NnsNextFocus = True
        Me.txtCond1_To.NnsOnlyChar = ""
        Me.txtCond1_To.NnsSelAll = True
        Me.txtCond1_To.Nnsﾏｲﾅｽ = False
        Me.txtCond1_To.Size = New System.Drawing.Size(112, 22)
        Me.txtCond1_To.TabIndex = 5
        Me.txtCond1_To.Text = "1234567890123"
        Me.txtCond1_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCond1_From
        '
        Me.txtCond1_From.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCond1_From.Location = New System.Drawing.Point(152, 4)
        Me.txtCond1_From.Name = "txtCond1_From"
        Me.txtCond1_From.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.入力可
        Me.txtCond1_From.NnsDecimal = 0
        Me.txtCond1_From.NnsDefault = ""
        Me.txtCond1_From.NnsErrValue = False
        Me.txtCond1_From.NnsExitCheck = True
        Me.txtCond1_From.NnsFormat = ""
        Me.txtCond1_From.NnsMaxByte = CType(32767, Short)
        Me.txtCond1_From.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txtCond1_From.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCond1_From.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角
        Me.txtCond1_From.NnsMsg = ""
        Me.txtCond1_From.NnsNextFocus = True
        Me.txtCond1_From.NnsOnlyChar = ""
        Me.txtCond1_From.NnsSelAll = True
        Me.txtCond1_From.Nnsﾏｲﾅｽ = False
        Me.txtCond1_From.Size = New System.Drawing.Size(112, 22)
        Me.txtCond1_From.TabIndex = 4
        Me.txtCond1_From.Text = "1234567890123"
        Me.txtCond1_From.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(264, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 22)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCond1
        '
        Me.lblCond1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCond1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCond1.Location = New System.Drawing.Point(24, 4)
        Me.lblCond1.Name = "lblCond1"
        Me.lblCond1.Size = New System.Drawing.Size(128, 22)
        Me.lblCond1.TabIndex = 0
        Me.lblCond1.Text = "Label1"
        Me.lblCond1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'dgvBody
        '
        Me.dgvBody.AllowUserToAddRows = False
        Me.dgvBody.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBody.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBody.ColumnHeadersHeight = 24
        Me.dgvBody.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvBody.Location = New System.Drawing.Point(8, 144)
        Me.dgvBody.MultiSelect = False
        Me.dgvBody.Name = "dgvBody"
        Me.dgvBody.ReadOnly = True
        Me.dgvBody.RowHeadersVisible = False
        Me.dgvBody.RowTemplate.Height = 21
        Me.dgvBody.Size = New System.Drawing.Size(412, 236)
        Me.dgvBody.TabIndex = 7
        '
        'mfrmMASTER_GET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 445)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgvBody)
        Me.Controls.Add(Me.pnlHead)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.lblTITLE)
        Me.Name = "mfrmMASTER_GET"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "マスター検索"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlCd_Kana.ResumeLayout(False)
        Me.pnlCd_Kana.PerformLayout()
        Me.pnlLik.ResumeLayout(False)
        Me.pnlLik.PerformLayout()
        Me.pnlHead.ResumeLayout(False)
        Me.pnlHead.PerformLayout()
        CType(Me.dgvBody, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents pnlCd_Kana As System.Windows.Forms.Panel
    Friend WithEvents rdbNm As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCd As System.Windows.Forms.RadioButton
    Friend WithEvents pnlLik As System.Windows.Forms.Panel
    Friend WithEvents rdbPart As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFront As System.Windows.Forms.RadioButton
    Friend WithEvents NnsTxtSearch As NnsTextBox.NnsTextBox
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents dgvBody As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCond1 As System.Windows.Forms.Label
    Friend WithEvents txtCond2_To As NnsTextBox.NnsTextBox
    Friend WithEvents txtCond2_From As NnsTextBox.NnsTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCond2 As System.Windows.Forms.Label
    Friend WithEvents txtCond1_To As NnsTextBox.NnsTextBox
    Friend WithEvents txtCond1_From As NnsTextBox.NnsTextBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblCancel As System.Windows.Forms.Label
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents cmdSearch1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
