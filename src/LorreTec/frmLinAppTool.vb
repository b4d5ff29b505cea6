Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary


Namespace LorreTec
Partial Public Class frmLinAppTool


    ''' <summary>
    ''' Holds the project state the form reads and writes: the settings read through r, Ldf,
    ''' LDFFileName, the LDF loader and the code generator; New Project and Open Project replace it
    ''' with a fresh instance.
    ''' </summary>
    Public pControl As New ProjectController

#Region "-----Form Global variables -----"
    Private currentFile As String = String.Empty
    Private filename As String = String.Empty
    ''' <summary>
    ''' True when no ECU or LDF configuration window has been opened since the last successful
    ''' WriteFile; code generation saves first and Open Project does nothing while it is False.
    ''' </summary>
    Private fSave As Boolean = True
    Private fLoad As Boolean = False
    ''' <summary>
    ''' Lets code generation run; it is set when a device is chosen and at the end of every Open
    ''' Project attempt.
    ''' </summary>
    Private cgFlag As Boolean = False
    Private fDeviceSelected As Boolean = False
    Private prjLocation As String = String.Empty
    Private bdevice As String
    ''' <summary>
    ''' While True, a change of cbo_device made by the code itself does not reload device settings,
    ''' so a device name restored from a project file does not overwrite the settings just read.
    ''' </summary>
    Private bdisableAllEvents As Boolean = False

#End Region
    Public Property Device() As Object
        Get
            ' The value is stored as a string through CStr, so WriteFile's TryCast(Device, String)
            ' gets back the same name.
            Device = bdevice
        End Get
        Set(ByVal value As Object)
            bdevice = CStr(value)

        End Set
    End Property

    Public Property ProjectLocation() As Object
        Get
            ProjectLocation = prjLocation
        End Get
        Set(ByVal value As Object)
            prjLocation = CStr(value)

        End Set
    End Property

    Public ReadOnly Property OpenFile()
        Get
            OpenFile = fLoad
        End Get

    End Property

#Region "---------Functions and SubRoutines----------"

    '##########################################################################################
    '                       LDF Config Form Constructor &  SubRoutine Related Sections
    '##########################################################################################

    '---------------------------------Configure ECU Sub Routine ------------------------------

    Private Sub btnConfigECU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigECU.Click

        Dim ecu As ECU_Configuration

        Try

            ' The configuration windows work on pControl's data, so a device must have been chosen
            ' or a project opened first.
            If fDeviceSelected Then

                ecu = New ECU_Configuration

                ecu.Show(Me)
                ' Opening the window counts as an unsaved edit, so the next code generation saves
                ' before generating.
                fSave = False
            Else
                MessageBox.Show("Please Select the Device", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '---------------------------------Configure LDF Sub Routine ------------------------------

    Private Sub btnConfigLDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigLDF.Click

        Dim ldf As LIN_Configuration

        Try


            If fDeviceSelected Then

                ldf = New LIN_Configuration

                ldf.Show(Me)
                fSave = False
            Else
                MessageBox.Show("Please Select the Device", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '------------------------------------ Quit Application Sub Routine---------------------------------

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                          Handles btnExit.Click, ExitToolStripMenuItem.Click

        ' Settings are saved only when a device is chosen; with no project file yet, savedata
        ' shows a Save dialog, and Cancel skips the save but still exits.
        If fDeviceSelected Then
            savedata()
        End If

        ' The exit goes ahead whether or not the save succeeded.
        Application.ExitThread()
        Application.Exit()

    End Sub

    '---------------------------------------------------------------------------------------------------

    Private Sub frmLinAppTool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region

    Private Sub cbo_device_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_device.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        ' The buttons stay disabled while the device data loads; the steps after the If turn them
        ' back on even when loading was skipped.
        btnConfigECU.Enabled = False
        btnConfigLDF.Enabled = False
        btnCodeGen.Enabled = False

        Dim datafilename As String
        ' "And" is not short-circuiting, so both tests are always evaluated; loading happens only
        ' for a non-empty name outside a programmatic change.
        If (Not (cbo_device.Text.Equals(String.Empty)) And Not (bdisableAllEvents)) Then
            ' The path is relative to the current directory, so choosing "XC836" reads
            ' .\DATA\XC836.VARS.
            datafilename = ".\DATA\" & cbo_device.Text.Trim & ".VARS"

            pControl.LoadVars(datafilename)
            pControl.Ldf.r = pControl.r
            ' InitializeValues sets MAIN_FCLK to 40, so a device not matched below keeps 40 MHz.
            InitializeValues(pControl.Ldf.r)
            cgFlag = True
            fDeviceSelected = True
            Device = cbo_device.Text.Trim
            If pControl.Ldf.r.v("DeviceName") = "TLE9832" Then
                pControl.Ldf.r.v("MAIN_FCLK") = 40.0
            End If
            ' The listed XC8xx devices get 24; for example XC836 ends with MAIN_FCLK 24.0, shown
            ' below as "24.00".
            If pControl.Ldf.r.v("DeviceName") = "XC836" Or pControl.Ldf.r.v("DeviceName") = "XC835" _
            Or pControl.Ldf.r.v("DeviceName") = "XC824" Or pControl.Ldf.r.v("DeviceName") = "XC822" Or pControl.Ldf.r.v("DeviceName") = "XC878" _
            Or pControl.Ldf.r.v("DeviceName") = "XC874" Or pControl.Ldf.r.v("DeviceName") = "XC886" Then
                pControl.Ldf.r.v("MAIN_FCLK") = 24.0
            End If

        End If
        ' This runs even when loading was skipped, so after New Project's reset the box is filled
        ' and enabled again until that handler clears it.
        txt_sys_clk.Text = String.Format("{0:0.00}", pControl.Ldf.r.v("MAIN_FCLK"))
        txt_sys_clk.Enabled = True
        btnConfigECU.Enabled = True
        btnConfigLDF.Enabled = True
        btnCodeGen.Enabled = True
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub btnCodeGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodeGen.Click

        If fDeviceSelected Then

            ' A project that has changed since its last save is written before generating, so the
            ' code always matches a saved file.
            If fSave = True Then

                ' With cgFlag False the click ends here and shows no message.
                If cgFlag = True Then

                    Try

                        Me.Cursor = Cursors.WaitCursor

                        If pControl.cGen.StartGenerateCode(pControl.Ldf, ProjectLocation) = True Then
                            MessageBox.Show("Code Generation Successful", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Code Generation Unsuccessful", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.Default

                    End Try

                End If
            Else
                ' Saving either writes straight to the current file or goes through Save As; a
                ' successful WriteFile sets fSave to True and currentFile to the path.
                SaveProjectToolStripMenuItem_Click(sender, e)
                'ensure file is sealected
                If (currentFile <> "") Then
                    ' The repeat call takes the fSave branch now that the save succeeded; a
                    ' cancelled or failed save leaves currentFile empty, so there is no retry.
                    btnCodeGen_Click(sender, e)
                End If
            End If
        Else
            MessageBox.Show("Please Select the Device", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub


    Private Sub SaveProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveProjectToolStripMenuItem.Click
        Try
            If fDeviceSelected Then

                ' Without a file name for this session, Save behaves as Save As; the Exit Sub
                ' keeps the write from running twice.
                If currentFile = String.Empty Then
                    SaveAsProjectToolStripMenuItem_Click(Me, e)
                    Exit Sub
                Else

                    Try
                        Me.Cursor = Cursors.WaitCursor
                        WriteFile()
                        Me.Cursor = Cursors.Default

                    Catch ex As Exception
                        MessageBox.Show("File Save Error", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.Cursor = Cursors.Default
                    End Try
                End If
            Else
                MessageBox.Show("Please Select the Device", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub NewProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProjectToolStripMenuItem.Click
        ' A new project starts as the window does: no project file and no device chosen.
        pControl = New ProjectController
        ' The fresh controller's settings are linked to its LDF the same way the device handler
        ' and Open Project do before reading through pControl.Ldf.r.
        pControl.Ldf.r = pControl.r
        currentFile = String.Empty
        filename = String.Empty
        prjLocation = String.Empty
        Device = Nothing
        fSave = True
        fLoad = False
        cgFlag = False
        fDeviceSelected = False
        ' Events are suppressed only while the device box is cleared; the handler still runs its
        ' closing steps, which is why the clock box is cleared and disabled afterwards.
        bdisableAllEvents = True
        cbo_device.SelectedIndex = -1
        cbo_device.Text = String.Empty
        bdisableAllEvents = False
        txt_sys_clk.Text = String.Empty
        txt_sys_clk.Enabled = False
    End Sub

    Private Sub OpenProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenProjectToolStripMenuItem.Click

        Dim openFromFile As DialogResult
        Dim projectReader As System.IO.Stream = Nothing
        Dim s() As String
        Dim i As Integer
        ' The current controller and device are kept so that a failed open can put them back.
        Dim oldControl As ProjectController = pControl, oldDevice As Object = Device
        ' With unsaved changes (fSave False) the open is skipped and no message is shown.
        If fSave = True Then
            bdisableAllEvents = True

            Me.OpenFileDialog1.Filter = "LIN Configuration|*.IFX"

            openFromFile = OpenFileDialog1.ShowDialog

            If openFromFile = Windows.Forms.DialogResult.Cancel Then

                currentFile = String.Empty
                bdisableAllEvents = False
                Exit Sub

            End If

            filename = OpenFileDialog1.FileName
            prjLocation = String.Empty
            ' The folder part of the path becomes prjLocation with a trailing backslash:
            ' "C:\proj\a.IFX" splits into "C:", "proj", "a.IFX", and every part but the last gives
            ' "C:\proj\".
            s = OpenFileDialog1.FileName.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            For i = 0 To s.Length - 2
                prjLocation += s(i) + "\"
            Next

            Try
                Me.Cursor = Cursors.WaitCursor

                projectReader = System.IO.File.Open(filename, System.IO.FileMode.Open)

                ' The binder allows only the types WriteFile stores, and the three reads must
                ' follow WriteFile's order: device name, LDF file name, settings.
                Dim formatter As New BinaryFormatter With {.Binder = New ProjectFileBinder}
                pControl = New ProjectController
                Device = CStr(formatter.Deserialize(projectReader))
                pControl.LDFFileName = CStr(formatter.Deserialize(projectReader))
                pControl.r.v = CType(formatter.Deserialize(projectReader), Vars)
                projectReader.Close()

                ' The LDF file is loaded after the settings are linked, so it is loaded against
                ' the settings just read.
                pControl.Ldf.r = pControl.r
                'LDF file to load

                If (pControl.LoadLDFFile(pControl.LDFFileName)) Then
                    MessageBox.Show("LDF Loaded Successfully !", "Lin Description File")
                Else
                    MessageBox.Show("LDF Loading Unsuccessful !", "Lin Description File")
                End If

                ' After a successful open currentFile is not empty, so a later Save writes
                ' straight to filename without a dialog.
                currentFile = pControl.LDFFileName
                Me.Cursor = Cursors.Default
                fLoad = True
                fDeviceSelected = True
                ' bdisableAllEvents is still True here, so setting the device text does not reload
                ' the .VARS file over the loaded settings.
                cbo_device.Text = Device
                bdisableAllEvents = False
            Catch ex As Exception
                MessageBox.Show("LIN Configuration File Open Error", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On any read error the previous project and device are restored, and the stream
                ' is closed if it was opened.
                pControl = oldControl
                Device = oldDevice
                If projectReader IsNot Nothing Then
                    projectReader.Close()
                End If
                bdisableAllEvents = False
                Me.Cursor = Cursors.Default

            End Try
            ' This is set after the Try, so it happens whether or not the open succeeded.
            cgFlag = True
        End If

    End Sub

    Private Sub savedata()

        Dim openFromFile As DialogResult
        Dim s() As String
        Dim i As Integer
        'test if file has been saved before
        'a save has not been done - do the entire Save operation
        If filename = String.Empty Then
            Me.SaveFileDialog1.Filter = "LIN Configuration|*.IFX"
            openFromFile = SaveFileDialog1.ShowDialog
            If openFromFile = Windows.Forms.DialogResult.Cancel Then
                ' Clearing currentFile tells btnCodeGen_Click that nothing was saved, so it does
                ' not call itself again.
                currentFile = String.Empty
                Exit Sub
            End If

            filename = SaveFileDialog1.FileName
            s = SaveFileDialog1.FileName.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            For i = 0 To s.Length - 2
                prjLocation += s(i) + "\"
            Next
        End If
        'a save has already been done, just save to the file without
        'displaying the form
        WriteFile()

    End Sub

    Private Sub WriteFile()

        Dim projectWriter As System.IO.Stream = Nothing
        Try

            Me.Cursor = Cursors.WaitCursor
            ' FileMode.Create replaces any existing file, so the file always holds only this
            ' save's three values.
            projectWriter = System.IO.File.Open(filename, System.IO.FileMode.Create)

            Dim formatter As New BinaryFormatter
            ' The write order (device, LDF file name, settings) is what Open Project reads back.
            formatter.Serialize(projectWriter, TryCast(Device, String))
            formatter.Serialize(projectWriter, pControl.LDFFileName)
            formatter.Serialize(projectWriter, pControl.r.v)
            projectWriter.Close()
            ' fSave and currentFile are updated only after all three values are written; on
            ' failure currentFile is cleared instead.
            fSave = True
            currentFile = filename
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show("LIN Configuration File Save Error", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            currentFile = String.Empty
            If projectWriter IsNot Nothing Then
                projectWriter.Close()
            End If
            Me.Cursor = Cursors.Default
        End Try


    End Sub
    ''' <summary>
    ''' Resets the listed signal entries to empty and the clock to 40 before the device-specific
    ''' clock is applied.
    ''' </summary>
    Public Sub InitializeValues(ByVal r As ProjectData)
        r.v("LIN_Sig1_Name") = ""
        r.v("LIN_Sig1_Pub") = ""
        r.v("LIN_Slave1_RspErr") = ""
        r.v("MAIN_FCLK") = 40

    End Sub

    Private Sub SaveAsProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsProjectToolStripMenuItem.Click
        Try
            Dim s() As String
            Dim i As Integer
            If fDeviceSelected Then

                SaveFileDialog1.Title = "Save As..."
                SaveFileDialog1.Filter = "LIN Configuration|*.IFX"

                ' Any result other than Cancel is taken as a chosen file name.
                If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then

                    filename = SaveFileDialog1.FileName
                    prjLocation = String.Empty
                    s = SaveFileDialog1.FileName.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
                    For i = 0 To s.Length - 2
                        prjLocation += s(i) + "\"
                    Next

                    ' filename is now set, so savedata skips its own dialog and only writes.
                    savedata()
                Else
                    currentFile = String.Empty
                    Exit Sub
                End If
            Else
                MessageBox.Show("Please Select the Device", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        MessageBox.Show("LIN GUI Configurator" & Environment.NewLine & Environment.NewLine & _
                        "Version: " & Application.ProductVersion.Substring(0, 5) & Environment.NewLine & Environment.NewLine & _
                         "Copyrights @ " & Environment.NewLine & _
                        "Pelrebex Technologies", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub txt_sys_clk_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_sys_clk.KeyPress
        ' Only digits, Backspace (8), Enter (13) and "." get through; every other key is swallowed
        ' by setting Handled.
        If IsNumeric(e.KeyChar) Or e.KeyChar = Chr(8) Or e.KeyChar = Chr(13) Or e.KeyChar = "." Then
            If e.KeyChar = Chr(13) Then
                Dim theTextBox As System.Windows.Forms.TextBox = DirectCast(sender, System.Windows.Forms.TextBox)
                Dim clk As Double
                ' On Enter a parsed value is stored and redisplayed with two decimals: typing
                ' "12.5" stores 12.5 and shows "12.50". Text that does not parse, such as "1..2",
                ' leaves the clock as it was and the old value is shown again.
                If Double.TryParse(theTextBox.Text, clk) Then pControl.Ldf.r.v("MAIN_FCLK") = clk
                txt_sys_clk.Text = String.Format("{0:0.00}", pControl.Ldf.r.v("MAIN_FCLK"))
            End If
        Else
            e.Handled = True
        End If
    End Sub
End Class

''' <summary>
''' Lets a project file hold only what WriteFile stores: the device and LDF file names and the
''' settings (Vars with its entries). Any other type named in the file is refused before an object
''' of it is made.
''' </summary>
Public Class ProjectFileBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    ''' <summary>
    ''' Types are matched by full name only, and the assembly name is ignored.
    ''' </summary>
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each t As Type In New Type() {GetType(Vars), GetType(mvarArrType), GetType(List(Of mvarArrType))}
            If t.FullName = typeName Then Return t
        Next
        ' Throwing here stops deserialization before any object of an unlisted type is created;
        ' Open Project catches this as an open error.
        Throw New System.Runtime.Serialization.SerializationException(typeName)
    End Function
End Class
End Namespace
