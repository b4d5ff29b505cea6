' Drives the Schedule page of the LIN configuration form. OnShowPageSchedule stores the selection
' or name that changed, then refills the frame list, the selected schedule's frames, its name box
' and the schedule-name list from v entries such as LIN_SCH<n>_Frms and LIN_Frame<n>_Name. It sets
' bBlockEvents while it does so, which makes the shared button handler ignore the clicks it
' causes. The handler refreshes the page and then dispatches by button name. CheckEvtSPRDFrm
' checks a frame before it is added to a schedule, and UpdateSCHFrms edits the '#'-delimited frame
' string. The remaining members look up IDs, filter signals and word-wrap text.
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits Form

    ''' <summary>
    ''' Fills lstData with those signals of frame Index that also appear in lstSignal, in the
    ''' frame's signal order. A signal is added once for each lstSignal entry that matches it.
    ''' </summary>
    Public Sub UpdateLstData(ByRef Index As Short)
        Dim FramePrefix As String = "LIN_Frame"
        Dim i As Short, j As Short, sigs As Object
        lstData.Items.Clear()
        ' A zero or missing signal count skips the fill, so the list stays empty.
        If v(FramePrefix & CStr(Index) & "_SigCnt") Then
            sigs = SplitForHash(v(FramePrefix & CStr(Index) & "_Signal"))
            For i = 0 To v(FramePrefix & CStr(Index) & "_SigCnt") - 1
                If lstSignal.Items.Count <> 0 Then
                    For j = 0 To lstSignal.Items.Count - 1
                        If sigs(i) = lstSignal.Items(j) Then
                            lstData.Items.Add(sigs(i))
                        End If
                    Next
                End If
            Next
        End If
        ' Clamps the stored index. With 2 items and a stored index of 3 it becomes 1. With 0 items
        ' it becomes -1, which leaves nothing selected.
        If lstData.Items.Count <= v("lstData_INDEX") Then
            v("lstData_INDEX") = lstData.Items.Count - 1
        End If
        lstData.SelectedIndex = v("lstData_INDEX")
    End Sub

    ''' <summary>
    ''' Scans frames 1 through Frame_Cnt and returns True at the first equal _FID. If Frame_Cnt is
    ''' 0, no frame is compared and the result is False.
    ''' </summary>
    Public Function ChkIfFIDExist(ByRef iFrameID As Short) As Boolean
        Dim i As Short

        For i = 1 To v("Frame_Cnt")
            If v("LIN_Frame" & CStr(i) & "_FID") = iFrameID Then
                ChkIfFIDExist = True
                Exit Function
            End If
        Next
        ChkIfFIDExist = False
    End Function

    ''' <summary>
    ''' Same scan as ChkIfFIDExist, but it compares each frame's _MID.
    ''' </summary>
    Public Function ChkIfMIDExist(ByRef iMsgID As Integer) As Boolean
        Dim i As Short

        For i = 1 To v("Frame_Cnt")
            If v("LIN_Frame" & CStr(i) & "_MID") = iMsgID Then
                ChkIfMIDExist = True
                Exit Function
            End If
        Next
        ChkIfMIDExist = False
    End Function


    ''' <summary>
    ''' Returns True after redrawing the page. After a runtime error it returns False and shows a
    ''' message box whose title is the error text. Any PageName other than "Schedule" changes
    ''' nothing and still returns True.
    ''' </summary>
    Public Function OnShowPageSchedule(ByRef Controlname As String, _
                              ByRef PageName As String, _
                              ByRef vin As Object) As Boolean

        On Error GoTo showPageErr

        Dim i As Short, d As Short
        Dim showPageReturnCode As Boolean = False
        Dim linSchName As String = "LIN_SCH"
        Dim frms As Object

        ' Refilling lists fires their events. This flag makes btnSLAdd_Click ignore those events,
        ' and both exit paths clear it.
        bBlockEvents = True
        If PageName = "Schedule" Then
            If v("LIN_ScheduleList_EXIST") Then
                ' d is the 1-based schedule number taken from the 0-based lstSLst selection. When
                ' no schedule list exists, d stays 0.
                d = v("LIST_SCH3_INDEX") + 1
            End If
            Select Case Controlname
                Case "lstFrmLst"
                    v("LIST_SCH1_INDEX") = lstFrmLst.SelectedIndex
                Case "txtSchd"
                    ' A blank name or a name already in lstSLst is reported and not stored. An
                    ' accepted name goes to the schedule that was selected before this call.
                    vin = Trim(vin.ToString)
                    If Trim(vin) <> "" Then
                        If CheckListNames(lstSLst, vin) = False Then
                            v(linSchName & CStr(d) & "_Name") = vin
                        Else
                            USERMESSAGE(SAME_LIST_NAME)
                        End If
                    Else
                        USERMESSAGE(NAME_WHITESPACE)
                    End If
                Case "lstSchd"
                    v("LIST_SCH2_INDEX") = lstSchd.SelectedIndex
                Case "lstSLst"
                    v("LIST_SCH3_INDEX") = lstSLst.SelectedIndex
                    ' d is recomputed here so the redraw below shows the newly selected schedule,
                    ' not the old one.
                    d = v("LIST_SCH3_INDEX") + 1
                Case Else

            End Select
            With lstFrmLst
                .Items.Clear()
                If v("LIN_SignalList_EXIST") Then
                    ' Frames 61 and 62 always take list positions 1 and 2, ahead of frames
                    ' 1..Frame_Cnt. CheckEvtSPRDFrm maps list positions back to frame numbers
                    ' using this same order.
                    .Items.Add(v("LIN_Frame61_Name"))
                    .Items.Add(v("LIN_Frame62_Name"))
                    For i = 1 To v("Frame_Cnt")
                        .Items.Add(v("LIN_Frame" & CStr(i) & "_Name"))
                    Next
                    If .Items.Count <> 0 Then
                        ' Same clamp as in UpdateLstData. It keeps the stored index valid after
                        ' the list shrinks.
                        If .Items.Count <= v("LIST_SCH1_INDEX") Then
                            v("LIST_SCH1_INDEX") = .Items.Count - 1
                        End If
                        .SelectedIndex = v("LIST_SCH1_INDEX")
                    End If
                End If
            End With

            With txtSchd
                If v("LIN_ScheduleList_EXIST") Then
                    .Text = v(linSchName & CStr(d) & "_Name")
                Else
                    .Text = ""
                End If
            End With


            With lstSchd
                .Items.Clear()
                If v("LIN_ScheduleList_EXIST") Then
                    If v(linSchName & CStr(d) & "_FCnt") Then
                        ' These are schedule d's frame names in the order UpdateSCHFrms appended
                        ' them. Only the first FCnt pieces are shown.
                        frms = SplitForHash(v(linSchName & CStr(d) & "_Frms"))
                        For i = 0 To v(linSchName & CStr(d) & "_FCnt") - 1
                            .Items.Add(frms(i))
                        Next
                        If .Items.Count <> 0 Then
                            If .Items.Count <= v("LIST_SCH2_INDEX") Then
                                v("LIST_SCH2_INDEX") = .Items.Count - 1
                            End If
                            .SelectedIndex = v("LIST_SCH2_INDEX")
                        End If
                    End If
                End If
            End With


            With btnSchdAdd
            End With


            With btnSchdDel
            End With

            With lstSLst
                .Items.Clear()
                If v("LIN_ScheduleList_EXIST") Then
                    For i = 1 To v("LIN_SCHCnt")
                        .Items.Add(v(linSchName & CStr(i) & "_Name"))
                    Next
                    If .Items.Count <> 0 Then
                        If .Items.Count <= v("LIST_SCH3_INDEX") Then
                            v("LIST_SCH3_INDEX") = .Items.Count - 1
                        End If
                        .SelectedIndex = v("LIST_SCH3_INDEX")
                    End If
                End If
            End With
            With btnSLAdd
                ' In VB, = binds tighter than And, so LIN_GEN_LDF is compared with 1 before the
                ' three conditions are combined.
                .Enabled = v("LIN_FrameList_EXIST") And v("ECU_USE_Init") And v("LIN_GEN_LDF") = 1
            End With

            With btnSLDel
            End With
        End If
        bBlockEvents = False


        Return True
