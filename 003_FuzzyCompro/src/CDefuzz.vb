''' <summary>
''' Holds a string, a Single, an Integer and a ColFPoint collection of CFPoint points, each behind a
''' plain read-write property. The full constructor takes them in the order RankStr, DfDM, Rank, DM.
''' Nothing ties Rank or DfDM to the points in DM, so callers must keep them consistent. The
''' parameterless constructor leaves RankStr and DM Nothing, so DM must be assigned before it is
''' enumerated.
''' </summary>
<Serializable()> _
Public Class CDefuzz


    'Attributes
    Private m_RankStr As String
    Private m_DfDM As Single
    Private m_Rank As Integer
    Private m_DM As ColFPoint


    'Constructors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal mRankStr As String, ByVal mDfDM As Single, ByVal mRank As Integer, ByVal mDM As ColFPoint)
        MyBase.New()
        m_RankStr = mRankStr
        m_DfDM = mDfDM
        m_Rank = mRank
        m_DM = mDM

    End Sub


    'Properties

    Public Property DM() As ColFPoint
        Get
            Return m_DM
        End Get
        Set(ByVal Value As ColFPoint)
            m_DM = Value
        End Set
    End Property


    Public Property RankStr() As String
        Get
            Return m_RankStr
        End Get
        Set(ByVal Value As String)
            m_RankStr = Value
        End Set
    End Property

    Public Property DfDM() As Single
        Get
            Return m_DfDM
        End Get
        Set(ByVal Value As Single)
            m_DfDM = Value
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return m_Rank
        End Get
        Set(ByVal Value As Integer)
            m_Rank = Value
        End Set
    End Property
End Class
