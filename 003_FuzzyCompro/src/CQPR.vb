''' <summary>
''' Pairs a Single value with a ColBase collection of CBase items, each behind a plain read-write
''' property. The parameterless constructor leaves qVal zero and Defuzz Nothing, so Defuzz must be
''' assigned before use.
''' </summary>
<Serializable()> _
Public Class CQPR


   'Attributes
    Private m_qVal As Single
    Private m_col_Defuzz As ColBase

    'Constructors
    Public Sub New()
    End Sub

    Public Sub New(ByVal mqval As Single, ByVal mColDefuzz As ColBase)
        MyBase.New()
        m_qVal = mqval
        m_col_Defuzz = mColDefuzz
    End Sub


    'Properties
    Public Property qVal() As Single
        Get
            Return m_qVal
        End Get
        Set(ByVal Value As Single)
            m_qVal = Value
        End Set
    End Property

    Public Property Defuzz() As ColBase
        Get
            Return m_col_Defuzz
        End Get
        Set(ByVal Value As ColBase)
            m_col_Defuzz = Value
        End Set
    End Property

End Class