' The error path must also clear bBlockEvents, or every later button click would be ignored.
showPageErr:
        bBlockEvents = False
        MsgBox("Error " & PageName, MsgBoxStyle.OkOnly, Err.Description)
        Return showPageReturnCode
    End Function

    ''' <summary>
    ''' One handler serves all four schedule buttons and tells them apart by the sender's name.
    ''' </summary>
    Private Sub btnSLAdd_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles btnSLAdd.Click, btnSLDel.Click, btnSchdAdd.Click, btnSchdDel.Click
        If bBlockEvents = True Then
            Return
        End If

        ' An empty control name falls to Case Else, so the stored indexes are only read, not
        ' changed, before the button action runs.
        OnShowPageSchedule("", "Schedule", Nothing)

        bBlockEvents = True

        ' OnShowPageSchedule clears bBlockEvents on exit, so the flag is set again here to cover
        ' the button action.
        OnButtonClickOnPageSchedule(sender.name)

        bBlockEvents = False

    End Sub

    ''' <summary>
    ''' Returns True when the frame at list position Frm may be added to schedule Sch. On a conflict
    ''' it shows a message and returns False.
    ''' </summary>
    Public Function CheckEvtSPRDFrm(ByVal Sch As Integer, ByVal Frm As Integer) As Boolean
        Dim bRet As Boolean = True
        Dim i As Integer, x As Integer, frmnames, frmfids As Object

        Dim j As Integer, y As Integer, frmids As Object

        ' Converts a lstFrmLst position to a frame number: position 1 gives 61, 2 gives 62, and 5
        ' gives frame 3.
        If Frm = 1 Then
            Frm = 61
        ElseIf Frm = 2 Then
            Frm = 62
        Else
            Frm = Frm - 2
        End If

        ' A frame whose FID is 60 or 61 is accepted without further checks.
        If v("LIN_Frame" & CStr(Frm) & "_FID") = 60 Or v("LIN_Frame" & CStr(Frm) & "_FID") = 61 Then
            bRet = True
            Return bRet
        End If


        If v("LIN_Frame" & CStr(Frm) & "_Ftyp") = "Unconditional" Then

            'Frames  For Unconditional FrameType
            If v("LIN_SCH" & CStr(Sch) & "_FCnt") Then
                frmnames = SplitForHash(v("LIN_SCH" & CStr(Sch) & "_Frms"))
                For i = 0 To v("LIN_SCH" & CStr(Sch) & "_FCnt") - 1
                    For j = 1 To v("Frame_Cnt")
                        If v("LIN_Frame" & CStr(j) & "_Name") = frmnames(i) Then
                            Exit For  'Need the particular frame index
                        End If
                    Next

                    ' An Unconditional candidate conflicts with any scheduled Event_Triggered or
                    ' Sporadic frame whose comma-separated _FIDs contain the candidate's FID. For
                    ' example, a scheduled frame with _FIDs "5,7" and FIDCnt 2 rejects a candidate
                    ' with FID 7.
                    If v("LIN_Frame" & CStr(j) & "_Ftyp") = "Event_Triggered" Or v("LIN_Frame" & CStr(j) & "_Ftyp") = "Sporadic" Then
                        If v("LIN_Frame" & CStr(j) & "_FIDCnt") Then
                            frmfids = Split_Fn(v("LIN_Frame" & CStr(j) & "_FIDs"), ",")
                            For y = 0 To v("LIN_Frame" & CStr(j) & "_FIDCnt") - 1
                                If v("LIN_Frame" & CStr(Frm) & "_FID") = CInt(frmfids(y)) Then
                                    USERMESSAGE("Schedule " & v("LIN_SCH" & Sch & "_Name") & _
                                    " already have " & v("LIN_Frame" & Frm & "_Name") & _
                                    " inside the " & v("LIN_Frame" & j & "_Ftyp") & _
                                    " Frame " & v("LIN_Frame" & j & "_Name") & _
                                    ". Please enter anyother Frame.")
                                    bRet = False
                                    Exit Function
                                End If
                            Next
                        End If
                    End If

                Next
            End If

        ElseIf v("LIN_Frame" & CStr(Frm) & "_Ftyp") = "Event_Triggered" Or v("LIN_Frame" & CStr(Frm) & "_Ftyp") = "Sporadic" Then

            'Frames Asynchronous
            If v("LIN_SCH" & CStr(Sch) & "_FCnt") Then
                frmnames = SplitForHash(v("LIN_SCH" & CStr(Sch) & "_Frms"))
                For i = 0 To v("LIN_SCH" & CStr(Sch) & "_FCnt") - 1 'find the frame in the list
                    For j = 1 To v("Frame_Cnt")  'Get the type of frame
                        If v("LIN_Frame" & CStr(j) & "_Name") = frmnames(i) Then
                            Exit For 'Need the particular frame index
                        End If
                    Next
                    ' This is the reverse check. Each scheduled frame's FID is compared with the
                    ' candidate's own _FIDs list, whatever type the scheduled frame has.
                    If v("LIN_Frame" & CStr(Frm) & "_FIDCnt") Then
                        frmids = Split_Fn(v("LIN_Frame" & CStr(Frm) & "_FIDs"), ",")
                        For x = 0 To v("LIN_Frame" & CStr(Frm) & "_FIDCnt") - 1  'iterating in for loop with the frame id entered by user
                            If v("LIN_Frame" & CStr(j) & "_FID") = frmids(x) Then 'suppose the schedule have frame 60
                                USERMESSAGE("Schedule " & v("LIN_SCH" & Sch & "_Name") & _
                                " already have Unconditional Frame " & v("LIN_Frame" & j & "_Name") & _
                                ". " & v("LIN_Frame" & Frm & "_Name") & "(" & v("LIN_Frame" & Frm & "_Ftyp") & ")" & _
                                " also has it. Please enter anyother Frame.")
                                bRet = False
                                Exit Function
                            End If
                        Next
                    End If
                Next
            End If
        End If
        ' Candidates of any other type, and those with no match, are accepted.
        Return bRet
    End Function


    ''' <summary>
    ''' Each frame in _Frms is stored as "#name#", so three frames read "#A##B##C#". A nonzero key
    ''' appends the lstFrmLst item at index l. A zero key removes the schedule entry at 0-based
    ''' position l. Because '#' is the delimiter, frame names must not contain it.
    ''' </summary>
    Public Sub UpdateSCHFrms(ByRef Sch As Short, ByRef l As Short, ByRef key As Short)


        Dim prefSCH As Object = "LIN_SCH", j As Short
        Dim str1, str2 As Object
        Dim s1 As Short, sTmp As String
        j = 1
        If key Then
            v(prefSCH & Sch & "_Frms") = v(prefSCH & Sch & "_Frms") & "#" & lstFrmLst.Items.Item(l) & "#"
        Else
            ' Trace for "#A##B##C#" with l = 1: the string becomes "A#B#C#". The second '#'
            ' counted is skipped, the first gives str1 = "A#" and the third gives str2 = "C#". The
            ' result "A#C#" is rebuilt as "#A##C#".
            sTmp = Replace(v(prefSCH & Sch & "_Frms"), "##", "#")
            sTmp = Strings.Right(sTmp, Len(sTmp) - 1)
            For s1 = 1 To Len(sTmp)
                If Mid$(sTmp, s1, 1) = "#" Then
                    If l = j Then
                        str1 = Strings.Left(sTmp, s1)
                    ElseIf l + 1 = j Then
                        str2 = Strings.Right(sTmp, Len(sTmp) - s1)
                    End If
                    j = j + 1
                End If
            Next s1
            ' With l = 0, str1 is never set and Nothing concatenates as empty. Removing the last
            ' entry leaves str2 empty. Removing the only entry yields "".
            sTmp = str1 & str2
            sTmp = Replace(sTmp, "#", "##")
            sTmp = "#" & sTmp
            sTmp = Strings.Left(sTmp, Len(sTmp) - 1)
            v(prefSCH & Sch & "_Frms") = sTmp
        End If

    End Sub

    Private Sub btnSchdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Word-wraps text: the first line is indented by NumberOfSpaces plus FirstPrefix, and later
    ''' lines by NumberOfSpaces plus NextPrefix. Lines break after spaces at or before
    ''' MaxCharacters. Inside this function v is the text parameter, which shadows the class member
    ''' of that name.
    ''' </summary>
    Function FormatText(ByVal NumberOfSpaces As Integer, _
                   ByVal FirstPrefix As String, _
                    ByVal NextPrefix As String, _
                    ByVal v As String, _
                    ByVal MaxCharacters As Integer) As String
        On Error GoTo MyError
        Dim intLen As Integer
        Dim strSplitByNewLine As String
        Dim intFoundLenght As Integer
        Dim strLine As String
        Dim strResult As String = ""

        ' Returns "" when the first indent leaves no room, and also when wrapping is needed but
        ' the continuation indent leaves no room. A line that already fits is returned unchanged.
        If NumberOfSpaces + Len(FirstPrefix) < MaxCharacters Then
            strLine = Space(NumberOfSpaces) & FirstPrefix & v
            If Len(strLine) > MaxCharacters Then
                If NumberOfSpaces + Len(NextPrefix) < MaxCharacters Then
                    Do
                        ' The search starts after the continuation indent, so no break falls
                        ' inside the prefix area. With no space left, the rest is appended as it
                        ' is, even if too long.
                        intLen = InStr(NumberOfSpaces + Len(NextPrefix) + 1, strLine, " ")
                        If intLen = 0 Then
                            strResult = strResult & strLine
                            Exit Do
                        Else
                            ' When a word runs past the limit, the break comes at the first space
                            ' after the limit, so the line overflows instead of splitting the
                            ' word.
                            If intLen > MaxCharacters Then
                                intFoundLenght = intLen
                            Else
                                ' Keeps the last space at or before MaxCharacters. The break
                                ' includes that space, so each wrapped line ends with a trailing
                                ' space.
                                While intLen > 0 And intLen <= MaxCharacters
                                    intFoundLenght = intLen
                                    intLen = InStr(intLen + 1, strLine, " ")
                                End While
                                If intFoundLenght <= NumberOfSpaces + Len(NextPrefix) Then
                                    intFoundLenght = intLen
                                End If
                            End If
                            strSplitByNewLine = Strings.Left(strLine, intFoundLenght)
                            strResult = strResult & strSplitByNewLine & vbNewLine
                            ' Example with 2 spaces, "- ", "  ", "alpha beta gamma" and limit 12:
                            ' the 20-character line breaks at position 10, giving "  - alpha ".
                            ' Then "    beta gamma" breaks at 9, giving "    beta ". Finally "
                            ' gamma" fits and is appended.
                            strLine = Space(NumberOfSpaces) & NextPrefix & Strings.Right(strLine, Len(strLine) - intFoundLenght)
                            If Len(strLine) <= MaxCharacters Then strResult = strResult & strLine
                        End If
                    Loop While Len(strLine) > MaxCharacters

                End If
            Else
                strResult = strLine
            End If

        End If
        FormatText = strResult
        Exit Function
' Any runtime error makes the function return an empty string.
MyError:
        FormatText = ""
    End Function

End Class
End Namespace
