''' <summary>
''' Stores an Integer index and four Single values, FP1 through FP4, in a serializable object with
''' plain read-write properties. The full constructor takes the index first and then the four values
''' in order, so New(2, 0, 1, 3, 4) gives FIndex 2, FP1 0, FP2 1, FP3 3 and FP4 4. Neither the
''' constructor nor the setters check the order or range of the values. The parameterless
''' constructor leaves all five fields zero.
''' </summary>
<Serializable()> _
Public Class CFuzzyMem

    'Attributes
    Private m_FIndex As Integer
    Private m_fp1 As Single
    Private m_fp2 As Single
    Private m_fp3 As Single
    Private m_fp4 As Single

    'Constructors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal mfindex As Integer, ByVal mfp1 As Single, ByVal mfp2 As Single, ByVal mfp3 As Single, ByVal mfp4 As Single)
        MyBase.New()
        m_FIndex = mfindex
        m_fp1 = mfp1
        m_fp2 = mfp2
        m_fp3 = mfp3
        m_fp4 = mfp4

    End Sub


    'Properties
    Public Property FP1() As Single
        Get
            Return m_fp1
        End Get
        Set(ByVal Value As Single)
            m_fp1 = Value
        End Set
    End Property
    Public Property FP2() As Single
        Get
            Return m_fp2
        End Get
        Set(ByVal Value As Single)
            m_fp2 = Value
        End Set
    End Property
    Public Property FP3() As Single
        Get
            Return m_fp3
        End Get
        Set(ByVal Value As Single)
            m_fp3 = Value
        End Set
    End Property
    Public Property FP4() As Single
        Get
            Return m_fp4
        End Get
        Set(ByVal Value As Single)
            m_fp4 = Value
        End Set
    End Property


    Public Property FIndex() As Integer
        Get
            Return m_FIndex
        End Get
        Set(ByVal Value As Integer)
            m_FIndex = Value
        End Set
    End Property

End Class
