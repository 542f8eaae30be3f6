''' <summary>
''' Root object holding criteria, alternatives, fuzzy parameters and defuzzified results. It is
''' Serializable, so every type it holds must be too.
''' </summary>
<Serializable()> _
Public Class CFuzzyCompro

    'Attributes
    Private m_CR As ColBase
    Private m_AL As ColAL
    Private m_FPara As CBase
    Private m_col_defuzz As ColDefuzz
    ''' <summary>
    ''' The constructor leaves this field alone, so qVal reads as the Single default 0 until the
    ''' setter is called.
    ''' </summary>
    Private m_qval As Single

    'Constructors
    Public Sub New()
        MyBase.New()
        ' The constructor creates each held object here, so a new instance never returns Nothing
        ' from Defuzz, AL, FPara or CR until a setter assigns Nothing.
        m_CR = New ColBase
        m_AL = New ColAL
        m_col_defuzz = New ColDefuzz
        m_FPara = New CBase
    End Sub


    'Properties
    Public Property qVal() As Single
        Get
            Return m_qval
        End Get
        Set(ByVal Value As Single)
            m_qval = Value
        End Set
    End Property


    Public Property Defuzz() As ColDefuzz
        Get
            Return m_col_defuzz
        End Get
        Set(ByVal Value As ColDefuzz)
            ' The setters here and below store the given value without any check, so assigning
            ' Nothing is accepted.
            m_col_defuzz = Value
        End Set
    End Property

    Public Property AL() As ColAL
        Get
            Return m_AL
        End Get
        Set(ByVal Value As ColAL)
            m_AL = Value
        End Set
    End Property

    Public Property FPara() As CBase
        Get
            Return m_FPara
        End Get
        Set(ByVal Value As CBase)
            m_FPara = Value
        End Set
    End Property


    Public Property CR() As ColBase
        Get
            Return m_CR
        End Get
        Set(ByVal Value As ColBase)
            m_CR = Value
        End Set
    End Property


End Class
