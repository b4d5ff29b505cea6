''' <summary>
''' Checks the main window through its controls and menus: the device list, the settings loaded for
''' a chosen device, the clock stored on Enter, a project saved and reopened with its LDF, device
''' and settings, a cancelled open, an open that builds no object of a type foreign to project
''' files, a new project, the About box, and the prompt for a device. Each test makes its own window
''' with MainForm, drives it inside Run so that boxes are answered and file dialogs get the given
''' names, then closes it. Settings are read from pControl.r.v, the same store object the LDF model
''' holds.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithItsDevices()
        Dim f = MainForm()
        Assert.Equal(New Object() {"XC836", "XC835", "XC824", "XC822", "XC878", "XC874", "XC886"},
                     Ctl(Of ComboBox)(f, "cbo_device").Items.Cast(Of Object)().ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ChoosingADeviceLoadsItsSettingsAlone()
        Dim f = MainForm("XC878")
        Dim v = f.pControl.r.v
        Assert.Equal("XC878", v("DeviceName"))
        Assert.Equal("2.1", v("LIN_Protocol_Version"))
        Assert.Equal("24.00", Ctl(Of TextBox)(f, "txt_sys_clk").Text)
        v("LIN_ChName") = "Changed"
        Ctl(Of ComboBox)(f, "cbo_device").SelectedItem = "XC822"
        Assert.Equal("XC822", f.pControl.r.v("DeviceName"))
        Assert.Equal("LIN_Configuration1", f.pControl.r.v("LIN_ChName"))
        Assert.Same(f.pControl.r, f.pControl.Ldf.r)
        f.Close()
    End Sub

    <Fact>
    Public Sub ClockEntryIsStoredOnEnter()
        Dim f = MainForm("XC836")
        Dim clk = Ctl(Of TextBox)(f, "txt_sys_clk")
        clk.Text = "12.5"
        Dim e As New KeyPressEventArgs(Chr(13))
        Invoke(f, "txt_sys_clk_KeyPress", clk, e)
        Assert.Equal(12.5, CDbl(f.pControl.r.v("MAIN_FCLK")))
        Assert.Equal("12.50", clk.Text)
        Dim letter As New KeyPressEventArgs("x"c)
        Invoke(f, "txt_sys_clk_KeyPress", clk, letter)
        Assert.True(letter.Handled)
        f.Close()
    End Sub

    <Fact>
    Public Sub SaveThenOpenGivesBackDeviceAndSettings()
        Dim project = TempDir() & "p.IFX"
        Dim f = MainForm("XC874")
        Dim ldf = Path.GetFullPath("Data/Master21.ldf")
        Assert.True(f.pControl.LoadLDFFile(ldf))
        f.pControl.r.v("LIN_TPBuffsz") = "77"
        Dim menu = Ctl(Of ToolStripMenuItem)(f, "SaveProjectToolStripMenuItem")
        Assert.Empty(Run(Sub() menu.PerformClick(), project))
        Assert.True(File.Exists(project))
        f.Close()

        Dim g = MainForm()
        Dim said = Run(Sub() Ctl(Of ToolStripMenuItem)(g, "OpenProjectToolStripMenuItem").PerformClick(), project)
        Assert.Equal(New String() {"LDF Loaded Successfully !"}, said)
        Assert.Equal(ldf, g.pControl.LDFFileName)
        Assert.NotEmpty(g.pControl.Ldf.Frames)
        Assert.Equal("XC874", g.Device)
        Assert.Equal("XC874", Ctl(Of ComboBox)(g, "cbo_device").Text)
        Assert.Equal("77", g.pControl.r.v("LIN_TPBuffsz"))
        Assert.Same(g.pControl.r, g.pControl.Ldf.r)
        Assert.Equal("24.00", Ctl(Of TextBox)(g, "txt_sys_clk").Text)
        g.Close()
    End Sub

    <Fact>
    Public Sub CancelledOpenLeavesDeviceChoiceWorking()
        Dim f = MainForm()
        Assert.Empty(Run(Sub() Ctl(Of ToolStripMenuItem)(f, "OpenProjectToolStripMenuItem").PerformClick(), New String() {Nothing}))
        Ctl(Of ComboBox)(f, "cbo_device").SelectedItem = "XC878"
        Assert.Equal("XC878", f.pControl.r.v("DeviceName"))
        f.Close()
    End Sub

    ''' <summary>A serializable type that is no part of a project file; notes when one is made.</summary>
    <Serializable>
    Public Class Foreign
        Public Shared Made As Boolean
        <System.Runtime.Serialization.OnDeserializing>
        Private Sub Making(ByVal context As System.Runtime.Serialization.StreamingContext)
            Made = True
        End Sub
    End Class

    <Fact>
    Public Sub OpenMakesNoObjectOfAForeignType()
        Dim project = TempDir() & "foreign.IFX"
        Using s = File.Create(project)
            Call New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(s, New Foreign)
        End Using
        Dim f = MainForm("XC836")
        Dim said = Run(Sub() Ctl(Of ToolStripMenuItem)(f, "OpenProjectToolStripMenuItem").PerformClick(), project)
        Assert.Equal(New String() {"LIN Configuration File Open Error"}, said)
        Assert.False(Foreign.Made)
        f.Close()
    End Sub

    <Fact>
    Public Sub NewProjectResets()
        Dim f = MainForm("XC836")
        Dim old = f.pControl
        Ctl(Of ToolStripMenuItem)(f, "NewProjectToolStripMenuItem").PerformClick()
        Assert.NotSame(old, f.pControl)
        Assert.Equal("", Ctl(Of ComboBox)(f, "cbo_device").Text)
        Assert.False(Ctl(Of TextBox)(f, "txt_sys_clk").Enabled)
        Assert.Equal(New String() {"Please Select the Device"},
                     Run(Sub() Ctl(Of Button)(f, "btnConfigECU").PerformClick()))
        f.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersion()
        Dim f = MainForm()
        Dim said = Run(Sub() Ctl(Of ToolStripMenuItem)(f, "AboutToolStripMenuItem").PerformClick())
        Assert.StartsWith("LIN GUI Configurator", said.Single())
        Assert.Contains("Version: 1.0.0", said.Single())
        f.Close()
    End Sub

    <Theory>
    <InlineData("btnConfigECU")>
    <InlineData("btnConfigLDF")>
    <InlineData("btnCodeGen")>
    <InlineData("SaveProjectToolStripMenuItem")>
    Public Sub AsksForADeviceFirst(ByVal control As String)
        Dim f = MainForm()
        Dim c = Member(f, control)
        Dim said = Run(Sub() c.PerformClick())
        Assert.Equal(New String() {"Please Select the Device"}, said)
        Assert.Empty(f.OwnedForms)
        f.Close()
    End Sub

End Class
