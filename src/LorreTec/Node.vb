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
    ''' Nodes are ordered by name. Nothing, or an object that is not a Node, comes before every
    ''' node.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim OtherNode As Node = TryCast(obj, Node)
        Return String.Compare(Me.m_name, If(OtherNode Is Nothing, Nothing, OtherNode.Name))
    End Function

End Class
End Namespace
