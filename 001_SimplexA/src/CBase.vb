''' <summary>
''' Defines a nested in-memory data model. CSimplexA holds a ColTables, and each CTable holds a
''' ColNames of CBase entries plus a ColRows; each CRow holds a ColValues of CBase entries, and
''' CBase carries a string, an integer and three doubles. The four collection classes each wrap an
''' ArrayList and cast items back to their element type on indexed reads. Every constructor and
''' property setter stores the reference it is given, so the caller and the model share the same
''' collections rather than copies. The parameterless constructors leave reference fields Nothing,
''' so the matching property must be set before its members are used.
''' </summary>
<Serializable()> Public Class CBase
    Dim m_StrVal As String
    Dim m_SinVal As Double
    Dim m_IntVal As Integer
    Dim m_SinValM As Double
    Dim m_SinValA As Double
    ''' <summary>
    ''' Leaves every field at its default: StrVal is Nothing and the numeric fields are zero.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' This is the only constructor that sets all five fields.
    ''' </summary>
    Public Sub New(ByVal mStrVal As String, ByVal mSinVal As Double, ByVal mIntVal As Integer, ByVal mSinValM As Double, ByVal mSinValA As Double)
        m_StrVal = mStrVal
        m_SinVal = mSinVal
        m_IntVal = mIntVal
        m_SinValM = mSinValM
        m_SinValA = mSinValA
    End Sub
    ''' <summary>
    ''' Sets only the string, so SinVal, IntVal, SinValM and SinValA stay zero.
    ''' </summary>
    Public Sub New(ByVal mStrVal As String)
        m_StrVal = mStrVal
    End Sub
    ''' <summary>
    ''' Leaves SinValM and SinValA at zero; use the five-argument constructor or the setters to fill
    ''' them.
    ''' </summary>
    Public Sub New(ByVal mStrVal As String, ByVal mSinVal As Double, ByVal mIntVal As Integer)
        m_StrVal = mStrVal
        m_SinVal = mSinVal
        m_IntVal = mIntVal
    End Sub
    Property StrVal() As String
        Get
            Return m_StrVal
        End Get
        Set(ByVal Value As String)
            m_StrVal = Value
        End Set
    End Property
    Property SinVal() As Double
        Get
            Return m_SinVal
        End Get
        Set(ByVal Value As Double)
            m_SinVal = Value
        End Set
    End Property
    Property SinValM() As Double
        Get
            Return m_SinValM
        End Get
        Set(ByVal Value As Double)
            m_SinValM = Value
        End Set
    End Property
    Property SinValA() As Double
        Get
            Return m_SinValA
        End Get
        Set(ByVal Value As Double)
            m_SinValA = Value
        End Set
    End Property

    Property IntVal() As Integer
        Get
            Return m_IntVal
        End Get
        Set(ByVal Value As Integer)
            m_IntVal = Value
        End Set
    End Property
End Class

Public Class ColNames
    Implements IEnumerable
    ''' <summary>
    ''' Add accepts only CBase, so the cast in Item cannot fail for entries added through this
    ''' class.
    ''' </summary>
    Private m_col As ArrayList

    Public Sub New()
        m_col = New ArrayList
    End Sub

    Public Sub Add(ByVal cn As CBase)
        m_col.Add(cn)
    End Sub

    ''' <summary>
    ''' Later entries shift down by one, so indexes held from before the call point at different
    ''' items afterward. An index outside 0 to Count-1 makes ArrayList throw
    ''' ArgumentOutOfRangeException.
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

    ''' <summary>
    ''' Lets For Each walk the entries, which are yielded as Object. The ArrayList enumerator throws
    ''' InvalidOperationException if Add, Remove or RemoveAll changes the list during the loop.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator
        Return m_col.GetEnumerator
    End Function

    ''' <summary>
    ''' Indexes are zero-based: with three entries the valid indexes are 0, 1 and 2, and Item(3)
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As CBase
        Get
            Return CType(m_col.Item(index), CBase)
        End Get
    End Property
End Class

