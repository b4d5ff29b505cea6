' Holds fixed user-facing message strings, a confirmation prompt, interface-configuration notices
' and tooltip prefixes, as shared constants.
Namespace LorreTec
Public Class GlobalConstant
    ''' <summary>
    ''' The two vbCrLf pairs leave one blank line between the statement and the question.
    ''' </summary>
    Public Const ECU_Timer2 As String = "By default Timer2 is selected as primary timer. " & vbCrLf & vbCrLf & "Do you want to continue?"

    Public Const ECU_dNIF As String = "UART interface is not configured."
    Public Const ECU_dIF0 As String = "Interface0 configuration not enabled."
    Public Const ECU_dIF1 As String = "Interface1 configuration not enabled."

    ''' <summary>
    ''' Each prefix ends in a colon, so the reason text that explains the disabled item follows it.
    ''' </summary>
    Public Const TOOLTIP_DISABLED_IF As String = "This control is disabled because:"
    Public Const TOOLTIP_DISABLED_FUNCTION As String = "This function is disabled because:"
    Public Const TOOLTIP_DISABLED_MACRO As String = "This macro is disabled because:"
    Public Const TOOLTIP_DISABLED_PARAMETER As String = "This parameter is disabled because:"

End Class
End Namespace
