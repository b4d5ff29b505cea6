Option Strict Off
Option Explicit On

Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LIN_Configuration))
        Me.frmAttr = New System.Windows.Forms.GroupBox()
        Me.btnFltStDel = New System.Windows.Forms.Button()
        Me.btnFltStAdd = New System.Windows.Forms.Button()
        Me.lstFltSt = New System.Windows.Forms.ListBox()
        Me.cboRspErr = New System.Windows.Forms.ComboBox()
        Me.lblFltSt = New System.Windows.Forms.Label()
        Me.lblRspErr = New System.Windows.Forms.Label()
        Me.tabLDF = New System.Windows.Forms.TabControl()
        Me.General = New System.Windows.Forms.TabPage()
        Me.frmLnote = New System.Windows.Forms.GroupBox()
        Me.lblLnote = New System.Windows.Forms.Label()
        Me.frmLcfc = New System.Windows.Forms.GroupBox()
        Me.txtChName = New System.Windows.Forms.TextBox()
        Me.lblChName = New System.Windows.Forms.Label()
        Me.txtLspeed = New System.Windows.Forms.TextBox()
        Me.cboLlang = New System.Windows.Forms.ComboBox()
        Me.cboLPver = New System.Windows.Forms.ComboBox()
        Me.lblLspeed = New System.Windows.Forms.Label()
        Me.lblLlang = New System.Windows.Forms.Label()
        Me.lblLPver = New System.Windows.Forms.Label()
        Me.frmLldfCH = New System.Windows.Forms.GroupBox()
        Me.txtLhfile = New System.Windows.Forms.TextBox()
        Me.txtLcfile = New System.Windows.Forms.TextBox()
        Me.lblLhfile = New System.Windows.Forms.Label()
        Me.lblLcfile = New System.Windows.Forms.Label()
        Me.frmLMtr = New System.Windows.Forms.GroupBox()
        Me.txtLMjtr = New System.Windows.Forms.TextBox()
        Me.txtLMtb = New System.Windows.Forms.TextBox()
        Me.lblLMjtr = New System.Windows.Forms.Label()
        Me.lblLMtb = New System.Windows.Forms.Label()
        Me.frmLModes = New System.Windows.Forms.GroupBox()
        Me.txtLmaster = New System.Windows.Forms.TextBox()
        Me.lblLmaster = New System.Windows.Forms.Label()
        Me.frmLldfile = New System.Windows.Forms.GroupBox()
        Me.btnLldf = New System.Windows.Forms.Button()
        Me.txtLldf = New System.Windows.Forms.TextBox()
        Me.optLuser = New System.Windows.Forms.RadioButton()
        Me.optLdave = New System.Windows.Forms.RadioButton()
        Me.Node = New System.Windows.Forms.TabPage()
        Me.frmLD = New System.Windows.Forms.GroupBox()
        Me.txtLN_Cr = New System.Windows.Forms.TextBox()
        Me.lblLN_Cr = New System.Windows.Forms.Label()
        Me.txtLN_As = New System.Windows.Forms.TextBox()
        Me.lblLN_As = New System.Windows.Forms.Label()
        Me.txtLstmin = New System.Windows.Forms.TextBox()
        Me.txtLp2min = New System.Windows.Forms.TextBox()
        Me.txtLnad = New System.Windows.Forms.TextBox()
        Me.lblLstmin = New System.Windows.Forms.Label()
        Me.lblLp2min = New System.Windows.Forms.Label()
        Me.lblLnad = New System.Windows.Forms.Label()
        Me.frmLnslvs = New System.Windows.Forms.GroupBox()
        Me.lstLnslvs = New System.Windows.Forms.ListBox()
        Me.btnLdeln = New System.Windows.Forms.Button()
        Me.btnLaddn = New System.Windows.Forms.Button()
        Me.frmLncf = New System.Windows.Forms.GroupBox()
        Me.txtLvid = New System.Windows.Forms.TextBox()
        Me.txtLfid = New System.Windows.Forms.TextBox()
        Me.txtLsid = New System.Windows.Forms.TextBox()
        Me.cboLPver1 = New System.Windows.Forms.ComboBox()
        Me.lblLvid = New System.Windows.Forms.Label()
        Me.lblLfid = New System.Windows.Forms.Label()
        Me.lblLsid = New System.Windows.Forms.Label()
        Me.lblLPver1 = New System.Windows.Forms.Label()
        Me.txtLrmrk = New System.Windows.Forms.TextBox()
        Me.txtLnode = New System.Windows.Forms.TextBox()
        Me.lblLrmrk = New System.Windows.Forms.Label()
        Me.lblLnode = New System.Windows.Forms.Label()
        Me.Signal = New System.Windows.Forms.TabPage()
        Me.frmLsignl = New System.Windows.Forms.GroupBox()
        Me.chk15 = New System.Windows.Forms.CheckBox()
        Me.chk14 = New System.Windows.Forms.CheckBox()
        Me.chk13 = New System.Windows.Forms.CheckBox()
        Me.chk12 = New System.Windows.Forms.CheckBox()
        Me.chk11 = New System.Windows.Forms.CheckBox()
        Me.chk10 = New System.Windows.Forms.CheckBox()
        Me.chk9 = New System.Windows.Forms.CheckBox()
        Me.chk8 = New System.Windows.Forms.CheckBox()
        Me.lstLssub1 = New System.Windows.Forms.ListBox()
        Me.chk7 = New System.Windows.Forms.CheckBox()
        Me.chk6 = New System.Windows.Forms.CheckBox()
        Me.chk5 = New System.Windows.Forms.CheckBox()
        Me.chk4 = New System.Windows.Forms.CheckBox()
        Me.chk3 = New System.Windows.Forms.CheckBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.chk0 = New System.Windows.Forms.CheckBox()
        Me.lstLssub = New System.Windows.Forms.ListBox()
        Me.cboLspub = New System.Windows.Forms.ComboBox()
        Me.lblLssub = New System.Windows.Forms.Label()
        Me.lblLspub = New System.Windows.Forms.Label()
        Me.frmLsval = New System.Windows.Forms.GroupBox()
        Me.txtLssigOff = New System.Windows.Forms.TextBox()
        Me.lblLssigOff = New System.Windows.Forms.Label()
        Me.txtLsint = New System.Windows.Forms.TextBox()
        Me.lblLsvalint = New System.Windows.Forms.Label()
        Me.frmSigList = New System.Windows.Forms.GroupBox()
        Me.btnLsiglstd = New System.Windows.Forms.Button()
        Me.lstLssiglst = New System.Windows.Forms.ListBox()
        Me.btnLsiglsta = New System.Windows.Forms.Button()
        Me.frmLssiginfo = New System.Windows.Forms.GroupBox()
        Me.cboLssigsize = New System.Windows.Forms.ComboBox()
        Me.lblLssigsize = New System.Windows.Forms.Label()
        Me.optLssigBA = New System.Windows.Forms.RadioButton()
        Me.optLssigS = New System.Windows.Forms.RadioButton()
        Me.lblLssigtype = New System.Windows.Forms.Label()
        Me.txtLssigname = New System.Windows.Forms.TextBox()
        Me.lblLssigname = New System.Windows.Forms.Label()
        Me.Attributes = New System.Windows.Forms.TabPage()
        Me.frmNodeLst = New System.Windows.Forms.GroupBox()
        Me.lstNodeLst = New System.Windows.Forms.ListBox()
        Me.frmSigLst = New System.Windows.Forms.GroupBox()
        Me.lstSigLst = New System.Windows.Forms.ListBox()
        Me.Frame = New System.Windows.Forms.TabPage()
        Me.frmSignalData = New System.Windows.Forms.GroupBox()
        Me.btnSignalDel = New System.Windows.Forms.Button()
        Me.lstData = New System.Windows.Forms.ListBox()
        Me.lblData = New System.Windows.Forms.Label()
        Me.btnSignalAdd = New System.Windows.Forms.Button()
        Me.lstSignal = New System.Windows.Forms.ListBox()
        Me.lblSignal = New System.Windows.Forms.Label()
        Me.cbo_publish = New System.Windows.Forms.ComboBox()
        Me.lbl_publish = New System.Windows.Forms.Label()
        Me.frm_info = New System.Windows.Forms.GroupBox()
        Me.btnFrmDel = New System.Windows.Forms.Button()
        Me.lstFrmList = New System.Windows.Forms.ListBox()
        Me.lbl_frmlist = New System.Windows.Forms.Label()
        Me.btnFrmAdd = New System.Windows.Forms.Button()
        Me.txtMaxft = New System.Windows.Forms.TextBox()
        Me.lblMaxft = New System.Windows.Forms.Label()
        Me.txtMinft = New System.Windows.Forms.TextBox()
        Me.lblMinft = New System.Windows.Forms.Label()
        Me.lblfrmft = New System.Windows.Forms.Label()
        Me.txtClsnRslvr = New System.Windows.Forms.TextBox()
        Me.lblClsnRslvr = New System.Windows.Forms.Label()
        Me.txtEvtSPRDid = New System.Windows.Forms.TextBox()
        Me.lblEvtSPRDid = New System.Windows.Forms.Label()
        Me.cboFrmType = New System.Windows.Forms.ComboBox()
        Me.lblFrmType = New System.Windows.Forms.Label()
        Me.cbo_size = New System.Windows.Forms.ComboBox()
        Me.lbl_frm_size = New System.Windows.Forms.Label()
        Me.txt_msgid = New System.Windows.Forms.TextBox()
        Me.lbl_frm_msgid = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.lbl_frm_ID = New System.Windows.Forms.Label()
        Me.txtFrameName = New System.Windows.Forms.TextBox()
        Me.lbl_frm_name = New System.Windows.Forms.Label()
        Me.Schedule = New System.Windows.Forms.TabPage()
        Me.frmSchdLst = New System.Windows.Forms.GroupBox()
        Me.btnSLDel = New System.Windows.Forms.Button()
        Me.btnSLAdd = New System.Windows.Forms.Button()
        Me.lstSLst = New System.Windows.Forms.ListBox()
        Me.frmSchd = New System.Windows.Forms.GroupBox()
        Me.btnSchdDel = New System.Windows.Forms.Button()
        Me.btnSchdAdd = New System.Windows.Forms.Button()
        Me.lstSchd = New System.Windows.Forms.ListBox()
        Me.txtSchd = New System.Windows.Forms.TextBox()
        Me.lblSchFrms = New System.Windows.Forms.Label()
        Me.lblSchName = New System.Windows.Forms.Label()
        Me.frmFrmLst = New System.Windows.Forms.GroupBox()
        Me.lstFrmLst = New System.Windows.Forms.ListBox()
        Me.Notes = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_notes = New System.Windows.Forms.RichTextBox()
        Me.lbl_notes = New System.Windows.Forms.Label()
        Me.opnFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.frmAttr.SuspendLayout()
        Me.tabLDF.SuspendLayout()
        Me.General.SuspendLayout()
        Me.frmLnote.SuspendLayout()
        Me.frmLcfc.SuspendLayout()
        Me.frmLldfCH.SuspendLayout()
        Me.frmLMtr.SuspendLayout()
        Me.frmLModes.SuspendLayout()
        Me.frmLldfile.SuspendLayout()
        Me.Node.SuspendLayout()
        Me.frmLD.SuspendLayout()
        Me.frmLnslvs.SuspendLayout()
        Me.frmLncf.SuspendLayout()
        Me.Signal.SuspendLayout()
        Me.frmLsignl.SuspendLayout()
        Me.frmLsval.SuspendLayout()
        Me.frmSigList.SuspendLayout()
        Me.frmLssiginfo.SuspendLayout()
        Me.Attributes.SuspendLayout()
        Me.frmNodeLst.SuspendLayout()
        Me.frmSigLst.SuspendLayout()
        Me.Frame.SuspendLayout()
        Me.frmSignalData.SuspendLayout()
        Me.frm_info.SuspendLayout()
        Me.Schedule.SuspendLayout()
        Me.frmSchdLst.SuspendLayout()
        Me.frmSchd.SuspendLayout()
        Me.frmFrmLst.SuspendLayout()
        Me.Notes.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmAttr
        '
        Me.frmAttr.Controls.Add(Me.btnFltStDel)
        Me.frmAttr.Controls.Add(Me.btnFltStAdd)
        Me.frmAttr.Controls.Add(Me.lstFltSt)
        Me.frmAttr.Controls.Add(Me.cboRspErr)
        Me.frmAttr.Controls.Add(Me.lblFltSt)
        Me.frmAttr.Controls.Add(Me.lblRspErr)
        Me.frmAttr.Location = New System.Drawing.Point(200, 10)
        Me.frmAttr.Name = "frmAttr"
        Me.frmAttr.Size = New System.Drawing.Size(240, 420)
        Me.frmAttr.TabIndex = 1
        Me.frmAttr.TabStop = False
        Me.frmAttr.Text = "Attributes"
        '
        'btnFltStDel
        '
        Me.btnFltStDel.Location = New System.Drawing.Point(136, 376)
        Me.btnFltStDel.Name = "btnFltStDel"
        Me.btnFltStDel.Size = New System.Drawing.Size(70, 30)
        Me.btnFltStDel.TabIndex = 5
        Me.btnFltStDel.Text = "Delete"
        Me.btnFltStDel.UseVisualStyleBackColor = True
        '
        'btnFltStAdd
        '
        Me.btnFltStAdd.Location = New System.Drawing.Point(32, 375)
        Me.btnFltStAdd.Name = "btnFltStAdd"
        Me.btnFltStAdd.Size = New System.Drawing.Size(70, 30)
        Me.btnFltStAdd.TabIndex = 4
        Me.btnFltStAdd.Text = "Add"
        Me.btnFltStAdd.UseVisualStyleBackColor = True
        '
        'lstFltSt
        '
        Me.lstFltSt.FormattingEnabled = True
        Me.lstFltSt.Location = New System.Drawing.Point(24, 72)
        Me.lstFltSt.Name = "lstFltSt"
        Me.lstFltSt.Size = New System.Drawing.Size(194, 290)
        Me.lstFltSt.TabIndex = 3
        '
        'cboRspErr
        '
        Me.cboRspErr.FormattingEnabled = True
        Me.cboRspErr.Location = New System.Drawing.Point(127, 26)
        Me.cboRspErr.Name = "cboRspErr"
        Me.cboRspErr.Size = New System.Drawing.Size(92, 21)
        Me.cboRspErr.TabIndex = 2
        '
        'lblFltSt
        '
        Me.lblFltSt.AutoSize = True
        Me.lblFltSt.Location = New System.Drawing.Point(16, 49)
        Me.lblFltSt.Name = "lblFltSt"
        Me.lblFltSt.Size = New System.Drawing.Size(95, 13)
        Me.lblFltSt.TabIndex = 1
        Me.lblFltSt.Text = "Fault State Signals"
        '
        'lblRspErr
        '
        Me.lblRspErr.AutoSize = True
        Me.lblRspErr.Location = New System.Drawing.Point(16, 25)
        Me.lblRspErr.Name = "lblRspErr"
        Me.lblRspErr.Size = New System.Drawing.Size(80, 13)
        Me.lblRspErr.TabIndex = 0
        Me.lblRspErr.Text = "Response Error"
        '
        'tabLDF
        '
        Me.tabLDF.Controls.Add(Me.General)
        Me.tabLDF.Controls.Add(Me.Node)
        Me.tabLDF.Controls.Add(Me.Signal)
        Me.tabLDF.Controls.Add(Me.Attributes)
        Me.tabLDF.Controls.Add(Me.Frame)
        Me.tabLDF.Controls.Add(Me.Schedule)
        Me.tabLDF.Controls.Add(Me.Notes)
        Me.tabLDF.Location = New System.Drawing.Point(6, 3)
        Me.tabLDF.Name = "tabLDF"
        Me.tabLDF.SelectedIndex = 0
        Me.tabLDF.Size = New System.Drawing.Size(616, 464)
        Me.tabLDF.TabIndex = 1
        '
        'General
        '
        Me.General.BackColor = System.Drawing.SystemColors.Control
        Me.General.Controls.Add(Me.frmLnote)
        Me.General.Controls.Add(Me.frmLcfc)
        Me.General.Controls.Add(Me.frmLldfCH)
        Me.General.Controls.Add(Me.frmLMtr)
        Me.General.Controls.Add(Me.frmLModes)
        Me.General.Controls.Add(Me.frmLldfile)
        Me.General.Location = New System.Drawing.Point(4, 22)
        Me.General.Name = "General"
        Me.General.Padding = New System.Windows.Forms.Padding(3)
        Me.General.Size = New System.Drawing.Size(608, 438)
        Me.General.TabIndex = 0
        Me.General.Text = "General"
        '
        'frmLnote
        '
        Me.frmLnote.Controls.Add(Me.lblLnote)
        Me.frmLnote.Location = New System.Drawing.Point(15, 380)
        Me.frmLnote.Name = "frmLnote"
        Me.frmLnote.Size = New System.Drawing.Size(577, 50)
        Me.frmLnote.TabIndex = 5
        Me.frmLnote.TabStop = False
        '
        'lblLnote
        '
        Me.lblLnote.AutoSize = True
        Me.lblLnote.Location = New System.Drawing.Point(21, 21)
        Me.lblLnote.Name = "lblLnote"
        Me.lblLnote.Size = New System.Drawing.Size(0, 13)
        Me.lblLnote.TabIndex = 0
        '
        'frmLcfc
        '
        Me.frmLcfc.Controls.Add(Me.txtChName)
        Me.frmLcfc.Controls.Add(Me.lblChName)
        Me.frmLcfc.Controls.Add(Me.txtLspeed)
        Me.frmLcfc.Controls.Add(Me.cboLlang)
        Me.frmLcfc.Controls.Add(Me.cboLPver)
        Me.frmLcfc.Controls.Add(Me.lblLspeed)
        Me.frmLcfc.Controls.Add(Me.lblLlang)
        Me.frmLcfc.Controls.Add(Me.lblLPver)
        Me.frmLcfc.Location = New System.Drawing.Point(15, 264)
        Me.frmLcfc.Name = "frmLcfc"
        Me.frmLcfc.Size = New System.Drawing.Size(577, 109)
        Me.frmLcfc.TabIndex = 4
        Me.frmLcfc.TabStop = False
        Me.frmLcfc.Text = "LIN Configuration"
        '
        'txtChName
        '
        Me.txtChName.Location = New System.Drawing.Point(408, 22)
        Me.txtChName.Name = "txtChName"
        Me.txtChName.Size = New System.Drawing.Size(156, 20)
        Me.txtChName.TabIndex = 7
        '
        'lblChName
        '
        Me.lblChName.AutoSize = True
        Me.lblChName.Location = New System.Drawing.Point(304, 28)
        Me.lblChName.Name = "lblChName"
        Me.lblChName.Size = New System.Drawing.Size(77, 13)
        Me.lblChName.TabIndex = 6
        Me.lblChName.Text = "Channel Name"
        '
        'txtLspeed
        '
        Me.txtLspeed.Location = New System.Drawing.Point(126, 78)
        Me.txtLspeed.Name = "txtLspeed"
        Me.txtLspeed.Size = New System.Drawing.Size(146, 20)
        Me.txtLspeed.TabIndex = 5
        '
        'cboLlang
        '
        Me.cboLlang.AutoCompleteCustomSource.AddRange(New String() {"2.1", "2.0"})
        Me.cboLlang.FormattingEnabled = True
        Me.cboLlang.Location = New System.Drawing.Point(126, 49)
        Me.cboLlang.Name = "cboLlang"
        Me.cboLlang.Size = New System.Drawing.Size(146, 21)
        Me.cboLlang.TabIndex = 4
        '
        'cboLPver
        '
        Me.cboLPver.AutoCompleteCustomSource.AddRange(New String() {"2.1", "2.0"})
        Me.cboLPver.FormattingEnabled = True
        Me.cboLPver.Location = New System.Drawing.Point(126, 20)
        Me.cboLPver.Name = "cboLPver"
        Me.cboLPver.Size = New System.Drawing.Size(146, 21)
        Me.cboLPver.TabIndex = 3
        '
        'lblLspeed
        '
        Me.lblLspeed.AutoSize = True
        Me.lblLspeed.Location = New System.Drawing.Point(19, 77)
        Me.lblLspeed.Name = "lblLspeed"
        Me.lblLspeed.Size = New System.Drawing.Size(70, 13)
        Me.lblLspeed.TabIndex = 2
        Me.lblLspeed.Text = "Speed (kbps)"
        '
        'lblLlang
        '
        Me.lblLlang.AutoSize = True
        Me.lblLlang.Location = New System.Drawing.Point(19, 47)
        Me.lblLlang.Name = "lblLlang"
        Me.lblLlang.Size = New System.Drawing.Size(55, 13)
        Me.lblLlang.TabIndex = 1
        Me.lblLlang.Text = "Language"
        '
        'lblLPver
        '
        Me.lblLPver.AutoSize = True
        Me.lblLPver.Location = New System.Drawing.Point(19, 22)
        Me.lblLPver.Name = "lblLPver"
        Me.lblLPver.Size = New System.Drawing.Size(84, 13)
        Me.lblLPver.TabIndex = 0
        Me.lblLPver.Text = "Protocol Version"
        '
        'frmLldfCH
        '
        Me.frmLldfCH.Controls.Add(Me.txtLhfile)
        Me.frmLldfCH.Controls.Add(Me.txtLcfile)
        Me.frmLldfCH.Controls.Add(Me.lblLhfile)
        Me.frmLldfCH.Controls.Add(Me.lblLcfile)
        Me.frmLldfCH.Location = New System.Drawing.Point(15, 202)
        Me.frmLldfCH.Name = "frmLldfCH"
        Me.frmLldfCH.Size = New System.Drawing.Size(577, 50)
        Me.frmLldfCH.TabIndex = 3
        Me.frmLldfCH.TabStop = False
        Me.frmLldfCH.Text = "Source files"
        '
        'txtLhfile
        '
        Me.txtLhfile.Location = New System.Drawing.Point(408, 15)
        Me.txtLhfile.Name = "txtLhfile"
        Me.txtLhfile.Size = New System.Drawing.Size(156, 20)
        Me.txtLhfile.TabIndex = 3
        '
        'txtLcfile
        '
        Me.txtLcfile.Location = New System.Drawing.Point(125, 17)
        Me.txtLcfile.Name = "txtLcfile"
        Me.txtLcfile.Size = New System.Drawing.Size(147, 20)
        Me.txtLcfile.TabIndex = 2
        '
        'lblLhfile
        '
        Me.lblLhfile.AutoSize = True
        Me.lblLhfile.Location = New System.Drawing.Point(308, 19)
        Me.lblLhfile.Name = "lblLhfile"
        Me.lblLhfile.Size = New System.Drawing.Size(61, 13)
        Me.lblLhfile.TabIndex = 1
        Me.lblLhfile.Text = "Header File"
        '
        'lblLcfile
        '
        Me.lblLcfile.AutoSize = True
        Me.lblLcfile.Location = New System.Drawing.Point(19, 22)
        Me.lblLcfile.Name = "lblLcfile"
        Me.lblLcfile.Size = New System.Drawing.Size(33, 13)
        Me.lblLcfile.TabIndex = 0
        Me.lblLcfile.Text = "C File"
        '
        'frmLMtr
        '
        Me.frmLMtr.Controls.Add(Me.txtLMjtr)
        Me.frmLMtr.Controls.Add(Me.txtLMtb)
        Me.frmLMtr.Controls.Add(Me.lblLMjtr)
        Me.frmLMtr.Controls.Add(Me.lblLMtb)
        Me.frmLMtr.Location = New System.Drawing.Point(322, 102)
        Me.frmLMtr.Name = "frmLMtr"
        Me.frmLMtr.Size = New System.Drawing.Size(270, 87)
        Me.frmLMtr.TabIndex = 2
        Me.frmLMtr.TabStop = False
        Me.frmLMtr.Text = "Master Time Base"
        '
        'txtLMjtr
        '
        Me.txtLMjtr.Location = New System.Drawing.Point(101, 55)
        Me.txtLMjtr.Name = "txtLMjtr"
        Me.txtLMjtr.Size = New System.Drawing.Size(156, 20)
        Me.txtLMjtr.TabIndex = 3
        '
        'txtLMtb
        '
        Me.txtLMtb.Location = New System.Drawing.Point(101, 17)
        Me.txtLMtb.Name = "txtLMtb"
        Me.txtLMtb.Size = New System.Drawing.Size(156, 20)
        Me.txtLMtb.TabIndex = 2
        '
        'lblLMjtr
        '
        Me.lblLMjtr.AutoSize = True
        Me.lblLMjtr.Location = New System.Drawing.Point(29, 57)
        Me.lblLMjtr.Name = "lblLMjtr"
        Me.lblLMjtr.Size = New System.Drawing.Size(54, 13)
        Me.lblLMjtr.TabIndex = 1
        Me.lblLMjtr.Text = "Jitter (ms) "
        '
        'lblLMtb
        '
        Me.lblLMtb.AutoSize = True
        Me.lblLMtb.Location = New System.Drawing.Point(19, 22)
        Me.lblLMtb.Name = "lblLMtb"
        Me.lblLMtb.Size = New System.Drawing.Size(82, 13)
        Me.lblLMtb.TabIndex = 0
        Me.lblLMtb.Text = "Time Base (ms) "
        '
        'frmLModes
        '
        Me.frmLModes.Controls.Add(Me.txtLmaster)
        Me.frmLModes.Controls.Add(Me.lblLmaster)
        Me.frmLModes.Location = New System.Drawing.Point(13, 102)
        Me.frmLModes.Name = "frmLModes"
        Me.frmLModes.Size = New System.Drawing.Size(295, 89)
        Me.frmLModes.TabIndex = 1
        Me.frmLModes.TabStop = False
        Me.frmLModes.Text = "Master Information"
        '
        'txtLmaster
        '
        Me.txtLmaster.Location = New System.Drawing.Point(128, 17)
        Me.txtLmaster.Name = "txtLmaster"
        Me.txtLmaster.Size = New System.Drawing.Size(146, 20)
        Me.txtLmaster.TabIndex = 1
        '
        'lblLmaster
        '
        Me.lblLmaster.AutoSize = True
        Me.lblLmaster.Location = New System.Drawing.Point(18, 20)
        Me.lblLmaster.Name = "lblLmaster"
        Me.lblLmaster.Size = New System.Drawing.Size(70, 13)
        Me.lblLmaster.TabIndex = 0
        Me.lblLmaster.Text = "Master Name"
        '
        'frmLldfile
        '
        Me.frmLldfile.Controls.Add(Me.btnLldf)
        Me.frmLldfile.Controls.Add(Me.txtLldf)
        Me.frmLldfile.Controls.Add(Me.optLuser)
        Me.frmLldfile.Controls.Add(Me.optLdave)
        Me.frmLldfile.Location = New System.Drawing.Point(15, 14)
        Me.frmLldfile.Name = "frmLldfile"
        Me.frmLldfile.Size = New System.Drawing.Size(577, 75)
        Me.frmLldfile.TabIndex = 0
        Me.frmLldfile.TabStop = False
        Me.frmLldfile.Text = "LDF File"
        '
        'btnLldf
        '
        Me.btnLldf.Location = New System.Drawing.Point(536, 46)
        Me.btnLldf.Name = "btnLldf"
        Me.btnLldf.Size = New System.Drawing.Size(31, 25)
        Me.btnLldf.TabIndex = 4
        Me.btnLldf.Text = "..."
        Me.btnLldf.UseVisualStyleBackColor = True
        '
        'txtLldf
        '
        Me.txtLldf.Location = New System.Drawing.Point(107, 49)
        Me.txtLldf.Name = "txtLldf"
        Me.txtLldf.Size = New System.Drawing.Size(423, 20)
        Me.txtLldf.TabIndex = 3
        '
        'optLuser
        '
        Me.optLuser.AutoSize = True
        Me.optLuser.Location = New System.Drawing.Point(19, 51)
        Me.optLuser.Name = "optLuser"
        Me.optLuser.Size = New System.Drawing.Size(78, 17)
        Me.optLuser.TabIndex = 1
        Me.optLuser.Text = "Select LDF"
        Me.optLuser.UseVisualStyleBackColor = True
        '
        'optLdave
        '
        Me.optLdave.AutoSize = True
        Me.optLdave.Checked = True
        Me.optLdave.Location = New System.Drawing.Point(19, 22)
        Me.optLdave.Name = "optLdave"
        Me.optLdave.Size = New System.Drawing.Size(79, 17)
        Me.optLdave.TabIndex = 0
        Me.optLdave.TabStop = True
        Me.optLdave.Text = "Create LDF"
        Me.optLdave.UseVisualStyleBackColor = True
        '
        'Node
        '
        Me.Node.BackColor = System.Drawing.SystemColors.Control
        Me.Node.Controls.Add(Me.frmLD)
        Me.Node.Controls.Add(Me.frmLnslvs)
        Me.Node.Controls.Add(Me.frmLncf)
        Me.Node.Location = New System.Drawing.Point(4, 22)
        Me.Node.Name = "Node"
        Me.Node.Padding = New System.Windows.Forms.Padding(3)
        Me.Node.Size = New System.Drawing.Size(608, 438)
        Me.Node.TabIndex = 1
        Me.Node.Text = "Node"
        '
        'frmLD
        '
        Me.frmLD.Controls.Add(Me.txtLN_Cr)
        Me.frmLD.Controls.Add(Me.lblLN_Cr)
        Me.frmLD.Controls.Add(Me.txtLN_As)
        Me.frmLD.Controls.Add(Me.lblLN_As)
        Me.frmLD.Controls.Add(Me.txtLstmin)
        Me.frmLD.Controls.Add(Me.txtLp2min)
        Me.frmLD.Controls.Add(Me.txtLnad)
        Me.frmLD.Controls.Add(Me.lblLstmin)
        Me.frmLD.Controls.Add(Me.lblLp2min)
        Me.frmLD.Controls.Add(Me.lblLnad)
        Me.frmLD.Location = New System.Drawing.Point(22, 291)
        Me.frmLD.Name = "frmLD"
        Me.frmLD.Size = New System.Drawing.Size(572, 135)
        Me.frmLD.TabIndex = 2
        Me.frmLD.TabStop = False
        Me.frmLD.Text = "Diagnostic Information"
        '
        'txtLN_Cr
        '
        Me.txtLN_Cr.Location = New System.Drawing.Point(432, 70)
        Me.txtLN_Cr.Name = "txtLN_Cr"
        Me.txtLN_Cr.Size = New System.Drawing.Size(121, 20)
        Me.txtLN_Cr.TabIndex = 9
        '
        'lblLN_Cr
        '
        Me.lblLN_Cr.AutoSize = True
        Me.lblLN_Cr.Location = New System.Drawing.Point(316, 71)
        Me.lblLN_Cr.Name = "lblLN_Cr"
        Me.lblLN_Cr.Size = New System.Drawing.Size(97, 13)
        Me.lblLN_Cr.TabIndex = 8
        Me.lblLN_Cr.Text = "N_Cr_Timeout (ms)"
        '
        'txtLN_As
        '
        Me.txtLN_As.Location = New System.Drawing.Point(432, 33)
        Me.txtLN_As.Name = "txtLN_As"
        Me.txtLN_As.Size = New System.Drawing.Size(121, 20)
        Me.txtLN_As.TabIndex = 7
        '
        'lblLN_As
        '
        Me.lblLN_As.AutoSize = True
        Me.lblLN_As.Location = New System.Drawing.Point(312, 33)
        Me.lblLN_As.Name = "lblLN_As"
        Me.lblLN_As.Size = New System.Drawing.Size(99, 13)
        Me.lblLN_As.TabIndex = 6
        Me.lblLN_As.Text = "N_As_Timeout (ms)"
        '
        'txtLstmin
        '
        Me.txtLstmin.Location = New System.Drawing.Point(150, 106)
        Me.txtLstmin.Name = "txtLstmin"
        Me.txtLstmin.Size = New System.Drawing.Size(121, 20)
        Me.txtLstmin.TabIndex = 5
        '
        'txtLp2min
        '
        Me.txtLp2min.Location = New System.Drawing.Point(150, 69)
        Me.txtLp2min.Name = "txtLp2min"
        Me.txtLp2min.Size = New System.Drawing.Size(121, 20)
        Me.txtLp2min.TabIndex = 4
        '
        'txtLnad
        '
        Me.txtLnad.Location = New System.Drawing.Point(150, 33)
        Me.txtLnad.Name = "txtLnad"
        Me.txtLnad.Size = New System.Drawing.Size(121, 20)
        Me.txtLnad.TabIndex = 3
        '
        'lblLstmin
        '
        Me.lblLstmin.AutoSize = True
        Me.lblLstmin.Location = New System.Drawing.Point(17, 95)
        Me.lblLstmin.Name = "lblLstmin"
        Me.lblLstmin.Size = New System.Drawing.Size(59, 13)
        Me.lblLstmin.TabIndex = 2
        Me.lblLstmin.Text = "ST min(ms)"
        '
        'lblLp2min
        '
        Me.lblLp2min.AutoSize = True
        Me.lblLp2min.Location = New System.Drawing.Point(17, 61)
        Me.lblLp2min.Name = "lblLp2min"
        Me.lblLp2min.Size = New System.Drawing.Size(58, 13)
        Me.lblLp2min.TabIndex = 1
        Me.lblLp2min.Text = "P2 min(ms)"
        '
        'lblLnad
        '
        Me.lblLnad.AutoSize = True
        Me.lblLnad.Location = New System.Drawing.Point(17, 32)
        Me.lblLnad.Name = "lblLnad"
        Me.lblLnad.Size = New System.Drawing.Size(109, 13)
        Me.lblLnad.TabIndex = 0
        Me.lblLnad.Text = "Diagnostic Addresses"
        '
        'frmLnslvs
        '
        Me.frmLnslvs.Controls.Add(Me.lstLnslvs)
        Me.frmLnslvs.Controls.Add(Me.btnLdeln)
        Me.frmLnslvs.Controls.Add(Me.btnLaddn)
        Me.frmLnslvs.Location = New System.Drawing.Point(331, 16)
        Me.frmLnslvs.Name = "frmLnslvs"
        Me.frmLnslvs.Size = New System.Drawing.Size(263, 267)
        Me.frmLnslvs.TabIndex = 1
        Me.frmLnslvs.TabStop = False
        Me.frmLnslvs.Text = "Slaves"
        '
        'lstLnslvs
        '
        Me.lstLnslvs.FormattingEnabled = True
        Me.lstLnslvs.Location = New System.Drawing.Point(15, 24)
        Me.lstLnslvs.Name = "lstLnslvs"
        Me.lstLnslvs.Size = New System.Drawing.Size(142, 225)
        Me.lstLnslvs.TabIndex = 2
        '
        'btnLdeln
        '
        Me.btnLdeln.Location = New System.Drawing.Point(172, 213)
        Me.btnLdeln.Name = "btnLdeln"
        Me.btnLdeln.Size = New System.Drawing.Size(70, 30)
        Me.btnLdeln.TabIndex = 1
        Me.btnLdeln.Text = "Delete"
        Me.btnLdeln.UseVisualStyleBackColor = True
        '
        'btnLaddn
        '
        Me.btnLaddn.Location = New System.Drawing.Point(172, 165)
        Me.btnLaddn.Name = "btnLaddn"
        Me.btnLaddn.Size = New System.Drawing.Size(70, 30)
        Me.btnLaddn.TabIndex = 0
        Me.btnLaddn.Text = "Add"
        Me.btnLaddn.UseVisualStyleBackColor = True
        '
        'frmLncf
        '
        Me.frmLncf.Controls.Add(Me.txtLvid)
        Me.frmLncf.Controls.Add(Me.txtLfid)
        Me.frmLncf.Controls.Add(Me.txtLsid)
        Me.frmLncf.Controls.Add(Me.cboLPver1)
        Me.frmLncf.Controls.Add(Me.lblLvid)
        Me.frmLncf.Controls.Add(Me.lblLfid)
        Me.frmLncf.Controls.Add(Me.lblLsid)
        Me.frmLncf.Controls.Add(Me.lblLPver1)
        Me.frmLncf.Controls.Add(Me.txtLrmrk)
        Me.frmLncf.Controls.Add(Me.txtLnode)
        Me.frmLncf.Controls.Add(Me.lblLrmrk)
        Me.frmLncf.Controls.Add(Me.lblLnode)
        Me.frmLncf.Location = New System.Drawing.Point(22, 16)
        Me.frmLncf.Name = "frmLncf"
        Me.frmLncf.Size = New System.Drawing.Size(294, 267)
        Me.frmLncf.TabIndex = 0
        Me.frmLncf.TabStop = False
        Me.frmLncf.Text = "Slave Information"
        '
        'txtLvid
        '
        Me.txtLvid.Location = New System.Drawing.Point(154, 232)
        Me.txtLvid.Name = "txtLvid"
        Me.txtLvid.Size = New System.Drawing.Size(117, 20)
        Me.txtLvid.TabIndex = 11
        '
        'txtLfid
        '
        Me.txtLfid.Location = New System.Drawing.Point(154, 201)
        Me.txtLfid.Name = "txtLfid"
        Me.txtLfid.Size = New System.Drawing.Size(117, 20)
        Me.txtLfid.TabIndex = 10
        '
        'txtLsid
        '
        Me.txtLsid.Location = New System.Drawing.Point(154, 167)
        Me.txtLsid.Name = "txtLsid"
        Me.txtLsid.Size = New System.Drawing.Size(117, 20)
        Me.txtLsid.TabIndex = 9
        '
        'cboLPver1
        '
        Me.cboLPver1.FormattingEnabled = True
        Me.cboLPver1.Location = New System.Drawing.Point(154, 127)
        Me.cboLPver1.Name = "cboLPver1"
        Me.cboLPver1.Size = New System.Drawing.Size(117, 21)
        Me.cboLPver1.TabIndex = 8
        '
        'lblLvid
        '
        Me.lblLvid.AutoSize = True
        Me.lblLvid.Location = New System.Drawing.Point(17, 231)
        Me.lblLvid.Name = "lblLvid"
        Me.lblLvid.Size = New System.Drawing.Size(54, 13)
        Me.lblLvid.TabIndex = 7
        Me.lblLvid.Text = "Variant ID"
        '
        'lblLfid
        '
        Me.lblLfid.AutoSize = True
        Me.lblLfid.Location = New System.Drawing.Point(17, 204)
        Me.lblLfid.Name = "lblLfid"
        Me.lblLfid.Size = New System.Drawing.Size(62, 13)
        Me.lblLfid.TabIndex = 6
        Me.lblLfid.Text = "Function ID"
        '
        'lblLsid
        '
        Me.lblLsid.AutoSize = True
        Me.lblLsid.Location = New System.Drawing.Point(17, 168)
        Me.lblLsid.Name = "lblLsid"
        Me.lblLsid.Size = New System.Drawing.Size(59, 13)
        Me.lblLsid.TabIndex = 5
        Me.lblLsid.Text = "Supplier ID"
        '
        'lblLPver1
        '
        Me.lblLPver1.AutoSize = True
        Me.lblLPver1.Location = New System.Drawing.Point(17, 135)
        Me.lblLPver1.Name = "lblLPver1"
        Me.lblLPver1.Size = New System.Drawing.Size(84, 13)
        Me.lblLPver1.TabIndex = 4
        Me.lblLPver1.Text = "Protocol Version"
        '
        'txtLrmrk
        '
        Me.txtLrmrk.Location = New System.Drawing.Point(73, 92)
        Me.txtLrmrk.Name = "txtLrmrk"
        Me.txtLrmrk.Size = New System.Drawing.Size(198, 20)
        Me.txtLrmrk.TabIndex = 3
        '
        'txtLnode
        '
        Me.txtLnode.Location = New System.Drawing.Point(74, 46)
        Me.txtLnode.Name = "txtLnode"
        Me.txtLnode.Size = New System.Drawing.Size(197, 20)
        Me.txtLnode.TabIndex = 2
        '
        'lblLrmrk
        '
        Me.lblLrmrk.AutoSize = True
        Me.lblLrmrk.Location = New System.Drawing.Point(17, 76)
        Me.lblLrmrk.Name = "lblLrmrk"
        Me.lblLrmrk.Size = New System.Drawing.Size(44, 13)
        Me.lblLrmrk.TabIndex = 1
        Me.lblLrmrk.Text = "Remark"
        '
        'lblLnode
        '
        Me.lblLnode.AutoSize = True
        Me.lblLnode.Location = New System.Drawing.Point(17, 28)
        Me.lblLnode.Name = "lblLnode"
        Me.lblLnode.Size = New System.Drawing.Size(64, 13)
        Me.lblLnode.TabIndex = 0
        Me.lblLnode.Text = "Node Name"
        '
        'Signal
        '
        Me.Signal.BackColor = System.Drawing.SystemColors.Control
        Me.Signal.Controls.Add(Me.frmLsignl)
        Me.Signal.Controls.Add(Me.frmLsval)
        Me.Signal.Controls.Add(Me.frmSigList)
        Me.Signal.Controls.Add(Me.frmLssiginfo)
        Me.Signal.Location = New System.Drawing.Point(4, 22)
        Me.Signal.Name = "Signal"
        Me.Signal.Size = New System.Drawing.Size(608, 438)
        Me.Signal.TabIndex = 2
        Me.Signal.Text = "Signal"
        '
        'frmLsignl
        '
        Me.frmLsignl.Controls.Add(Me.chk15)
        Me.frmLsignl.Controls.Add(Me.chk14)
        Me.frmLsignl.Controls.Add(Me.chk13)
        Me.frmLsignl.Controls.Add(Me.chk12)
        Me.frmLsignl.Controls.Add(Me.chk11)
        Me.frmLsignl.Controls.Add(Me.chk10)
        Me.frmLsignl.Controls.Add(Me.chk9)
        Me.frmLsignl.Controls.Add(Me.chk8)
        Me.frmLsignl.Controls.Add(Me.lstLssub1)
        Me.frmLsignl.Controls.Add(Me.chk7)
        Me.frmLsignl.Controls.Add(Me.chk6)
        Me.frmLsignl.Controls.Add(Me.chk5)
        Me.frmLsignl.Controls.Add(Me.chk4)
        Me.frmLsignl.Controls.Add(Me.chk3)
        Me.frmLsignl.Controls.Add(Me.chk2)
        Me.frmLsignl.Controls.Add(Me.chk1)
        Me.frmLsignl.Controls.Add(Me.chk0)
        Me.frmLsignl.Controls.Add(Me.lstLssub)
        Me.frmLsignl.Controls.Add(Me.cboLspub)
        Me.frmLsignl.Controls.Add(Me.lblLssub)
        Me.frmLsignl.Controls.Add(Me.lblLspub)
        Me.frmLsignl.Location = New System.Drawing.Point(25, 240)
        Me.frmLsignl.Name = "frmLsignl"
        Me.frmLsignl.Size = New System.Drawing.Size(295, 183)
        Me.frmLsignl.TabIndex = 3
        Me.frmLsignl.TabStop = False
        Me.frmLsignl.Text = "Signal"
        '
        'chk15
        '
        Me.chk15.AutoSize = True
        Me.chk15.Location = New System.Drawing.Point(267, 163)
        Me.chk15.Name = "chk15"
        Me.chk15.Size = New System.Drawing.Size(15, 14)
        Me.chk15.TabIndex = 20
        Me.chk15.UseVisualStyleBackColor = True
        '
        'chk14
        '
        Me.chk14.AutoSize = True
        Me.chk14.Location = New System.Drawing.Point(267, 146)
        Me.chk14.Name = "chk14"
        Me.chk14.Size = New System.Drawing.Size(15, 14)
        Me.chk14.TabIndex = 19
        Me.chk14.UseVisualStyleBackColor = True
        '
        'chk13
        '
        Me.chk13.AutoSize = True
        Me.chk13.Location = New System.Drawing.Point(267, 129)
        Me.chk13.Name = "chk13"
        Me.chk13.Size = New System.Drawing.Size(15, 14)
        Me.chk13.TabIndex = 18
        Me.chk13.UseVisualStyleBackColor = True
        '
        'chk12
        '
        Me.chk12.AutoSize = True
        Me.chk12.Location = New System.Drawing.Point(267, 110)
        Me.chk12.Name = "chk12"
        Me.chk12.Size = New System.Drawing.Size(15, 14)
        Me.chk12.TabIndex = 17
        Me.chk12.UseVisualStyleBackColor = True
        '
        'chk11
        '
        Me.chk11.AutoSize = True
        Me.chk11.Location = New System.Drawing.Point(267, 91)
        Me.chk11.Name = "chk11"
        Me.chk11.Size = New System.Drawing.Size(15, 14)
        Me.chk11.TabIndex = 16
        Me.chk11.UseVisualStyleBackColor = True
        '
        'chk10
        '
        Me.chk10.AutoSize = True
        Me.chk10.Location = New System.Drawing.Point(267, 71)
        Me.chk10.Name = "chk10"
        Me.chk10.Size = New System.Drawing.Size(15, 14)
        Me.chk10.TabIndex = 15
        Me.chk10.UseVisualStyleBackColor = True
        '
        'chk9
        '
        Me.chk9.AutoSize = True
        Me.chk9.Location = New System.Drawing.Point(267, 56)
        Me.chk9.Name = "chk9"
        Me.chk9.Size = New System.Drawing.Size(15, 14)
        Me.chk9.TabIndex = 14
        Me.chk9.UseVisualStyleBackColor = True
        '
        'chk8
        '
        Me.chk8.AutoSize = True
        Me.chk8.Location = New System.Drawing.Point(267, 37)
        Me.chk8.Name = "chk8"
        Me.chk8.Size = New System.Drawing.Size(15, 14)
        Me.chk8.TabIndex = 13
        Me.chk8.UseVisualStyleBackColor = True
        '
        'lstLssub1
        '
        Me.lstLssub1.FormattingEnabled = True
        Me.lstLssub1.Location = New System.Drawing.Point(197, 37)
        Me.lstLssub1.Name = "lstLssub1"
        Me.lstLssub1.Size = New System.Drawing.Size(61, 134)
        Me.lstLssub1.TabIndex = 12
        '
        'chk7
        '
        Me.chk7.AutoSize = True
        Me.chk7.Location = New System.Drawing.Point(175, 164)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(15, 14)
        Me.chk7.TabIndex = 11
        Me.chk7.UseVisualStyleBackColor = True
        '
        'chk6
        '
        Me.chk6.AutoSize = True
        Me.chk6.Location = New System.Drawing.Point(175, 147)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(15, 14)
        Me.chk6.TabIndex = 10
        Me.chk6.UseVisualStyleBackColor = True
        '
        'chk5
        '
        Me.chk5.AutoSize = True
        Me.chk5.Location = New System.Drawing.Point(175, 130)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(15, 14)
        Me.chk5.TabIndex = 9
        Me.chk5.UseVisualStyleBackColor = True
        '
        'chk4
        '
        Me.chk4.AutoSize = True
        Me.chk4.Location = New System.Drawing.Point(175, 111)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(15, 14)
        Me.chk4.TabIndex = 8
        Me.chk4.UseVisualStyleBackColor = True
        '
        'chk3
        '
        Me.chk3.AutoSize = True
        Me.chk3.Location = New System.Drawing.Point(175, 92)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(15, 14)
        Me.chk3.TabIndex = 7
        Me.chk3.UseVisualStyleBackColor = True
        '
        'chk2
        '
        Me.chk2.AutoSize = True
        Me.chk2.Location = New System.Drawing.Point(175, 72)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(15, 14)
        Me.chk2.TabIndex = 6
        Me.chk2.UseVisualStyleBackColor = True
        '
        'chk1
        '
        Me.chk1.AutoSize = True
        Me.chk1.Location = New System.Drawing.Point(175, 57)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(15, 14)
        Me.chk1.TabIndex = 5
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk0
        '
        Me.chk0.AutoSize = True
        Me.chk0.Location = New System.Drawing.Point(175, 38)
        Me.chk0.Name = "chk0"
        Me.chk0.Size = New System.Drawing.Size(15, 14)
        Me.chk0.TabIndex = 4
        Me.chk0.UseVisualStyleBackColor = True
        '
        'lstLssub
        '
        Me.lstLssub.FormattingEnabled = True
        Me.lstLssub.Location = New System.Drawing.Point(105, 38)
        Me.lstLssub.Name = "lstLssub"
        Me.lstLssub.Size = New System.Drawing.Size(61, 134)
        Me.lstLssub.TabIndex = 3
        '
        'cboLspub
        '
        Me.cboLspub.FormattingEnabled = True
        Me.cboLspub.Location = New System.Drawing.Point(14, 94)
        Me.cboLspub.Name = "cboLspub"
        Me.cboLspub.Size = New System.Drawing.Size(77, 21)
        Me.cboLspub.TabIndex = 2
        '
        'lblLssub
        '
        Me.lblLssub.AutoSize = True
        Me.lblLssub.Location = New System.Drawing.Point(104, 16)
        Me.lblLssub.Name = "lblLssub"
        Me.lblLssub.Size = New System.Drawing.Size(62, 13)
        Me.lblLssub.TabIndex = 1
        Me.lblLssub.Text = "Subscribers"
        '
        'lblLspub
        '
        Me.lblLspub.AutoSize = True
        Me.lblLspub.Location = New System.Drawing.Point(14, 73)
        Me.lblLspub.Name = "lblLspub"
        Me.lblLspub.Size = New System.Drawing.Size(50, 13)
        Me.lblLspub.TabIndex = 0
        Me.lblLspub.Text = "Publisher"
        '
        'frmLsval
        '
        Me.frmLsval.Controls.Add(Me.txtLssigOff)
        Me.frmLsval.Controls.Add(Me.lblLssigOff)
        Me.frmLsval.Controls.Add(Me.txtLsint)
        Me.frmLsval.Controls.Add(Me.lblLsvalint)
        Me.frmLsval.Location = New System.Drawing.Point(25, 131)
        Me.frmLsval.Name = "frmLsval"
        Me.frmLsval.Size = New System.Drawing.Size(295, 98)
        Me.frmLsval.TabIndex = 2
        Me.frmLsval.TabStop = False
        Me.frmLsval.Text = "Signal Value"
        '
        'txtLssigOff
        '
        Me.txtLssigOff.Location = New System.Drawing.Point(151, 63)
        Me.txtLssigOff.Name = "txtLssigOff"
        Me.txtLssigOff.Size = New System.Drawing.Size(115, 20)
        Me.txtLssigOff.TabIndex = 3
        '
        'lblLssigOff
        '
        Me.lblLssigOff.AutoSize = True
        Me.lblLssigOff.Location = New System.Drawing.Point(14, 66)
        Me.lblLssigOff.Name = "lblLssigOff"
        Me.lblLssigOff.Size = New System.Drawing.Size(35, 13)
        Me.lblLssigOff.TabIndex = 2
        Me.lblLssigOff.Text = "Offset"
        '
        'txtLsint
        '
        Me.txtLsint.Location = New System.Drawing.Point(151, 26)
        Me.txtLsint.Name = "txtLsint"
        Me.txtLsint.Size = New System.Drawing.Size(117, 20)
        Me.txtLsint.TabIndex = 1
        '
        'lblLsvalint
        '
        Me.lblLsvalint.AutoSize = True
        Me.lblLsvalint.Location = New System.Drawing.Point(14, 28)
        Me.lblLsvalint.Name = "lblLsvalint"
        Me.lblLsvalint.Size = New System.Drawing.Size(83, 13)
        Me.lblLsvalint.TabIndex = 0
        Me.lblLsvalint.Text = "Signal Init Value"
        '
        'frmSigList
        '
        Me.frmSigList.Controls.Add(Me.btnLsiglstd)
        Me.frmSigList.Controls.Add(Me.lstLssiglst)
        Me.frmSigList.Controls.Add(Me.btnLsiglsta)
        Me.frmSigList.Location = New System.Drawing.Point(342, 16)
        Me.frmSigList.Name = "frmSigList"
        Me.frmSigList.Size = New System.Drawing.Size(249, 408)
        Me.frmSigList.TabIndex = 1
        Me.frmSigList.TabStop = False
        Me.frmSigList.Text = "Signal List"
        '
        'btnLsiglstd
        '
        Me.btnLsiglstd.Location = New System.Drawing.Point(146, 367)
        Me.btnLsiglstd.Name = "btnLsiglstd"
        Me.btnLsiglstd.Size = New System.Drawing.Size(70, 30)
        Me.btnLsiglstd.TabIndex = 2
        Me.btnLsiglstd.Text = "Delete"
        Me.btnLsiglstd.UseVisualStyleBackColor = True
        '
        'lstLssiglst
        '
        Me.lstLssiglst.FormattingEnabled = True
        Me.lstLssiglst.Location = New System.Drawing.Point(28, 24)
        Me.lstLssiglst.Name = "lstLssiglst"
        Me.lstLssiglst.Size = New System.Drawing.Size(196, 329)
        Me.lstLssiglst.TabIndex = 1
        '
        'btnLsiglsta
        '
        Me.btnLsiglsta.Location = New System.Drawing.Point(36, 367)
        Me.btnLsiglsta.Name = "btnLsiglsta"
        Me.btnLsiglsta.Size = New System.Drawing.Size(70, 30)
        Me.btnLsiglsta.TabIndex = 0
        Me.btnLsiglsta.Text = "Add"
        Me.btnLsiglsta.UseVisualStyleBackColor = True
        '
        'frmLssiginfo
        '
        Me.frmLssiginfo.Controls.Add(Me.cboLssigsize)
        Me.frmLssiginfo.Controls.Add(Me.lblLssigsize)
        Me.frmLssiginfo.Controls.Add(Me.optLssigBA)
        Me.frmLssiginfo.Controls.Add(Me.optLssigS)
        Me.frmLssiginfo.Controls.Add(Me.lblLssigtype)
        Me.frmLssiginfo.Controls.Add(Me.txtLssigname)
        Me.frmLssiginfo.Controls.Add(Me.lblLssigname)
        Me.frmLssiginfo.Location = New System.Drawing.Point(25, 14)
        Me.frmLssiginfo.Name = "frmLssiginfo"
        Me.frmLssiginfo.Size = New System.Drawing.Size(295, 107)
        Me.frmLssiginfo.TabIndex = 0
        Me.frmLssiginfo.TabStop = False
        Me.frmLssiginfo.Text = "Signal Information"
        '
        'cboLssigsize
        '
        Me.cboLssigsize.FormattingEnabled = True
        Me.cboLssigsize.Location = New System.Drawing.Point(80, 64)
        Me.cboLssigsize.Name = "cboLssigsize"
        Me.cboLssigsize.Size = New System.Drawing.Size(100, 21)
        Me.cboLssigsize.TabIndex = 6
        '
        'lblLssigsize
        '
        Me.lblLssigsize.AutoSize = True
        Me.lblLssigsize.Location = New System.Drawing.Point(14, 67)
        Me.lblLssigsize.Name = "lblLssigsize"
        Me.lblLssigsize.Size = New System.Drawing.Size(47, 13)
        Me.lblLssigsize.TabIndex = 5
        Me.lblLssigsize.Text = "Size (bit)"
        '
        'optLssigBA
        '
        Me.optLssigBA.AutoSize = True
        Me.optLssigBA.Location = New System.Drawing.Point(203, 73)
        Me.optLssigBA.Name = "optLssigBA"
        Me.optLssigBA.Size = New System.Drawing.Size(73, 17)
        Me.optLssigBA.TabIndex = 4
        Me.optLssigBA.TabStop = True
        Me.optLssigBA.Text = "Byte Array"
        Me.optLssigBA.UseVisualStyleBackColor = True
        '
        'optLssigS
        '
        Me.optLssigS.AutoSize = True
        Me.optLssigS.Location = New System.Drawing.Point(203, 47)
        Me.optLssigS.Name = "optLssigS"
        Me.optLssigS.Size = New System.Drawing.Size(55, 17)
        Me.optLssigS.TabIndex = 3
        Me.optLssigS.TabStop = True
        Me.optLssigS.Text = "Scalar"
        Me.optLssigS.UseVisualStyleBackColor = True
        '
        'lblLssigtype
        '
        Me.lblLssigtype.AutoSize = True
        Me.lblLssigtype.Location = New System.Drawing.Point(203, 22)
        Me.lblLssigtype.Name = "lblLssigtype"
        Me.lblLssigtype.Size = New System.Drawing.Size(63, 13)
        Me.lblLssigtype.TabIndex = 2
        Me.lblLssigtype.Text = "Signal Type"
        '
        'txtLssigname
        '
        Me.txtLssigname.Location = New System.Drawing.Point(80, 22)
        Me.txtLssigname.Name = "txtLssigname"
        Me.txtLssigname.Size = New System.Drawing.Size(100, 20)
        Me.txtLssigname.TabIndex = 1
        '
        'lblLssigname
        '
        Me.lblLssigname.AutoSize = True
        Me.lblLssigname.Location = New System.Drawing.Point(14, 25)
        Me.lblLssigname.Name = "lblLssigname"
        Me.lblLssigname.Size = New System.Drawing.Size(35, 13)
        Me.lblLssigname.TabIndex = 0
        Me.lblLssigname.Text = "Name"
        '
        'Attributes
        '
        Me.Attributes.BackColor = System.Drawing.SystemColors.Control
        Me.Attributes.Controls.Add(Me.frmNodeLst)
        Me.Attributes.Controls.Add(Me.frmAttr)
        Me.Attributes.Controls.Add(Me.frmSigLst)
        Me.Attributes.Location = New System.Drawing.Point(4, 22)
        Me.Attributes.Name = "Attributes"
        Me.Attributes.Size = New System.Drawing.Size(608, 438)
        Me.Attributes.TabIndex = 3
        Me.Attributes.Text = "Attributes"
        '
        'frmNodeLst
        '
        Me.frmNodeLst.Controls.Add(Me.lstNodeLst)
        Me.frmNodeLst.Location = New System.Drawing.Point(452, 10)
        Me.frmNodeLst.Name = "frmNodeLst"
        Me.frmNodeLst.Size = New System.Drawing.Size(146, 420)
        Me.frmNodeLst.TabIndex = 2
        Me.frmNodeLst.TabStop = False
        Me.frmNodeLst.Text = "Node List"
        '
        'lstNodeLst
        '
        Me.lstNodeLst.FormattingEnabled = True
        Me.lstNodeLst.Location = New System.Drawing.Point(17, 27)
        Me.lstNodeLst.Name = "lstNodeLst"
        Me.lstNodeLst.Size = New System.Drawing.Size(118, 368)
        Me.lstNodeLst.TabIndex = 0
        '
        'frmSigLst
        '
        Me.frmSigLst.Controls.Add(Me.lstSigLst)
        Me.frmSigLst.Location = New System.Drawing.Point(19, 10)
        Me.frmSigLst.Name = "frmSigLst"
        Me.frmSigLst.Size = New System.Drawing.Size(167, 420)
        Me.frmSigLst.TabIndex = 0
        Me.frmSigLst.TabStop = False
        Me.frmSigLst.Text = "Signal List"
        '
        'lstSigLst
        '
        Me.lstSigLst.FormattingEnabled = True
        Me.lstSigLst.Location = New System.Drawing.Point(13, 27)
        Me.lstSigLst.Name = "lstSigLst"
        Me.lstSigLst.Size = New System.Drawing.Size(142, 368)
        Me.lstSigLst.TabIndex = 0
        '
        'Frame
        '
        Me.Frame.BackColor = System.Drawing.SystemColors.Control
        Me.Frame.Controls.Add(Me.frmSignalData)
        Me.Frame.Controls.Add(Me.frm_info)
        Me.Frame.Location = New System.Drawing.Point(4, 22)
        Me.Frame.Name = "Frame"
        Me.Frame.Size = New System.Drawing.Size(608, 438)
        Me.Frame.TabIndex = 4
        Me.Frame.Text = "Frame"
        '
        'frmSignalData
        '
        Me.frmSignalData.Controls.Add(Me.btnSignalDel)
        Me.frmSignalData.Controls.Add(Me.lstData)
        Me.frmSignalData.Controls.Add(Me.lblData)
        Me.frmSignalData.Controls.Add(Me.btnSignalAdd)
        Me.frmSignalData.Controls.Add(Me.lstSignal)
        Me.frmSignalData.Controls.Add(Me.lblSignal)
        Me.frmSignalData.Controls.Add(Me.cbo_publish)
        Me.frmSignalData.Controls.Add(Me.lbl_publish)
        Me.frmSignalData.Location = New System.Drawing.Point(337, 16)
        Me.frmSignalData.Name = "frmSignalData"
        Me.frmSignalData.Size = New System.Drawing.Size(257, 414)
        Me.frmSignalData.TabIndex = 1
        Me.frmSignalData.TabStop = False
        Me.frmSignalData.Text = "Signal-Data mapping"
        '
        'btnSignalDel
        '
        Me.btnSignalDel.Location = New System.Drawing.Point(103, 250)
        Me.btnSignalDel.Name = "btnSignalDel"
        Me.btnSignalDel.Size = New System.Drawing.Size(50, 25)
        Me.btnSignalDel.TabIndex = 7
        Me.btnSignalDel.Text = "<<"
        Me.btnSignalDel.UseVisualStyleBackColor = True
        '
        'lstData
        '
        Me.lstData.FormattingEnabled = True
        Me.lstData.Location = New System.Drawing.Point(156, 101)
        Me.lstData.Name = "lstData"
        Me.lstData.Size = New System.Drawing.Size(90, 303)
        Me.lstData.TabIndex = 6
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Location = New System.Drawing.Point(153, 71)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(73, 13)
        Me.lblData.TabIndex = 5
        Me.lblData.Text = "Frame Signals"
        '
        'btnSignalAdd
        '
        Me.btnSignalAdd.Location = New System.Drawing.Point(103, 207)
        Me.btnSignalAdd.Name = "btnSignalAdd"
        Me.btnSignalAdd.Size = New System.Drawing.Size(50, 25)
        Me.btnSignalAdd.TabIndex = 4
        Me.btnSignalAdd.Text = ">>"
        Me.btnSignalAdd.UseVisualStyleBackColor = True
        '
        'lstSignal
        '
        Me.lstSignal.FormattingEnabled = True
        Me.lstSignal.Location = New System.Drawing.Point(11, 101)
        Me.lstSignal.Name = "lstSignal"
        Me.lstSignal.Size = New System.Drawing.Size(90, 303)
        Me.lstSignal.TabIndex = 3
        '
        'lblSignal
        '
        Me.lblSignal.AutoSize = True
        Me.lblSignal.Location = New System.Drawing.Point(8, 71)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSignal.Size = New System.Drawing.Size(41, 13)
        Me.lblSignal.TabIndex = 2
        Me.lblSignal.Text = "Signals"
        '
        'cbo_publish
        '
        Me.cbo_publish.FormattingEnabled = True
        Me.cbo_publish.Location = New System.Drawing.Point(156, 30)
        Me.cbo_publish.Name = "cbo_publish"
        Me.cbo_publish.Size = New System.Drawing.Size(87, 21)
        Me.cbo_publish.TabIndex = 1
        '
        'lbl_publish
        '
        Me.lbl_publish.AutoSize = True
        Me.lbl_publish.Location = New System.Drawing.Point(8, 30)
        Me.lbl_publish.Name = "lbl_publish"
        Me.lbl_publish.Size = New System.Drawing.Size(68, 13)
        Me.lbl_publish.TabIndex = 0
        Me.lbl_publish.Text = "Published By"
        '
        'frm_info
        '
        Me.frm_info.Controls.Add(Me.btnFrmDel)
        Me.frm_info.Controls.Add(Me.lstFrmList)
        Me.frm_info.Controls.Add(Me.lbl_frmlist)
        Me.frm_info.Controls.Add(Me.btnFrmAdd)
        Me.frm_info.Controls.Add(Me.txtMaxft)
        Me.frm_info.Controls.Add(Me.lblMaxft)
        Me.frm_info.Controls.Add(Me.txtMinft)
        Me.frm_info.Controls.Add(Me.lblMinft)
        Me.frm_info.Controls.Add(Me.lblfrmft)
        Me.frm_info.Controls.Add(Me.txtClsnRslvr)
        Me.frm_info.Controls.Add(Me.lblClsnRslvr)
        Me.frm_info.Controls.Add(Me.txtEvtSPRDid)
        Me.frm_info.Controls.Add(Me.lblEvtSPRDid)
        Me.frm_info.Controls.Add(Me.cboFrmType)
        Me.frm_info.Controls.Add(Me.lblFrmType)
        Me.frm_info.Controls.Add(Me.cbo_size)
        Me.frm_info.Controls.Add(Me.lbl_frm_size)
        Me.frm_info.Controls.Add(Me.txt_msgid)
        Me.frm_info.Controls.Add(Me.lbl_frm_msgid)
        Me.frm_info.Controls.Add(Me.txtID)
        Me.frm_info.Controls.Add(Me.lbl_frm_ID)
        Me.frm_info.Controls.Add(Me.txtFrameName)
        Me.frm_info.Controls.Add(Me.lbl_frm_name)
        Me.frm_info.Location = New System.Drawing.Point(19, 13)
        Me.frm_info.Name = "frm_info"
        Me.frm_info.Size = New System.Drawing.Size(312, 417)
        Me.frm_info.TabIndex = 0
        Me.frm_info.TabStop = False
        Me.frm_info.Text = "Frame Information"
        '
        'btnFrmDel
        '
        Me.btnFrmDel.Location = New System.Drawing.Point(171, 331)
        Me.btnFrmDel.Name = "btnFrmDel"
        Me.btnFrmDel.Size = New System.Drawing.Size(70, 30)
        Me.btnFrmDel.TabIndex = 22
        Me.btnFrmDel.Text = "&Delete"
        Me.btnFrmDel.UseVisualStyleBackColor = True
        '
        'lstFrmList
        '
        Me.lstFrmList.FormattingEnabled = True
        Me.lstFrmList.Location = New System.Drawing.Point(12, 237)
        Me.lstFrmList.Name = "lstFrmList"
        Me.lstFrmList.Size = New System.Drawing.Size(115, 173)
        Me.lstFrmList.TabIndex = 21
        '
        'lbl_frmlist
        '
        Me.lbl_frmlist.AutoSize = True
        Me.lbl_frmlist.Location = New System.Drawing.Point(9, 216)
        Me.lbl_frmlist.Name = "lbl_frmlist"
        Me.lbl_frmlist.Size = New System.Drawing.Size(55, 13)
        Me.lbl_frmlist.TabIndex = 20
        Me.lbl_frmlist.Text = "Frame List"
        '
        'btnFrmAdd
        '
        Me.btnFrmAdd.Location = New System.Drawing.Point(171, 284)
        Me.btnFrmAdd.Name = "btnFrmAdd"
        Me.btnFrmAdd.Size = New System.Drawing.Size(70, 30)
        Me.btnFrmAdd.TabIndex = 19
        Me.btnFrmAdd.Text = "&Add"
        Me.btnFrmAdd.UseVisualStyleBackColor = True
        '
        'txtMaxft
        '
        Me.txtMaxft.Location = New System.Drawing.Point(214, 189)
        Me.txtMaxft.Name = "txtMaxft"
        Me.txtMaxft.Size = New System.Drawing.Size(88, 20)
        Me.txtMaxft.TabIndex = 18
        '
        'lblMaxft
        '
        Me.lblMaxft.AutoSize = True
        Me.lblMaxft.Location = New System.Drawing.Point(151, 193)
        Me.lblMaxft.Name = "lblMaxft"
        Me.lblMaxft.Size = New System.Drawing.Size(50, 13)
        Me.lblMaxft.TabIndex = 17
        Me.lblMaxft.Text = "MaxTime"
        '
        'txtMinft
        '
        Me.txtMinft.Location = New System.Drawing.Point(69, 189)
        Me.txtMinft.Name = "txtMinft"
        Me.txtMinft.Size = New System.Drawing.Size(76, 20)
        Me.txtMinft.TabIndex = 16
        '
        'lblMinft
        '
        Me.lblMinft.AutoSize = True
        Me.lblMinft.Location = New System.Drawing.Point(9, 192)
        Me.lblMinft.Name = "lblMinft"
        Me.lblMinft.Size = New System.Drawing.Size(47, 13)
        Me.lblMinft.TabIndex = 15
        Me.lblMinft.Text = "MinTime"
        '
        'lblfrmft
        '
        Me.lblfrmft.AutoSize = True
        Me.lblfrmft.Location = New System.Drawing.Point(9, 159)
        Me.lblfrmft.Name = "lblfrmft"
        Me.lblfrmft.Size = New System.Drawing.Size(123, 13)
        Me.lblfrmft.TabIndex = 14
        Me.lblfrmft.Text = "Frame Transfer Time(ms)"
        '
        'txtClsnRslvr
        '
        Me.txtClsnRslvr.Location = New System.Drawing.Point(151, 123)
        Me.txtClsnRslvr.Name = "txtClsnRslvr"
        Me.txtClsnRslvr.Size = New System.Drawing.Size(151, 20)
        Me.txtClsnRslvr.TabIndex = 13
        '
        'lblClsnRslvr
        '
        Me.lblClsnRslvr.AutoSize = True
        Me.lblClsnRslvr.Location = New System.Drawing.Point(9, 126)
        Me.lblClsnRslvr.Name = "lblClsnRslvr"
        Me.lblClsnRslvr.Size = New System.Drawing.Size(136, 13)
        Me.lblClsnRslvr.TabIndex = 12
        Me.lblClsnRslvr.Text = "Collision resolving schedule"
        '
        'txtEvtSPRDid
        '
        Me.txtEvtSPRDid.Location = New System.Drawing.Point(214, 87)
        Me.txtEvtSPRDid.Name = "txtEvtSPRDid"
        Me.txtEvtSPRDid.Size = New System.Drawing.Size(88, 20)
        Me.txtEvtSPRDid.TabIndex = 11
        '
        'lblEvtSPRDid
        '
        Me.lblEvtSPRDid.AutoSize = True
        Me.lblEvtSPRDid.Location = New System.Drawing.Point(148, 92)
        Me.lblEvtSPRDid.Name = "lblEvtSPRDid"
        Me.lblEvtSPRDid.Size = New System.Drawing.Size(55, 13)
        Me.lblEvtSPRDid.TabIndex = 10
        Me.lblEvtSPRDid.Text = "Frame IDs"
        '
        'cboFrmType
        '
        Me.cboFrmType.FormattingEnabled = True
        Me.cboFrmType.Location = New System.Drawing.Point(69, 86)
        Me.cboFrmType.Name = "cboFrmType"
        Me.cboFrmType.Size = New System.Drawing.Size(78, 21)
        Me.cboFrmType.TabIndex = 9
        '
        'lblFrmType
        '
        Me.lblFrmType.AutoSize = True
        Me.lblFrmType.Location = New System.Drawing.Point(9, 90)
        Me.lblFrmType.Name = "lblFrmType"
        Me.lblFrmType.Size = New System.Drawing.Size(63, 13)
        Me.lblFrmType.TabIndex = 8
        Me.lblFrmType.Text = "Frame Type"
        '
        'cbo_size
        '
        Me.cbo_size.FormattingEnabled = True
        Me.cbo_size.Location = New System.Drawing.Point(214, 57)
        Me.cbo_size.Name = "cbo_size"
        Me.cbo_size.Size = New System.Drawing.Size(88, 21)
        Me.cbo_size.TabIndex = 7
        '
        'lbl_frm_size
        '
        Me.lbl_frm_size.AutoSize = True
        Me.lbl_frm_size.Location = New System.Drawing.Point(148, 62)
        Me.lbl_frm_size.Name = "lbl_frm_size"
        Me.lbl_frm_size.Size = New System.Drawing.Size(62, 13)
        Me.lbl_frm_size.TabIndex = 6
        Me.lbl_frm_size.Text = "Size (Bytes)"
        '
        'txt_msgid
        '
        Me.txt_msgid.Location = New System.Drawing.Point(68, 57)
        Me.txt_msgid.Name = "txt_msgid"
        Me.txt_msgid.Size = New System.Drawing.Size(79, 20)
        Me.txt_msgid.TabIndex = 5
        '
        'lbl_frm_msgid
        '
        Me.lbl_frm_msgid.AutoSize = True
        Me.lbl_frm_msgid.Location = New System.Drawing.Point(9, 62)
        Me.lbl_frm_msgid.Name = "lbl_frm_msgid"
        Me.lbl_frm_msgid.Size = New System.Drawing.Size(64, 13)
        Me.lbl_frm_msgid.TabIndex = 4
        Me.lbl_frm_msgid.Text = "Message ID"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(214, 25)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(88, 20)
        Me.txtID.TabIndex = 3
        '
        'lbl_frm_ID
        '
        Me.lbl_frm_ID.AutoSize = True
        Me.lbl_frm_ID.Location = New System.Drawing.Point(148, 28)
        Me.lbl_frm_ID.Name = "lbl_frm_ID"
        Me.lbl_frm_ID.Size = New System.Drawing.Size(50, 13)
        Me.lbl_frm_ID.TabIndex = 2
        Me.lbl_frm_ID.Text = "Frame ID"
        '
        'txtFrameName
        '
        Me.txtFrameName.Location = New System.Drawing.Point(68, 25)
        Me.txtFrameName.Name = "txtFrameName"
        Me.txtFrameName.Size = New System.Drawing.Size(79, 20)
        Me.txtFrameName.TabIndex = 1
        '
        'lbl_frm_name
        '
        Me.lbl_frm_name.AutoSize = True
        Me.lbl_frm_name.Location = New System.Drawing.Point(9, 28)
        Me.lbl_frm_name.Name = "lbl_frm_name"
        Me.lbl_frm_name.Size = New System.Drawing.Size(35, 13)
        Me.lbl_frm_name.TabIndex = 0
        Me.lbl_frm_name.Text = "Name"
        '
        'Schedule
        '
        Me.Schedule.BackColor = System.Drawing.SystemColors.Control
        Me.Schedule.Controls.Add(Me.frmSchdLst)
        Me.Schedule.Controls.Add(Me.frmSchd)
        Me.Schedule.Controls.Add(Me.frmFrmLst)
        Me.Schedule.Location = New System.Drawing.Point(4, 22)
        Me.Schedule.Name = "Schedule"
        Me.Schedule.Size = New System.Drawing.Size(608, 438)
        Me.Schedule.TabIndex = 5
        Me.Schedule.Text = "Schedule"
        '
        'frmSchdLst
        '
        Me.frmSchdLst.Controls.Add(Me.btnSLDel)
        Me.frmSchdLst.Controls.Add(Me.btnSLAdd)
        Me.frmSchdLst.Controls.Add(Me.lstSLst)
        Me.frmSchdLst.Location = New System.Drawing.Point(439, 15)
        Me.frmSchdLst.Name = "frmSchdLst"
        Me.frmSchdLst.Size = New System.Drawing.Size(157, 409)
        Me.frmSchdLst.TabIndex = 2
        Me.frmSchdLst.TabStop = False
        Me.frmSchdLst.Text = "Schedule List"
        '
        'btnSLDel
        '
        Me.btnSLDel.Location = New System.Drawing.Point(94, 374)
        Me.btnSLDel.Name = "btnSLDel"
        Me.btnSLDel.Size = New System.Drawing.Size(50, 25)
        Me.btnSLDel.TabIndex = 2
        Me.btnSLDel.Text = "Delete"
        Me.btnSLDel.UseVisualStyleBackColor = True
        '
        'btnSLAdd
        '
        Me.btnSLAdd.Location = New System.Drawing.Point(16, 374)
        Me.btnSLAdd.Name = "btnSLAdd"
        Me.btnSLAdd.Size = New System.Drawing.Size(50, 25)
        Me.btnSLAdd.TabIndex = 1
        Me.btnSLAdd.Text = "Add"
        Me.btnSLAdd.UseVisualStyleBackColor = True
        '
        'lstSLst
        '
        Me.lstSLst.FormattingEnabled = True
        Me.lstSLst.Location = New System.Drawing.Point(11, 25)
        Me.lstSLst.Name = "lstSLst"
        Me.lstSLst.Size = New System.Drawing.Size(140, 342)
        Me.lstSLst.TabIndex = 0
        '
        'frmSchd
        '
        Me.frmSchd.Controls.Add(Me.btnSchdDel)
        Me.frmSchd.Controls.Add(Me.btnSchdAdd)
        Me.frmSchd.Controls.Add(Me.lstSchd)
        Me.frmSchd.Controls.Add(Me.txtSchd)
        Me.frmSchd.Controls.Add(Me.lblSchFrms)
        Me.frmSchd.Controls.Add(Me.lblSchName)
        Me.frmSchd.Location = New System.Drawing.Point(228, 15)
        Me.frmSchd.Name = "frmSchd"
        Me.frmSchd.Size = New System.Drawing.Size(196, 411)
        Me.frmSchd.TabIndex = 1
        Me.frmSchd.TabStop = False
        Me.frmSchd.Text = "Schedule"
        '
        'btnSchdDel
        '
        Me.btnSchdDel.Location = New System.Drawing.Point(109, 377)
        Me.btnSchdDel.Name = "btnSchdDel"
        Me.btnSchdDel.Size = New System.Drawing.Size(50, 25)
        Me.btnSchdDel.TabIndex = 5
        Me.btnSchdDel.Text = "Delete"
        Me.btnSchdDel.UseVisualStyleBackColor = True
        '
        'btnSchdAdd
        '
        Me.btnSchdAdd.Location = New System.Drawing.Point(36, 377)
        Me.btnSchdAdd.Name = "btnSchdAdd"
        Me.btnSchdAdd.Size = New System.Drawing.Size(50, 25)
        Me.btnSchdAdd.TabIndex = 4
        Me.btnSchdAdd.Text = "Add"
        Me.btnSchdAdd.UseVisualStyleBackColor = True
        '
        'lstSchd
        '
        Me.lstSchd.FormattingEnabled = True
        Me.lstSchd.Location = New System.Drawing.Point(23, 77)
        Me.lstSchd.Name = "lstSchd"
        Me.lstSchd.Size = New System.Drawing.Size(152, 290)
        Me.lstSchd.TabIndex = 3
        '
        'txtSchd
        '
        Me.txtSchd.Location = New System.Drawing.Point(102, 25)
        Me.txtSchd.Name = "txtSchd"
        Me.txtSchd.Size = New System.Drawing.Size(73, 20)
        Me.txtSchd.TabIndex = 2
        '
        'lblSchFrms
        '
        Me.lblSchFrms.AutoSize = True
        Me.lblSchFrms.Location = New System.Drawing.Point(20, 56)
        Me.lblSchFrms.Name = "lblSchFrms"
        Me.lblSchFrms.Size = New System.Drawing.Size(41, 13)
        Me.lblSchFrms.TabIndex = 1
        Me.lblSchFrms.Text = "Frames"
        '
        'lblSchName
        '
        Me.lblSchName.AutoSize = True
        Me.lblSchName.Location = New System.Drawing.Point(20, 28)
        Me.lblSchName.Name = "lblSchName"
        Me.lblSchName.Size = New System.Drawing.Size(83, 13)
        Me.lblSchName.TabIndex = 0
        Me.lblSchName.Text = "Schedule Name"
        '
        'frmFrmLst
        '
        Me.frmFrmLst.Controls.Add(Me.lstFrmLst)
        Me.frmFrmLst.Location = New System.Drawing.Point(16, 15)
        Me.frmFrmLst.Name = "frmFrmLst"
        Me.frmFrmLst.Size = New System.Drawing.Size(198, 409)
        Me.frmFrmLst.TabIndex = 0
        Me.frmFrmLst.TabStop = False
        Me.frmFrmLst.Text = "Frame List"
        '
        'lstFrmLst
        '
        Me.lstFrmLst.FormattingEnabled = True
        Me.lstFrmLst.Location = New System.Drawing.Point(21, 25)
        Me.lstFrmLst.Name = "lstFrmLst"
        Me.lstFrmLst.Size = New System.Drawing.Size(152, 342)
        Me.lstFrmLst.TabIndex = 0
        '
        'Notes
        '
        Me.Notes.BackColor = System.Drawing.SystemColors.Control
        Me.Notes.Controls.Add(Me.Button1)
        Me.Notes.Controls.Add(Me.txt_notes)
        Me.Notes.Controls.Add(Me.lbl_notes)
        Me.Notes.Location = New System.Drawing.Point(4, 22)
        Me.Notes.Name = "Notes"
        Me.Notes.Size = New System.Drawing.Size(608, 438)
        Me.Notes.TabIndex = 6
        Me.Notes.Text = "Notes"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(249, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(223, 29)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Generate LDF"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'txt_notes
        '
        Me.txt_notes.Location = New System.Drawing.Point(12, 45)
        Me.txt_notes.Name = "txt_notes"
        Me.txt_notes.Size = New System.Drawing.Size(588, 376)
        Me.txt_notes.TabIndex = 1
        Me.txt_notes.Text = ""
        '
        'lbl_notes
        '
        Me.lbl_notes.AutoSize = True
        Me.lbl_notes.Location = New System.Drawing.Point(9, 16)
        Me.lbl_notes.Name = "lbl_notes"
        Me.lbl_notes.Size = New System.Drawing.Size(64, 13)
        Me.lbl_notes.TabIndex = 0
        Me.lbl_notes.Text = "Insert Notes"
        '
        'opnFileDlg
        '
        Me.opnFileDlg.FileName = "Open LDF File"
        Me.opnFileDlg.Filter = "LDF files (*.ldf)|*.LDF|All files (*.*)|*.*"
        '
        'LIN_Configuration
        '
        Me.ClientSize = New System.Drawing.Size(627, 470)
        Me.Controls.Add(Me.tabLDF)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LIN_Configuration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LDF Configuration"
        Me.frmAttr.ResumeLayout(False)
        Me.frmAttr.PerformLayout()
        Me.tabLDF.ResumeLayout(False)
        Me.General.ResumeLayout(False)
        Me.frmLnote.ResumeLayout(False)
        Me.frmLnote.PerformLayout()
        Me.frmLcfc.ResumeLayout(False)
        Me.frmLcfc.PerformLayout()
        Me.frmLldfCH.ResumeLayout(False)
        Me.frmLldfCH.PerformLayout()
        Me.frmLMtr.ResumeLayout(False)
        Me.frmLMtr.PerformLayout()
        Me.frmLModes.ResumeLayout(False)
        Me.frmLModes.PerformLayout()
        Me.frmLldfile.ResumeLayout(False)
        Me.frmLldfile.PerformLayout()
        Me.Node.ResumeLayout(False)
        Me.frmLD.ResumeLayout(False)
        Me.frmLD.PerformLayout()
        Me.frmLnslvs.ResumeLayout(False)
        Me.frmLncf.ResumeLayout(False)
        Me.frmLncf.PerformLayout()
        Me.Signal.ResumeLayout(False)
        Me.frmLsignl.ResumeLayout(False)
        Me.frmLsignl.PerformLayout()
        Me.frmLsval.ResumeLayout(False)
        Me.frmLsval.PerformLayout()
        Me.frmSigList.ResumeLayout(False)
        Me.frmLssiginfo.ResumeLayout(False)
        Me.frmLssiginfo.PerformLayout()
        Me.Attributes.ResumeLayout(False)
        Me.frmNodeLst.ResumeLayout(False)
        Me.frmSigLst.ResumeLayout(False)
        Me.Frame.ResumeLayout(False)
        Me.frmSignalData.ResumeLayout(False)
        Me.frmSignalData.PerformLayout()
        Me.frm_info.ResumeLayout(False)
        Me.frm_info.PerformLayout()
        Me.Schedule.ResumeLayout(False)
        Me.frmSchdLst.ResumeLayout(False)
        Me.frmSchd.ResumeLayout(False)
        Me.frmSchd.PerformLayout()
        Me.frmFrmLst.ResumeLayout(False)
        Me.Notes.ResumeLayout(False)
        Me.Notes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
End Namespace
