' Generates the C source file LIN_LDF.c from the parsed LDF data in cLDF and the project settings
' read through r.v. Sections are appended in a fixed order to one StringBuilder, which is written
' to disk only at the end: schedule table, event-triggered and sporadic frame tables, frame info,
' offsets, message or frame IDs, packed initial frame data, and update/init flag bytes. The shared
' flags bF61M and bF62S are set while scanning schedules, or forced by LIN_EDGNST. They decide
' whether diagnostic frames 0x3C and 0x3D add entries to most later tables, so the schedule pass
' must come first. Output branches on LIN_Protocol_Version "2.0" or "2.1", which may be swapped
' temporarily for the run and is restored in Finally.
Imports System.Text
Imports System.IO

Namespace LorreTec
Partial Public Class CodeGeneration
    ''' <summary>
    ''' Returns True once the file is written; every failure surfaces as an IOException. The text is
    ''' built completely before the writer is created, so an exception during generation never opens
    ''' or truncates the target file.
    ''' </summary>
    Private Shared Function LDF2C(ByVal r As ProjectData) As Boolean
        ' Scratch byte buffer for one frame's packed signal values, zeroed and re-dimensioned for
        ' each frame in both version paths.
        Dim iByteSig() As Integer
        ' Grows by ReDim Preserve to hold every packed data byte in emission order, with
        ' iByteArrayCount as the next free index.
        Dim iByteArray() As Integer
        Dim iByteArrayCount As Integer
        ' FrmID and FrmType carry the ID and C frame-type token of the schedule entry being
        ' formatted.
        Dim FrmID As Integer = 0
        Dim FrmType As String = String.Empty
        Dim curr_frm_count As String = String.Empty
        ' Keeps the project's protocol version so it can be restored at the end.
        Dim ProtocolVersionOld As Object = r.v("LIN_Protocol_Version")
        ' Every section of the generated C file is appended here, and the whole text is written in
        ' a single call at the end.
        Dim sb_File As StringBuilder = New StringBuilder()
        ' Starts as Nothing so Finally can tell whether the writer was ever created before closing
        ' it.
        Dim file2 As System.IO.StreamWriter = Nothing
        Try
            ' The swap only applies when the LIN_LIF0Nn setting differs from LIN_Slave0_Name; the
            ' restore in Finally tests the same condition.
            If r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name") Then
                ProtocolVersionOld = r.v("LIN_Protocol_Version")
                ' Every version test below reads this overridden value, so the node's own protocol
                ' version selects between the 2.0 and 2.1 layouts.
                r.v("LIN_Protocol_Version") = GetNodeProtocolVersion(r)
            End If
            sb_File.Append(String.Format("{0,78}", "/*".PadRight(78, "*")))
            ' The {0,75} format right-aligns its argument. Padding spaces go before the leading
            ' line feed and end up as trailing spaces on the previous output line; for example, a
            ' 30-character string gets 45 spaces.
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   File       :  LIN_LDF.c"))
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   Controller :  Pelrebex " + r.v("MAIN_CPU_TYPE")))
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   Tool       :  LIN GUI Configurator 1.0"))
            ' Prints the possibly overridden version, so the header matches the table layout
            ' generated below.
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   LIN Version:  " & r.v("LIN_Protocol_Version").ToString))
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   Description:  Source file from selected LDF file(LIN_LDF_HFILE)"))
            sb_File.Append(Environment.NewLine)
            sb_File.Append(String.Format("{0,78}", "*/".PadLeft(78, "*")))
            sb_File.Append(Environment.NewLine)
            sb_File.Append(Environment.NewLine)
            sb_File.Append("#include " & """LIN_LDF.h""")
            sb_File.Append(Environment.NewLine)
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   This file contains the Modules for LIN cluster.It provides the details about"))
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   Schedules,Signals,Frames and its Types.*/"))
            sb_File.Append(Environment.NewLine)
            ' The diagnostic flags start clear on every run, so those of an earlier run don't stay.
            bF61M = False
            bF62S = False
            ' A case-sensitive comparison with "Master". Several later tests lower-case
            ' LIf0Nn_Type first and compare with "master" or "slave".
            If LIf0Nn_Type.Equals("Master") Then
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   This section defines the Schedules for LIN cluster.It provides the Schedule details"))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "**   Schedule count and Frames packed(Frame ID,Frame Type and Frame delay).*/"))
                sb_File.Append(Environment.NewLine)
                ' With schedules present, each one becomes a row {entry count,{entries}} of
                ' Lin_SchTbl, sized by LIN_SYS_CFG_NUM_OF_SCHD_TBL.
                If cLDF.iSCHcnt > 0 Then
                    ' Both branches emit the same declaration text, so these settings don't affect
                    ' this line.
                    If (r.v("LIN_EDGNST") OrElse r.v("LIN_ECERT")) AndAlso r.v("LIN_ELLDFID") Then
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    " & "LIN_SYS_SCHD_INFO Lin_SchTbl[LIN_SYS_CFG_NUM_OF_SCHD_TBL] = {"))
                    Else
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    " & "LIN_SYS_SCHD_INFO Lin_SchTbl[LIN_SYS_CFG_NUM_OF_SCHD_TBL] = {"))
                    End If
                    For i As Integer = 0 To (cLDF.iSCHcnt - 1)
                        Dim sb_tmp As StringBuilder = New StringBuilder()
                        ' A schedule with no entries gets the placeholder {0x00,0,LIN_FRM_UNCD}
                        ' after its count of 0, so the C initializer is never empty.
                        If cLDF.Schedules(i).SFcnt > 0 Then
                            For F As Integer = 0 To (cLDF.Schedules(i).SFcnt - 1)
                                ' Looks up the schedule entry by exact name among all frames. Each
                                ' matching frame appends one entry, so duplicate frame names would
                                ' yield several entries for one slot.
                                For N As Integer = 0 To cLDF.iFRMcnt - 1
                                    If cLDF.Schedules(i).Frames(F).ToString = cLDF.Frames(N).Name Then
                                        FrmID = cLDF.Frames(N).FID
                                        FrmType = "LIN_FRM_" + cLDF.Frames(N).Type
                                        ' The ID is turned into two upper-case hex digits before
                                        ' formatting, so ID 10 with MaxT 20 gives
                                        ' {0x0A,20,LIN_FRM_UNCD},. The {0,2} format left-pads a
                                        ' one-digit delay with a space.
                                        sb_tmp.Append("{" & String.Format("0x{0,2:X}", FrmID.ToString("X").PadLeft(2, "0")) & "," & String.Format("{0,2}", cLDF.Schedules(i).MaxT(F)) & "," & FrmType & "},")
                                    End If
                                Next
                                ' Diagnostic entries are matched case-insensitively but not
                                ' trimmed. They get fixed IDs 60 (0x3C) and 61 (0x3D), which are
                                ' the LIN MasterReq and SlaveResp identifiers, and they set the
                                ' matching flag.
                                If cLDF.Schedules(i).Frames(F).ToString.ToLower.Equals("masterreq") Then
                                    FrmID = 60
                                    bF61M = True
                                    FrmType = "LIN_FRM_UNCD"
                                    sb_tmp.Append("{" & String.Format("0x{0,2:X}", FrmID.ToString("X").PadLeft(2, "0")) & "," & String.Format("{0,2}", cLDF.Schedules(i).MaxT(F)) & "," & FrmType & "},")
                                ElseIf cLDF.Schedules(i).Frames(F).ToString.ToLower.Equals("slaveresp") Then
                                    FrmID = 61
                                    bF62S = True
                                    FrmType = "LIN_FRM_UNCD"
                                    ' The integer is formatted directly with X here, so 61 also
                                    ' comes out as 0x3D.
                                    sb_tmp.Append("{" & String.Format("0x{0,2:X}", FrmID) & "," & String.Format("{0,2}", cLDF.Schedules(i).MaxT(F)) & "," & FrmType & "},")
                                End If
                            Next
                            ' Drops the trailing comma of the last entry, so the inner braces hold
                            ' a proper list.
                            If sb_tmp.ToString.Length > 0 Then
                                sb_tmp = New StringBuilder(sb_tmp.ToString.Remove(sb_tmp.ToString.Length - 1, 1))
                            End If
                        Else
                            sb_tmp.Append("{0x00,0,LIN_FRM_UNCD}")
                        End If
                        ' Every row except the last ends with a comma. The count written is SFcnt,
                        ' which also includes entries that matched no frame and produced no text.
                        If (cLDF.iSCHcnt - 1) > i Then
                            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "        " & "{" & cLDF.Schedules(i).SFcnt & ",{" & sb_tmp.ToString & "}},"))
                        Else
                            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "        " & "{" & cLDF.Schedules(i).SFcnt & ",{" & sb_tmp.ToString & "}}"))
                        End If

                    Next i
                Else
                    ' With no schedules, a one-element table with a zero entry is emitted,
                    ' followed by a C comment inside the initializer before the closing brace.
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    " & "LIN_SYS_SCHD_INFO Lin_SchTbl[1] = {"))
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    {0,{{0x00,0,LIN_FRM_UNCD}}}"))
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/* In LDF file, Schedules are not defined. */"))
                End If
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "};"))
            Else
                ' A slave node emits no schedule table; it only scans the schedules to set the
                ' diagnostic flags.
                If cLDF.iSCHcnt > 0 Then
                    ' The slave branch sets the diagnostic flags only from the schedules.
                    bF61M = False
                    bF62S = False
                    For i As Integer = 0 To (cLDF.iSCHcnt - 1)
                        With cLDF.Schedules(i)
                            If .SFcnt <> 0 Then
                                For F As Integer = 0 To (.SFcnt - 1)
                                    ' Unlike the master branch, whitespace around the entry name
                                    ' is trimmed before the comparison.
                                    If Trim(LCase(.Frames(F))) = "masterreq" Then
                                        FrmID = 60
                                        bF61M = True
                                    ElseIf Trim(LCase(.Frames(F))) = "slaveresp" Then
                                        FrmID = 61
                                        bF62S = True
                                    End If
                                Next
                            End If
                        End With
                    Next
                End If
            End If
            sb_File.Append(Environment.NewLine)

            ' With diagnostics enabled, both diagnostic frames get table and data entries even if
            ' no schedule lists them. And evaluates both operands here, which is harmless for
            ' these Boolean tests.
            If (r.v("LIN_EDGNST") = True) And (bF61M = False) Then bF61M = True
            If (r.v("LIN_EDGNST") = True) And (bF62S = False) Then bF62S = True

            ' iEvtFrmCnt counts frames typed exactly "EVNT"; iTotEvtFrmCnt later counts down so
            ' that only the last row lacks a comma.
            Dim iEvtFrmCnt As Integer = 0
            Dim iTotEvtFrmCnt As Integer = 0
            Dim sb_Local_var As New StringBuilder
            ' Collects, comma-separated, the IDs of every frame associated with an event-triggered
            ' frame. Near the end, these IDs choose which bytes of Lin_FrmData are patched.
            Dim EvntFrmSig As String = ""
            'The first thing we do is create the Event triggered Frames.
            'The Event Triggered frames are allocated with the highest priority among all the Frames and their
            'indexes are less than the index for the unconditional frames
            'First find the event triggered frames and number of schedules that uses the event triggered frames.
            For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                If cLDF.Frames(i).Type.Equals("EVNT") Then
                    iEvtFrmCnt += 1
                End If
            Next
            ' The whole event-triggered table depends on LIN_EEVENT or LIN_ECERT, and also on at
            ' least one EVNT frame existing.
            If (r.v("LIN_EEVENT") OrElse r.v("LIN_ECERT")) = True Then
                iTotEvtFrmCnt = iEvtFrmCnt
                If iEvtFrmCnt > 0 Then
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*    This section defines the Event Triggered Frames for LIN cluster.*/"))
                    sb_File.Append(Environment.NewLine)
                    ' The declaration is only written for versions "2.0" and "2.1"; both branches
                    ' produce the same text.
                    If r.v("LIN_Protocol_Version").Equals("2.0") Then
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    " & "LIN_EVNT_FRM_INFO Lin_EvntSchTbl[LIN_SYS_CFG_NUM_OF_EVNT_FRMS] = {"))
                    ElseIf r.v("LIN_Protocol_Version").Equals("2.1") Then
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    " & "LIN_EVNT_FRM_INFO Lin_EvntSchTbl[LIN_SYS_CFG_NUM_OF_EVNT_FRMS] = {"))
                    End If
                    curr_frm_count = String.Empty
                    sb_Local_var = New StringBuilder
                    For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                        ' Clears the per-frame list, so each EVNT row only holds its own
                        ' associated IDs.
                        sb_Local_var.Remove(0, sb_Local_var.Length)
                        If cLDF.Frames(i).Type.Equals("EVNT") Then
                            If cLDF.Frames(i).EVNcnt > 0 Then
                                ' For 2.0, the associated IDs come from the frame's EVNs names,
                                ' matched to frames by exact name. For example, EVNs A and B with
                                ' IDs 0x10 and 0x11 give "0x10,0x11,".
                                If r.v("LIN_Protocol_Version").Equals("2.0") Then
                                    For iloop_var As Integer = 0 To (cLDF.Frames(i).EVNcnt - 1)
                                        For iNloop_var As Integer = 0 To (cLDF.iFRMcnt - 1)
                                            If cLDF.Frames(i).EVNs(iloop_var).Equals(cLDF.Frames(iNloop_var).Name) Then
                                                sb_Local_var.Append(String.Format("0x{0,2:X}", cLDF.Frames(iNloop_var).FID.ToString("X").PadLeft(2, "0")) & ",")
                                            End If
                                        Next
                                    Next
                                ElseIf r.v("LIN_Protocol_Version").Equals("2.1") Then
                                    ' For 2.1, the associated IDs come from the schedule named by
                                    ' the frame's CRSLvr. Each entry of that schedule is mapped to
                                    ' its frame ID, and MasterReq or SlaveResp entries map to 0x3C
                                    ' or 0x3D.
                                    For iloop_var As Integer = 0 To (cLDF.iSCHcnt - 1)
                                        If cLDF.Schedules(iloop_var).Name.Equals(cLDF.Frames(i).CRSLvr) Then
                                            For iNloop_var As Integer = 0 To (cLDF.Schedules(iloop_var).SFcnt - 1)
                                                For inNloop_var As Integer = 0 To (cLDF.iFRMcnt - 1)
                                                    If cLDF.Schedules(iloop_var).Frames(iNloop_var).Equals(cLDF.Frames(inNloop_var).Name) Then
                                                        ' Here the comma is part of the formatted argument;
                                                        ' because that string is longer than two characters,
                                                        ' the output is the same as in the 2.0 branch.
                                                        sb_Local_var.Append(String.Format("0x{0,2:X}", cLDF.Frames(inNloop_var).FID.ToString("X").PadLeft(2, "0") & ","))
                                                    End If
                                                Next
                                                If cLDF.Schedules(iloop_var).Frames(iNloop_var).ToLower.Equals("masterreq") Then
                                                    sb_Local_var.Append("0x3C,")
                                                End If
                                                If cLDF.Schedules(iloop_var).Frames(iNloop_var).ToLower.Equals("slaveresp") Then
                                                    sb_Local_var.Append("0x3D,")
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                                If sb_Local_var.ToString.Length > 0 Then
                                    ' The raw IDs, still ending in a comma, are added to
                                    ' EvntFrmSig before the list is wrapped. This keeps the
                                    ' accumulated string comma-separated across frames.
                                    EvntFrmSig = EvntFrmSig + sb_Local_var.ToString
                                    ' "0x10,0x11," becomes "{0x10,0x11}".
                                    sb_Local_var = New StringBuilder("{" & sb_Local_var.ToString.Remove(sb_Local_var.ToString.Length - 1, 1) & "}")
                                End If
                                Dim scheduleCollStr As String = String.Empty
                                ' For 2.1, the delays of the resolver schedule are appended as a
                                ' second brace list, for example ", {20,10}", giving {0x10,0x11},
                                ' {20,10}.
                                If r.v("LIN_Protocol_Version").Equals("2.1") Then
                                    For iloop_var As Integer = 0 To (cLDF.iSCHcnt - 1)
                                        If cLDF.Schedules(iloop_var).Name.Equals(cLDF.Frames(i).CRSLvr) Then
                                            For iNloop_var As Integer = 0 To (cLDF.Schedules(iloop_var).SFcnt - 1)
                                                scheduleCollStr = scheduleCollStr & cLDF.Schedules(iloop_var).MaxT(iNloop_var).ToString & ","
                                            Next
                                        End If
                                    Next
                                    If scheduleCollStr.Length > 0 Then
                                        scheduleCollStr = ", {" & scheduleCollStr.Remove(scheduleCollStr.Length - 1, 1) & "}"
                                        sb_Local_var = New StringBuilder(Convert.ToString(sb_Local_var) & scheduleCollStr)
                                    End If
                                End If
                            End If
                            ' The countdown starts at the number of EVNT frames, so each row but
                            ' the last ends with a comma.
                            If iTotEvtFrmCnt > 1 Then
                                ' The lower-case x has no effect because the argument is already
                                ' an upper-case hex string.
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "{" & String.Format("0x{0,2:x}", cLDF.Frames(i).FID.ToString("X").PadLeft(2, "0")) & "," & cLDF.Frames(i).EVNcnt & "," & sb_Local_var.ToString & "},"))
                                iTotEvtFrmCnt -= 1
                            Else
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "{" & String.Format("0x{0,2:X}", cLDF.Frames(i).FID.ToString("X").PadLeft(2, "0")) & "," & cLDF.Frames(i).EVNcnt & "," & sb_Local_var.ToString & "}"))
                            End If
                        End If
                    Next
                    ' Closes Lin_EvntSchTbl; this is only reached when the table was opened.
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "    };"))
                End If
            End If
            ' Now we Implement Sporadic Frames
            If LIf0Nn_Type.Equals("Master") Then
                ' The sporadic and collision sections are for a master only. Event and sporadic
                ' frames are counted again here, and both counts decide whether the section
                ' appears.
                Dim SRFcounter As Integer = 0
                iEvtFrmCnt = 0

                SRFcounter = 0

                For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                    If cLDF.Frames(i).Type.Equals("EVNT") Then
                        iEvtFrmCnt += 1
                    End If
                    If cLDF.Frames(i).Type.Equals("SPRDC") Then
                        SRFcounter += 1
                    End If
                Next
                If (r.v("LIN_EEVENT") OrElse r.v("LIN_ECERT")) = True Then
                    ' The section comment is emitted when either kind of frame exists. The
                    ' sporadic arrays themselves need at least one SPRDC frame.
                    If (iEvtFrmCnt > 0) Or (SRFcounter > 0) Then
                        sb_File.Append(Environment.NewLine)
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*    This section defines the Sporadic Frames for LIN cluster.*/"))
                        sb_File.Append(Environment.NewLine)
                        Dim Lin_SltSprdcFlag As String = String.Empty
                        Dim strIdx As Integer = 0
                        If SRFcounter > 0 Then
                            For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                                If cLDF.Frames(i).Type.Equals("SPRDC") Then
                                    ' strIdx keeps the largest EVNcnt seen so far, and only a
                                    ' strictly larger one rebuilds the list. For sporadic frames
                                    ' with EVNcnt 2, 3 and 3, the list comes from the second one.
                                    If strIdx < cLDF.Frames(i).EVNcnt Then
                                        Lin_SltSprdcFlag = String.Empty
                                        sb_Local_var = New StringBuilder()
                                        strIdx = cLDF.Frames(i).EVNcnt
                                        For iEvtLpCnt As Integer = 0 To cLDF.Frames(i).EVNcnt - 1
                                            ' Empty association slots are skipped; names that
                                            ' match no frame add nothing.
                                            If cLDF.Frames(i).EVNs(iEvtLpCnt) IsNot Nothing Then
                                                For iEvtNlpCnt As Integer = 0 To (cLDF.iFRMcnt - 1)
                                                    If cLDF.Frames(i).EVNs(iEvtLpCnt).Equals(cLDF.Frames(iEvtNlpCnt).Name) Then
                                                        ' X2 on the integer ID gives two upper-case hex
                                                        ' digits, for example 0x0A.
                                                        sb_Local_var.Append(String.Format("0x{0:X2}", cLDF.Frames(iEvtNlpCnt).FID) & ",")
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                            If sb_Local_var.Length > 0 Then
                                sb_Local_var = New StringBuilder(sb_Local_var.ToString.Remove(sb_Local_var.ToString.Length - 1, 1))
                            Else
                                ' A list with no IDs becomes "0x00", so the C initializer has at
                                ' least one element.
                                sb_Local_var = New StringBuilder(sb_Local_var.ToString & "0x00")
                            End If
                            sb_Local_var = New StringBuilder("{" & sb_Local_var.ToString & "}")

                            ' SRFcounter is reused here and no longer counts sporadic frames; it
                            ' is the whole-eight count of strIdx.
                            SRFcounter = strIdx \ 8

                            ' One zero byte for every 8 IDs in the emitted list, started ones
                            ' included, as the flag array is sized: 2 IDs give {0}, 8 give {0,0}.
                            For iNloop_var As Integer = 0 To SRFcounter
                                Lin_SltSprdcFlag = Lin_SltSprdcFlag + "0,"
                            Next
                            ' The loop above runs at least once because SRFcounter is never
                            ' negative, so this test always passes.
                            If Lin_SltSprdcFlag.Length > 0 Then
                                Lin_SltSprdcFlag = Lin_SltSprdcFlag.Remove(Lin_SltSprdcFlag.Length - 1, 1)
                                Lin_SltSprdcFlag = "{" & Lin_SltSprdcFlag & "}"
                            End If
                            ' Both sporadic arrays are sized by macros; their initializers come
                            ' from the lists just built.
                            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_SprdcFrmId[LIN_SYS_CFG_NUM_OF_SPRDC_FRMS]  = " & sb_Local_var.ToString & ";"))
                            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_SprdcFrmFlag[((LIN_SYS_CFG_NUM_OF_SPRDC_FRMS  >> 3) + 1)]  = " & Lin_SltSprdcFlag & ";"))
                            sb_File.Append(Environment.NewLine)
                        End If
                        Dim Lin_FrmEvntCollFlag As String = String.Empty
                        ' For 2.0, curr_frm_count is still empty at this point in the shown code,
                        ' so it becomes {0}.
                        If r.v("LIN_Protocol_Version").Equals("2.0") Then
                            If iEvtFrmCnt > 0 Then
                                If curr_frm_count.Length > 0 Then
                                    curr_frm_count = curr_frm_count.Remove(curr_frm_count.Length - 1, 1)
                                Else
                                    curr_frm_count = curr_frm_count & "0"
                                End If
                                curr_frm_count = "{" & curr_frm_count & "}"
                                ' The collision flag list gets one zero for each full group of
                                ' eight event frames, or a single zero below eight. For example,
                                ' three event frames give {0}.
                                iEvtFrmCnt = iEvtFrmCnt \ 8
                                For iCollCnt As Integer = 0 To iEvtFrmCnt - 1
                                    Lin_FrmEvntCollFlag = Lin_FrmEvntCollFlag + "0,"
                                Next
                                If Lin_FrmEvntCollFlag.Length > 0 Then
                                    Lin_FrmEvntCollFlag = Lin_FrmEvntCollFlag.Remove(Lin_FrmEvntCollFlag.Length - 1, 1)
                                Else
                                    Lin_FrmEvntCollFlag = Lin_FrmEvntCollFlag & "0"
                                End If
                                Lin_FrmEvntCollFlag = "{" & Lin_FrmEvntCollFlag & "}"
                                ' Both 2.0 arrays are sized by LIN_SYS_CFG_NUM_OF_EVNT_FRMS in the
                                ' generated C.
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_evnt_curr_frm_index[LIN_SYS_CFG_NUM_OF_EVNT_FRMS] = " & curr_frm_count & ";"))
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmEvntCollFlag[((LIN_SYS_CFG_NUM_OF_EVNT_FRMS  >> 3) + 1)]  = " & Lin_FrmEvntCollFlag & ";"))
                                sb_File.Append(Environment.NewLine)
                            End If
                        ElseIf r.v("LIN_Protocol_Version").Equals("2.1") Then

                            ' The event frame count is taken again before the 2.1 tables are
                            ' built.
                            iEvtFrmCnt = 0

                            For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                                If cLDF.Frames(i).Type.Equals("EVNT") Then
                                    iEvtFrmCnt += 1
                                End If
                            Next

                            iTotEvtFrmCnt = iEvtFrmCnt
                            Dim EvntSchStr As StringBuilder = New StringBuilder()
                            If iTotEvtFrmCnt > 0 Then
                                ' For each EVNT frame with associations, Lin_EvntSchTblMaxEntry
                                ' holds the number of entries in its resolver schedule. For
                                ' example, a resolver schedule with three entries contributes 3.
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_EvntSchTblMaxEntry[LIN_SYS_CFG_NUM_OF_EVNT_FRMS] = {"))
                                For i As Integer = 0 To (cLDF.iFRMcnt - 1)
                                    ' This reset has no effect on the loop, which only appends to
                                    ' EvntSchStr.
                                    sb_Local_var = New StringBuilder()
                                    If cLDF.Frames(i).Type.Equals("EVNT") Then
                                        If cLDF.Frames(i).EVNcnt > 0 Then
                                            For sCount As Integer = 0 To (cLDF.iSCHcnt - 1)
                                                If cLDF.Schedules(sCount).Name.Equals(cLDF.Frames(i).CRSLvr) Then
                                                    EvntSchStr.Append(cLDF.Schedules(sCount).SFcnt.ToString & ",")
                                                End If
                                            Next
                                        End If
                                    End If
                                Next
                                If EvntSchStr.Length > 0 Then
                                    EvntSchStr = New StringBuilder(EvntSchStr.ToString.Remove(EvntSchStr.ToString.Length - 1, 1))
                                End If

                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & EvntSchStr.ToString))
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};"))
                                sb_File.Append(Environment.NewLine)
                                ' In 2.1 the collision flag and current index are single scalars,
                                ' not the per-frame arrays used in 2.0.
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmEvntCollFlag = 0;"))
                                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_evnt_curr_frm_index = 0;"))
                            End If
                        End If
                    End If
                End If
            End If
            ' Index of the node whose name matches LIN_LIf0Nn, case-insensitively. It stays 0 when
            ' no name matches, so the first node is used.
            Dim iTempN As Integer = 0
            'First find the active node
            For iNodeCnt As Integer = 0 To (cLDF.iNODcnt - 1)
                If cLDF.Nodes(iNodeCnt).Name.ToLower.Equals(r.v("LIN_LIf0Nn").ToString.ToLower) Then
                    iTempN = iNodeCnt
                    Exit For
                End If
            Next

            Dim iCountf As Integer = 0
            Dim iOnLine As Integer = 0
            Dim FrmCount As Integer = 0
            Dim ByteSigSet As Integer = 0
            Dim iByteSigSet As Integer = 0
            Dim Lin_frminfo As String = String.Empty
            Dim bFOund As Boolean
            'put together Frames required to Transport LIN message
            If r.v("LIN_Protocol_Version").Equals("2.1") Then
                iCountf = 0
                iOnLine = 0
                ' Only the first 60 frame records are examined, in both the counting pass and
                ' every later 2.1 table pass. The i < iFRMcnt guard handles shorter lists.
                For i As Integer = 0 To 59
                    If i < cLDF.iFRMcnt Then
                        If cLDF.Frames(i).Type.Equals("UNCD") Then
                            bFOund = False
                            For jj As Integer = 0 To cLDF.Frames(i).Scnt - 1
                                If cLDF.Frames(i).Subs(jj).Equals(cLDF.Nodes(iTempN).Name) Then
                                    bFOund = True
                                End If
                            Next jj
                            If (cLDF.Frames(i).Pub.Equals(cLDF.Nodes(iTempN).Name) = True) OrElse (bFOund = True) Then
                                iCountf = iCountf + 1
                            End If
                        ElseIf cLDF.Frames(i).Type.Equals("EVNT") Then
                            iCountf = iCountf + 1
                        End If
                    End If
                Next
                If r.v("LIN_EDGNST") AndAlso Not bF61M Then bF61M = True
                If r.v("LIN_EDGNST") AndAlso Not bF62S Then bF62S = True
                ' For either role, each set diagnostic flag adds one entry; a role string other
                ' than master or slave adds none.
                If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF61M Then
                    iCountf = iCountf + 1
                ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF61M Then
                    iCountf = iCountf + 1
                End If
                If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF62S Then
                    iCountf = iCountf + 1
                ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF62S Then
                    iCountf = iCountf + 1
                End If
                ' The final count is stored in the project data under LIN_Frame_Count.
                r.v("LIN_Frame_Count") = iCountf
                ' With a count of zero, no 2.1 Lin_FrmInfo, Lin_FrmOffset or Lin_FrmTbl is
                ' emitted.
                If iCountf > 0 Then
                    'Frames should be put together to compose the LIN message
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*" & ControlChars.Tab & "The Lin_FrmInfo represents frame properties.*/"))
                    sb_File.Append(Environment.NewLine)
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmInfo[LIN_SYS_NUM_FRMS] = {"))
                    ' Collision Frame is not a single frame, multiple event triggered frames can be
                    ' configured in a single collision frame
                    Dim bCollisionPtr As Boolean = False
                    Dim subsIndex As Integer = 0
                    iByteSigSet = 0
                    iOnLine = 0
                    FrmCount = 0
                    ' This second pass must select frames exactly like the counting pass, or
                    ' FrmCount would never equal iCountf and the list would not end cleanly.
                    For ii As Integer = 0 To 59

                        ByteSigSet = 0
                        If ii < cLDF.iFRMcnt Then
                            bCollisionPtr = False

                            If cLDF.Frames(ii).Type.Equals("UNCD") Then
                                bFOund = False
                                For jj As Integer = 0 To cLDF.Frames(ii).Scnt - 1
                                    If cLDF.Frames(ii).Subs(jj).Equals(cLDF.Nodes(iTempN).Name) Then
                                        bFOund = True
                                        subsIndex = jj
                                    End If
                                Next jj
                                If (cLDF.Frames(ii).Pub.Equals(cLDF.Nodes(iTempN).Name) = True) OrElse (bFOund = True) Then
                                    ' Info byte layout: bit 7 means the node uses the frame, bit 6
                                    ' that it publishes it, bit 5 that earlier frames already hold
                                    ' over 255 data bytes, and the low bits Size − 1. A published
                                    ' 8-byte frame gives 0xC7; a subscribed 2-byte frame gives
                                    ' 0x81.
                                    ByteSigSet = &H80
                                    If cLDF.Frames(ii).Pub.Equals(cLDF.Nodes(iTempN).Name) Then
                                        ByteSigSet = ByteSigSet + &H40
                                    End If
                                    ' The test reads the running byte total of earlier frames,
                                    ' before the current frame's size is added.
                                    If iByteSigSet > 255 Then
                                        ByteSigSet = ByteSigSet + &H20
                                    End If
                                    ByteSigSet = ByteSigSet + (cLDF.Frames(ii).Size - 1)
                                    iByteSigSet = iByteSigSet + cLDF.Frames(ii).Size
                                End If
                            ElseIf cLDF.Frames(ii).Type.Equals("EVNT") Then
                                ' EVNT frames get an entry with value 0x00, which keeps them in
                                ' step with Lin_FrmTbl and Lin_FrmOffset.
                                bCollisionPtr = True
                            End If
                        End If
                        If (ByteSigSet > 0) OrElse (bCollisionPtr = True) Then
                            iOnLine = (iOnLine + 1)
                            FrmCount = (FrmCount + 1)
                            ' The comma sits inside the formatted argument. Because PadLeft runs
                            ' on the hex digits alone, value 7 still gives 0x07,.
                            Lin_frminfo = Lin_frminfo + String.Format("0x{0,2:x}", ByteSigSet.ToString("X").PadLeft(2, "0") & ",")
                            bCollisionPtr = False
                        End If
                        ' This ends the entries when there are no diagnostic frames. Otherwise
                        ' their entries are added after the loop.
                        If FrmCount = iCountf Then
                            'remove the last comma
                            Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                            Exit For
                        End If
                        ' Flushes eight entries per output line.
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                    Next
                    ' Diagnostic entries follow all regular frames. A master gets 0xC7 (publishes
                    ' 8 bytes) for MasterReq and 0x87 (subscribes 8 bytes) for SlaveResp; a slave
                    ' gets the reverse.
                    If FrmCount < iCountf Then
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF61M Then
                            Lin_frminfo = Lin_frminfo & "0xC7,"
                            iOnLine = (iOnLine + 1)
                            FrmCount = (FrmCount + 1)
                        ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF61M Then
                            Lin_frminfo = Lin_frminfo & "0x87,"
                            iOnLine = (iOnLine + 1)
                            FrmCount = (FrmCount + 1)
                        End If
                        ' Removes the comma when MasterReq is the last entry, which happens when
                        ' SlaveResp is off.
                        If (Lin_frminfo.Length > 0) AndAlso (FrmCount = iCountf) Then
                            Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        ' The SlaveResp entry is always the last one, so it is written without a
                        ' comma.
                        If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF62S Then
                            Lin_frminfo = Lin_frminfo & "0x87"
                            iOnLine = (iOnLine + 1)
                        ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF62S Then
                            Lin_frminfo = Lin_frminfo & "0xC7"
                            iOnLine = (iOnLine + 1)
                        End If
                    End If
                    ' Writes any partial last line before the closing brace.
                    If Lin_frminfo.Length > 0 Then sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                    sb_File.Append(Environment.NewLine)
                    sb_File.Append(ControlChars.Tab & ControlChars.Tab & "} ;")
                End If
            ElseIf r.v("LIN_Protocol_Version").Equals("2.0") Then
                ' The 2.0 layout has a fixed 64 entries indexed by frame ID, and IDs 60 and 61 are
                ' reserved for the diagnostic frames.
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*" & ControlChars.Tab & ControlChars.Tab & "The Lin_FrmInfo represents frame properties.*/"))
                sb_File.Append(Environment.NewLine)
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmInfo[LIN_SYS_NUM_FRMS] = {"))
                iByteSigSet = 0
                For iFid As Integer = 0 To 63
                    ByteSigSet = 0
                    ' ID 60 (MasterReq) and ID 61 (SlaveResp) use the same role-dependent bytes as
                    ' in 2.1, and 0x00 when their flag is clear.
                    If iFid = 60 Then
                        If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF61M Then
                            Lin_frminfo = Lin_frminfo & "0xC7,"
                        ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF61M Then
                            Lin_frminfo = Lin_frminfo & "0x87,"
                        Else
                            Lin_frminfo = Lin_frminfo & "0x00,"
                        End If
                    ElseIf iFid = 61 Then
                        If LIf0Nn_Type.ToLower.Equals("master") AndAlso bF62S Then
                            Lin_frminfo = Lin_frminfo & "0x87,"
                        ElseIf LIf0Nn_Type.ToLower.Equals("slave") AndAlso bF62S Then
                            Lin_frminfo = Lin_frminfo & "0xC7,"
                        Else
                            Lin_frminfo = Lin_frminfo & "0x00,"
                        End If
                    Else
                        ' Takes the first frame record with this ID and stops there, even if the
                        ' node doesn't use it. IDs with no frame give 0x00.
                        For iFrm As Integer = 0 To 63
                            If iFrm < cLDF.iFRMcnt Then
                                If cLDF.Frames(iFrm).FID = iFid Then
                                    ByteSigSet = 0
                                    bFOund = False
                                    For jj As Integer = 0 To cLDF.Frames(iFrm).Scnt - 1
                                        If cLDF.Frames(iFrm).Subs(jj).Equals(cLDF.Nodes(iTempN).Name) Then
                                            bFOund = True
                                        End If
                                    Next jj
                                    If (cLDF.Frames(iFrm).Pub.Equals(cLDF.Nodes(iTempN).Name) = True) OrElse (bFOund = True) Then
                                        ByteSigSet = &H80
                                        If cLDF.Frames(iFrm).Pub.Equals(cLDF.Nodes(iTempN).Name) Then
                                            ByteSigSet = ByteSigSet + &H40
                                        End If
                                        ' Same bit layout as 2.1, but the running byte total
                                        ' accumulates in ID order.
                                        If iByteSigSet > 255 Then
                                            ByteSigSet = ByteSigSet + &H20
                                        End If
                                        ByteSigSet = ByteSigSet + (cLDF.Frames(iFrm).Size - 1)
                                        iByteSigSet = iByteSigSet + cLDF.Frames(iFrm).Size
                                    End If
                                    Exit For
                                End If
                            Else
                                ByteSigSet = 0
                            End If
                        Next iFrm
                        Lin_frminfo = Lin_frminfo & String.Format("0x{0,2:x}", ByteSigSet.ToString("X").PadLeft(2, "0") & ",")
                    End If
                    ' The comma is dropped after ID 63; 64 is a multiple of 8, so the loop flushes
                    ' every row itself.
                    If iFid = 63 Then
                        Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                    End If
                    If (iFid + 1) Mod 8 = 0 Then
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo))
                        Lin_frminfo = String.Empty
                    End If
                Next iFid
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};"))
                sb_File.Append(Environment.NewLine)
            End If
            ' bOffsetJump records that the previous frame moved the offset, so its successor's
            ' offset is due. strlin_frmOffset collects every offset written, for the parity
            ' patching near the end.
            Dim bOffsetJump As Boolean = False
            Dim strlin_frmOffset As String = ""
            If r.v("LIN_Protocol_Version").Equals("2.1") Then
                If iCountf > 0 Then
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   The Lin_FrmOffset represents frame data offset.*/"))
                    sb_File.Append(Environment.NewLine)
                    ' Each 2.1 offset is the start of the matching Lin_FrmInfo entry's bytes in
                    ' Lin_FrmData, in the same compact order.
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmOffset[LIN_SYS_NUM_FRMS] = {"))
                    Lin_frminfo = String.Empty
                    iByteSigSet = 0
                    ' The first frame always starts at 0, so that entry is written in advance.
                    ' Each later offset is written one iteration after the previous frame's size
                    ' is added.
                    iOnLine = 1
                    Lin_frminfo = Lin_frminfo & iByteSigSet & ","
                    ' FrmCount starts at 1 plus one per set diagnostic flag, so the loop writes
                    ' only the regular offsets. Example: frames of 2, 4 and 3 bytes and both flags
                    ' give "0,2,6", and then 9 and 17 follow for the diagnostics.
                    FrmCount = 1
                    If ((bF61M = True) AndAlso (bF62S = True)) Then
                        FrmCount = 3
                    ElseIf ((bF61M = True) OrElse (bF62S = True)) Then
                        FrmCount = 2
                    End If
                    For i As Integer = 0 To 59
                        If (bOffsetJump = True) AndAlso (FrmCount < iCountf) Then
                            Lin_frminfo = Lin_frminfo & iByteSigSet & ","
                            bOffsetJump = False
                            FrmCount = (FrmCount + 1)
                            iOnLine = (iOnLine + 1)
                        End If

                        ' Only without diagnostic frames does the list end inside this loop.
                        If (FrmCount = iCountf) AndAlso (bF61M = False) AndAlso (bF62S = False) Then
                            Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                            Exit For
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)

                            strlin_frmOffset = strlin_frmOffset + Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        If i < cLDF.iFRMcnt Then
                            bOffsetJump = False
                            bFOund = False
                            If cLDF.Frames(i).Type.Equals("UNCD") Then
                                For jj As Integer = 0 To cLDF.Frames(i).Scnt - 1
                                    If cLDF.Frames(i).Subs(jj).Equals(cLDF.Nodes(iTempN).Name) Then bFOund = True
                                Next jj
                                If (cLDF.Frames(i).Pub.Equals(cLDF.Nodes(iTempN).Name) = True) OrElse (bFOund = True) Then
                                    bOffsetJump = True
                                    iByteSigSet = iByteSigSet + cLDF.Frames(i).Size
                                End If
                            ElseIf cLDF.Frames(i).Type.Equals("EVNT") Then
                                bOffsetJump = True
                            End If
                        End If
                        ' A running offset above 255 is reduced by 255, not 256; for example, 250
                        ' + 8 becomes 3.
                        If iByteSigSet > 255 Then
                            iByteSigSet = iByteSigSet - 255
                        End If
                    Next i
                    ' Appends the diagnostic offsets, each taken from the running total and
                    ' followed by a step of 8 bytes.
                    If ((FrmCount < iCountf) OrElse (bF61M = True) OrElse (bF62S = True)) Then
                        ' Without regular frames the initial entry goes, and only the
                        ' diagnostic offsets below remain: "0", or "0,8" for both.
                        If (iCountf = 1) AndAlso ((bF61M = True) OrElse (bF62S = True)) Then
                            Lin_frminfo = String.Empty
                        ElseIf (iCountf = 2) AndAlso (bF61M = True) AndAlso (bF62S = True) Then
                            Lin_frminfo = String.Empty
                        ElseIf iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            strlin_frmOffset = strlin_frmOffset + Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        ' MasterReq takes the current total, so its data follows the last regular
                        ' frame. The comma is only added when a SlaveResp entry follows.
                        If ((LIf0Nn_Type.ToLower.Equals("master")) OrElse (LIf0Nn_Type.ToLower.Equals("slave"))) AndAlso (bF61M = True) Then
                            If bF62S Then
                                Lin_frminfo = Lin_frminfo & iByteSigSet & ","
                            Else
                                Lin_frminfo = Lin_frminfo & iByteSigSet
                            End If
                            iOnLine = (iOnLine + 1)
                            iByteSigSet = (iByteSigSet + 8)
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            strlin_frmOffset = strlin_frmOffset + Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        ' SlaveResp follows MasterReq, 8 bytes later when both are present.
                        If ((LIf0Nn_Type.ToLower.Equals("master")) OrElse (LIf0Nn_Type.ToLower.Equals("slave"))) AndAlso (bF62S = True) Then
                            Lin_frminfo = Lin_frminfo & iByteSigSet
                            iOnLine = (iOnLine + 1)
                            iByteSigSet = (iByteSigSet + 8)
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            strlin_frmOffset = strlin_frmOffset + Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                    End If
                    If Lin_frminfo.Length > 0 Then
                        sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                        strlin_frmOffset = strlin_frmOffset + Lin_frminfo
                    End If
                    sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};")
                    sb_File.Append(Environment.NewLine)
                End If
            ElseIf r.v("LIN_Protocol_Version").Equals("2.0") Then
                ' In 2.0, entry i is written before the sizes of ID i's frames are added. It
                ' therefore equals the total size of all used frames with smaller IDs, plus 8 per
                ' diagnostic frame below it.
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   The Lin_FrmOffset represents frame data offset.*/"))
                sb_File.Append(Environment.NewLine)
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmOffset[LIN_SYS_NUM_FRMS] = {"))
                Lin_frminfo = ""
                iByteSigSet = 0
                For i As Integer = 0 To 63
                    ' For example, used frames at ID 0 (2 bytes) and ID 1 (4 bytes) give entries
                    ' 0, 2, 6 and so on.
                    Lin_frminfo = Lin_frminfo & iByteSigSet & ","
                    If (i = 63) Then
                        Lin_frminfo = Left(Lin_frminfo, Len(Lin_frminfo) - 1)
                    End If
                    If (i + 1) Mod 8 = 0 Then
                        ' Each full row of eight goes through Extension.FormatText before it is
                        ' appended; the raw text also goes into strlin_frmOffset.
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & (Extension.FormatText(10, "", "", String.Concat("", Lin_frminfo), 100))))
                        strlin_frmOffset = strlin_frmOffset & Lin_frminfo
                        Lin_frminfo = ""
                    End If
                    ' Every frame type counts here, and every frame with ID i adds its size. A
                    ' frame the node publishes is not counted a second time as subscribed.
                    For j As Integer = 0 To cLDF.iFRMcnt - 1
                        With cLDF.Frames(j)
                            If .Pub = cLDF.Nodes(iTempN).Name And .FID = i Then
                                iByteSigSet = iByteSigSet + .Size
                            Else
                                For k As Integer = 0 To .Scnt - 1
                                    If .Subs(k) = cLDF.Nodes(iTempN).Name And .FID = i Then
                                        iByteSigSet = iByteSigSet + .Size
                                    End If
                                Next
                            End If
                        End With
                    Next
                    ' The 8 matches the eight zero bytes reserved for each diagnostic frame at the
                    ' end of Lin_FrmData.
                    If (i = 60 And bF61M) Then iByteSigSet = iByteSigSet + 8
                    If (i = 61 And bF62S) Then iByteSigSet = iByteSigSet + 8
                    If iByteSigSet > 255 Then
                        iByteSigSet = iByteSigSet - 255
                    End If
                Next
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};"))
                sb_File.Append(Environment.NewLine)
            End If
            ' For 2.0 this collects the message IDs; for 2.1 it collects the Lin_FrmTbl frame IDs.
            ' Either way it is the lookup list for parity patching.
            Dim Lin_sigmsgid As String = ""
            ' To add the Frames MsgIDs containing signals. 
            If r.v("LIN_Protocol_Version").Equals("2.0") Then
                Dim Tmp_FrameIdx As Integer = 0
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   The Lin_SignalMsgId represents frame msgIDs.*/"))
                sb_File.Append(Environment.NewLine)
                Lin_frminfo = ""
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint16 Lin_SignalMsgId[LIN_SYS_TOTAl_NUM_MSG_IDS]  = {"))
                Dim bFrameFound As Boolean
                ' 60 entries for IDs 0–59. Each holds the message ID of the first frame among the
                ' first 60 records that has that ID and a non-empty FMID, or 0xFFFF when none does.
                ' The message ID is the one the node named by LIN_LIf0Nn lists, else the FMID.
                For ii As Integer = 0 To 59
                    For jj As Integer = 0 To 59
                        bFrameFound = False
                        If jj < cLDF.iFRMcnt Then
                            With cLDF.Frames(jj)
                                If .FMID <> "" Then
                                    If cLDF.Frames(jj).FID = ii Then
                                        bFrameFound = True
                                        Tmp_FrameIdx = jj
                                        Exit For
                                    End If
                                End If
                            End With
                        End If
                    Next jj
                    If bFrameFound Then
                        Dim sMsgId As String = cLDF.Frames(Tmp_FrameIdx).FMID
                        ' Every node attribute is checked, so when several entries for the active
                        ' node list the frame, the last match wins.
                        For Each ndatr As NodeAttribute In cLDF.NodeAttributes
                            Dim iCfg As Integer = ndatr.CfgFrame.IndexOf(cLDF.Frames(Tmp_FrameIdx).Name)
                            ' And evaluates all operands. The bounds checks only decide the result
                            ' and don't prevent IndexOf from running.
                            If LCase(ndatr.Name) = LCase(r.v("LIN_LIf0Nn")) And iCfg >= 0 And iCfg < ndatr.CfgFID.Count Then sMsgId = ndatr.CfgFID(iCfg)
                        Next
                        Lin_frminfo = Lin_frminfo & sMsgId & ","
                    Else
                        Lin_frminfo = Lin_frminfo & "0xFFFF,"
                    End If
                    ' 60 entries fill seven rows of eight; the remaining four entries are flushed
                    ' here. Since 60 is not a multiple of 8, the next check does not flush them
                    ' again.
                    If ii = 59 Then
                        Lin_frminfo = Left(Lin_frminfo, Len(Lin_frminfo) - 1)
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & (Extension.FormatText(10, "", "", String.Concat("", Lin_frminfo), 100))))
                        Lin_sigmsgid = Lin_sigmsgid & Lin_frminfo
                        Lin_frminfo = ""
                    End If
                    If (ii + 1) Mod 8 = 0 Then
                        sb_File.Append(String.Format("{0,75}", ControlChars.Lf & (Extension.FormatText(10, "", "", String.Concat("", Lin_frminfo), 100))))
                        Lin_sigmsgid = Lin_sigmsgid & Lin_frminfo
                        Lin_frminfo = ""
                    End If
                Next
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};"))
            End If
            ' Lin_FrmTbl lists frame IDs in the same compact order as Lin_FrmInfo and
            ' Lin_FrmOffset, with 0x3C and 0x3D appended for set diagnostic flags. Index k in all
            ' three refers to the same frame.
            If r.v("LIN_Protocol_Version").Equals("2.1") Then
                If iCountf > 0 Then
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & "/*   The Lin_FrmTbl represents frame IDs.*/"))
                    sb_File.Append(Environment.NewLine)
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmTbl[LIN_SYS_NUM_FRMS] = {"))
                    Lin_frminfo = String.Empty
                    iByteSigSet = 0
                    iOnLine = 0
                    FrmCount = 0
                    For i As Integer = 0 To 59
                        ByteSigSet = 0
                        If i < cLDF.iFRMcnt Then
                            ByteSigSet = 0
                            bFOund = False
                            If cLDF.Frames(i).Type.Equals("UNCD") Then
                                For jj As Integer = 0 To cLDF.Frames(i).Scnt - 1
                                    If cLDF.Frames(i).Subs(jj).Equals(cLDF.Nodes(iTempN).Name) Then bFOund = True
                                Next jj
                                If (cLDF.Frames(i).Pub.Equals(cLDF.Nodes(iTempN).Name) = True) OrElse (bFOund = True) Then
                                    Lin_frminfo = Lin_frminfo & String.Format("0x{0,2:X}", cLDF.Frames(i).FID.ToString("X").PadLeft(2, "0")) & ","
                                    iOnLine = (iOnLine + 1)
                                    FrmCount = (FrmCount + 1)
                                End If
                            ElseIf cLDF.Frames(i).Type.Equals("EVNT") Then
                                Lin_frminfo = Lin_frminfo & String.Format("0x{0,2:X}", cLDF.Frames(i).FID.ToString("X").PadLeft(2, "0")) & ","
                                iOnLine = (iOnLine + 1)
                                FrmCount = (FrmCount + 1)
                            End If
                        End If
                        ' Stops as soon as every regular entry is written when there are no
                        ' diagnostic entries, so the last comma is removed here.
                        If FrmCount = iCountf Then
                            'remove the last comma
                            Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                            Exit For
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            Lin_sigmsgid = Lin_sigmsgid & Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                    Next
                    If (FrmCount < iCountf) OrElse (bF61M = True) OrElse (bF62S = True) Then
                        If ((LIf0Nn_Type.ToLower.Equals("master")) OrElse (LIf0Nn_Type.ToLower.Equals("slave"))) AndAlso (bF61M = True) Then
                            ' MasterReq keeps its comma unless it is the last entry; SlaveResp,
                            ' when present, always ends the list.
                            Lin_frminfo = Lin_frminfo & "0x3C,"
                            iOnLine = (iOnLine + 1)
                            FrmCount = (FrmCount + 1)
                        End If
                        If (FrmCount = iCountf) AndAlso (Lin_frminfo.Length > 0) Then
                            Lin_frminfo = Lin_frminfo.Remove(Lin_frminfo.Length - 1, 1)
                        End If
                        If iOnLine = 8 Then
                            sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                            Lin_sigmsgid = Lin_sigmsgid & Lin_frminfo
                            Lin_frminfo = String.Empty
                            iOnLine = 0
                        End If
                        If ((LIf0Nn_Type.ToLower.Equals("master")) OrElse (LIf0Nn_Type.ToLower.Equals("slave"))) AndAlso (bF62S = True) Then
                            Lin_frminfo = Lin_frminfo & "0x3D"
                            iOnLine = (iOnLine + 1)
                        End If
                    End If

                    If Lin_frminfo.Length > 0 Then
                        sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & Lin_frminfo)
                        Lin_sigmsgid = Lin_sigmsgid & Lin_frminfo
                    End If
                    sb_File.Append(ControlChars.Lf & ControlChars.Tab & ControlChars.Tab & "};")
                    sb_File.Append(Environment.NewLine)
                End If
            ElseIf r.v("LIN_Protocol_Version").Equals("2.0") Then

            End If
            ' Comma-separated hex text of every used frame's initial data bytes, in the order that
            ' the offset tables assume.
            Dim lin_frmdata As String = String.Empty
            Dim frame_array As String() = New String() {}
            Dim iNode As Integer
            For iNode = 0 To cLDF.iNODcnt - 1
                If LCase(cLDF.Nodes(iNode).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                    Exit For
                End If
            Next
            ' No match takes the first node, as FindActiveNode does.
            If iNode = cLDF.iNODcnt Then iNode = 0
            ' Holds "#name#" markers for signals already packed. A signal carried by several
            ' frames is packed only into the first frame processed, and its later frames get zeros
            ' for it.
            Dim sGlobalVar As String = String.Empty
            Dim sCurSig As String
            Dim sSig As String
            Dim i1 As Integer
            Dim packedValue As Integer
            Dim lowByte As Long
            ' 2.0 walks IDs 0–63 and, for each ID, the frames in LDF order, so data order follows
            ' the ID-ordered offsets.
            If r.v("LIN_Protocol_Version") = "2.0" Then
                For iFid As Integer = 0 To 63
                    For k As Integer = 0 To cLDF.iFRMcnt - 1
                        ' bFrmGotSignal is shared state, cleared for each frame and set once a new
                        ' signal is packed into it.
                        bFrmGotSignal = False
                        With cLDF.Frames(k)
                            bFOund = False
                            If (.Type = "UNCD") And (.FID = iFid) Then
                                For jj As Integer = 0 To .Scnt - 1
                                    If .Subs(jj) = cLDF.Nodes(iNode).Name Then bFOund = True
                                Next jj
                                If (.Pub = cLDF.Nodes(iNode).Name) Or (bFOund = True) Then
                                    i1 = 0
                                    packedValue = 0
                                    sCurSig = ""
                                    sSig = ""
                                    ' Frames without signals add no bytes here.
                                    If .FScnt <> 0 Then
                                        For ii As Integer = 0 To .FScnt - 1
                                            sCurSig = .Signals(ii)
                                            For iSig As Integer = 0 To cLDF.iSIGcnt - 1
                                                If cLDF.Signals(iSig).Name = sCurSig Then
                                                    If InStr(sGlobalVar, "#" + sCurSig + "#") <> 0 Then
                                                    Else
                                                        sGlobalVar = sGlobalVar + "#" + sCurSig + "#"
                                                        bFrmGotSignal = True
                                                        ' Type 0 is a scalar signal with one entry (value,
                                                        ' size, bit offset). Otherwise the comma-separated
                                                        ' values become 8-bit entries at successive bytes.
                                                        ' For example, offset 16 with values "1,2" gives
                                                        ' (1,8,16) and (2,8,24).
                                                        If (cLDF.Signals(iSig).Type = 0) Then
                                                            ' SigCnt is incremented before ReDim, so the FrmSig
                                                            ' arrays are used from index 1 and slot 0 stays
                                                            ' unused.
                                                            cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
                                                            ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
                                                            ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
                                                            ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
                                                            cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = CInt(cLDF.Signals(iSig).Val)
                                                            cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = cLDF.Signals(iSig).Size
                                                            cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = .SigOff(ii)
                                                        Else
                                                            Dim Larray() As Integer
                                                            Larray = SplitArray(cLDF.Signals(iSig).Val, ",")
                                                            Dim iVal As Integer
                                                            For iVal = LBound(Larray) To UBound(Larray)
                                                                cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
                                                                ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
                                                                ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
                                                                ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
                                                                cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = Larray(iVal)
                                                                cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = 8
                                                                cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = .SigOff(ii) + (iVal * 8)
                                                            Next iVal
                                                        End If
                                                    End If
                                                End If
                                            Next iSig
                                        Next ii
                                        ' The collected entries pass through SortFrmSig,
                                        ' ImplementRecessiveConcept with the frame size, and
                                        ' SortFrmSig again. The packing loop reads FrmSig in the
                                        ' order they leave.
                                        SortFrmSig()
                                        ImplementRecessiveConcept(.Size)
                                        SortFrmSig()
                                        'write in frame info
                                        ReDim iByteSig(8)
                                        For i3 As Integer = 0 To 7
                                            iByteSig(i3) = 0
                                        Next i3
                                        ' i1 is the byte being filled and only moves forward. The
                                        ' value is shifted by its bit offset within that byte and
                                        ' added to the byte's current contents. For example,
                                        ' offset 20 with value 3 sets i1 to CInt(2.0) = 2 and adds
                                        ' 3 × 2^4 = 48 to byte 2.
                                        For i4 As Integer = 1 To CInt(cLDF.FrmSig.SigCnt)
                                            If (i1 * 8 + 8) < cLDF.FrmSig.SigOffset(i4) Then
                                                ' CInt rounds halves to even, so offset 24 gives
                                                ' CInt(2.5) = 2. The shift of 8 then pushes the
                                                ' value through the carry loop into byte 3.
                                                i1 = CInt(cLDF.FrmSig.SigOffset(i4) / 8 - 0.5)
                                            End If
                                            packedValue = CInt(cLDF.FrmSig.SigVal(i4)) * 2 ^ (cLDF.FrmSig.SigOffset(i4) - (i1 * 8))
                                            packedValue = packedValue + iByteSig(i1)
                                            ' Carry loop: keeps the low eight bits in the current
                                            ' byte and moves the rest to the next byte. i1 ends at
                                            ' the last byte written.
                                            Do While packedValue > 255
                                                lowByte = packedValue Mod 256
                                                iByteSig(i1) = CInt(lowByte)
                                                packedValue = CInt(packedValue - lowByte)
                                                packedValue = CInt(packedValue / 256)
                                                i1 = i1 + 1
                                            Loop
                                            If packedValue < 256 Then
                                                iByteSig(i1) = packedValue
                                            End If
                                        Next i4
                                        ' Only the first Size bytes are emitted, each formatted by
                                        ' FormatTextOutput with "H2" and also copied into
                                        ' iByteArray.
                                        For iByte As Integer = 0 To .Size - 1
                                            ReDim Preserve iByteSig(.Size + 1)
                                            sSig = sSig & FormatTextOutput(iByteSig(iByte), "H2") & ","
                                            ReDim Preserve iByteArray(iByteArrayCount + 1)
                                            iByteArray(iByteArrayCount) = iByteSig(iByte)
                                            iByteArrayCount = iByteArrayCount + 1
                                        Next iByte
                                        lin_frmdata = lin_frmdata & sSig
                                        ' Called after each packed frame, before FrmSig is filled
                                        ' for the next one.
                                        Destruct_FrmSigObj()
                                    End If
                                End If
                            End If
                        End With
                    Next k
                Next iFid
            End If
            ' 2.1 packs frames in LDF order, the same order used by the compact info and offset
            ' tables; the packing steps match the 2.0 path.
            If (r.v("LIN_Protocol_Version") = "2.1") Then
                For iFrm As Integer = 0 To (cLDF.iFRMcnt - 1)
                    bFrmGotSignal = False
                    With cLDF.Frames(iFrm)
                        bFOund = False
                        If (.Type = "UNCD") Then
                            For jj As Integer = 0 To .Scnt - 1
                                If .Subs(jj) = cLDF.Nodes(iNode).Name Then bFOund = True
                            Next jj
                            If (.Pub = cLDF.Nodes(iNode).Name) Or (bFOund = True) Then
                                i1 = 0
                                packedValue = 0
                                sCurSig = ""
                                sSig = ""
                                If .FScnt <> 0 Then
                                    For ii As Integer = 0 To .FScnt - 1
                                        sCurSig = .Signals(ii)
                                        For iSig As Integer = 0 To cLDF.iSIGcnt - 1
                                            If cLDF.Signals(iSig).Name = sCurSig Then
                                                If InStr(sGlobalVar, "#" + sCurSig + "#") <> 0 Then
                                                Else
                                                    sGlobalVar = sGlobalVar + "#" + sCurSig + "#"
                                                    bFrmGotSignal = True
                                                    If (cLDF.Signals(iSig).Type = 0) Then
                                                        cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
                                                        ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
                                                        ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
                                                        ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)

                                                        cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = CInt(cLDF.Signals(iSig).Val)
                                                        cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = cLDF.Signals(iSig).Size
                                                        cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = .SigOff(ii)
                                                    Else
                                                        Dim Larray() As Integer
                                                        Larray = SplitArray(cLDF.Signals(iSig).Val, ",")
                                                        Dim iVal As Integer
                                                        For iVal = LBound(Larray) To UBound(Larray)
                                                            cLDF.FrmSig.SigCnt = cLDF.FrmSig.SigCnt + 1
                                                            ReDim Preserve cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt)
                                                            ReDim Preserve cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt)
                                                            ReDim Preserve cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt)
                                                            cLDF.FrmSig.SigVal(cLDF.FrmSig.SigCnt) = Larray(iVal)
                                                            cLDF.FrmSig.SigSize(cLDF.FrmSig.SigCnt) = 8
                                                            cLDF.FrmSig.SigOffset(cLDF.FrmSig.SigCnt) = .SigOff(ii) + (iVal * 8)
                                                        Next iVal
                                                    End If
                                                End If
                                            End If
                                        Next iSig
                                    Next ii
                                    SortFrmSig()
                                    ImplementRecessiveConcept(.Size)
                                    SortFrmSig()


                                    'write in frame info
                                    ReDim Preserve iByteSig(8)
                                    For i3 As Integer = 0 To 7
                                        iByteSig(i3) = 0
                                    Next i3
                                    For i4 As Integer = 1 To CInt(cLDF.FrmSig.SigCnt)
                                        If (i1 * 8 + 8) < cLDF.FrmSig.SigOffset(i4) Then
                                            i1 = CInt(cLDF.FrmSig.SigOffset(i4) / 8 - 0.5)
                                        End If
                                        packedValue = CInt(cLDF.FrmSig.SigVal(i4)) * 2 ^ (cLDF.FrmSig.SigOffset(i4) - (i1 * 8))
                                        packedValue = packedValue + iByteSig(i1)
                                        Do While packedValue > 255
                                            lowByte = packedValue Mod 256
                                            iByteSig(i1) = CInt(lowByte)
                                            packedValue = CInt(packedValue - lowByte)
                                            packedValue = CInt(packedValue / 256)
                                            i1 = i1 + 1
                                        Loop
                                        If packedValue < 256 Then
                                            iByteSig(i1) = packedValue
                                        End If
                                    Next i4
                                    For iByte As Integer = 0 To .Size - 1
                                        ReDim Preserve iByteSig(.Size + 1)
                                        sSig = sSig & FormatTextOutput(iByteSig(iByte), "H2") & ","
                                        ReDim Preserve iByteArray(iByteArrayCount + 1)
                                        iByteArray(iByteArrayCount) = iByteSig(iByte)
                                        iByteArrayCount = iByteArrayCount + 1
                                    Next iByte
                                    lin_frmdata = lin_frmdata & sSig
                                    Destruct_FrmSigObj()
                                End If
                            End If
                        End If
                    End With
                Next iFrm
            End If


            ' Each diagnostic frame adds eight zero bytes after all regular data, which matches
            ' the offsets given to the diagnostic entries.
            If bF61M AndAlso bF62S Then
                lin_frmdata = lin_frmdata & "0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00"
            ElseIf bF61M OrElse bF62S Then
                lin_frmdata = lin_frmdata & "0x00,0x00,0x00,0x00,0x00,0x00,0x00,0x00"
            End If
            Dim iArraCnt As Integer
            ' With LIN_EEVENT or LIN_ECERT the array is declared eight bytes larger, and eight
            ' 0x00 entries are appended below to fill that space.
            If lin_frmdata.Length > 0 Then
                If r.v("LIN_EEVENT") OrElse r.v("LIN_ECERT") Then
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmData[LIN_SYS_TOTAl_FRM_BUFF_SZ + 8] = {"))
                Else
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmData[LIN_SYS_TOTAl_FRM_BUFF_SZ] = {"))
                End If
            End If
            ' RemoveEmptyEntries drops the blank element that the trailing comma of the last frame
            ' would otherwise create.
            frame_array = lin_frmdata.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            If r.v("LIN_EEVENT") OrElse r.v("LIN_ECERT") Then
                iArraCnt = frame_array.Length
                System.Array.Resize(frame_array, frame_array.Length + 8)
                For iloop_var As Integer = iArraCnt To (frame_array.Length - 1)
                    frame_array(iloop_var) = "0x00"
                Next
            End If
            lin_frmdata = String.Empty
            ' The associated IDs from the event-triggered table, the offsets, and the IDs from
            ' Lin_SignalMsgId or Lin_FrmTbl, each split into arrays for the patch below.
            Dim signalfMsgId As String() = EvntFrmSig.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sTempFrm_Offset As String() = strlin_frmOffset.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sTempLinMsgId As String() = Lin_sigmsgid.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            ' For each associated ID, the first data byte of that frame in Lin_FrmData is replaced
            ' by Update_Parity applied to the ID. Val parses the text as hex after 0x becomes &H.
            If (signalfMsgId.Length <> 0) Then
                For iloop_var As Integer = 0 To signalfMsgId.Length - 1
                    If r.v("LIN_Protocol_Version") = "2.1" Then
                        For inloop_var As Integer = 0 To sTempLinMsgId.Length - 1
                            ' For 2.1 the ID is found in Lin_FrmTbl, and the offset at the same
                            ' index gives the byte. For example, ID 0x10 at index 2 with offsets
                            ' 0,2,6 patches byte 6.
                            If Val(Replace(signalfMsgId(iloop_var), "0x", "&H")) = Val(Replace(sTempLinMsgId(inloop_var), "0x", "&H")) Then
                                frame_array(CInt(Val(Replace(sTempFrm_Offset(inloop_var), "0x", "&H")))) = Update_Parity(sTempLinMsgId(inloop_var))
                            End If
                        Next
                    Else
                        ' For 2.0 the ID value itself indexes the 64-entry offset list; for
                        ' example, ID 0x10 uses offset entry 16.
                        frame_array(CInt(Val(sTempFrm_Offset(CInt(Val(Replace(signalfMsgId(iloop_var), "0x", "&H"))))))) = Update_Parity(signalfMsgId(iloop_var))
                    End If
                Next
            End If
            ' Writes the data eight values per line with no comma after the last value. When the
            ' count is a multiple of eight, the final append writes an empty padded line.
            Dim iCnt As Integer = 1
            For i As Integer = 0 To frame_array.Length - 1
                If i = frame_array.Length - 1 Then
                    lin_frmdata = lin_frmdata + frame_array(i)
                Else
                    lin_frmdata = lin_frmdata + frame_array(i) & ","
                End If
                If iCnt Mod 8 = 0 Then
                    sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & lin_frmdata))
                    lin_frmdata = String.Empty
                End If
                iCnt = iCnt + 1
            Next
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & lin_frmdata))
            sb_File.Append(ControlChars.Lf & ControlChars.Tab & "};")
            sb_File.Append(Environment.NewLine)
            Dim iTranActive_Node As Integer = 0
            ' Find Active Node 
            iTranActive_Node = FindActiveNode(r, iTranActive_Node)
            Dim iCount1 As Integer = 0
            Dim iCount2 As Integer = 0
            Dim iCount3 As Integer = 1
            Dim bTrantx_byte As Boolean
            Lin_frminfo = ""
            ' Lin_FrmDataUpdtFlag is emitted as zeros, with the same number of bytes as
            ' Lin_FrmDataInitFlag gets below.
            sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmDataUpdtFlag[(LIN_SYS_NUM_FRMS >> 3) + 1] = {"))
            ' 2.1 uses one bit per unconditional frame the node uses, in LDF order, set when the
            ' frame has signals. iCount2 is the bit position, iCount1 the byte being built, and
            ' iCount3 one more than the bits used. For example, three frames where the first and
            ' third carry signals give 1 + 4 = 5.
            If r.v("LIN_Protocol_Version").Equals("2.1") Then
                For i1 = 0 To (cLDF.iFRMcnt - 1)
                    With cLDF.Frames(i1)
                        bFOund = False
                        If .Type = "UNCD" Then
                            For jj As Integer = 0 To .Scnt - 1
                                If .Subs(jj) = cLDF.Nodes(iTranActive_Node).Name Then bFOund = True
                            Next jj
                            If (.Pub = cLDF.Nodes(iTranActive_Node).Name) Or (bFOund = True) Then
                                If cLDF.Frames(i1).FScnt <> 0 Then
                                    iCount1 = CInt(iCount1 + 2 ^ iCount2)
                                    iCount2 = iCount2 + 1
                                    iCount3 = iCount3 + 1
                                Else
                                    iCount2 = iCount2 + 1
                                    iCount3 = iCount3 + 1
                                End If
                            End If
                        End If
                    End With
                    If iCount2 = 8 Then
                        If Lin_frminfo <> "" Then
                            Lin_frminfo = Lin_frminfo + "," & FormatTextOutput(iCount1, "H2")
                        Else
                            Lin_frminfo = FormatTextOutput(iCount1, "H2")
                        End If
                        iCount1 = 0
                        iCount2 = 0
                    End If
                Next i1
                ' Diagnostic frames take a bit position that is left 0.
                If bF61M Then
                    iCount2 = iCount2 + 1
                    iCount3 = iCount3 + 1
                End If
                If iCount2 = 8 Then
                    If Lin_frminfo <> "" Then
                        Lin_frminfo = Lin_frminfo + "," & FormatTextOutput(iCount1, "H2")
                    Else
                        Lin_frminfo = FormatTextOutput(iCount1, "H2")
                    End If
                    iCount1 = 0
                    iCount2 = 0
                End If
                If bF62S Then
                    iCount2 = iCount2 + 1
                    iCount3 = iCount3 + 1
                End If
                ' The partial last byte is appended unless the bit count is a multiple of eight.
                ' In that case an extra zero byte is added, matching the (LIN_SYS_NUM_FRMS >> 3) +
                ' 1 size.
                If Lin_frminfo = "" Then
                    Lin_frminfo = FormatTextOutput(iCount1, "H2")
                Else
                    If ((iCount3 - 1) Mod 8) <> 0 Then
                        Lin_frminfo = Lin_frminfo & "," & FormatTextOutput(iCount1, "H2")
                    End If
                End If
                If (iCount3 - 1) Mod 8 = 0 Then
                    Lin_frminfo = Lin_frminfo + ",0x00"
                End If
                Dim Lin_UpdtFlagData As String = ""
                ' Counts the init-flag bytes, so the update-flag array gets the same number of
                ' zeros.
                frame_array = Lin_frminfo.Split(New Char() {" "c, ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)
                For i1 = 0 To frame_array.Length - 1
                    Lin_UpdtFlagData = Lin_UpdtFlagData + "0x00,"
                Next i1
                Lin_UpdtFlagData = Left(Lin_UpdtFlagData, Len(Lin_UpdtFlagData) - 1)
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & Lin_UpdtFlagData))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "};"))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmDataInitFlag[(LIN_SYS_NUM_FRMS >> 3) + 1] = {"))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & Lin_frminfo))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "};"))
            Else
                ' 2.0 uses one bit per ID 0–59, at bit ii mod 8 of byte ii \ 8, set when the node
                ' uses an unconditional frame with that ID; signals are not checked. Seven full
                ' bytes are followed by the partial byte for IDs 56–59 and an extra 0x00.
                Lin_frminfo = ""
                bTrantx_byte = False
                For ii As Integer = 0 To 59
                    For jj As Integer = 0 To 59
                        bTrantx_byte = False
                        If jj < cLDF.iFRMcnt Then
                            With cLDF.Frames(jj)
                                bFOund = False
                                If .Type = "UNCD" Then
                                    For iSub As Integer = 0 To .Scnt - 1
                                        If .Subs(iSub) = cLDF.Nodes(iTranActive_Node).Name Then bFOund = True
                                    Next iSub
                                    If (.Pub = cLDF.Nodes(iTranActive_Node).Name) Or (bFOund = True) Then
                                        If .FID = ii Then
                                            bTrantx_byte = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    Next jj
                    If bTrantx_byte = True Then
                        iCount1 = CInt(iCount1 + 2 ^ (ii Mod 8))
                    End If
                    If ii = 59 Then
                        Lin_frminfo = Lin_frminfo & FormatTextOutput(iCount1, "H2") & ","
                        Lin_frminfo = Lin_frminfo & "0x00"
                    End If
                    If (ii + 1) Mod 8 = 0 Then
                        Lin_frminfo = Lin_frminfo & FormatTextOutput(iCount1, "H2") & ","
                        iCount1 = 0
                    End If
                Next ii
                Dim Lin_UpdtFlagData As String = ""
                frame_array = Lin_frminfo.Split(New Char() {" "c, ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)
                For i1 = 0 To frame_array.Length - 1
                    Lin_UpdtFlagData = Lin_UpdtFlagData + "0x00,"
                Next i1
                Lin_UpdtFlagData = Left(Lin_UpdtFlagData, Len(Lin_UpdtFlagData) - 1)
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & Lin_UpdtFlagData))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "};"))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "uint8 Lin_FrmDataInitFlag[(LIN_SYS_NUM_FRMS >> 3) + 1] = {"))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & Lin_frminfo))
                sb_File.Append(String.Format("{0,75}", ControlChars.Lf & ControlChars.Tab & "};"))
            End If
            ' filePath is shared state that must end in a separator, because the file name is
            ' appended directly.
            Dim sFileResult As String = filePath & "LIN_LDF.c"
            file2 = New System.IO.StreamWriter(sFileResult)
            file2.Write(sb_File.ToString())
            ' Finally still runs after this Return, so the writer is closed and the version is
            ' restored.
            Return True
        Catch err As Exception
            ' Any failure, including in generation, is reported as this IOException with the
            ' original exception as inner exception.
            Throw New IOException("IO ERROR LIN_LDF.c", err)
        Finally
            ' Closing the writer flushes the buffered text to disk; it is only done when the
            ' writer was created.
            If file2 IsNot Nothing Then
                file2.Close()
            End If
            ' Puts back the saved version under the same condition as the swap at the top, on
            ' failure too. The two conditions must be kept identical.
            If r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name") Then
                r.v("LIN_Protocol_Version") = ProtocolVersionOld
            End If
        End Try
    End Function

End Class
End Namespace
