' Pairs a variable name with a Single value and is the item type stored in ColVar. The
' parameterless constructor leaves Vname Nothing and CORVal at 0, while the two-argument one sets
' both.
Option Strict On
Option Explicit On 
<Serializable()> _
Public Class CVarCOR

    Private m_vname As String      'Variablenavn x1 | x2'

    Private m_vval As Single       'Optimal verdi variabel'

   Public Sub New()

   End Sub
   Public Sub New(ByVal vName As String, ByVal vVal As Single)
      m_vname = vName
      m_vval = vVal
   End Sub
   Public Property Vname() As String
      Get
         Return Me.m_vname
      End Get
      Set(ByVal Value As String)
         Me.m_vname = Value
      End Set
   End Property

   Public Property CORVal() As Single
      Get
         Return Me.m_vval
      End Get
      Set(ByVal Value As Single)
         Me.m_vval = Value
      End Set
   End Property
End Class
