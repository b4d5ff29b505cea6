' Holds the fixed user-facing text for a LIN configuration form: error messages, confirmation
' prompts and tooltip strings for its General, Node, Signal, Frame and Schedule pages. It also
' declares the form's control fields and a set of public integer keys and indices. There are no
' methods here. The strings are compile-time constants built only from literals, other constants
' in this class and vbNewLine, so every piece is fixed when the code is compiled. The key and
' index fields start at 0 and can be read or changed by any code that holds the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form
    Dim v As Vars


#Region "Constants"

    ' Error strings

    ' error while adding unique entry
    Public Const NAME_WHITESPACE As String = "Please enter a name for the entity."
    ''' <summary>
    ''' Shown when an ID entered for an event-triggered frame clashes with one already in use. It is
    ''' a Public Const, so other classes can reuse the text without creating the form.
    ''' </summary>
    Public Const EVENT_Trig_FRAME_ERROR As String = "The ID has already been used.Please use a different ID"
    ''' <summary>
    ''' Signal placement errors come in three kinds: this one for an offset already taken, then one
    ''' for a signal longer than the frame, then one for too little room left after the offset.
    ''' </summary>
    Public Const SIGNAL_OFFSET_IN_FRAME As String = "There is a signal in the offset already.This can't be overwritten"
    Public Const SIGNAL_EXCEEDS_FRAMELENGTH As String = "This signal size exceeds the frame size,This signal can't be placed"
    Public Const SIGNAL_OUT_OF_RANGE As String = "Not enough space is available at the signal offset."
    Public Const SAME_LIST_NAME As String = "Name already exists in the list.Enter a different name."
    ''' <summary>
    ''' Pairs with FRAME_ID below. An ID can be inside the stated 0 to 59 range and still be
    ''' rejected here if another frame already has it.
    ''' </summary>
    Public Const SAME_FRAME_ID As String = "Frame ID already exists in the list.Enter a different, valid frame ID."
    Public Const SAME_FRAME_PUBLISHER As String = "Please provide the frames from different Publishers."
    Public Const SAME_MESSAGE_ID As String = "Message ID already exists in the list.Enter a different, valid message ID."
    ''' <summary>
    ''' The "&amp;" joins are allowed inside a Const because vbNewLine is itself a constant. For
    ''' example, with a 5 ms time base, 10 ms passes the rule and 12 ms fails it.
    ''' </summary>
    Public Const TIMEBASE_ERROR As String = "The frame transfer time should be an exact multiple of Master Time base." & vbNewLine & _
                                            "Please re-enter the time."

    ''' <summary>
    ''' Unlike SAME_FRAME_ID, this covers an ID that must refer to a frame that already exists, such
    ''' as one typed into a list of frame IDs.
    ''' </summary>
    Public Const NON_EXISTENT_ID As String = "The ID doesn't exist.Enter an existing frame ID."

    'Code Generation Error
    Public Const CODE_GEN_ERROR As String = "The LIN cluster contains no nodes.NCF files can't be generated."

    ' Tooltip strings
    'Generals page
    Public Const INV_COMMA As String = """"
    ''' <summary>
    ''' INV_COMMA is one double-quote character, because the doubled quotes inside the literal
    ''' collapse to a single one. The brace constants below are spliced into
    ''' INITIAL_VALUE_TEMPLATE1.
    ''' </summary>
    Public Const CURLY_BRACE1 As String = "{"
    Public Const CURLY_BRACE2 As String = "}"
    ''' <summary>
    ''' The doubled quotes render as "{" and "}", each brace shown inside quotation marks.
    ''' </summary>
    Public Const CURLY_BRACES As String = """{"" and ""}"""
    ''' <summary>
    ''' This example sentence is also written out as a literal inside INITIAL_VALUE_TEMPLATE1 rather
    ''' than referencing this constant, so a wording change has to be made in both places. In the
    ''' example, 3 bytes are 24 bits, and {1,12,0} gives one value per byte.
    ''' </summary>
    Public Const INIT_EXAMPLE As String = "e.g., if the signal size is 3 bytes (24 bits), then initial value can be written as {1,12,0}"
    ''' <summary>
    ''' TEMPLATE0 asks for a single integer. TEMPLATE1 asks for a brace-enclosed array, so which one
    ''' is shown depends on the signal's kind.
    ''' </summary>
    Public Const INITIAL_VALUE_TEMPLATE0 As String = "The initial value should be an integer value. "
    Public Const INITIAL_VALUE_TEMPLATE1 As String = "The initial value should be an array of integer values, enclosed within """ & _
