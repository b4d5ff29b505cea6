' Stores one signal's attributes as plain properties: a name, a size, an integer Type, a string
' value and publisher, and subscriber names in a live list whose SScnt count is kept separately.
Namespace LorreTec
Public Class Signal
    Private m_name As String
    Private m_size As Integer
    ''' <summary>
    ''' Held as Integer rather than STC, so any integer can be stored; reading it as an STC value
    ''' needs a conversion by the caller, for example CType(sig.Type, STC) turns 1 into DataListed.
    ''' </summary>
    Private m_type As Integer
    ''' <summary>
    ''' m_name, m_val and m_pub are Nothing until they are set, unlike the string fields that other
    ''' classes here start as String.Empty.
    ''' </summary>
    Private m_val As String
    Private m_pub As String
    Private m_subs As New List(Of String)
    ''' <summary>
    ''' Not tied to m_subs.Count, so adding a subscriber leaves it unchanged.
    ''' </summary>
    Private m_sScnt As Integer

    Public Property Subs() As List(Of String)
        Get
            Return Me.m_subs
        End Get
        Set(ByVal value As List(Of String))
            Me.m_subs = value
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

    Public Property Size() As Integer
        Get
            Return Me.m_size
        End Get
        Set(ByVal value As Integer)
            Me.m_size = value
        End Set
    End Property

    Public Property Val() As String
        Get
            Return Me.m_val
        End Get
        Set(ByVal value As String)
            Me.m_val = value
        End Set
    End Property


    Public Property Type() As Integer
        Get
            Return Me.m_type
        End Get
        Set(ByVal value As Integer)
            Me.m_type = value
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

    Public Property SScnt() As Integer
        Get
            Return Me.m_sScnt
        End Get
        Set(ByVal value As Integer)
            Me.m_sScnt = value
        End Set
    End Property
End Class

''' <summary>
''' Signal.Type: a single value (Data) or a byte array (DataListed).
''' </summary>
Public Enum STC
    Data = 0
    DataListed = 1
End Enum

End Namespace
