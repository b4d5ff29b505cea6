' Writes tagged trace messages to the console, only in debug builds.
Namespace LorreTec
Public Class Trace
    ''' <summary>
    ''' Callers compiled without DEBUG drop these calls entirely, arguments included.
    ''' </summary>
    <Conditional("DEBUG")>
    Public Shared Sub Message(ByVal traceMessage As String)
        Console.WriteLine("[TRACE] - " & traceMessage)
    End Sub

End Class
End Namespace
