' Applies one edit from the Frame page of the LIN configuration form, then redraws every control
' on that page. Frame settings live in the shared store v under keys of the form
' "LIN_Frame<n>_<field>", where n is 1-based. OnShowPageFrame first checks and writes the changed
' field, using Controlname to pick the field. It then rebuilds the frame list, combos, text boxes
' and signal lists from v, so the store stays the single source of truth. The bBlockEvents flag is
' set on entry and cleared on each way out, so nested calls do no work.
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after the edit and the full refresh both finish. It returns False when
    ''' blocked, when an error is caught, or when the user declines the frame type change prompt.
    ''' vin is late-bound text or a combo item; for a selection control it is ignored and the
    ''' control's SelectedIndex is read instead.
    ''' </summary>
    Function OnShowPageFrame(ByRef Controlname As String, ByRef PageName As String, ByVal vin As Object) As Boolean
        ' Any call made while the flag is set, for example from an event raised while this method
        ' fills the controls, returns at once without touching the store or the controls.
        If bBlockEvents Then
            OnShowPageFrame = False
            Exit Function
        End If
        ' The flag is set before the error handler is installed. From here on, every exit path
        ' (the decline at the type prompt, the handler and the normal end) clears it again.
        bBlockEvents = True
        Dim FramePrefix As String
        Dim Evnt_Cnt As Short
        Dim FID_Found As Boolean
        Dim Message_Different_Size As Object
        Dim Message_Not_Valid_FID As Object
        Dim Message_Same_FID As Object, Message_Same_MID As Object
        Dim Message_Different_FID As Object
        Dim Message_Same_list_Name As Object
        Dim Message_Name_WhiteSpaces As Object
        Dim Message_Timebase_Error As Object
        Dim i As Short, j As Short, m As Short
        Dim sSigname() As String, PIF_Bitlo() As Short, Frmlisterr As Short
        Message_Different_Size = FRAME_NOTAVALIDFID4SPRD
        ' This is the only message in the method written out in full; the other messages come from
        ' shared constants.
        Message_Not_Valid_FID = "Not a valid Frame ID - Each inserted Unconditional Frame ID should be from" & vbCrLf & "different publisher with uniform size"
        Message_Different_FID = FRAME_UNCD2EVNT
        Message_Timebase_Error = TIMEBASE_ERROR
        Message_Same_MID = SAME_MESSAGE_ID
        Message_Same_FID = SAME_FRAME_ID
        Message_Name_WhiteSpaces = NAME_WHITESPACE
        Message_Same_list_Name = SAME_LIST_NAME
        On Error GoTo Err
        OnShowPageFrame = False
        ' Collects the names of signals that lie in the first byte of associated unconditional
        ' frames, with the frame number of each in PIF_Bitlo. Index 0..100 gives room for 101
        ' entries; Frmlisterr counts them.
        ReDim sSigname(100)
        ReDim PIF_Bitlo(100)
        Frmlisterr = 0
        FramePrefix = "LIN_Frame"
        Evnt_Cnt = 0

        If PageName = "Frame" Then
            Dim Frame_Index As Object
            Dim Create_List_Index As Short
            Dim temp_end As Short
            Dim FIDs_Accepted As Boolean
            Dim array_action() As String
            Dim Array_Result As Object
            Dim Discont As String
            Dim Conflict_Msgsig As String, Temp_inc As Short
            Dim Temp_MinT As Short, Temp_Reminder As Short
            Dim Frm_Type_Conflict As Boolean, evnt_Res As Boolean
            Dim Conflict_Frm_Type As Boolean
            Dim FIDs_Array As Object, End_Cnt As Object, m1 As Short
            Dim RespErrSig_Name As String, Old_Frame_Name As String

            ' Store keys are 1-based and the list is 0-based, so selection 0 maps to
            ' "LIN_Frame1_...". With no selection this is 0.
            Frame_Index = lstFrmList.SelectedIndex + 1
            Select Case Controlname
                Case "lstFrmList"
                    ' Saved so that the selection can be put back at the refresh step after the
                    ' frame list is cleared and refilled.
                    v("LIST_Frame_INDEX") = lstFrmList.SelectedIndex
                Case "txtFrameName"
                    ' The name is trimmed before the checks. Empty names, names containing '#',
                    ' and names that CheckListNames reports for this list are refused with a
                    ' message, and the store is left unchanged.
                    vin = Microsoft.VisualBasic.Trim(vin)
                    If Trim(vin) <> "" Then
                        If InStr(vin, "#") <> 0 Then
                            USERMESSAGE("Please avoid '#' in frame names.")
                        ElseIf Not CheckListNames(lstFrmList, vin) Then
                            ' The old name is kept so that UpdateChangedFrmName is called only on
                            ' a real change, with the old and new names, and re-entering the same
                            ' name causes no rename.
                            Old_Frame_Name = v(FramePrefix & Frame_Index & "_Name")
                            v(FramePrefix & Frame_Index & "_Name") = Microsoft.VisualBasic.Trim(vin)
                            'Code added for bug fix CR#3136-17-08-05
                            If Old_Frame_Name <> v(FramePrefix & Frame_Index & "_Name") Then
                                'End of code addition.17-08-05
                                UpdateChangedFrmName(Old_Frame_Name, v(FramePrefix & Frame_Index & "_Name"))
                            End If
                        Else
                            USERMESSAGE(Message_Same_list_Name)
                        End If
                    Else
                        USERMESSAGE(Message_Name_WhiteSpaces)
                    End If
                Case "txtID"
                    ' Accepts IDs 0..59, decimal or 0x hex; the check rewrites vin as decimal
                    ' text. An ID already used by another frame is rejected and nothing is stored.
                    If Extension.IsInputFormatOK(vin, "D", "Frame ID", 0, 59) Then
                        If ChkIfFIDExist(CInt(Trim(vin))) = False Then
                            v(FramePrefix & Frame_Index & "_FID") = Microsoft.VisualBasic.Trim(vin)

                            ' Frame size is stored as byte count minus one, matching the 0-based
                            ' index of cbo_size. IDs 0-31 store 1 (2 bytes), 32-47 store 3 (4
                            ' bytes) and 48-59 store 7 (8 bytes); for example, ID 40 stores 3 and
                            ' the combo shows 4.
                            Select Case CInt(Microsoft.VisualBasic.Trim(vin))
                                Case Is < 32
                                    v(FramePrefix & Frame_Index & "_Size") = 1
                                Case Is < 48
                                    v(FramePrefix & Frame_Index & "_Size") = 3
                                Case Else
                                    v(FramePrefix & Frame_Index & "_Size") = 7
                            End Select
                        Else
                            USERMESSAGE(Message_Same_FID)
                        End If
                    End If

                    ' A new ID can change where the response error signal sits, so its frame and
                    ' bit location are worked out again. The two LIN_LIf0REF values are reset to 0
                    ' whenever the store flags say there is no such information. The same block
                    ' follows the type and publisher edits.
                    RespErrSig_Name = GetRespErrSigNameAndSetBitLocVar()
                    If RespErrSig_Name <> "" Then
                        SetRespErrFrmAndBitLoc(RespErrSig_Name)
                    End If

                    If Not v("RespErrInfo") Then
                        v("LIN_LIf0REF") = 0
                    End If
                    If Not v("RespErrBitLocIsSet") Then
                        v("LIN_LIf0REFbl") = 0
                    End If

                Case "txt_msgid"

                    ' The message ID must pass the 4-digit hex check in the range 0-65534 and must
                    ' not already be used by another frame; otherwise the stored value is kept.
                    If Extension.IsInputFormatOK(vin, "H4", "Message ID", 0, 65534) Then
                        If ChkIfMIDExist(CLng(Microsoft.VisualBasic.Trim(vin))) = False Then
                            v(FramePrefix & Frame_Index & "_MID") = Microsoft.VisualBasic.Trim(vin)
                        Else
                            USERMESSAGE(Message_Same_MID)
                        End If
                    End If
                Case "cbo_size"
                    ' vin is the byte count shown in the combo (1-8), and the store holds that
                    ' count minus one, so choosing 4 compares 3 with the stored value.
                    If CInt(vin) - 1 <> v(FramePrefix & Frame_Index & "_Size") Then
                        'A code for reducing a frame size.
                        If CInt(vin - 1) <= v(FramePrefix & Frame_Index & "_Size") Then
                            ChkFrmSigforChangeinFrmSize(v("List_Frame_Index") + 1, vin)
                        End If
                        v(FramePrefix & Frame_Index & "_Size") = vin - 1
                        'End section if you comment this then it will not reduce the size of frame according to the No of signals.
                    End If
                Case "cboFrmType"
                    If vin <> v(FramePrefix & Frame_Index & "_FTyp").ToString Then
                        ' A conflict means an Unconditional frame is becoming Event_Triggered or
                        ' Sporadic while ChkEvntfrm reports true for its name. Only in that case
                        ' is the user asked to confirm.
                        Frm_Type_Conflict = v(FramePrefix & Frame_Index & "_FTyp") = "Unconditional" And (vin = "Event_Triggered" Or vin = "Sporadic")
                        Frm_Type_Conflict = Frm_Type_Conflict And (ChkEvntfrm(v(FramePrefix & Frame_Index & "_Name")) = True)

                        ' Conflict_Frm_Type marks a change into Event_Triggered, and evnt_Res
                        ' marks a change out of it. Both are taken from the old stored type before
                        ' any write, and they drive the collision resolver step below.
                        Conflict_Frm_Type = vin = "Event_Triggered" And v(FramePrefix & Frame_Index & "_FTyp").ToString <> "Event_Triggered"
                        evnt_Res = vin <> "Event_Triggered" And v(FramePrefix & Frame_Index & "_FTyp").ToString = "Event_Triggered"
                        ' With only one frame there is no unconditional frame to associate, so a
                        ' non-Unconditional choice is refused with a message and the stored type
                        ' stays unchanged.
                        If v("Frame_Cnt") = 1 Then
                            If vin <> "Unconditional" Then
                                USERMESSAGE("To have a Event Triggered or Sporadic frame, atleast" & vbCrLf & "one Unconditional frame should be present.")
                            End If
                        Else
                            If vin <> "Unconditional" Then
                                Dim Unctype_Cnt As Boolean
                                Unctype_Cnt = False
                                ' Looks for another Unconditional frame. After Exit For, m holds
                                ' the first one found. If none is found, m ends at Frame_Cnt + 1
                                ' but is not used, because Unctype_Cnt stays False.
                                For m = 1 To v("Frame_Cnt")
                                    If m <> Frame_Index Then
                                        If v(FramePrefix & m & "_FTyp") = "Unconditional" Then
                                            Unctype_Cnt = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Unctype_Cnt Then
                                    If Frm_Type_Conflict Then
                                        ' If the user declines, the method leaves here, returns
                                        ' False and skips the refresh, so the controls keep
                                        ' showing what the user picked until the next refresh.
                                        If Extension.Ask(Message_Different_FID) Then
                                            v(FramePrefix & Frame_Index & "_FTyp") = vin
                                        Else
                                            bBlockEvents = False
                                            Exit Function
                                        End If
                                    End If
                                    ' A new event-triggered or sporadic frame starts with one
                                    ' associated ID, that of the unconditional frame found above.
                                    ' Its own signal list, offsets, count and the 16 _Sub entries
                                    ' are then cleared.
                                    v(FramePrefix & Frame_Index & "_FIDs") = v(FramePrefix & m & "_FID")
                                    v(FramePrefix & Frame_Index & "_FIDCnt") = 1
                                    v(FramePrefix & Frame_Index & "_FTyp") = vin
                                    lstData.Items.Clear()
                                    v(FramePrefix & v("List_Frame_Index") + 1 & "_Signal") = ""
                                    v(FramePrefix & v("List_Frame_Index") + 1 & "_SigOff") = ""
                                    v(FramePrefix & v("List_Frame_Index") + 1 & "_SigCnt") = 0
                                    For i = 0 To 15
                                        v(FramePrefix & Frame_Index & "_Sub" & i) = 0
                                    Next
                                Else
                                    ' Reached only when no other Unconditional frame exists, so
                                    ' the type change is refused.
                                    USERMESSAGE("This Unconditional Frame is associated with Event Triggered" & vbCrLf & "or Sporadic Frame/s, please dissociate in the respective" & vbCrLf & "Event Triggered or Sporadic Frame/s before deleting this" & vbCrLf & "Unconditional Frame.")

                                End If
                            End If

                            ' Going back to Unconditional drops the associated ID list and its
                            ' count, since only event-triggered and sporadic frames use them.
                            If vin = "Unconditional" Then
                                v(FramePrefix & Frame_Index & "_FIDs") = ""
                                v(FramePrefix & Frame_Index & "_FIDCnt") = 0
                                v(FramePrefix & Frame_Index & "_FTyp") = vin
                                For i = 0 To 15
                                    v(FramePrefix & Frame_Index & "_Sub" & i) = 0
                                Next
                            End If
                        End If

                        ' Collision resolvers are handled only for protocol "2.1". The checks use
                        ' the type as stored after the edit, so a refused change adds or removes
                        ' nothing.
                        If v("LIN_Protocol_Version") = "2.1" Then
                            If Conflict_Frm_Type And v(FramePrefix & Frame_Index & "_FTyp").ToString = "Event_Triggered" Then
                                AddScheduleCollisionResolver(Frame_Index)
                            End If
                            If evnt_Res And v(FramePrefix & Frame_Index & "_FTyp").ToString <> "Event_Triggered" Then
                                DelScheduleCollisionResolver(Frame_Index)
                            End If
                        End If
                    End If

                    RespErrSig_Name = GetRespErrSigNameAndSetBitLocVar()
                    If RespErrSig_Name <> "" Then
                        SetRespErrFrmAndBitLoc(RespErrSig_Name)
                    End If

                    If Not v("RespErrInfo") Then
                        v("LIN_LIf0REF") = 0
                    End If
                    If Not v("RespErrBitLocIsSet") Then
                        v("LIN_LIf0REFbl") = 0
                    End If

                Case "txtEvtSPRDid"
                    ' Spaces are removed before the comma split. End_Cnt + 1 equals
                    ' UBound(array_action), which is the number of entries checked (indexes 0 to
                    ' End_Cnt) and the count stored as _FIDCnt.
                    FIDs_Array = Microsoft.VisualBasic.Trim(Replace(vin, " ", ""))
                    array_action = Extension.Split_Fn(FIDs_Array, ",")
                    End_Cnt = UBound(array_action) - 1
                    Create_List_Index = (End_Cnt) + 1
                    ' temp_end counts the entries not yet accepted. Each accepted match subtracts
                    ' one, and the list is taken only when it reaches 0.
                    temp_end = End_Cnt + 1
                    For m = 1 To v("Frame_Cnt")
                        For m1 = 0 To End_Cnt
                            If IsNumeric(array_action(m1) = Microsoft.VisualBasic.Trim(array_action(m1))) Then
                                ' Each frame's FID is compared as text with each entry, so an
                                ' entry that matches no frame is never accepted.
                                If v(FramePrefix & m & "_FID") = array_action(m1) Then
                                    If v(FramePrefix & m & "_FTyp").ToString = "Unconditional" Then
                                        If v(FramePrefix & Frame_Index & "_FTyp") = "Event_Triggered" Then
                                            ' For an event-triggered frame, the first matching
                                            ' unconditional frame sets the reference size and
                                            ' starts the "#publisher#" list. Each later match must
                                            ' have the same size and a publisher not yet in the
                                            ' list. Example: IDs 10,11 of size 3 published by A
                                            ' and B give 2 -> 1 -> 0 and are accepted; if both are
                                            ' published by A, 1 remains and the list is refused.
                                            If Evnt_Cnt = 0 And Conflict_Msgsig = "" Then
                                                'This code does the validation to check whether a frame and succeeding
                                                'frame are unique or not.
                                                Evnt_Cnt = v(FramePrefix & m & "_Size")
                                                Conflict_Msgsig = "#" & v(FramePrefix & m & "_Pub") & "#"
                                                temp_end = temp_end - 1
                                            ElseIf Evnt_Cnt = v(FramePrefix & m & "_Size") Then
                                                Temp_inc = InStr(Conflict_Msgsig, "#" & v(FramePrefix & m & "_Pub") & "#")
                                                If Temp_inc = 0 Then
                                                    Conflict_Msgsig = Conflict_Msgsig & "#" & v(FramePrefix & m & "_Pub") & "#"
                                                    temp_end = temp_end - 1
                                                End If
                                            End If
                                            ' Signals whose offset is below 8 sit in the first
                                            ' byte of a matched frame, and they are recorded
                                            ' together with that frame's number. This happens for
                                            ' every matching unconditional frame, even one that
                                            ' failed the size or publisher test.
                                            If v(FramePrefix & m & "_SigCnt") Then
                                                Array_Result = Extension.SplitForHash(v(FramePrefix & m & "_Signal"))
                                                For i = 0 To v(FramePrefix & m & "_SigCnt") - 1
                                                    For j = 1 To v("LIN_SigCnt")
                                                        If v("LIN_Sig" & j & "_Name") = Array_Result(i) Then
                                                            If v("LIN_Sig" & j & "_Offset") < 8 Then
                                                                sSigname(Frmlisterr) = Array_Result(i)
                                                                PIF_Bitlo(Frmlisterr) = m
                                                                Frmlisterr = Frmlisterr + 1
                                                            End If
                                                        End If
                                                    Next
                                                Next
                                            End If
                                        Else
                                            ' For a sporadic frame, an entry counts only if its
                                            ' unconditional frame is published by node 0, the
                                            ' first entry in the publisher combo.
                                            If v(FramePrefix & Frame_Index & "_FTyp").ToString = "Sporadic" Then
                                                If v(FramePrefix & m & "_Pub") = v("LIN_Slave0_Name") Then
                                                    temp_end = temp_end - 1
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' FID_Found records that at least one entry matched a frame ID
                                    ' of any type.
                                    If FID_Found = False Then
                                        FID_Found = True
                                    End If
                                End If
                            End If
                        Next
                    Next

                    If temp_end = 0 Then
                        ' A single entry that is not numeric gets its own message, but this test
                        ' is reached only after every entry was accepted.
                        If End_Cnt = 0 And IsNumeric(FIDs_Array) = False Then
                            USERMESSAGE("Frame ID has to be of type Numeric")
                        Else
                            'This portion of the code if for validating the No of Sigmals of on Event Triggered frame
                            If FID_Found Then

                                FIDs_Accepted = False
                                Discont = ""
                                ' Joins the collected names as "a, b, c"; the Left call strips the
                                ' trailing ", ".
                                If Frmlisterr <> 0 Then
                                    For i = 0 To Frmlisterr - 1
                                        Discont = Discont & sSigname(i) & ", "
                                    Next
                                    Discont = Microsoft.VisualBasic.Left(Discont, Microsoft.VisualBasic.Len(Discont) - 2)
                                End If
                                If Frmlisterr = 0 Then
                                    FIDs_Accepted = True
                                Else
                                    Array_Result = "All signals belonging to the first byte of frames (" & Discont & ") shall be removed!" & "(The first byte of any unconditional frame associated with an event triggered frame should contain its protected identifier (PID))"
                                    ' Accepting the prompt removes each listed signal from its
                                    ' frame through UpdateFrmSigVars before the ID list is stored.
                                    ' Declining stores nothing and tells the user the association
                                    ' was dropped.
                                    If Extension.Ask(Array_Result) Then
                                        FIDs_Accepted = True
                                        For i = 0 To Frmlisterr - 1
                                            UpdateFrmSigVars(sSigname(i), PIF_Bitlo(i), 100)

                                        Next
                                    End If
                                End If
                                If FIDs_Accepted Then
                                    ' The cleaned text, not the raw input, is stored, so the field
                                    ' shows "10,11" after the refresh even if "10, 11" was typed.
                                    v(FramePrefix & Frame_Index & "_FIDs") = FIDs_Array
                                    v(FramePrefix & Frame_Index & "_FIDCnt") = Create_List_Index
                                    If v("LIN_Protocol_Version") = "2.1" Then
                                        If v(FramePrefix & Frame_Index & "_FTyp").ToString = "Event_Triggered" Then
                                            UpdateScheduleCollisionResolver(Frame_Index)
                                        End If
                                    End If
                                Else
                                    USERMESSAGE("Removing the associated unconditional frames (" & Discont & ") from the event triggered frames as it violates the specifications")
                                End If
                            Else
                                USERMESSAGE("The Frame ID Doesn't Exist")
                            End If
                        End If
                    Else
                        ' A refused list leaves the stored IDs unchanged. An Unconditional frame
                        ' gets no message here, and its field is disabled at refresh anyway.
                        If v(FramePrefix & Frame_Index & "_FTyp").ToString = "Event_Triggered" Then
                            USERMESSAGE(Message_Not_Valid_FID)
                        End If
                        If v(FramePrefix & Frame_Index & "_FTyp").ToString = "Sporadic" Then
                            USERMESSAGE(Message_Different_Size)
                        End If
                    End If

                    ' Runs after every edit to this field, whether or not the list was accepted.
                    ChangeUNCD2Evnt(Frame_Index)

                Case "txtClsnRslvr"
                    ' Same rules as frame names: trimmed, no '#', not empty, and not a name
                    ' ChkIfCRNameExists already reports. UpdateScheduleCollisionResolverName is
                    ' passed the previous name.
                    vin = Microsoft.VisualBasic.Trim(vin)
                    If Trim(vin) <> "" Then
                        If InStr(vin, "#") <> 0 Then
                            USERMESSAGE("Please avoid '#' in frame names.")
                        ElseIf Not ChkIfCRNameExists(vin) Then
                            Dim Sch_Temp_ClsnRslvr_Name As String

                            Sch_Temp_ClsnRslvr_Name = v(FramePrefix & Frame_Index & "_ClsnRslvr")
                            v(FramePrefix & Frame_Index & "_ClsnRslvr") = Microsoft.VisualBasic.Trim(vin)
                            UpdateScheduleCollisionResolverName(Frame_Index, Sch_Temp_ClsnRslvr_Name)
                        Else
                            USERMESSAGE("The name already exists for other Collision resolver. Enter a different name.")
                        End If
                    Else
                        USERMESSAGE(Message_Name_WhiteSpaces)
                    End If

                Case "txtMinft"
                    ' Input that is not numeric is ignored without a message, and the refresh puts
                    ' back the stored value.
                    If IsNumeric(Microsoft.VisualBasic.Trim(vin)) Then
                        Temp_MinT = CInt(Microsoft.VisualBasic.Trim(vin))
                        ' The period must be a whole multiple of LIN_M_TBase. With a timebase of
                        ' 5, 12 leaves 2 and is refused, while 10 passes and is then checked
                        ' against MaxT. A value too large for a Short, or a timebase of 0, raises
                        ' an error that the handler reports.
                        Temp_Reminder = Temp_MinT Mod v("LIN_M_TBase")
                        If Temp_Reminder = 0 Then
                            'comparison of the Max period with Min period
                            If CInt(Microsoft.VisualBasic.Trim(vin)) <= v(FramePrefix & Frame_Index & "_MaxT") Then

                                v(FramePrefix & Frame_Index & "_MinT") = Microsoft.VisualBasic.Trim(vin)

                            Else
                                USERMESSAGE("MinPeriod should always be less than or equal to MaxPeriod")
                            End If
                        Else
                            USERMESSAGE(Message_Timebase_Error)
                        End If
                    End If
                Case "txtMaxft"
                    ' Mirrors the MinT case: numeric, a multiple of the timebase, and at least the
                    ' stored MinT. Temp_MinT is reused here for the max value.
                    If IsNumeric(Microsoft.VisualBasic.Trim(vin)) Then
                        Temp_MinT = CInt(Microsoft.VisualBasic.Trim(vin))
                        Temp_Reminder = Temp_MinT Mod v("LIN_M_TBase")
                        If Temp_Reminder = 0 Then
                            'comparison of the Max period with minimum period
                            If CInt(Microsoft.VisualBasic.Trim(vin)) >= v(FramePrefix & Frame_Index & "_MinT") Then

                                v(FramePrefix & Frame_Index & "_MaxT") = Microsoft.VisualBasic.Trim(vin)

                            Else
                                USERMESSAGE("MaxPeriod should always be greater than or equal to MinPeriod")
                            End If
                        Else
                            USERMESSAGE(Message_Timebase_Error)
                        End If
                    End If
                Case "cbo_publish"
                    ' A new publisher clears the frame's signals, offsets, count and the 16 _Sub
                    ' entries, so signals from the old publisher do not stay in the frame.
                    If vin <> v(FramePrefix & Frame_Index & "_Pub") Then
                        v(FramePrefix & Frame_Index & "_Pub") = vin
                        lstData.Items.Clear()
                        v(FramePrefix & v("List_Frame_Index") + 1 & "_Signal") = ""
                        v(FramePrefix & v("List_Frame_Index") + 1 & "_SigOff") = ""
                        v(FramePrefix & v("List_Frame_Index") + 1 & "_SigCnt") = 0
                        For i = 0 To 15
                            v(FramePrefix & Frame_Index & "_Sub" & i) = 0
                        Next
                    End If
                    RespErrSig_Name = GetRespErrSigNameAndSetBitLocVar()
                    If RespErrSig_Name <> "" Then
                        SetRespErrFrmAndBitLoc(RespErrSig_Name)
                    End If

                    If Not v("RespErrInfo") Then
                        v("LIN_LIf0REF") = 0
                    End If
                    If Not v("RespErrBitLocIsSet") Then
                        v("LIN_LIf0REFbl") = 0
                    End If
                Case "lstSignal"
                    v("List_FrameSignal_Index") = lstSignal.SelectedIndex
                Case "lstData"
                    v("lstData_INDEX") = lstData.SelectedIndex
            End Select
            ' The refresh runs for every control. Frames with an empty name are left out of the
            ' list, and the saved selection is put back afterwards.
            lstFrmList.Items.Clear()
            If v("LIN_SignalList_EXIST") Then
                If v("LIN_FrameList_EXIST") Then
                    For i = 1 To v("Frame_Cnt")
                        If v(FramePrefix & i & "_Name") <> "" Then
                            lstFrmList.Items.Add(v(FramePrefix & i & "_Name"))
                        End If
                    Next
                    lstFrmList.SelectedIndex = v("LIST_FRAME_INDEX")
                End If
            Else
                ' Without a signal list the frame list is marked as missing, which disables or
                ' blanks most controls below.
                v("LIN_FrameList_EXIST") = 0
            End If
            btnFrmAdd.Enabled = v("LIN_SignalList_EXIST") And v("ECU_USE_Init") And v("LIN_GEN_LDF") = 1

            If v("LIN_FrameList_EXIST") Then
                txtFrameName.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_Name")
            Else
                txtFrameName.Text = ""
            End If
            If v("LIN_FrameList_EXIST") Then
                ' Sporadic frames have no ID or message ID of their own here, so both fields are
                ' blanked and disabled.
                If v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp").ToString <> "Sporadic" Then
                    txtID.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_FID")
                    txtID.Enabled = True
                Else
                    txtID.Text = ""
                    txtID.Enabled = False
                End If
            End If
            If v("LIN_FrameList_EXIST") Then
                If v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp").ToString <> "Sporadic" Then
                    txt_msgid.Text = Extension.FormatTextOutput(v(FramePrefix & v("List_Frame_Index") + 1 & "_MID"), "H4")
                    txt_msgid.Enabled = True
                Else
                    txt_msgid.Text = ""
                    txt_msgid.Enabled = False
                End If
            End If
            ' Items 1-8 are added in order, so the stored size (bytes minus one) is used directly
            ' as the selected index.
            cbo_size.Items.Clear()
            For i = 1 To 8
                cbo_size.Items.Add(i)
            Next
            If v("LIN_FrameList_EXIST") Then
                cbo_size.SelectedIndex = v(FramePrefix & v("List_Frame_Index") + 1 & "_Size")
            End If
            cboFrmType.Items.Clear()
            cboFrmType.Items.Add("Unconditional")
            cboFrmType.Items.Add("Event_Triggered")
            cboFrmType.Items.Add("Sporadic")
            ' Index 0 (Unconditional) is the default when the stored type matches none of the
            ' three items.
            cboFrmType.SelectedIndex = 0
            If v("LIN_FrameList_EXIST") Then
                For i = 0 To 2
                    If v(FramePrefix & v("List_Frame_Index") + 1 & "_Ftyp") = cboFrmType.Items(i) Then
                        cboFrmType.SelectedIndex = i
                    End If
                Next
            End If
            ' This refresh also writes to the store: an Unconditional frame's associated ID list
            ' is cleared, and a non-Unconditional frame's signal list is emptied each time.
            If v("LIN_FrameList_EXIST") Then
                If v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp").ToString = "Unconditional" Then
                    txtEvtSPRDid.Enabled = False
                    txtEvtSPRDid.Text = ""
                    v(FramePrefix & v("List_Frame_Index") + 1 & "_FIDs") = ""
                Else
                    txtEvtSPRDid.Enabled = True
                    txtEvtSPRDid.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_FIDs")
                    v(FramePrefix & v("List_Frame_Index") + 1 & "_Signal") = ""
                    lstData.Items.Clear()
                End If
            Else
                txtEvtSPRDid.Enabled = False
            End If
            If v("LIN_FrameList_EXIST") Then
                ' The collision resolver name is editable only for event-triggered frames under
                ' protocol "2.1".
                If v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp").ToString = "Event_Triggered" And v("LIN_Protocol_Version") = "2.1" Then
                    txtClsnRslvr.Enabled = True
                    txtClsnRslvr.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_ClsnRslvr")
                Else
                    txtClsnRslvr.Enabled = False
                    txtClsnRslvr.Text = ""
                End If
            Else
                txtClsnRslvr.Enabled = False
            End If
            If v("LIN_FrameList_EXIST") Then
                txtMinft.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_MinT")
            Else
                txtMinft.Text = ""
            End If
            If v("LIN_FrameList_EXIST") Then
                txtMaxft.Text = v(FramePrefix & v("List_Frame_Index") + 1 & "_MaxT")
            Else
                txtMaxft.Text = ""
            End If
            ' Set even when no frame list exists, using whatever type is stored for the current
            ' index.
            cbo_publish.Enabled = v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp") <> "Sporadic"

            cbo_publish.Items.Clear()
            ' Publishers are the slave nodes 0 to Node_Cnt - 1. The first is selected by default
            ' and is then replaced by the frame's stored publisher if it is found.
            If v("LIN_NodeList_EXIST") Then
                For i = 0 To v("Node_Cnt") - 1
                    cbo_publish.Items.Add(v("LIN_Slave" & i & "_Name"))
                Next
                cbo_publish.SelectedIndex = 0
                If v("LIN_FrameList_EXIST") Then
                    For i = 0 To v("Node_Cnt") - 1
                        If v(FramePrefix & v("List_Frame_Index") + 1 & "_Pub") = cbo_publish.Items(i) Then
                            cbo_publish.SelectedIndex = i
                        End If
                    Next
                End If
            End If
            lstSignal.Enabled = v("LIN_FrameList_EXIST")
            UpdateLstSignal(v("List_Frame_Index") + 1)
            lstData.Enabled = v("LIN_FrameList_EXIST")
            UpdateLstData(v("List_Frame_Index") + 1)
            ' When the stored data selection is -1, the last item is selected and that index is
            ' saved.
            If lstData.Items.Count Then
                If v("lstData_INDEX") = -1 Then
                    v("lstData_INDEX") = lstData.Items.Count - 1
                End If

                lstData.SelectedIndex = v("lstData_INDEX")
            End If
            ' Adding or removing signals is allowed only for Unconditional frames, only when the
            ' matching list has items, and only when LIN_GEN_LDF is 1.
            btnSignalAdd.Enabled = v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp") = "Unconditional" And lstSignal.Items.Count And v("Frame_Cnt") > 0 And v("LIN_GEN_LDF") = 1
            btnSignalDel.Enabled = v(FramePrefix & v("List_Frame_Index") + 1 & "_FTyp") = "Unconditional" And lstData.Items.Count And v("LIN_GEN_LDF") = 1
        End If
        OnShowPageFrame = True
        bBlockEvents = False
        Exit Function
' The handler clears the block flag so that later calls still run, and it shows the error text as
' the box title with the page name in the body. The return value stays False.
Err:
        bBlockEvents = False
        MsgBox("Error - " & PageName, , Err.Description)
    End Function
End Class
End Namespace
