''' <summary>
''' The ECU Configuration window, opened by the main form's button with the main form as Owner and
''' driven through its own controls and handlers; each test checks the settings code generation
''' reads. A user action must show no message box (above all no "Error on UpdateUI Function").
''' </summary>
Public Class EcuWindowTests
    Implements IDisposable

    Private ReadOnly main As frmLinAppTool
    Private w As ECU_Configuration

    Public Sub New()
        main = MainForm("XC836")
    End Sub

    Private Sub Open()
        Assert.Empty(Run(Sub() Ctl(Of Button)(main, "btnConfigECU").PerformClick()))
        w = main.OwnedForms.OfType(Of ECU_Configuration)().Last()
    End Sub

    Private Sub CloseWindow()
        Assert.Equal({"ECU Configured Successfully !"}, Run(Sub() w.Close()))
        w = Nothing
    End Sub

    Private Function V(ByVal name As String) As Object
        Return main.pControl.r.v(name)
    End Function

    ''' <summary>Does what a user does to an enabled control; returns the boxes shown.</summary>
    Private Function Act(ByVal name As String, ByVal a As Action(Of Control)) As List(Of String)
        Dim c = Ctl(Of Control)(w, name)
        Assert.True(c.Enabled, name & " is disabled")
        Return Run(Sub() a(c))
    End Function

    Private Sub Tick(ByVal name As String, Optional ByVal check As Boolean = True)
        Assert.Empty(Act(name, Sub(c) CType(c, CheckBox).Checked = check))
    End Sub

    Private Sub Pick(ByVal name As String, ByVal item As String)
        Assert.Empty(Act(name, Sub(c) CType(c, ComboBox).SelectedItem = item))
    End Sub

    Private Sub Choose(ByVal name As String)
        Assert.Empty(Act(name, Sub(c) CType(c, RadioButton).Checked = True))
    End Sub

    ''' <summary>Types text into a box and presses Enter.</summary>
    Private Function Enter(ByVal name As String, ByVal text As String) As List(Of String)
        Return Act(name, Sub(c)
                             c.Text = text
                             Invoke(w, "mKeyPress", c, New KeyPressEventArgs(ChrW(13)))
                         End Sub)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If w IsNot Nothing Then Run(Sub() w.Close())
        main.Close()
    End Sub

    <Fact>
    Public Sub FirstOpeningInitialisesAndLaterOpeningKeepsEntries()
        Assert.Equal("0", V("ECU_USE_Init"))
        Open()
        Assert.Equal("1", V("ECU_USE_Init").ToString())
        Assert.Equal("LINMaster", V("LIN_LIf0Nn"))
        Tick("chkUARTen")
        Assert.Empty(Enter("txtLif0NAD", "100"))
        CloseWindow()
        Open()
        Assert.True(Ctl(Of CheckBox)(w, "chkUARTen").Checked)
        Assert.Equal("100", V("LIN_LIf0NAD"))
        Assert.Equal("100", Ctl(Of TextBox)(w, "txtLif0NAD").Text)
    End Sub

    <Theory>
    <InlineData("XC836", "0.7 (TXD5)", 6, "2.7 (RXD6)", 7)>
    <InlineData("XC835", "0.7 (TXD5)", 6, "3.2 (RXD3)", 4)>
    <InlineData("XC824", "0.5 (TXD3)", 4, "1.0 (RXD2)", 3)>
    <InlineData("XC822", "0.5 (TXD3)", 4, "1.0 (RXD2)", 3)>
    <InlineData("XC878", "5.3 (TXD2)", 3, "1.0 (RXD0)", 1)>
    <InlineData("XC874", "0.2 (TXD1)", 2, "1.0 (RXD0)", 1)>
    <InlineData("XC886", "0.2 (TXD1)", 2, "1.0 (RXD0)", 1)>
    Public Sub UartEnableAndPinsOfEachDevice(ByVal device As String, ByVal tx As String, ByVal txNum As Integer, ByVal rx As String, ByVal rxNum As Integer)
        Ctl(Of ComboBox)(main, "cbo_device").SelectedItem = device
        Open()
        Tick("chkUARTen")
        Assert.Equal(True, V("LIN_UARTen"))
        Assert.Equal("Master", V("LIN_if0mode"))
        Pick("cboUARTTx", tx)
        Pick("cboUARTRx", rx)
        Assert.Equal(txNum, V("LIN_UARTTx"))
        Assert.Equal(rxNum, V("LIN_UARTRx"))
        ' Switched off and on again: no pin is set, and none is shown.
        Tick("chkUARTen", False)
        Tick("chkUARTen")
        Assert.Equal({0, 0}, {V("LIN_UARTTx"), V("LIN_UARTRx")})
        Assert.Equal({"No pins", "No pins"}, {Ctl(Of ComboBox)(w, "cboUARTTx").SelectedItem, Ctl(Of ComboBox)(w, "cboUARTRx").SelectedItem})
    End Sub

    <Fact>
    Public Sub RxPinEqualToTxPinIsRefused()
        Open()
        Tick("chkUARTen")
        Pick("cboUARTTx", "0.6 (TXD0)")
        Assert.Single(Act("cboUARTRx", Sub(c) CType(c, ComboBox).SelectedItem = "0.6 (RXD1)"))
        Assert.Equal("0", V("LIN_UARTRx"))
        Assert.Equal("No pins", Ctl(Of ComboBox)(w, "cboUARTRx").SelectedItem)
    End Sub

    <Fact>
    Public Sub InterfaceModeAndTimers()
        Open()
        Tick("chkUARTen")
        Pick("cboLif0Tmrp", "Timer T1")
        Assert.Equal("Timer T1", V("LIN_if0timerp"))
        Assert.Single(Act("cboLif0Mod", Sub(c) CType(c, ComboBox).SelectedItem = "Slave"))
        Assert.Equal("Slave", V("LIN_if0mode"))
        Assert.Equal("Timer T2", V("LIN_if0timerp"))
        Pick("cboLif0Tmrs", "Timer T1")
        Assert.Equal("Timer T1", V("LIN_if0timers"))
        Pick("cboLif0Mod", "Master")
        Assert.Equal("Master", V("LIN_if0mode"))
        Assert.Equal("", V("LIN_if0timerp"))
        Assert.Equal("", V("LIN_if0timers"))
    End Sub

    <Fact>
    Public Sub NodeNadAndResponseErrorFromSelectedLdf()
        Open()
        CloseWindow()
        main.pControl.r.v("LIN_GEN_LDF") = 2
        Assert.True(main.pControl.LoadLDFFile(Path.Combine("Data", "ecu.ldf")))
        Open()
        Tick("chkUARTen")
        Assert.Equal({"M1", "S1", "S2"}, Ctl(Of ComboBox)(w, "cboLif0IND").Items.Cast(Of String)())
        Pick("cboLif0IND", "S1")
        Assert.Equal("S1", V("LIN_LIf0Nn"))
        Assert.Equal(10, V("LIN_LIf0NAD"))
        Assert.Equal(33, V("LIN_LIf0REF"))
        Assert.Equal(12, V("LIN_LIf0REFbl"))
        Assert.Equal({30, 2, 0}, {V("LIN_supplierID"), V("LIN_functionID"), V("LIN_variantID")})
        For Each box In {"txtLif0REF", "txtLif0REFbl", "txtLsid", "txtLfid", "txtLvid"}
            Assert.False(Ctl(Of TextBox)(w, box).Enabled, box)
        Next
        Pick("cboLif0IND", "M1")
        Assert.Equal("M1", V("LIN_LIf0Nn"))
        Assert.Equal(126, V("LIN_LIf0NAD"))
        Assert.Equal(0, V("LIN_LIf0REF"))
        Assert.Empty(Enter("txtLif0REF", "5"))
        Assert.Empty(Enter("txtLif0REFbl", "7"))
        Assert.Equal("5", V("LIN_LIf0REF"))
        Assert.Equal("7", V("LIN_LIf0REFbl"))
    End Sub

    <Fact>
    Public Sub LldSupportCheckBoxes()
        Open()
        Tick("chkUARTen")
        For Each box In {"chkEVNT", "chkWKUP", "chkRDWR", "chkDGNSTC", "chkFID"}
            Tick(box)
        Next
        For Each flag In {"LIN_EEVENT", "LIN_EWKUP", "LIN_ERDWR", "LIN_EDGNST", "LIN_ELLDFID"}
            Assert.Equal(True, V(flag))
        Next
        Tick("chkCERT")
        Assert.Equal(True, V("LIN_ECERT"))
        Assert.False(Ctl(Of CheckBox)(w, "chkEVNT").Enabled)
        Tick("chkCERT", False)
        For Each flag In {"LIN_ECERT", "LIN_EEVENT", "LIN_EWKUP", "LIN_ERDWR", "LIN_EDGNST", "LIN_ELLDFID"}
            Assert.Equal(False, V(flag))
        Next
    End Sub

    <Fact>
    Public Sub BufferSizesSignalPrototypeAndTpBuffer()
        Open()
        Tick("chkUARTen")
        Tick("chkDGNSTC")
        Tick("chkRDWR")
        Assert.Empty(Enter("txtDTb", "64"))
        Assert.Empty(Enter("txtDRb", "32"))
        Assert.Equal("64", V("LIN_diagnosticTB"))
        Assert.Equal("32", V("LIN_diagnosticRB"))
        Choose("optDynamic")
        Assert.Equal("1", V("LIN_SigProto"))
        Choose("optStatic")
        Assert.True(V("LIN_SigProto").Equals("0"))
        Choose("optDriver")
        Assert.Equal(1, V("LIN_TPBuff"))
        Assert.Empty(Enter("txtTPBuffsz", "128"))
        Assert.Equal("128", V("LIN_TPBuffsz"))
        Choose("optApplication")
        Assert.Equal(0, V("LIN_TPBuff"))
    End Sub

    <Fact>
    Public Sub OutOfRangeBufferSizeIsRefused()
        Open()
        Tick("chkUARTen")
        Tick("chkDGNSTC")
        Dim said = Enter("txtDTb", "65535")
        Assert.Contains(said, Function(s) s.StartsWith("The value of Diagnostic TB"))
        Assert.Equal(1, V("LIN_diagnosticTB"))
        Assert.Equal("1", Ctl(Of TextBox)(w, "txtDTb").Text)
    End Sub

    <Fact>
    Public Sub SupplierFunctionAndVariantId()
        Open()
        Tick("chkUARTen")
        Assert.Empty(Enter("txtLsid", "0x1234"))
        Assert.Empty(Enter("txtLfid", "0x0056"))
        Assert.Empty(Enter("txtLvid", "0x07"))
        ' As code generation prints them; a value it cannot read shows a box.
        Dim ids As String = Nothing
        Assert.Empty(Run(Sub() ids = LinAppTool.FormatTextOutput(V("LIN_supplierID"), "H4") & LinAppTool.FormatTextOutput(V("LIN_functionID"), "H4") & LinAppTool.FormatTextOutput(V("LIN_variantID"), "H2")))
        Assert.Equal("0x12340x00560x07", ids)
    End Sub

End Class