''' <summary>
''' Uses the same ArrayList wrapper as ColNames and holds the cell values of one CRow.
''' </summary>
Public Class ColValues
    Implements IEnumerable
    Private m_col As ArrayList

    Public Sub New()
        m_col = New ArrayList
    End Sub

    Public Sub Add(ByVal cn As CBase)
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

    Public Function GetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator
        Return m_col.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As CBase
        Get
            Return CType(m_col.Item(index), CBase)
        End Get
    End Property
End Class

''' <summary>
''' Uses the same wrapper pattern, typed for CRow.
''' </summary>
Public Class ColRows
    Implements IEnumerable
    Private m_col As ArrayList

    Public Sub New()
        m_col = New ArrayList
    End Sub

    Public Sub Add(ByVal cn As CRow)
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

    Public Function GetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator
        Return m_col.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As CRow
        Get
            Return CType(m_col.Item(index), CRow)
        End Get
    End Property
End Class

''' <summary>
''' Uses the same wrapper pattern, typed for CTable.
''' </summary>
Public Class ColTables
    Implements IEnumerable
    Private m_col As ArrayList

    Public Sub New()
        m_col = New ArrayList
    End Sub

    Public Sub Add(ByVal cn As CTable)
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

    Public Function GetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator
        Return m_col.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As CTable
        Get
            Return CType(m_col.Item(index), CTable)
        End Get
    End Property
End Class

Public Class CRow
    ''' <summary>
    ''' Held by reference; the parameterless constructor leaves it Nothing until RowValues is set.
    ''' </summary>
    Dim m_rowValues As ColValues

    Public Sub New()
    End Sub

    Public Sub New(ByVal mRowValues As ColValues)
        m_rowValues = mRowValues
    End Sub

    Property RowValues() As ColValues
        Get
            Return m_rowValues
        End Get
        Set(ByVal Value As ColValues)
            m_rowValues = Value
        End Set
    End Property
End Class
Public Class CTable
    Dim m_varNames As ColNames
    Dim m_rows As ColRows
    ''' <summary>
    ''' Kept as Single, so a Double assigned here is narrowed and can lose precision.
    ''' </summary>
    Dim m_zval As Single
    Dim m_iterCount As Integer
    Dim m_resCode As String
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Stores all five values as given; mVarNames and mRows are kept as references, not copied.
    ''' </summary>
    Public Sub New(ByVal mVarNames As ColNames, ByVal mRows As ColRows, ByVal mZVal As Single, ByVal mIterCount As Integer, ByVal mResCode As String)
        m_varNames = mVarNames
        m_rows = mRows
        m_zval = mZVal
        m_iterCount = mIterCount
        m_resCode = mResCode
    End Sub
    Property VarNames() As ColNames
        Get
            Return m_varNames
        End Get
        Set(ByVal Value As ColNames)
            m_varNames = Value
        End Set
    End Property

    Property Rows() As ColRows
        Get
            Return m_rows
        End Get
        Set(ByVal Value As ColRows)
            m_rows = Value
        End Set
    End Property

    Property ZVal() As Single
        Get
            Return m_zval
        End Get
        Set(ByVal Value As Single)
            m_zval = Value
        End Set
    End Property
    Property IterCount() As Integer
        Get
            Return m_iterCount
        End Get
        Set(ByVal Value As Integer)
            m_iterCount = Value
        End Set
    End Property
    Property ResCode() As String
        Get
            Return m_resCode
        End Get
        Set(ByVal Value As String)
            m_resCode = Value
        End Set
    End Property
End Class
''' <summary>
''' Top of the model. It holds the ColTables by reference, which stays Nothing until set when the
''' parameterless constructor is used.
''' </summary>
Public Class CSimplexA
    Dim m_tables As ColTables
    Public Sub New()
    End Sub
    Public Sub New(ByVal mTables As ColTables)
        m_tables = mTables
    End Sub
    Property Tables() As ColTables
        Get
            Return m_tables
        End Get
        Set(ByVal Value As ColTables)
            m_tables = Value
        End Set
    End Property
End Class
