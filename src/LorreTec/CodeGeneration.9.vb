Imports LinAppTool.LINDataTypes

Namespace LorreTec
    Partial Public Class CodeGeneration
        Public Function LINGenerateLDF(ByVal r As ProjectData) As Boolean
            Dim Slaves_Renamed As String
            ' Any runtime error jumps to PrError_Renamed. The function then returns False, because
            ' True is only set after the last write.
            On Error GoTo PrError_Renamed

            Dim Ok_Renamed As Boolean
            Dim Once_Renamed As Boolean
            Dim MyFN_Renamed As Object
            Dim FileOut As String
            Dim iC_Renamed, iARefresh_Renamed, AfterTemp_Renamed, iF_Renamed, j_Renamed As Short
            Dim Sig_Renamed, FaultSig_Renamed, InitVal_Renamed, Jitter_Renamed, Temp, TBase_Renamed, FrameSig_Renamed, Pre_Renamed As String

            'Parameter
            Dim Text_Renamed As String = "LIN"

            LINGenerateLDF = False

            Dim lArrayTemp As Object = r.Settings

            ''Datei offnen
            MyFN_Renamed = FreeFile()
            FileOut = filePath & "LIN_LDF.ldf"
            ' OpenMode.Output replaces any existing file of the same name.
            FileOpen(MyFN_Renamed, FileOut, OpenMode.Output)

            ' With 15, Space writes 8 blanks after the leading "**".
            AfterTemp_Renamed = 15

            Dim FIDListe, FltListe, MyDummy, tDummy, SListe, SchListe As Object

            'Kopfdaten-------------------------------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "/*" & New String("*"c, 75), 100))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "**" & Space(AfterTemp_Renamed - 7) & "File        : " & lArrayTemp(Text_Renamed & "_LDF_FILE"), 50))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "**" & Space(AfterTemp_Renamed - 7) & "Description : LIN Description file for the defined LIN cluster", 100))

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "**" & New String("*"c, 75) & "/", 100))
            PrintLine(MyFN_Renamed, "")

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "LIN_description_file;", 40))

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "LIN_Protocol_Version = """ & lArrayTemp("LIN_Protocol_Version") & """" & ";", 40))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "LIN_language_version = """ & lArrayTemp("LIN_Language_Version") & """" & ";", 40))

            Temp = lArrayTemp("LIN_Speed")
            ' The LDF needs a decimal point, so a stored "19,2" is written as "19.2". The same
            ' applies to the time base and jitter.
            Temp = Replace(Temp, ",", ".", , , CompareMethod.Binary)
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "LIN_speed = " & Temp & " " & "kbps" & ";", 40))

            ' Channel_name is only written for protocol version "2.1".
            If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                PrintLine(MyFN_Renamed, FormatText(0, "", "", "Channel_name = """ & lArrayTemp("LIN_ChName") & """;", 40))
            End If

            PrintLine(MyFN_Renamed, "")

            TBase_Renamed = lArrayTemp("LIN_M_TBase")
            TBase_Renamed = Replace(TBase_Renamed, ",", ".", , , CompareMethod.Binary)
            Jitter_Renamed = lArrayTemp("LIN_M_Jitter")
            Jitter_Renamed = Replace(Jitter_Renamed, ",", ".", , , CompareMethod.Binary)
            'Slaves verketten ---------------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Nodes" & " {", 20))

            ' Node 0 is the master. Its name is read from LIN_Slave0_Name.
            PrintLine(MyFN_Renamed, FormatText(4, "", "", "Master: " & lArrayTemp("LIN_Slave0_Name") & ", " & TBase_Renamed & " ms, " & Jitter_Renamed & " ms;", 60))
            ' Slaves run from 1 to Node_Cnt - 1. With Node_Cnt = 1 the loop does nothing and
            ' "Slaves: ;" is written.
            For iC_Renamed = 1 To (lArrayTemp("Node_Cnt") - 1)
                'Master wird extra aufgeführt!!
                Slaves_Renamed = Slaves_Renamed & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Name") & ","
            Next
            'Die letzte unnötige Komma entfernen
            If Len(Slaves_Renamed) Then Slaves_Renamed = Left(Slaves_Renamed, Len(Slaves_Renamed) - 1)
            PrintLine(MyFN_Renamed, FormatText(4, "", "", "Slaves: " & Slaves_Renamed & ";", 130))

            'Slaves verkettenn Ende ---------------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))
            PrintLine(MyFN_Renamed, "")

            ''Signalverkettungen etc. ----------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Signals" & " {", 20))

            For j_Renamed = 1 To lArrayTemp("LIN_SigCnt")
                'über alle signale laufen und nur die übernehmen, die nicht zu einem konfigurierbaren Rahmen gehören
                Ok_Renamed = False
                Once_Renamed = False
                ' A signal that appears in the frame 61 or frame 62 signal list is not written
                ' under Signals. The count bounds the loop, so the split list must have at least
                ' that many entries. Otherwise the index fails and the error handler ends the run.
                If lArrayTemp("LIN_Frame61_SigCnt") <> 0 Then
                    'prüfen ob es zum Rahmen 61 gehört
                    'bei unbekannten Rahmen die 61-62-Rahmen prüfen
                    MyDummy = Split_Fn(lArrayTemp("LIN_Frame61_Signal"), "#")
                    For iF_Renamed = 0 To lArrayTemp("LIN_Frame61_SigCnt") - 1
                        If MyDummy(iF_Renamed) = lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Name") Then
                            Ok_Renamed = True
                            Exit For
                        End If
                    Next iF_Renamed
                End If

                If lArrayTemp("LIN_Frame62_SigCnt") <> 0 Then
                    'prüfen ob es zum Rahmen 62 gehört
                    'bei unbekannten Rahmen die 61-62-Rahmen prüfen
                    tDummy = Split_Fn(lArrayTemp("LIN_Frame62_Signal"), "#")
                    For iF_Renamed = 0 To lArrayTemp("LIN_Frame62_SigCnt") - 1
                        If tDummy(iF_Renamed) = lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Name") Then
                            Once_Renamed = True
                            Exit For
                        End If
                    Next iF_Renamed
                End If

                ' Skips the rest of the body for signals found in frame 61 or 62.
                If Ok_Renamed Or Once_Renamed Then GoTo NxtSig
                ''hier die slave der jeweiligen Signale heraussuchen
                ''Slave-Publisher verketten
                Pre_Renamed = ""

                ' Starts at 0, so the master can appear among the subscribers of a signal.
                For iC_Renamed = 0 To lArrayTemp("Node_Cnt") - 1
                    If lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Sub" & CStr(iC_Renamed)) = True Then Pre_Renamed = Pre_Renamed & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Name") & ","
                Next
                'Die letzte unnötige Komma entfernen
                If Len(Pre_Renamed) Then Pre_Renamed = Left(Pre_Renamed, Len(Pre_Renamed) - 1)
                ''Publishtes Signal
                If lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Type") Then
                    InitVal_Renamed = "{" & CStr(lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_ByteVal")) & "}"
                Else
                    InitVal_Renamed = lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_ByteVal")
                End If
                ' With no subscribers, the trailing comma and list are omitted.
                If Pre_Renamed <> "" Then
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Name") & ": " & lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Size") & "," & InitVal_Renamed & "," & lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Pub") & "," & Pre_Renamed & ";", 100))
                Else
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Name") & ": " & lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Size") & "," & InitVal_Renamed & "," & lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Pub") & ";", 100))
                End If
NxtSig:
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))
            PrintLine(MyFN_Renamed, "")

            ''Diagnostic Signals----------------------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Diagnostic_signals" & " {", 30))
            ' Fixed diagnostic bytes: 8 request and 8 response signals, each 8 bits wide with
            ' initial value 0.
            For iC_Renamed = 0 To 7
                PrintLine(MyFN_Renamed, FormatText(4, "", "", "MasterReqB" & CStr(iC_Renamed) & ":" & "8" & "," & "0" & ";", 40))
            Next
            For iC_Renamed = 0 To 7
                PrintLine(MyFN_Renamed, FormatText(4, "", "", "SlaveRespB" & CStr(iC_Renamed) & ":" & "8" & "," & "0" & ";", 40))
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 20))
            PrintLine(MyFN_Renamed, "")

            ''print frames (unconditional/sporadic/event/reserved)
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Frames" & " {", 20))

            For iF_Renamed = 1 To lArrayTemp("Frame_Cnt")
                '16.05.07 60/61 nicht speichern
                If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FTyp") = "Unconditional" And lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FID") <> &H3C And lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FID") <> &H3D Then
                    '25.11.2008 => "_FID" liegt bereits im UP-Format vor!!!!
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ":" & lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FID") & "," & lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Pub") & "," & (lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Size") + 1) & " {", 60))

                    FrameSig_Renamed = ""
                    If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_SigCnt") Then
                        ''Signalofset bestimmen
                        ''erstmal die Snames in die Array
                        SListe = SplitForHash(lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Signal"))
                        For iC_Renamed = 0 To lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_SigCnt") - 1
                            If SListe(iC_Renamed) <> "" Then
                                ' Every signal whose name matches gets a line, so a duplicate name
                                ' writes more than one offset.
                                For j_Renamed = 1 To lArrayTemp("LIN_SigCnt")
                                    'wenn name gefunden
                                    If lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Name") = SListe(iC_Renamed) Then
                                        PrintLine(MyFN_Renamed, FormatText(8, "", "", SListe(iC_Renamed) & "," & lArrayTemp("LIN_Sig" & CStr(j_Renamed) & "_Offset") & ";", 80))
                                    End If
                                Next
                            End If
                        Next
                    End If
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", "}", 15))
                End If
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))
            PrintLine(MyFN_Renamed, "")

            ''print frames (unconditional/sporadic/event/reserved)
            'table
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Sporadic_frames" & " {", 20))

            For iF_Renamed = 1 To lArrayTemp("Frame_Cnt")
                If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FTyp") = "Sporadic" Then
                    'bestimmung anzahl und Signalnamen
                    Sig_Renamed = ""

                    ' FIDs is a comma list that is matched against CStr of every frame's FID.
                    ' Names are joined with a leading comma. A zero FIDCnt writes "0". If no FID
                    ' matches, the list stays empty.
                    If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDCnt") Then
                        FIDListe = Split_Fn(lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDs"), ",")
                        'suche sig name
                        For iC_Renamed = 0 To lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDCnt") - 1
                            For j_Renamed = 1 To lArrayTemp("Frame_Cnt")
                                If FIDListe(iC_Renamed) = CStr(lArrayTemp("LIN_Frame" & CStr(j_Renamed) & "_FID")) Then
                                    Sig_Renamed = Sig_Renamed & "," & lArrayTemp("LIN_Frame" & CStr(j_Renamed) & "_Name")
                                End If
                            Next
                        Next
                        ' The separator is leading here, so Right removes the first character, not
                        ' the last.
                        If Len(Sig_Renamed) Then Sig_Renamed = Right(Sig_Renamed, Len(Sig_Renamed) - 1)
                    Else
                        Sig_Renamed = "0"
                    End If
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ": " & Sig_Renamed & ";", 100))
                End If
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 20))
            PrintLine(MyFN_Renamed, "")

            ''print frames (unconditional/sporadic/event/reserved)
            'table
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Event_triggered_frames" & " {", 30))

            For iF_Renamed = 1 To lArrayTemp("Frame_Cnt")
                If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FTyp") = "Event_Triggered" Then
                    'bestimmung anzahl und Signalnamen
                    Sig_Renamed = ""

                    If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDCnt") Then
                        FIDListe = Split_Fn(lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDs"), ",")
                        'suche sig name
                        For iC_Renamed = 0 To lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FIDCnt") - 1
                            For j_Renamed = 1 To lArrayTemp("Frame_Cnt")
                                If FIDListe(iC_Renamed) = CStr(lArrayTemp("LIN_Frame" & CStr(j_Renamed) & "_FID")) Then
                                    Sig_Renamed = Sig_Renamed & "," & lArrayTemp("LIN_Frame" & CStr(j_Renamed) & "_Name")
                                End If
                            Next
                        Next
                        If Len(Sig_Renamed) Then Sig_Renamed = Right(Sig_Renamed, Len(Sig_Renamed) - 1)
                    Else
                        Sig_Renamed = "0"
                    End If
                    ' Only protocol 2.1 writes the collision resolver before the FID.
                    If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                        PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ": " & lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_ClsnRslvr") & "," & lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FID") & "," & Sig_Renamed & ";", 100))
                    Else
                        PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ": " & lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_FID") & "," & Sig_Renamed & ";", 100))
                    End If
                End If
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 20))
            PrintLine(MyFN_Renamed, "")

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Diagnostic_frames" & " {", 30))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "MasterReq: 60" & "{", 40))
            For iC_Renamed = 0 To 7
                ' Byte offsets step by 8 bits, so B0 is at 0 and B7 at 56.
                PrintLine(MyFN_Renamed, FormatText(4, "", "", "MasterReqB" & CStr(iC_Renamed) & "," & CStr(iC_Renamed * 8) & ";", 40))
            Next
            PrintLine(MyFN_Renamed, FormatText(4, "", "", "}", 20))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "SlaveResp: 61" & "{", 40))

            For iC_Renamed = 0 To 7
                PrintLine(MyFN_Renamed, FormatText(4, "", "", "SlaveRespB" & CStr(iC_Renamed) & "," & CStr(iC_Renamed * 8) & ";", 40))
            Next
            PrintLine(MyFN_Renamed, FormatText(4, "", "", "}", 20))
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))
            PrintLine(MyFN_Renamed, "")

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Node_attributes" & " {", 25))
            ' Node attributes are written for slaves only, never for node 0.
            For iC_Renamed = 1 To lArrayTemp("Node_Cnt") - 1
                PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Name") & " {", 25))

                PrintLine(MyFN_Renamed, FormatText(8, "", "", "LIN_protocol = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Protocol_Version") & ";", 50))
                PrintLine(MyFN_Renamed, FormatText(8, "", "", "configured_NAD = 0x" & Hex(lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_NAD")) & ";", 40))
                If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                    ' initial_NAD is written with the same value as configured_NAD.
                    PrintLine(MyFN_Renamed, FormatText(8, "", "", "initial_NAD = 0x" & Hex(lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_NAD")) & ";", 40))
                End If
                ' The order is SID, FID, VID.
                PrintLine(MyFN_Renamed, FormatText(8, "", "", "product_id = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_SID") & "," & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_FID") & "," & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_VID") & ";", 80))

                If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_RspErr") = "" Then
                    PrintLine(MyFN_Renamed, FormatText(8, "", "", "/*Resonse error signal: not configured in GUI*/", 100))
                Else
                    PrintLine(MyFN_Renamed, FormatText(8, "", "", "response_error = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_RspErr") & ";", 40))
                End If

                If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                    FaultSig_Renamed = ""
                    If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_FltSt") <> "" Then
                        'Signalverkettung
                        FltListe = SplitForHash(lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_FltSt"))

                        For iF_Renamed = 0 To lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_FltStCnt") - 1
                            If FltListe(iF_Renamed) <> "" Then FaultSig_Renamed = FaultSig_Renamed & FltListe(iF_Renamed) & ","
                        Next
                        ' No line is written when no named signal is left.
                        If Len(FaultSig_Renamed) Then
                            FaultSig_Renamed = Left(Trim(FaultSig_Renamed), Len(Trim(FaultSig_Renamed)) - 1)
                            PrintLine(MyFN_Renamed, FormatText(8, "", "", "fault_state_signals = " & FaultSig_Renamed & ";", 100))
                        End If
                    Else
                        If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_FltSt") = "" Then
                            PrintLine(MyFN_Renamed, FormatText(8, "", "", "/*fault_state_signals: not configured in GUI*/", 100))
                        End If
                    End If
                    ' The choice of P2 field follows the cluster protocol version, not the
                    ' slave's.
                    PrintLine(MyFN_Renamed, FormatText(8, "", "", "P2_min = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_P2_21") & " ms;", 40))
                Else
                    PrintLine(MyFN_Renamed, FormatText(8, "", "", "P2_min = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_P2") & " ms;", 40))
                End If

                PrintLine(MyFN_Renamed, FormatText(8, "", "", "ST_min = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_ST") & " ms;", 40))

                PrintLine(MyFN_Renamed, FormatText(8, "", "", "N_As_timeout = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_N_As") & " ms;", 40))

                PrintLine(MyFN_Renamed, FormatText(8, "", "", "N_Cr_timeout = " & lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_N_Cr") & " ms;", 40))

                PrintLine(MyFN_Renamed, FormatText(8, "", "", "configurable_frames" & " {", 40))
                For iF_Renamed = 1 To lArrayTemp("Frame_Cnt")
                    'den entsprechenden Frame suchen
                    If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Name") = lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Pub") Then
                        ' The format follows each slave's own protocol version. 2.1 slaves list
                        ' frame names only. Others also write the MID as a four-digit hex value.
                        If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Protocol_Version") = "2.1" Then
                            PrintLine(MyFN_Renamed, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ";", 40))
                        Else
                            PrintLine(MyFN_Renamed, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & " = " & FormatTextOutput(lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_MID"), "H4") & ";", 40))
                        End If

                        ''-> 04.02.2011  Änderung entgegen der Spec: auch Alias bei subscribed generieren
                    End If
                    ' The Sub index is the slave index, so a frame is listed for every slave that
                    ' subscribes to it, as well as for its publisher.
                    If lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Sub" & CStr(iC_Renamed)) Then
                        If lArrayTemp("LIN_Slave" & CStr(iC_Renamed) & "_Protocol_Version") = "2.1" Then
                            PrintLine(MyFN_Renamed, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & ";", 40))
                        Else
                            PrintLine(MyFN_Renamed, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_Name") & " = " & FormatTextOutput(lArrayTemp("LIN_Frame" & CStr(iF_Renamed) & "_MID"), "H4") & ";", 40))
                        End If
                    End If
                Next
                PrintLine(MyFN_Renamed, FormatText(8, "", "", "}", 20))
                PrintLine(MyFN_Renamed, FormatText(4, "", "", "}", 15))
            Next

            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))
            PrintLine(MyFN_Renamed, "")

            'schedules------------------------------------------------------
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "Schedule_tables" & " {", 25))
            ''alle Tabellen abarbeiten
            For iF_Renamed = 1 To lArrayTemp("LIN_SCHCnt")
                ' A schedule table with zero frames is left out entirely, including its header.
                If lArrayTemp("LIN_SCH" & CStr(iF_Renamed) & "_FCnt") Then
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", lArrayTemp("LIN_SCH" & CStr(iF_Renamed) & "_Name") & " {", 40))
                    ''erstmal die Framenamen in die Array
                    SchListe = SplitForHash(lArrayTemp("LIN_SCH" & CStr(iF_Renamed) & "_Frms"))

                    For iC_Renamed = 0 To lArrayTemp("LIN_SCH" & CStr(iF_Renamed) & "_FCnt") - 1
                        ''nur wenn frame vorhanden
                        If SchListe(iC_Renamed) <> "" Then
                            ' The delay comes from the _MaxT of the frame index that GetFrame
                            ' returns for this name.
                            iARefresh_Renamed = GetFrame(r, CStr(SchListe(iC_Renamed)))
                            PrintLine(MyFN_Renamed, FormatText(8, "", "", SchListe(iC_Renamed) & " delay " & CStr(lArrayTemp("LIN_Frame" & CStr(iARefresh_Renamed) & "_MaxT")) & " ms;", 50))
                        End If
                    Next
                    PrintLine(MyFN_Renamed, FormatText(4, "", "", "}", 10))
                End If
            Next
            PrintLine(MyFN_Renamed, FormatText(0, "", "", "}", 10))

            FileClose(MyFN_Renamed)
            ' This is the only place that returns True.
            LINGenerateLDF = True
            Exit Function
PrError_Renamed:
            ' The file is closed but the partial output stays on disk.
            FileClose(MyFN_Renamed)

            MsgBox("Error-LDF: " & Err.Description)
            Exit Function

        End Function

    End Class
End Namespace
