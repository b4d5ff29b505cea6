' Writes a LIN description file named LIN_LDF.ldf from the key/value settings in r.Settings.
' LINGenerateLDF writes the sections in a fixed order: header, Nodes, Signals, Diagnostic_signals,
' Frames, Sporadic_frames, Event_triggered_frames, Diagnostic_frames, Node_attributes and
' Schedule_tables. Each section is closed by a brace line. Every value is read by building a
' string key such as "LIN_Sig" & j & "_Name" and indexing the settings object. Signals, frames and
' schedule tables are numbered from 1, and nodes from 0, with node 0 as the master. Lines are laid
' out through FormatText, lists are split with Split_Fn and SplitForHash, and schedule entries are
' mapped back to frame numbers through GetFrame.
Namespace LorreTec
    Partial Public Class CodeGeneration
        ''' <summary>
        ''' On an error, the message box shows the error text and the file keeps the lines written
        ''' before the failure, so a False result can leave a truncated LDF on disk.
        ''' </summary>
        Public Function LINGenerateLDF(ByVal r As ProjectData) As Boolean
            ' Slaves is never given a start value, so it begins as Nothing. String concatenation
            ' treats Nothing as empty, which lets the comma trimming after the loop work even when
            ' there are no slaves.
            Dim Slaves As String
            ' Any runtime error jumps to PrError. The function then returns False, because
            ' True is only set after the last write.
            On Error GoTo PrError

            Dim InFrame61 As Boolean
            Dim InFrame62 As Boolean
            ' Holds the number returned by FreeFile. Every PrintLine and both FileClose calls use
            ' this handle.
            Dim FileNum As Object
            Dim FileOut As String
            Dim iC, FrameIndex, Indent, iFrm, j As Short
            Dim FrameNames, FaultSigs, InitVal, Jitter, LinSpeed, TBase, Subscribers As String

            LINGenerateLDF = False

            ' The settings object is late-bound and indexed by string key. Every comparison, loop
            ' bound and concatenation below relies on implicit conversion of whatever value is
            ' stored under that key.
            Dim lArrayTemp As Object = r.Settings

            ''Datei offnen
            FileNum = FreeFile()
            ' filePath is joined directly to the file name, so it must already end with a path
            ' separator.
            FileOut = filePath & "LIN_LDF.ldf"
            ' Output mode creates the file or overwrites an existing one, so each run replaces the
            ' previous LDF.
            FileOpen(FileNum, FileOut, OpenMode.Output)

            ' The header lines use Space(Indent - 7), which gives eight spaces after the leading
            ' "**".
            Indent = 15

            Dim FIDListe, FltListe, Frame61Sigs, Frame62Sigs, SListe, SchListe As Object

            'Kopfdaten-------------------------------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "/*" & New String("*"c, 75), 100))
            PrintLine(FileNum, FormatText(0, "", "", "**" & Space(Indent - 7) & "File        : " & lArrayTemp("LIN_LDF_FILE"), 50))
            PrintLine(FileNum, FormatText(0, "", "", "**" & Space(Indent - 7) & "Description : LIN Description file for the defined LIN cluster", 100))

            PrintLine(FileNum, FormatText(0, "", "", "**" & New String("*"c, 75) & "/", 100))
            PrintLine(FileNum, "")

            PrintLine(FileNum, FormatText(0, "", "", "LIN_description_file;", 40))

            PrintLine(FileNum, FormatText(0, "", "", "LIN_Protocol_Version = """ & lArrayTemp("LIN_Protocol_Version") & """" & ";", 40))
            PrintLine(FileNum, FormatText(0, "", "", "LIN_language_version = """ & lArrayTemp("LIN_Language_Version") & """" & ";", 40))

            ' Decimal commas are turned into dots so a locale-formatted value such as "19,2" is
            ' written as "19.2 kbps".
            LinSpeed = lArrayTemp("LIN_Speed")
            LinSpeed = Replace(LinSpeed, ",", ".", , , CompareMethod.Binary)
            PrintLine(FileNum, FormatText(0, "", "", "LIN_speed = " & LinSpeed & " " & "kbps" & ";", 40))

            ' The match is an exact string comparison, so Channel_name is written only when the
            ' stored version text is exactly "2.1".
            If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                PrintLine(FileNum, FormatText(0, "", "", "Channel_name = """ & lArrayTemp("LIN_ChName") & """;", 40))
            End If

            PrintLine(FileNum, "")

            ' The master time base and jitter get the same comma-to-dot conversion as the speed.
            TBase = lArrayTemp("LIN_M_TBase")
            TBase = Replace(TBase, ",", ".", , , CompareMethod.Binary)
            Jitter = lArrayTemp("LIN_M_Jitter")
            Jitter = Replace(Jitter, ",", ".", , , CompareMethod.Binary)
            'Slaves verketten ---------------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "Nodes" & " {", 20))

            ' Node 0 is written as the master. For example, TBase "5" and Jitter "0,1" produce
            ' "Master: <name>, 5 ms, 0.1 ms;".
            PrintLine(FileNum, FormatText(4, "", "", "Master: " & lArrayTemp("LIN_Slave0_Name") & ", " & TBase & " ms, " & Jitter & " ms;", 60))
            ' Starts at 1 because node 0 is the master. When Node_Cnt is 1 the loop body never
            ' runs and "Slaves: ;" is written.
            For iC = 1 To (lArrayTemp("Node_Cnt") - 1)
                'Master wird extra aufgeführt!!
                Slaves = Slaves & lArrayTemp("LIN_Slave" & CStr(iC) & "_Name") & ","
            Next
            'Die letzte unnötige Komma entfernen
            If Len(Slaves) Then Slaves = Left(Slaves, Len(Slaves) - 1)
            ' A trailing comma is removed before this line, so "A,B," becomes "Slaves: A,B;".
            PrintLine(FileNum, FormatText(4, "", "", "Slaves: " & Slaves & ";", 130))

            'Slaves verkettenn Ende ---------------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "}", 10))
            PrintLine(FileNum, "")

            ''Signalverkettungen etc. ----------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "Signals" & " {", 20))

            ' Only signals outside the two configurable-frame lists (frames 61 and 62) reach the
            ' Signals section.
            For j = 1 To lArrayTemp("LIN_SigCnt")
                'über alle signale laufen und nur die übernehmen, die nicht zu einem konfigurierbaren Rahmen gehören
                InFrame61 = False
                InFrame62 = False
                ' LIN_Frame61_SigCnt sets how many split entries are compared. If the
                ' '#'-separated list has fewer entries than that, the indexing fails and control
                ' jumps to PrError.
                If lArrayTemp("LIN_Frame61_SigCnt") <> 0 Then
                    'prüfen ob es zum Rahmen 61 gehört
                    'bei unbekannten Rahmen die 61-62-Rahmen prüfen
                    Frame61Sigs = Split_Fn(lArrayTemp("LIN_Frame61_Signal"), "#")
                    For iFrm = 0 To lArrayTemp("LIN_Frame61_SigCnt") - 1
                        If Frame61Sigs(iFrm) = lArrayTemp("LIN_Sig" & CStr(j) & "_Name") Then
                            InFrame61 = True
                            Exit For
                        End If
                    Next iFrm
                End If

                ' Same membership test against the frame 62 list. Both lists are split again for
                ' every signal.
                If lArrayTemp("LIN_Frame62_SigCnt") <> 0 Then
                    'prüfen ob es zum Rahmen 62 gehört
                    'bei unbekannten Rahmen die 61-62-Rahmen prüfen
                    Frame62Sigs = Split_Fn(lArrayTemp("LIN_Frame62_Signal"), "#")
                    For iFrm = 0 To lArrayTemp("LIN_Frame62_SigCnt") - 1
                        If Frame62Sigs(iFrm) = lArrayTemp("LIN_Sig" & CStr(j) & "_Name") Then
                            InFrame62 = True
                            Exit For
                        End If
                    Next iFrm
                End If

                ' A signal found in either list writes nothing and continues at NxtSig.
                If InFrame61 Or InFrame62 Then GoTo NxtSig
                ''hier die slave der jeweiligen Signale heraussuchen
                ''Slave-Publisher verketten
                Subscribers = ""

                ' Subscribers are collected over all nodes, including the master at index 0, from
                ' the per-signal flag keyed by node index.
                For iC = 0 To lArrayTemp("Node_Cnt") - 1
                    If lArrayTemp("LIN_Sig" & CStr(j) & "_Sub" & CStr(iC)) = True Then Subscribers = Subscribers & lArrayTemp("LIN_Slave" & CStr(iC) & "_Name") & ","
                Next
                'Die letzte unnötige Komma entfernen
                If Len(Subscribers) Then Subscribers = Left(Subscribers, Len(Subscribers) - 1)
                ''Publishtes Signal
                If lArrayTemp("LIN_Sig" & CStr(j) & "_Type") Then
                    ' When the type flag is set, the initial value is wrapped in braces, so a
                    ' ByteVal of "0,0" is written as "{0,0}".
                    InitVal = "{" & CStr(lArrayTemp("LIN_Sig" & CStr(j) & "_ByteVal")) & "}"
                Else
                    InitVal = lArrayTemp("LIN_Sig" & CStr(j) & "_ByteVal")
                End If
                ' The subscriber list is appended only when not empty. For example, "Sig:
                ' 8,0,Pub,N1,N2;" with subscribers, or "Sig: 8,0,Pub;" without.
                If Subscribers <> "" Then
                    PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Sig" & CStr(j) & "_Name") & ": " & lArrayTemp("LIN_Sig" & CStr(j) & "_Size") & "," & InitVal & "," & lArrayTemp("LIN_Sig" & CStr(j) & "_Pub") & "," & Subscribers & ";", 100))
                Else
                    PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Sig" & CStr(j) & "_Name") & ": " & lArrayTemp("LIN_Sig" & CStr(j) & "_Size") & "," & InitVal & "," & lArrayTemp("LIN_Sig" & CStr(j) & "_Pub") & ";", 100))
                End If
' The label sits just before Next, so a skipped signal goes straight on to the next index.
NxtSig:
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 10))
            PrintLine(FileNum, "")

            ''Diagnostic Signals----------------------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "Diagnostic_signals" & " {", 30))
            ' Eight fixed diagnostic signals, MasterReqB0 to MasterReqB7, each 8 bits wide with
            ' initial value 0. The SlaveRespB loop below repeats the pattern.
            For iC = 0 To 7
                PrintLine(FileNum, FormatText(4, "", "", "MasterReqB" & CStr(iC) & ":" & "8" & "," & "0" & ";", 40))
            Next
            For iC = 0 To 7
                PrintLine(FileNum, FormatText(4, "", "", "SlaveRespB" & CStr(iC) & ":" & "8" & "," & "0" & ";", 40))
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 20))
            PrintLine(FileNum, "")

            ''print frames (unconditional/sporadic/event/reserved)
            PrintLine(FileNum, FormatText(0, "", "", "Frames" & " {", 20))

            ' Only Unconditional frames are written here, and frames whose FID equals &H3C or &H3D
            ' are left out. The length written is _Size + 1, so a stored size of 1 is written as
            ' 2.
            For iFrm = 1 To lArrayTemp("Frame_Cnt")
                '16.05.07 60/61 nicht speichern
                If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FTyp") = "Unconditional" And lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FID") <> &H3C And lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FID") <> &H3D Then
                    '25.11.2008 => "_FID" liegt bereits im UP-Format vor!!!!
                    PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ":" & lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FID") & "," & lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Pub") & "," & (lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Size") + 1) & " {", 60))

                    ' A frame with a signal count of zero still gets an empty pair of braces.
                    If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_SigCnt") Then
                        ''Signalofset bestimmen
                        ''erstmal die Snames in die Array
                        SListe = SplitForHash(lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Signal"))
                        ' Each non-empty name in the frame's list is matched against every signal
                        ' by name. Every signal with that name writes a line, so duplicate names
                        ' produce duplicate lines, and a name with no match writes nothing.
                        For iC = 0 To lArrayTemp("LIN_Frame" & CStr(iFrm) & "_SigCnt") - 1
                            If SListe(iC) <> "" Then
                                For j = 1 To lArrayTemp("LIN_SigCnt")
                                    'wenn name gefunden
                                    If lArrayTemp("LIN_Sig" & CStr(j) & "_Name") = SListe(iC) Then
                                        ' The offset is written exactly as stored for the matching
                                        ' signal.
                                        PrintLine(FileNum, FormatText(8, "", "", SListe(iC) & "," & lArrayTemp("LIN_Sig" & CStr(j) & "_Offset") & ";", 80))
                                    End If
                                Next
                            End If
                        Next
                    End If
                    PrintLine(FileNum, FormatText(4, "", "", "}", 15))
                End If
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 10))
            PrintLine(FileNum, "")

            ''print frames (unconditional/sporadic/event/reserved)
            'table
            PrintLine(FileNum, FormatText(0, "", "", "Sporadic_frames" & " {", 20))

            ' For each sporadic frame, the comma-separated FID list is resolved to frame names by
            ' comparing against every frame's FID as text. For example, FIDs "16,17" build ",A,B",
            ' which becomes "A,B".
            For iFrm = 1 To lArrayTemp("Frame_Cnt")
                If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FTyp") = "Sporadic" Then
                    'bestimmung anzahl und Signalnamen
                    FrameNames = ""

                    If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDCnt") Then
                        FIDListe = Split_Fn(lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDs"), ",")
                        'suche sig name
                        For iC = 0 To lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDCnt") - 1
                            For j = 1 To lArrayTemp("Frame_Cnt")
                                ' CStr makes a numeric stored FID comparable with the text pieces
                                ' from the split. All frames are searched regardless of their
                                ' type.
                                If FIDListe(iC) = CStr(lArrayTemp("LIN_Frame" & CStr(j) & "_FID")) Then
                                    FrameNames = FrameNames & "," & lArrayTemp("LIN_Frame" & CStr(j) & "_Name")
                                End If
                            Next
                        Next
                        ' Right drops the leading comma added before each name. If no FID matched,
                        ' FrameNames stays empty and the line ends in "Name: ;".
                        If Len(FrameNames) Then FrameNames = Right(FrameNames, Len(FrameNames) - 1)
                    Else
                        ' With a zero FID count, "0" is written in place of a name list.
                        FrameNames = "0"
                    End If
                    PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ": " & FrameNames & ";", 100))
                End If
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 20))
            PrintLine(FileNum, "")

            ''print frames (unconditional/sporadic/event/reserved)
            'table
            PrintLine(FileNum, FormatText(0, "", "", "Event_triggered_frames" & " {", 30))

            ' Event-triggered frames resolve their FID list to names the same way as sporadic
            ' frames. For protocol "2.1", the collision resolver is inserted before the frame's
            ' own FID.
            For iFrm = 1 To lArrayTemp("Frame_Cnt")
                If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FTyp") = "Event_Triggered" Then
                    'bestimmung anzahl und Signalnamen
                    FrameNames = ""

                    If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDCnt") Then
                        FIDListe = Split_Fn(lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDs"), ",")
                        'suche sig name
                        For iC = 0 To lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FIDCnt") - 1
                            For j = 1 To lArrayTemp("Frame_Cnt")
                                If FIDListe(iC) = CStr(lArrayTemp("LIN_Frame" & CStr(j) & "_FID")) Then
                                    FrameNames = FrameNames & "," & lArrayTemp("LIN_Frame" & CStr(j) & "_Name")
                                End If
                            Next
                        Next
                        If Len(FrameNames) Then FrameNames = Right(FrameNames, Len(FrameNames) - 1)
                    Else
                        FrameNames = "0"
                    End If
                    If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                        PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ": " & lArrayTemp("LIN_Frame" & CStr(iFrm) & "_ClsnRslvr") & "," & lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FID") & "," & FrameNames & ";", 100))
                    Else
                        PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ": " & lArrayTemp("LIN_Frame" & CStr(iFrm) & "_FID") & "," & FrameNames & ";", 100))
                    End If
                End If
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 20))
            PrintLine(FileNum, "")

            ' The two diagnostic frames have fixed IDs 60 and 61, each holding the eight byte
            ' signals declared above.
            PrintLine(FileNum, FormatText(0, "", "", "Diagnostic_frames" & " {", 30))
            PrintLine(FileNum, FormatText(0, "", "", "MasterReq: 60" & "{", 40))
            For iC = 0 To 7
                ' Each byte signal's offset is its index times 8, so B0 is at 0, B3 at 24 and B7
                ' at 56.
                PrintLine(FileNum, FormatText(4, "", "", "MasterReqB" & CStr(iC) & "," & CStr(iC * 8) & ";", 40))
            Next
            PrintLine(FileNum, FormatText(4, "", "", "}", 20))
            PrintLine(FileNum, FormatText(0, "", "", "SlaveResp: 61" & "{", 40))

            For iC = 0 To 7
                PrintLine(FileNum, FormatText(4, "", "", "SlaveRespB" & CStr(iC) & "," & CStr(iC * 8) & ";", 40))
            Next
            PrintLine(FileNum, FormatText(4, "", "", "}", 20))
            PrintLine(FileNum, FormatText(0, "", "", "}", 10))
            PrintLine(FileNum, "")

            PrintLine(FileNum, FormatText(0, "", "", "Node_attributes" & " {", 25))
            ' Attributes are written only for slaves (nodes 1 to Node_Cnt-1). The master gets no
            ' block.
            For iC = 1 To lArrayTemp("Node_Cnt") - 1
                PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_Slave" & CStr(iC) & "_Name") & " {", 25))

                PrintLine(FileNum, FormatText(8, "", "", "LIN_protocol = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_Protocol_Version") & ";", 50))
                ' The NAD is written in hex, so a stored 10 becomes "0xA". For protocol "2.1",
                ' initial_NAD repeats the same value.
                PrintLine(FileNum, FormatText(8, "", "", "configured_NAD = 0x" & Hex(lArrayTemp("LIN_Slave" & CStr(iC) & "_NAD")) & ";", 40))
                If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                    PrintLine(FileNum, FormatText(8, "", "", "initial_NAD = 0x" & Hex(lArrayTemp("LIN_Slave" & CStr(iC) & "_NAD")) & ";", 40))
                End If
                ' Supplier, function and variant IDs are written as stored, separated by commas.
                PrintLine(FileNum, FormatText(8, "", "", "product_id = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_SID") & "," & lArrayTemp("LIN_Slave" & CStr(iC) & "_FID") & "," & lArrayTemp("LIN_Slave" & CStr(iC) & "_VID") & ";", 80))

                ' An empty response-error entry produces a comment line instead of a
                ' response_error statement.
                If lArrayTemp("LIN_Slave" & CStr(iC) & "_RspErr") = "" Then
                    PrintLine(FileNum, FormatText(8, "", "", "/*Resonse error signal: not configured in GUI*/", 100))
                Else
                    PrintLine(FileNum, FormatText(8, "", "", "response_error = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_RspErr") & ";", 40))
                End If

                ' The cluster protocol version decides the P2_min source: key _P2_21 for "2.1",
                ' otherwise _P2. Fault state signals are written only for "2.1".
                If (lArrayTemp("LIN_Protocol_Version") = "2.1") Then
                    FaultSigs = ""
                    If lArrayTemp("LIN_Slave" & CStr(iC) & "_FltSt") <> "" Then
                        'Signalverkettung
                        FltListe = SplitForHash(lArrayTemp("LIN_Slave" & CStr(iC) & "_FltSt"))

                        ' _FltStCnt bounds how many split entries are read. Empty entries are
                        ' skipped, so the list may end up shorter than the count.
                        For iFrm = 0 To lArrayTemp("LIN_Slave" & CStr(iC) & "_FltStCnt") - 1
                            If FltListe(iFrm) <> "" Then FaultSigs = FaultSigs & FltListe(iFrm) & ","
                        Next
                        ' No line is written when no named signal is left.
                        If Len(FaultSigs) Then
                            ' The value is trimmed and then its last character, the trailing
                            ' comma, is removed. For example, "F1,F2," becomes "F1,F2".
                            FaultSigs = Left(Trim(FaultSigs), Len(Trim(FaultSigs)) - 1)
                            PrintLine(FileNum, FormatText(8, "", "", "fault_state_signals = " & FaultSigs & ";", 100))
                        End If
                    Else
                        If lArrayTemp("LIN_Slave" & CStr(iC) & "_FltSt") = "" Then
                            PrintLine(FileNum, FormatText(8, "", "", "/*fault_state_signals: not configured in GUI*/", 100))
                        End If
                    End If
                    PrintLine(FileNum, FormatText(8, "", "", "P2_min = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_P2_21") & " ms;", 40))
                Else
                    PrintLine(FileNum, FormatText(8, "", "", "P2_min = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_P2") & " ms;", 40))
                End If

                PrintLine(FileNum, FormatText(8, "", "", "ST_min = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_ST") & " ms;", 40))

                PrintLine(FileNum, FormatText(8, "", "", "N_As_timeout = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_N_As") & " ms;", 40))

                PrintLine(FileNum, FormatText(8, "", "", "N_Cr_timeout = " & lArrayTemp("LIN_Slave" & CStr(iC) & "_N_Cr") & " ms;", 40))

                PrintLine(FileNum, FormatText(8, "", "", "configurable_frames" & " {", 40))
                ' Each frame is listed once if this slave publishes it and again if its subscribe
                ' flag for this node is set. The slave's own protocol version, not the cluster's,
                ' decides between the bare name and "name = MID" via FormatTextOutput with "H4".
                For iFrm = 1 To lArrayTemp("Frame_Cnt")
                    'den entsprechenden Frame suchen
                    If lArrayTemp("LIN_Slave" & CStr(iC) & "_Name") = lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Pub") Then
                        If lArrayTemp("LIN_Slave" & CStr(iC) & "_Protocol_Version") = "2.1" Then
                            PrintLine(FileNum, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ";", 40))
                        Else
                            PrintLine(FileNum, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & " = " & FormatTextOutput(lArrayTemp("LIN_Frame" & CStr(iFrm) & "_MID"), "H4") & ";", 40))
                        End If

                        ''-> 04.02.2011  Änderung entgegen der Spec: auch Alias bei subscribed generieren
                    End If
                    ' The subscribe flag is keyed by the node index iC, the same index used for
                    ' the slave's name.
                    If lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Sub" & CStr(iC)) Then
                        If lArrayTemp("LIN_Slave" & CStr(iC) & "_Protocol_Version") = "2.1" Then
                            PrintLine(FileNum, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & ";", 40))
                        Else
                            PrintLine(FileNum, FormatText(17, "", "", lArrayTemp("LIN_Frame" & CStr(iFrm) & "_Name") & " = " & FormatTextOutput(lArrayTemp("LIN_Frame" & CStr(iFrm) & "_MID"), "H4") & ";", 40))
                        End If
                    End If
                Next
                PrintLine(FileNum, FormatText(8, "", "", "}", 20))
                PrintLine(FileNum, FormatText(4, "", "", "}", 15))
            Next

            PrintLine(FileNum, FormatText(0, "", "", "}", 10))
            PrintLine(FileNum, "")

            'schedules------------------------------------------------------
            PrintLine(FileNum, FormatText(0, "", "", "Schedule_tables" & " {", 25))
            ''alle Tabellen abarbeiten
            For iFrm = 1 To lArrayTemp("LIN_SCHCnt")
                ' A schedule table with a frame count of zero is left out entirely, including its
                ' braces.
                If lArrayTemp("LIN_SCH" & CStr(iFrm) & "_FCnt") Then
                    PrintLine(FileNum, FormatText(4, "", "", lArrayTemp("LIN_SCH" & CStr(iFrm) & "_Name") & " {", 40))
                    ''erstmal die Framenamen in die Array
                    SchListe = SplitForHash(lArrayTemp("LIN_SCH" & CStr(iFrm) & "_Frms"))

                    For iC = 0 To lArrayTemp("LIN_SCH" & CStr(iFrm) & "_FCnt") - 1
                        ''nur wenn frame vorhanden
                        If SchListe(iC) <> "" Then
                            ' GetFrame turns the scheduled frame name into a frame number. That
                            ' frame's _MaxT is written as the slot delay.
                            FrameIndex = GetFrame(r, CStr(SchListe(iC)))
                            PrintLine(FileNum, FormatText(8, "", "", SchListe(iC) & " delay " & CStr(lArrayTemp("LIN_Frame" & CStr(FrameIndex) & "_MaxT")) & " ms;", 50))
                        End If
                    Next
                    PrintLine(FileNum, FormatText(4, "", "", "}", 10))
                End If
            Next
            PrintLine(FileNum, FormatText(0, "", "", "}", 10))

            ' The file is closed before True is set, so success is reported only after the final
            ' close.
            FileClose(FileNum)
            LINGenerateLDF = True
            Exit Function
PrError:
            ' The handle is released before the message box, so the partial file is not left open
            ' while the user reads the error.
            FileClose(FileNum)

            MsgBox("Error-LDF: " & Err.Description)
            Exit Function

        End Function

    End Class
End Namespace
