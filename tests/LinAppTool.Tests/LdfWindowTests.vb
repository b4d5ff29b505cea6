''' <summary>
''' The LDF Configuration window, opened by the main window's button for a chosen device, driven
''' through its own handlers tab by tab.
''' </summary>
Public Class LdfWindowTests
    Implements IDisposable

    ''' <summary>
    ''' The main window, shown with XC836 chosen. It owns the LDF window, and its pControl.r.v store
    ''' holds every setting the tests read and write by name.
    ''' </summary>
    Private ReadOnly main As frmLinAppTool
    ''' <summary>
    ''' The one LIN_Configuration form the main window owns after btnConfigLDF is clicked; every
    ''' helper below finds its controls by name through Ctl.
    ''' </summary>
    Private ReadOnly w As LIN_Configuration

    Public Sub New()
        main = MainForm("XC836")
        ' InitVarValues of the ECU window sets this; until that lands the test sets it likewise.
        main.pControl.r.v("ECU_USE_Init") = 1
        ' The click runs inside Run, so any message box it raises is answered rather than blocking
        ' the constructor.
        Run(Sub() Ctl(Of Button)(main, "btnConfigLDF").PerformClick())
        ' Single throws unless the click left exactly one LDF window owned by main, so every test
        ' starts from one fresh window.
        w = main.OwnedForms.OfType(Of LIN_Configuration)().Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the LDF window goes through Run because closing may raise a box; main closes
        ' last, since it owns w.
        Run(Sub() w.Close())
        main.Close()
    End Sub

    Private Function V(ByVal name As String) As String
        ' Settings come back as text, so a value stored as the number 1 reads as "1" and
        ' assertions compare strings throughout.
        Return CStr(main.pControl.r.v(name))
    End Function

    Private Sub SetV(ByVal name As String, ByVal value As Object)
        ' Writes straight into the store without any window handler, so the window sees the value
        ' only when a later handler reads it.
        main.pControl.r.v(name) = value
    End Sub

    ''' <summary>Types text into a box and presses Enter, through the box's KeyPress handler.</summary>
    Private Function Enter(ByVal box As String, ByVal text As String, ByVal handler As String) As List(Of String)
        Dim tb = Ctl(Of TextBox)(w, box)
        ' Setting Text does not raise KeyPress, so the handler is called by reflection with
        ' ChrW(13), the Enter key, as if typed; the returned list holds the text of each box the
        ' handler raised.
        tb.Text = text
        Return Run(Sub() Invoke(w, handler, tb, New KeyPressEventArgs(ChrW(13))))
    End Function

    Private Function Click(ByVal button As String) As List(Of String)
        ' Returns the text of each message box the click raised, in order, so a test can assert
        ' that an action was refused or passed silently.
        Return Run(Sub() Ctl(Of Button)(w, button).PerformClick())
    End Function

    Private Function Pick(ByVal control As String, ByVal item As Object) As List(Of String)
        ' ListControl has no Items, so the list is reached late-bound; this serves both ListBox
        ' and ComboBox. IndexOf matches by Equals, so a boxed Integer 4 does not find a Short 4,
        ' which is why sizes are picked as CShort(4); an item not in the list gives -1, which
        ' clears the selection.
        Return Run(Sub() Ctl(Of ListControl)(w, control).SelectedIndex = CType(Member(w, control), Object).Items.IndexOf(item))
    End Function

    Private Sub ShowTab(ByVal name As String)
        ' Changing the selected tab may run the window's handlers, so it is done inside Run like
        ' every other action.
        Run(Sub() Ctl(Of TabControl)(w, "tabLDF").SelectedTab = Ctl(Of TabPage)(w, name))
    End Sub

    Private Function Load(ByVal file As String, Optional ByVal node As String = "") As List(Of String)
        ' The user option is chosen first so that btnLldf loads a file of the user's choosing; the
        ' file dialog it opens is then given the name passed to Run.
        Run(Sub() Ctl(Of RadioButton)(w, "optLuser").Checked = True)
        ' The ECU window names the node this program runs on.
        If node <> "" Then SetV("LIN_LIf0Nn", node)
        ' GetFullPath resolves Data/file against the current directory, so the test files must be
        ' found under the test run's working folder.
        Return Run(Sub() Ctl(Of Button)(w, "btnLldf").PerformClick(), Path.GetFullPath("Data/" & file))
    End Function

    ''' <summary>Two slaves, and two signals published by the master: Sig1 of 8 bits, Sig2 of 4.</summary>
    Private Sub BuildCluster()
        ' Each add on the Node tab adds one slave, and the master is counted too, so two adds give
        ' a Node_Cnt of 3.
        ShowTab("Node")
        Click("btnLaddn")
        Click("btnLaddn")
        ShowTab("Signal")
        ' Each add leaves the new signal selected, so the following Pick sets that signal's size:
        ' 8 for the first and 4 for the second.
        Click("btnLsiglsta")
        Pick("cboLssigsize", "8")
        Click("btnLsiglsta")
        Pick("cboLssigsize", "4")
    End Sub

    <Theory>
    <InlineData("lin21.ldf", "Door", "2.1|19.2|Body21|Gateway|5|0.1|10|30|34|3|16|8",
                "DoorFrm:16:UNCD:2 SeatFrm:33:UNCD:4 LampFrm:48:UNCD:1 SporLamp:0:SPRDC:LampFrm EvtBody:58:EVNT:DoorFrm,SeatFrm",
                "Door:2.1:DoorFrm,LampFrm Seat:2.1:", "Normal:DoorFrm,SeatFrm,EvtBody Resolver:DoorFrm,SeatFrm")>
    <InlineData("lin20.ldf", "Mirror", "2.0|9.6|Body20|Ctl|10|0.2|5|16|17|18|5|0",
                "MirrorFrm:5:UNCD:1 CmdFrm:6:UNCD:1 SporCmd:0:SPRDC:CmdFrm EvtMirror:59:EVNT:MirrorFrm",
                "Mirror:2.0:MirrorFrm,CmdFrm", "Main:MirrorFrm,CmdFrm")>
    Public Sub SelectLdfLoadsTheFile(ByVal file As String, ByVal node As String, ByVal settings As String,
                                     ByVal frames As String, ByVal attributes As String, ByVal schedules As String)
        ' A good file raises exactly one box, the success message; the node, when given, is set
        ' before the load so that the node-dependent settings refer to it.
        Assert.Equal({"LDF Loaded Successfully !"}, Load(file, node))
        ' The twelve keys are joined in this fixed order, so each row's settings string lists the
        ' expected values in the same order.
        Assert.Equal(settings, String.Join("|", {"LIN_Protocol_Version", "LIN_Speed", "LIN_ChName", "LIN_Slave0_Name", "LIN_M_TBase",
            "LIN_M_Jitter", "LIN_LIf0NAD", "LIN_supplierID", "LIN_functionID", "LIN_variantID", "LIN_LIf0REF", "LIN_LIf0REFbl"}.Select(AddressOf V)))
        Assert.Equal(V("LIN_Speed"), Ctl(Of TextBox)(w, "txtLspeed").Text)
        Dim ldf = main.pControl.Ldf
        ' Each frame is written as name:FID:type:tail, where the tail is the size for UNCD frames
        ' and otherwise the comma-joined EVNs list, for example SporLamp:0:SPRDC:LampFrm.
        Assert.Equal(frames, String.Join(" ", ldf.Frames.Select(Function(f) f.Name & ":" & f.FID & ":" & f.Type & ":" &
            If(f.Type = "UNCD", CStr(f.Size), String.Join(",", f.EVNs)))))
        ' A node with no configurable frames ends in a bare colon, as in Seat:2.1: in the first
        ' row.
        Assert.Equal(attributes, String.Join(" ", ldf.NodeAttributes.Select(Function(a) a.Name & ":" & a.LinProtocol & ":" & String.Join(",", a.CfgFrame))))
        Assert.Equal(schedules, String.Join(" ", ldf.Schedules.Select(Function(s) s.Name & ":" & String.Join(",", s.Frames))))
    End Sub

    <Fact>
    Public Sub RejectedLdfIsNotLoaded()
        ' A good file is loaded first so that the later failure can be seen to leave its five
        ' frames in place.
        Assert.True(main.pControl.LoadLDFFile("Data/lin21.ldf"))
        ' The bad file raises two boxes: the version refusal, then the generic failure message.
        Dim said = Load("bad.ldf")
        Assert.Equal(2, said.Count)
        Assert.StartsWith("This Language/Protocol version is not supported.", said(0))
        Assert.Equal("LDF Loading Unsuccessful !", said(1))
        Assert.Equal(5, main.pControl.Ldf.Frames.Count)
        ' loaded starts True, so the assertion below shows that LoadDescription itself returned
        ' False.
        Dim loaded As Boolean = True
        ' A fresh LDF sharing the same store raises only the one version box when the file is
        ' loaded directly, without the window's generic failure message.
        Assert.Single(Run(Sub() loaded = New LDF With {.r = main.pControl.r}.LoadDescription("Data/bad.ldf")))
        Assert.False(loaded)
    End Sub

    <Fact>
    Public Sub CreateLdfTakesTheGeneralSettings()
        ' optLuser is checked first so that checking optLdave is a real change and its handler
        ' runs.
        Run(Sub() Ctl(Of RadioButton)(w, "optLuser").Checked = True)
        Dim said = Run(Sub() Ctl(Of RadioButton)(w, "optLdave").Checked = True)
        Assert.Single(said)
        Assert.Equal("1", V("LIN_GEN_LDF"))
        Enter("txtLmaster", "Body", "General_TextBox_keyPres")
        Enter("txtLMtb", "10", "General_TextBox_keyPres")
        Enter("txtLMjtr", "0.5", "General_TextBox_keyPres")
        Enter("txtLspeed", "9.6", "General_TextBox_keyPres")
        Enter("txtChName", "Chan", "General_TextBox_keyPres")
        ' Picking the protocol version 2.0 also sets the language version, so both read 2.0 below.
        Pick("cboLPver", "2.0")
        Assert.Equal("Body|10|0.5|9.6|Chan|2.0|2.0", String.Join("|", {"LIN_Slave0_Name", "LIN_M_TBase", "LIN_M_Jitter", "LIN_Speed", "LIN_ChName",
            "LIN_Protocol_Version", "LIN_Language_Version"}.Select(AddressOf V)))
        ' Picking the language version 2.1 sets the protocol version to 2.1 as well, and the
        ' master name typed earlier is kept.
        Pick("cboLlang", "2.1")
        Assert.Equal("2.1|2.1", V("LIN_Protocol_Version") & "|" & V("LIN_Language_Version"))
        Assert.Equal("Body", Ctl(Of TextBox)(w, "txtLmaster").Text)
    End Sub

    <Fact>
    Public Sub NodeTabAddsEditsAndDeletesSlaves()
        ShowTab("Node")
        Click("btnLaddn")
        Click("btnLaddn")
        Assert.Equal("3", V("Node_Cnt"))
        ' The last slave added stays selected, so these edits all land in the LIN_Slave2_ keys.
        Enter("txtLnode", "Door", "Node_TextBox_keyPres")
        Pick("cboLPver1", "2.0")
        Enter("txtLsid", "30", "Node_TextBox_keyPres")
        Enter("txtLfid", "34", "Node_TextBox_keyPres")
        Enter("txtLvid", "3", "Node_TextBox_keyPres")
        Enter("txtLnad", "9", "Node_TextBox_keyPres")
        Enter("txtLp2min", "60", "Node_TextBox_keyPres")
        Enter("txtLstmin", "5", "Node_TextBox_keyPres")
        Enter("txtLN_As", "900", "Node_TextBox_keyPres")
        Enter("txtLN_Cr", "800", "Node_TextBox_keyPres")
        Assert.Equal("Door|2.0|30|34|3|9|60|5|900|800", String.Join("|", {"Name", "Protocol_Version", "SID", "FID", "VID", "NAD", "P2_21", "ST", "N_As", "N_Cr"}.
            Select(Function(k) V("LIN_Slave2_" & k))))
        ' An address already held by another node is refused with one box.
        Assert.Equal({"The Node Address already exist, Enter a different Address"}, Enter("txtLnad", "1", "Node_TextBox_keyPres"))
        Pick("lstLnslvs", "Slave1")
        ' Deleting Slave1 moves Door's data down into the LIN_Slave1_ keys and drops the count to
        ' 2; the master never appears in the slave list.
        Click("btnLdeln")
        Assert.Equal("2|Door|9", V("Node_Cnt") & "|" & V("LIN_Slave1_Name") & "|" & V("LIN_Slave1_NAD"))
        Assert.Equal({"Door"}, Ctl(Of ListBox)(w, "lstLnslvs").Items.Cast(Of Object)())
    End Sub

    <Fact>
    Public Sub SignalTabAddsEditsAndDeletesSignals()
        BuildCluster()
        ' Selecting the first signal routes the edits below into the LIN_Sig1_ keys; Type 0 marks
        ' a scalar value.
        Pick("lstLssiglst", "Signal1")
        Enter("txtLssigname", "Speed", "Signal_TextBox_keyPres")
        Enter("txtLsint", "200", "Signal_TextBox_keyPres")
        Pick("cboLspub", "Slave1")
        Run(Sub() Ctl(Of CheckBox)(w, "chk2").Checked = True)
        Assert.Equal("Speed|0|8|200|Slave1|True", String.Join("|", {"Name", "Type", "Size", "ByteVal", "Pub", "Sub2"}.Select(Function(k) V("LIN_Sig1_" & k))))
        ' A renamed node stays the publisher of its signals.
        ShowTab("Node")
        Pick("lstLnslvs", "Slave1")
        Enter("txtLnode", "Door", "Node_TextBox_keyPres")
        Assert.Equal("Door", V("LIN_Sig1_Pub"))
        ShowTab("Signal")
        ' The byte-array option switches Type to 1, and a size of 16 bits takes two byte values
        ' given in braces.
        Run(Sub() Ctl(Of RadioButton)(w, "optLssigBA").Checked = True)
        Pick("cboLssigsize", "16")
        Enter("txtLsint", "{7,9}", "Signal_TextBox_keyPres")
        Assert.Equal("1|16|7,9", V("LIN_Sig1_Type") & "|" & V("LIN_Sig1_Size") & "|" & V("LIN_Sig1_ByteVal"))
        ' Missing entries are 0.
        Enter("txtLsint", "{5}", "Signal_TextBox_keyPres")
        Assert.Equal("5,0", V("LIN_Sig1_ByteVal"))
        ' A rejected entry leaves the window taking the next one.
        Assert.Equal({"Value should be less than 256"}, Enter("txtLsint", "{300,1}", "Signal_TextBox_keyPres"))
        Enter("txtLsint", "{1,2}", "Signal_TextBox_keyPres")
        Assert.Equal("1,2", V("LIN_Sig1_ByteVal"))
        ' Deleting Signal1 moves Signal2 into the LIN_Sig1_ keys and drops LIN_SigCnt to 1.
        Click("btnLsiglstd")
        Assert.Equal("1|Signal2", V("LIN_SigCnt") & "|" & V("LIN_Sig1_Name"))
    End Sub

    <Fact>
    Public Sub AttributesTabSetsResponseErrorAndFaultStates()
        BuildCluster()
        ShowTab("Attributes")
        ' The response-error signal and fault states are stored against the slave picked here.
        Pick("lstNodeLst", "Slave1")
        Pick("cboRspErr", "Signal2")
        Assert.Equal("Signal2", V("LIN_Slave1_RspErr"))
        Pick("lstSigLst", "Signal1")
        ' Fault states are stored as each name wrapped in # and joined, with a separate count, so
        ' two adds give #Signal1##Signal2# and 2.
        Click("btnFltStAdd")
        Pick("lstSigLst", "Signal2")
        Click("btnFltStAdd")
        Assert.Equal("#Signal1##Signal2#|2", V("LIN_Slave1_FltSt") & "|" & V("LIN_Slave1_FltStCnt"))
        Pick("lstFltSt", "Signal2")
        Click("btnFltStDel")
        Assert.Equal("#Signal1#|1", V("LIN_Slave1_FltSt") & "|" & V("LIN_Slave1_FltStCnt"))
        ' A deleted signal leaves the slaves' fault-state lists.
        ShowTab("Signal")
        Pick("lstLssiglst", "Signal1")
        ' Deleting a signal on the Signal tab also removes it from every slave's fault-state list
        ' and count.
        Click("btnLsiglstd")
        Assert.Equal("|0", V("LIN_Slave1_FltSt") & "|" & V("LIN_Slave1_FltStCnt"))
    End Sub

    <Fact>
    Public Sub FaultStateTakesASignalNamedLikePartOfAnother()
        BuildCluster()
        Pick("lstLssiglst", "Signal2")
        ' Renaming Signal2 to Signal makes it a prefix of Signal1; because names are stored
        ' wrapped in #, the add below raises no duplicate box and stores both.
        Enter("txtLssigname", "Signal", "Signal_TextBox_keyPres")
        ShowTab("Attributes")
        Pick("lstNodeLst", "Slave1")
        Pick("lstSigLst", "Signal1")
        Click("btnFltStAdd")
        Pick("lstSigLst", "Signal")
        Assert.Empty(Click("btnFltStAdd"))
        Assert.Equal("#Signal1##Signal#|2", V("LIN_Slave1_FltSt") & "|" & V("LIN_Slave1_FltStCnt"))
    End Sub

    <Fact>
    Public Sub ClearedResponseErrorSignalClearsItsFrame()
        BuildCluster()
        ShowTab("Frame")
        Click("btnFrmAdd")
        ' The frame gets ID 16 and carries Signal2, so making Signal2 the response-error signal
        ' can point LIN_LIf0REF at that ID.
        Enter("txtID", "16", "Frame_TextBox_keyPres")
        Pick("lstSignal", "Signal2")
        Click("btnSignalAdd")
        ' Sets the node this program runs on to Slave1, so Slave1's response-error choice drives
        ' the LIN_LIf0REF setting.
        SetV("LIN_LIf0Nn", "Slave1")
        ShowTab("Attributes")
        Pick("lstNodeLst", "Slave1")
        Pick("cboRspErr", "Signal2")
        Assert.Equal("16", V("LIN_LIf0REF"))
        ' An empty choice clears the response-error signal, and the frame ID falls back to 0.
        Pick("cboRspErr", "")
        Assert.Equal("0", V("LIN_LIf0REF"))
    End Sub

    <Fact>
    Public Sub FrameTabBuildsFramesOfEachType()
        BuildCluster()
        ShowTab("Frame")
        Click("btnFrmAdd")
        Enter("txtFrameName", "Status", "Frame_TextBox_keyPres")
        ' The ID sets the default size: 5 gives 2 bytes (stored 1), 50 gives 8 (stored 7).
        Enter("txtID", "5", "Frame_TextBox_keyPres")
        Assert.Equal("1", V("LIN_Frame1_Size"))
        Enter("txtID", "50", "Frame_TextBox_keyPres")
        Assert.Equal("7", V("LIN_Frame1_Size"))
        ' An ID in hex is taken too.
        Enter("txtID", "0x10", "Frame_TextBox_keyPres")
        Enter("txt_msgid", "0x0020", "Frame_TextBox_keyPres")
        Pick("cbo_size", CShort(4))
        Enter("txtMinft", "20", "Frame_TextBox_keyPres")
        Enter("txtMaxft", "50", "Frame_TextBox_keyPres")
        ' After an error the page still takes the next edit.
        Assert.Equal({"Error - Frame"}, Enter("txtMinft", "40000", "Frame_TextBox_keyPres"))
        Assert.Equal({LIN_Configuration.TIMEBASE_ERROR}, Enter("txtMinft", "12", "Frame_TextBox_keyPres"))
        ' A master time base of 0 is refused while frames exist.
        Assert.Equal({"The value of Master Time Base must be greater than 0"}, Enter("txtLMtb", "0", "General_TextBox_keyPres"))
        ' The refused time base of 0 leaves the earlier value of 5 in place.
        Assert.Equal("5", V("LIN_M_TBase"))
        Pick("lstSignal", "Signal1")
        Click("btnSignalAdd")
        Assert.Equal("Status|16|32|3|20|50|#Signal1#|1", String.Join("|", {"Name", "FID", "MID", "Size", "MinT", "MaxT", "Signal", "SigCnt"}.
            Select(Function(k) V("LIN_Frame1_" & k))))
        ' Renaming a signal after a frame was added follows into the frames.
        Click("btnFrmAdd")
        ShowTab("Signal")
        Pick("lstLssiglst", "Signal1")
        Assert.Empty(Enter("txtLssigname", "Speed", "Signal_TextBox_keyPres"))
        Assert.Equal("#Speed#", V("LIN_Frame1_Signal"))
        ShowTab("Frame")
        Pick("lstFrmList", "Status")
        Pick("lstData", "Speed")
        Click("btnSignalDel")
        ' Removing the only signal leaves the frame's signal count at 0.
        Assert.Equal("0", V("LIN_Frame1_SigCnt"))
        ' Status by the master, Frame1 by Slave1, both of 4 bytes: Frame2 becomes event-triggered over both.
        Click("btnFrmAdd")
        Pick("lstFrmList", "Frame1")
        Pick("cbo_publish", "Slave1")
        Pick("cbo_size", CShort(4))
        Pick("lstFrmList", "Frame2")
        Assert.Empty(Pick("cboFrmType", "Event_Triggered"))
        ' 16 is Status's ID and 0 is Frame1's, so two linked IDs are stored and counted.
        Enter("txtEvtSPRDid", "16,0", "Frame_TextBox_keyPres")
        Enter("txtClsnRslvr", "Resolver", "Frame_TextBox_keyPres")
        Assert.Equal("Event_Triggered|16,0|2|Resolver", String.Join("|", {"FTyp", "FIDs", "FIDCnt", "ClsnRslvr"}.Select(Function(k) V("LIN_Frame3_" & k))))
        Pick("cboFrmType", "Sporadic")
        ' A sporadic frame has its ID field disabled; picking an unconditional frame enables the
        ' ID and message ID fields again.
        Assert.False(Ctl(Of TextBox)(w, "txtID").Enabled)
        Pick("lstFrmList", "Status")
        Assert.True(Ctl(Of TextBox)(w, "txtID").Enabled And Ctl(Of TextBox)(w, "txt_msgid").Enabled)
        Pick("lstFrmList", "Frame1")
        Click("btnFrmDel")
        ' After Status, Frame1 and Frame2 were built, deleting Frame1 leaves a count of 2.
        Assert.Equal("2", V("Frame_Cnt"))
    End Sub

    <Fact>
    Public Sub FrameTypeChangeAsksWhenTheFrameIsScheduled()
        BuildCluster()
        ShowTab("Frame")
        Click("btnFrmAdd")
        Click("btnFrmAdd")
        ShowTab("Schedule")
        Click("btnSLAdd")
        Pick("lstFrmLst", "Frame1")
        Click("btnSchdAdd")
        ShowTab("Frame")
        Pick("lstFrmList", "Frame1")
        ' Declined: the type stays and the page takes the next edit.
        Answer = 1
        Try
            Assert.Equal({LIN_Configuration.FRAME_UNCD2EVNT}, Pick("cboFrmType", "Sporadic"))
        Finally
            Answer = 0
        End Try
        ' The rename after the refusal shows the page still takes edits, and the frame type stays
        ' Unconditional.
        Enter("txtFrameName", "Status", "Frame_TextBox_keyPres")
        Assert.Equal("Unconditional|Status", V("LIN_Frame1_FTyp") & "|" & V("LIN_Frame1_Name"))
        ' With the default answer the same change is accepted, and the frame becomes Sporadic.
        Assert.Equal({LIN_Configuration.FRAME_UNCD2EVNT}, Pick("cboFrmType", "Sporadic"))
        Assert.Equal("Sporadic|1", V("LIN_Frame1_FTyp") & "|" & V("LIN_Frame1_FIDs"))
    End Sub

    <Fact>
    Public Sub LinkedIdThatMatchesNoFrameKeepsTheSchedule()
        BuildCluster()
        ShowTab("Frame")
        Click("btnFrmAdd")
        Click("btnFrmAdd")
        Click("btnFrmAdd")
        ' Frame3 becomes sporadic over Frame1's ID 0, and is scheduled with Frame2.
        Pick("lstFrmList", "Frame3")
        Pick("cboFrmType", "Sporadic")
        ShowTab("Schedule")
        Click("btnSLAdd")
        Pick("lstFrmLst", "Frame2")
        Click("btnSchdAdd")
        Pick("lstFrmLst", "Frame3")
        Click("btnSchdAdd")
        ShowTab("Frame")
        Pick("lstFrmList", "Frame1")
        ' Giving Frame1 ID 5 leaves no frame with ID 9, so the linked ID entered below is refused
        ' with one box.
        Enter("txtID", "5", "Frame_TextBox_keyPres")
        Pick("lstFrmList", "Frame3")
        Assert.Equal({LIN_Configuration.FRAME_NOTAVALIDFID4SPRD}, Enter("txtEvtSPRDid", "9", "Frame_TextBox_keyPres"))
        ' The refusal leaves the schedule's frames and count unchanged.
        Assert.Equal("#Frame2##Frame3#|2", V("LIN_SCH1_Frms") & "|" & V("LIN_SCH1_FCnt"))
    End Sub

    <Fact>
    Public Sub ScheduleTabBuildsTables()
        BuildCluster()
        ShowTab("Frame")
        Click("btnFrmAdd")
        Click("btnFrmAdd")
        ShowTab("Schedule")
        Click("btnSLAdd")
        Click("btnSLAdd")
        ' The second table added is still selected, so the name and frames go into the LIN_SCH2_
        ' keys.
        Enter("txtSchd", "Normal", "Schdule_TextBox_keyPres")
        Pick("lstFrmLst", "Frame1")
        Click("btnSchdAdd")
        Pick("lstFrmLst", "Frame2")
        Click("btnSchdAdd")
        Assert.Equal("2|Normal|#Frame1##Frame2#|2", V("LIN_SCHCnt") & "|" & V("LIN_SCH2_Name") & "|" & V("LIN_SCH2_Frms") & "|" & V("LIN_SCH2_FCnt"))
        Pick("lstSchd", "Frame1")
        Click("btnSchdDel")
        Assert.Equal("#Frame2#|1", V("LIN_SCH2_Frms") & "|" & V("LIN_SCH2_FCnt"))
        ' A frame twice: deleting the later one (selected after the add) keeps list and data alike.
        Pick("lstFrmLst", "Frame1")
        Click("btnSchdAdd")
        Pick("lstFrmLst", "Frame2")
        Click("btnSchdAdd")
        ' After Frame1 then Frame2 are added, the second Frame2 is the selected entry, so it is
        ' the one removed; Frame2, Frame1 remains in both the store and the list.
        Click("btnSchdDel")
        Assert.Equal("#Frame2##Frame1#|2", V("LIN_SCH2_Frms") & "|" & V("LIN_SCH2_FCnt"))
        Assert.Equal({"Frame2", "Frame1"}, Ctl(Of ListBox)(w, "lstSchd").Items.Cast(Of Object)())
        Pick("lstSLst", "Normal")
        ' Deleting the Normal table leaves one table.
        Click("btnSLDel")
        Assert.Equal("1", V("LIN_SCHCnt"))
    End Sub

End Class
