Namespace LorreTec
''' <summary>
''' The settings of one project. Settings is the same store as v, indexed by setting name.
''' </summary>
Public Class ProjectData
    Public v As New Vars

    Public ReadOnly Property Settings() As Object
        Get
            Return v
        End Get
    End Property

End Class
End Namespace
