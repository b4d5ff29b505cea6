' Writes the C configuration header for a LIN driver from the key/value settings in a ProjectData
' object, reading each setting through r.v and writing text through the Visual Basic file-number
' API. ECUCFGGenerateH opens one output file and prints a banner and an include guard. It then
' prints a fixed sequence of blocks, each a C comment followed by one or more #define lines whose
' values come straight from r.v or from small derivations. Baud-rate values are computed inline
' for TLE9832 and handed to FDV_Calculation, which writes into the same open file, for most XC8xx
' devices. The protocol version stored in r is swapped for the node's own version while the file
' is written and put back before the file is closed. The Imports of System.Environment lets
' Environment.NewLine be written as plain NewLine throughout.
Imports System.Environment

Namespace LorreTec
Partial Public Class CodeGeneration

#Region "         GENERATE  ECU_CFG.H           "
    '******************************************************************************************
    ' Method      : ECUCFGGenerateH
    '
    ' Type        : FUNCTION
    '
    ' Usage       : ECUCFGGenerateH(r)
    '
    ' Returns     : True when the file has been written
    '
    ' Description : Function generates a ecu_cfg.h file.
    '
    ' Parameters  : r - project data
    '
    '
    Public Shared Function ECUCFGGenerateH(ByVal r As ProjectData) As Boolean

        ' Holds "1" or "0" for each feature-flag block and is overwritten by every such block, so
        ' its value only matters on the line right after it is set.
        Dim param1$
        ' Holds the last character of a timer setting, for example "2" from "T2". It is reused for
        ' the primary timer number, the secondary timer number and both interrupt-priority key
        ' names, so each use sets it again first.
        Dim TimerP$
        ' Location code for the four RAM-placement blocks. It is not reset between blocks, so a
        ' value that is neither "Internal" nor "External" repeats the code from the previous
        ' block, or 0 in the first block.
        Dim k%
        Dim SpeedText$
        ' Indent base for the generated text: Space(bg - 7) gives 8 spaces in the banner lines and
        ' Space(bg - 10) gives 5 spaces after the leading star in every documentation line.
        Dim bg As Integer

        ' Target baud rate in bit/s. It is shared by the TLE9832 divider search below and by
        ' FDV_Calculation, so both must be given the value set in the speed block.
        Dim BitRate As Integer
        ' Divider scaled by 13/8 minus one, used only as a limit test: a candidate is kept only
        ' while this stays below 256.
        Dim Bg13Bit As Integer
        Dim BgCandidate As Integer
        Dim CandidateBitRate As Double
        Dim DeviationPct As Double
        Dim LeastDeviation As Double
        ' Prescaler exponent written as _BAUD_BRPRE_VAL. The candidate rate uses 2 ^ PrescalerExp
        ' as a divisor, so each step up halves the clock fed to the divider.
        Dim PrescalerExp As Integer
        Dim SamplesPerBit As Integer
        Dim BGvalue As Integer

        ' Captures the version before any swap so it can be written back into r once the header is
        ' finished.
        Dim ProtocolVersionOld As Object
        ProtocolVersionOld = r.v("LIN_Protocol_Version")
        If r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name") Then            'Conditions to check cfg is generated for master
            ProtocolVersionOld = r.v("LIN_Protocol_Version")
            ' From here to the restore near the end, every read of LIN_Protocol_Version sees the
            ' node's version. That value drives the banner line, the LIN_V_2_1/LIN_V_2_0 choice
            ' and whether _TP_BUFF_SIZE is written.
            r.v("LIN_Protocol_Version") = GetNodeProtocolVersion(r)
        End If

        ' FreeFile returns a file number not yet in use. The same number goes to every Print, to
        ' FDV_Calculation and finally to FileClose, so the file stays open for the whole method.
        Dim c_s As Object = FreeFile()

        ' The default name is stored back into r, so the banner, the include guard, the closing
        ' #endif and any later reader of ECU_HFILE all see the same name.
        If r.v("ECU_HFILE") = "" Then r.v("ECU_HFILE") = "LIN_CFG.h"

        ' OpenMode.Output creates the file or empties an existing one. No separator is inserted
        ' between filePath and the name, so filePath has to carry one itself.
        FileOpen(c_s, filePath & r.v("ECU_HFILE"), OpenMode.Output)

        ' initialize fields 

        bg = 15
        ' Print adds no line end of its own. Each piece of text therefore begins with NewLine, so
        ' the file starts with an empty line and the last line has no trailing line end.
        Print(c_s, NewLine & FormatText(0, "", "", "/**" & "*".PadLeft(75, "*"c), 100))   'Print the header
        Print(c_s, NewLine & NewLine & FormatText(0, "", "", "**" & Space(bg - 7) & "File       :  " & r.v("ECU_HFILE"), 40))
        Print(c_s, NewLine & NewLine & FormatText(0, "", "", "**" & Space(bg - 7) & "Controller :  " & r.v("DeviceName"), 100))
        Print(c_s, NewLine & NewLine & FormatText(0, "", "", "**" & Space(bg - 7) & "LIN Version :  " & r.v("LIN_Protocol_Version"), 100))
        Print(c_s, NewLine & NewLine & FormatText(0, "", "", "**" & Space(bg - 7) & "Description:  LIN Configuration File for the defined LIN cluster", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "**" & "*".PadLeft(75, "*"c) & "/", 100))

        Print(c_s, NewLine & "")
        ' The guard name is StripExtension of the file name followed by _H. The same expression is
        ' used again on the #endif line, so the three stay in step when ECU_HFILE changes.
        Print(c_s, NewLine & "#ifndef " & StripExtension(r.v("ECU_HFILE")) & "_H")
        Print(c_s, NewLine & "#define " & StripExtension(r.v("ECU_HFILE")) & "_H")

        Print(c_s, NewLine & "")

        'Start of API Doc
        Print(c_s, NewLine & "/*@doc API*/")
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & "/* @Topic LIN driver configuration parameters */")
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def Controller", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        ' Maps pairs or single device names to a family macro. Any other name, for example
        ' TLE9832, writes no _DEVICE line, though the comment block above it is still printed.
        If r.v("DeviceName") = "XC836" Or r.v("DeviceName") = "XC835" Then
            Print(c_s, NewLine & "#define _DEVICE _XC83X")
        ElseIf r.v("DeviceName") = "XC824" Or r.v("DeviceName") = "XC822" Then
            Print(c_s, NewLine & "#define _DEVICE _XC82X")
        ElseIf r.v("DeviceName") = "XC878" Or r.v("DeviceName") = "XC874" Then
            Print(c_s, NewLine & "#define _DEVICE _XC87X")
        ElseIf r.v("DeviceName") = "XC866" Then
            Print(c_s, NewLine & "#define _DEVICE _XC86X")
        ElseIf r.v("DeviceName") = "XC886" Then
            Print(c_s, NewLine & "#define _DEVICE _XC88X")
        End If

        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def LIN_V_2_1/0 |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This defines LIN specification version", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Only the exact text "2.1" selects LIN_V_2_1. Every other value, an empty one included,
        ' falls to LIN_V_2_0.
        If r.v("LIN_Protocol_Version") = "2.1" Then
            Print(c_s, NewLine & "#define LIN_V_2_1")
        Else
            Print(c_s, NewLine & "#define LIN_V_2_0")
        End If

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC_MASTER |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "The following defines are used to select the mode of interface.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "[Master/Slave] Only one definition shall be selected.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Use the following defines to select the interface mode", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "#define _IFC_MASTER --> Interface is master", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "#define _IFC_SLAVE  --> Interface is slave", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note:", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Interface can either be master or slave but not both.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' UCase builds the macro name, so "Slave" gives _IFC_SLAVE and "Master" gives _IFC_MASTER.
        ' The trailing C comment keeps the original spelling. An empty mode gives a bare "#define
        ' _IFC_".
        Print(c_s, NewLine & "#define _IFC_" & UCase(r.v("LIN_if0mode")) & " /* Interface is " & r.v("LIN_if0mode") & "*/")

        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC_PRIM_TMR_NUM |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Primary timer number (T0/T1/T2).", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Slave may use the T2 timer as the primary timer", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "automatic detection of LIN break and sync fields by using T2 timer.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Master shall use T0/T1 timer as the primary timer to schedule the frame IDs", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "as defined in scheduler table.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    0 --> Timer T0;  1 --> Timer T1;    2 --> Timer T2.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' With no primary timer set, no _IFC_PRIM_TMR_NUM line is written. Otherwise only the last
        ' non-blank character is kept, so "T1" and "1" both give 1.
        If r.v("LIN_if0timerp") <> "" Then
            TimerP = Right(Trim(CStr(r.v("LIN_if0timerp"))), 1)
            Print(c_s, NewLine & "#define _IFC_PRIM_TMR_NUM                    " & TimerP)
        End If
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC_SCND_TMR_NUM |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Secondary timer number (T0/T1).", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Slave may use the T0/T1 timer to detect idle bus time there by to enter into", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "sleep state. Slave uses secondary timer to send the successive wakeup symbols.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Master shall not use secondary timer.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note :", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This timer will be used only incase of _WKUP_SLP_SPRT or _FEATURES defined.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    0 --> Timer T0;  1 --> Timer T1.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Unlike the primary timer, the secondary timer is trimmed before the empty test and
        ' always produces a define, with 0 when nothing is set.
        If Trim(r.v("LIN_if0timers")) <> "" Then
            TimerP = Right(Trim(CStr(r.v("LIN_if0timers"))), 1)
            Print(c_s, NewLine & "#define _IFC_SCND_TMR_NUM                    " & TimerP)
        Else
            Print(c_s, NewLine & "#define _IFC_SCND_TMR_NUM                    " & CStr(0))
        End If


        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _EVNT_SPRDC_FRM_SPRT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This define enable the support for event triggered and sporadic frames. Basic", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "slave would not provide this functionality. If this feature disabled", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "supporting APIs are may not available in LLD header and c source files.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Each flag is converted to Boolean by the If. True writes 1 and anything false writes 0.
        ' The next four blocks follow the same pattern with LIN_EWKUP, LIN_ERDWR, LIN_EDGNST,
        ' LIN_ELLDFID and LIN_ECERT.
        If r.v("LIN_EEVENT") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _EVNT_SPRDC_FRM_SPRT                 " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _WKUP_SLP_SPRT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This define enable the support for sleep, wakeup signals and requests.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Basic slave would not provide this functionality. If this feature disabled", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "supporting APIs are may not available in LLD header and c source files and", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "corresponding optional timer will not be used by LLD in slave.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        If r.v("LIN_EWKUP") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _WKUP_SLP_SPRT                       " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _SIG_RDWR_FUNC_SPRT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This definition enable the functionality of reading and writing of signal", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "information from/to teh frame data buffer (e.g. l_bool_rd, l_bool_wr,", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "l_u8_rd and l_u8_wr etc ..). This functionality automatically enabled", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "incase _FEATURES functionality is enabled. To read and write full", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "frame data teh application can use LIN_frame_rd and LIN_frame_wr APIs without", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "enabling this feature this will results less code size.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        If r.v("LIN_ERDWR") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _SIG_RDWR_FUNC_SPRT                  " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DGNSTC_FRM_SPRT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This definition enable the functionality of publishing and subscrption to", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "master request and slave response frames. If this feature disabled", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "supporting APIs are may not available in LLD header and c source files.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        If r.v("LIN_EDGNST") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _DGNSTC_FRM_SPRT                     " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DGNSTC_ASGN_FRM_SPRT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This definition enable the functionality of Changing the current frame id to", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "the the requested frame ID based on message ID. The request is made by application.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This feature increses data size changing the constant definitions to normal data.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note:", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is effective only  when _DGNSTC_FRM_SPRT or _FEATURES.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This feature has to be enabled to make the effect.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        If r.v("LIN_ELLDFID") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _DGNSTC_ASGN_FRM_SPRT                " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _FEATURES |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This enables the slave/master with full functionality supporting all features", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "of LIN v2.0 protocol specification. The individual feature disabling wouldn't", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "effect the specific functional support by the LLD, means this option have more", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "priority than individual configuration option.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' LIN_ECERT is read again further down. Together with LIN_EDGNST it decides whether the
        ' diagnostic buffer sizes are written from settings or as 0.
        If r.v("LIN_ECERT") Then
            param1 = "1"
        Else
            param1 = "0"
        End If
        Print(c_s, NewLine & "#define _FEATURES                            " & param1)
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "@def PRPL_FREQ |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "define the peripheral frequency, this value is used to derive the baud rate", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "values for UART and input frequency for timers.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' MAIN_FCLK is taken as MHz and scaled to Hz, then padded to at least eight digits. For
        ' example, 24 gives 24000000 and 26.67 gives 26670000.
        Print(c_s, NewLine & "#define PRPL_FREQ                                   " & Format((r.v("MAIN_FCLK") * 1000000), "00000000"))
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@define  _UART_[R/T]XD0 |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "define the following configurations for the usage of receive and tranmsit", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "port pins by UART peripheral", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "#define _UART_RXD0 / _UART_RXD1 and", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "#define _UART_TXD0 / _UART_TXD1", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' The setting is one-based while the macro suffix is zero-based: 1 gives _UART_RXD0 and 2
        ' gives _UART_RXD1. Subtraction binds tighter than &, so the number is reduced before it
        ' is joined. A value of 0 or below writes no line.
        If r.v("LIN_UARTRx") > 0 Then
            Print(c_s, NewLine & "#define _UART_RXD" & r.v("LIN_UARTRx") - 1)
        End If
        If r.v("LIN_UARTTx") > 0 Then
            Print(c_s, NewLine & "#define _UART_TXD" & r.v("LIN_UARTTx") - 1)
        End If
        Print(c_s, NewLine & "")
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _TMR_BASE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is used as a base to reduce the number of timer overflow per timebase value", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "_SCHD_TIME_BASE defined in LDF file. It is closely dependent on timer module", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "frequency. It is advisable multiple integral of this value equal to time base", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "defined in LDF file. e.g. _SCHD_TIME_BASE = 1 *  _TMR_BASE", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Range: 0.075us to 4.9ms (system freq --> 80Mhz)", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note: Configure this value to the integral value without decimal points", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "then  LIN_frm_base[x].frm_data API shall not used by LLD.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Written exactly as stored, with no range check or unit conversion.
        Print(c_s, NewLine & "#define _TMR_BASE                            " & r.v("LIN_TimeBase"))
        Print(c_s, NewLine & "")

        ' LIN_Speed is in kbit/s. BitRate is in bit/s, for both baud-rate paths, e.g.
        ' 19.2 gives 19200. Val reads the text after a comma is swapped for a dot, so "19.2" and
        ' "19,2" give the same on any culture.
        BitRate = 0
        ' CInt rounds to the nearest integer, so a product such as 19.2 * 1000 that lands a hair
        ' off 19200 in floating point still gives 19200. Val stops at the first character it
        ' cannot read, so "19.2 kbit" reads as 19.2.
        If (Val(Replace(r.v("LIN_Speed"), ",", ".")) >= 4.8 And Val(Replace(r.v("LIN_Speed"), ",", ".")) <= 20) Then
            BitRate = CInt(Val(Replace(r.v("LIN_Speed"), ",", ".")) * 1000)
        Else
            ' Outside 4.8 to 20 the value goes through text as well: 2.4 gives 2400. A speed of 0
            ' leaves BitRate at 0, and the TLE9832 search divides by it.
            SpeedText = CStr(r.v("LIN_Speed"))
            SpeedText = Replace(SpeedText, ",", ".")
            BitRate = CInt(Val(SpeedText) * 1000)
        End If

        ' TLE9832 only: tries prescaler exponent jj from 0 to 5 with 16 samples per bit and keeps
        ' the 8-bit divider whose baud rate deviates least from BitRate. Example with MAIN_FCLK 24
        ' and 19200 bit/s: jj 0 gives divider 77 and 19230.7692 bit/s, a 0.1603 percent deviation.
        ' jj 1 gives divider 38 with the same deviation. jj 2 gives divider 19 and 18750 bit/s,
        ' about 2.34 percent. So PrescalerExp 0 and BGvalue 77 are written.
        If r.v("DeviceName") = "TLE9832" Then
            ' Sixteen samples per bit are built into every candidate rate below. Changing this
            ' value changes every divider the search can produce.
            SamplesPerBit = 16
            ' LeastDeviation starts at 100 percent, so only deviations below 100 can be taken. If
            ' no jj qualifies, PrescalerExp and BGvalue keep 0 and 0 is written for both.
            LeastDeviation = 100
            BGvalue = 0
            BgCandidate = 0
            Bg13Bit = 0
            ' A second example at 24 MHz and 2400 bit/s: jj 0 gives 624 and jj 1 gives 311, both
            ' above 255. jj 2 gives 155, a 13-bit value of 251 and 2403.846 bit/s, a 0.1603
            ' percent deviation, and it is kept. jj 3 gives 77 with the same deviation, which does
            ' not replace it.
            For jj As Integer = 0 To 5
                ' Math.Round rounds halves to even by default. The quotient 78.125 for 19200 bit/s
                ' at 24 MHz rounds to 78 and gives 77, while a quotient of 312.5 rounds to 312 and
                ' gives 311.
                BgCandidate = (Math.Round((r.v("MAIN_FCLK") * 1000000) / ((SamplesPerBit * BitRate) * 2 ^ (jj))) - 1)
                ' The 8-bit test alone drops the large dividers that low exponents produce at slow
                ' bit rates. The 13-bit test below narrows the usable range further.
                If BgCandidate <= 255 Then
                    ' For 77 at jj 0 this is 24000000 / (16 * 78) = 19230.769...
                    CandidateBitRate = ((r.v("MAIN_FCLK") * 1000000) / (SamplesPerBit * 2 ^ (jj) * (BgCandidate + 1)))
                    ' Rounded to four decimals. The subtraction turns the four-decimal text back into a
                    ' Double. 19230.7692 against 19200 gives 0.1603.
                    DeviationPct = CDbl(Format((Format(CandidateBitRate, "0.0000") - BitRate) / BitRate * 100, "0.0000"))

                    ' The result is rounded to an Integer on assignment. Divider 157 gives
                    ' 254.125, which becomes 254 and passes. Divider 158 gives 255.75, which
                    ' becomes 256 and fails, so 157 is the largest divider that can be chosen.
                    Bg13Bit = (((BgCandidate * 13) / 8) - 1)
                    ' Taking the absolute value treats a rate that is too fast and one that is too
                    ' slow alike, so only the size of the error competes.
                    If DeviationPct < 0 Then DeviationPct = DeviationPct * -1
                    ' The comparison is strict, so a later exponent with an equal deviation never
                    ' replaces an earlier one. In the 19200 example jj 1 ties with jj 0 and the
                    ' lower exponent is kept.
                    If (LeastDeviation > DeviationPct And Bg13Bit < 256) Then
                        LeastDeviation = DeviationPct
                        BGvalue = BgCandidate
                        PrescalerExp = jj
                    End If
                End If

            Next
            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _BAUD_BRPRE_VAL |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This value is used to divide the system frequency before providing to UART module.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "For Master, The value selection condition: 13bit BG value shall not exceed 255.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            ' Written as the decimal exponent itself, not as the power of two it stands for.
            Print(c_s, NewLine & "#define _BAUD_BRPRE_VAL                      " & PrescalerExp)
            Print(c_s, NewLine & "")
            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _8BIT_BG_VAL |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This BG value is used to derive the required baudrate and program BG register.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "The value selection based on Minimum deviation and 13bit BG value overflow(BG < 256).", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            ' The divider goes through FormatTextOutput with the H2 code, while the prescaler
            ' above is written as plain decimal.
            Print(c_s, NewLine & "#define _8BIT_BG_VAL                         " & FormatTextOutput(BGvalue, "H2"))
            Print(c_s, NewLine & "")
        End If


        ' XC866 and TLE9832 are not in this list, so no FDV_Calculation output appears for them.
        ' FDV_Calculation writes to the open file number at this exact position, between the baud
        ' block and the diagnostic buffer blocks, using the BitRate derived above.
        If r.v("DeviceName") = "XC836" Or r.v("DeviceName") = "XC835" Or r.v("DeviceName") = "XC824" Or r.v("DeviceName") = "XC822" Or r.v("DeviceName") = "XC878" Or r.v("DeviceName") = "XC874" Or r.v("DeviceName") = "XC886" Then
            FDV_Calculation(c_s, r, BitRate)
        End If


        ' Generation of _DGNSTC_TBUFF_SZ parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DGNSTC_TBUFF_SZ |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is an array of diagnostic transmit buffers. Each buffer will occupies 8", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "bytes of data. The application writes the desired diagnostic transmit data to", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "these buffers and the LLD transmits the data.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note: This configuration is effective only when the diagnostic/full driver", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "      support is enabled.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        'Checking compatibility for ram based on memory type
        If r.v("LIN_EDGNST") = True Or r.v("LIN_ECERT") = True Then
            ' The size is copied from LIN_diagnosticTB without a range check.
            Print(c_s, NewLine & "#define _DGNSTC_TBUFF_SZ                     " & r.v("LIN_diagnosticTB"))
        Else
            Print(c_s, NewLine & "#define _DGNSTC_TBUFF_SZ                     0")
        End If

        Print(c_s, NewLine & "")

        ' Generation of _DGNSTC_RBUFF_SZ parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DGNSTC_RBUFF_SZ |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is an array of diagnostic receive buffers. Each buffer occupies", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "8 bytes of data. The application reads the diagnostic received data from these", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "buffers and the LLD stores the received diagnostic data in these buffers.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note: This configuration is effective only when the diagnostic/full driver", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "      support is enabled.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        'Checking compatibility for ram based on memory type
        If r.v("LIN_EDGNST") = True Or r.v("LIN_ECERT") = True Then
            Print(c_s, NewLine & "#define _DGNSTC_RBUFF_SZ                     " & r.v("LIN_diagnosticRB"))
        Else
            Print(c_s, NewLine & "#define _DGNSTC_RBUFF_SZ                     0")
        End If

        Print(c_s, NewLine & "")

        ' Generation of _DGNSTC_FRM_BUF_LOC_TYPE parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DGNSTC_FRM_BUF_LOC_TYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "All The diagnostic frame data shall be placed either into internal/external", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "RAM depend upon the configuration as follows.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    1 --> internal RAM      2 --> external RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' "Internal" gives 1 and "External" gives 2. The comparison is case-sensitive under the
        ' default Option Compare Binary, so "internal" matches neither and leaves k% as it was.
        If r.v("LIN_DBDFRM") = "Internal" Then
            k% = 1
        ElseIf r.v("LIN_DBDFRM") = "External" Then
            k% = 2
        End If
        Print(c_s, NewLine & "#define _DGNSTC_FRM_BUF_LOC_TYPE             " & CStr(k%))
        Print(c_s, NewLine & "")

        ' Generation of _SYS_FRM_BUF_LOC_TYPE parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _SYS_FRM_BUF_LOC_TYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "All The frame data shall be placed either into internal/external RAM", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "depend upon the configuration as follows.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    1 --> internal RAM      2 --> external RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        If r.v("LIN_DBSFRM") = "Internal" Then
            k% = 1
        ElseIf r.v("LIN_DBSFRM") = "External" Then
            k% = 2
        End If
        Print(c_s, NewLine & "#define _SYS_FRM_BUF_LOC_TYPE                " & CStr(k%))
        Print(c_s, NewLine & "")

        ' Generation of _DATA_UPDT_FLG_LOC_TYPE parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DATA_UPDT_FLG_LOC_TYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Each frame maintaing flag to indicate the status (used/not used by ", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "application or LLD) of data. By using following configuration the flag status", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "API placed into either external/internal RAM. This is useful to adjust the", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "internal and external as per the application requirements.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    1 --> internal RAM      2 --> external RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        If r.v("LIN_DBDUPD") = "Internal" Then
            k% = 1
        ElseIf r.v("LIN_DBDUPD") = "External" Then
            k% = 2
        End If
        Print(c_s, NewLine & "#define _DATA_UPDT_FLG_LOC_TYPE              " & CStr(k%))
        Print(c_s, NewLine & "")

        ' Generation of _DATA_USG_FLG_LOC_TYPE parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DATA_USG_FLG_LOC_TYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Each frame maintaing flag to indicate that teh data is used by LLD. So", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "the application has to wait to update the particular frame data. By using", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "following configuration the flag status API placed into either external/internal RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is useful to adjust the internal and external as per the application requirements. ", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    1 --> internal RAM      2 --> external RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        If r.v("LIN_DBDUSG") = "Internal" Then
            k% = 1
        ElseIf r.v("LIN_DBDUSG") = "External" Then
            k% = 2
        End If
        Print(c_s, NewLine & "#define _DATA_USG_FLG_LOC_TYPE               " & CStr(k%))
        Print(c_s, NewLine & "")

        ' Generation of _DATA_OVF_FLG_LOC_TYPE parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _DATA_OVF_FLG_LOC_TYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Each frame maintaing flag to indicate that the data been overwritten by LLD.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "By using following configuration the flag status API placed into either", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "external/internal RAM. This is useful to adjust the internal and external", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "as per the application requirements.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "    1 --> internal RAM      2 --> external RAM.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))

        If r.v("LIN_DBDOVF") = "Internal" Then
            k% = 1
        ElseIf r.v("LIN_DBDOVF") = "External" Then
            k% = 2
        End If
        Print(c_s, NewLine & "#define _DATA_OVF_FLG_LOC_TYPE               " & CStr(k%))
        Print(c_s, NewLine & "")

        ' Generation of _UART_INT_PRTY parameter

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _UART_INT_PRTY |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "UART peripheral receive interrupt priority ranges from 0 to 3.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Combines the high and low priority bits as high * 2 + low. For example, IPH_PSH 1 and
        ' IP_PS 0 give 2, which keeps the value within 0 to 3 while both bits are 0 or 1.
        ' Multiplication and addition bind tighter than &, so the sum is joined as one number.
        Print(c_s, NewLine & "#define _UART_INT_PRTY                     " & r.v("IPH_PSH") * 2 + r.v("IP_PS"))
        Print(c_s, NewLine & "")

        ' The priority key names are built from the timer digit, so timer "T2" reads IPH_PT2H and
        ' IP_PT2. Both keys must exist for whichever digit is configured.
        If r.v("LIN_if0timerp") <> "" Then
            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC_PRM_TMR_INT_PRTY |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Primary timer interrupt priority, ranges from 0 to 3.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Slave uses T2 as primary timer for autobaud detection and frame timeouts.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Master used T0/T1 timer as the primary timer for frame scheduling.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            TimerP = Right(Trim(CStr(r.v("LIN_if0timerp"))), 1)
            Print(c_s, NewLine & "#define _IFC_PRM_TMR_INT_PRTY              " & r.v("IPH_PT" & TimerP & "H") * 2 + r.v("IP_PT" & TimerP))
            Print(c_s, NewLine & "")
        End If
        ' Written only when the mode is exactly "Slave" and a secondary timer is set. This test
        ' does not trim, so a secondary timer made only of spaces skips this block even though it
        ' also passed the trimmed test above.
        If r.v("LIN_if0mode") = "Slave" And r.v("LIN_if0timers") <> "" Then
            ' Generation of _IFC_SCND_TMR_INT_PRTY parameter
            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC_SCND_TMR_INT_PRTY |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Secondary timer interrupt priority, ranges from 0 to 3.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Slave uses T0/T1 and master uses T2 as secondary timer to send successive", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "wakeup frames.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            TimerP = Right(Trim(CStr(r.v("LIN_if0timers"))), 1)
            Print(c_s, NewLine & "#define _IFC_SCND_TMR_INT_PRTY             " & r.v("IPH_PT" & TimerP & "H") * 2 + r.v("IP_PT" & TimerP))
            Print(c_s, NewLine & "")
        End If
        ' Generation of _SCU_BCON_BGSEL parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _SCU_BCON_BGSEL |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "BCON_BGSEL value depend on system frequency. Refer user manual for more detail.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' The value 0xC0 is fixed and does not follow MAIN_FCLK, even though the comment printed
        ' above ties it to the system frequency.
        Print(c_s, NewLine & "#define _SCU_BCON_BGSEL                      0xC0")
        Print(c_s, NewLine & "")

        ' Generation of _DUMMY_DATA_VAL parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "@def _DUMMY_DATA_VAL |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "This value will be used by publisher to respond to master header incase", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "for the particular frame no updated data available in frame data buffer.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "* " & Space(bg - 10) & "Range 0x00 to 0xFF.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Copied as stored. The documented range of 0x00 to 0xFF is not checked here.
        Print(c_s, NewLine & "#define _DUMMY_DATA_VAL                      " & r.v("LIN_Dummy"))
        Print(c_s, NewLine & "")

        ' Generation of IFC0_NAD parameter
        If r.v("LIN_if0NAD") <> "" Then

            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _IFC_NAD |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Interface Node Diagnostic Address value ranges from 1 to 126.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            'Following conditions is to avoid the repeatation of logical slave cfg in slave json file in case it is connected to master n/w
            'Master Nad is generated
            If r.v("LIN_GEN_LDF") = 1 Then
                If r.v("LIN_LIF0Nn") = r.v("LIN_Slave0_Name") Then
                    Print(c_s, NewLine & "#define _IFC_NAD                              " & r.v("LIN_LIf0NAD") & "  /*Value in one byte*/")
                ElseIf r.v("LIN_LIF0Nn") <> "" Then                         'Checking logical slave name with available slave node name & generate respective parameters
                    ' Slave0 is handled by the branch above, so the search covers Slave1 through
                    ' Slave(Node_Cnt - 1). Each name match prints a line and no match prints
                    ' nothing. With Node_Cnt 1 the loop runs no times.
                    For ano As Integer = 1 To (r.v("Node_Cnt") - 1)
                        If (r.v("LIN_LIF0Nn") = r.v("LIN_Slave" & ano & "_Name")) Then
                            Print(c_s, NewLine & "#define _IFC_NAD                              " & r.v("LIN_Slave" & ano & "_NAD") & "  /*Value in one byte*/")
                        End If
                    Next
                End If
            ElseIf r.v("LIN_GEN_LDF") = 2 Then          'Slave NAd is generated
                Print(c_s, NewLine & "#define _IFC_NAD                             " & r.v("LIN_LIf0NAD") & "  /*Value in one byte*/")
            End If
            Print(c_s, NewLine & "")
        End If

        ' Generation of _IFC_NAC parameter
        If r.v("LIN_NAC") <> "" Then

            ' Like the NAD block, the comment and define are both skipped when LIN_NAC is empty.
            Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _IFC_NAC |", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Interface NAC value ranges from 0 to 255.", 100))
            Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
            Print(c_s, NewLine & "#define _IFC_NAC                             " & r.v("LIN_NAC") & "  /*Value in one byte*/")
            Print(c_s, NewLine & "")
        End If
        ' Generation of _IFCx[0-1]_RESP_ERR_FRM_NUM parameter

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFCx[0-1]_RESP_ERR_FRM_NUM |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is used to set a response error bit in the corresponding frame.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "LLD will set the response error bit in case of an unsuccesful", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "transmittal/receival of frame data, and accordingly the information", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "update flag also will be set.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "Note: Macro value of -1 indicates that the corresponding interface", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "      has not set the response frame error bit.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Copied as stored. The printed note gives -1 the meaning that no response error bit is
        ' set, so that value has to arrive already in LIN_LIf0REF.
        Print(c_s, NewLine & "#define _IFC_RESP_ERR_FRM_NUM                " & r.v("LIN_LIf0REF"))
        Print(c_s, NewLine & "")

        ' Generation of _IFC0_RESP_ERR_FRM_BIT_LOC parameter

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def _IFC0_RESP_ERR_FRM_BIT_LOC |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This represents the bit location in the response error frame.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "LLD will set this bit on an unsuccessful transmittal or", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "receival of frame data. This information is used by the master", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "interface for diagnostic purposes.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' No empty line follows this define, so the supplier ID comment block starts on the very
        ' next line of the output.
        Print(c_s, NewLine & "#define _IFC_RESP_ERR_FRM_BIT_LOC            " & r.v("LIN_LIf0REFbl"))

        ' Generation of _SUPPLIER_ID parameter
        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _SUPPLIER_ID |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is the controller supplier ID and is used in diagnostic information.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Uses the same node lookup as _IFC_NAD. The logical Slave0 node or a slave-mode
        ' configuration reads LIN_supplierID, and the other slaves read their own _SID key,
        ' formatted with the H4 code.
        If r.v("LIN_GEN_LDF") = 1 Then              'Generate master cfg
            If r.v("LIN_LIF0Nn") = r.v("LIN_Slave0_Name") Then          'Generate Logical slave cfg of corresponding master
                Print(c_s, NewLine & "#define _SUPPLIER_ID                         " & FormatTextOutput(r.v("LIN_supplierID"), "H4"))
            ElseIf r.v("LIN_LIF0Nn") <> "" Then                         'Checking logical slave name with available slave node name & generate respective parameters
                For ano As Integer = 1 To (r.v("Node_Cnt") - 1)
                    If (r.v("LIN_LIF0Nn") = r.v("LIN_Slave" & ano & "_Name")) Then
                        Print(c_s, NewLine & "#define _SUPPLIER_ID                         " & FormatTextOutput(r.v("LIN_Slave" & ano & "_SID"), "H4"))
                    End If
                Next
            End If
        ElseIf r.v("LIN_GEN_LDF") = 2 Then          'Generate slave cfg
            Print(c_s, NewLine & "#define _SUPPLIER_ID                         " & FormatTextOutput(r.v("LIN_supplierID"), "H4"))
        End If
        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _FUNCTION_ID |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is the controller function ID and is used in diagnostic information.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Same lookup as the supplier ID, with LIN_functionID and the per-slave _FID keys, again
        ' formatted with the H4 code.
        If r.v("LIN_GEN_LDF") = 1 Then              'Generate master cfg
            If r.v("LIN_LIF0Nn") = r.v("LIN_Slave0_Name") Then          'Generate Logical slave cfg of corresponding master
                Print(c_s, NewLine & "#define _FUNCTION_ID                         " & FormatTextOutput(r.v("LIN_functionID"), "H4"))
            ElseIf r.v("LIN_LIF0Nn") <> "" Then                         'Checking logical slave name with available slave node name & generate respective parameters
                For ano As Integer = 1 To (r.v("Node_Cnt") - 1)
                    If (r.v("LIN_LIF0Nn") = r.v("LIN_Slave" & ano & "_Name")) Then
                        Print(c_s, NewLine & "#define _FUNCTION_ID                         " & FormatTextOutput(r.v("LIN_Slave" & ano & "_FID"), "H4"))
                    End If
                Next
            End If
        ElseIf r.v("LIN_GEN_LDF") = 2 Then          'Generate slave cfg
            Print(c_s, NewLine & "#define _FUNCTION_ID                         " & FormatTextOutput(r.v("LIN_functionID"), "H4"))
        End If
        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _VARIANT_ID |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This is the controller variant ID and is used in diagnostic information.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Same lookup again, with LIN_variantID and the per-slave _VID keys, but formatted with
        ' the H2 code.
        If r.v("LIN_GEN_LDF") = 1 Then              'Generate master cfg
            If r.v("LIN_LIF0Nn") = r.v("LIN_Slave0_Name") Then          'Generate Logical slave cfg of corresponding master
                Print(c_s, NewLine & "#define _VARIANT_ID                          " & FormatTextOutput(r.v("LIN_variantID"), "H2"))
            ElseIf r.v("LIN_LIF0Nn") <> "" Then                         'Checking logical slave name with available slave node name & generate respective parameters
                For ano As Integer = 1 To (r.v("Node_Cnt") - 1)
                    If (r.v("LIN_LIF0Nn") = r.v("LIN_Slave" & ano & "_Name")) Then
                        Print(c_s, NewLine & "#define _VARIANT_ID                          " & FormatTextOutput(r.v("LIN_Slave" & ano & "_VID"), "H2"))
                    End If
                Next
            End If
        ElseIf r.v("LIN_GEN_LDF") = 2 Then          'Generate slave cfg
            Print(c_s, NewLine & "#define _VARIANT_ID                          " & FormatTextOutput(r.v("LIN_variantID"), "H2"))
        End If
        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _SIGNAL_PROTOTYPE |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This defines the signal prototype. Signal prototype can be either Static or Dynamic.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "0 --> Static; 1 --> Dynamic", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        ' Formatted with the D code. The printed note gives 0 for Static and 1 for Dynamic.
        Print(c_s, NewLine & "#define _SIGNAL_PROTOTYPE                     " & FormatTextOutput(r.v("LIN_SigProto"), "D"))
        Print(c_s, NewLine & "")

        Print(c_s, NewLine & FormatText(0, "", "", "/*", 5))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "@def     _TP_BUFF_MGMT |", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "This defines the Transport Protocol Management feature.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "0 - Application provides the buffer and its  responsibility of application to", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "maintain  the buffer.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "1 - Driver defines the buffer and the buffer size is configured by macro", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*" & Space(bg - 10) & "_TP_BUFF_SIZE.", 100))
        Print(c_s, NewLine & FormatText(0, "", "", "*/", 5))
        Print(c_s, NewLine & "#define _TP_BUFF_MGMT                         " & FormatTextOutput(r.v("LIN_TPBuff"), "D"))

        ' _TP_BUFF_SIZE appears only when the version is exactly "2.1" and LIN_TPBuff is 1. The
        ' version read here is still the node's swapped value, because the restore happens after
        ' the #endif.
        If r.v("LIN_Protocol_Version") = "2.1" Then
            If r.v("LIN_TPBuff") = 1 Then
                Print(c_s, NewLine & "#define _TP_BUFF_SIZE                         " & FormatTextOutput(r.v("LIN_TPBuffsz"), "D"))
            End If
        End If

        Print(c_s, NewLine & "")


        Print(c_s, NewLine & "")

        ' Closes the guard opened at the top with the same StripExtension expression, so it is
        ' always the last text written.
        Print(c_s, NewLine & "#endif  /* #ifndef " & StripExtension(r.v("ECU_HFILE")) & "_H */")


        ' Uses the same test as the swap at the start. Neither key is written in between, so the
        ' version is restored exactly when it was replaced.
        If r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name") Then
            r.v("LIN_Protocol_Version") = ProtocolVersionOld
        End If
        ' The result is True on every path that reaches this point. An exception from file access
        ' ends the method before the result is set.
        ECUCFGGenerateH = True
        ' FileClose releases the file number and writes out any buffered text, so the header is
        ' complete on disk only after this call.
        FileClose(c_s)
        ECUCFGGenerateH = True

    End Function
#End Region
End Class
End Namespace
