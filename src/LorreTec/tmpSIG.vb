' Holds three Object arrays and one count, each exposed through a property typed only as Object.
Namespace LorreTec
Public Class tmpSIG
    Dim mSigOffset() As Object
    Dim mSigVal() As Object
    Dim mSigSize() As Object
    Dim mSigCnt As Object
    Public Property SigOffset() As Object
        Get
            Return Me.mSigOffset
        End Get
        Set(ByVal value As Object)
            Me.mSigOffset = value
        End Set
    End Property

    Public Property SigVal() As Object
        Get
            Return Me.mSigVal
        End Get
        Set(ByVal value As Object)
            Me.mSigVal = value
        End Set
    End Property

    Public Property SigSize() As Object
        Get
            Return Me.mSigSize
        End Get
        Set(ByVal value As Object)
            Me.mSigSize = value
        End Set
    End Property

    Public Property SigCnt() As Object
        Get
            Return Me.mSigCnt
        End Get
        Set(ByVal value As Object)
            Me.mSigCnt = value
        End Set
    End Property

End Class
End Namespace
