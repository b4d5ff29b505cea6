' Reads a LIN description file into in-memory lists of nodes, signals, frames, schedule tables and
' node attributes, and writes scalar settings into the ProjectData held in prjData.
' LoadDescription drives the flow: SplitFileByLine strips comments and splits the text into lines,
' empty lines are dropped, and CheckLDFFile must accept the file before any state is reset.
' FillLDFParameters then hands each section header to a reader, which advances the shared ByRef
' line index to the section's closing brace. Readers look up earlier results through the counters,
' so sections only resolve if they appear in file order: protocol version before event-triggered
' frames, Signals before Frames, and Frames before Node_attributes.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Globalization
Namespace LorreTec
    ''' <summary>
    ''' One instance can be loaded repeatedly. Lists, counters and scratch fields are cleared at the
    ''' start of each load that passes CheckLDFFile, so a rejected file leaves the previous content
    ''' in place.
    ''' </summary>
    Public Class LDF
        ''' <summary>
        ''' Filled by ReadNodes in the order the Master and Slaves lines appear in the file, so the
        ''' master is first only when its line comes first.
        ''' </summary>
        Private m_nodes As New List(Of Node)
        Private m_signals As New List(Of Signal)
        ''' <summary>
        ''' Holds unconditional, sporadic and event-triggered frames together. Type tells them apart
        ''' as "UNCD", "SPRDC" or "EVNT".
        ''' </summary>
        Private m_frames As New List(Of Frame)
        Private m_schedules As New List(Of Schedule)
        Private m_nodeAttributes As New List(Of NodeAttribute)
        Public bDiagFrm As Boolean
        Public iSCHcnt As Integer
        ''' <summary>
        ''' Counts every frame added to m_frames, of all three kinds. ReadNodeAttributes uses it as
        ''' the loop bound over m_frames, so it has to match the list count.
        ''' </summary>
        Public iFRMcnt As Integer
        ''' <summary>
        ''' Counts event-triggered frames only. They are also included in iFRMcnt.
        ''' </summary>
        Public iEVNcnt As Integer
        ''' <summary>
        ''' Counts sporadic frames only. They are also included in iFRMcnt.
        ''' </summary>
        Public iSPRcnt As Integer
        ''' <summary>
        ''' Bound used by ReadFrames when it searches m_signals for a frame's signal, so it is
        ''' incremented with every Add.
        ''' </summary>
        Public iSIGcnt As Integer
        ''' <summary>
        ''' Counts master and slaves together. ReadNodes also uses it to number the LIN_SlaveN_Name
        ''' keys.
        ''' </summary>
        Public iNODcnt As Integer
        ''' <summary>
        ''' Incremented once per node block that ReadNodeAttributes adds.
        ''' </summary>
        Public iNAnodCnt As Integer
        Public FrmSig As tmpSIG
        Public tmp As tmpSIG
        Public bFrmGotSignal As Boolean
        ''' <summary>
        ''' Target for channel name, speed, versions, master timing and node names. It must be
        ''' assigned through r before LoadDescription, because the readers write into it during
        ''' parsing.
        ''' </summary>
        Private prjData As ProjectData
        Public Sub New()

            prjData = Nothing
            bDiagFrm = False
            iSCHcnt = 0
            iFRMcnt = 0
            iEVNcnt = 0
            iSPRcnt = 0
            iSIGcnt = 0
            iNODcnt = 0
            iNAnodCnt = 0
            m_nodes = New List(Of Node)()
            m_signals = New List(Of Signal)()
            m_frames = New List(Of Frame)()
            m_schedules = New List(Of Schedule)()
            m_nodeAttributes = New List(Of NodeAttribute)()
            FrmSig = New tmpSIG
            tmp = New tmpSIG
            bFrmGotSignal = False
        End Sub

        ''' <summary>
        ''' Exposes prjData. ReadNodes and ReadEventFrames go through this property, while the other
        ''' readers use the field directly; both reach the same object.
        ''' </summary>
        Public Property r() As ProjectData
            Get
                Return prjData
            End Get
            Set(ByVal value As ProjectData)
                prjData = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list, not a copy. A reload clears this same instance, so a caller
        ''' holding the reference sees the new contents.
        ''' </summary>
        Public ReadOnly Property Nodes() As List(Of Node)

            Get
                Return m_nodes
            End Get
        End Property

        Public ReadOnly Property NodeAttributes() As List(Of NodeAttribute)

            Get
                Return m_nodeAttributes
            End Get
        End Property

        Public ReadOnly Property Schedules() As List(Of Schedule)

            Get
                Return m_schedules
            End Get
        End Property

        Public ReadOnly Property Signals() As List(Of Signal)

            Get
                Return m_signals
            End Get
        End Property

        Public ReadOnly Property Frames() As List(Of Frame)

            Get
                Return m_frames
            End Get
        End Property

        ''' <summary>
        ''' Returns True after a file passes CheckLDFFile and FillLDFParameters completes. It
        ''' returns False when the check fails or when reading or parsing throws. A thrown error is
        ''' reported through ErrorBox; a check failure was already reported by CheckLDFFile.
        ''' </summary>
        Public Function LoadDescription(ByVal ldfFilename As String) As Boolean

            Try
                Dim fileLine As String = ""
                Dim ldfArray As String() = SplitFileByLine(ldfFilename)
                Dim newList As List(Of String) = New List(Of String)()
                Dim index As Integer
                ' Drops lines of zero length so the section readers, which step one index at a
                ' time and often read the next line without testing it, land on content lines.
                ' Lines holding only blanks are kept.
                For index = 0 To ldfArray.Length - 1
                    If ldfArray(index).Length > 0 Then
                        newList.Add(ldfArray(index))
                    End If
                Next
                ldfArray = newList.ToArray()
                ' Validation runs before anything is cleared, so a rejected file does not disturb
                ' the previously loaded data.
                If CheckLDFFile(ldfArray) Then
                    ' Lists are cleared in place, and every counter goes back to zero with them,
                    ' because the readers use the counters as bounds into these lists.
                    m_nodes.Clear()
                    m_signals.Clear()
                    m_frames.Clear()
                    m_schedules.Clear()
                    m_nodeAttributes.Clear()
                    iNODcnt = 0
                    iEVNcnt = 0
                    iFRMcnt = 0
                    iNAnodCnt = 0
                    iSCHcnt = 0
                    iSIGcnt = 0
                    iSPRcnt = 0
                    bDiagFrm = False
                    FrmSig = New tmpSIG
                    tmp = New tmpSIG
                    bFrmGotSignal = False
                    ' Any exception from a reader comes back as an IOException and lands in the
                    ' Catch below, so a malformed section makes this method return False.
                    FillLDFParameters(ldfArray)
                Else
                    Return False
                End If
                For index = 0 To ldfArray.Length - 1
                    ' read the line
                    fileLine = ldfArray(index).Trim()
                    ' split the buffer at the white space characters
                    If fileLine.Length > 0 Then
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(1) {}
                        separatorsCharArray(0) = ControlChars.Tab
                        separatorsCharArray(1) = " "c

                        Dim varContents As String() = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                    End If
                Next
                Return True
            Catch ex As Exception
                Dim msg As String = "Missing : " & vbCrLf & vbCrLf & "The structure Nodes{} is missing in the selected" & vbCrLf & "LIN Description File or is not a proper LDF file." & vbCrLf & vbCrLf & "Please try again with proper LDF file."
                ErrorBox(msg, "", False)
            Finally

            End Try
            Return False
        End Function


        ''' <summary>
        ''' Match evaluator for SplitFileByLine. A block comment is replaced by nothing. A line
        ''' comment is replaced by a newline, because its pattern also consumes the line end. String
        ''' literals come back unchanged, so comment markers inside quotes survive.
        ''' </summary>
        Private Function CapText(ByVal m As Match) As String
            ' Get the matched string.
            Dim x As String = m.ToString()
            ' If the match is a comment...
            If x.StartsWith("/*") OrElse x.StartsWith("//") Then
                ' Returning the newline keeps the line break, so the text after the comment still
                ' starts a new line.
                If x.StartsWith("//") Then
                    Return Environment.NewLine
                Else
                    Return String.Empty
                End If
            End If
            Return x
        End Function

        ''' <summary>
        ''' Reads the whole file, removes comments and returns one array entry per line. Block
        ''' comments may span lines because the pattern runs with Singleline, where "." also matches
        ''' a newline. Blank entries can remain, and LoadDescription removes them.
        ''' </summary>
        Private Function SplitFileByLine(ByVal FileName As String) As String()
            Dim read As System.IO.StreamReader = Nothing
            Dim commentRegexPattern As String = "/\*(.*?)\*/"
            Dim commentLineRegexPattern As String = "//(.*?)\r?\n"
            Dim stringRegexPattern As String = """((\\[^\n]|[^""\n])*)"""
            Dim atSignStringRegexPattern As String = "@(""[^""]*"")+"

            Try
                read = New System.IO.StreamReader(FileName)
                Dim contents As New System.Text.StringBuilder()
                ' Reads in blocks of 32768 chars until ReadBlock returns 0, so files of any length
                ' are appended whole.
                Dim buff(32767) As Char
                Dim count As Integer = read.ReadBlock(buff, 0, buff.Length)
                While count > 0
                    contents.Append(buff, 0, count)
                    ReDim buff(32767)
                    count = read.ReadBlock(buff, 0, buff.Length)
                End While

                ' CRLF becomes LF first, so the later split on LF yields lines without a trailing
                ' CR.
                contents = contents.Replace(vbCrLf, vbLf)
                ' Read in the file

                Dim text = contents.ToString()
                ' Replace all comment text with whitespace, carefull not to
                ' touch string literals.
                Dim newText As String = Regex.Replace(text, commentRegexPattern & "|" & commentLineRegexPattern & "|" & atSignStringRegexPattern & "|" & stringRegexPattern, AddressOf CapText, RegexOptions.Singleline)
                Regex.Replace(newText, "^\s+", "", RegexOptions.Multiline)
                ' Trimming the whole text removes leading and trailing blank lines before the
                ' split.
                newText = newText.Trim()
                ' A file with no line feeds gives a one-element array. An empty file gives one
                ' empty string, which LoadDescription then drops.
                Return newText.Split(New Char() {ControlChars.Lf})
            Catch ex As Exception
                ' Both open and read failures are wrapped with the file name. The Finally still
                ' closes the reader.
                Throw New IO.IOException("Unable to read " & FileName, ex)
            Finally
                If read IsNot Nothing Then
                    read.Close()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Checks that both version lines state 2.0 or 2.1 and that Nodes, Signals, Frames,
        ''' Node_attributes and Schedule_tables headers exist. Every failure is collected into one
        ''' message and shown in a single box. It returns True only when nothing is missing.
        ''' </summary>
        Private Function CheckLDFFile(ByVal ldfArray As String()) As Boolean

            Dim nodeExist As Boolean = False
            Dim frameExist As Boolean = False
            Dim nodeAttributeExist As Boolean = False
            Dim scheduleTableExist As Boolean = False
            Dim signalsExists As Boolean = False
            Dim ProtVer2 As Boolean = False
            Dim ProtLang2 As Boolean = False
            Try
                For index = 0 To ldfArray.Length - 1
                    Dim fileLine As String = ldfArray(index).Trim()
                    If fileLine.Length > 0 Then

                        ' With ";" removed, `LIN_protocol_version = "2.1";` splits into
                        ' LIN_protocol_version, = and "2.1". The value is then always the third
                        ' token.
                        fileLine = fileLine.Replace(";", String.Empty)
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(1) {}
                        separatorsCharArray(0) = ControlChars.Tab
                        separatorsCharArray(1) = " "c
                        Dim varContents As String() = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                        If varContents.Length > 0 Then

                            ' Only the first token of a line is tested, case-insensitively. "Nodes
                            ' {" matches as nodes and "Nodes{" as nodes{. A header written as
                            ' "Nodes{ " after trimming would also match, but a name glued to other
                            ' text would not.
                            Select Case varContents(0).ToLower()

                                Case "lin_protocol_version"
                                    ' Requires exactly three tokens, so a line such as
                                    ' `LIN_protocol_version = 2.1 x` leaves the flag unset and the
                                    ' file is rejected.
                                    If varContents.Length = 3 Then
                                        varContents(2) = varContents(2).Replace("""", String.Empty)
                                        If varContents(2).Equals("2.0") Then
                                            ProtVer2 = True
                                        ElseIf varContents(2).Equals("2.1") Then
                                            ProtVer2 = True
                                        End If
                                    End If
                                Case "lin_language_version"
                                    If varContents.Length = 3 Then
                                        varContents(2) = varContents(2).Replace("""", String.Empty)
                                        If varContents(2).Equals("2.0") Then
                                            ProtLang2 = True
                                        ElseIf varContents(2).Equals("2.1") Then
                                            ProtLang2 = True
                                        End If
                                    End If
                                Case "nodes", "nodes{"
                                    nodeExist = True
                                Case "signals", "signals{"
                                    signalsExists = True
                                Case "frames", "frames{"
                                    frameExist = True
                                Case "node_attributes", "node_attributes{"
                                    nodeAttributeExist = True
                                Case "schedule_tables", "schedule_tables{"
                                    scheduleTableExist = True
                                Case Else
                                    'nothing  
                            End Select
                        End If
                    End If
                Next

                Dim msg As String = String.Empty
                ' Both flags must be set. A file naming 2.1 for protocol but 2.2 for language is
                ' rejected.
                If ProtVer2 = True AndAlso ProtLang2 = True Then
                Else
                    msg = "This Language/Protocol version is not supported." & Environment.NewLine & "LIN GUI Configurator supports 2.0 or 2.1 Language/Protocol version only."
                End If
                ' Messages are appended without a separator between them, so several missing
                ' sections run together in one string.
                If nodeExist = False Then
                    msg &= "Missing : " & Environment.NewLine & Environment.NewLine & "The structure Nodes{} is missing in the selected" & Environment.NewLine & "LIN Description File or is not a proper LDF file." & Environment.NewLine & Environment.NewLine & "Please try again with proper LDF file."
                End If
                If signalsExists = False Then
                    msg &= "Missing : " & Environment.NewLine & Environment.NewLine & "The structure Signals{} is missing in the selected" & Environment.NewLine & "LIN Description File or is not a proper LDF file." & Environment.NewLine & Environment.NewLine & "Please try again with proper LDF file."
                End If
                If frameExist = False Then
                    msg &= "Missing : " & Environment.NewLine & Environment.NewLine & "The structure Frames{} is missing in the selected" & Environment.NewLine & "LIN Description File or is not a proper LDF file." & Environment.NewLine & Environment.NewLine & "Please try again with proper LDF file."
                End If
                If nodeAttributeExist = False Then
                    msg &= "Missing : " & Environment.NewLine & Environment.NewLine & "The structure Node_attributes{} is missing in the selected" & Environment.NewLine & "LIN Description File or is not a proper LDF file." & Environment.NewLine & Environment.NewLine & "Please try again with proper LDF file."
                End If
                If scheduleTableExist = False Then
                    msg &= "Missing : " & Environment.NewLine & Environment.NewLine & "The structure Schedule_tables{} is missing in the selected" & Environment.NewLine & "LIN Description File or is not a proper LDF file." & Environment.NewLine & Environment.NewLine & "Please try again with proper LDF file."
                End If

                ' Empty message means every check passed.
                If msg.Equals(String.Empty) Then Return True
                MessageBox.Show(msg, "Lin LDF")
                Return False
            Catch e As Exception
                ' Any exception during the scan returns False without showing a message.
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Walks the lines and dispatches on the first token. Readers receive index ByRef and leave
        ''' it on the closing "}" of their section, so the For loop's Next moves on to the line
        ''' after the section. Sections are read in file order, which decides what earlier data a
        ''' reader can see.
        ''' </summary>
        Private Function FillLDFParameters(ByVal ldfArray As String()) As Boolean
            Try
                For index = 0 To ldfArray.Length - 1
                    Dim fileLine As String = ldfArray(index).Trim()
                    ' read the line
                    If fileLine.Length > 0 Then

                        fileLine = fileLine.Replace(";", String.Empty)
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(1) {}
                        separatorsCharArray(0) = ControlChars.Tab
                        separatorsCharArray(1) = " "c
                        Dim varContents As String() = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                        If varContents.Length > 0 Then

                            ' Header lines like "Diagnostic_signals {" are consumed here, so
                            ' unrecognised sections fall to no case and their inner lines are
                            ' scanned individually. An inner line whose first token happens to be
                            ' a header name would then start that reader.
                            Select Case varContents(0).ToLower()

                                Case "lin_protocol_version"
                                    ReadProtocolVersion(varContents)
                                    Exit Select
                                Case "lin_language_version"
                                    ReadLanguageVersion(varContents)
                                    Exit Select
                                Case "lin_speed"
                                    ReadSpeed(varContents)
                                    Exit Select
                                Case "channel_name"
                                    ReadChannelName(varContents)
                                    Exit Select
                                ' Nodes is read here, when its header is met; the slave slot
                                ' numbering depends on the Master and Slaves line order inside it.
                                Case "nodes", "nodes{"
                                    ReadNodes(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "signals", "signals{"
                                    ReadSignals(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "diagnostic_signals", "diagnostic_signals{"
                                    ReadDiagnosticSignals(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "dynamic_frames", "dynamic_frames{"
                                    ReadDynamicFrames(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                ' ReadFrames collects subscribers from m_signals, so a Signals
                                ' section placed after Frames leaves frame subscriber lists empty.
                                Case "frames", "frames{"
                                    ReadFrames(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "sporadic_frames", "sporadic_frames{"
                                    ReadSporadicFrames(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "event_triggered_frames", "event_triggered_frames{"
                                    ReadEventFrames(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                ' Configurable frames are matched against m_frames, so only frames
                                ' declared before this section are recorded.
                                Case "node_attributes", "node_attributes{"
                                    ReadNodeAttributes(ldfArray, fileLine, index, varContents)
                                    Exit Select
                                Case "schedule_tables", "schedule_tables{"
                                    ReadScheduleTable(ldfArray, fileLine, index, varContents)
                                    Exit Select
                            End Select
                        End If
                    End If
                Next
                Return True
            Catch e As Exception
                ' Re-raised as an IOException with the original as inner exception.
                ' LoadDescription catches it.
                Throw New IOException("IO ERROR Error reading LDF File", e)
            End Try
        End Function

        ''' <summary>
        ''' Parses blocks of the form `Name { LIN_protocol = "2.1"; configured_NAD = 0x01;
        ''' product_id = 0x1E, 0x1, 0; ... }`, one NodeAttribute per block. Tokens split on space,
        ''' tab and comma after ";" and ":" are removed, so the value of `key = value` is
        ''' varContents(2).
        ''' </summary>
        Private Sub ReadNodeAttributes(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            ' Declared outside the per-node loop, so a node block without its own LIN_protocol
            ' line keeps the previous node's value. Within a block it must come before
            ' n_as_timeout, n_cr_timeout and configurable_frames for those to be read.
            Dim Lin_Protocol As String = String.Empty
            ' On entry fileLine is the section header, which is not "}", so the first iteration
            ' reads the first node line.
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)

                    ' Each pass handles one node block. The loop ends when the line read after a
                    ' block is the section's closing "}".
                    While Not fileLine.Equals("}")
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(2) {}
                        separatorsCharArray(0) = " "c
                        separatorsCharArray(1) = ControlChars.Tab
                        separatorsCharArray(2) = ","c
                        varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)

                        Dim nodeAttr As New NodeAttribute()
                        ' "Slave1 {" and "Slave1{" both give Slave1, since "{" is either its own
                        ' token or stripped from the name.
                        nodeAttr.Name = varContents(0).Replace("{", String.Empty)

                        ' Reads entries until the node's own "}". The test at the top sees the
                        ' header line, so the Exit While below is what stops at the brace.
                        While Not fileLine.Equals("}")


                            index += 1
                            fileLine = ldfArray(index).Trim()
                            If fileLine.Length > 0 Then

                                fileLine = fileLine.Replace(";", String.Empty)
                                fileLine = fileLine.Replace(":", String.Empty)
                                lineContents = fileLine
                                separatorsCharArray(0) = " "c
                                separatorsCharArray(1) = ControlChars.Tab
                                separatorsCharArray(2) = ","c
                                varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                                ' Checked after the split so the closing brace is never dispatched
                                ' as an entry.
                                If fileLine.Equals("}") Then Exit While
                                Select Case varContents(0).ToLower()


                                    ' `LIN_protocol = "2.1"` gives "2.1" after the quotes are
                                    ' removed. The value decides which optional entries below are
                                    ' read.
                                    Case "lin_protocol"
                                        Lin_Protocol = varContents(2).Replace("""", String.Empty)
                                        nodeAttr.LinProtocol = Lin_Protocol
                                    Case "configured_nad"
                                        ' configured_NAD is decimal, or hexadecimal with the
                                        ' prefix: 10 and 0x0A both give NAD 10.
                                        varContents(2) = varContents(2).Replace("0x", "&H")
                                        varContents(2) = varContents(2).Replace("0X", "&H")

                                        Dim NAD As Integer = Int32.Parse(CStr(Val(varContents(2))))
                                        nodeAttr.INad = NAD

                                    Case "product_id"
                                        For k = 2 To varContents.Length - 1
                                            ' "0x" becomes "&H" so CInt reads it as hexadecimal:
                                            ' 0x1E gives "&H1E" and PID 30. (Val would read four
                                            ' hex digits from 0x8000 up as a negative number.)
                                            varContents(k) = varContents(k).Replace("0x", "&H")
                                            nodeAttr.PID.Add(CInt(varContents(k)))
                                        Next
                                        ' The variant is optional in the file: without it, variant 0.
                                        If nodeAttr.PID.Count = 2 Then nodeAttr.PID.Add(0)

                                    ' Stores the third token. For `response_error = ErrSig` that
                                    ' is ErrSig; a list after it is not kept.
                                    Case "response_error"
                                        nodeAttr.ResPerrSig = varContents(2)
                                    Case "n_as_timeout"
                                        ' Timeouts are stored only for 2.1 nodes. For 2.0 nodes
                                        ' these lines are read and ignored.
                                        If Lin_Protocol.Equals("2.1") Then
                                            nodeAttr.N_As_time = varContents(2)
                                        End If
                                    Case "n_cr_timeout"
                                        If Lin_Protocol.Equals("2.1") Then
                                            nodeAttr.N_Cr_Time = varContents(2)
                                        End If
                                    ' Reads the nested block up to its "}". In 2.1 each line is a
                                    ' bare frame name. In 2.0 a line is `name = id`, giving tokens
                                    ' name, = and id. Names not among the first iFRMcnt frames are
                                    ' skipped, and a name is added once per matching frame.
                                    Case "configurable_frames", "configurable_frames{"
                                        If Lin_Protocol.Equals("2.1") Then
                                            While Not fileLine.Equals("}")
                                                index += 1
                                                fileLine = ldfArray(index).Trim()
                                                If fileLine.Length > 0 Then

                                                    fileLine = fileLine.Replace(";", String.Empty)
                                                    fileLine = fileLine.Replace(":", String.Empty)
                                                    lineContents = fileLine
                                                    separatorsCharArray(0) = " "c
                                                    separatorsCharArray(1) = ControlChars.Tab
                                                    separatorsCharArray(2) = ","c
                                                    varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                                                    For frameIndex As Integer = 0 To iFRMcnt - 1
                                                        If m_frames(frameIndex).Name.Equals(varContents(0)) Then
                                                            nodeAttr.CfgFrame.Add(varContents(0))
                                                            nodeAttr.CFRMcnt += 1
                                                        End If
                                                    Next
                                                End If
                                            End While
                                        Else
                                            ' A node whose protocol is neither 2.0 nor 2.1 does
                                            ' not consume the nested block here.
                                            If Lin_Protocol.Equals("2.0") Then
                                                While Not fileLine.Equals("}")
                                                    index += 1
                                                    fileLine = ldfArray(index).Trim()
                                                    If fileLine.Length > 0 Then

                                                        fileLine = fileLine.Replace(";", String.Empty)
                                                        fileLine = fileLine.Replace(":", String.Empty)

                                                        lineContents = fileLine
                                                        separatorsCharArray(0) = " "c
                                                        separatorsCharArray(1) = ControlChars.Tab
                                                        separatorsCharArray(2) = ","c
                                                        varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                                                        For frameIndex As Integer = 0 To iFRMcnt - 1
                                                            If m_frames(frameIndex).Name.Equals(varContents(0)) Then
                                                                nodeAttr.CFRM.Add(varContents(0))
                                                                nodeAttr.CfgFrame.Add(varContents(0))
                                                                ' Keeps CfgFID parallel with CFRM: an entry without
                                                                ' "= id" stores "" so both lists keep the same
                                                                ' count.
                                                                nodeAttr.CfgFID.Add(If(varContents.Length > 2, varContents(2), ""))

                                                                If varContents.Length > 2 Then
                                                                    ' The id is copied back onto the shared Frame
                                                                    ' object, so the last node listing a frame decides
                                                                    ' its FMID.
                                                                    m_frames(frameIndex).FMID = varContents(2)
                                                                End If
                                                                nodeAttr.CFRMcnt += 1
                                                            End If
                                                        Next
                                                    End If
                                                End While
                                            End If
                                        End If
                                        ' Reads the line after the nested block's "}". When
                                        ' configurable_frames is the node's last entry, that line
                                        ' is the node's "}", which ends the entry loop. Any other
                                        ' entry on that line is not dispatched.
                                        index += 1
                                        fileLine = ldfArray(index).Trim()
                                        fileLine = fileLine.Replace(";", String.Empty)
                                        fileLine = fileLine.Replace(":", String.Empty)
                                        Exit Select
                                    Case Else
                                        'nothing  
                                End Select
                            End If
                        End While
                        ' The node is added even when no entries matched, so every block yields
                        ' one NodeAttribute.
                        m_nodeAttributes.Add(nodeAttr)
                        iNAnodCnt += 1
                        ' Reads the next node header or the section's closing "}". This line is
                        ' not tested for length, which relies on LoadDescription having removed
                        ' empty lines.
                        index += 1
                        fileLine = ldfArray(index).Trim()
                        fileLine = fileLine.Replace(";", String.Empty)
                        fileLine = fileLine.Replace(":", String.Empty)
                    End While
                End If
            End While
        End Sub

        ''' <summary>
        ''' Parses `TableName { Frame1 delay 10 ms; ... }` blocks into Schedule objects, with names
        ''' in Frames and delays in MaxT kept in step through SFcnt. Like the other readers, it
        ''' leaves index on the section's closing "}".
        ''' </summary>
        Private Sub ReadScheduleTable(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)

                    While Not fileLine.Equals("}")
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(2) {}
                        separatorsCharArray(0) = " "c
                        separatorsCharArray(1) = ControlChars.Tab
                        separatorsCharArray(2) = ","c
                        varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                        Dim table As New Schedule()
                        ' The "{" is removed whether it was joined to the name or split off as its
                        ' own token.
                        table.Name = varContents(0).Replace("{", String.Empty)

                        ' Reads entries until the table's own "}". Entries that pass the token
                        ' check below must have at least three tokens, or indexing varContents(2)
                        ' throws.
                        While Not fileLine.Equals("}")
                            index += 1
                            fileLine = ldfArray(index).Trim()
                            If fileLine.Length > 0 Then

                                fileLine = fileLine.Replace(";", String.Empty)
                                fileLine = fileLine.Replace(":", String.Empty)
                                lineContents = fileLine
                                separatorsCharArray(0) = " "c
                                separatorsCharArray(1) = ControlChars.Tab
                                separatorsCharArray(2) = ","c
                                varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                                If fileLine.Equals("}") Then Exit While
                                ' Only plain entries are stored: `Frame1 delay 10 ms;` gives
                                ' Frame1, delay, 10 and ms, so MaxT gets 10; a fractional delay
                                ' is rounded to whole ms. Entries with more than four tokens,
                                ' such as commands with brace arguments, are skipped.
                                If varContents.Length > 4 Then

                                Else
                                    table.Frames.Add(varContents(0))
                                    table.MaxT.Add(CInt(Val(varContents(2))))
                                    table.SFcnt += 1
                                End If
                            End If
                        End While
                        ' Tables are added even when empty, so iSCHcnt counts tables, not entries.
                        m_schedules.Add(table)
                        iSCHcnt += 1
                        index += 1
                        fileLine = ldfArray(index).Trim()
                        fileLine = fileLine.Replace(";", String.Empty)
                        fileLine = fileLine.Replace(":", String.Empty)
                        ' After a table, a "}" here is the section end. Leaving both loops with
                        ' index on it lets the dispatcher move past it.
                        If fileLine.Equals("}") Then Exit While
                    End While
                End If
            End While
        End Sub

        ''' <summary>
        ''' Steps index through the section to its closing "}" so the dispatcher resumes after it.
        ''' The split tokens only reach the caller through varContents.
        ''' </summary>
        Private Shared Sub ReadDiagnosticSignals(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    ' Commas are removed here instead of used as separators, so "Diag0, 8, 0"
                    ' would split as Diag0, 8 and 0.
                    fileLine = fileLine.Replace(",", String.Empty)
                    If fileLine.Equals("}") Then Exit While


                    Dim lineContents As String = fileLine
                    Dim separatorsCharArray As Char() = New Char(1) {}
                    separatorsCharArray(0) = " "c
                    separatorsCharArray(1) = ControlChars.Tab
                    varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                End If
            End While
        End Sub

        ''' <summary>
        ''' `Channel_name = "DB";` arrives as Channel_name, = and "DB" (";" was removed by the
        ''' caller). The quotes are removed and DB is stored. Any other token count is ignored.
        ''' </summary>
        Private Sub ReadChannelName(ByVal varContents As String())
            If varContents.Length = 3 Then
                varContents(2) = varContents(2).Replace("""", String.Empty)
                prjData.v("LIN_ChName") = varContents(2)
            End If
        End Sub

        ''' <summary>
        ''' Needs at least four tokens: `LIN_speed = 19.2 kbps` gives LIN_speed, =, 19.2 and kbps,
        ''' and 19.2 is stored as text. A value without a unit is not stored.
        ''' </summary>
        Private Sub ReadSpeed(ByVal varContents As String())
            If varContents.Length > 3 Then
                varContents(2) = varContents(2).Replace("""", String.Empty)
                prjData.v("LIN_Speed") = varContents(2)
            End If
        End Sub

        ''' <summary>
        ''' Only 2.0 and 2.1 are stored. Any other value leaves LIN_Language_Version as it was.
        ''' </summary>
        Private Sub ReadLanguageVersion(ByVal varContents As String())

            If varContents.Length = 3 Then
                varContents(2) = varContents(2).Replace("""", String.Empty)
                If varContents(2).Equals("2.0") Then
                    prjData.v("LIN_Language_Version") = "2.0"
                ElseIf varContents(2).Equals("2.1") Then
                    prjData.v("LIN_Language_Version") = "2.1"
                End If

            End If

        End Sub

        ''' <summary>
        ''' ReadEventFrames reads this value to choose its field layout, so the protocol line must
        ''' come before Event_triggered_frames in the file.
        ''' </summary>
        Private Sub ReadProtocolVersion(ByVal varContents As String())
            If varContents.Length = 3 Then
                varContents(2) = varContents(2).Replace("""", String.Empty)
                If varContents(2).Equals("2.0") Then
                    prjData.v("LIN_Protocol_Version") = "2.0"
                ElseIf varContents(2).Equals("2.1") Then
                    prjData.v("LIN_Protocol_Version") = "2.1"
                End If
            End If
        End Sub

        ''' <summary>
        ''' Handles `Master: CEM, 5 ms, 0.1 ms;` and `Slaves: S1, S2;`. With ":" removed and
        ''' splitting on space, tab and comma, the master line gives Master, CEM, 5, ms, 0.1 and ms.
        ''' Lines starting with anything else are skipped.
        ''' </summary>
        Private Sub ReadNodes(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    If fileLine.Equals("}") Then
                        Exit While
                    End If

                    Dim lineContents As String = fileLine
                    Dim separatorsCharArray As Char() = New Char(2) {}
                    separatorsCharArray(0) = " "c
                    separatorsCharArray(1) = ControlChars.Tab
                    separatorsCharArray(2) = ","c
                    varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)

                    ' Each slave becomes a Node and a numbered name key. The number continues from
                    ' iNODcnt, which the master line also advances.
                    If varContents(0).ToLower().Equals("slaves") Then
                        For i = 1 To varContents.Length - 1

                            Dim node As New Node()
                            node.Name = varContents(i)
                            m_nodes.Add(node)
                            ' With the Master line first, iNODcnt is already 1, so S1 and S2 get
                            ' LIN_Slave1_Name and LIN_Slave2_Name. With Slaves first, S1 takes
                            ' slot 0, and the master later overwrites it.
                            r.v("LIN_Slave" & iNODcnt & "_Name") = varContents(i)
                            iNODcnt += 1
                        Next
                    ElseIf varContents(0).ToLower().Equals("master") Then
                        Dim master As New Node()
                        Dim timeBaseRead As Boolean = False
                        master.Name = varContents(1)
                        ' The master's name is written to slot 0 of the slave name keys, whatever
                        ' the value of iNODcnt.
                        r.v("LIN_Slave0_Name") = master.Name
                        For i = 2 To varContents.Length - 1

                            ' Unit tokens are skipped. The first number becomes the time base: 5
                            ' in the example above.
                            If varContents(i).ToLower().Equals("ms") Then
                            ElseIf timeBaseRead = False Then
                                r.v("LIN_M_TBase") = varContents(i)
                                timeBaseRead = True
                            Else
                                ' Every number after the time base is written here, so with extra
                                ' values the last one wins. In the example it is 0.1.
                                r.v("LIN_M_Jitter") = varContents(i)
                            End If
                        Next
                        m_nodes.Add(master)
                        iNODcnt += 1
                    End If
                End If
            End While
        End Sub

        ''' <summary>
        ''' Parses `Name: size, init, publisher, subscribers...;` into Signal objects. For `Sig1: 8,
        ''' 0, N1, N2` the tokens are Sig1, 8, 0, N1 and N2, giving Size 8, Val "0", Pub N1 and Subs
        ''' N2. A hex value such as 0x1F is already rewritten to 31 before the split.
        ''' </summary>
        Private Sub ReadSignals(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    If fileLine.Equals("}") Then Exit While
                    ' Hexadecimal values become decimal text, which the code generator reads.
                    fileLine = Regex.Replace(fileLine, "\b0[xX][0-9A-Fa-f]+\b", Function(m) CStr(Convert.ToInt64(m.Value, 16)))

                    Dim lineContents As String = fileLine
                    Dim separatorsCharArray As Char() = New Char(2) {}
                    separatorsCharArray(0) = ","c
                    separatorsCharArray(1) = ControlChars.Tab
                    separatorsCharArray(2) = " "c
                    ' Comma, tab and space all split, so an array value `{0, 0}` arrives as the
                    ' separate tokens "{0" and "0}".
                    varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)

                    Dim sig As New Signal()
                    sig.Name = varContents(0)
                    ' A non-numeric size throws, and the whole load fails through
                    ' FillLDFParameters' handler.
                    sig.Size = Int32.Parse(varContents(1))
                    sig.Pub = String.Empty
                    sig.Type = STC.Data
                    sig.SScnt = 0
                    Dim index1 As Integer = 0                               'the varContents[ ] index
                    Dim index2 As Integer                               'temp value indexer
                    Dim x As Integer                                    'used to hold temp value from TryParse
                    'add the signal

                    'if we have the special cases e.g. { }
                    If varContents.Length > 4 Then


                        ' Array initial value: for `Sig2: 16, {0, 0}, N1, N2` the tokens "{0" and
                        ' "0}" give Val "0,0", and the publisher is read from index 4.
                        If varContents(2).StartsWith("{") Then
                            'we could do this without the { as a special case, but I want to be able
                            'to handle multiple values in the numeric values if we need to in the 
                            'future.
                            index2 = 2
                            sig.Type = STC.DataListed
                            varContents(index2) = varContents(index2).Replace("{", String.Empty)
                            ' then check the values
                            ' while we dont have a final } loop
                            While Not varContents(index2).EndsWith("}")
                                ' Elements that do not parse as Int32 are left out of Val, but the
                                ' scan still moves past them. The element carrying the "}" is
                                ' appended without this check.
                                If Int32.TryParse(varContents(index2), x) = True Then

                                    sig.Val = sig.Val & varContents(index2) & ","
                                End If
                                index2 += 1
                            End While
                            ' The element with the closing brace ends the list; a single-element
                            ' value "{1}" skips the loop and gives Val "1".
                            varContents(index2) = varContents(index2).Replace("}", String.Empty)
                            ' add the last value
                            sig.Val = sig.Val & varContents(index2)
                            ' Publisher and subscribers start right after the token that closed
                            ' the array.
                            index1 = index2 + 1
                        Else
                            ' More than four tokens with a scalar value means a publisher and at
                            ' least one subscriber follow from index 3.
                            varContents(2) = varContents(2).Replace("}", String.Empty)
                            varContents(2) = varContents(2).Replace("{", String.Empty)
                            ' if we have text here
                            sig.Val = varContents(2)
                            sig.Type = STC.Data
                            index1 = 3
                        End If
                    Else
                        ' Four tokens or fewer: name, size, value and at most a publisher. A line
                        ' with fewer than three tokens throws on varContents(2).
                        varContents(2) = varContents(2).Replace("}", String.Empty)
                        varContents(2) = varContents(2).Replace("{", String.Empty)
                        ' if we have text here
                        sig.Val = varContents(2)
                        sig.Type = STC.Data
                        index1 = 3
                    End If
                    ' The first remaining token is the publisher, and every later one is a
                    ' subscriber, with SScnt kept equal to Subs.Count.
                    While index1 < varContents.Length
                        If sig.Pub.Equals(String.Empty) Then
                            sig.Pub = varContents(index1)
                        Else
                            sig.Subs.Add(varContents(index1))
                            sig.SScnt += 1

                        End If
                        index1 += 1
                    End While

                    ' The counter rises with each Add because ReadFrames bounds its signal search
                    ' by iSIGcnt.
                    iSIGcnt += 1
                    m_signals.Add(sig)
                End If
            End While
        End Sub

        ''' <summary>
        ''' Steps index through the section to its closing "}" so the dispatcher resumes after it.
        ''' Commas are removed before the split, as in ReadDiagnosticSignals.
        ''' </summary>
        Private Shared Sub ReadDynamicFrames(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    fileLine = fileLine.Replace(",", String.Empty)
                    If fileLine.Equals("}") Then Exit While
                    Dim lineContents As String = fileLine
                    Dim separatorsCharArray As Char() = New Char(1) {}
                    separatorsCharArray(0) = ControlChars.Tab
                    separatorsCharArray(1) = " "c
                    varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                End If
            End While
        End Sub

        ''' <summary>
        ''' Each line `SF1: F1, F2;` becomes one frame named SF1 with F1 and F2 in EVNs and EVNcnt
        ''' 2. Publisher, ID and size are not set here.
        ''' </summary>
        Private Sub ReadSporadicFrames(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    If fileLine.Equals("}") Then Exit While

                    While Not fileLine.Equals("}")
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(2) {}
                        separatorsCharArray(0) = " "c
                        separatorsCharArray(1) = ControlChars.Tab
                        separatorsCharArray(2) = ","c
                        varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                        Dim frm As New Frame()
                        frm.Name = varContents(0)
                        frm.Type = "SPRDC"
                        frm.EVNcnt = 0
                        ' Every token after the name is a listed frame. A line with only a name
                        ' gives an empty list.
                        For x = 1 To varContents.Length - 1
                            frm.EVNs.Add(varContents(x))

                            frm.EVNcnt += 1
                        Next
                        m_frames.Add(frm)
                        iFRMcnt += 1
                        iSPRcnt += 1
                        ' Reads the next entry or the section's "}". The inner loop then ends, and
                        ' so does the outer one, leaving index on that brace.
                        index += 1
                        fileLine = ldfArray(index).Trim()
                        fileLine = fileLine.Replace(";", String.Empty)
                        fileLine = fileLine.Replace(":", String.Empty)
                    End While
                End If
            End While
        End Sub

        ''' <summary>
        ''' Parses unconditional frames: a header `Frame1: 0x10, Master, 2 {`, then `SignalName,
        ''' offset;` lines, then "}". Each frame takes its signals' subscribers from m_signals, so
        ''' Signals must be read first.
        ''' </summary>
        Private Sub ReadFrames(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())

            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    If fileLine.Equals("}") Then Exit While

                    While Not fileLine.Equals("}")
                        ' Only lines ending in "{" start a frame. Other lines are stepped over by
                        ' the read at the bottom of this loop.
                        If fileLine.EndsWith("{") Then
#Region "Frame declare"

                            Dim frm As New Frame()
                            ' A "{" written against the last field is split off as its own token.
                            Dim lineContents As String = fileLine.Replace("{", " {")
                            ' Splitting on ":" as well as space, tab and comma gives Frame1, 0x10,
                            ' Master, 2 and "{" for the example header.
                            Dim separatorsCharArray As Char() = New Char(3) {}
                            separatorsCharArray(0) = ":"c
                            separatorsCharArray(1) = " "c
                            separatorsCharArray(2) = ControlChars.Tab
                            separatorsCharArray(3) = ","c
                            varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)
                            frm.Name = varContents(0)                           'the frame name
                            ' Only the lowercase "0x" prefix is turned into "&H" for Val. "0x10"
                            ' gives FID 16; a decimal "16" gives the same.
                            frm.FID = Int32.Parse(CStr(Val(varContents(1).Replace("0x", "&H"))))    'assign the id to the array
                            frm.Pub = varContents(2)                            'publisher 
                            ' Five tokens means an explicit size before "{". Four tokens (name,
                            ' id, publisher, "{") means the size comes from the ID.
                            If varContents.Length > 4 Then
                                'we have an explicite size in the frame. (LIN 2.0)
                                frm.Size = Int32.Parse(varContents(3))
                            Else
                                'implicite size in frame. (LIN 2.1)
                                If frm.FID < 32 Then
                                    ' IDs 0 to 31 get 2 bytes, 32 to 47 get 4 and 48 to 63 get 8;
                                    ' for example, FID 40 gives 4. An ID of 64 or more leaves Size
                                    ' unassigned here.
                                    frm.Size = 2                    'assign 2 bytes to the frame size
                                ElseIf frm.FID < 48 Then
                                    frm.Size = 4                    'assign 4 bytes to the frame size
                                ElseIf frm.FID < 64 Then
                                    frm.Size = 8                    'assign 8 bytes to the frame size
                                End If
                            End If
                            frm.Type = "UNCD"                                   'frame type (ln21)
                            frm.FScnt = 0                                       'signal count
                            frm.Scnt = 0                                        'signal count?
#End Region

                            ' Each line up to the frame's "}" names one signal and its bit offset.
                            ' Signals and SigOff stay parallel, and FScnt counts them.
                            While Not fileLine.Equals("}")
                                index += 1
                                fileLine = ldfArray(index).Trim()
                                If fileLine.Length > 0 Then

                                    fileLine = fileLine.Replace(";", String.Empty)
                                    If fileLine.Equals("}") Then
                                        Exit While
                                    End If
                                    Dim lineContentsFrame As String = fileLine
                                    Dim separatorsCharArrayFrame As Char() = New Char(2) {}
                                    separatorsCharArrayFrame(0) = ":"c
                                    separatorsCharArrayFrame(1) = ControlChars.Tab
                                    separatorsCharArrayFrame(2) = ","c
                                    ' Space is not a separator here, so "Sig1, 0" gives "Sig1" and
                                    ' " 0". Int32.Parse accepts the surrounding blank by default.
                                    varContents = lineContentsFrame.Split(separatorsCharArrayFrame, StringSplitOptions.RemoveEmptyEntries)
                                    frm.Signals.Add(varContents(0))
                                    frm.SigOff.Add(Int32.Parse(varContents(1)))
                                    'Add the signals to the frame
                                    'clean up the frame signals
                                    frm.FScnt += 1
                                    ' Merges the subscribers of the matching signal into frm.Subs
                                    ' without duplicates. If Sig1 has N1 and N2 and Sig2 has N2
                                    ' and N3, the frame ends with N1, N2 and N3, and Scnt 3.
                                    For i = 0 To iSIGcnt - 1
                                        If m_signals(i).Name.Equals(frm.Signals(frm.FScnt - 1)) Then

                                            If m_signals(i).SScnt > 0 Then
                                                For p = 0 To m_signals(i).SScnt - 1
                                                    Dim alreadyListed As Boolean = False
                                                    For f = 0 To frm.Scnt - 1
                                                        If frm.Subs(f).Equals(m_signals(i).Subs(p)) Then
                                                            alreadyListed = True
                                                        End If
                                                    Next
                                                    If Not alreadyListed Then
                                                        frm.Subs.Add(m_signals(i).Subs(p))
                                                        frm.Scnt += 1
                                                    End If
                                                Next
                                            End If
                                        End If
                                    Next
                                End If
                            End While
                            ' The frame is added after its "}", so ReadNodeAttributes later finds
                            ' it by name among the first iFRMcnt entries.
                            m_frames.Add(frm)
                            iFRMcnt += 1
                        End If
                        ' Reads the next frame header or the section's closing "}". Stopping on
                        ' that brace leaves index where the dispatcher expects it.
                        index += 1
                        fileLine = ldfArray(index).Trim()
                        fileLine = fileLine.Replace(";", String.Empty)
                    End While

                End If
            End While
        End Sub

        ''' <summary>
        ''' Parses event-triggered frames, choosing the layout by the stored protocol version. In
        ''' 2.1, `EF1: Coll, 0x3A, F1, F2` gives CRSLvr Coll, FID 58, Size 8 and EVNs F1 and F2. In
        ''' 2.0 the ID is the second token. With neither version stored, only Name and an empty Pub
        ''' are set.
        ''' </summary>
        Private Sub ReadEventFrames(ByVal ldfArray As String(), ByRef fileLine As String, ByRef index As Integer, ByRef varContents As String())
            While Not fileLine.Equals("}")
                index += 1
                fileLine = ldfArray(index).Trim()
                If fileLine.Length > 0 Then

                    fileLine = fileLine.Replace(";", String.Empty)
                    fileLine = fileLine.Replace(":", String.Empty)
                    If fileLine.Equals("}") Then
                        Exit While
                    End If
                    While Not fileLine.Equals("}")
                        Dim lineContents As String = fileLine
                        Dim separatorsCharArray As Char() = New Char(2) {}
                        separatorsCharArray(0) = " "c
                        separatorsCharArray(1) = ControlChars.Tab
                        separatorsCharArray(2) = ","c
                        varContents = lineContents.Split(separatorsCharArray, StringSplitOptions.RemoveEmptyEntries)

                        Dim frm As New Frame()
                        frm.Name = varContents(0)
                        frm.Pub = String.Empty
                        ' Reads the version that ReadProtocolVersion stored, so the protocol line
                        ' must precede this section in the file.
                        If r.v("LIN_Protocol_Version").Equals("2.1") Then
                            frm.CRSLvr = varContents(1)

                            ' "0x" becomes "&H" so Val reads a hexadecimal ID, as for product ids.
                            frm.FID = Int32.Parse(CStr(Val(varContents(2).Replace("0x", "&H"))))
                            ' The same ID-to-size ranges as ReadFrames: FID 58 falls in 48 to 63
                            ' and gets 8 bytes.
                            If frm.FID < 32 Then
                                frm.Size = 2
                            ElseIf frm.FID < 48 Then
                                frm.Size = 4
                            ElseIf frm.FID < 64 Then
                                frm.Size = 8
                            End If
                            frm.Type = "EVNT"
                            frm.EVNcnt = 0
                            ' Tokens after the ID are the associated frames, kept in EVNs with
                            ' EVNcnt counting them.
                            For x = 3 To varContents.Length - 1
                                frm.EVNs.Add(varContents(x))

                                frm.EVNcnt += 1
                            Next
                        ElseIf r.v("LIN_Protocol_Version").Equals("2.0") Then
                            frm.FID = Int32.Parse(CStr(Val(varContents(1).Replace("0x", "&H"))))
                            If frm.FID < 32 Then
                                frm.Size = 2
                            ElseIf frm.FID < 48 Then
                                frm.Size = 4
                            ElseIf frm.FID < 64 Then
                                frm.Size = 8
                            End If
                            frm.Type = "EVNT"
                            frm.EVNcnt = 0
                            For x = 2 To varContents.Length - 1
                                frm.EVNs.Add(varContents(x))

                                frm.EVNcnt += 1
                            Next
                        End If
                        ' Added to the shared frame list and counted in both iFRMcnt and iEVNcnt.
                        ' It is then followed by a read of the next entry or the section's "}".
                        m_frames.Add(frm)
                        iFRMcnt += 1
                        iEVNcnt += 1
                        index += 1
                        fileLine = ldfArray(index).Trim()
                        fileLine = fileLine.Replace(";", String.Empty)
                        fileLine = fileLine.Replace(":", String.Empty)
                    End While
                End If
            End While
        End Sub

    End Class
End Namespace
