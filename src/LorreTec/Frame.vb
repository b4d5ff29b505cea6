' Holds one frame's description as plain settable properties with no logic of its own: each getter
' returns its backing field and each setter overwrites it. The list properties hand out the live
' list, so a caller that adds to Signals, SigOff, Subs or EVNs changes this frame directly, while
' assigning a new list replaces the one held here. The count fields are separate integers that
' nothing in the class works out from the lists.
Namespace LorreTec
Public Class Frame

    ''' <summary>
    ''' Unlike the other string fields here, the name starts as Nothing rather than String.Empty,
    ''' and stays that way until Name is set.
    ''' </summary>
    Private m_name As String
    Private m_fid As Integer
    Private m_fmid As String = String.Empty
    Private m_type As String = String.Empty
    Private m_size As Integer
    Private m_pub As String = String.Empty
    Private m_signals As New List(Of String)
    ''' <summary>
    ''' Kept apart from m_signals; the class never checks that the two lists have the same length or
    ''' line up by index.
    ''' </summary>
    Private m_sigoff As New List(Of Integer)
    ''' <summary>
    ''' FScnt, Scnt and EVNcnt are stored values, not list counts, so adding to Signals, Subs or
    ''' EVNs leaves them unchanged and callers must update them together.
    ''' </summary>
    Private m_fscnt As Integer
    Private m_subs As New List(Of String)
    Private m_scnt As Integer = 0
    Private m_evns As New List(Of String)
    Private m_evncnt As Integer = 0
    Private m_crslvr As String = String.Empty

    Public Property CRSLvr() As String
        Get
            Return Me.m_crslvr
        End Get
        Set(ByVal value As String)
            Me.m_crslvr = value
        End Set
    End Property

    Public Property SigOff() As List(Of Integer)
        Get
            Return Me.m_sigoff
        End Get
        Set(ByVal value As List(Of Integer))
            Me.m_sigoff = value
        End Set
    End Property

    Public Property Signals() As List(Of String)
        Get
            Return Me.m_signals
        End Get
        Set(ByVal value As List(Of String))
            Me.m_signals = value
        End Set
    End Property

    Public Property Subs() As List(Of String)
        Get
            Return Me.m_subs
        End Get
        Set(ByVal value As List(Of String))
            Me.m_subs = value
        End Set
    End Property

    Public Property EVNs() As List(Of String)
        Get
            Return Me.m_evns
        End Get
        Set(ByVal value As List(Of String))
            Me.m_evns = value
        End Set
    End Property


    Public Property EVNcnt() As Integer
        Get
            Return Me.m_evncnt
        End Get
        Set(ByVal value As Integer)
            Me.m_evncnt = value
        End Set
    End Property

    Public Property FScnt() As Integer
        Get
            Return Me.m_fscnt
        End Get
        Set(ByVal value As Integer)
            Me.m_fscnt = value
        End Set
    End Property

    Public Property Scnt() As Integer
        Get
            Return Me.m_scnt
        End Get
        Set(ByVal value As Integer)
            Me.m_scnt = value
        End Set
    End Property

    Public Property Pub() As String
        Get
            Return Me.m_pub
        End Get
        Set(ByVal value As String)
            Me.m_pub = value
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

    Public Property FID() As Integer
        Get
            Return Me.m_fid
        End Get
        Set(ByVal value As Integer)
            Me.m_fid = value
        End Set
    End Property

    Public Property FMID() As String
        Get
            Return Me.m_fmid
        End Get
        Set(ByVal value As String)
            Me.m_fmid = value
        End Set
    End Property

    Public Property Size() As Integer
        Get
            Return Me.m_size
        End Get
        Set(ByVal value As Integer)
            Me.m_size = value
        End Set
    End Property

    Public Property Type() As String
        Get
            Return Me.m_type
        End Get
        Set(ByVal value As String)
            Me.m_type = value

        End Set
    End Property

End Class
End Namespace