CURLY_BRACE1 & """ and """ & CURLY_BRACE2 & """" & vbNewLine & _
                                            "e.g., if the signal size is 3 bytes (24 bits), then initial value can be written as {1,12,0}"

    ' General Page
    ' Group LIN Configuration
    Public Const GEN_MASTER As String = "Master interface name"
    ''' <summary>
    ''' The time base is the unit that frame transfer times must be whole multiples of, as
    ''' TIMEBASE_ERROR and FRAME_MINMAX also state.
    ''' </summary>
    Public Const GEN_TB As String = "Time base for frame transfer time"
    Public Const GEN_JT As String = "Jitter for a frame transfer time"

    ' lnote
    Public Const GEN_LDF As String = "LIN GUI Configurator generates LDF file"

    'lmsglabel
    Public Const GEN_LDFNAME As String = "Enter the name of LDF file to be generated"

    ' command1
    Public Const GEN_LDFSEL As String = "Existing LIN LDF file can be selected here, spaces in file path are not allowed"

    ' lcboLinVer
    Public Const GEN_LINVER As String = "Select LIN protocol version. Default is 2.0"

    ' cboLinLang
    Public Const GEN_LINLANG As String = "Select LIN language. Default is 2.0"

    ' txtLinSpeed
    Public Const GEN_LINSPEED As String = "LIN Speed shall be in the range of 4.8 to 20.0 kbps"

    ' LIN Product ID
    ' txtSID
    Public Const GEN_SID As String = "Supplier ID ranges from 0 to 0x7FFF"

    ' txtFID
    Public Const GEN_FID As String = "Function ID ranges from 0 to 0xFFFF"

    ' txtvid
    Public Const GEN_VID As String = "Variant ID ranges from 0 to 0xFF"

    ' General
    Public Const GEN_LDFCHNAME As String = "Channel name for LDF configuration"

    'change of masterTime base
    Public Const GEN_CHANGEOFMASTERTIME As String = "Frame transfer time should be an exact multiple of Master Time Base. The newly Inserted Master Time Base" & vbNewLine & _
                                                    "violates this condition & this could result in change in Min & Max Frame Transfer time  for all Frames." & vbNewLine & _
                                                    "Do you want to Continue ?"

    'end Tool tip string

    'start  Tooltip for node
    'Node page
    'Group Node list
    Public Const NODE_NAME As String = "Node names should be unique in a LIN cluster"

    'txtLrmrk
    Public Const NODE_REMARK As String = "Node specific remarks can be added here"

    ' Group LIN Node Configuration
    Public Const NODE_NCF As String = "Option create NCF is to generate Node Configuration File"


    ''' <summary>
    ''' The NCF tooltips go with NODE_NCF: one for the name of a new file and one for choosing an
    ''' existing file.
    ''' </summary>
    Public Const NODE_NCFNAME As String = "Name of the NCF file to be generated"


    Public Const NODE_NCFSEL As String = "Select the existing NCF file"


    ''' <summary>
    ''' The NODE_BTNADD, SIGNAL_BTNADD, FRAME_BTNADD and SCH_BTNADD tooltips all tell the user to
    ''' add the item before configuring it on that page.
    ''' </summary>
    Public Const NODE_BTNADD As String = "Add the node name first and proceed to configurations"

    ''' <summary>
    ''' As with names, the NAD must be unique across the whole cluster, not just within one node's
    ''' settings.
    ''' </summary>
    Public Const NODE_NAD As String = "Node NAD shall be unique in a LIN cluster"
    ''' <summary>
    ''' Both operands of "+" are String, so "+" concatenates here even under Option Strict Off. A
    ''' non-string operand could make it try numeric addition instead.
    ''' </summary>
    Public Const NODE_P2MIN As String = "Minimum time between a master request frame and " + vbNewLine + _
                                            "the following slave response frame.Default 0 ms"

    ''' <summary>
    ''' This differs from NODE_P2MIN only in the stated default, 50 ms instead of 0 ms.
    ''' </summary>
    Public Const NODE_P2MIN_21 As String = "Minimum time between a master request frame and " + vbNewLine + _
                                            "the following slave response frame.Default 50 ms"

    ''' <summary>
    ''' The NODE_STMIN, NODE_N_As and NODE_N_Cr texts each give a time in ms with its default, which
    ''' is 1000 ms for N_As and N_Cr.
    ''' </summary>
    Public Const NODE_STMIN As String = "Minimum time between two slave response frames " + vbNewLine + _
                                            "in a multi-PDU response.Default 0 ms"

    'Node As
    Public Const NODE_N_As As String = "Time for transmission of the LIN frame (MRF or SRF) on the " + vbNewLine + _
                                            "transmitter side.Default 1000 ms"

    'Node Cr
    Public Const NODE_N_Cr As String = "Time until reception of the next Consecutive Frame (CF). " + vbNewLine + _
                                            "Default 1000 ms"

    'Node SSID
    Public Const NODE_SSID As String = "Select the SSID values " + vbNewLine + _
                                            "Default {0xb1,0xb2}"

    ''' <summary>
    ''' The upper bound 4095 equals 0xFFF, the largest value that fits in 12 bits.
    ''' </summary>
    Public Const NODE_MML As String = "Maximum message length value ranges from 1 to 4095 to be used in diagnostic messages"

    'end of Node Tool tips. 

    'start  Tooltip for Signal Page


    'Signal page
    'Start Signal info Group
    'cboLssigsize
    Public Const SIGNAL_OFFSET As String = "Selected signal size and offset shall not exceed the frame size " + vbNewLine + _
                                            "Scalar signal size may not cross more than one byte boundary" + vbNewLine + _
                                            "E.g. " + vbNewLine + _
                                            "  Signal size is 8 bits and offset is 8 --> correct" + vbNewLine + _
                                            "  Signal size is 10 bits and offset is 7 --> incorrect"

    ''' <summary>
    ''' Example: an 8-bit signal at offset 8 covers bits 8 to 15, all inside one byte. A 10-bit
    ''' signal at offset 7 covers bits 7 to 16, touching bytes 0, 1 and 2 and so crossing two byte
    ''' boundaries.
    ''' </summary>
    Public Const SIGNAL_SIZE As String = "Signal Size and offset shall be selected to fit in a Frame " + vbNewLine + _
                                             "Scalar signals shall not cross more than one byte boundary"


    ''' <summary>
    ''' Signal names must be unique in the whole cluster, not just within one frame.
    ''' </summary>
    Public Const SIGNAL_NAME As String = "Signal names should be unique in a LIN cluster"
    'optLssigS
    'optLssigBA
    Public Const SIGNAL_SCALAR As String = "Scalar signal size ranges from 1 to 16 bits"

    ''' <summary>
    ''' 1 to 8 bytes is 8 to 64 bits, against the 1 to 16 bits allowed for a scalar signal.
    ''' </summary>
    Public Const SIGNAL_BYTEARRAY As String = "Signal byte array ranges from 1 to 8 bytes"
    'end Signal Info Group

    'Start Publish interface for the signal group
    'cboLspub
    Public Const SIGNAL_PUBLISHER As String = "Select signal publisher interface"

    'lstLssub
    Public Const SIGNAL_SUBSCRIBERS As String = "Select signal subscriber interface/s"
    'end Publish interface for Signal group

    Public Const SIGNAL_BTNADD As String = "Add the signal first and proceed to configurations"

    ''' <summary>
    ''' Worded as a yes/no question. Agreeing may remove the signal from frames where the new size
    ''' or offset no longer fits.
    ''' </summary>
    Public Const SIGNAL_CHANGEINOFFSETSIZE As String = "The Signal already exists in one or more Frames. This change might not be acceptable" + vbNewLine + _
                                            "in one or more Frames, and could result in removal of Signal from Frame" + vbNewLine + _
                                            "Still would you like to Continue ?"

    ''' <summary>
    ''' A publisher change always removes the signal from its frames, not just where it no longer
    ''' fits.
    ''' </summary>
    Public Const SIGNAL_CHANGEINPUB As String = "The Signal already exists in one or more Frames. Change in Publisher will" + vbNewLine + _
                                            "result in removal of Signal from the Frame. Continue ?"




    'Start Frame Page Tool tips

    Public Const FRAME_NAME As String = "Frame names shall be unique in a LIN cluster"

    ''' <summary>
    ''' 0 to 59 allows 60 distinct frame IDs.
    ''' </summary>
    Public Const FRAME_ID As String = "Frame IDs are unique and ranges from 0 to 59"

    ''' <summary>
    ''' 0xFFFE is 65534, one below the 16-bit maximum 0xFFFF.
    ''' </summary>
    Public Const FRAME_MsgID As String = "Message IDs are unique and ranges from 0 to 0xFFFE"

    'cbo_size
    Public Const FRAME_SIZE As String = "Frame size shall be ranges from 1 to 8 bytes"


    'cboFrmType
    Public Const FRAME_TYPE As String = "Select frame type {Unconditional,Event Triggered,Sporadic}"

    'txtEvtSPRDid
    Public Const FRAME_EvtIDs As String = "Enter valid unconditional frame ids separated by commas"



    ''' <summary>
    ''' See NODE_BTNADD: all the pages' add-button tooltips share this "add first" wording.
    ''' </summary>
    Public Const FRAME_BTNADD As String = "Add the frame first and proceed to configurations"


    'cbo_publish
    Public Const FRAME_PUBLISHER As String = "Select the frame publisher"

    ''' <summary>
    ''' Only signals from the chosen publisher are offered. This matches SIGNAL_CHANGEINPUB, where
    ''' changing a publisher drops the signal from frames.
    ''' </summary>
    Public Const FRAME_SIGNALS As String = "Signals published by the selected interface, " + vbNewLine + _
                                            "select signals to add to the frame."

    ''' <summary>
    ''' Two tooltips for the same kind of button, chosen by frame type: the first for unconditional
    ''' frames, the second for event-triggered or sporadic frames, which carry no signals.
    ''' </summary>
    Public Const FRAME_BTNSIGe As String = "Add the selected signals to the unconditinal frame"
    Public Const FRAME_BTNSIGd As String = "No signals for event triggered/sporadic frame"

    'txtMinft

    'txtMaxft
    Public Const FRAME_MINMAX As String = "Frame transfer time shall be an exact multiple of master time base"
    'Frame to Event triggered/Sporadic

    Public Const FRAME_UNCD2EVNT As String = "This Frame may be configured along with some unconditional frames in schedules." + vbNewLine + _
                                            "If you configure any of those unconditional frames for this frame (Event Triggered/Sporadic)" + vbNewLine + _
                                            "This frame (Event Triggered/Sporadic) will be removed from those schedules(which already" + vbNewLine + _
                                            "configured with this frame as unconditional). Do you want to continue?"

    ''' <summary>
    ''' This text and FRAME_NOTAVALIDFID4EVNT below are identical, so editing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Const FRAME_NOTAVALIDFID As String = "Not a valid Frame ID - Each inserted Unconditional Frame ID should be from" + vbNewLine + _
                                                "different publisher with uniform size"

    Public Const FRAME_NOTAVALIDFID4EVNT As String = "Not a valid Frame ID - Each inserted Unconditional Frame ID should be from" + vbNewLine + _
                                                "different publisher with uniform size"

    ''' <summary>
    ''' The sporadic variant requires the listed unconditional frames to be published by the Master.
    ''' The event-triggered variant requires different publishers and uniform size instead.
    ''' </summary>
    Public Const FRAME_NOTAVALIDFID4SPRD As String = "Not a valid Frame ID - Each inserted Unconditional Frame ID should be from" + vbNewLine + _
                                               "Master (publisher)"


    'txtClsnRslvr

    Public Const FRAME_CLSNRSLVR As String = "Collision resolving schedule names shall be unique. The other unconditional" + vbNewLine + _
                                                "frames can be added to this Collision resolving schedule in the Schedule page."

    'end Frame Page ToolTips

    '|Start Schedule Page Tooltips
    Public Const SCH_NAME As String = "Scheduler names are unique in LIN cluster"

    ''' <summary>
    ''' See NODE_BTNADD for the shared "add first" wording.
    ''' </summary>
    Public Const SCH_BTNADD As String = "Add the scheduler first and proceed to configurations"

    ''' <summary>
    ''' SCH_BTNFRM, SCH_FRMLST and SCH_SCHEDULE describe moving a frame from the available list into
    ''' the selected scheduler's frame list.
    ''' </summary>
    Public Const SCH_BTNFRM As String = "Add the selected frame to the scheduler"

    Public Const SCH_FRMLST As String = "Select a frame to add to the scheduler"

    Public Const SCH_SCHEDULE As String = "Frames added to the selected scheduler"

    Public Const SCH_SCHLST As String = ""


    'end Scheduler Page

#End Region

#Region "Variables"


    ''' <summary>
    ''' A public Integer that starts at 0 until assigned, so any code holding the form can read or
    ''' overwrite it.
    ''' </summary>
    Public LIN_Scalar_Sig_ByteBound As Integer
#End Region

#Region " Windows Form Designer generated code "

	''' <summary>
	''' WithEvents lets Handles clauses attach event handlers to these controls. Assigning a new
	''' control to one of these fields moves the handlers from the old control to the new one.
	''' </summary>
	Public WithEvents frmAttr As System.Windows.Forms.GroupBox
	Public WithEvents btnFltStDel As System.Windows.Forms.Button
	Public WithEvents btnFltStAdd As System.Windows.Forms.Button
	Public WithEvents lstFltSt As System.Windows.Forms.ListBox
	Public WithEvents cboRspErr As System.Windows.Forms.ComboBox
	Public WithEvents lblFltSt As System.Windows.Forms.Label
	Public WithEvents lblRspErr As System.Windows.Forms.Label

	''' <summary>
	''' A TabControl whose pages include the General and Node TabPage fields declared below.
	''' </summary>
	Public WithEvents tabLDF As System.Windows.Forms.TabControl
    Public WithEvents General As System.Windows.Forms.TabPage
	Public WithEvents frmLnote As System.Windows.Forms.GroupBox
	Public WithEvents lblLnote As System.Windows.Forms.Label
	Public WithEvents frmLcfc As System.Windows.Forms.GroupBox
	Public WithEvents txtChName As System.Windows.Forms.TextBox
	Public WithEvents lblChName As System.Windows.Forms.Label
	Public WithEvents txtLspeed As System.Windows.Forms.TextBox
	Public WithEvents cboLlang As System.Windows.Forms.ComboBox
	Public WithEvents cboLPver As System.Windows.Forms.ComboBox
	Public WithEvents lblLspeed As System.Windows.Forms.Label
	Public WithEvents lblLlang As System.Windows.Forms.Label
	Public WithEvents lblLPver As System.Windows.Forms.Label
	Public WithEvents frmLldfCH As System.Windows.Forms.GroupBox
	Public WithEvents txtLhfile As System.Windows.Forms.TextBox
	Public WithEvents txtLcfile As System.Windows.Forms.TextBox
	Public WithEvents lblLhfile As System.Windows.Forms.Label
	Public WithEvents lblLcfile As System.Windows.Forms.Label
	Public WithEvents frmLMtr As System.Windows.Forms.GroupBox
	Public WithEvents txtLMjtr As System.Windows.Forms.TextBox
	Public WithEvents txtLMtb As System.Windows.Forms.TextBox
	Public WithEvents lblLMjtr As System.Windows.Forms.Label
	Public WithEvents lblLMtb As System.Windows.Forms.Label
	Public WithEvents frmLModes As System.Windows.Forms.GroupBox
	Public WithEvents txtLmaster As System.Windows.Forms.TextBox
	Public WithEvents lblLmaster As System.Windows.Forms.Label
	Public WithEvents frmLldfile As System.Windows.Forms.GroupBox
	Public WithEvents btnLldf As System.Windows.Forms.Button
	Public WithEvents txtLldf As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Two radio buttons declared side by side. Whether they act as one exclusive pair depends on
    ''' sharing a parent container, which is set outside these declarations.
    ''' </summary>
    Public WithEvents optLuser As System.Windows.Forms.RadioButton
    Public WithEvents optLdave As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' The Node page's controls follow, grouped under frmLD and frmLnslvs.
    ''' </summary>
    Public WithEvents Node As System.Windows.Forms.TabPage
	Public WithEvents frmLD As System.Windows.Forms.GroupBox
	Public WithEvents txtLN_Cr As System.Windows.Forms.TextBox
	Public WithEvents lblLN_Cr As System.Windows.Forms.Label
	Public WithEvents txtLN_As As System.Windows.Forms.TextBox
	Public WithEvents lblLN_As As System.Windows.Forms.Label
	Public WithEvents txtLstmin As System.Windows.Forms.TextBox
	Public WithEvents txtLp2min As System.Windows.Forms.TextBox
	Public WithEvents txtLnad As System.Windows.Forms.TextBox
	Public WithEvents lblLstmin As System.Windows.Forms.Label
	Public WithEvents lblLp2min As System.Windows.Forms.Label
	Public WithEvents lblLnad As System.Windows.Forms.Label

	Public WithEvents frmLnslvs As System.Windows.Forms.GroupBox

#End Region

#Region " Common Code "

    ''' <summary>
    ''' These public key fields all start at 0, so a 0 cannot be told apart from a key that was
    ''' never set.
    ''' </summary>
    Public NodKey As Integer
    Public ListNodeKey As Integer
    Public SigKey As Integer
    Public FrameKey As Integer
    Public ListFrameKey As Integer
    Public SchKey As Integer
    ''' <summary>
    ''' NodIndex and FrameIndex are indices kept beside the key fields. They also start at 0, which
    ''' can also be a valid first position.
    ''' </summary>
    Public NodIndex As Integer
    Public FrameIndex As Integer
    ''' <summary>
    ''' Declared Friend, unlike the Public controls above, so only code in the same assembly can
    ''' reach it. Its WithEvents still allows Handles clauses.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button


#End Region
End Class
End Namespace
