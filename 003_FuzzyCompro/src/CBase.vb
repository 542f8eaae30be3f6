''' <summary>
''' Bundles a string, a Single, an Integer and a CFuzzyMem reference into a serializable record
''' whose properties read and write the fields directly, without checks. The full constructor takes
''' them as string, CFuzzyMem, Single, Integer, so callers passing arguments by position must follow
''' that order rather than the field order. The parameterless constructor leaves the string and the
''' CFuzzyMem Nothing and both numbers zero.
''' </summary>
<Serializable()> _
Public Class CBase
    ''attributes

    'Base Value
    Private m_StrVal As String
    Private m_SinVal As Single
    Private m_IntVal As Integer
    Private m_MemVal As CFuzzyMem


    'constructor
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal mStrVal As String, ByVal mMemVal As CFuzzyMem, ByVal mSinVal As Single, ByVal mIntVal As Integer)
        MyBase.New()
        m_StrVal = mStrVal
        m_SinVal = mSinVal
        m_IntVal = mIntVal
        m_MemVal = mMemVal

    End Sub


    'public property
    Public Property MemVal() As CFuzzyMem
        Get
            Return m_MemVal
        End Get
        Set(ByVal Value As CFuzzyMem)
            m_MemVal = Value
        End Set
    End Property
    Public Property StrVal() As String
        Get
            Return m_StrVal
        End Get
        Set(ByVal Value As String)
            m_StrVal = Value
        End Set
    End Property
    Public Property SinVal() As Single
        Get
            Return m_SinVal
        End Get
        Set(ByVal Value As Single)
            m_SinVal = Value
        End Set
    End Property
    Public Property IntVal() As Integer
        Get
            Return m_IntVal
        End Get
        Set(ByVal Value As Integer)
            m_IntVal = Value
        End Set
    End Property

End Class
