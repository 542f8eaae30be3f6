''' <summary>
''' Pairs a name string with a ColBase collection of CBase items and exposes both through read-write
''' properties. The parameterless constructor leaves both fields Nothing. Because it is
''' serializable, the whole collection is serialized along with it.
''' </summary>
<Serializable()> _
Public Class CAL

    'Attributes
    Private m_AL_name As String
    Private m_col_CRV As ColBase


    'Constructors
    Public Sub New()
    End Sub

    Public Sub New(ByVal mALName As String, ByVal mColCRV As ColBase)
        MyBase.New()
        m_AL_name = mALName

        m_col_CRV = mColCRV
    End Sub


    'Properties
    Public Property ALName() As String
        Get
            Return m_AL_name
        End Get
        Set(ByVal value As String)
            m_AL_name = value
        End Set
    End Property

    Public Property CRV() As ColBase
        Get
            Return m_col_CRV
        End Get
        Set(ByVal Value As ColBase)
            m_col_CRV = Value
        End Set
    End Property
End Class
