''' <summary>
''' Wraps an ArrayList so that Add accepts only CDefuzz items, and the default Item property casts
''' them back to CDefuzz. Remove shifts later items down and, like Item, throws for an index outside
''' 0 to Count - 1. The list must not change during a For Each.
''' </summary>
<Serializable()> _
Public Class ColDefuzz
    Implements IEnumerable

    Private m_col As New ArrayList

    Public Sub Add(ByVal cn As CDefuzz)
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

    Default Public ReadOnly Property Item(ByVal index As Integer) As CDefuzz
        Get
            Return CType(m_col(index), CDefuzz)
        End Get
    End Property
End Class
