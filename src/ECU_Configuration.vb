'Description   :    This Class is for making the UI interface for the LIN tool.
Friend Class ECU_Configuration

    ''' <summary>
    ''' Controls stay Nothing until a caller runs the public InitializeComponent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
    End Sub

End Class
