' Keeps the schedule table consistent with the frame table when frames are deleted, renamed,
' resized or made event-triggered, and forwards frame-page control events to OnShowPageFrame.
' Schedules and frames live in numbered keyed entries such as LIN_SCHn_Frms, LIN_SCHn_FCnt and
' LIN_FramenName. Frame and signal lists are strings of names, each wrapped in "#", like "#A##B#",
' and the editing methods adjust a separate count alongside each string. A collision-resolver
' schedule is tied to its event-triggered frame by name, so the Add, Update and Delete resolver
' methods find it by comparing LIN_SCHn_Name with the frame's ClsnRslvr value. Event handlers
' return at once while bBlockEvents is set.
Option Explicit On


Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form


    'Declare number of frames in each of the list boxes
    'Flags to initialize and avoid all calls to the secondary 
    'page keys/text boxes.


    'Function to delete frame names in the schedule list when they are deleted from the Frame list
    Public Sub DeleteSCHFrm(ByVal Frm As Integer, ByVal key As String)
        ' Removes the name of frame Frm+1 from each schedule's frame string that lists it,
        ' lowering that schedule's frame count for each cut. Frm is zero-based, hence the +1
        ' against the one-based frame keys, and key is the one-character separator tested during
        ' the scan.
        Dim FrmsAfter As Object

        Dim i, sch, indx, strt_indx, ends_indx As Integer
        Dim CurName, Ch As String


        Dim FrmList As Object
        Dim FrmsBefore As Object
        If v("LIN_SCHCnt") Then
            For sch = 1 To v("LIN_SCHCnt")
                If v("LIN_SCH" & sch & "_FCnt") Then
                    'Split the # separated string to frames
                    Dim Frms As Object = SplitForHash(v("LIN_SCH" & sch & "_Frms"))
                    'Remove the frame names at the index
                    For i = 0 To v("LIN_SCH" & sch & "_FCnt") - 1
                        indx = 0
                        strt_indx = 0
                        FrmsBefore = ""
                        FrmsAfter = ""
                        If Frms(i) <> "" And Frms(i) = v("LIN_Frame" & (Frm + 1) & "_Name") Then
                            ' Collapsing "##" to "#" and dropping the first "#" turns "#A##B##C#"
                            ' into "A#B#C#", where every name ends with one separator, so a name
                            ' and its trailing separator can be cut together.
                            FrmList = Replace(v("LIN_SCH" & sch & "_Frms"), "##", "#")
                            FrmList = Strings.Right(FrmList, Len(FrmList) - 1) 'remove starting #
                            ends_indx = 1
                            While ends_indx <= Len(FrmList)
                                Ch = Mid(FrmList, ends_indx, 1)
                                ' indx stays just past the last name character seen and strt_indx
                                ' at the last separator seen, so together they bound the name
                                ' being built.
                                If Not Ch = key Then
                                    CurName = CurName + Ch
                                    indx = ends_indx + 1
                                Else
                                    CurName = ""
                                    strt_indx = ends_indx
                                End If
                                ends_indx = ends_indx + 1

                                ' Example: removing "B" from "A#B#C#". B ends at position 3,
                                ' strt_indx is 2 and indx is 4, so Left gives "A#", Right gives
                                ' "C#", and FrmList becomes "A#C#".
                                If CurName = CStr(Frms(i)) Then
                                    FrmsBefore = Trim(Strings.Left(FrmList, strt_indx))
                                    FrmsAfter = Trim(Strings.Right(FrmList, Len(FrmList) - indx))
                                    FrmList = FrmsBefore & FrmsAfter
                                    v("LIN_SCH" & sch & "_FCnt") = v("LIN_SCH" & sch & "_FCnt") - 1
                                    ' Scanning resumes right after the cut point, because the
                                    ' string has shortened and every position after it has moved.
                                    ends_indx = strt_indx + 1
                                End If
                            End While

                            ' Reverses the collapse: "A#C#" becomes "A##C##", then "#A##C##", and
                            ' dropping the last character gives the stored form "#A##C#".
                            FrmList = Replace(FrmList, "#", "##")
                            FrmList = "#" & FrmList 'add a # in the begining
                            FrmList = Strings.Left(FrmList, Len(FrmList) - 1) ' remove the last #
                            v("LIN_SCH" & sch & "_Frms") = Trim(FrmList)

                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the first schedule whose name matches the frame's collision resolver name, removes it
    ''' through RemoveSchedule and shrinks the schedule count. Nothing happens unless
    ''' LIN_ScheduleList_EXIST is set.
    ''' </summary>
    Public Sub DelScheduleCollisionResolver(ByVal ListFrameKey As Integer)
        Dim sch_indx As Integer
        Dim TmpSchCnt As Integer

        Dim sch_fnd As Boolean
        If v("LIN_ScheduleList_EXIST") Then
            sch_fnd = False

            For TmpSchCnt = 1 To v("LIN_SCHCnt")
                If v("LIN_SCH" & TmpSchCnt & "_Name") = v("LIN_Frame" & ListFrameKey & "_ClsnRslvr") Then
                    sch_indx = TmpSchCnt
                    sch_fnd = True
                    Exit For
                End If
            Next

            If sch_fnd Then
                RemoveSchedule(sch_indx)
                '--- Make the last Schedule Column as empty
                v("LIN_SCHCnt") = v("LIN_SCHCnt") - 1
                ' When the last schedule is gone, the list-exists flag, LIST_SCH3_INDEX and
                ' LDF_USE_Init are cleared together.
                If Not CBool(v("LIN_SCHCnt")) Then
                    v("LIN_ScheduleList_EXIST") = 0
                    v("LIST_SCH3_INDEX") = 0
                    v("LDF_USE_Init") = 0
                End If
            End If
        End If
    End Sub

    Private Sub Frame_Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_publish.SelectedIndexChanged, cboFrmType.SelectedIndexChanged, cbo_size.SelectedIndexChanged
        '/** Test for BLOCK EVENTS FLAG in form load, unload and config-read
        If bBlockEvents Then Exit Sub
        ' Passes the control's name, the page name "Frame" and the chosen item, so one handler
        ' serves all three combo boxes.
        OnShowPageFrame(DirectCast(sender, ComboBox).Name, "Frame", CType(sender, ComboBox).SelectedItem)
    End Sub

    Private Sub Frame_TextBox_keyPres(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaxft.KeyPress, txtMinft.KeyPress, txtClsnRslvr.KeyPress, txtEvtSPRDid.KeyPress, txt_msgid.KeyPress, txtID.KeyPress, txtFrameName.KeyPress
        '/** Test for BLOCK EVENTS FLAG in form load, unload and config-read
        If bBlockEvents Then Exit Sub
        ' Only Enter commits a text box value. Afterwards focus and a full selection return to the
        ' box, so the next typing replaces the committed text.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            OnShowPageFrame(DirectCast(sender, TextBox).Name, "Frame", CType(sender, TextBox).Text)
            DirectCast(sender, TextBox).Focus()
            DirectCast(sender, TextBox).SelectAll()
        End If

    End Sub
    ''' <summary>
    ''' Apart from the block-events test this handler does nothing, so leaving a text box does not
    ''' commit its text.
    ''' </summary>
    Private Sub Frame_TextBox_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxft.Leave, txtMinft.Leave, txtClsnRslvr.Leave, txtEvtSPRDid.Leave, txt_msgid.Leave, txtID.Leave, txtFrameName.Leave
        '/** Test for BLOCK EVENTS FLAG in form load, unload and config-read
        If bBlockEvents Then Exit Sub
    End Sub
    Private Sub Frame_lst_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstData.SelectedIndexChanged, lstSignal.SelectedIndexChanged, lstFrmList.SelectedIndexChanged
        '/** Test for BLOCK EVENTS FLAG in form load, unload and config-read
        If bBlockEvents Then Exit Sub
        OnShowPageFrame(DirectCast(sender, ListBox).Name, "Frame", CType(sender, ListBox).SelectedItem)
    End Sub


    'Update the schedule collision resolver names into schedule list when user changes name in frame configuration
    Public Sub UpdateChangedFrmName(ByVal OldName As String, ByVal NewName As String)
        ' Wrapping names in "#" matches whole names only, so renaming "A" leaves "AB" untouched.
        ' Replace changes every occurrence within a schedule.
        Dim iFrmIndex As Integer
        For iFrmIndex = 1 To v("LIN_SCHCnt")
            If InStr(v("LIN_SCH" & iFrmIndex & "_Frms"), "#" + OldName + "#") Then v("LIN_SCH" & iFrmIndex & "_Frms") = Replace(v("LIN_SCH" & iFrmIndex & "_Frms"), "#" + OldName + "#", "#" + NewName + "#")
        Next
    End Sub

    ''' <summary>
    ''' Drops from frame FrmIndex each signal that no longer fits in ByteSize bytes, removing its
    ''' "#name#" entry from Signal and its "#offset#" entry from SigOff and lowering SigCnt. Offset
    ''' and size, both in bits, come from the global signal entry with the same name.
    ''' </summary>
    Public Sub ChkFrmSigforChangeinFrmSize(ByVal FrmIndex As Integer, ByVal ByteSize As Integer)
        Dim sigStep, tmp As Integer
        Dim SigName As String
        Dim sigARR As Object
        If v("LIN_Frame" & FrmIndex & "_SigCnt") Then
            sigARR = SplitForHash(v("LIN_Frame" & FrmIndex & "_Signal"))
            For sigStep = 0 To v("LIN_Frame" & FrmIndex & "_SigCnt") - 1
                SigName = sigARR(sigStep)
                For tmp = 1 To v("LIN_SigCnt")
                    If v("LIN_Sig" & tmp & "_Name") = SigName Then
                        Dim offset, size As Integer
                        offset = v("LIN_Sig" & tmp & "_Offset")
                        size = v("LIN_Sig" & tmp & "_Size")

                        'check if the signal lies beyond the new frame size
                        If (offset + size > ByteSize * 8) Then
                            ' Example: ByteSize 2 gives 16 bits. A signal at offset 10 with size 8
                            ' ends at 18, beyond 16, so it is removed. One at offset 8 with size 8
                            ' ends exactly at 16 and stays.
                            v("LIN_Frame" & FrmIndex & "_Signal") = Replace(v("LIN_Frame" & FrmIndex & "_Signal"), "#" + SigName + "#", "")
                            v("LIN_Frame" & FrmIndex & "_SigOff") = Replace(v("LIN_Frame" & FrmIndex & "_SigOff"), "#" & offset & "#", "")
                            v("LIN_Frame" & FrmIndex & "_SigCnt") = v("LIN_Frame" & FrmIndex & "_SigCnt") - 1
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    'Add schedule in the Schedule List whenever a event triggered frame is created 08172013
    Public Sub AddScheduleCollisionResolver(ByVal ListFrameKey As Integer)
        ' Raises LIN_SCHCnt and fills the new last slot, showing a message instead once 60
        ' schedules exist. For an event-triggered frame the schedule takes the resolver name. Its
        ' frame string is built from the frame's comma-separated FID list, each FID mapped to the
        ' name of the first frame carrying it.
        Const temsg As String = "Only 60 schedules can be configured using this tool."
        If v("LIN_SCHCnt") < 60 Then
            v("LIN_SCHCnt") = v("LIN_SCHCnt") + 1
            Dim TmpSchCnt As Integer = v("LIN_SCHCnt")
            Dim Prefix As String = "LIN_SCH"
            If v("LIN_Frame" & ListFrameKey & "_FTyp").ToString = "Event_Triggered" Then
                v(Prefix & TmpSchCnt & "_Name") = v("LIN_Frame" & ListFrameKey & "_ClsnRslvr")
                v(Prefix & TmpSchCnt & "_FCnt") = v("LIN_Frame" & ListFrameKey & "_FIDCnt")
                v(Prefix & TmpSchCnt & "_ClsnRslvr") = 1
                v(Prefix & TmpSchCnt & "_Frms") = ""
                If v("LIN_Frame" & ListFrameKey & "_FIDCnt") Then
                    Dim TmpFID As String = v("LIN_Frame" & ListFrameKey & "_FIDs")
                    Dim SplitArr4 As Object = TmpFID.Split_Fn(",")
                    Dim FrmIndx, NoFrm As Integer
                    Dim FrmName As String
                    For NoFrm = 0 To v("LIN_Frame" & ListFrameKey & "_FIDCnt") - 1
                        For FrmIndx = 1 To v("Frame_Cnt")
                            ' Linear search through all Frame_Cnt frames. The found name is
                            ' appended as "#name#", giving the same doubled-separator form used
                            ' elsewhere, e.g. "#F1##F2#".
                            If v("LIN_Frame" & FrmIndx & "_FID") = SplitArr4(NoFrm) Then
                                FrmName = v("LIN_Frame" & FrmIndx & "_Name")
                                Exit For
                            End If
                        Next
                        v(Prefix & TmpSchCnt & "_Frms") = v(Prefix & TmpSchCnt & "_Frms") & "#" & FrmName & "#"
                    Next
                End If
            End If
            v("LIN_ScheduleList_EXIST") = 1
            ' LDF_USE_Init becomes true only when ECU_USE_Init is set and LIN_GEN_LDF equals 1.
            v("LDF_USE_Init") = v("ECU_USE_Init") And (v("LIN_GEN_LDF") = 1)
        Else
            USERMESSAGE(temsg)
        End If
    End Sub

    'Update the full schedule list for a event triggered fram change 5.3
    Public Sub UpdateScheduleCollisionResolver(ByVal ListFrameKey As Integer)
        ' Rebuilds the frame's existing resolver schedule from scratch. Name, count, resolver flag
        ' and frame string are all overwritten from the frame's current FID list, using the same
        ' FID-to-name lookup as AddScheduleCollisionResolver.
        Const temsg As String = "Only 60 schedules can be configured using this tool."
        ' The schedule rebuilt here already exists, so 60 schedules are no reason to refuse.
        If v("LIN_SCHCnt") <= 60 Then
            If v("LIN_Frame" & ListFrameKey & "_FTyp").ToString = "Event_Triggered" Then
                Dim Prefix As String = "LIN_SCH"
                Dim fSchINdex As Integer
                For SchCnt As Integer = 1 To v("LIN_SCHCnt")
                    ' No Exit For here, so when several schedules share the name, the last one is
                    ' rebuilt.
                    If v(Prefix & SchCnt & "_Name") = v("LIN_Frame" & ListFrameKey & "_ClsnRslvr") Then fSchINdex = SchCnt
                Next
                v(Prefix & fSchINdex & "_Name") = v("LIN_Frame" & ListFrameKey & "_ClsnRslvr")
                v(Prefix & fSchINdex & "_FCnt") = v("LIN_Frame" & ListFrameKey & "_FIDCnt")
                v(Prefix & fSchINdex & "_ClsnRslvr") = 1
                v(Prefix & fSchINdex & "_Frms") = ""
                If v("LIN_Frame" & ListFrameKey & "_FIDCnt") Then
                    Dim TmpFID As String = v("LIN_Frame" & ListFrameKey & "_FIDs")
                    Dim SplitArr4 As Object = TmpFID.Split_Fn(",")
                    Dim FrmIndx, NoFrm As Integer
                    Dim FrmName As String
                    For NoFrm = 0 To v("LIN_Frame" & ListFrameKey & "_FIDCnt") - 1
                        For FrmIndx = 1 To v("Frame_Cnt")
                            If v("LIN_Frame" & FrmIndx & "_FID") = SplitArr4(NoFrm) Then
                                FrmName = v("LIN_Frame" & FrmIndx & "_Name")
                                Exit For
                            End If
                        Next
                        v(Prefix & fSchINdex & "_Frms") = v(Prefix & fSchINdex & "_Frms") & "#" & FrmName & "#"
                    Next
                End If
            End If
        Else
            USERMESSAGE(temsg)
        End If
    End Sub

    ''' <summary>
    ''' Renames the schedule currently named ClsnRslvrName to the frame's stored ClsnRslvr value, so
    ''' the frame entry must already hold the new name when this is called. As in the rebuild, the
    ''' last matching schedule is the one changed.
    ''' </summary>
    Public Sub UpdateScheduleCollisionResolverName(ByVal ListFrameKey As Integer, ByVal ClsnRslvrName As String)
        Dim fSchINdex As Integer
        Dim Prefix As String = "LIN_SCH"
        ' Only an existing schedule is renamed, so 60 schedules are no reason to refuse.
        If v("LIN_SCHCnt") <= 60 Then
            If v("LIN_Frame" & ListFrameKey & "_FTyp").ToString = "Event_Triggered" Then
                For SchCnt As Integer = 1 To v("LIN_SCHCnt")
                    If v(Prefix & SchCnt & "_Name") = ClsnRslvrName Then fSchINdex = SchCnt
                Next
                v(Prefix & fSchINdex & "_Name") = v("LIN_Frame" & ListFrameKey & "_ClsnRslvr")
            End If
        Else
            USERMESSAGE("Only 60 schedules can be configured using this tool.")
        End If
    End Sub
End Class
End Namespace
