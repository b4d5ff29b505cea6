Namespace LorreTec
''' <summary>
''' Holds the project's settings, its parsed LDF file and the code generator.
''' </summary>
Public Class ProjectController
    Public r As New ProjectData
    Public Ldf As New LDF
    Public cGen As New CodeGeneration
    Public LDFFileName As String = String.Empty

    ''' <summary>
    ''' Loads a device's data file, then the names common to all devices (Common.VARS in the same
    ''' folder), into fresh settings. Of two equal names the device's comes first and wins.
    ''' </summary>
    Public Sub LoadVars(ByVal path As String)
        r = New ProjectData
        r.v.LoadDescription(path)
        r.v.LoadDescription(path.Substring(0, path.LastIndexOfAny("\/".ToCharArray()) + 1) & "Common.VARS")
    End Sub

    Public Function LoadLDFFile(ByVal path As String) As Boolean
        Ldf.r = r
        If Ldf.LoadDescription(path) Then
            LDFFileName = path
            Return True
        End If
        Return False
    End Function

End Class
End Namespace
