' Typed list of CSens items over an ArrayList, with Add, Remove, RemoveAll, Count, a default
' indexer and enumeration for For Each.
Option Strict On
Option Explicit On 
Public Class ColSens
    Implements System.Collections.IEnumerable

    Private m_col As System.Collections.ArrayList 'Collection of Sens  Variables

    Public Sub New()
        m_col = New System.Collections.ArrayList
    End Sub

    Public Sub Add(ByVal cn As cSens)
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

    ''' <summary>
    ''' The cast cannot fail for items stored through Add, since Add accepts only cSens, which VB
    ''' resolves to CSens regardless of case.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As cSens
        Get
            Return CType(m_col(index), cSens)
        End Get
    End Property

End Class
