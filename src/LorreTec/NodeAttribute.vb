' Holds the settings of one node as settable properties with no validation or logic: every getter
' returns its backing field as it is and every setter replaces it. Timing values such as P2min,
' STmin, N_As_time and N_Cr_time are kept as strings, so any parsing into numbers happens wherever
' they are read. The list properties expose the live lists, so callers fill them in place, and
' CFRMcnt is a separate number that nothing here works out from CFRM.
Namespace LorreTec
Public Class NodeAttribute

    ''' <summary>
    ''' Only m_linProtocol starts as String.Empty; this field and the other string fields are
    ''' Nothing until they are assigned.
    ''' </summary>
    Private m_name As String
    ''' <summary>
    ''' CNad is a string while INad is an integer; the two are stored independently, and nothing
    ''' here converts one into the other.
    ''' </summary>
    Private m_cnad As String
    Private m_inad As Integer
    Private m_pid As New List(Of Integer)
    Private m_resperrsig As String
    Private m_fltstsig As New List(Of String)
    Private m_p2min As String
    Private m_stmin As String
    Private m_n_as_time As String
    Private m_n_cr_time As String
    ''' <summary>
    ''' CfgFrame and CfgFID are two separate string lists, and the class does not keep their lengths
    ''' or order in step.
    ''' </summary>
    Private m_cfgframe As New List(Of String)
    Private m_cfgfid As New List(Of String)
    Private m_cfrm As New List(Of String)
    ''' <summary>
    ''' Stays 0 until it is set, even after CFRM gains entries, because neither property updates the
    ''' other.
    ''' </summary>
    Private m_cfrmcnt As Integer
    Private m_linProtocol As String = String.Empty

    Public Property LinProtocol() As String
        Get
            Return Me.m_linProtocol
        End Get
        Set(ByVal value As String)
            Me.m_linProtocol = value
        End Set
    End Property


    Public Property CFRM() As List(Of String)
        Get
            Return Me.m_cfrm
        End Get
        Set(ByVal value As List(Of String))
            Me.m_cfrm = value
        End Set
    End Property


    Public Property CFRMcnt() As Integer
        Get
            Return Me.m_cfrmcnt
        End Get
        Set(ByVal value As Integer)
            Me.m_cfrmcnt = value
        End Set
    End Property

    Public Property INad() As Integer
        Get
            Return Me.m_inad
        End Get
        Set(ByVal value As Integer)
            Me.m_inad = value
        End Set
    End Property

    Public Property CfgFID() As List(Of String)
        Get
            Return Me.m_cfgfid
        End Get
        Set(ByVal value As List(Of String))
            Me.m_cfgfid = value
        End Set
    End Property

    Public Property CfgFrame() As List(Of String)
        Get
            Return Me.m_cfgframe
        End Get
        Set(ByVal value As List(Of String))
            Me.m_cfgframe = value
        End Set
    End Property

    Public Property N_Cr_Time() As String
        Get
            Return Me.m_n_cr_time
        End Get
        Set(ByVal value As String)
            Me.m_n_cr_time = value
        End Set
    End Property

    Public Property N_As_time() As String
        Get
            Return Me.m_n_as_time
        End Get
        Set(ByVal value As String)
            Me.m_n_as_time = value
        End Set
    End Property

    Public Property STmin() As String
        Get
            Return Me.m_stmin
        End Get
        Set(ByVal value As String)
            Me.m_stmin = value
        End Set
    End Property

    Public Property P2min() As String
        Get
            Return Me.m_p2min
        End Get
        Set(ByVal value As String)
            Me.m_p2min = value
        End Set
    End Property

    Public Property FltStSig() As List(Of String)
        Get
            Return Me.m_fltstsig
        End Get
        Set(ByVal value As List(Of String))
            Me.m_fltstsig = value
        End Set
    End Property

    Public Property ResPerrSig() As String
        Get
            Return Me.m_resperrsig
        End Get
        Set(ByVal value As String)
            Me.m_resperrsig = value
        End Set
    End Property

    Public Property PID() As List(Of Integer)
        Get
            Return Me.m_pid
        End Get
        Set(ByVal value As List(Of Integer))
            Me.m_pid = value
        End Set
    End Property

    Public Property CNad() As String
        Get
            Return Me.m_cnad
        End Get
        Set(ByVal value As String)
            Me.m_cnad = value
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
End Class
End Namespace
