' Stand-in for the commercial C1.Win.C1FlexGrid library: the grid's helper types that the two
' programs call (see C1FlexGrid.vb).
Imports System.Drawing.Printing

''' <summary>
''' Only All is defined here. In the library this is a flags enumeration whose other members,
''' Content, Style and UserData, each clear one part of the cells.
''' </summary>
Public Enum ClearFlags
    All
End Enum

Public Enum TextAlignEnum
    General
    LeftCenter
End Enum

Public Enum AllowMergingEnum
    None
    Spill
End Enum

<Flags()> Public Enum PrintGridFlags
    None = 0
    ShowPageSetupDialog = 1
    ShowPreviewDialog = 2
    ShowPrintDialog = 4
End Enum

Public Class RowColEventArgs
    Inherits EventArgs
    Public ReadOnly Row As Integer
    Public ReadOnly Col As Integer
    Public Cancel As Boolean

    Public Sub New(ByVal row As Integer, ByVal col As Integer)
        Me.Row = row
        Me.Col = col
    End Sub
End Class

Public Class ValidateEditEventArgs
    Inherits RowColEventArgs

    Public Sub New(ByVal row As Integer, ByVal col As Integer)
        MyBase.New(row, col)
    End Sub
End Class

''' <summary>
''' How cells look; an empty BackColor or a Font of Nothing leaves the grid's own.
''' </summary>
Public Class CellStyle
    Public BackColor As Color = Color.Empty
    Public TextAlign As TextAlignEnum = TextAlignEnum.General
    Public Font As Font
End Class

Public Class CellStyleCollection
    Private m_styles As New Dictionary(Of String, CellStyle)

    ''' <summary>
    ''' Returns the style of that name, made on first use.
    ''' </summary>
    Public Function Add(ByVal name As String) As CellStyle
        If Not m_styles.ContainsKey(name) Then m_styles.Add(name, New CellStyle)
        Return m_styles(name)
    End Function
End Class

''' <summary>
''' A block of cells from (r1, c1) to (r2, c2); setting Style applies it to every cell of the block.
''' </summary>
Public Structure CellRange
    Public r1, c1, r2, c2 As Integer
    Private m_grid As C1FlexGrid

    Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
        m_grid = grid
        r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
    End Sub

    Public Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
        Return row >= Math.Min(r1, r2) AndAlso row <= Math.Max(r1, r2) AndAlso col >= Math.Min(c1, c2) AndAlso col <= Math.Max(c1, c2)
    End Function

    Public Property Style() As CellStyle
        Get
            Return m_grid.GetCellStyle(r1, c1)
        End Get
        Set(ByVal value As CellStyle)
            m_grid.SetRangeStyle(Me, value)
        End Set
    End Property
End Structure

Public Class RowCollection
    Private m_grid As C1FlexGrid
    Private m_fixed As Integer
    Private m_size As Integer = 17

    Friend Sub New(ByVal grid As C1FlexGrid)
        m_grid = grid
    End Sub

    Public Property Count() As Integer
        Get
            Return m_grid.RowCount
        End Get
        Set(ByVal value As Integer)
            m_grid.SetSize(value, m_grid.ColCount)
        End Set
    End Property

    Public Property Fixed() As Integer
        Get
            Return m_fixed
        End Get
        Set(ByVal value As Integer)
            m_fixed = value
            m_grid.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The height of every row, in pixels.
    ''' </summary>
    Public Property DefaultSize() As Integer
        Get
            Return m_size
        End Get
        Set(ByVal value As Integer)
            m_size = value
            m_grid.UpdateExtent()
        End Set
    End Property
End Class

Public Class ColumnCollection
    Private m_grid As C1FlexGrid
    Private m_cols As New List(Of Column)
    Private m_fixed As Integer
    ''' <summary>
    ''' Each new column copies this width when it is made, so a later change leaves existing columns
    ''' as they are. In the library, columns with no width of their own follow the current default.
    ''' </summary>
    Friend DefaultSize As Integer = 75

    Friend Sub New(ByVal grid As C1FlexGrid)
        m_grid = grid
    End Sub

    Public Property Count() As Integer
        Get
            Return m_grid.ColCount
        End Get
        Set(ByVal value As Integer)
            While m_cols.Count < value
                m_cols.Add(New Column(m_grid, DefaultSize))
            End While
            m_cols.RemoveRange(value, m_cols.Count - value)
            m_grid.SetSize(m_grid.RowCount, value)
        End Set
    End Property

    Public Property Fixed() As Integer
        Get
            Return m_fixed
        End Get
        Set(ByVal value As Integer)
            m_fixed = value
            m_grid.Invalidate()
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Column
        Get
            Return m_cols(index)
        End Get
    End Property
End Class

Public Class Column
    Private m_grid As C1FlexGrid
    Private m_width As Integer

    Friend Sub New(ByVal grid As C1FlexGrid, ByVal width As Integer)
        m_grid = grid
        m_width = width
    End Sub

    Public Property Width() As Integer
        Get
            Return m_width
        End Get
        Set(ByVal value As Integer)
            m_width = value
            m_grid.UpdateExtent()
        End Set
    End Property
End Class

''' <summary>
''' The grid's print settings: the document that PrintGrid prints, whose page settings the callers
''' set before printing.
''' </summary>
Public Class GridPrinter
    Private m_grid As C1FlexGrid
    Private m_doc As New PrintDocument
    Private m_row, m_col As Integer
    Friend Header As String

    Friend Sub New(ByVal grid As C1FlexGrid)
        m_grid = grid
        AddHandler m_doc.BeginPrint, AddressOf Doc_BeginPrint
        AddHandler m_doc.PrintPage, AddressOf Doc_PrintPage
    End Sub

    Public ReadOnly Property PrintDocument() As PrintDocument
        Get
            Return m_doc
        End Get
    End Property

    Private Sub Doc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        m_row = 0
        m_col = 0
    End Sub

    Private Sub Doc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        m_grid.PrintPage(e, m_row, m_col, Header)
    End Sub
End Class
