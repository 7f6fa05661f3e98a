Option Strict Off
Option Explicit On

Partial Public Class frmMT0327
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMT0327))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lbl処理区分 = New System.Windows.Forms.Label
        Me.pnlKey = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRatio = New NnsTextBox.NnsTextBox
        Me.lblRatio = New System.Windows.Forms.Label
        Me.txtH_Denp = New NnsTextBox.NnsTextBox
        Me.lblH_Denp = New System.Windows.Forms.Label
        Me.lblPanel = New System.Windows.Forms.Label
        Me.cboTanto = New System.Windows.Forms.ComboBox
        Me.cboSiire = New System.Windows.Forms.ComboBox
        Me.cboTenpo = New System.Windows.Forms.ComboBox
        Me.chkPrint = New System.Windows.Forms.CheckBox
        Me.txtTanto = New NnsTextBox.NnsTextBox
        Me.txtSiire = New NnsTextBox.NnsTextBox
        Me.txtTenpo = New NnsTextBox.NnsTextBox
        Me.lblSOUGAKU = New System.Windows.Forms.Label
        Me.txtDenp = New NnsTextBox.NnsTextBox
        Me.txtDDate = New NnsTextBox.NnsTextBox
        Me.txtSDate = New NnsTextBox.NnsTextBox
        Me.lblDenp = New System.Windows.Forms.Label
        Me.lblDDate = New System.Windows.Forms.Label
        Me.lblSDate = New System.Windows.Forms.Label
        Me.lblBiko = New System.Windows.Forms.Label
        Me.txtBiko = New NnsTextBox.NnsTextBox
        Me.lblTantoNM = New System.Windows.Forms.Label
        Me.lblSiireNM = New System.Windows.Forms.Label
        Me.lblTenpoNM = New System.Windows.Forms.Label
        Me.lblTantoCD = New System.Windows.Forms.Label
        Me.lblSiireCD = New System.Windows.Forms.Label
        Me.lblTenpoCD = New System.Windows.Forms.Label
        Me.mrsMEISAI = New GrapeCity.Win.ElTabelle.MultiRowSheet
        Me.lblKOSU = New System.Windows.Forms.Label
        Me.lblDKEI = New System.Windows.Forms.Label
        Me.lblUKEI = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblTAX = New System.Windows.Forms.Label
        Me.pnlTAIL = New System.Windows.Forms.Panel
        Me.lblUNSOU = New System.Windows.Forms.Label
        Me.txtUnsou = New NnsTextBox.NnsTextBox
        Me.txtGoukei = New NnsTextBox.NnsTextBox
        Me.lblTUkei = New System.Windows.Forms.Label
        Me.lblTDkei = New System.Windows.Forms.Label
        Me.lblTkosu = New System.Windows.Forms.Label
        Me.txtTAX = New NnsTextBox.NnsTextBox
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.lblPrnTitle = New System.Windows.Forms.Label
        Me.txtDummy = New System.Windows.Forms.TextBox
        Me.pnlKey.SuspendLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTAIL.SuspendLayout()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 62)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 28)
        Me.lbl処理区分.TabIndex = 0
        Me.lbl処理区分.Text = "処理区分"
        '
        'pnlKey
        '
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.Label1)
        Me.pnlKey.Controls.Add(Me.Label2)
        Me.pnlKey.Controls.Add(Me.txtRatio)
        Me.pnlKey.Controls.Add(Me.lblRatio)
        Me.pnlKey.Controls.Add(Me.txtH_Denp)
        Me.pnlKey.Controls.Add(Me.lblH_Denp)
        Me.pnlKey.Controls.Add(Me.lblPanel)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.cboSiire)
        Me.pnlKey.Controls.Add(Me.cboTenpo)
        Me.pnlKey.Controls.Add(Me.chkPrint)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.txtSiire)
        Me.pnlKey.Controls.Add(Me.txtTenpo)
        Me.pnlKey.Controls.Add(Me.lblSOUGAKU)
        Me.pnlKey.Controls.Add(Me.txtDenp)
        Me.pnlKey.Controls.Add(Me.txtDDate)
        Me.pnlKey.Controls.Add(Me.txtSDate)
        Me.pnlKey.Controls.Add(Me.lblDenp)
        Me.pnlKey.Controls.Add(Me.lblDDate)
        Me.pnlKey.Controls.Add(Me.lblSDate)
        Me.pnlKey.Controls.Add(Me.lblBiko)
        Me.pnlKey.Controls.Add(Me.txtBiko)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lblSiireNM)
        Me.pnlKey.Controls.Add(Me.lblTenpoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Controls.Add(Me.lblSiireCD)
        Me.pnlKey.Controls.Add(Me.lblTenpoCD)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(0, 96)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1012, 108)
        Me.pnlKey.TabIndex = 1
        Me.pnlKey.TabStop = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 20)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = " 返品伝票 読出し"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(748, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 15)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "%"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRatio
        '
        Me.txtRatio.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRatio.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtRatio.Location = New System.Drawing.Point(700, 4)
        Me.txtRatio.MaxLength = 3
        Me.txtRatio.Name = "txtRatio"
        Me.txtRatio.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtRatio.NnsDecimal = 0
        Me.txtRatio.NnsDefault = "0"
        Me.txtRatio.NnsErrValue = False
        Me.txtRatio.NnsExitCheck = True
        Me.txtRatio.NnsFormat = ""
        Me.txtRatio.NnsMaxByte = 32767
        Me.txtRatio.NnsMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtRatio.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtRatio.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtRatio.NnsMsg = "入力の値が正しくありません"
        Me.txtRatio.NnsNextFocus = True
        Me.txtRatio.NnsOnlyChar = ""
        Me.txtRatio.NnsSelAll = True
        Me.txtRatio.Nnsﾏｲﾅｽ = False
        Me.txtRatio.Size = New System.Drawing.Size(48, 22)
        Me.txtRatio.TabIndex = 5
        Me.txtRatio.Tag = "6"
        Me.txtRatio.Text = "100"
        Me.txtRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRatio
        '
        Me.lblRatio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRatio.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRatio.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRatio.Location = New System.Drawing.Point(628, 4)
        Me.lblRatio.Name = "lblRatio"
        Me.lblRatio.Size = New System.Drawing.Size(72, 22)
        Me.lblRatio.TabIndex = 35
        Me.lblRatio.Text = "掛率 :"
        Me.lblRatio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtH_Denp
        '
        Me.txtH_Denp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtH_Denp.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtH_Denp.Location = New System.Drawing.Point(40, 52)
        Me.txtH_Denp.MaxLength = 8
        Me.txtH_Denp.Name = "txtH_Denp"
        Me.txtH_Denp.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtH_Denp.NnsDecimal = 0
        Me.txtH_Denp.NnsDefault = ""
        Me.txtH_Denp.NnsErrValue = False
        Me.txtH_Denp.NnsExitCheck = True
        Me.txtH_Denp.NnsFormat = ""
        Me.txtH_Denp.NnsMaxByte = 32767
        Me.txtH_Denp.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtH_Denp.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtH_Denp.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtH_Denp.NnsMsg = "伝票番号は １ ～ ９９９９９９９９ です"
        Me.txtH_Denp.NnsNextFocus = False
        Me.txtH_Denp.NnsOnlyChar = ""
        Me.txtH_Denp.NnsSelAll = True
        Me.txtH_Denp.Nnsﾏｲﾅｽ = False
        Me.txtH_Denp.Size = New System.Drawing.Size(124, 22)
        Me.txtH_Denp.TabIndex = 0
        Me.txtH_Denp.Tag = "10"
        Me.txtH_Denp.Text = "12345678"
        Me.txtH_Denp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblH_Denp
        '
        Me.lblH_Denp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblH_Denp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblH_Denp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblH_Denp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblH_Denp.Location = New System.Drawing.Point(40, 32)
        Me.lblH_Denp.Name = "lblH_Denp"
        Me.lblH_Denp.Size = New System.Drawing.Size(124, 18)
        Me.lblH_Denp.TabIndex = 15
        Me.lblH_Denp.Text = "返品伝票番号:"
        '
        'lblPanel
        '
        Me.lblPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPanel.Location = New System.Drawing.Point(4, 4)
        Me.lblPanel.Name = "lblPanel"
        Me.lblPanel.Size = New System.Drawing.Size(164, 96)
        Me.lblPanel.TabIndex = 33
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTanto.Location = New System.Drawing.Point(360, 52)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(20, 21)
        Me.cboTanto.TabIndex = 29
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'cboSiire
        '
        Me.cboSiire.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboSiire.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSiire.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSiire.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboSiire.FormattingEnabled = True
        Me.cboSiire.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSiire.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboSiire.Location = New System.Drawing.Point(360, 28)
        Me.cboSiire.MaxDropDownItems = 10
        Me.cboSiire.Name = "cboSiire"
        Me.cboSiire.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSiire.Size = New System.Drawing.Size(20, 21)
        Me.cboSiire.TabIndex = 27
        Me.cboSiire.TabStop = False
        Me.cboSiire.Tag = "1"
        '
        'cboTenpo
        '
        Me.cboTenpo.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTenpo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTenpo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTenpo.FormattingEnabled = True
        Me.cboTenpo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTenpo.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTenpo.Location = New System.Drawing.Point(360, 4)
        Me.cboTenpo.MaxDropDownItems = 10
        Me.cboTenpo.Name = "cboTenpo"
        Me.cboTenpo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTenpo.Size = New System.Drawing.Size(20, 21)
        Me.cboTenpo.TabIndex = 26
        Me.cboTenpo.TabStop = False
        Me.cboTenpo.Tag = "1"
        '
        'chkPrint
        '
        Me.chkPrint.AutoSize = True
        Me.chkPrint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkPrint.Location = New System.Drawing.Point(808, 4)
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.Size = New System.Drawing.Size(86, 19)
        Me.chkPrint.TabIndex = 6
        Me.chkPrint.Tag = "3"
        Me.chkPrint.Text = "伝票印刷"
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTanto.Location = New System.Drawing.Point(288, 52)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(72, 22)
        Me.txtTanto.TabIndex = 3
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSiire
        '
        Me.txtSiire.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSiire.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSiire.Location = New System.Drawing.Point(288, 28)
        Me.txtSiire.MaxLength = 6
        Me.txtSiire.Name = "txtSiire"
        Me.txtSiire.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtSiire.NnsDecimal = 0
        Me.txtSiire.NnsDefault = "0"
        Me.txtSiire.NnsErrValue = False
        Me.txtSiire.NnsExitCheck = True
        Me.txtSiire.NnsFormat = ""
        Me.txtSiire.NnsMaxByte = 32767
        Me.txtSiire.NnsMaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.txtSiire.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSiire.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtSiire.NnsMsg = "入力の値が正しくありません"
        Me.txtSiire.NnsNextFocus = True
        Me.txtSiire.NnsOnlyChar = ""
        Me.txtSiire.NnsSelAll = True
        Me.txtSiire.Nnsﾏｲﾅｽ = False
        Me.txtSiire.Size = New System.Drawing.Size(72, 22)
        Me.txtSiire.TabIndex = 2
        Me.txtSiire.Tag = "5"
        Me.txtSiire.Text = "123456"
        Me.txtSiire.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTenpo
        '
        Me.txtTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTenpo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTenpo.Location = New System.Drawing.Point(288, 4)
        Me.txtTenpo.MaxLength = 5
        Me.txtTenpo.Name = "txtTenpo"
        Me.txtTenpo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtTenpo.NnsDecimal = 0
        Me.txtTenpo.NnsDefault = "0"
        Me.txtTenpo.NnsErrValue = False
        Me.txtTenpo.NnsExitCheck = True
        Me.txtTenpo.NnsFormat = ""
        Me.txtTenpo.NnsMaxByte = 32767
        Me.txtTenpo.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTenpo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTenpo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtTenpo.NnsMsg = "入力の値が正しくありません"
        Me.txtTenpo.NnsNextFocus = True
        Me.txtTenpo.NnsOnlyChar = ""
        Me.txtTenpo.NnsSelAll = True
        Me.txtTenpo.Nnsﾏｲﾅｽ = False
        Me.txtTenpo.Size = New System.Drawing.Size(72, 22)
        Me.txtTenpo.TabIndex = 1
        Me.txtTenpo.Tag = "4"
        Me.txtTenpo.Text = "12345"
        Me.txtTenpo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOUGAKU
        '
        Me.lblSOUGAKU.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSOUGAKU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSOUGAKU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSOUGAKU.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSOUGAKU.Location = New System.Drawing.Point(700, 28)
        Me.lblSOUGAKU.Name = "lblSOUGAKU"
        Me.lblSOUGAKU.Size = New System.Drawing.Size(80, 20)
        Me.lblSOUGAKU.TabIndex = 32
        Me.lblSOUGAKU.Text = "123456"
        Me.lblSOUGAKU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSOUGAKU.Visible = False
        '
        'txtDenp
        '
        Me.txtDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDenp.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDenp.Location = New System.Drawing.Point(900, 76)
        Me.txtDenp.MaxLength = 8
        Me.txtDenp.Name = "txtDenp"
        Me.txtDenp.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtDenp.NnsDecimal = 0
        Me.txtDenp.NnsDefault = ""
        Me.txtDenp.NnsErrValue = False
        Me.txtDenp.NnsExitCheck = True
        Me.txtDenp.NnsFormat = ""
        Me.txtDenp.NnsMaxByte = 32767
        Me.txtDenp.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDenp.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDenp.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtDenp.NnsMsg = "伝票番号は １ ～ ９９９９９９９９ です"
        Me.txtDenp.NnsNextFocus = False
        Me.txtDenp.NnsOnlyChar = ""
        Me.txtDenp.NnsSelAll = True
        Me.txtDenp.Nnsﾏｲﾅｽ = False
        Me.txtDenp.Size = New System.Drawing.Size(100, 22)
        Me.txtDenp.TabIndex = 9
        Me.txtDenp.Tag = "11"
        Me.txtDenp.Text = "12345678"
        Me.txtDenp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDDate
        '
        Me.txtDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDDate.Location = New System.Drawing.Point(900, 52)
        Me.txtDDate.MaxLength = 10
        Me.txtDDate.Name = "txtDDate"
        Me.txtDDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtDDate.NnsDecimal = 0
        Me.txtDDate.NnsDefault = ""
        Me.txtDDate.NnsErrValue = False
        Me.txtDDate.NnsExitCheck = True
        Me.txtDDate.NnsFormat = "0000/00/00"
        Me.txtDDate.NnsMaxByte = 32767
        Me.txtDDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDDate.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE_TIME
        Me.txtDDate.NnsMsg = "入力の日付が正しくありません"
        Me.txtDDate.NnsNextFocus = True
        Me.txtDDate.NnsOnlyChar = ""
        Me.txtDDate.NnsSelAll = True
        Me.txtDDate.Nnsﾏｲﾅｽ = False
        Me.txtDDate.Size = New System.Drawing.Size(100, 22)
        Me.txtDDate.TabIndex = 8
        Me.txtDDate.Tag = "10"
        Me.txtDDate.Text = "9999/99/99"
        Me.txtDDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSDate
        '
        Me.txtSDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSDate.Location = New System.Drawing.Point(900, 28)
        Me.txtSDate.MaxLength = 10
        Me.txtSDate.Name = "txtSDate"
        Me.txtSDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtSDate.NnsDecimal = 0
        Me.txtSDate.NnsDefault = ""
        Me.txtSDate.NnsErrValue = False
        Me.txtSDate.NnsExitCheck = True
        Me.txtSDate.NnsFormat = "0000/00/00"
        Me.txtSDate.NnsMaxByte = 32767
        Me.txtSDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtSDate.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtSDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE_TIME
        Me.txtSDate.NnsMsg = "入力の日付が正しくありません"
        Me.txtSDate.NnsNextFocus = True
        Me.txtSDate.NnsOnlyChar = ""
        Me.txtSDate.NnsSelAll = True
        Me.txtSDate.Nnsﾏｲﾅｽ = False
        Me.txtSDate.Size = New System.Drawing.Size(100, 22)
        Me.txtSDate.TabIndex = 7
        Me.txtSDate.Tag = "9"
        Me.txtSDate.Text = "9999/99/99"
        Me.txtSDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDenp
        '
        Me.lblDenp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDenp.Location = New System.Drawing.Point(808, 76)
        Me.lblDenp.Name = "lblDenp"
        Me.lblDenp.Size = New System.Drawing.Size(92, 22)
        Me.lblDenp.TabIndex = 25
        Me.lblDenp.Text = "伝票番号 :"
        Me.lblDenp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDDate
        '
        Me.lblDDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDDate.Location = New System.Drawing.Point(808, 52)
        Me.lblDDate.Name = "lblDDate"
        Me.lblDDate.Size = New System.Drawing.Size(92, 22)
        Me.lblDDate.TabIndex = 24
        Me.lblDDate.Text = "伝票日付*:"
        Me.lblDDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSDate
        '
        Me.lblSDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSDate.Location = New System.Drawing.Point(808, 28)
        Me.lblSDate.Name = "lblSDate"
        Me.lblSDate.Size = New System.Drawing.Size(92, 22)
        Me.lblSDate.TabIndex = 23
        Me.lblSDate.Text = "処理日付*:"
        Me.lblSDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBiko
        '
        Me.lblBiko.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBiko.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBiko.Location = New System.Drawing.Point(176, 76)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(112, 22)
        Me.lblBiko.TabIndex = 19
        Me.lblBiko.Text = "備考 :"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBiko
        '
        Me.txtBiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBiko.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBiko.Location = New System.Drawing.Point(288, 76)
        Me.txtBiko.MaxLength = 50
        Me.txtBiko.Name = "txtBiko"
        Me.txtBiko.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtBiko.NnsDecimal = 0
        Me.txtBiko.NnsDefault = ""
        Me.txtBiko.NnsErrValue = False
        Me.txtBiko.NnsExitCheck = True
        Me.txtBiko.NnsFormat = ""
        Me.txtBiko.NnsMaxByte = 50
        Me.txtBiko.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtBiko.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtBiko.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.ALL_MODE
        Me.txtBiko.NnsMsg = ""
        Me.txtBiko.NnsNextFocus = True
        Me.txtBiko.NnsOnlyChar = ""
        Me.txtBiko.NnsSelAll = True
        Me.txtBiko.Nnsﾏｲﾅｽ = False
        Me.txtBiko.Size = New System.Drawing.Size(420, 22)
        Me.txtBiko.TabIndex = 4
        Me.txtBiko.Tag = "7"
        Me.txtBiko.Text = "1234567890"
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(380, 52)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTantoNM.TabIndex = 34
        Me.lblTantoNM.Text = "123456789A123456789B"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSiireNM
        '
        Me.lblSiireNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSiireNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSiireNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSiireNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSiireNM.Location = New System.Drawing.Point(380, 28)
        Me.lblSiireNM.Name = "lblSiireNM"
        Me.lblSiireNM.Size = New System.Drawing.Size(316, 21)
        Me.lblSiireNM.TabIndex = 31
        Me.lblSiireNM.Text = "123456789A123456789B123456789C123456789D"
        Me.lblSiireNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTenpoNM
        '
        Me.lblTenpoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTenpoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoNM.Location = New System.Drawing.Point(380, 4)
        Me.lblTenpoNM.Name = "lblTenpoNM"
        Me.lblTenpoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTenpoNM.TabIndex = 30
        Me.lblTenpoNM.Text = "123456789A123456789B"
        Me.lblTenpoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(176, 52)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(112, 22)
        Me.lblTantoCD.TabIndex = 20
        Me.lblTantoCD.Text = "担当者ｺｰﾄﾞ*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSiireCD
        '
        Me.lblSiireCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSiireCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSiireCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSiireCD.Location = New System.Drawing.Point(176, 28)
        Me.lblSiireCD.Name = "lblSiireCD"
        Me.lblSiireCD.Size = New System.Drawing.Size(112, 22)
        Me.lblSiireCD.TabIndex = 17
        Me.lblSiireCD.Text = "仕入先ｺｰﾄﾞ*:"
        Me.lblSiireCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTenpoCD
        '
        Me.lblTenpoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoCD.Location = New System.Drawing.Point(176, 4)
        Me.lblTenpoCD.Name = "lblTenpoCD"
        Me.lblTenpoCD.Size = New System.Drawing.Size(112, 22)
        Me.lblTenpoCD.TabIndex = 16
        Me.lblTenpoCD.Text = "店舗ｺｰﾄﾞ*:"
        Me.lblTenpoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mrsMEISAI
        '
        Me.mrsMEISAI.Data = CType(resources.GetObject("mrsMEISAI.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsMEISAI.Location = New System.Drawing.Point(0, 204)
        Me.mrsMEISAI.MaxMRows = 0
        Me.mrsMEISAI.Name = "mrsMEISAI"
        Me.mrsMEISAI.RowFooters.MaxMFooters = 0
        Me.mrsMEISAI.RowHeaders.MaxMHeaders = 0
        Me.mrsMEISAI.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrsMEISAI.Size = New System.Drawing.Size(1012, 328)
        Me.mrsMEISAI.TabIndex = 2
        Me.mrsMEISAI.Text = "MultiRowSheet1"
        '
        'lblKOSU
        '
        Me.lblKOSU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKOSU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKOSU.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblKOSU.Location = New System.Drawing.Point(296, 4)
        Me.lblKOSU.Name = "lblKOSU"
        Me.lblKOSU.Size = New System.Drawing.Size(100, 22)
        Me.lblKOSU.TabIndex = 9
        Me.lblKOSU.Text = "数量計"
        Me.lblKOSU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDKEI
        '
        Me.lblDKEI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDKEI.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDKEI.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDKEI.Location = New System.Drawing.Point(548, 4)
        Me.lblDKEI.Name = "lblDKEI"
        Me.lblDKEI.Size = New System.Drawing.Size(100, 22)
        Me.lblDKEI.TabIndex = 10
        Me.lblDKEI.Text = "原価計"
        Me.lblDKEI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUKEI
        '
        Me.lblUKEI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUKEI.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUKEI.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUKEI.Location = New System.Drawing.Point(296, 52)
        Me.lblUKEI.Name = "lblUKEI"
        Me.lblUKEI.Size = New System.Drawing.Size(100, 22)
        Me.lblUKEI.TabIndex = 13
        Me.lblUKEI.Text = "売価計"
        Me.lblUKEI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTotal.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotal.Location = New System.Drawing.Point(548, 52)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(100, 22)
        Me.lblTotal.TabIndex = 12
        Me.lblTotal.Text = "伝票合計"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTAX
        '
        Me.lblTAX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTAX.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTAX.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTAX.Location = New System.Drawing.Point(548, 28)
        Me.lblTAX.Name = "lblTAX"
        Me.lblTAX.Size = New System.Drawing.Size(100, 22)
        Me.lblTAX.TabIndex = 11
        Me.lblTAX.Text = "消費税(外)"
        Me.lblTAX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTAIL
        '
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Controls.Add(Me.lblUNSOU)
        Me.pnlTAIL.Controls.Add(Me.txtUnsou)
        Me.pnlTAIL.Controls.Add(Me.txtGoukei)
        Me.pnlTAIL.Controls.Add(Me.lblTUkei)
        Me.pnlTAIL.Controls.Add(Me.lblTDkei)
        Me.pnlTAIL.Controls.Add(Me.lblTkosu)
        Me.pnlTAIL.Controls.Add(Me.lblTAX)
        Me.pnlTAIL.Controls.Add(Me.lblTotal)
        Me.pnlTAIL.Controls.Add(Me.lblKOSU)
        Me.pnlTAIL.Controls.Add(Me.txtTAX)
        Me.pnlTAIL.Controls.Add(Me.lblDKEI)
        Me.pnlTAIL.Controls.Add(Me.lblUKEI)
        Me.pnlTAIL.Location = New System.Drawing.Point(0, 532)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1012, 80)
        Me.pnlTAIL.TabIndex = 3
        '
        'lblUNSOU
        '
        Me.lblUNSOU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUNSOU.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUNSOU.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUNSOU.Location = New System.Drawing.Point(84, 4)
        Me.lblUNSOU.Name = "lblUNSOU"
        Me.lblUNSOU.Size = New System.Drawing.Size(60, 22)
        Me.lblUNSOU.TabIndex = 15
        Me.lblUNSOU.Text = "運送費"
        Me.lblUNSOU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUnsou
        '
        Me.txtUnsou.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUnsou.Location = New System.Drawing.Point(144, 4)
        Me.txtUnsou.MaxLength = 7
        Me.txtUnsou.Name = "txtUnsou"
        Me.txtUnsou.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtUnsou.NnsDecimal = 0
        Me.txtUnsou.NnsDefault = "0"
        Me.txtUnsou.NnsErrValue = False
        Me.txtUnsou.NnsExitCheck = True
        Me.txtUnsou.NnsFormat = "###,###,##0"
        Me.txtUnsou.NnsMaxByte = 32767
        Me.txtUnsou.NnsMaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.txtUnsou.NnsMinValue = New Decimal(New Integer() {9999999, 0, 0, Integer.MinValue})
        Me.txtUnsou.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtUnsou.NnsMsg = ""
        Me.txtUnsou.NnsNextFocus = True
        Me.txtUnsou.NnsOnlyChar = ""
        Me.txtUnsou.NnsSelAll = True
        Me.txtUnsou.Nnsﾏｲﾅｽ = False
        Me.txtUnsou.Size = New System.Drawing.Size(120, 22)
        Me.txtUnsou.TabIndex = 0
        Me.txtUnsou.Text = "9999,999,999"
        Me.txtUnsou.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGoukei
        '
        Me.txtGoukei.BackColor = System.Drawing.Color.White
        Me.txtGoukei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtGoukei.Location = New System.Drawing.Point(648, 52)
        Me.txtGoukei.MaxLength = 9
        Me.txtGoukei.Name = "txtGoukei"
        Me.txtGoukei.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtGoukei.NnsDecimal = 0
        Me.txtGoukei.NnsDefault = "0"
        Me.txtGoukei.NnsErrValue = False
        Me.txtGoukei.NnsExitCheck = True
        Me.txtGoukei.NnsFormat = "###,###,##0"
        Me.txtGoukei.NnsMaxByte = 32767
        Me.txtGoukei.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtGoukei.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtGoukei.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtGoukei.NnsMsg = ""
        Me.txtGoukei.NnsNextFocus = False
        Me.txtGoukei.NnsOnlyChar = ""
        Me.txtGoukei.NnsSelAll = True
        Me.txtGoukei.Nnsﾏｲﾅｽ = True
        Me.txtGoukei.ReadOnly = True
        Me.txtGoukei.Size = New System.Drawing.Size(120, 22)
        Me.txtGoukei.TabIndex = 3
        Me.txtGoukei.Text = "9999,999,999"
        Me.txtGoukei.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTUkei
        '
        Me.lblTUkei.BackColor = System.Drawing.Color.White
        Me.lblTUkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTUkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTUkei.Location = New System.Drawing.Point(396, 52)
        Me.lblTUkei.Name = "lblTUkei"
        Me.lblTUkei.Size = New System.Drawing.Size(120, 22)
        Me.lblTUkei.TabIndex = 6
        Me.lblTUkei.Text = "123,456,789"
        Me.lblTUkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTDkei
        '
        Me.lblTDkei.BackColor = System.Drawing.Color.White
        Me.lblTDkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTDkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTDkei.Location = New System.Drawing.Point(648, 4)
        Me.lblTDkei.Name = "lblTDkei"
        Me.lblTDkei.Size = New System.Drawing.Size(120, 22)
        Me.lblTDkei.TabIndex = 5
        Me.lblTDkei.Text = "123,456,789"
        Me.lblTDkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTkosu
        '
        Me.lblTkosu.BackColor = System.Drawing.Color.White
        Me.lblTkosu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTkosu.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTkosu.Location = New System.Drawing.Point(396, 4)
        Me.lblTkosu.Name = "lblTkosu"
        Me.lblTkosu.Size = New System.Drawing.Size(120, 22)
        Me.lblTkosu.TabIndex = 4
        Me.lblTkosu.Text = "123,456,789"
        Me.lblTkosu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTAX
        '
        Me.txtTAX.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTAX.Location = New System.Drawing.Point(648, 28)
        Me.txtTAX.Name = "txtTAX"
        Me.txtTAX.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NO_KANJI
        Me.txtTAX.NnsDecimal = 0
        Me.txtTAX.NnsDefault = ""
        Me.txtTAX.NnsErrValue = False
        Me.txtTAX.NnsExitCheck = True
        Me.txtTAX.NnsFormat = "###,###,##0"
        Me.txtTAX.NnsMaxByte = 32767
        Me.txtTAX.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtTAX.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTAX.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.HANKAKU
        Me.txtTAX.NnsMsg = ""
        Me.txtTAX.NnsNextFocus = True
        Me.txtTAX.NnsOnlyChar = ""
        Me.txtTAX.NnsSelAll = True
        Me.txtTAX.Nnsﾏｲﾅｽ = False
        Me.txtTAX.Size = New System.Drawing.Size(120, 22)
        Me.txtTAX.TabIndex = 2
        Me.txtTAX.TabStop = False
        Me.txtTAX.Text = "9999,999,999"
        Me.txtTAX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 2
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 1
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'txtDummy
        '
        Me.txtDummy.Location = New System.Drawing.Point(12, 347)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(32, 19)
        Me.txtDummy.TabIndex = 55
        Me.txtDummy.TabStop = False
        '
        'frmMT0327
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.mrsMEISAI)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.pnlTAIL)
        Me.Controls.Add(Me.txtDummy)
        Me.KeyPreview = True
        Me.Name = "frmMT0327"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT0327仕入伝票入力"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTAIL.ResumeLayout(False)
        Me.pnlTAIL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
