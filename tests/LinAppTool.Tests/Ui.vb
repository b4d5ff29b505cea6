Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: reaches their private controls and handlers, and
''' answers the modal boxes and file dialogs that the handlers open (Mono's own dialog forms).
''' </summary>
Public Module Ui
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>A field or property of obj by name, private ones too.</summary>
    Public Function Member(ByVal obj As Object, ByVal name As String) As Object
        Dim t As Type = obj.GetType()
        Do While t IsNot Nothing
            Dim f = t.GetField(name, Flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(obj)
            Dim p = t.GetProperty(name, Flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(obj.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of obj by name, private ones too.</summary>
    Public Function Invoke(ByVal obj As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, Flags).Invoke(obj, args)
    End Function

    Public Function Ctl(Of T)(ByVal form As Object, ByVal name As String) As T
        Return CType(Member(form, name), T)
    End Function

    ''' <summary>Which button Run presses in a message box that has it: 0 OK or Yes, 1 No.</summary>
    Public Answer As Integer

    ''' <summary>
    ''' Runs action. Every message box that opens meanwhile is answered with its button Answer (the
    ''' first when it has no such button) and its text is returned; every file dialog is given the
    ''' next of fileNames, or is cancelled where that is Nothing.
    ''' </summary>
    Public Function Run(ByVal action As Action, ParamArray fileNames() As String) As List(Of String)
        Dim said As New List(Of String)
        Dim names As New Queue(Of String)(fileNames)
        Dim timer As New Timer With {.Interval = 40}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.Visible Then Continue For
                    Select Case f.GetType().Name
                        Case "MessageBoxForm"
                            said.Add(CStr(Member(f, "msgbox_text")))
                            Dim buttons = CType(Member(f, "buttons"), Button())
                            Call If(buttons(Answer), buttons(0)).PerformClick()
                        Case "DialogForm"
                            Dim d = Member(f, "owner")
                            Dim name = If(names.Count > 0, names.Dequeue(), "")
                            CType(Member(d, "fileNameComboBox"), ComboBox).Text = name
                            CType(Member(d, If(name Is Nothing, "cancelButton", "openSaveButton")), Button).PerformClick()
                    End Select
                Next
            End Sub
        timer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            timer.Dispose()
        End Try
        Return said
    End Function

    ''' <summary>The main window, shown, with a device chosen when one is named.</summary>
    Public Function MainForm(Optional ByVal device As String = Nothing) As frmLinAppTool
        Dim f As New frmLinAppTool
        f.Show()
        If device IsNot Nothing Then Ctl(Of ComboBox)(f, "cbo_device").SelectedItem = device
        Return f
    End Function

    ''' <summary>A fresh empty folder for files a test writes.</summary>
    Public Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "linapptool-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d & Path.DirectorySeparatorChar
    End Function
End Module
