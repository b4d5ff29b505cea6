Namespace LorreTec
Public Class Node
    Implements IComparable
    Private m_name As String = String.Empty

    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property

    ''' <summary>
    ''' Only a String argument is compared by its text. Any other object, including a Node, becomes
    ''' Nothing, which String.Compare orders before every name.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim OtherNode As String = TryCast(obj, String)
        Return String.Compare(OtherNode, Me.m_name)
    End Function

End Class
End Namespace
