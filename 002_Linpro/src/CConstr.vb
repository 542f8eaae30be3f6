' Holds one constraint as a ColVar, an inequality string, a right-hand Single, a second Single set
' through OptConstr and an Integer read and written through MIndex. Both constructors leave m_min
' at 0. The parameterless one also leaves the references Nothing and the Singles at 0, so callers
' must set CNSCF and InEq before reading them.
Option Strict On
Option Explicit On 
<Serializable()> _
Public Class CConstr

    Private m_coeff As ColVar

    Private m_ineq As String

    Private m_rhv As Single

    Private m_opval As Single

    Private m_min As Integer

    Public Sub New()

    End Sub

    Public Sub New(ByVal mCoeff As ColVar, ByVal mInEq As String, ByVal mRHV As Single, ByVal mOptConstr As Single)

        m_coeff = mCoeff
        m_ineq = mInEq
        m_rhv = mRHV
        m_opval = mOptConstr
        ' Matches the default an Integer field already has, so MIndex starts at 0 whichever
        ' constructor is used.
        m_min = 0
    End Sub

    'Se krav til skyggepriser, når optimal løsning er minimering'

    Public Property MIndex() As Integer
        Get
            Return m_min
        End Get
        Set(ByVal Value As Integer)
            m_min = Value

        End Set
    End Property

    Public Property OptConstr() As Single

        Get
            Return m_opval
        End Get
        Set(ByVal Value As Single)
            m_opval = Value
        End Set
    End Property


    Public Property CNSCF() As ColVar
        Get
            Return Me.m_coeff
        End Get
        Set(ByVal Value As ColVar)
            Me.m_coeff = Value
        End Set
    End Property

    Public Property InEq() As String
        Get
            Return Me.m_ineq
        End Get
        Set(ByVal Value As String)
            Me.m_ineq = Value
        End Set
    End Property

    Public Property RHval() As Single

        Get
            Return Me.m_rhv
        End Get
        Set(ByVal Value As Single)
            Me.m_rhv = Value
        End Set
    End Property

End Class
