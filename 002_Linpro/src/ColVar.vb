' Typed list of CVarCOR items backed by an ArrayList. CLinpro uses it for both its coefficient and
' decision-variable collections, and CConstr uses it for its coefficients.
Option Strict On
Option Explicit On 
<Serializable()> _
   Public Class ColVar
   Implements System.Collections.IEnumerable

   Private m_col As System.Collections.ArrayList 'Collection of Variables'

   Public Sub New()
      m_col = New System.Collections.ArrayList
   End Sub

   Public Sub Add(ByVal cn As cVarCOR)
      m_col.Add(cn)
   End Sub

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

   ''' <summary>
   ''' The ArrayList enumerator throws if Add, Remove or RemoveAll runs during a For Each over this
   ''' collection.
   ''' </summary>
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return m_col.GetEnumerator
   End Function

   Public Default ReadOnly Property Item(ByVal index As Integer) As cVarCOR
      Get
         Return CType(m_col(index), cVarCOR)
      End Get
   End Property

End Class
