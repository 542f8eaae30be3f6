' Groups one linear program and its result: objective text, a ColVar read through OFCoeff, a
' ColConstr of CConstr items, a ColVar of decision variables, the objective value and a result
' code. The constructor creates all three collections empty, so CNS, OFCoeff and DecVars can take
' Add calls at once. Objective and ResCode stay Nothing and ObjVal stays 0 until they are set.
Option Strict On
Option Explicit On
<Serializable()> _
      Public Class CLinpro

    Private m_rescode As String     'Viser resultat på søk, 0 - optimal løsning, 1 - ikke løselig, 2 - ikke begrenset' skalar

    Private m_objective As String

    Private m_vars As ColVar        'Resultat Beslutnings variabler 

    Private m_coeff As ColVar        'Koordinateter til målfunksjonen'

    Private m_objval As Single        'Viser Optimal verdi målfunksjonen antar'

    Private m_constr As ColConstr    ' Samling av Constraint'

    Public Sub New()
        m_vars = New ColVar
        m_coeff = New ColVar
        m_constr = New ColConstr
    End Sub


    Public Property ObjVal() As Single
        Get
            Return Me.m_objval
        End Get
        Set(ByVal Value As Single)
            Me.m_objval = Value
        End Set
    End Property


    Public Property ResCode() As String
        Get
            Return Me.m_rescode
        End Get
        Set(ByVal Value As String)
            Me.m_rescode = Value
        End Set
    End Property


    Public Property DecVars() As ColVar
        Get
            Return Me.m_vars
        End Get
        Set(ByVal Value As ColVar)
            ' Replaces the whole collection reference, so a caller still holding the old ColVar
            ' keeps it, and assigning Nothing makes later reads return Nothing.
            Me.m_vars = Value
        End Set
    End Property

    Public Property OFCoeff() As ColVar
        Get
            Return Me.m_coeff
        End Get
        Set(ByVal Value As ColVar)
            Me.m_coeff = value
        End Set
    End Property

    Public Property Objective() As String
        Get
            Return Me.m_objective
        End Get
        Set(ByVal Value As String)
            Me.m_objective = value
        End Set
    End Property

    Public Property CNS() As ColConstr
        Get

            Return Me.m_constr
        End Get
        Set(ByVal Value As ColConstr)
            Me.m_constr = Value
        End Set
    End Property

End Class
