''' <summary>
''' A serializable pair of Single values, xx and yy, each with a plain read-write property. The
''' parameterless constructor yields (0, 0). The two-argument constructor takes xx first, then yy,
''' and neither constructor checks the values.
''' </summary>
<Serializable()> _
Public Class CFPoint

    'Attributes
    Private m_xx As Single
    Private m_yy As Single

    'Constructors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal mxx As Single, ByVal myy As Single)
        MyBase.New()
        m_xx = mxx
        m_yy = myy
    End Sub


    'Properties
    Public Property xx() As Single
        Get
            Return m_xx
        End Get
        Set(ByVal Value As Single)
            m_xx = Value
        End Set
    End Property

    Public Property yy() As Single
        Get
            Return m_yy
        End Get
        Set(ByVal Value As Single)
            m_yy = Value
        End Set
    End Property

End Class
