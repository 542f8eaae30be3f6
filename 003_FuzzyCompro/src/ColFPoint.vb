''' <summary>
''' Wraps an ArrayList so that only CFPoint items can be added, and the default Item property casts
''' them back to CFPoint. Remove shifts later points down one index and, like Item, throws outside 0
''' to Count - 1. Changing the list during a For Each breaks the enumeration.
''' </summary>
<Serializable()> _
Public Class ColFPoint
    Implements IEnumerable

    Private m_col As New ArrayList

    Public Sub Add(ByVal cn As CFPoint)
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

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_col.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As CFPoint
        Get
            Return CType(m_col(index), CFPoint)
        End Get
    End Property
End Class
