' Describes a named schedule as a Frames string list and a MaxT integer list, plus two counters,
' all as plain settable properties. Count and SFcnt are stored apart from the lists and start at
' 0, so nothing keeps them equal to Frames.Count, and code that adds entries must set them itself.
Namespace LorreTec
Public Class Schedule

    Private m_name As String = String.Empty
    Private m_count As Integer = 0
    ''' <summary>
    ''' Frames and MaxT are independent lists; any pairing by index is kept by the code that fills
    ''' them.
    ''' </summary>
    Private m_frames As New List(Of String)
    Private m_maxt As New List(Of Integer)
    Private m_sfcnt As Integer = 0

    Public Property SFcnt() As Integer
        Get
            Return Me.m_sfcnt
        End Get
        Set(ByVal value As Integer)
            Me.m_sfcnt = value
        End Set
    End Property

    Public Property Frames() As List(Of String)
        Get
            Return Me.m_frames
        End Get
        Set(ByVal value As List(Of String))
            Me.m_frames = value
        End Set
    End Property

    Public Property MaxT() As List(Of Integer)
        Get
            Return Me.m_maxt
        End Get
        Set(ByVal value As List(Of Integer))
            Me.m_maxt = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property

    Public Property Count() As Integer
        Get
            Return Me.m_count
        End Get
        Set(ByVal value As Integer)
            Me.m_count = value
        End Set
    End Property
End Class
End Namespace
