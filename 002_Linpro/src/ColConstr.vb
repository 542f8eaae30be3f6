' Wraps an ArrayList so that only CConstr items can be added, and exposes Count, indexed reads,
' removal and For Each enumeration over it.
Option Strict On
Option Explicit On 
<Serializable()> _
  Public Class ColConstr
   Implements System.Collections.IEnumerable

    Private m_col As System.Collections.ArrayList     'Collection of Constraint'

   Public Sub New()
      m_col = New System.Collections.ArrayList
   End Sub

   Public Sub Add(ByVal cn As cConstr)
      m_col.Add(cn)
   End Sub

   ''' <summary>
   ''' RemoveAt shifts later items down, so removing index 0 from three items leaves indices 0 and
   ''' 1. An index outside 0 to Count-1 throws.
   ''' </summary>
   Public Sub Remove(ByVal index As Integer)
      m_col.RemoveAt(index)
   End Sub

   Public ReadOnly Property Count() As Integer
      Get
         Return m_col.Count
      End Get
   End Property

   Public Sub RemoveAll()
      m_col.Clear()
   End Sub

   Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return m_col.GetEnumerator
   End Function

   Public Default ReadOnly Property Item(ByVal index As Integer) As cConstr
      Get
         Return CType(m_col(index), cConstr)
      End Get
   End Property
End Class
