' Handles the add-frame, delete-frame, add-signal and delete-signal buttons of the LIN frame page,
' chosen by the control name passed in. Each frame's settings are kept in v entries keyed
' "LIN_Frame" & n & "_" & field, where n is the frame's 1-based position in lstFrmList, so list
' order and key numbers must stay in step; deleting a frame shifts every later frame's entries
' down one slot. Each case finishes by re-syncing the form from v: v("List_Frame_Index") + 1 is
' passed to UpdateLstSignal and UpdateLstData, and the response-error signal data is recomputed.
' Runtime errors jump to WriteComError.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns True when a case runs to its end, including unknown control names. It returns False
    ''' when a delete is refused or an error is reported, because the result is set to False first
    ''' and only the final Return sets True.
    ''' </summary>
    Function OnButtonClickOnPageFrame(ByVal Controlname As String) As Boolean
        ' Any runtime error in the cases jumps to WriteComError, skipping the remaining steps of
        ' that case.
        On Error GoTo WriteComError
        OnButtonClickOnPageFrame = False
        Dim i As Integer
        Dim j As Short
        Dim indx As Integer
        Dim FramePrefix As String = "LIN_Frame"
        Dim TmpSignalName As String
        Dim TmpSigStart, TmpSigLen, TmpFrmSigStart As Short
        Dim FrameID As Short
        Dim RespErrSigName As String

        Select Case Controlname
            Case "btnFrmAdd"
                ' Before the first frame is added, OnShowPageFrame is called. Slots 61 and 62,
                ' above the 60 user frames, get fixed '#'-delimited lists of eight MasterReq and
                ' eight SlaveResp signals, with counts of 8.
                If lstFrmList.Items.Count = 0 Then
                    OnShowPageFrame("", "Frame", Nothing)
                    v(FramePrefix & "61_Signal") = "MasterReq0#MasterReq1#MasterReq2#MasterReq3#MasterReq4#MasterReq5#MasterReq6#MasterReq7#"
                    v(FramePrefix & "62_Signal") = "SlaveResp8#SlaveResp9#SlaveResp10#SlaveResp11#SlaveResp12#SlaveResp13#SlaveResp14#SlaveResp15#"
                    v(FramePrefix & "61_SigCnt") = 8
                    v(FramePrefix & "62_SigCnt") = 8
                End If

                ' At most 60 user frames can be added. The 61st attempt disables the add button
                ' instead.
                If lstFrmList.Items.Count < 60 Then
                    v("LIN_FrameList_EXIST") = True
                    ' The new number is one past what GetHighestItemNumber returns for the list.
                    ' Because it is not the item count, names are not reused after deletions.
                    FrameKey = GetHighestItemNumber(lstFrmList) + 1
                    With lstFrmList
                        .Items.Add("Frame" & FrameKey)
                        .SelectedIndex = .Items.Count - 1
                    End With

                    ' The new item is appended, so the new count is its 1-based slot number.
                    FrameIndex = lstFrmList.Items.Count
                    v(FramePrefix & FrameIndex & "_Name") = "Frame" & FrameKey

                    ' The frame gets the lowest ID from 0 to 59 that ChkIfFIDExist reports as
                    ' unused. If all are in use, the _FID entry keeps whatever it held.
                    For j = 0 To 59
                        If Not ChkIfFIDExist(j) Then
                            v(FramePrefix & FrameIndex & "_FID") = j
                            Exit For
                        End If
                    Next
                    ' The size index follows the ID: below 32 gives 1, 32 to 47 gives 3, and 48 or
                    ' more gives 7. Because the fit check in btnSignalAdd allows (Size+1)*8 bits,
                    ' these give 16, 32 and 64 bits. For example, FID 40 gives size 3.
                    If v(FramePrefix & FrameIndex & "_FID") < 32 Then
                        v(FramePrefix & FrameIndex & "_Size") = 1
                    ElseIf v(FramePrefix & FrameIndex & "_FID") < 48 Then
                        v(FramePrefix & FrameIndex & "_Size") = 3
                    Else
                        v(FramePrefix & FrameIndex & "_Size") = 7
                    End If
                    ' The message ID is the lowest value from 0 to 65534 that ChkIfMIDExist
                    ' reports as unused.
                    For indx = 0 To 65534
                        If Not ChkIfMIDExist(indx) Then
                            v(FramePrefix & FrameIndex & "_MID") = indx
                            Exit For
                        End If
                    Next
                    ' The timing defaults scale with LIN_M_TBase. A base of 5 gives MinT 10 and
                    ' MaxT 100.
                    v(FramePrefix & FrameIndex & "_MinT") = v("LIN_M_TBase") * 2
                    v(FramePrefix & FrameIndex & "_MaxT") = v("LIN_M_TBase") * 20
                    ' This you need to set default variable values
                    v(FramePrefix & FrameIndex & "_FTyp") = "Unconditional"
                    ' The resolver name embeds FrameKey, so frame key 4 yields
                    ' "Collision_resolve4r".
                    v(FramePrefix & FrameIndex & "_ClsnRslvr") = "Collision_resolve" & FrameKey & "r"
                    v(FramePrefix & FrameIndex & "_Pub") = v("LIN_Slave0_Name")
                    v(FramePrefix & FrameIndex & "_Signal") = ""

                    ' The new frame's values are pushed into the editor controls. The message ID
                    ' is shown through FormatTextOutput with "H4".
                    txtFrameName.Text = v(FramePrefix & FrameIndex & "_Name")
                    txtID.Text = v(FramePrefix & FrameIndex & "_FID")
                    txt_msgid.Text = FormatTextOutput(v(FramePrefix & FrameIndex & "_MID"), "H4")
                    cbo_size.SelectedIndex = v(FramePrefix & FrameIndex & "_Size")
                    cboFrmType.SelectedIndex = 0
                    txtEvtSPRDid.Text = ""
                    txtClsnRslvr.Text = ""
                    txtMinft.Text = v(FramePrefix & FrameIndex & "_MinT")
                    txtMaxft.Text = v(FramePrefix & FrameIndex & "_MaxT")
                    cbo_publish.SelectedIndex = 0
                    btnFrmDel.Enabled = True
                Else
                    btnFrmAdd.Enabled = False
                    USERMESSAGE("Only 60 Frames are Signal Carrying frames; 2 Frames are MasterReq & SlaveResp frames; Remaining 2 Frames are Reserved .")
                End If

                ' Frame_Cnt and List_Frame_Index are refreshed from the list. The +1 turns the
                ' zero-based selection into the slot number that UpdateLstSignal and UpdateLstData
                ' take.
                v("Frame_Cnt") = lstFrmList.Items.Count
                v("List_Frame_Index") = lstFrmList.SelectedIndex
                UpdateLstSignal(v("List_Frame_Index") + 1)
                UpdateLstData(v("List_Frame_Index") + 1)

                ' A new frame is Unconditional, so the event or sporadic ID box and the
                ' collision-resolver box are disabled.
                txtEvtSPRDid.Enabled = False
                txtClsnRslvr.Enabled = False
                ' When the frame already has placed signals, the last one is selected and its
                ' index stored.
                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    v("lstData_INDEX") = lstData.SelectedIndex
                End If

            Case "btnFrmDel"
                ' TmpFrmSigStart holds the zero-based list position and TmpSigStart the matching
                ' 1-based slot number.
                TmpFrmSigStart = lstFrmList.SelectedIndex
                TmpSigStart = lstFrmList.SelectedIndex + 1
                ' An Unconditional frame cannot be deleted while its FID appears in the _FIDs list
                ' of any Event_Triggered or Sporadic frame. Both sides are wrapped in commas so
                ' whole IDs are compared: FID 1 looks for ",1," in ",3,11," and does not match 11.
                If v("LIN_Frame" & TmpSigStart & "_FTyp").ToString = "Unconditional" Then
                    For i = 1 To v("Frame_Cnt")
                        If v("LIN_Frame" & i & "_FTyp").ToString = "Event_Triggered" And InStr("," & v("LIN_Frame" & i & "_FIDs") & ",", "," & v("LIN_Frame" & TmpSigStart & "_FID") & ",") Then
                            USERMESSAGE("This Unconditional Frame is associated with Event Triggered Frame/s," & vbCrLf & "please dissociate in the respective Event Triggered Frame/s, " & vbCrLf & "before deleting this Unconditional Frame.")
                            ' Leaving here returns False with nothing deleted.
                            Exit Function
                        End If
                        If v("LIN_Frame" & i & "_FTyp").ToString = "Sporadic" And InStr("," & v("LIN_Frame" & i & "_FIDs") & ",", "," & v("LIN_Frame" & TmpSigStart & "_FID") & ",") Then
                            USERMESSAGE("This Unconditional Frame is associated with Sporadic Frame/s," & vbCrLf & "please dissociate in the respective Sporadic Frame/s, " & vbCrLf & "before deleting this Unconditional Frame.")
                            Exit Function
                        End If
                    Next
                Else

                End If
                ' Schedule entries are removed using the zero-based index before any slots are
                ' renumbered.
                DeleteSCHFrm(TmpFrmSigStart, "#")
                TmpSigStart = lstFrmList.SelectedIndex + 1
                ' An Event_Triggered frame under protocol version 2.1 also has its
                ' collision-resolver schedule removed, by slot number.
                If v(FramePrefix & TmpSigStart & "_FTyp").ToString = "Event_Triggered" And v("LIN_Protocol_Version") = "2.1" Then
                    DelScheduleCollisionResolver(TmpSigStart)
                End If
                lstFrmList.Items.Remove(lstFrmList.Items(lstFrmList.SelectedIndex))

                ' When the last remaining frame is removed, slot 1 is reset to blank defaults. The
                ' editor is cleared, and the delete and signal buttons are disabled until a frame
                ' is added.
                If lstFrmList.Items.Count = 0 Then
                    v(FramePrefix & 1 & "_Name") = ""
                    v(FramePrefix & 1 & "_FID") = ""
                    v(FramePrefix & 1 & "_MID") = ""
                    v(FramePrefix & 1 & "_Size") = 1
                    v(FramePrefix & 1 & "_FTyp") = "Unconditional"
                    v(FramePrefix & 1 & "_FIDs") = ""
                    v(FramePrefix & 1 & "_FIDCnt") = 0
                    v(FramePrefix & 1 & "_ClsnRslvr") = ""
                    v(FramePrefix & 1 & "_MinT") = 0
                    v(FramePrefix & 1 & "_MaxT") = 0
                    v(FramePrefix & 1 & "_Pub") = v("LIN_Slave0_Name")
                    v(FramePrefix & 1 & "_Signal") = ""
                    v(FramePrefix & 1 & "_SigOff") = ""
                    v(FramePrefix & 1 & "_SigCnt") = 0
                    ' All sixteen _Sub counters of slot 1 are zeroed.
                    For i = 0 To 15
                        v(FramePrefix & "1_Sub" & i) = 0
                    Next
                    txtFrameName.Text = ""
                    txtID.Text = ""
                    txt_msgid.Text = ""
                    cbo_size.SelectedIndex = -1
                    cboFrmType.SelectedIndex = 0
                    txtEvtSPRDid.Text = ""
                    txtClsnRslvr.Text = ""
                    txtMinft.Text = ""
                    txtMaxft.Text = ""
                    v("LIN_FrameList_EXIST") = False
                    btnFrmDel.Enabled = False
                    btnSignalAdd.Enabled = False
                    btnSignalDel.Enabled = False
                Else
                    If lstFrmList.Items.Count > 0 Then
                        ' After removing the bottom item, the new last item is selected. Otherwise
                        ' the same index is kept, which now shows the frame that followed.
                        If lstFrmList.Items.Count = TmpFrmSigStart Then
                            lstFrmList.SelectedIndex = lstFrmList.Items.Count - 1
                        Else
                            lstFrmList.SelectedIndex = TmpFrmSigStart
                        End If
                        ' Every field of each later slot moves down one. With 4 frames and slot 2
                        ' deleted, the count is 3, slot 2 takes slot 3 and slot 3 takes slot 4.
                        For i = TmpSigStart To lstFrmList.Items.Count
                            v(FramePrefix & i & "_Name") = v(FramePrefix & (i + 1) & "_Name")
                            v(FramePrefix & i & "_FID") = v(FramePrefix & (i + 1) & "_FID")
                            v(FramePrefix & i & "_MID") = v(FramePrefix & (i + 1) & "_MID")
                            v(FramePrefix & i & "_Size") = v(FramePrefix & (i + 1) & "_Size")
                            v(FramePrefix & i & "_FTyp") = v(FramePrefix & (i + 1) & "_FTyp")
                            v(FramePrefix & i & "_FIDs") = v(FramePrefix & (i + 1) & "_FIDs")
                            v(FramePrefix & i & "_FIDCnt") = v(FramePrefix & (i + 1) & "_FIDCnt")
                            v(FramePrefix & i & "_ClsnRslvr") = v(FramePrefix & (i + 1) & "_ClsnRslvr")
                            v(FramePrefix & i & "_MinT") = v(FramePrefix & (i + 1) & "_MinT")
                            v(FramePrefix & i & "_MaxT") = v(FramePrefix & (i + 1) & "_MaxT")
                            v(FramePrefix & i & "_Pub") = v(FramePrefix & (i + 1) & "_Pub")
                            v(FramePrefix & i & "_Signal") = v(FramePrefix & (i + 1) & "_Signal")
                            v(FramePrefix & i & "_SigOff") = v(FramePrefix & (i + 1) & "_SigOff")
                            v(FramePrefix & i & "_SigCnt") = v(FramePrefix & (i + 1) & "_SigCnt")
                            For j = 0 To 15
                                v(FramePrefix & i & "_Sub" & j) = v(FramePrefix & (i + 1) & "_Sub" & j)
                            Next
                        Next
                        ' The slot freed at the top by the shift (slot 4 in that example) is reset
                        ' to fixed defaults.
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_Name") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_FID") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_MID") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_Size") = 1
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_FTyp") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_FIDs") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_FIDCnt") = 0
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_ClsnRslvr") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_MinT") = 10
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_MaxT") = 100
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_Pub") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_Signal") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_SigOff") = ""
                        v(FramePrefix & (lstFrmList.Items.Count + 1) & "_SigCnt") = 0
                        For j = 0 To 15
                            v(FramePrefix & (lstFrmList.Items.Count + 1) & "_Sub" & j) = 0
                        Next
                        ' When the bottom frame was deleted, its zero-based index equals the slot
                        ' number of the frame now at the bottom. Deleting slot 3 of 3 gives
                        ' TmpFrmSigStart 2, so slot 2 is displayed.
                        If lstFrmList.Items.Count = TmpFrmSigStart Then
                            TmpSigStart = TmpFrmSigStart
                        End If
                        txtFrameName.Text = v(FramePrefix & TmpSigStart & "_Name")
                        txtID.Text = v(FramePrefix & TmpSigStart & "_FID")
                        txt_msgid.Text = FormatTextOutput(v(FramePrefix & TmpSigStart & "_MID"), "H4")
                        cbo_size.SelectedIndex = v(FramePrefix & TmpSigStart & "_Size")
                        ' The frame type is shown by matching the stored text against the first
                        ' three combo entries.
                        For indx = 0 To 2
                            If (v(FramePrefix & TmpSigStart & "_Ftyp") = cboFrmType.Items(indx)) Then cboFrmType.SelectedIndex = indx
                        Next
                        txtEvtSPRDid.Text = v(FramePrefix & TmpSigStart & "_FIDs")
                        txtMinft.Text = v(FramePrefix & TmpSigStart & "_MinT")
                        txtMaxft.Text = v(FramePrefix & TmpSigStart & "_MaxT")
                        ' The resolver name is shown only for Event_Triggered frames under
                        ' protocol 2.1.
                        If v(FramePrefix & TmpSigStart & "_FTyp").ToString = "Event_Triggered" And v("LIN_Protocol_Version") = "2.1" Then
                            txtClsnRslvr.Text = v(FramePrefix & TmpSigStart & "_ClsnRslvr")
                        Else
                            txtClsnRslvr.Text = ""
                        End If
                        ' The publisher is looked up among the first Node_Cnt entries of
                        ' cbo_publish.
                        For indx = 0 To v("Node_Cnt") - 1
                            If (v(FramePrefix & TmpSigStart & "_Pub") = cbo_publish.Items(indx)) Then cbo_publish.SelectedIndex = indx
                        Next
                    End If

                End If
                ' Frame_Cnt is decremented rather than re-read from the list.
                v("Frame_Cnt") = v("Frame_Cnt") - 1

                ' After the final frame is removed nothing is selected, so List_Frame_Index keeps
                ' its previous value.
                If lstFrmList.SelectedIndex >= 0 Then v("List_Frame_Index") = lstFrmList.SelectedIndex
                If v("Frame_Cnt") < 61 Then
                    btnFrmAdd.Enabled = True
                End If
                UpdateLstSignal(v("List_Frame_Index") + 1)
                UpdateLstData(v("List_Frame_Index") + 1)

                ' The ID-list box is editable for every frame type except Unconditional. The
                ' resolver box is editable only for Event_Triggered frames under protocol 2.1.
                If v(FramePrefix & (v("List_Frame_Index") + 1) & "_FTyp").ToString = "Unconditional" Then
                    txtEvtSPRDid.Enabled = False
                Else
                    txtEvtSPRDid.Enabled = True
                End If
                If v(FramePrefix & (v("List_Frame_Index") + 1) & "_FTyp").ToString = "Event_Triggered" And v("LIN_Protocol_Version") = "2.1" Then
                    txtClsnRslvr.Enabled = True
                Else
                    txtClsnRslvr.Enabled = False
                End If
                ' As in the add case, the last placed signal of the shown frame is selected.
                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    v("lstData_INDEX") = lstData.SelectedIndex
                End If

                ' deleting Frame ...so we need to fetch the latest resp err sig info.

                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()

                ' After the delete, the response-error signal name is fetched again. If a name is
                ' returned, SetRespErrFrmAndBitLoc is called with it.
                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                ' LIN_LIf0REF and LIN_LIf0REFbl are zeroed when their matching flags are false
                ' after the lookup.
                If (Not v("RespErrInfo")) Then
                    v("LIN_LIf0REF") = 0
                End If

                If (Not v("RespErrBitLocIsSet")) Then
                    v("LIN_LIf0REFbl") = 0
                End If


            Case "btnSignalAdd"

                ' FrameID is the slot number of the frame selected in lstFrmList.
                FrameID = v("List_Frame_Index") + 1
                ' The selected signal is looked up by name in LIN_Sig1 to LIN_SigCnt to get its
                ' offset and size. TmpFrmSigStart is reused here to hold that signal's number, and
                ' the last matching entry wins.
                TmpSignalName = lstSignal.Items(lstSignal.SelectedIndex)
                For i = 1 To v("LIN_SigCnt")
                    If v("LIN_Sig" & i & "_Name") = TmpSignalName Then
                        TmpSigStart = v("LIN_Sig" & i & "_Offset")
                        TmpSigLen = v("LIN_Sig" & i & "_Size")
                        TmpFrmSigStart = CShort(i)
                    End If
                Next

                ' The signal's last bit, offset + size - 1, must not pass bit (Size+1)*8 - 1. With
                ' size index 1 the limit is 15, so offset 10 with length 8 ends at 17 and is
                ' rejected.
                If TmpSigStart + TmpSigLen - 1 <= (v(FramePrefix & FrameID & "_Size") + 1) * 8 - 1 Then

                    If (lstData.Items.Count <> 0) Then

                        Dim sigfound As Boolean
                        Dim j2 As Short
                        Dim k2 As Integer
                        Dim cnt As Short
                        Dim signame As String
                        Dim CurSigStart, CurSigLen As Short
                        sigfound = False
                        ' cnt starts at the number of placed signals and drops by one for each
                        ' that does not overlap the new one. It ends at 0 only if none overlap.
                        ' sigfound additionally flags a placed signal with the same start bit.
                        cnt = lstData.Items.Count


                        For k2 = 0 To lstData.Items.Count - 1
                            signame = lstData.Items(k2)
                            For j2 = 1 To v("LIN_SigCnt")
                                If v("LIN_Sig" & j2 & "_Name") = signame Then
                                    CurSigStart = v("LIN_Sig" & j2 & "_Offset")
                                    CurSigLen = v("LIN_Sig" & j2 & "_Size")


                                    If CurSigStart = TmpSigStart Then sigfound = True
                                    ' Two ranges are disjoint when the new one ends before the
                                    ' current one starts, or starts after it ends. A new signal at
                                    ' 8..15 and an existing one at 0..7 are disjoint, since 8 > 7.
                                    If TmpSigStart + TmpSigLen - 1 < CurSigStart Or TmpSigStart > CurSigStart + CurSigLen - 1 Then
                                        cnt = cnt - 1

                                    End If
                                End If
                            Next j2

                        Next k2

                        ' The signal is placed only when no existing signal shares its start bit
                        ' or overlaps its bits.
                        If Not sigfound And cnt = 0 Then
                            lstData.Items.Add(lstSignal.Items(lstSignal.SelectedIndex))
                            ' The name and offset are appended as "#value#" pieces, so two signals
                            ' produce "#A##B#". _SigCnt counts the pieces.
                            v(FramePrefix & (v("List_Frame_Index") + 1) & "_Signal") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_Signal") & "#" & TmpSignalName & "#"
                            v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigOff") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigOff") & "#" & TmpSigStart & "#"
                            v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigCnt") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigCnt") + 1
                            ' For each of the sixteen _Sub flags set on the signal, the frame's
                            ' matching counter goes up by one.
                            For i = 0 To 15
                                If CBool(v("LIN_Sig" & CStr(TmpFrmSigStart) & "_Sub" & CStr(i))) Then
                                    v(FramePrefix & (v("List_Frame_Index") + 1) & "_Sub" & i) = v(FramePrefix & (v("List_Frame_Index") + 1) & "_Sub" & i) + 1
                                End If
                            Next
                        Else
                            USERMESSAGE("There is a signal in the offset already - Can't be OverWritten")
                        End If


                    Else
                        ' An empty frame has nothing to overlap, so the signal is placed after
                        ' only the size check.
                        lstData.Items.Add(lstSignal.Items(lstSignal.SelectedIndex))
                        v(FramePrefix & (v("List_Frame_Index") + 1) & "_Signal") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_Signal") & "#" & TmpSignalName & "#"
                        v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigOff") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigOff") & "#" & TmpSigStart & "#"
                        v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigCnt") = v(FramePrefix & (v("List_Frame_Index") + 1) & "_SigCnt") + 1
                        For i = 0 To 15
                            If CBool(v("LIN_Sig" & CStr(TmpFrmSigStart) & "_Sub" & CStr(i))) Then
                                v(FramePrefix & (v("List_Frame_Index") + 1) & "_Sub" & i) = v(FramePrefix & (v("List_Frame_Index") + 1) & "_Sub" & i) + 1
                            End If
                        Next
                    End If
                Else
                    USERMESSAGE("Signal Size/Offset is exceeding the Frame Size - Can't be Placed")
                End If

                ' The last placed signal is selected so the data list shows a current item after
                ' the add.
                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    v("lstData_INDEX") = lstData.SelectedIndex
                End If
                ' Placing a signal can change which response-error signal applies, so the lookup
                ' and zeroing from the delete case are repeated.
                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()
                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                If (Not v("RespErrInfo")) Then
                    v("LIN_LIf0REF") = 0
                End If

                If (Not v("RespErrBitLocIsSet")) Then
                    v("LIN_LIf0REFbl") = 0
                End If

            Case "btnSignalDel"
                ' Removing a signal does nothing to the lists when the frame has no placed
                ' signals.
                If lstData.Items.Count <> 0 Then
                    With lstData
                        ' The zero-based position is saved before removal so the selection can be
                        ' restored afterwards.
                        TmpFrmSigStart = .SelectedIndex
                        TmpSignalName = .Items(.SelectedIndex)

                        ' The frame's signal entries are updated by UpdateFrmSigVars from the
                        ' signal name and frame slot before the item leaves the list.
                        UpdateFrmSigVars(TmpSignalName, v("List_Frame_Index") + 1, 100)
                        .Items.Remove(.Items(TmpFrmSigStart))
                        If .Items.Count <> 0 Then
                            ' Removing the bottom item moves the selection to the new last item.
                            ' Otherwise the stored lstData_INDEX is reselected.
                            If .Items.Count <= TmpFrmSigStart Then

                                .SelectedIndex = .Items.Count - 1
                            Else
                                .SelectedIndex = v("lstData_INDEX")
                            End If
                            v("lstData_INDEX") = (.SelectedIndex)
                        Else
                            ' With no signals left, signal delete is disabled.
                            btnSignalDel.Enabled = False
                        End If

                    End With

                End If

                ' The response-error signal information is recomputed as in the other cases.
                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()
                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                If (Not v("RespErrInfo")) Then
                    v("LIN_LIf0REF") = 0
                End If

                If (Not v("RespErrBitLocIsSet")) Then
                    v("LIN_LIf0REFbl") = 0
                End If


            ' Other control names change nothing and return True.
            Case Else

        End Select

        ' Returning here skips the error block below.
        Return True

' The error box names the control that triggered the failure. The function then returns the False
' set at entry.
WriteComError:
        ErrorBox("Error " + Controlname, Err.Description, False)
    End Function 'OnButtonClickOnPageFrame
End Class
End Namespace
