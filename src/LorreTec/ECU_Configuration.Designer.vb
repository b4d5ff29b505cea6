Namespace LorreTec
Partial Class ECU_Configuration
    Inherits System.Windows.Forms.Form

    Private WithEvents txtLif0REFbl As System.Windows.Forms.TextBox
    Private WithEvents txtLif0REF As System.Windows.Forms.TextBox
    Private WithEvents cboLif0IND As System.Windows.Forms.ComboBox
    Private WithEvents txtNAC As System.Windows.Forms.TextBox
    Private WithEvents tabControl1 As System.Windows.Forms.TabControl
    Private WithEvents ECU_Page1 As System.Windows.Forms.TabPage
    Private WithEvents frmLpif As System.Windows.Forms.GroupBox
    Private WithEvents txtLvid As System.Windows.Forms.TextBox
    Private WithEvents txtLfid As System.Windows.Forms.TextBox
    Private WithEvents txtLsid As System.Windows.Forms.TextBox
    Private WithEvents lblLvid As System.Windows.Forms.Label
    Private WithEvents lblLfid As System.Windows.Forms.Label
    Private WithEvents lblLsid As System.Windows.Forms.Label
    Private WithEvents frmTPBuffer As System.Windows.Forms.GroupBox
    Private WithEvents txtTPBuffsz As System.Windows.Forms.TextBox
    Private WithEvents lblBufferSize As System.Windows.Forms.Label
    Private WithEvents optDriver As System.Windows.Forms.RadioButton
    Private WithEvents optApplication As System.Windows.Forms.RadioButton
    Private WithEvents frmSignalPrototype As System.Windows.Forms.GroupBox
    Private WithEvents optDynamic As System.Windows.Forms.RadioButton
    Private WithEvents optStatic As System.Windows.Forms.RadioButton
    Private WithEvents frmLLDdiag As System.Windows.Forms.GroupBox
    Private WithEvents txtDRb As System.Windows.Forms.TextBox
    Private WithEvents txtDTb As System.Windows.Forms.TextBox
    Private WithEvents lblDRb As System.Windows.Forms.Label
    Private WithEvents lblDTb As System.Windows.Forms.Label
    Private WithEvents lblFID As System.Windows.Forms.Label
    Private WithEvents chkFID As System.Windows.Forms.CheckBox
    Private WithEvents frmLLDcert As System.Windows.Forms.GroupBox
    Private WithEvents lblDGNSTC As System.Windows.Forms.Label
    Private WithEvents lblRDWR As System.Windows.Forms.Label
    Private WithEvents lblWKUP As System.Windows.Forms.Label
    Private WithEvents lblEVNT As System.Windows.Forms.Label
    Private WithEvents lblCERT As System.Windows.Forms.Label
    Private WithEvents chkDGNSTC As System.Windows.Forms.CheckBox
    Private WithEvents chkRDWR As System.Windows.Forms.CheckBox
    Private WithEvents chkWKUP As System.Windows.Forms.CheckBox
    Private WithEvents chkEVNT As System.Windows.Forms.CheckBox
    Private WithEvents chkCERT As System.Windows.Forms.CheckBox
    Private WithEvents frmLif00 As System.Windows.Forms.GroupBox
    Private WithEvents lblif0NAC As System.Windows.Forms.Label
    Private WithEvents txtLif0NAD As System.Windows.Forms.TextBox
    Private WithEvents cboLif0Tmrs As System.Windows.Forms.ComboBox
    Private WithEvents cboLif0Tmrp As System.Windows.Forms.ComboBox
    Private WithEvents cboLif0Mod As System.Windows.Forms.ComboBox
    Private WithEvents lblif0REFbl As System.Windows.Forms.Label
    Private WithEvents lblif0REF As System.Windows.Forms.Label
    Private WithEvents lblif0IND As System.Windows.Forms.Label
    Private WithEvents lblif0NAD As System.Windows.Forms.Label
    Private WithEvents lblLif0Tmrs As System.Windows.Forms.Label
    Private WithEvents lblLif0Tmrp As System.Windows.Forms.Label
    Private WithEvents lblLif0Mod As System.Windows.Forms.Label
    Private WithEvents frmUART As System.Windows.Forms.GroupBox
    Private WithEvents cboUARTRx As System.Windows.Forms.ComboBox
    Private WithEvents cboUARTTx As System.Windows.Forms.ComboBox
    Private WithEvents lblUARTRx As System.Windows.Forms.Label
    Private WithEvents lblUARTTx As System.Windows.Forms.Label
    Private WithEvents chkUARTen As System.Windows.Forms.CheckBox

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ECU_Configuration))
        Me.txtLif0REFbl = New System.Windows.Forms.TextBox
        Me.txtLif0REF = New System.Windows.Forms.TextBox
        Me.cboLif0IND = New System.Windows.Forms.ComboBox
        Me.txtNAC = New System.Windows.Forms.TextBox
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.ECU_Page1 = New System.Windows.Forms.TabPage
        Me.frmLpif = New System.Windows.Forms.GroupBox
        Me.txtLvid = New System.Windows.Forms.TextBox
        Me.txtLfid = New System.Windows.Forms.TextBox
        Me.txtLsid = New System.Windows.Forms.TextBox
        Me.lblLvid = New System.Windows.Forms.Label
        Me.lblLfid = New System.Windows.Forms.Label
        Me.lblLsid = New System.Windows.Forms.Label
        Me.frmTPBuffer = New System.Windows.Forms.GroupBox
        Me.txtTPBuffsz = New System.Windows.Forms.TextBox
        Me.lblBufferSize = New System.Windows.Forms.Label
        Me.optDriver = New System.Windows.Forms.RadioButton
        Me.optApplication = New System.Windows.Forms.RadioButton
        Me.frmSignalPrototype = New System.Windows.Forms.GroupBox
        Me.optDynamic = New System.Windows.Forms.RadioButton
        Me.optStatic = New System.Windows.Forms.RadioButton
        Me.frmLLDdiag = New System.Windows.Forms.GroupBox
        Me.txtDRb = New System.Windows.Forms.TextBox
        Me.txtDTb = New System.Windows.Forms.TextBox
        Me.lblDRb = New System.Windows.Forms.Label
        Me.lblDTb = New System.Windows.Forms.Label
        Me.lblFID = New System.Windows.Forms.Label
        Me.chkFID = New System.Windows.Forms.CheckBox
        Me.frmLLDcert = New System.Windows.Forms.GroupBox
        Me.lblDGNSTC = New System.Windows.Forms.Label
        Me.lblRDWR = New System.Windows.Forms.Label
        Me.lblWKUP = New System.Windows.Forms.Label
        Me.lblEVNT = New System.Windows.Forms.Label
        Me.lblCERT = New System.Windows.Forms.Label
        Me.chkDGNSTC = New System.Windows.Forms.CheckBox
        Me.chkRDWR = New System.Windows.Forms.CheckBox
        Me.chkWKUP = New System.Windows.Forms.CheckBox
        Me.chkEVNT = New System.Windows.Forms.CheckBox
        Me.chkCERT = New System.Windows.Forms.CheckBox
        Me.frmLif00 = New System.Windows.Forms.GroupBox
        Me.lblif0NAC = New System.Windows.Forms.Label
        Me.txtLif0NAD = New System.Windows.Forms.TextBox
        Me.cboLif0Tmrs = New System.Windows.Forms.ComboBox
        Me.cboLif0Tmrp = New System.Windows.Forms.ComboBox
        Me.cboLif0Mod = New System.Windows.Forms.ComboBox
        Me.lblif0REFbl = New System.Windows.Forms.Label
        Me.lblif0REF = New System.Windows.Forms.Label
        Me.lblif0IND = New System.Windows.Forms.Label
        Me.lblif0NAD = New System.Windows.Forms.Label
        Me.lblLif0Tmrs = New System.Windows.Forms.Label
        Me.lblLif0Tmrp = New System.Windows.Forms.Label
        Me.lblLif0Mod = New System.Windows.Forms.Label
        Me.frmUART = New System.Windows.Forms.GroupBox
        Me.cboUARTRx = New System.Windows.Forms.ComboBox
        Me.cboUARTTx = New System.Windows.Forms.ComboBox
        Me.lblUARTRx = New System.Windows.Forms.Label
        Me.lblUARTTx = New System.Windows.Forms.Label
        Me.chkUARTen = New System.Windows.Forms.CheckBox
        Me.tabControl1.SuspendLayout()
        Me.ECU_Page1.SuspendLayout()
        Me.frmLpif.SuspendLayout()
        Me.frmTPBuffer.SuspendLayout()
        Me.frmSignalPrototype.SuspendLayout()
        Me.frmLLDdiag.SuspendLayout()
        Me.frmLLDcert.SuspendLayout()
        Me.frmLif00.SuspendLayout()
        Me.frmUART.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLif0REFbl
        '
        Me.txtLif0REFbl.Location = New System.Drawing.Point(142, 236)
        Me.txtLif0REFbl.Name = "txtLif0REFbl"
        Me.txtLif0REFbl.Size = New System.Drawing.Size(82, 20)
        Me.txtLif0REFbl.TabIndex = 15
        '
        'txtLif0REF
        '
        Me.txtLif0REF.Location = New System.Drawing.Point(142, 202)
        Me.txtLif0REF.Name = "txtLif0REF"
        Me.txtLif0REF.Size = New System.Drawing.Size(82, 20)
        Me.txtLif0REF.TabIndex = 14
        '
        'cboLif0IND
        '
        Me.cboLif0IND.FormattingEnabled = True
        Me.cboLif0IND.Location = New System.Drawing.Point(142, 167)
        Me.cboLif0IND.Name = "cboLif0IND"
        Me.cboLif0IND.Size = New System.Drawing.Size(82, 21)
        Me.cboLif0IND.TabIndex = 13
        '
        'txtNAC
        '
        Me.txtNAC.Location = New System.Drawing.Point(177, 128)
        Me.txtNAC.Name = "txtNAC"
        Me.txtNAC.Size = New System.Drawing.Size(44, 20)
        Me.txtNAC.TabIndex = 12
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.ECU_Page1)
        Me.tabControl1.Location = New System.Drawing.Point(3, 3)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(580, 473)
        Me.tabControl1.TabIndex = 8
        '
        'ECU_Page1
        '
        Me.ECU_Page1.BackColor = System.Drawing.SystemColors.Control
        Me.ECU_Page1.Controls.Add(Me.frmLpif)
        Me.ECU_Page1.Controls.Add(Me.frmTPBuffer)
        Me.ECU_Page1.Controls.Add(Me.frmSignalPrototype)
        Me.ECU_Page1.Controls.Add(Me.frmLLDdiag)
        Me.ECU_Page1.Controls.Add(Me.frmLLDcert)
        Me.ECU_Page1.Controls.Add(Me.frmLif00)
        Me.ECU_Page1.Controls.Add(Me.frmUART)
        Me.ECU_Page1.Location = New System.Drawing.Point(4, 22)
        Me.ECU_Page1.Name = "ECU_Page1"
        Me.ECU_Page1.Padding = New System.Windows.Forms.Padding(3)
        Me.ECU_Page1.Size = New System.Drawing.Size(572, 447)
        Me.ECU_Page1.TabIndex = 0
        Me.ECU_Page1.Text = "ECU Page1"
        '
        'frmLpif
        '
        Me.frmLpif.Controls.Add(Me.txtLvid)
        Me.frmLpif.Controls.Add(Me.txtLfid)
        Me.frmLpif.Controls.Add(Me.txtLsid)
        Me.frmLpif.Controls.Add(Me.lblLvid)
        Me.frmLpif.Controls.Add(Me.lblLfid)
        Me.frmLpif.Controls.Add(Me.lblLsid)
        Me.frmLpif.Location = New System.Drawing.Point(16, 376)
        Me.frmLpif.Name = "frmLpif"
        Me.frmLpif.Size = New System.Drawing.Size(540, 61)
        Me.frmLpif.TabIndex = 13
        Me.frmLpif.TabStop = False
        Me.frmLpif.Text = "LIN Protocol Information"
        '
        'txtLvid
        '
        Me.txtLvid.Location = New System.Drawing.Point(422, 25)
        Me.txtLvid.Name = "txtLvid"
        Me.txtLvid.Size = New System.Drawing.Size(101, 20)
        Me.txtLvid.TabIndex = 5
        '
        'txtLfid
        '
        Me.txtLfid.Location = New System.Drawing.Point(250, 25)
        Me.txtLfid.Name = "txtLfid"
        Me.txtLfid.Size = New System.Drawing.Size(101, 20)
        Me.txtLfid.TabIndex = 4
        '
        'txtLsid
        '
        Me.txtLsid.Location = New System.Drawing.Point(79, 25)
        Me.txtLsid.Name = "txtLsid"
        Me.txtLsid.Size = New System.Drawing.Size(93, 20)
        Me.txtLsid.TabIndex = 3
        '
        'lblLvid
        '
        Me.lblLvid.AutoSize = True
        Me.lblLvid.Location = New System.Drawing.Point(367, 31)
        Me.lblLvid.Name = "lblLvid"
        Me.lblLvid.Size = New System.Drawing.Size(54, 13)
        Me.lblLvid.TabIndex = 2
        Me.lblLvid.Text = "Variant ID"
        '
        'lblLfid
        '
        Me.lblLfid.AutoSize = True
        Me.lblLfid.Location = New System.Drawing.Point(183, 31)
        Me.lblLfid.Name = "lblLfid"
        Me.lblLfid.Size = New System.Drawing.Size(62, 13)
        Me.lblLfid.TabIndex = 1
        Me.lblLfid.Text = "Function ID"
        '
        'lblLsid
        '
        Me.lblLsid.AutoSize = True
        Me.lblLsid.Location = New System.Drawing.Point(18, 31)
        Me.lblLsid.Name = "lblLsid"
        Me.lblLsid.Size = New System.Drawing.Size(59, 13)
        Me.lblLsid.TabIndex = 0
        Me.lblLsid.Text = "Supplier ID"
        '
        'frmTPBuffer
        '
        Me.frmTPBuffer.Controls.Add(Me.txtTPBuffsz)
        Me.frmTPBuffer.Controls.Add(Me.lblBufferSize)
        Me.frmTPBuffer.Controls.Add(Me.optDriver)
        Me.frmTPBuffer.Controls.Add(Me.optApplication)
        Me.frmTPBuffer.Location = New System.Drawing.Point(395, 291)
        Me.frmTPBuffer.Name = "frmTPBuffer"
        Me.frmTPBuffer.Size = New System.Drawing.Size(160, 79)
        Me.frmTPBuffer.TabIndex = 12
        Me.frmTPBuffer.TabStop = False
        Me.frmTPBuffer.Text = "TP Buffer Management"
        '
        'txtTPBuffsz
        '
        Me.txtTPBuffsz.Location = New System.Drawing.Point(86, 52)
        Me.txtTPBuffsz.Name = "txtTPBuffsz"
        Me.txtTPBuffsz.Size = New System.Drawing.Size(58, 20)
        Me.txtTPBuffsz.TabIndex = 3
        '
        'lblBufferSize
        '
        Me.lblBufferSize.AutoSize = True
        Me.lblBufferSize.Location = New System.Drawing.Point(27, 56)
        Me.lblBufferSize.Name = "lblBufferSize"
        Me.lblBufferSize.Size = New System.Drawing.Size(58, 13)
        Me.lblBufferSize.TabIndex = 2
        Me.lblBufferSize.Text = "Buffer Size"
        '
        'optDriver
        '
        Me.optDriver.AutoSize = True
        Me.optDriver.Location = New System.Drawing.Point(91, 25)
        Me.optDriver.Name = "optDriver"
        Me.optDriver.Size = New System.Drawing.Size(53, 17)
        Me.optDriver.TabIndex = 1
        Me.optDriver.TabStop = True
        Me.optDriver.Text = "Driver"
        Me.optDriver.UseVisualStyleBackColor = True
        '
        'optApplication
        '
        Me.optApplication.AutoSize = True
        Me.optApplication.Location = New System.Drawing.Point(8, 25)
        Me.optApplication.Name = "optApplication"
        Me.optApplication.Size = New System.Drawing.Size(77, 17)
        Me.optApplication.TabIndex = 0
        Me.optApplication.TabStop = True
        Me.optApplication.Text = "Application"
        Me.optApplication.UseVisualStyleBackColor = True
        '
        'frmSignalPrototype
        '
        Me.frmSignalPrototype.Controls.Add(Me.optDynamic)
        Me.frmSignalPrototype.Controls.Add(Me.optStatic)
        Me.frmSignalPrototype.Location = New System.Drawing.Point(264, 291)
        Me.frmSignalPrototype.Name = "frmSignalPrototype"
        Me.frmSignalPrototype.Size = New System.Drawing.Size(125, 79)
        Me.frmSignalPrototype.TabIndex = 11
        Me.frmSignalPrototype.TabStop = False
        Me.frmSignalPrototype.Text = "Signal Prototype"
        '
        'optDynamic
        '
        Me.optDynamic.AutoSize = True
        Me.optDynamic.Location = New System.Drawing.Point(20, 52)
        Me.optDynamic.Name = "optDynamic"
        Me.optDynamic.Size = New System.Drawing.Size(66, 17)
        Me.optDynamic.TabIndex = 1
        Me.optDynamic.TabStop = True
        Me.optDynamic.Text = "Dynamic"
        Me.optDynamic.UseVisualStyleBackColor = True
        '
        'optStatic
        '
        Me.optStatic.AutoSize = True
        Me.optStatic.Location = New System.Drawing.Point(20, 25)
        Me.optStatic.Name = "optStatic"
        Me.optStatic.Size = New System.Drawing.Size(52, 17)
        Me.optStatic.TabIndex = 0
        Me.optStatic.TabStop = True
        Me.optStatic.Text = "Static"
        Me.optStatic.UseVisualStyleBackColor = True
        '
        'frmLLDdiag
        '
        Me.frmLLDdiag.BackColor = System.Drawing.SystemColors.Control
        Me.frmLLDdiag.Controls.Add(Me.txtDRb)
        Me.frmLLDdiag.Controls.Add(Me.txtDTb)
        Me.frmLLDdiag.Controls.Add(Me.lblDRb)
        Me.frmLLDdiag.Controls.Add(Me.lblDTb)
        Me.frmLLDdiag.Controls.Add(Me.lblFID)
        Me.frmLLDdiag.Controls.Add(Me.chkFID)
        Me.frmLLDdiag.Location = New System.Drawing.Point(264, 165)
        Me.frmLLDdiag.Name = "frmLLDdiag"
        Me.frmLLDdiag.Size = New System.Drawing.Size(292, 118)
        Me.frmLLDdiag.TabIndex = 10
        Me.frmLLDdiag.TabStop = False
        Me.frmLLDdiag.Text = "Certificate driver/Diagnostic frame functionality support"
        '
        'txtDRb
        '
        Me.txtDRb.Location = New System.Drawing.Point(177, 76)
        Me.txtDRb.Name = "txtDRb"
        Me.txtDRb.Size = New System.Drawing.Size(97, 20)
        Me.txtDRb.TabIndex = 6
        '
        'txtDTb
        '
        Me.txtDTb.Location = New System.Drawing.Point(177, 46)
        Me.txtDTb.Name = "txtDTb"
        Me.txtDTb.Size = New System.Drawing.Size(98, 20)
        Me.txtDTb.TabIndex = 5
        '
        'lblDRb
        '
        Me.lblDRb.AutoSize = True
        Me.lblDRb.Location = New System.Drawing.Point(24, 77)
        Me.lblDRb.Name = "lblDRb"
        Me.lblDRb.Size = New System.Drawing.Size(131, 13)
        Me.lblDRb.TabIndex = 4
        Me.lblDRb.Text = "Diagnostic Receive Buffer"
        '
        'lblDTb
        '
        Me.lblDTb.AutoSize = True
        Me.lblDTb.Location = New System.Drawing.Point(24, 52)
        Me.lblDTb.Name = "lblDTb"
        Me.lblDTb.Size = New System.Drawing.Size(131, 13)
        Me.lblDTb.TabIndex = 3
        Me.lblDTb.Text = "Diagnostic Transmit Buffer"
        '
        'lblFID
        '
        Me.lblFID.AutoSize = True
        Me.lblFID.Location = New System.Drawing.Point(42, 23)
        Me.lblFID.Name = "lblFID"
        Me.lblFID.Size = New System.Drawing.Size(0, 13)
        Me.lblFID.TabIndex = 2
        '
        'chkFID
        '
        Me.chkFID.AutoSize = True
        Me.chkFID.Location = New System.Drawing.Point(24, 26)
        Me.chkFID.Name = "chkFID"
        Me.chkFID.Size = New System.Drawing.Size(201, 17)
        Me.chkFID.TabIndex = 0
        Me.chkFID.Text = "LLD support for Frame ID assignment"
        Me.chkFID.UseVisualStyleBackColor = True
        '
        'frmLLDcert
        '
        Me.frmLLDcert.BackColor = System.Drawing.SystemColors.Control
        Me.frmLLDcert.Controls.Add(Me.lblDGNSTC)
        Me.frmLLDcert.Controls.Add(Me.lblRDWR)
        Me.frmLLDcert.Controls.Add(Me.lblWKUP)
        Me.frmLLDcert.Controls.Add(Me.lblEVNT)
        Me.frmLLDcert.Controls.Add(Me.lblCERT)
        Me.frmLLDcert.Controls.Add(Me.chkDGNSTC)
        Me.frmLLDcert.Controls.Add(Me.chkRDWR)
        Me.frmLLDcert.Controls.Add(Me.chkWKUP)
        Me.frmLLDcert.Controls.Add(Me.chkEVNT)
        Me.frmLLDcert.Controls.Add(Me.chkCERT)
        Me.frmLLDcert.Location = New System.Drawing.Point(264, 1)
        Me.frmLLDcert.Name = "frmLLDcert"
        Me.frmLLDcert.Size = New System.Drawing.Size(292, 154)
        Me.frmLLDcert.TabIndex = 9
        Me.frmLLDcert.TabStop = False
        Me.frmLLDcert.Text = "LIN LLD Support"
        '
        'lblDGNSTC
        '
        Me.lblDGNSTC.AutoSize = True
        Me.lblDGNSTC.Location = New System.Drawing.Point(69, 115)
        Me.lblDGNSTC.Name = "lblDGNSTC"
        Me.lblDGNSTC.Size = New System.Drawing.Size(0, 13)
        Me.lblDGNSTC.TabIndex = 9
        '
        'lblRDWR
        '
        Me.lblRDWR.AutoSize = True
        Me.lblRDWR.Location = New System.Drawing.Point(69, 89)
        Me.lblRDWR.Name = "lblRDWR"
        Me.lblRDWR.Size = New System.Drawing.Size(0, 13)
        Me.lblRDWR.TabIndex = 8
        '
        'lblWKUP
        '
        Me.lblWKUP.AutoSize = True
        Me.lblWKUP.Location = New System.Drawing.Point(69, 66)
        Me.lblWKUP.Name = "lblWKUP"
        Me.lblWKUP.Size = New System.Drawing.Size(0, 13)
        Me.lblWKUP.TabIndex = 7
        '
        'lblEVNT
        '
        Me.lblEVNT.AutoSize = True
        Me.lblEVNT.Location = New System.Drawing.Point(69, 42)
        Me.lblEVNT.Name = "lblEVNT"
        Me.lblEVNT.Size = New System.Drawing.Size(0, 13)
        Me.lblEVNT.TabIndex = 6
        '
        'lblCERT
        '
        Me.lblCERT.AutoSize = True
        Me.lblCERT.Location = New System.Drawing.Point(37, 20)
        Me.lblCERT.Name = "lblCERT"
        Me.lblCERT.Size = New System.Drawing.Size(0, 13)
        Me.lblCERT.TabIndex = 5
        '
        'chkDGNSTC
        '
        Me.chkDGNSTC.AutoSize = True
        Me.chkDGNSTC.Location = New System.Drawing.Point(42, 120)
        Me.chkDGNSTC.Name = "chkDGNSTC"
        Me.chkDGNSTC.Size = New System.Drawing.Size(202, 17)
        Me.chkDGNSTC.TabIndex = 4
        Me.chkDGNSTC.Text = "Diagnostic frame functionality support"
        Me.chkDGNSTC.UseVisualStyleBackColor = True
        '
        'chkRDWR
        '
        Me.chkRDWR.AutoSize = True
        Me.chkRDWR.Location = New System.Drawing.Point(42, 96)
        Me.chkRDWR.Name = "chkRDWR"
        Me.chkRDWR.Size = New System.Drawing.Size(203, 17)
        Me.chkRDWR.TabIndex = 3
        Me.chkRDWR.Text = "Signal read/write functionality support"
        Me.chkRDWR.UseVisualStyleBackColor = True
        '
        'chkWKUP
        '
        Me.chkWKUP.AutoSize = True
        Me.chkWKUP.Location = New System.Drawing.Point(42, 72)
        Me.chkWKUP.Name = "chkWKUP"
        Me.chkWKUP.Size = New System.Drawing.Size(194, 17)
        Me.chkWKUP.TabIndex = 2
        Me.chkWKUP.Text = "Wakeup/sleep functionality support"
        Me.chkWKUP.UseVisualStyleBackColor = True
        '
        'chkEVNT
        '
        Me.chkEVNT.AutoSize = True
        Me.chkEVNT.Location = New System.Drawing.Point(42, 48)
        Me.chkEVNT.Name = "chkEVNT"
        Me.chkEVNT.Size = New System.Drawing.Size(231, 17)
        Me.chkEVNT.TabIndex = 1
        Me.chkEVNT.Text = "Event triggered/sporadic frame functionality"
        Me.chkEVNT.UseVisualStyleBackColor = True
        '
        'chkCERT
        '
        Me.chkCERT.AutoSize = True
        Me.chkCERT.Location = New System.Drawing.Point(16, 19)
        Me.chkCERT.Name = "chkCERT"
        Me.chkCERT.Size = New System.Drawing.Size(140, 17)
        Me.chkCERT.TabIndex = 0
        Me.chkCERT.Text = "Certificate driver support"
        Me.chkCERT.UseVisualStyleBackColor = True
        '
        'frmLif00
        '
        Me.frmLif00.Controls.Add(Me.txtLif0REFbl)
        Me.frmLif00.Controls.Add(Me.txtLif0REF)
        Me.frmLif00.Controls.Add(Me.cboLif0IND)
        Me.frmLif00.Controls.Add(Me.txtNAC)
        Me.frmLif00.Controls.Add(Me.lblif0NAC)
        Me.frmLif00.Controls.Add(Me.txtLif0NAD)
        Me.frmLif00.Controls.Add(Me.cboLif0Tmrs)
        Me.frmLif00.Controls.Add(Me.cboLif0Tmrp)
        Me.frmLif00.Controls.Add(Me.cboLif0Mod)
        Me.frmLif00.Controls.Add(Me.lblif0REFbl)
        Me.frmLif00.Controls.Add(Me.lblif0REF)
        Me.frmLif00.Controls.Add(Me.lblif0IND)
        Me.frmLif00.Controls.Add(Me.lblif0NAD)
        Me.frmLif00.Controls.Add(Me.lblLif0Tmrs)
        Me.frmLif00.Controls.Add(Me.lblLif0Tmrp)
        Me.frmLif00.Controls.Add(Me.lblLif0Mod)
        Me.frmLif00.Location = New System.Drawing.Point(12, 106)
        Me.frmLif00.Name = "frmLif00"
        Me.frmLif00.Size = New System.Drawing.Size(240, 261)
        Me.frmLif00.TabIndex = 8
        Me.frmLif00.TabStop = False
        Me.frmLif00.Text = "LIN Interface Configuration"
        '
        'lblif0NAC
        '
        Me.lblif0NAC.AutoSize = True
        Me.lblif0NAC.Location = New System.Drawing.Point(142, 130)
        Me.lblif0NAC.Name = "lblif0NAC"
        Me.lblif0NAC.Size = New System.Drawing.Size(29, 13)
        Me.lblif0NAC.TabIndex = 11
        Me.lblif0NAC.Text = "NAC"
        '
        'txtLif0NAD
        '
        Me.txtLif0NAD.Location = New System.Drawing.Point(95, 128)
        Me.txtLif0NAD.Name = "txtLif0NAD"
        Me.txtLif0NAD.Size = New System.Drawing.Size(41, 20)
        Me.txtLif0NAD.TabIndex = 10
        '
        'cboLif0Tmrs
        '
        Me.cboLif0Tmrs.FormattingEnabled = True
        Me.cboLif0Tmrs.Location = New System.Drawing.Point(142, 97)
        Me.cboLif0Tmrs.Name = "cboLif0Tmrs"
        Me.cboLif0Tmrs.Size = New System.Drawing.Size(80, 21)
        Me.cboLif0Tmrs.TabIndex = 9
        '
        'cboLif0Tmrp
        '
        Me.cboLif0Tmrp.FormattingEnabled = True
        Me.cboLif0Tmrp.Location = New System.Drawing.Point(142, 63)
        Me.cboLif0Tmrp.Name = "cboLif0Tmrp"
        Me.cboLif0Tmrp.Size = New System.Drawing.Size(80, 21)
        Me.cboLif0Tmrp.TabIndex = 8
        '
        'cboLif0Mod
        '
        Me.cboLif0Mod.FormattingEnabled = True
        Me.cboLif0Mod.Location = New System.Drawing.Point(142, 28)
        Me.cboLif0Mod.Name = "cboLif0Mod"
        Me.cboLif0Mod.Size = New System.Drawing.Size(81, 21)
        Me.cboLif0Mod.TabIndex = 7
        '
        'lblif0REFbl
        '
        Me.lblif0REFbl.AutoSize = True
        Me.lblif0REFbl.Location = New System.Drawing.Point(16, 239)
        Me.lblif0REFbl.Name = "lblif0REFbl"
        Me.lblif0REFbl.Size = New System.Drawing.Size(99, 13)
        Me.lblif0REFbl.TabIndex = 6
        Me.lblif0REFbl.Text = "Resp Err Frm bit loc"
        '
        'lblif0REF
        '
        Me.lblif0REF.AutoSize = True
        Me.lblif0REF.Location = New System.Drawing.Point(16, 203)
        Me.lblif0REF.Name = "lblif0REF"
        Me.lblif0REF.Size = New System.Drawing.Size(100, 13)
        Me.lblif0REF.TabIndex = 5
        Me.lblif0REF.Text = "Response Error Frm"
        '
        'lblif0IND
        '
        Me.lblif0IND.AutoSize = True
        Me.lblif0IND.Location = New System.Drawing.Point(16, 167)
        Me.lblif0IND.Name = "lblif0IND"
        Me.lblif0IND.Size = New System.Drawing.Size(107, 13)
        Me.lblif0IND.TabIndex = 4
        Me.lblif0IND.Text = "Interface Node name"
        '
        'lblif0NAD
        '
        Me.lblif0NAD.AutoSize = True
        Me.lblif0NAD.Location = New System.Drawing.Point(16, 131)
        Me.lblif0NAD.Name = "lblif0NAD"
        Me.lblif0NAD.Size = New System.Drawing.Size(75, 13)
        Me.lblif0NAD.TabIndex = 3
        Me.lblif0NAD.Text = "Interface NAD"
        '
        'lblLif0Tmrs
        '
        Me.lblLif0Tmrs.AutoSize = True
        Me.lblLif0Tmrs.Location = New System.Drawing.Point(16, 95)
        Me.lblLif0Tmrs.Name = "lblLif0Tmrs"
        Me.lblLif0Tmrs.Size = New System.Drawing.Size(87, 13)
        Me.lblLif0Tmrs.TabIndex = 2
        Me.lblLif0Tmrs.Text = "Secondary Timer"
        '
        'lblLif0Tmrp
        '
        Me.lblLif0Tmrp.AutoSize = True
        Me.lblLif0Tmrp.Location = New System.Drawing.Point(16, 59)
        Me.lblLif0Tmrp.Name = "lblLif0Tmrp"
        Me.lblLif0Tmrp.Size = New System.Drawing.Size(70, 13)
        Me.lblLif0Tmrp.TabIndex = 1
        Me.lblLif0Tmrp.Text = "Primary Timer"
        '
        'lblLif0Mod
        '
        Me.lblLif0Mod.AutoSize = True
        Me.lblLif0Mod.Location = New System.Drawing.Point(16, 23)
        Me.lblLif0Mod.Name = "lblLif0Mod"
        Me.lblLif0Mod.Size = New System.Drawing.Size(78, 13)
        Me.lblLif0Mod.TabIndex = 0
        Me.lblLif0Mod.Text = "Interface mode"
        '
        'frmUART
        '
        Me.frmUART.BackColor = System.Drawing.SystemColors.Control
        Me.frmUART.Controls.Add(Me.cboUARTRx)
        Me.frmUART.Controls.Add(Me.cboUARTTx)
        Me.frmUART.Controls.Add(Me.lblUARTRx)
        Me.frmUART.Controls.Add(Me.lblUARTTx)
        Me.frmUART.Controls.Add(Me.chkUARTen)
        Me.frmUART.Location = New System.Drawing.Point(11, 3)
        Me.frmUART.Name = "frmUART"
        Me.frmUART.Size = New System.Drawing.Size(241, 98)
        Me.frmUART.TabIndex = 7
        Me.frmUART.TabStop = False
        Me.frmUART.Text = "LIN Interface information"
        '
        'cboUARTRx
        '
        Me.cboUARTRx.FormattingEnabled = True
        Me.cboUARTRx.Items.AddRange(New Object() {"No pins", "P0.1 (RXD_1)"})
        Me.cboUARTRx.Location = New System.Drawing.Point(134, 68)
        Me.cboUARTRx.Name = "cboUARTRx"
        Me.cboUARTRx.Size = New System.Drawing.Size(88, 21)
        Me.cboUARTRx.TabIndex = 4
        '
        'cboUARTTx
        '
        Me.cboUARTTx.FormattingEnabled = True
        Me.cboUARTTx.Items.AddRange(New Object() {"No pins", "P0.2 (TXD_1)"})
        Me.cboUARTTx.Location = New System.Drawing.Point(134, 42)
        Me.cboUARTTx.Name = "cboUARTTx"
        Me.cboUARTTx.Size = New System.Drawing.Size(88, 21)
        Me.cboUARTTx.TabIndex = 3
        '
        'lblUARTRx
        '
        Me.lblUARTRx.AutoSize = True
        Me.lblUARTRx.Location = New System.Drawing.Point(18, 74)
        Me.lblUARTRx.Name = "lblUARTRx"
        Me.lblUARTRx.Size = New System.Drawing.Size(97, 13)
        Me.lblUARTRx.TabIndex = 2
        Me.lblUARTRx.Text = "UART Receive pin"
        '
        'lblUARTTx
        '
        Me.lblUARTTx.AutoSize = True
        Me.lblUARTTx.Location = New System.Drawing.Point(18, 48)
        Me.lblUARTTx.Name = "lblUARTTx"
        Me.lblUARTTx.Size = New System.Drawing.Size(97, 13)
        Me.lblUARTTx.TabIndex = 1
        Me.lblUARTTx.Text = "UART Transmit pin"
        '
        'chkUARTen
        '
        Me.chkUARTen.AutoSize = True
        Me.chkUARTen.Location = New System.Drawing.Point(18, 20)
        Me.chkUARTen.Name = "chkUARTen"
        Me.chkUARTen.Size = New System.Drawing.Size(92, 17)
        Me.chkUARTen.TabIndex = 0
        Me.chkUARTen.Text = "UART Enable"
        Me.chkUARTen.UseVisualStyleBackColor = True
        '
        'ECU_Configuration
        '
        Me.ClientSize = New System.Drawing.Size(581, 473)
        Me.Controls.Add(Me.tabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ECU_Configuration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ECU Configuration"
        Me.tabControl1.ResumeLayout(False)
        Me.ECU_Page1.ResumeLayout(False)
        Me.frmLpif.ResumeLayout(False)
        Me.frmLpif.PerformLayout()
        Me.frmTPBuffer.ResumeLayout(False)
        Me.frmTPBuffer.PerformLayout()
        Me.frmSignalPrototype.ResumeLayout(False)
        Me.frmSignalPrototype.PerformLayout()
        Me.frmLLDdiag.ResumeLayout(False)
        Me.frmLLDdiag.PerformLayout()
        Me.frmLLDcert.ResumeLayout(False)
        Me.frmLLDcert.PerformLayout()
        Me.frmLif00.ResumeLayout(False)
        Me.frmLif00.PerformLayout()
        Me.frmUART.ResumeLayout(False)
        Me.frmUART.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
