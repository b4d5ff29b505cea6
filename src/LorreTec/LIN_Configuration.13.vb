Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' This handles the add and delete buttons for frames and for signals. It returns True when the
    ''' step completes, and False when a check rejects the delete or a runtime error occurs.
    ''' </summary>
    Function OnButtonClickOnPageFrame(ByVal Controlname As String) As Boolean
        ' Any runtime error jumps to the handler at the end, and the function then returns the
        ' False set below.
        On Error GoTo WriteComError
        OnButtonClickOnPageFrame = False
        Dim i As Integer
        Dim j As Short
        Dim indx As Integer
        Dim NewFrameName As String = "LIN_Frame"
        Dim TmpSignalName As String
        Dim TmpSigStart, TmpSigLen, TmpFrmSigStart As Short
        Dim FrameID As Short
        Dim RespErrSigName As String
        Dim PageObj As Object

        Select Case Controlname
            Case "btnFrmAdd"
                ' Adding the first frame also fills slots 61 and 62, beyond the 60 signal-carrying
                ' slots, with eight MasterReq and eight SlaveResp signals each.
                If lstFrmList.Items.Count = 0 Then
                    OnShowPageFrame("", "Frame", PageObj)
                    FramesModified(NewFrameName & "61_Signal") = "MasterReq0#MasterReq1#MasterReq2#MasterReq3#MasterReq4#MasterReq5#MasterReq6#MasterReq7#"
                    FramesModified(NewFrameName & "62_Signal") = "SlaveResp8#SlaveResp9#SlaveResp10#SlaveResp11#SlaveResp12#SlaveResp13#SlaveResp14#SlaveResp15#"
                    FramesModified(NewFrameName & "61_SigCnt") = 8
                    FramesModified(NewFrameName & "62_SigCnt") = 8
                End If

                ' Only 60 signal-carrying frames are allowed. Adding past that disables the add
                ' button instead of adding.
                If lstFrmList.Items.Count < 60 Then
                    FramesModified("LIN_FrameList_EXIST") = True
                    FrameKey = GetIndex(lstFrmList) + 1
                    With lstFrmList
                        .Items.Add("Frame" & FrameKey)
                        .SelectedIndex = .Items.Count - 1
                    End With

                    FrameIndex = lstFrmList.Items.Count
                    FramesModified(NewFrameName & FrameIndex & "_Name") = "Frame" & FrameKey

                    ' The first frame ID from 0 to 59 not in use by another frame is chosen. If
                    ' all are taken, the _FID entry is left unchanged.
                    For j = 0 To 59
                        If Not ChkIfFIDExist(j) Then
                            FramesModified(NewFrameName & FrameIndex & "_FID") = j
                            Exit For
                        End If
                    Next
                    ' Size is stored as the size-combo index, and the frame holds Size + 1 bytes.
                    ' IDs 0 to 31 get 2 bytes, 32 to 47 get 4 bytes, and 48 and above get 8 bytes,
                    ' matching the LIN ID-to-length ranges.
                    If FramesModified(NewFrameName & FrameIndex & "_FID") < 32 Then
                        FramesModified(NewFrameName & FrameIndex & "_Size") = 1
                    ElseIf FramesModified(NewFrameName & FrameIndex & "_FID") < 48 Then
                        FramesModified(NewFrameName & FrameIndex & "_Size") = 3
                    Else
                        FramesModified(NewFrameName & FrameIndex & "_Size") = 7
                    End If
                    ' This picks the lowest message ID from 0 to 65534 that is not in use, shown
                    ' as four hex digits.
                    For indx = 0 To 65534
                        If Not ChkIfMIDExist(indx) Then
                            FramesModified(NewFrameName & FrameIndex & "_MID") = indx
                            Exit For
                        End If
                    Next
                    ' Default timings are 2 and 20 times the time base. For example, a base of 5
                    ' gives 10 and 100.
                    FramesModified(NewFrameName & FrameIndex & "_MinT") = FramesModified("LIN_M_TBase") * 2
                    FramesModified(NewFrameName & FrameIndex & "_MaxT") = FramesModified("LIN_M_TBase") * 20
                    ' This you need to set default variable values
                    FramesModified(NewFrameName & FrameIndex & "_FTyp") = "Unconditional"
                    ' The name is built from FrameKey, so FrameKey 3 gives "Collision_resolve3r".
                    FramesModified(NewFrameName & FrameIndex & "_ClsnRslvr") = "Collision_resolve" & FrameKey & "r"
                    FramesModified(NewFrameName & FrameIndex & "_Pub") = FramesModified("LIN_Slave0_Name")

                    txtFrameName.Text = FramesModified(NewFrameName & FrameIndex & "_Name")
                    txtID.Text = FramesModified(NewFrameName & FrameIndex & "_FID")
                    txt_msgid.Text = FormatTextOutput(FramesModified(NewFrameName & FrameIndex & "_MID"), "H4")
                    cbo_size.SelectedIndex = FramesModified(NewFrameName & FrameIndex & "_Size")
                    cboFrmType.SelectedIndex = 0
                    txtEvtSPRDid.Text = ""
                    txtClsnRslvr.Text = ""
                    txtMinft.Text = FramesModified(NewFrameName & FrameIndex & "_MinT")
                    txtMaxft.Text = FramesModified(NewFrameName & FrameIndex & "_MaxT")
                    cbo_publish.SelectedIndex = 0
                    btnFrmDel.Enabled = True
                Else
                    btnFrmAdd.Enabled = False
                    USERMESSAGE("Only 60 Frames are Signal Carrying frames; 2 Frames are MasterReq & SlaveResp frames; Remaining 2 Frames are Reserved .")
                End If

                ' Frame_Cnt mirrors the list count. List_Frame_Index is 0-based while the slot
                ' keys are 1-based, hence the + 1.
                FramesModified("Frame_Cnt") = lstFrmList.Items.Count
                FramesModified("List_Frame_Index") = lstFrmList.SelectedIndex
                UpdateLstSignal(FramesModified("List_Frame_Index") + 1)
                UpdateLstData(FramesModified("List_Frame_Index") + 1)

                txtEvtSPRDid.Enabled = False
                txtClsnRslvr.Enabled = False
                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    FramesModified("lstData_INDEX") = lstData.SelectedIndex
                End If

            Case "btnFrmDel"
                ' TmpFrmSigStart holds the 0-based list index of the frame being deleted, and
                ' TmpSigStart holds its 1-based slot number in the LIN_Frame keys.
                TmpFrmSigStart = lstFrmList.SelectedIndex
                TmpSigStart = lstFrmList.SelectedIndex + 1
                If FramesModified("LIN_Frame" & TmpSigStart & "_FTyp").ToString = "Unconditional" Then
                    For i = 1 To FramesModified("Frame_Cnt")
                        ' Both the FID list and the ID are wrapped in commas, so only a whole
                        ' entry matches. ",12,3," contains ",3," but does not match ID 1. A match
                        ' leaves through Exit Function, so nothing is deleted and the result is
                        ' False.
                        If FramesModified("LIN_Frame" & i & "_FTyp").ToString = "Event_Triggered" And InStr("," & FramesModified("LIN_Frame" & i & "_FIDs") & ",", "," & FramesModified("LIN_Frame" & TmpSigStart & "_FID") & ",") Then
                            USERMESSAGE("This Unconditional Frame is associated with Event Triggered Frame/s," & vbCrLf & "please dissociate in the respective Event Triggered Frame/s, " & vbCrLf & "before deleting this Unconditional Frame.")
                            Exit Function
                        End If
                        If FramesModified("LIN_Frame" & i & "_FTyp").ToString = "Sporadic" And InStr("," & FramesModified("LIN_Frame" & i & "_FIDs") & ",", "," & FramesModified("LIN_Frame" & TmpSigStart & "_FID") & ",") Then
                            USERMESSAGE("This Unconditional Frame is associated with Sporadic Frame/s," & vbCrLf & "please dissociate in the respective Sporadic Frame/s, " & vbCrLf & "before deleting this Unconditional Frame.")
                            Exit Function
                        End If
                    Next
                Else

                End If
                ' The schedule cleanup gets the 0-based list index while the frame is still in the
                ' list and in its slot, before any renumbering.
                DeleteSCHFrm(TmpFrmSigStart, "#")
                TmpSigStart = lstFrmList.SelectedIndex + 1
                If FramesModified(NewFrameName & TmpSigStart & "_FTyp").ToString = "Event_Triggered" And FramesModified("LIN_Protocol_Version") = "2.1" Then
                    ' This runs before the slots are shifted, while slot TmpSigStart still
                    ' describes the frame being deleted.
                    DelScheduleCollisionResolver(TmpSigStart)
                End If
                lstFrmList.Items.Remove(lstFrmList.Items(lstFrmList.SelectedIndex))

                ' When the last frame is gone, slot 1 is reset to defaults and the frame and
                ' signal buttons are disabled until a frame is added again.
                If lstFrmList.Items.Count = 0 Then
                    FramesModified(NewFrameName & 1 & "_Name") = ""
                    FramesModified(NewFrameName & 1 & "_FID") = ""
                    FramesModified(NewFrameName & 1 & "_MID") = ""
                    FramesModified(NewFrameName & 1 & "_Size") = 1
                    FramesModified(NewFrameName & 1 & "_FTyp") = "Unconditional"
                    FramesModified(NewFrameName & 1 & "_FIDs") = ""
                    FramesModified(NewFrameName & 1 & "_FIDCnt") = 0
                    FramesModified(NewFrameName & 1 & "_ClsnRslvr") = ""
                    FramesModified(NewFrameName & 1 & "_MinT") = 0
                    FramesModified(NewFrameName & 1 & "_MaxT") = 0
                    FramesModified(NewFrameName & 1 & "_Pub") = FramesModified("LIN_Slave0_Name")
                    FramesModified(NewFrameName & 1 & "_Signal") = ""
                    FramesModified(NewFrameName & 1 & "_SigOff") = ""
                    FramesModified(NewFrameName & 1 & "_SigCnt") = 0
                    For i = 0 To 15
                        FramesModified(NewFrameName & "1_Sub" & i) = 0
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
                    FramesModified("LIN_FrameList_EXIST") = False
                    btnFrmDel.Enabled = False
                    btnSignalAdd.Enabled = False
                    btnSignalDel.Enabled = False
                Else
                    If lstFrmList.Items.Count > 0 Then
                        ' When the deleted frame was the last item, the new last item is selected.
                        ' Otherwise the same index is selected, which now holds the following
                        ' frame.
                        If lstFrmList.Items.Count = TmpFrmSigStart Then
                            lstFrmList.SelectedIndex = lstFrmList.Items.Count - 1
                        Else
                            lstFrmList.SelectedIndex = TmpFrmSigStart
                        End If
                        ' Each slot from the deleted position up to the new count takes the
                        ' contents of the slot after it, including all 16 _Sub counters. For
                        ' example, deleting slot 2 of 5 copies slots 3, 4 and 5 into slots 2, 3
                        ' and 4.
                        For i = TmpSigStart To lstFrmList.Items.Count
                            FramesModified(NewFrameName & i & "_Name") = FramesModified(NewFrameName & (i + 1) & "_Name")
                            FramesModified(NewFrameName & i & "_FID") = FramesModified(NewFrameName & (i + 1) & "_FID")
                            FramesModified(NewFrameName & i & "_MID") = FramesModified(NewFrameName & (i + 1) & "_MID")
                            FramesModified(NewFrameName & i & "_Size") = FramesModified(NewFrameName & (i + 1) & "_Size")
                            FramesModified(NewFrameName & i & "_FTyp") = FramesModified(NewFrameName & (i + 1) & "_FTyp")
                            FramesModified(NewFrameName & i & "_FIDs") = FramesModified(NewFrameName & (i + 1) & "_FIDs")
                            FramesModified(NewFrameName & i & "_FIDCnt") = FramesModified(NewFrameName & (i + 1) & "_FIDCnt")
                            FramesModified(NewFrameName & i & "_ClsnRslvr") = FramesModified(NewFrameName & (i + 1) & "_ClsnRslvr")
                            FramesModified(NewFrameName & i & "_MinT") = FramesModified(NewFrameName & (i + 1) & "_MinT")
                            FramesModified(NewFrameName & i & "_MaxT") = FramesModified(NewFrameName & (i + 1) & "_MaxT")
                            FramesModified(NewFrameName & i & "_Pub") = FramesModified(NewFrameName & (i + 1) & "_Pub")
                            FramesModified(NewFrameName & i & "_Signal") = FramesModified(NewFrameName & (i + 1) & "_Signal")
                            FramesModified(NewFrameName & i & "_SigOff") = FramesModified(NewFrameName & (i + 1) & "_SigOff")
                            FramesModified(NewFrameName & i & "_SigCnt") = FramesModified(NewFrameName & (i + 1) & "_SigCnt")
                            For j = 0 To 15
                                FramesModified(NewFrameName & i & "_Sub" & j) = FramesModified(NewFrameName & (i + 1) & "_Sub" & j)
                            Next
                        Next
                        ' The slot just past the new count still holds the last frame's data after
                        ' the shift. It is reset so that a later add starts from defaults rather
                        ' than stale values.
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_Name") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_FID") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_MID") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_Size") = 1
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_FTyp") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_FIDs") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_FIDCnt") = 0
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_ClsnRslvr") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_MinT") = 10
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_MaxT") = 100
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_Pub") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_Signal") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_SigOff") = ""
                        FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_SigCnt") = 0
                        For j = 0 To 15
                            FramesModified(NewFrameName & (lstFrmList.Items.Count + 1) & "_Sub" & j) = 0
                        Next
                        ' When the deleted frame was the last one, the 0-based index it had equals
                        ' the 1-based slot of the new last frame. For example, deleting frame 4 of
                        ' 4 shows slot 3.
                        If lstFrmList.Items.Count = TmpFrmSigStart Then
                            TmpSigStart = TmpFrmSigStart
                        End If
                        txtFrameName.Text = FramesModified(NewFrameName & TmpSigStart & "_Name")
                        txtID.Text = FramesModified(NewFrameName & TmpSigStart & "_FID")
                        txt_msgid.Text = FormatTextOutput(FramesModified(NewFrameName & TmpSigStart & "_MID"), "H4")
                        cbo_size.SelectedIndex = FramesModified(NewFrameName & TmpSigStart & "_Size")
                        For indx = 0 To 2
                            If (FramesModified(NewFrameName & TmpSigStart & "_Ftyp") = cboFrmType.Items(indx)) Then cboFrmType.SelectedIndex = indx
                        Next
                        txtEvtSPRDid.Text = FramesModified(NewFrameName & TmpSigStart & "_FIDs")
                        txtMinft.Text = FramesModified(NewFrameName & TmpSigStart & "_MinT")
                        txtMaxft.Text = FramesModified(NewFrameName & TmpSigStart & "_MaxT")
                        If FramesModified(NewFrameName & TmpSigStart & "_FTyp").ToString = "Event_Triggered" And FramesModified("LIN_Protocol_Version") = "2.1" Then
                            txtClsnRslvr.Text = FramesModified(NewFrameName & TmpSigStart & "_ClsnRslvr")
                        Else
                            txtClsnRslvr.Text = ""
                        End If
                        For indx = 0 To FramesModified("Node_Cnt") - 1
                            If (FramesModified(NewFrameName & TmpSigStart & "_Pub") = cbo_publish.Items(indx)) Then cbo_publish.SelectedIndex = indx
                        Next
                    End If

                End If
                FramesModified("Frame_Cnt") = FramesModified("Frame_Cnt") - 1

                If lstFrmList.SelectedIndex >= 0 Then FramesModified("List_Frame_Index") = lstFrmList.SelectedIndex
                If FramesModified("Frame_Cnt") < 61 Then
                    btnFrmAdd.Enabled = True
                End If
                UpdateLstSignal(FramesModified("List_Frame_Index") + 1)
                UpdateLstData(FramesModified("List_Frame_Index") + 1)

                ' The FID list applies only to non-Unconditional frames, and the collision
                ' resolver only to Event_Triggered frames under protocol 2.1.
                If FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_FTyp").ToString = "Unconditional" Then
                    txtEvtSPRDid.Enabled = False
                Else
                    txtEvtSPRDid.Enabled = True
                End If
                If FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_FTyp").ToString = "Event_Triggered" And FramesModified("LIN_Protocol_Version") = "2.1" Then
                    txtClsnRslvr.Enabled = True
                Else
                    txtClsnRslvr.Enabled = False
                End If
                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    FramesModified("lstData_INDEX") = lstData.SelectedIndex
                End If

                ' deleting Frame ...so we need to fetch the latest resp err sig info.

                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()

                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                ' When no response-error information is set, both stored references are cleared to
                ' 0.
                If (Not FramesModified("RespErrInfo")) Then
                    FramesModified("LIN_LIf0REF") = 0
                End If

                If (Not FramesModified("RespErrBitLocIsSet")) Then
                    FramesModified("LIN_LIf0REFbl") = 0
                End If


            Case "btnSignalAdd"

                FrameID = FramesModified("List_Frame_Index") + 1
                TmpSignalName = lstSignal.Items(lstSignal.SelectedIndex)
                ' The signal is looked up by name, and the last match wins. If no name matches,
                ' offset, size and table index stay 0.
                For i = 1 To FramesModified("LIN_SigCnt")
                    If FramesModified("LIN_Sig" & i & "_Name") = TmpSignalName Then
                        TmpSigStart = FramesModified("LIN_Sig" & i & "_Offset")
                        TmpSigLen = FramesModified("LIN_Sig" & i & "_Size")
                        TmpFrmSigStart = CShort(i)
                    End If
                Next

                ' The frame length is (Size + 1) bytes, so the last usable bit is (Size + 1) * 8 -
                ' 1. For example, Size 1 gives bits 0 to 15, and a signal at offset 10 with size 8
                ' ends at bit 17 and is rejected.
                If TmpSigStart + TmpSigLen - 1 <= (FramesModified(NewFrameName & FrameID & "_Size") + 1) * 8 - 1 Then

                    If (lstData.Items.Count <> 0) Then

                        Dim sigfound As Boolean
                        Dim j2 As Short
                        Dim k2 As Integer
                        Dim cnt As Short
                        Dim signame As String
                        Dim CurSigStart, CurSigLen As Short
                        sigfound = False
                        cnt = lstData.Items.Count


                        ' cnt starts at the number of signals already in the frame and drops by
                        ' one for each signal that does not overlap the new one. The new signal is
                        ' accepted only when cnt reaches 0 and no existing signal starts at the
                        ' same offset.
                        For k2 = 0 To lstData.Items.Count - 1
                            signame = lstData.Items(k2)
                            For j2 = 1 To FramesModified("LIN_SigCnt")
                                If FramesModified("LIN_Sig" & j2 & "_Name") = signame Then
                                    CurSigStart = FramesModified("LIN_Sig" & j2 & "_Offset")
                                    CurSigLen = FramesModified("LIN_Sig" & j2 & "_Size")


                                    If CurSigStart = TmpSigStart Then sigfound = True
                                    ' Two bit ranges are disjoint when the new one ends before the
                                    ' current one starts or starts after it ends. For example, an
                                    ' existing signal at 0..7 and a new one at 8..15 do not
                                    ' overlap.
                                    If TmpSigStart + TmpSigLen - 1 < CurSigStart Or TmpSigStart > CurSigStart + CurSigLen - 1 Then
                                        cnt = cnt - 1

                                    End If
                                End If
                            Next j2

                        Next k2

                        If Not sigfound And cnt = 0 Then
                            lstData.Items.Add(lstSignal.Items(lstSignal.SelectedIndex))
                            ' Names and offsets are appended as "#value#" tokens, so every entry
                            ' is delimited on both sides, for example "#A##B#".
                            FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Signal") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Signal") & "#" & TmpSignalName & "#"
                            FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigOff") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigOff") & "#" & TmpSigStart & "#"
                            FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigCnt") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigCnt") + 1
                            ' Each of the 16 _Sub counters on the frame counts how many of its
                            ' signals have that flag set in the signal table.
                            For i = 0 To 15
                                If CBool(FramesModified("LIN_Sig" & CStr(TmpFrmSigStart) & "_Sub" & CStr(i))) Then
                                    FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Sub" & i) = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Sub" & i) + 1
                                End If
                            Next
                        Else
                            USERMESSAGE("There is a signal in the offset already - Can't be OverWritten")
                        End If


                    Else
                        ' A frame with no signals needs only the fit check above, with no overlap
                        ' check.
                        lstData.Items.Add(lstSignal.Items(lstSignal.SelectedIndex))
                        FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Signal") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Signal") & "#" & TmpSignalName & "#"
                        FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigOff") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigOff") & "#" & TmpSigStart & "#"
                        FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigCnt") = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_SigCnt") + 1
                        For i = 0 To 15
                            If CBool(FramesModified("LIN_Sig" & CStr(TmpFrmSigStart) & "_Sub" & CStr(i))) Then
                                FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Sub" & i) = FramesModified(NewFrameName & (FramesModified("List_Frame_Index") + 1) & "_Sub" & i) + 1
                            End If
                        Next
                    End If
                Else
                    USERMESSAGE("Signal Size/Offset is exceeding the Frame Size - Can't be Placed")
                End If

                If lstData.Items.Count <> 0 Then
                    lstData.SelectedIndex = lstData.Items.Count - 1
                    FramesModified("lstData_INDEX") = lstData.SelectedIndex
                End If
                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()
                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                If (Not FramesModified("RespErrInfo")) Then
                    FramesModified("LIN_LIf0REF") = 0
                End If

                If (Not FramesModified("RespErrBitLocIsSet")) Then
                    FramesModified("LIN_LIf0REFbl") = 0
                End If

            Case "btnSignalDel"
                If lstData.Items.Count <> 0 Then
                    With lstData
                        ' TmpFrmSigStart is reused here as the 0-based list position of the signal
                        ' being removed.
                        TmpFrmSigStart = .SelectedIndex
                        TmpSignalName = .Items(.SelectedIndex)

                        ' The frame's signal variables are updated by name and 1-based slot before
                        ' the entry is removed from the list.
                        UpdateFrmSigVars(TmpSignalName, FramesModified("List_Frame_Index") + 1, 100)
                        .Items.Remove(.Items(TmpFrmSigStart))
                        If .Items.Count <> 0 Then
                            If .Items.Count <= TmpFrmSigStart Then

                                .SelectedIndex = .Items.Count - 1
                            Else
                                .SelectedIndex = FramesModified("lstData_INDEX")
                            End If
                            FramesModified("lstData_INDEX") = (.SelectedIndex)
                        Else
                            btnSignalDel.Enabled = False
                        End If

                    End With

                End If

                RespErrSigName = GetRespErrSigNameAndSetBitLocVar()
                If RespErrSigName <> "" Then
                    SetRespErrFrmAndBitLoc(RespErrSigName)
                End If

                If (Not FramesModified("RespErrInfo")) Then
                    FramesModified("LIN_LIf0REF") = 0
                End If

                If (Not FramesModified("RespErrBitLocIsSet")) Then
                    FramesModified("LIN_LIf0REFbl") = 0
                End If


            Case Else

        End Select

        Return True

' The message names the control whose action failed. Execution ends here with the result still
' False.
WriteComError:
        ErrorBox("Error " + Controlname, Err.Description, False)
    End Function 'OnButtonClickOnPageFrame
End Class
End Namespace
