' Generates C configuration files from a LIN description held in an LDF object and from settings
' read through ProjectData.v. StartGenerateCode stores the output folder and the LDF in shared
' fields. It can write and reload LIN_LDF.ldf and write ECU_CFG.h, then marks the configured node
' as master or slave before calling LDF2C and LDF2H. LDF2H counts the node's signals and frame
' bytes, builds the whole header in one StringBuilder through a fixed sequence of Print helpers,
' and writes it in one step. The helpers read cLDF, filePath, bF61M and bF62S rather than
' parameters, so StartGenerateCode has to set them before any generator runs.
Imports System.Text
Imports System.IO

Namespace LorreTec
    Partial Public Class CodeGeneration
        ''' <summary>
        ''' Set by StartGenerateCode to "Master" when the first LDF node matches the LIN_LIf0Nn
        ''' setting, and to "Slave" otherwise.
        ''' </summary>
        Public Shared LIf0Nn_Type As String = String.Empty
        ''' <summary>
        ''' Baud rate in bit/s written as LIN_SYS_CFG_BAUD; LDF2H overwrites it from LIN_Speed,
        ''' which is read as kbit/s and multiplied by 1000.
        ''' </summary>
        Public Shared dLIN_Speed As Double = 1000.0
        ''' <summary>
        ''' Number of signals used by the selected node, recomputed on every LDF2H run and raised by
        ''' 8 for each of bF61M and bF62S that is set.
        ''' </summary>
        Public Shared LIN_SYS_CFG_NUM_OF_SIGS_INode As Integer = 0
        ''' <summary>
        ''' When set, this flag adds 8 to the signal count and 8 bytes to both frame buffer totals;
        ''' bF62S does the same on its own, so both together add 16.
        ''' </summary>
        Public Shared bF61M As Boolean = False
        Public Shared bF62S As Boolean = False
        ''' <summary>
        ''' The LDF shared with every helper; it is only valid after StartGenerateCode has assigned
        ''' it.
        ''' </summary>
        Public Shared cLDF As LDF = Nothing
        ''' <summary>
        ''' LDF2H and PrintLIN_SYS_TOTAl_FRM_BUFF_SZ each declare a local of this name, so their
        ''' loops leave this shared field unchanged.
        ''' </summary>
        Public Shared bFrmGotSignal As Boolean
        ''' <summary>
        ''' Output folder prefix; file names are joined to it by plain concatenation, so it must end
        ''' with a path separator.
        ''' </summary>
        Public Shared filePath As Object = String.Empty
        '-----------Generate the code of LIN_LDF.ccode (LDF2C) ,LIN_LDF.h(LDF2H) and ECU_CFG.h(ECUCFG)
        Public Function StartGenerateCode(ByVal ldf As LDF, ByVal fPath As String) As Boolean
            ' LDF2H and its helpers read these shared fields instead of taking the LDF and path as
            ' arguments, so both must be assigned before any generation step.
            filePath = fPath
            cLDF = ldf
            ' When LIN_GEN_LDF is "1", LIN_LDF.ldf is written from the project data and then
            ' passed to ldf.LoadDescription, so the steps below work on what that call loads.
            If (ldf.r.v("LIN_GEN_LDF").ToString().Equals("1")) Then
                '--Start writing in LIN_LDF.ldf file
                LINGenerateLDF(ldf.r)
                If (ldf.LoadDescription(filePath & "LIN_LDF.ldf")) Then
                    'Code genaration started
                Else
                    ' A failed load only shows a message box; generation continues with whatever
                    ' ldf holds.
                    System.Windows.Forms.MessageBox.Show("LDF Loading Unsuccessful !", "Lin Description File")
                End If
            End If
            ' A failure writing ECU_CFG.h returns False before the LIN_LDF files are attempted.
            If (ldf.r.v("ECU_USE_Init").ToString().Equals("1")) Then
                If (ECUCFGGenerateH(ldf.r) = False) Then
                    Return False
                End If
            End If
            ' With no nodes the LIN_LDF files are skipped; this is an error only when LIN_GEN_LDF
            ' is "2", and otherwise True is returned.
            If (ldf.iNODcnt > 0) Then
                ' The match ignores case, so a first node "ECU" and a setting of "ecu" give
                ' "Master".
                If (ldf.Nodes(0).Name.ToLower().Equals((ldf.r.v("LIN_LIf0Nn").ToString().ToLower()))) Then
                    LIf0Nn_Type = "Master"
                Else
                    LIf0Nn_Type = "Slave"
                    ' Only the slave path calls SortFrames with the node name, and it does so
                    ' before LDF2C runs.
                    SortFrames(ldf.r.v("LIN_LIf0Nn"))
                End If
                ' LDF2C runs before LDF2H, and a False from either stops generation with False.
                If (LDF2C(ldf.r) = False) Then
                    Return False
                End If

                If (LDF2H(ldf.r) = False) Then
                    Return False
                End If
            Else
                If ((ldf.iNODcnt = 0) AndAlso ldf.r.v("LIN_GEN_LDF").ToString().Equals("2")) Then
                    Throw New System.IO.IOException("The ldf file does not exist in the specified path" & Environment.NewLine & "Please load the ldf file to generate LIN_LDF.c/.h files.")
                End If
            End If
            Return True
        End Function

        '-----------Generate the code of LIN_LDF.h
        Private Shared Function LDF2H(ByVal r As ProjectData) As Boolean
            '-This variable is declared to store the old Protocol version
            Dim ProtocolVersionOld As Object
            ' The header is built fully in memory, and the file is opened only at the end, so a
            ' failure while building leaves any existing LIN_LDF.h untouched.
            Dim str As New StringBuilder
            Dim sw As StreamWriter = Nothing
            ' Read before Try so that Finally can always restore it.
            ProtocolVersionOld = r.v("LIN_Protocol_Version")
            Try
                ' When the selected node is not Slave0, its own protocol version temporarily
                ' replaces LIN_Protocol_Version. The old value is put back in Finally, on failure
                ' too.
                If (r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name")) Then
                    ProtocolVersionOld = r.v("LIN_Protocol_Version")
                    r.v("LIN_Protocol_Version") = GetNodeProtocolVersion(r)
                End If
                '--declaration and initialiaztion for signals
                LIN_SYS_CFG_NUM_OF_SIGS_INode = 0
                Dim iValueK As Integer = 0
                Dim iNodeCounter As Integer = 0
                Dim bfound As Boolean = False
                ' This local hides the shared field of the same name.
                Dim bFrmGotSignal As Boolean
                ' A matching node leaves iNodeCounter at its index. If no name matches, the first
                ' node is taken, as FindActiveNode does.
                For iNodeCounter = 0 To cLDF.iNODcnt - 1
                    If (LCase(cLDF.Nodes(iNodeCounter).Name) = LCase(r.v("LIN_LIf0Nn"))) Then
                        bfound = True
                        Exit For
                    End If
                Next
                If Not bfound Then iNodeCounter = 0

                ' Each signal is counted at most once: after a frame carrying it has been seen,
                ' the first unconditional frame reached decides, and the signal counts if the node
                ' publishes or subscribes to that frame.
                For iCounter As Integer = 0 To cLDF.iSIGcnt - 1
                    Dim sName As String = cLDF.Signals(iCounter).Name
                    Dim bfoundcntrl As Boolean = False
                    Dim bPublisher As Boolean = False
                    For k As Integer = 0 To cLDF.iFRMcnt - 1
                        With cLDF.Frames(k)
                            If (.FScnt <> 0) Then
                                For l As Integer = 0 To .FScnt - 1
                                    If (.Signals(l) = sName) Then
                                        bfoundcntrl = True
                                    End If
                                Next
                            End If
                            If (bfoundcntrl) Then
                                bFrmGotSignal = False
                                If (.Type = "UNCD") Then
                                    For j As Integer = 0 To .Scnt - 1
                                        If (.Subs(j) = cLDF.Nodes(iNodeCounter).Name) Then
                                            bFrmGotSignal = True
                                        End If
                                    Next
                                    If (.Pub = cLDF.Nodes(iNodeCounter).Name Or bFrmGotSignal = True) Then
                                        iValueK = iValueK + 1
                                    End If
                                    ' Leaving after the first unconditional frame stops a signal
                                    ' from being counted twice; other frame types never count, and
                                    ' the scan moves on.
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                Next
                ' For example, 5 counted signals with only bF61M set give 13.
                LIN_SYS_CFG_NUM_OF_SIGS_INode = iValueK
                If (bF61M) Then
                    LIN_SYS_CFG_NUM_OF_SIGS_INode = LIN_SYS_CFG_NUM_OF_SIGS_INode + 8
                End If
                If (bF62S) Then
                    LIN_SYS_CFG_NUM_OF_SIGS_INode = LIN_SYS_CFG_NUM_OF_SIGS_INode + 8
                End If
                ' The "{0,75}" format pads shorter text with spaces on the left; because most
                ' pieces start with vbLf, those spaces end up at the end of the previous line.
                ' Text of 75 characters or more passes unchanged.
                str.Append(String.Format("{0,78}", "/*".PadRight(78, "*"c)))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "File" & Space(7) & ":  LIN_LDF.h"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Controller" & Space(1) & ":  Pelrebex " + r.v("MAIN_CPU_TYPE")))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Tool" & Space(7) & ":  LIN GUI Configurator 1.0"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "LIN Version" & Space(0) & ":  " + r.v("LIN_Protocol_Version").ToString()))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Description" & Space(0) & ":  Header file from selected LDF file(LIN_LDF_HFILE)"))
                str.Append(Environment.NewLine)
                str.Append(String.Format("{0,78}", "*/".PadLeft(78, "*"c)))
                str.Append(Environment.NewLine)
                str.Append(Environment.NewLine)
                str.Append(vbLf & "#ifndef LIN_LDF_H")
                str.Append(vbLf & "#define LIN_LDF_H")
                str.Append(Environment.NewLine)
                str.Append("/*@doc API*/")
                str.Append(Environment.NewLine)
                str.Append("#include " & Chr(34) & "COMPILER.h" & Chr(34))
                str.Append(Environment.NewLine)
                str.Append("#include " & Chr(34) & "LIN_CFG.h" & Chr(34))
                str.Append(Environment.NewLine)

                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@Topic LIN LDF Application Program Interface |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "This section defines the interface for LIN cluster. It defines the constants"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "typedef names and function names. */"))
                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@def LIN_CFG_SCHD_TIME_BASE |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Define the time base as defined in LDF file. This is used"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "by master interface for scheduling the frames."))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Specify time in ms.*/"))
                ' The time base and jitter are written as a sum in parentheses, so the C compiler
                ' evaluates it rather than this code.
                str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_CFG_SCHD_TIME_BASE " & " (" & r.v("LIN_M_TBase") & " + " & r.v("LIN_M_Jitter") & ")"))

                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@def LIN_SYS_CFG_BAUD |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Baud rate defined by application in LDF file.*/"))
                ' Speeds from 4.8 to 20 are read as kbit/s and scaled. For example, "19.2" becomes
                ' 19200.0. The text is read with the dot as decimal point on any culture.
                If (Single.Parse(r.v("LIN_Speed").ToString, Globalization.CultureInfo.InvariantCulture) >= 4.8 And Single.Parse(r.v("LIN_Speed").ToString, Globalization.CultureInfo.InvariantCulture) <= 20) Then
                    dLIN_Speed = Double.Parse(r.v("LIN_Speed").ToString, Globalization.CultureInfo.InvariantCulture)
                    dLIN_Speed = dLIN_Speed * 1000
                Else
                    ' Other values, and a speed written with a decimal comma, are kbit/s as well.
                    ' The comma is swapped for a dot first, so "2.4" and "2,4" both give 2400.0.
                    dLIN_Speed = Double.Parse(r.v("LIN_Speed").ToString.Replace(","c, "."c), Globalization.CultureInfo.InvariantCulture) * 1000
                End If
                ' The bit rate is truncated to an integer, so "19.2" prints 19200 and "10.4167"
                ' prints 10416.
                str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_CFG_BAUD " & " " & CInt(Math.Truncate(dLIN_Speed))))
                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@def LIN_SYS_CFG_NUM_OF_SIGS |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Total number of signals configured by application,Generated by LIN GUI Configurator tool.*/"))
                str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_CFG_NUM_OF_SIGS " & " " & LIN_SYS_CFG_NUM_OF_SIGS_INode))
                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@def LIN_SYS_CFG_NUM_OF_SCHD_TBL |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Total number of schedule tables defined in LDF file.*/"))
                ' The schedule count comes straight from the LDF.
                str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_CFG_NUM_OF_SCHD_TBL " & " " & Convert.ToString(cLDF.iSCHcnt)))

                str.Append(String.Format("{0,75}", vbLf & "/*" & Space(3) & "@def LIN_SYS_CFG_MAX_FRM_PER_SCH_TAB |"))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "Maximum number of frame slots associated with any of the schedule table."))
                str.Append(String.Format("{0,75}", vbLf & "**" & Space(3) & "This value provided by LIN GUI Configurator tool.*/"))
                Dim iTotMsgIds As Integer = 0
                ' Takes the largest slot count over all schedules; with no schedules the value
                ' stays 0.
                For scntr = 0 To cLDF.Schedules.Count - 1
                    If cLDF.Schedules.Item(scntr).SFcnt > iTotMsgIds Then
                        iTotMsgIds = cLDF.Schedules.Item(scntr).SFcnt
                    End If
                Next
                str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_CFG_MAX_SLTS_PER_SCH_TAB " & " " & iTotMsgIds))

                Dim iTotBufferSize As Integer = 0
                Dim iTotFrmLen As Integer = 0
                Dim iSchCntMax As Integer = 0
                Dim iSprCount As Integer = 0
                Dim iEvtSPRDTrCount As Integer = 0
                Dim iEvtSPRDCntMax As Integer = 0
                Dim iNode As Integer = 0
                ' iNode is the index of the node used for the frame byte totals below.
                iNode = FindActiveNode(r, iNode)
                iTotBufferSize = GetTotalBufferSize(r, iNode)
                ' The counters passed here are the values later handed to the sporadic, event and
                ' schedule printouts.
                GetEventSprCount(iEvtSPRDTrCount, iEvtSPRDCntMax, iTotFrmLen, iSprCount, iSchCntMax)
                ' For versions "2.1" and "2.0", iTotFrmLen is replaced by the total Size of the
                ' unconditional frames the node publishes or subscribes. For example, frames of 2
                ' and 8 bytes give 10. Other versions keep the value left by GetEventSprCount.
                If (r.v("LIN_Protocol_Version").Equals("2.1")) Then
                    iTotFrmLen = 0
                    For Cnt As Integer = 0 To cLDF.iFRMcnt - 1
                        bFrmGotSignal = False
                        If (cLDF.Frames(Cnt).Type.Equals("UNCD")) Then
                            For iCount As Integer = 0 To cLDF.Frames(Cnt).Scnt - 1
                                If (cLDF.Frames(Cnt).Subs(iCount).Equals(cLDF.Nodes(iNode).Name)) Then
                                    bFrmGotSignal = True
                                End If
                            Next
                            If (cLDF.Frames(Cnt).Pub.Equals(cLDF.Nodes(iNode).Name) Or bFrmGotSignal) Then
                                iTotFrmLen = iTotFrmLen + cLDF.Frames(Cnt).Size
                            End If
                        End If
                    Next
                ElseIf r.v("LIN_Protocol_Version").Equals("2.0") Then
                    iTotFrmLen = 0
                    For Cnt As Integer = 0 To cLDF.iFRMcnt - 1
                        bFrmGotSignal = False
                        If (cLDF.Frames(Cnt).Type = "UNCD") Then
                            For iCount As Integer = 0 To cLDF.Frames(Cnt).Scnt - 1
                                If (cLDF.Frames(Cnt).Subs(iCount) = cLDF.Nodes(iNode).Name) Then
                                    bFrmGotSignal = True
                                End If
                            Next
                            If (cLDF.Frames(Cnt).Pub = cLDF.Nodes(iNode).Name Or bFrmGotSignal) Then
                                iTotFrmLen = iTotFrmLen + cLDF.Frames(Cnt).Size
                            End If
                        End If
                    Next
                End If
                ' Version "2.0" headers also get a fixed message ID count of 60.
                If (r.v("LIN_Protocol_Version") = "2.0") Then
                    str.Append(String.Format("{0,75}", vbLf & vbTab & "/*" & Space(3) & "@def LIN_SYS_TOTAl_NUM_MSG_IDS |"))
                    str.Append(String.Format("{0,75}", vbLf & vbTab & "Total number of frames, value will be generated by LIN GUI Configurator tool.*/"))
                    str.Append(String.Format("{0,75}", vbLf & vbTab))
                    str.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_TOTAl_NUM_MSG_IDS " & " " & 60))
                    str.Append(String.Format("{0,75}", vbLf & vbTab))
                End If
                ' Both totals are passed ByRef. The helper zeroes and recomputes the buffer size
                ' itself and adds the F61/F62 bytes to both values.
                PrintLIN_SYS_TOTAl_FRM_BUFF_SZ(r, str, iTotFrmLen, iTotBufferSize)
                ' Each Print call appends to the same builder, so the order of these calls is the
                ' order of the sections in the generated header.
                PrintLIN_SYS_CFG_Macros(str, iEvtSPRDTrCount, iEvtSPRDCntMax, iSprCount)
                PrintLIN_TP_N_CR_TIME_LIN_TP_N_AS_TIME(r, str)
                PrintSignalInfo(r, str, iNode)
                PrintStatic_Access_Macros(r, str, iNode)

                PrintLIN_LDF_SIG_INFO(str)
                PrintDynamicPrototype(r, str)
                PrintLIN_FRM_TYPE(str)
                PrintLIN_EVNT_FRM_INFO(r, str, iEvtSPRDCntMax)
                '---- Master Confiuguration Macros
                PrintMasterModeConfiguration(r, str, iEvtSPRDTrCount, iSprCount)
                Printtassctd_frm_info(str, iSchCntMax)
                '---- Schedule Table info
                PrintLin_SchTbl(str)
                '--- Event schedule Table info
                PrintLin_EvntSchTbl(str, iEvtSPRDTrCount)
                PrintLin_FrmInfo(r, str)
                PrintLin_FrmOffset(r, str)
                '--- Frame Table Information'
                PrintLin_FrmTblLin_SignalMsgId(r, str)
                PrintLIN_SYS_NUM_FRMS(r, str)
                PrintLIN_SYS_FRM_INFO_REGMask(str)
                PrintLin_FrmData(r, str)
                PrintLin_FrmDataUpdtFlag(str)
                PrinttLLD_frm_data_init_flg(str)
                ' Closes the include guard opened by the #ifndef/#define pair near the top.
                str.Append(String.Format("{0,75}", vbLf & "#endif  /* #ifndef LIN_LDF_H */"))
                Dim ofilename As String = filePath & "LIN_LDF.h"
                ' This constructor replaces an existing file. The content is complete on disk only
                ' after Close runs in Finally, which happens after the Return below.
                sw = New StreamWriter(ofilename)
                sw.Write(str.ToString)
                Return True
            Catch ex As Exception
                ' Any failure is rethrown as an IOException carrying the original as its inner
                ' exception. This covers a Print helper, LIN_Speed parsing or file access.
                Throw New IOException("IO ERROR LIN_LDF.h", ex)
            Finally
                If (sw IsNot Nothing) Then
                    sw.Close()
                End If
                ' Uses the same test as at the start, so the version is put back only when it was
                ' swapped.
                If (r.v("LIN_LIF0Nn") <> r.v("LIN_Slave0_Name")) Then
                    r.v("LIN_Protocol_Version") = ProtocolVersionOld
                End If
            End Try
        End Function

        ''' <summary>
        ''' Writes the sporadic frame count, the event-triggered frame count and the largest number
        ''' of frames behind one event frame as #defines. The values are printed exactly as the
        ''' caller's GetEventSprCount gave them.
        ''' </summary>
        Private Shared Sub PrintLIN_SYS_CFG_Macros(ByVal strLDFH As StringBuilder, ByVal iEvtSPRDTrCount As Integer, ByVal iEvtSPRDCntMax As Integer, ByVal iSprCount As Integer)
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & Chr(9) & "@def LIN_SYS_CFG_NUM_OF_SPRDC_FRMS |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" + "Number of Unconditional frames in sporadic frame, value will be generated by LIN GUI Configurator tool.*/"))
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & Chr(9) & "#define LIN_SYS_CFG_NUM_OF_SPRDC_FRMS " & " " & iSprCount))
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & Chr(9) & "@def LIN_SYS_CFG_NUM_OF_EVNT_FRMS |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" + "Total number of event triggered frames defined in LDF file,Generated by LIN GUI Configurator tool.*/"))
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & Chr(9) & "#define LIN_SYS_CFG_NUM_OF_EVNT_FRMS " & " " & iEvtSPRDTrCount))
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & Chr(9) & "@def LIN_SYS_CFG_MAX_FRM_PER_EVNT_FRM |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" + Chr(9) & "Maximum number of unconditional frames associated with any of the,"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" + Chr(9) & "Event triggered frame.Generated by LIN GUI Configurator tool.*/"))
            strLDFH.Append(Environment.NewLine)
            strLDFH.Append(String.Format("{0,75}", vbLf & Chr(9) & "#define LIN_SYS_CFG_MAX_FRM_PER_EVNT_FRM " & " " & iEvtSPRDCntMax))
            strLDFH.Append(Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Writes LIN_SYS_TOTAl_FRM_BUFF_SZ for the node named by LIN_LIf0Nn. For version "2.0" it
        ''' prints the caller's iTotFrmLen, and otherwise its own buffer total; both values are
        ''' updated ByRef.
        ''' </summary>
        Private Shared Sub PrintLIN_SYS_TOTAl_FRM_BUFF_SZ(ByVal r As ProjectData, ByVal strLDFH As StringBuilder, ByRef iTotFrmLen As Integer, ByRef itotalfrmbuffsize As Integer)
            Dim iNode As Integer
            Dim bFrmGotSignal As Boolean
            Dim bFoundcntrl As Boolean = False
            itotalfrmbuffsize = 0
            ' If no node name matches, iNode keeps its default of 0, so the first node is used,
            ' the same fallback LDF2H applies.
            For iNodeCounter As Integer = 0 To cLDF.iNODcnt - 1
                If (LCase(cLDF.Nodes(iNodeCounter).Name) = LCase(r.v("LIN_LIf0Nn"))) Then
                    bFoundcntrl = True
                    iNode = iNodeCounter
                    Exit For
                End If
            Next
            ' Only version "2.1" sums frame sizes here: the unconditional frames the node
            ' publishes or subscribes. For any other version the buffer total is just the F61/F62
            ' bytes added below.
            If (r.v("LIN_Protocol_Version") = "2.1") Then
                For iCounter As Integer = 0 To cLDF.iFRMcnt - 1
                    bFrmGotSignal = False
                    If (cLDF.Frames(iCounter).Type = "UNCD") Then
                        For iSub As Integer = 0 To cLDF.Frames(iCounter).Scnt - 1
                            If (cLDF.Frames(iCounter).Subs(iSub) = cLDF.Nodes(iNode).Name) Then
                                bFrmGotSignal = True
                            End If
                        Next
                        If (cLDF.Frames(iCounter).Pub = cLDF.Nodes(iNode).Name Or bFrmGotSignal) Then
                            itotalfrmbuffsize = itotalfrmbuffsize + cLDF.Frames(iCounter).Size
                        End If
                    End If
                Next
            End If
            ' Each set flag adds one 8-byte frame to both totals.
            If bF61M Then
                iTotFrmLen = iTotFrmLen + 8
            End If
            If bF62S Then
                iTotFrmLen = iTotFrmLen + 8
            End If
            If bF61M Then
                itotalfrmbuffsize = itotalfrmbuffsize + 8
            End If
            If bF62S Then
                itotalfrmbuffsize = itotalfrmbuffsize + 8
            End If
            strLDFH.Append(String.Format("{0,75}", vbLf & "/*" & vbTab & "@def LIN_SYS_TOTAl_FRM_BUFF_SZ |"))
            strLDFH.Append(String.Format("{0,75}", vbLf & "**" & vbTab & "Sum of lengths of all frames configured.*/"))
            strLDFH.Append(Environment.NewLine)
            ' For example, under "2.1" with related frames of 2 and 8 bytes and only bF61M set, 18
            ' is printed.
            If (r.v("LIN_Protocol_Version").ToString.Equals("2.0")) Then
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_TOTAl_FRM_BUFF_SZ " & " " & iTotFrmLen))
            Else
                strLDFH.Append(String.Format("{0,75}", vbLf & vbTab & "#define LIN_SYS_TOTAl_FRM_BUFF_SZ " & " " & itotalfrmbuffsize))
            End If
            strLDFH.Append(Environment.NewLine)
        End Sub
    End Class
End Namespace
