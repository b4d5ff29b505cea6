' Runs the schedule page of the LIN configuration form. Selection changes in the schedule and
' frame lists are passed to OnShowPageSchedule, and button names are routed through
' OnButtonClickOnPageSchedule. That method adds or removes frames in a schedule, or adds or
' removes whole schedules. Schedules are kept in the shared v store under keys made from
' "LIN_SCH", a 1-based number and a field suffix, while the list boxes are 0-based, so schedule n
' sits at list index n-1. LIST_SCH3_INDEX tracks the selected schedule and LIST_SCH2_INDEX the
' selected frame, and RemoveSchedule shifts stored entries down after a delete.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace LorreTec
Partial Public Class LIN_Configuration
	Inherits System.Windows.Forms.Form
#Region "Schedule Page"
	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
	End Sub

	''' <summary>
	''' One handler serves three lists; setting bBlockEvents lets code change selections without
	''' re-entering the page refresh, which also receives the lstLnslvs selection.
	''' </summary>
	Private Sub lst_SelectedIndexChanged(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles lstSLst.SelectedIndexChanged, lstSchd.SelectedIndexChanged, lstFrmLst.SelectedIndexChanged
		If bBlockEvents Then Exit Sub
		Dim Objekt As Object
		Objekt = lstLnslvs.SelectedItem
		OnShowPageSchedule(sender.name, "Schedule", Objekt)

	End Sub
    ''' <summary>
    ''' Returns True on normal completion; an early Exit Function or a runtime error routed to
    ''' SubError leaves the default False.
    ''' </summary>
    Public Function OnButtonClickOnPageSchedule(ByVal Controlname As String) As Boolean
        On Error GoTo SubError
        Dim i, ii As Integer
        Dim lstSchdIndex As Integer
        Dim sSCH As String = "LIN_SCH"
        Dim SchCnt As Integer
        Dim obj As Object = Nothing
        Select Case Controlname
            Case "btnSchdAdd"
                If v("LIN_ScheduleList_EXIST") Then
                    ' The schedule number is the selected schedule's list index plus one, e.g.
                    ' index 2 maps to keys LIN_SCH3_*.
                    SchCnt = CInt(v("LIST_SCH3_INDEX") + 1)
                    lstSchdIndex = lstFrmLst.SelectedIndex
                    ' If any event-triggered frame names the selected schedule as its collision
                    ' resolver, the frame being added must be Unconditional, otherwise the add is
                    ' refused.
                    For i = 1 To v("Frame_Cnt")
                        If v("LIN_Frame" & i & "_FTyp").ToString = "Event_Triggered" Then
                            If v("LIN_Frame" & i & "_FIDCnt") Then
                                If v("LIN_Frame" & i & "_ClsnRslvr") = lstSLst.Items(CInt(v("LIST_SCH3_INDEX"))) Then
                                    For ii = 1 To v("Frame_Cnt")
                                        If lstFrmLst.Items(lstSchdIndex) = v("LIN_Frame" & ii & "_Name") Then
                                            If v("LIN_Frame" & ii & "_FTyp").ToString <> "Unconditional" Then USERMESSAGE("Only Unconditional frames can be added to the Collision Resolving Schedule.") : Exit Function
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next

                    ' The add goes ahead only when CheckEvtSPRDFrm accepts the schedule number and
                    ' the 1-based position of the chosen frame.
                    If CheckEvtSPRDFrm(SchCnt, lstSchdIndex + 1) Then
                        With lstSchd
                            .Items.Add(lstFrmLst.Items(lstSchdIndex))
                            .SelectedIndex = .Items.Count - 1
                            v("LIST_SCH2_INDEX") = .Items.Count - 1
                            ' UpdateSCHFrms gets mode 1 here and 0 on delete; FCnt is adjusted
                            ' separately afterwards.
                            UpdateSCHFrms(SchCnt, lstSchdIndex, 1)
                            v(sSCH & SchCnt & "_FCnt") = v(sSCH & SchCnt & "_FCnt") + 1
                            btnSchdDel.Enabled = True
                        End With
                    End If
                End If


            Case "btnSchdDel" ' Delete Frame from Schedule table
                If lstSchd.Items.Count <> 0 Then
                    SchCnt = CInt(v("LIST_SCH3_INDEX") + 1)
                    With lstSchd
                        lstSchdIndex = .SelectedIndex
                        ' With no selection the index is -1, RemoveAt throws and control reaches
                        ' SubError.
                        .Items.RemoveAt(lstSchdIndex)
                        UpdateSCHFrms(SchCnt, lstSchdIndex, 0)
                        If .Items.Count Then
                            ' If the removed row was the last one, the new last row is chosen,
                            ' e.g. deleting index 2 of 3 selects index 1; otherwise the stored
                            ' frame selection is restored.
                            If .Items.Count <= lstSchdIndex Then
                                .SelectedIndex = .Items.Count - 1
                            Else
                                .SelectedIndex = v("LIST_SCH2_INDEX")
                            End If
                            v("LIST_SCH2_INDEX") = .SelectedIndex
                        Else
                            btnSchdDel.Enabled = False
                        End If
                    End With
                    v(sSCH & SchCnt & "_FCnt") = v(sSCH & SchCnt & "_FCnt") - 1
                End If

            Case "btnSLAdd" ' Add Schedule to list
                ' At most 60 schedules; reaching the cap shows a message and disables the add
                ' button.
                If v("LIN_SCHCnt") < 60 Then
                    If lstSLst.Items.Count Then
                        ' The name number is one above the highest existing one, so names are not
                        ' reused; an empty list restarts both the name and the counter at 1.
                        SchKey = GetHighestItemNumber(lstSLst) + 1
                    Else
                        SchKey = 1
                        v("LIN_SCHCnt") = 0
                    End If

                    ' The storage slot comes from the count, not from SchKey, so the slot number
                    ' and the name number can differ after deletes.
                    v("LIN_SCHCnt") = v("LIN_SCHCnt") + 1
                    SchCnt = CInt(v("LIN_SCHCnt"))
                    With lstSLst
                        .Items.Add("Schedule" & SchKey)
                        v("LIST_SCH3_INDEX") = lstSLst.Items.Count - 1
                        .SelectedIndex = v("LIST_SCH3_INDEX")

                    End With

                    v(sSCH & SchCnt & "_Name") = "Schedule" & SchKey
                    v(sSCH & SchCnt & "_FCnt") = 0
                    v(sSCH & SchCnt & "_Frms") = ""
                    txtSchd.Text = v(sSCH & SchCnt & "_Name")
                    lstSchd.Items.Clear()

                    v("LIN_ScheduleList_EXIST") = 1
                    btnSLDel.Enabled = True
                    ' Comparison binds tighter than And, so this is ECU_USE_Init And (LIN_GEN_LDF
                    ' = 1).
                    v("LDF_USE_Init") = v("ECU_USE_Init") And v("LIN_GEN_LDF") = 1
                Else
                    USERMESSAGE("Only 60 schedules can be configured using this tool.")
                    btnSLAdd.Enabled = False
                End If

            Case "btnSLDel" ' Delete Schedule from list
                If v("LIN_ScheduleList_EXIST") Then
                    Dim lstSLstIndex As Integer
                    lstSLstIndex = lstSLst.SelectedIndex
                    lstSLst.Items.RemoveAt(lstSLstIndex)
                    ' Compacting runs before the count is decremented, because RemoveSchedule
                    ' reads the old count to know how far to shift and which last slot to clear.
                    RemoveSchedule(lstSLstIndex + 1)
                    v("LIN_SCHCnt") = v("LIN_SCHCnt") - 1
                    With lstSLst
                        If .Items.Count Then
                            If .Items.Count <= lstSLstIndex Then
                                .SelectedIndex = .Items.Count - 1
                            Else
                                .SelectedIndex = v("LIST_SCH3_INDEX")
                            End If
                            ' The newly selected schedule's frames are rebuilt from its _Frms
                            ' string, taking the first FCnt entries, and the frame selection is
                            ' clamped to the new length.
                            SchCnt = .SelectedIndex + 1
                            v("LIST_SCH3_INDEX") = .SelectedIndex
                            txtSchd.Text = v(sSCH & SchCnt & "_Name")
                            With lstSchd
                                .Items.Clear()
                                If v("LIN_SCH" & SchCnt & "_FCnt") Then
                                    obj = SplitForHash(CStr(v(sSCH & SchCnt & "_Frms")))
                                    For i = 0 To v(sSCH & SchCnt & "_FCnt") - 1
                                        .Items.Add(obj(i))
                                    Next
                                    If lstSchd.Items.Count Then
                                        If .Items.Count <= v("LIST_SCH2_INDEX") Then
                                            v("LIST_SCH2_INDEX") = .Items.Count - 1
                                        End If
                                        .SelectedIndex = v("LIST_SCH2_INDEX")
                                    End If
                                End If
                            End With
                            btnSLAdd.Enabled = True
                        Else
                            ' Once the last schedule is gone, the existence flag, selection, text
                            ' box and init flag are reset.
                            v("LIN_ScheduleList_EXIST") = 0
                            v("LIST_SCH3_INDEX") = 0
                            txtSchd.Text = ""
                            lstSchd.Items.Clear()
                            btnSLDel.Enabled = False
                            v("LDF_USE_Init") = 0
                        End If

                    End With
                End If

        End Select
        Return True

SubError:
        ErrorBox("Error " & Controlname, Err.Description, False)
    End Function
    ''' <summary>
    ''' Shifts slots above iSch down one and blanks the top slot; e.g. with iSch 2 and a count of 4,
    ''' slots 3 and 4 move to 2 and 3 and slot 4 is cleared.
    ''' </summary>
    Public Sub RemoveSchedule(ByVal iSch As Integer)
        For i As Integer = iSch To CInt(v("LIN_SCHCnt") - 1)
            v("LIN_SCH" & i & "_Name") = v("LIN_SCH" & i + 1 & "_Name")
            v("LIN_SCH" & i & "_FCnt") = v("LIN_SCH" & i + 1 & "_FCnt")
            v("LIN_SCH" & i & "_Frms") = v("LIN_SCH" & i + 1 & "_Frms")
            v("LIN_SCH" & i & "_ClsnRslvr") = v("LIN_SCH" & i + 1 & "_ClsnRslvr")
        Next
        v("LIN_SCH" & v("LIN_SCHCnt") & "_Name") = ""
        v("LIN_SCH" & v("LIN_SCHCnt") & "_FCnt") = 0
        v("LIN_SCH" & v("LIN_SCHCnt") & "_Frms") = ""
        v("LIN_SCH" & v("LIN_SCHCnt") & "_ClsnRslvr") = 0
    End Sub
#End Region
End Class
End Namespace
