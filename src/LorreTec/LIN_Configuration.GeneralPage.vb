' Applies one edit made on the "General" tab of the LIN configuration form to the variant
' dictionary v, which is taken from the owning frmLinAppTool form, and then refills every control
' on that tab from the dictionary. A Select Case on the control name handles each kind of edit:
' the LDF generation mode, the master name, the time base, the jitter, the file names, the
' protocol and language versions, the speed and the channel name. These cases check the input, ask
' for confirmation where other data would change, and keep the signal, frame and slave entries
' consistent. bBlockEvents is set before any control is touched and cleared on both the normal and
' the error exit. The result is True only when the end is reached.
Option Strict Off
Option Explicit On
Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form
    Public Function OnShowPageGeneral(ByVal Controlname As String, ByVal PageName As String, ByVal vin As Object) As Boolean

        '----------------------------------------------------------------
        '-- Called by WELVAVEL to update UI of the current configuration page
        '-- params:
        '--        Controlname: calling control name or
        '--                     "Init", "PageChange", "DataChange", "StateChange"
        '--        PageName:    caption of actual shown tab sheet
        '--        vin:         optional variant value for certain actions (UsercustomAction)
        '-- return:
        '--        True:        UI successfully updated
        '--        False:       some error occured -> App will be terminated
        '----------------------------------------------------------------
        On Error GoTo error_handler
        ' Nothing else sets the result before the end of the function, so an error raised anywhere
        ' below returns False through error_handler.
        OnShowPageGeneral = False
        Dim iNode As Integer, iSignal As Integer, sText As String
        Dim iFindName As Boolean
        Dim strErrOldUserName As String
        ' Because PrefixName is "LIN", keys built from it, such as PrefixName & "_GEN_LDF",
        ' address the same entries as the literal "LIN_GEN_LDF" keys used elsewhere.
        Dim PrefixName As String = "LIN"


        'Check/Set device variant codes
        v = CType(Owner, frmLinAppTool).pControl.r.v
        'Reset flag for unblocking frequent events loops
        bBlockEvents = True

        ' This is the confirmation text for switching to generated-LDF mode. sText is reused
        ' further down as a scratch string that holds a slave's protocol version.
        sText = v("DeviceName") & " LIN Configuration tool will generate LDF" & vbCrLf & "source and header files. Please copy the generated files" & vbCrLf & "to LIN LLD folder. For further details regarding LIN LLD" & vbCrLf & "Please contact Pelrebex Technologies."
        'Do the action according to the control who has changed
        Dim iDefaultFrame As Integer, tempstring2 As String
        Dim dValue As Double
        Dim iValue As Integer, iFreqValue As Integer, iModFreqValue As Integer
        Dim tmp As String
        Dim temp As String
        Dim xmin As Object, xmax As Object
        ' For any other page nothing is read or written apart from the block flag, and the
        ' function still returns True.
        If PageName = "General" Then
            Select Case Controlname
                ' Generated-LDF mode is entered only after the user confirms. The mode becomes 1,
                ' the interface node becomes "LINMaster", the speed defaults to 19.2 and the
                ' output file names are reset.
                Case "optLdave"
                    'Activate the LIN display control
                    If Ask(sText) Then
                        'switch back user name
                        EnableDisablePageControls(True)
                        btnLldf.Enabled = False
                        txtLldf.Enabled = True
                        v("LIN_GEN_LDF") = 1
                        v("LIN_LIf0Nn") = "LINMaster"
                        v("LIN_Speed") = 19.2
                        ' LDF_USE_Init is raised only when at least one schedule exists. A count
                        ' of zero leaves it as it was.
                        If v("LIN_SCHCnt") > 0 Then
                            v("LDF_USE_Init") = 1
                        End If
                        'Change Master name to LINMaster
                        strErrOldUserName = Trim(v("LIN_Slave0_Name"))
                        ' The old master name is kept in strErrOldUserName so that signals and
                        ' frames still pointing to it can be redirected to the new name.
                        v("LIN_Slave0_Name") = "LINMaster"
                        '************Change Master name in all global lin variables
                        If v("LIN_SignalList_EXIST") Then
                            ' Each signal whose publisher was the old master is moved to
                            ' "LINMaster". Any signal whose publisher matches none of the names in
                            ' slots 0 to Node_Cnt-1 also falls back to the master. Example: with
                            ' Node_Cnt = 3, a signal published by a name absent from
                            ' Slave0..Slave2 becomes "LINMaster".
                            For iSignal = 1 To v("LIN_SigCnt")
                                iFindName = False
                                If v("LIN_Sig" & iSignal & "_Pub") = strErrOldUserName Then
                                    v("LIN_Sig" & iSignal & "_Pub") = v("LIN_Slave0_Name")
                                End If
                                ' When Node_Cnt is 0 this loop does not run, iFindName stays
                                ' False, and every signal is handed to the master.
                                For iNode = 0 To v("Node_Cnt") - 1
                                    If v("LIN_Sig" & iSignal & "_Pub") = v("LIN_Slave" & iNode & "_Name") Then
                                        iFindName = True
                                    End If
                                Next
                                If iFindName = False Then
                                    v("LIN_Sig" & iSignal & "_Pub") = v("LIN_Slave0_Name")
                                End If
                            Next iSignal
                        End If

                        If v("LIN_FrameList_EXIST") Then
                            ' Frames get the same two-step repair as signals: first a rename of
                            ' the old master, then a fallback to the master for any publisher that
                            ' is not a known node.
                            For iDefaultFrame = 1 To v("Frame_Cnt")
                                iFindName = False
                                If v("LIN_Frame" & iDefaultFrame & "_Pub") = strErrOldUserName Then
                                    v("LIN_Frame" & iDefaultFrame & "_Pub") = v("LIN_Slave0_Name")
                                End If
                                For iNode = 0 To v("Node_Cnt") - 1
                                    If v("LIN_Frame" & iDefaultFrame & "_Pub") = v("LIN_Slave" & iNode & "_Name") Then
                                        iFindName = True
                                    End If
                                Next
                                If iFindName = False Then
                                    v("LIN_Frame" & iDefaultFrame & "_Pub") = v("LIN_Slave0_Name")
                                End If
                            Next iDefaultFrame
                        End If
                        If v("LIN_LIf0Nn") = strErrOldUserName Then
                            v("LIN_LIf0Nn") = v("LIN_Slave0_Name")
                        End If
                        ' Generated mode always restores the default LDF, C and H file names,
                        ' which discards any names the user typed earlier.
                        v("LIN_LDF_File") = "LIN_LDF.ldf"
                        v("LIN_LDF_CFile") = "LIN_LDF.c"
                        v("LIN_LDF_HFile") = "LIN_LDF.h"
                    End If
                ' In user-LDF mode the page controls are disabled except the two mode options and
                ' the browse button. The mode is stored as the string "2", and the later numeric
                ' "= 2" checks still match because Option Strict Off lets the comparison convert
                ' the string.
                Case "optLuser"
                    EnableDisablePageControls(False)
                    optLuser.Enabled = True
                    btnLldf.Enabled = True
                    optLdave.Enabled = True
                    If Not v Is Nothing Then
                        v("LIN_GEN_LDF") = "2"
                        ' Clearing the interface node name makes the refresh below see a name
                        ' different from the master's name.
                        v("LIN_LIf0Nn") = ""
                    End If
                Case "txtLmaster"
                    'Validate the entered user name
                    vin = Trim(vin)
                    ' A blank name is refused with NAME_WHITESPACE, and the dictionary is left
                    ' unchanged.
                    If Not vin = "" Then
                        'Get the previous user name
                        strErrOldUserName = Trim(v("LIN_Slave0_Name"))
                        'Put the new username in the data dictionary
                        v("LIN_Slave0_Name") = vin
                        '************Change Master name in all global lin variables
                        If v("LIN_SignalList_EXIST") Then
                            ' Unlike the generated-mode switch, only exact matches of the old
                            ' master name are redirected here. Publishers that match no node are
                            ' left as they are.
                            For iSignal = 1 To v("LIN_SigCnt")
                                If v("LIN_Sig" & iSignal & "_Pub") = strErrOldUserName Then
                                    v("LIN_Sig" & iSignal & "_Pub") = v("LIN_Slave0_Name")
                                End If
                            Next iSignal
                        End If

                        If v("LIN_FrameList_EXIST") Then
                            For iDefaultFrame = 1 To v("Frame_Cnt")
                                If v("LIN_Frame" & iDefaultFrame & "_Pub") = strErrOldUserName Then
                                    v("LIN_Frame" & iDefaultFrame & "_Pub") = v("LIN_Slave0_Name")
                                End If
                            Next iDefaultFrame
                        End If
                        If v("LIN_LIf0Nn") = strErrOldUserName Then
                            v("LIN_LIf0Nn") = v("LIN_Slave0_Name")
                        End If
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                Case "txtLMtb" 'LIN Master Time Base
                    temp = "F"
                    tmp = "Master Time Base"
                    xmin = 0
                    xmax = 65534
                    ' The arguments go in the order value, format code "F", label for messages,
                    ' minimum, maximum. Here the accepted range is 0 to 65534.
                    If IsInputFormatOK(vin, temp, tmp, xmin, xmax) Then
                        ' Transfer times are multiples of the base, so a base of 0 is refused.
                        If CType(vin, Double) = 0 Then
                            USERMESSAGE("The value of Master Time Base must be greater than 0")
                        ElseIf v("LIN_FrameList_EXIST") Then
                            ' iValue starts at the frame count and drops by one for each frame
                            ' whose MinT is a multiple of the new base. Example: with base 5, MinT
                            ' values of 10 and 20 leave iValue at 0, while a MinT of 12 gives 12
                            ' Mod 5 = 2 and leaves one frame counted.
                            dValue = CType(vin, Double)
                            iValue = v("Frame_Cnt")
                            For iDefaultFrame = 1 To v("Frame_Cnt")
                                ' Because dValue is a Double, Mod returns a Double, which is
                                ' converted into the Integer on assignment.
                                iModFreqValue = v("LIN_Frame" & iDefaultFrame & "_MinT") Mod dValue
                                iFreqValue = v("LIN_Frame" & iDefaultFrame & "_MinT") Mod dValue
                                If iModFreqValue = 0 And iFreqValue = 0 Then
                                    iValue = iValue - 1
                                End If
                            Next
                            ' When every frame's MinT already fits the new base, the base is
                            ' stored without asking.
                            If iValue = 0 Then
                                v("LIN_M_TBase") = CType(vin, Double)
                            Else
                                tmp = GEN_CHANGEOFMASTERTIME
                                If Ask(tmp) Then
                                    v("LIN_M_TBase") = CType(vin, Double)
                                    ' After confirmation every frame's timing is reset to 2 and 20
                                    ' times the base, so a base of 5 gives MinT 10 and MaxT 100.
                                    ' If the user declines, both the base and the frames keep
                                    ' their old values.
                                    For iDefaultFrame = 1 To v("Frame_Cnt")
                                        v("LIN_Frame" & iDefaultFrame & "_MinT") = CType(vin, Double) * 2
                                        v("LIN_Frame" & iDefaultFrame & "_MaxT") = CType(vin, Double) * 20
                                    Next
                                End If
                            End If

                        Else
                            ' With no frame list there is nothing to check, so any value that
                            ' passed the range test and is not zero is stored.
                            v("LIN_M_TBase") = CType(vin, Double)
                        End If
                    End If
                Case "txtLMjtr" 'LIN Master Time Jitter
                    tmp = "F"
                    temp = "Jitter"
                    xmin = 0
                    xmax = 65534
                    If IsInputFormatOK(vin, tmp, temp, xmin, xmax) Then
                        v("LIN_M_Jitter") = CType(vin, Double)
                    End If
                Case "txtLldf" 'LIN LDF file name
                    If Trim(vin) <> "" Then
                        ' The extension test ignores case, so "Bus.LDF" is stored as typed and
                        ' "Bus" becomes "Bus.ldf".
                        If LCase(Strings.Right(Trim(vin), 4)) <> ".ldf" Then
                            v("LIN_LDF_File") = Trim(vin) & ".ldf"
                        Else
                            v("LIN_LDF_File") = Trim(vin)
                        End If
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                Case "txtLcfile" 'LIN LDF C file 
                    If Trim(vin) <> "" Then
                        ' Only the last two characters are compared. "main.C" is kept as it is,
                        ' and "main" becomes "main.c".
                        If LCase(Strings.Right(Trim(vin), 2)) <> ".c" Then
                            v("LIN_LDF_CFile") = Trim(vin) & ".c"
                        Else
                            v("LIN_LDF_CFile") = Trim(vin)
                        End If
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                Case "txtLhfile" 'LIN LDF H file 
                    If Trim(vin) <> "" Then
                        ' The header name follows the same rule: "lin" becomes "lin.h".
                        If LCase(Strings.Right(Trim(vin), 2)) <> ".h" Then
                            v("LIN_LDF_HFile") = Trim(vin) & ".h"
                        Else
                            v("LIN_LDF_HFile") = Trim(vin)
                        End If
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                Case "cboLPver" 'LIN Protocol version
                    tmp = "Protocol version of all the configured nodes will be changed to 2.0.Do you want to continue?"
                    ' A downgrade of the master protocol from 2.1 to 2.0 needs confirmation.
                    ' Choosing the version that is already set, or any other combination, falls
                    ' through to the upgrade test below.
                    If v((PrefixName & "_Protocol_Version")) = ("2.1") And (CStr(vin) = "2.0") Then
                        If (Ask(tmp)) Then

                            ' Configured slaves 1 to Node_Cnt-1 that use 2.1 drop to 2.0. Slot 0
                            ' holds the master name, so it is skipped.
                            For iNode = 1 To v("Node_Cnt") - 1
                                If v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.1") Then
                                    v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                                End If
                            Next
                            ' The unused slave slots from Node_Cnt up to 15 are preset to 2.0, so
                            ' nodes added later start at the master's version.
                            For iNode = v("Node_Cnt") To 15
                                v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                            Next
                            ' The flag is preset to 1 and must come back as 0 from
                            ' CheckScalarSignalsByteBound. Otherwise the master protocol and
                            ' language versions stay unchanged.
                            LIN_Scalar_Sig_ByteBound = 1
                            CheckScalarSignalsByteBound()
                            If LIN_Scalar_Sig_ByteBound = 0 Then
                                ' The schedule count is read as a Boolean, so any non-zero count
                                ' triggers the extra warning about collision-resolving schedules.
                                If v("LIN_SCHCnt") Then
                                    tempstring2 = ("Changing to v2.0, Collision resolving schedules will be removed.")
                                    If Ask(tempstring2) Then
                                        'clear collision resolving schedules
                                        v((PrefixName & "_Protocol_Version")) = (vin)
                                        v((PrefixName & "_Language_Version")) = (vin)
                                        ' MoveLinv2p1Tov2p0 runs only after both version keys
                                        ' already read 2.0, and only when the user accepted the
                                        ' loss of schedules.
                                        MoveLinv2p1Tov2p0()
                                    End If
                                Else
                                    v((PrefixName & "_Protocol_Version")) = (vin)
                                    v((PrefixName & "_Language_Version")) = (vin)
                                End If
                            End If
                        End If
                    Else
                        ' An upgrade from 2.0 to 2.1 needs no confirmation. Configured slaves keep
                        ' their versions, and only the unused slots Node_Cnt to 15 are raised to
                        ' 2.1.
                        If v((PrefixName & "_Protocol_Version")) = ("2.0") And (CStr(vin) = "2.1") Then
                            v((PrefixName & "_Protocol_Version")) = (vin)
                            v((PrefixName & "_Language_Version")) = (vin)
                            MoveLinv2p0Tov2p1()
                            'Update The Slave Nodes to v2.1
                            For iNode = v("Node_Cnt") To 15
                                v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.1")
                            Next
                        End If
                    End If
                    '****************************************************************
                Case "txtLspeed" 'LIN speed
                    tmp = "F"
                    temp = "LIN speed [kbaud]"
                    ' The speed is limited to 5 to 20 kbaud. It is stored in the form passed in,
                    ' without the Double conversion used for the time values.
                    xmin = 5
                    xmax = 20
                    If IsInputFormatOK(vin, tmp, temp, xmin, xmax) Then
                        v("LIN_Speed") = vin
                    End If
                Case "cboLlang" 'LIN Language version
                    ' This is the language-version path. It runs the same byte-bound check as the
                    ' protocol path but without a first confirmation. Here the slave versions are
                    ' lowered only after the master versions have actually been changed.
                    If v(PrefixName & "_Language_Version") = ("2.1") And (CStr(vin) = "2.0") Then
                        LIN_Scalar_Sig_ByteBound = 1
                        CheckScalarSignalsByteBound()
                        If LIN_Scalar_Sig_ByteBound = 0 Then
                            If v("LIN_SCHCnt") Then
                                tempstring2 = ("Changing to v2.0, Collision resolving schedules will be removed.")
                                If Ask(tempstring2) Then
                                    'clear collision resolving schedules
                                    v((PrefixName & "_Protocol_Version")) = (vin)
                                    v((PrefixName & "_Language_Version")) = (vin)

                                    MoveLinv2p1Tov2p0()
                                    ' The slave downgrade runs only inside the accepted-schedules
                                    ' branch, so declining the schedule warning leaves every
                                    ' version untouched.
                                    For iNode = 1 To v("Node_Cnt") - 1
                                        If v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.1") Then
                                            v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                                        End If
                                    Next
                                    For iNode = v("Node_Cnt") To 15
                                        v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                                    Next
                                End If
                            Else
                                v((PrefixName & "_Protocol_Version")) = (vin)
                                v((PrefixName & "_Language_Version")) = (vin)
                                For iNode = 1 To v("Node_Cnt") - 1
                                    If v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.1") Then
                                        v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                                    End If
                                Next
                                For iNode = v("Node_Cnt") To 15
                                    v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.0")
                                Next
                            End If
                        End If
                    Else
                        ' The upgrade test reads the protocol version rather than the language
                        ' version. It sets both keys and raises the unused slots, just as the
                        ' protocol combo does.
                        If v((PrefixName & "_Protocol_Version")) = ("2.0") And (CStr(vin) = "2.1") Then
                            v((PrefixName & "_Protocol_Version")) = (vin)
                            v((PrefixName & "_Language_Version")) = (vin)
                            'Update The Slave Nodes to v2.1
                            MoveLinv2p0Tov2p1()
                            For iNode = v("Node_Cnt") To 15
                                v("LIN_Slave" & iNode & "_Protocol_Version") = ("2.1")
                            Next
                        End If
                    End If
                Case "txtChName"
                    If Trim(vin) <> "" Then
                        v("LIN_ChName") = Trim(vin)
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                ' Names such as "Init", "PageChange", "DataChange" or "StateChange" fall through
                ' to this branch and only refresh the controls.
                Case Else
            End Select

            'Update LIN UI controls

            With optLdave
                ' ECU_USE_Init is converted to Boolean, so any non-zero value enables the mode
                ' options.
                .Enabled = v("ECU_USE_Init")
                .Checked = v("LIN_GEN_LDF") = 1
            End With

            With optLuser
                .Enabled = v("ECU_USE_Init")
                .Checked = v("LIN_GEN_LDF") = 2
            End With

            With btnLldf
                ' Browsing for a user LDF is possible only when the ECU is initialised and user
                ' mode (2) is active.
                .Enabled = v("ECU_USE_Init") And (v(PrefixName & "_GEN_LDF") = 2)
            End With

            With lblLcfile
            End With

            With lblLhfile
            End With

            With txtLmaster
                .Text = v("LIN_Slave0_Name")
            End With

            With txtLMtb
                .Text = v("LIN_M_TBase")
            End With

            With txtLMjtr
                .Text = v("LIN_M_Jitter")
            End With

            With txtLcfile
                .Text = v("LIN_LDF_CFile")
            End With

            With txtLhfile
                .Text = v("LIN_LDF_HFile")
            End With

            With txtLldf
                ' Generated mode shows the editable tool file name. User mode shows the user's LDF
                ' path as read-only text.
                If v(PrefixName & "_GEN_LDF") = 1 Then
                    .Text = v(PrefixName & "_LDF_FILE")
                    .Enabled = True
                Else
                    .Text = v("LIN_USR_LDF_File")
                    .Enabled = False
                End If
            End With


            With lblLPver
            End With

            With lblLlang
            End With

            With lblLspeed
            End With

            With lblLnote
                .Text = "Note : ECU interface need to be configured to enable this page."
                ' The note is enabled whenever ECU_USE_Init is anything other than 1.
                .Enabled = Not v("ECU_USE_Init") = 1
            End With

            With cboLPver
                ' The items are rebuilt on every refresh, so index 0 is always "2.1" and index 1
                ' is always "2.0". The loops below rely on that order.
                .Items.Clear()
                .Items.Add(("2.1"))
                .Items.Add(("2.0"))
                If v("LIN_GEN_LDF") = 1 Then
                    For iNode = 0 To 1
                        If v(PrefixName & "_Protocol_Version") = cboLPver.Items.Item(iNode) Then
                            .SelectedIndex = iNode
                        End If
                    Next
                Else
                    iNode = 1
                    ' When the interface node is not the master, slave slots are walked from 1
                    ' until a name equals LIN_LIF0Nn. That slave's version is shown. The loop has
                    ' no other stop, so such a slave must exist.
                    If v("LIN_LIF0Nn") <> v("LIN_Slave0_Name") Then
                        Do While v("LIN_Slave" & iNode & "_Name") <> v("LIN_LIF0Nn")
                            iNode = iNode + 1
                        Loop
                        sText = CStr(v("LIN_Slave" & iNode & "_Protocol_Version"))
                        If sText = ("2.1") Then
                            .SelectedIndex = 0
                        Else
                            .SelectedIndex = 1
                        End If
                    Else
                        For iNode = 0 To 1
                            If v(PrefixName & "_Protocol_Version") = cboLPver.Items.Item(iNode) Then
                                .SelectedIndex = iNode
                            End If
                        Next
                    End If
                End If
            End With

            With txtLspeed
                .Text = v("LIN_Speed")
            End With

            With cboLlang
                .Items.Clear()
                .Items.Add(("2.1"))
                .Items.Add(("2.0"))
                If v("LIN_GEN_LDF") = 1 Then
                    For iNode = 0 To 1
                        If v(PrefixName & "_Language_Version") = cboLlang.Items.Item(iNode) Then
                            .SelectedIndex = iNode
                        End If
                    Next
                Else
                    If v("LIN_LIF0Nn") <> v("LIN_Slave0_Name") Then
                        iNode = 1
                        Do While v("LIN_Slave" & iNode & "_Name") <> v("LIN_LIF0Nn")
                            iNode = iNode + 1
                        Loop
                        ' In user mode the language combo also shows the matched slave's protocol
                        ' version, because no separate language key per slave is read.
                        sText = CStr(v("LIN_Slave" & iNode & "_Protocol_Version"))
                        If sText = ("2.1") Then
                            .SelectedIndex = 0
                        Else
                            .SelectedIndex = 1
                        End If

                    Else
                        For iNode = 0 To 1
                            ' cboLPver holds the same two items in the same order, so matching
                            ' against its items gives the correct index for cboLlang.
                            If v(PrefixName & "_Protocol_Version") = cboLPver.Items.Item(iNode) Then
                                .SelectedIndex = iNode
                            End If
                        Next
                    End If
                End If
            End With

            With frmLcfc
                If v("LIN_GEN_LDF") = 1 Then
                    .Text = ("LIN Configuration(Master)")

                Else
                    ' In user mode the frame caption names the interface node. An empty LIN_LIF0Nn
                    ' gives "LIN Configuration()".
                    .Text = ("LIN Configuration(" & v("LIN_LIF0Nn") & ")")
                End If
            End With

            With txtChName
                .Text = v("LIN_ChName")
            End With
        End If

        'Reset flag for unblocking frequent events loops
        OnShowPageGeneral = True
        ' The flag is cleared only after all controls have been refilled.
        bBlockEvents = False

        Exit Function

error_handler:
        ' The flag is cleared on the error path too, so later events are not left blocked. The
        ' function then returns False, which the header says makes the application terminate.
        bBlockEvents = False

        ErrorBox("Error - " & PageName, Err.Description, False)
    End Function
End Class
End Namespace
