' Stand-in for the commercial C1.Win.C1FlexGrid grid control, which no package registry serves.
' It holds only what Linpro and FuzzyCompro call: a table of cells that the control draws itself,
' named cell styles, selection and clipboard text, editing in an editor control laid over the cell
' with its events, and printing of the cells.
Imports System.ComponentModel
Imports System.Drawing.Printing

Public Class C1FlexGrid
    Inherits ScrollableControl
    Implements ISupportInitialize

    Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
    Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Event CellButtonClick(ByVal sender As Object, ByVal e As RowColEventArgs)

    ''' <summary>
    ''' The grid starts empty here, with no rows, no columns and no fixed ones, unlike the library's
    ''' grid, which starts with 50 rows and 10 columns, one row and one column of them fixed.
    ''' </summary>
    Private m_data(-1, -1) As Object
    Private m_cellStyle(-1, -1) As CellStyle
    Private m_rows As RowCollection
    Private m_cols As ColumnCollection
    Private m_styles As New CellStyleCollection
    Private m_printer As GridPrinter
    Private m_row, m_col, m_rowSel, m_colSel As Integer
    Private m_editor As Control
    Private m_button As Button
    Private m_edRow, m_edCol As Integer
    Private m_finishing, m_dragging As Boolean

    Public ComboList As String = ""
    Public AllowMerging As AllowMergingEnum = AllowMergingEnum.None

    Public Sub New()
        m_rows = New RowCollection(Me)
        m_cols = New ColumnCollection(Me)
        m_printer = New GridPrinter(Me)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        TabStop = True
        AutoScroll = True
        BackColor = SystemColors.Window
    End Sub

#Region "Cells"
    Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
        Get
            Return m_data(row, col)
        End Get
        Set(ByVal value As Object)
            m_data(row, col) = value
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property Rows() As RowCollection
        Get
            Return m_rows
        End Get
    End Property

    Public ReadOnly Property Cols() As ColumnCollection
        Get
            Return m_cols
        End Get
    End Property

    Public ReadOnly Property Styles() As CellStyleCollection
        Get
            Return m_styles
        End Get
    End Property

    Public ReadOnly Property PrintParameters() As GridPrinter
        Get
            Return m_printer
        End Get
    End Property

    ''' <summary>
    ''' The designer's layout string: column count, fixed columns, four numbers of which the last is
    ''' the default column width, then "Columns:" and "index{Width:w;}" entries split by tabs.
    ''' </summary>
    Public Property ColumnInfo() As String
        Get
            ' The getter writes no per-column entries, so widths set on single columns are lost
            ' when this string is read back and set again. In the library, the string keeps each
            ' column's own settings.
            Return m_cols.Count & "," & m_cols.Fixed & ",0,0,0," & m_cols.DefaultSize & ",Columns:"
        End Get
        Set(ByVal value As String)
            Dim head() As String = value.Split(New String() {"Columns:"}, StringSplitOptions.None)
            Dim nums() As String = head(0).Split(","c)
            If nums.Length > 5 AndAlso nums(5) <> "" Then m_cols.DefaultSize = CInt(nums(5))
            m_cols.Count = CInt(nums(0))
            m_cols.Fixed = CInt(nums(1))
            If head.Length > 1 Then
                For Each entry As String In head(1).Split(ControlChars.Tab)
                    Dim at As Integer = entry.IndexOf("{Width:")
                    If at > 0 Then
                        m_cols(CInt(entry.Substring(0, at))).Width = CInt(entry.Substring(at + 7, entry.IndexOf(";", at) - at - 7))
                    End If
                Next
            End If
        End Set
    End Property

    Friend Sub SetSize(ByVal nrows As Integer, ByVal ncols As Integer)
        Dim data(nrows - 1, ncols - 1) As Object
        Dim styles(nrows - 1, ncols - 1) As CellStyle
        For r As Integer = 0 To Math.Min(nrows, m_data.GetLength(0)) - 1
            For c As Integer = 0 To Math.Min(ncols, m_data.GetLength(1)) - 1
                data(r, c) = m_data(r, c)
                styles(r, c) = m_cellStyle(r, c)
            Next
        Next
        m_data = data
        m_cellStyle = styles
        m_row = Math.Max(0, Math.Min(m_row, nrows - 1)) : m_rowSel = Math.Max(0, Math.Min(m_rowSel, nrows - 1))
        m_col = Math.Max(0, Math.Min(m_col, ncols - 1)) : m_colSel = Math.Max(0, Math.Min(m_colSel, ncols - 1))
        UpdateExtent()
    End Sub

    Friend ReadOnly Property RowCount() As Integer
        Get
            Return m_data.GetLength(0)
        End Get
    End Property

    Friend ReadOnly Property ColCount() As Integer
        Get
            Return m_data.GetLength(1)
        End Get
    End Property

    ''' <summary>
    ''' The flags argument is not read: every cell's value and style is cleared. In the library that
    ''' is what ClearFlags.All does, while its other flags clear only the content or only the
    ''' styles.
    ''' </summary>
    Public Sub Clear(ByVal flags As ClearFlags)
        Array.Clear(m_data, 0, m_data.Length)
        Array.Clear(m_cellStyle, 0, m_cellStyle.Length)
        Invalidate()
    End Sub

    Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
        Return New CellRange(Me, row, col, row, col)
    End Function

    Public Function GetCellRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As CellRange
        Return New CellRange(Me, r1, c1, r2, c2)
    End Function

    Friend Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
        Return m_cellStyle(row, col)
    End Function

    Friend Sub SetRangeStyle(ByVal rg As CellRange, ByVal style As CellStyle)
        For r As Integer = Math.Min(rg.r1, rg.r2) To Math.Max(rg.r1, rg.r2)
            For c As Integer = Math.Min(rg.c1, rg.c2) To Math.Max(rg.c1, rg.c2)
                m_cellStyle(r, c) = style
            Next
        Next
        Invalidate()
    End Sub

    Friend Function GetText(ByVal row As Integer, ByVal col As Integer) As String
        Return Convert.ToString(m_data(row, col))
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        Invalidate()
    End Sub
#End Region

#Region "Selection"
    ''' <summary>
    ''' Setting Row, Col or the selection here raises no event. The library raises its cursor and
    ''' selection change events, such as RowColChange and SelChange.
    ''' </summary>
    Public Property Row() As Integer
        Get
            Return m_row
        End Get
        Set(ByVal value As Integer)
            m_row = value : m_rowSel = value
            Invalidate()
        End Set
    End Property

    Public Property Col() As Integer
        Get
            Return m_col
        End Get
        Set(ByVal value As Integer)
            m_col = value : m_colSel = value
            Invalidate()
        End Set
    End Property

    Public Property RowSel() As Integer
        Get
            Return m_rowSel
        End Get
        Set(ByVal value As Integer)
            m_rowSel = value
            Invalidate()
        End Set
    End Property

    Public Property ColSel() As Integer
        Get
            Return m_colSel
        End Get
        Set(ByVal value As Integer)
            m_colSel = value
            Invalidate()
        End Set
    End Property

    Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, Optional ByVal show As Boolean = True)
        [Select](row, col, row, col, show)
    End Sub

    Public Overloads Sub [Select](ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal show As Boolean = True)
        m_row = r1 : m_col = c1 : m_rowSel = r2 : m_colSel = c2
        If show Then ShowCell(r2, c2)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The selected cells as text: a tab between cells, a line break between rows. Set, the text is
    ''' pasted into the selection from its top-left cell, and what falls outside it is dropped.
    ''' </summary>
    Public Property Clip() As String
        Get
            Dim sb As New System.Text.StringBuilder
            For r As Integer = Math.Min(m_row, m_rowSel) To Math.Max(m_row, m_rowSel)
                If r > Math.Min(m_row, m_rowSel) Then sb.Append(ControlChars.CrLf)
                For c As Integer = Math.Min(m_col, m_colSel) To Math.Max(m_col, m_colSel)
                    If c > Math.Min(m_col, m_colSel) Then sb.Append(ControlChars.Tab)
                    sb.Append(GetText(r, c))
                Next
            Next
            Return sb.ToString()
        End Get
        Set(ByVal value As String)
            Dim lines() As String = value.Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Cr, ControlChars.Lf).Split(ControlChars.Lf)
            Dim top As Integer = Math.Min(m_row, m_rowSel)
            Dim left As Integer = Math.Min(m_col, m_colSel)
            For i As Integer = 0 To lines.Length - 1
                If top + i > Math.Max(m_row, m_rowSel) Then Exit For
                If i = lines.Length - 1 AndAlso lines(i) = "" Then Exit For
                Dim cells() As String = lines(i).Split(ControlChars.Tab)
                For j As Integer = 0 To cells.Length - 1
                    If left + j > Math.Max(m_col, m_colSel) Then Exit For
                    m_data(top + i, left + j) = cells(j)
                Next
            Next
            Invalidate()
        End Set
    End Property
#End Region

#Region "Editing"
    ''' <summary>
    ''' The open editor control, Nothing when no cell is being edited.
    ''' </summary>
    Public ReadOnly Property Editor() As Control
        Get
            Return m_editor
        End Get
    End Property

    Private Sub StartEditing(ByVal initial As String)
        If m_editor IsNot Nothing OrElse m_row < m_rows.Fixed OrElse m_col < m_cols.Fixed Then Exit Sub
        If m_row >= RowCount OrElse m_col >= ColCount Then Exit Sub
        Dim e As New RowColEventArgs(m_row, m_col)
        RaiseEvent BeforeEdit(Me, e)
        If e.Cancel Then Exit Sub
        m_edRow = m_row : m_edCol = m_col
        Dim rc As Rectangle = CellBounds(m_row, m_col)
        If ComboList <> "" AndAlso ComboList <> "..." Then
            Dim cb As New ComboBox
            cb.DropDownStyle = ComboBoxStyle.DropDownList
            cb.Items.AddRange(ComboList.Split("|"c))
            cb.SelectedItem = GetText(m_row, m_col)
            AddHandler cb.SelectionChangeCommitted, AddressOf Editor_Committed
            m_editor = cb
        Else
            Dim tb As New EditorTextBox
            tb.BorderStyle = BorderStyle.None
            tb.Text = If(initial, GetText(m_row, m_col))
            tb.SelectionStart = tb.Text.Length
            m_editor = tb
            If ComboList = "..." Then
                m_button = New CellButton
                m_button.SetBounds(rc.Right - rc.Height, rc.Top, rc.Height, rc.Height)
                AddHandler m_button.Click, AddressOf Button_Click
                Controls.Add(m_button)
                rc.Width -= rc.Height
            End If
        End If
        m_editor.Font = Font
        m_editor.Bounds = rc
        AddHandler m_editor.KeyDown, AddressOf Editor_KeyDown
        AddHandler m_editor.Leave, AddressOf Editor_Committed
        Controls.Add(m_editor)
        m_editor.Focus()
    End Sub

    ''' <summary>
    ''' Ends editing. Committing raises ValidateEdit while Item still holds the old value; unless a
    ''' handler cancels, the editor's text is stored and AfterEdit raised. Cancelling drops the text.
    ''' </summary>
    Public Sub FinishEditing(Optional ByVal cancel As Boolean = False)
        If m_editor Is Nothing OrElse m_finishing Then Exit Sub
        m_finishing = True
        Try
            If Not cancel Then
                Dim ve As New ValidateEditEventArgs(m_edRow, m_edCol)
                RaiseEvent ValidateEdit(Me, ve)
                If ve.Cancel Then
                    If m_editor IsNot Nothing Then m_editor.Focus()
                    Exit Sub
                End If
            End If
            Dim text As String = m_editor.Text
            Focus()
            Controls.Remove(m_editor)
            m_editor.Dispose()
            m_editor = Nothing
            If m_button IsNot Nothing Then
                Controls.Remove(m_button)
                m_button.Dispose()
                m_button = Nothing
            End If
            If Not cancel AndAlso m_edRow < RowCount AndAlso m_edCol < ColCount Then
                m_data(m_edRow, m_edCol) = text
                Invalidate()
                RaiseEvent AfterEdit(Me, New RowColEventArgs(m_edRow, m_edCol))
            End If
        Finally
            m_finishing = False
        End Try
    End Sub

    Private Sub Editor_Committed(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is m_editor AndAlso Not IsDisposed Then FinishEditing()
    End Sub

    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim isCombo As Boolean = TypeOf sender Is ComboBox
        Select Case e.KeyCode
            Case Keys.Escape
                FinishEditing(True)
            Case Keys.Enter
                FinishEditing()
            Case Keys.Tab, Keys.Up, Keys.Down
                If isCombo AndAlso e.KeyCode <> Keys.Tab Then Exit Sub
                FinishEditing()
                If m_editor Is Nothing Then MoveCursor(e.KeyCode, False)
            Case Else
                Exit Sub
        End Select
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim r As Integer = m_edRow, c As Integer = m_edCol
        FinishEditing(True)
        RaiseEvent CellButtonClick(Me, New RowColEventArgs(r, c))
    End Sub

    ''' <summary>
    ''' The text box editor keeps Tab, Enter, Escape and the arrows for the grid's own handling.
    ''' </summary>
    Private Class EditorTextBox
        Inherits TextBox
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Tab, Keys.Enter, Keys.Escape, Keys.Up, Keys.Down
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function
    End Class

    ''' <summary>
    ''' The "..." button takes no focus, so clicking it does not end the edit by leaving the editor.
    ''' </summary>
    Private Class CellButton
        Inherits Button
        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            Text = "..."
        End Sub
    End Class
#End Region

#Region "Mouse and keyboard"
    Private Function HitTest(ByVal pt As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
        Dim y As Integer = AutoScrollPosition.Y
        row = -1 : col = -1
        For r As Integer = 0 To RowCount - 1
            If pt.Y >= y AndAlso pt.Y < y + m_rows.DefaultSize Then row = r
            y += m_rows.DefaultSize
        Next
        Dim x As Integer = AutoScrollPosition.X
        For c As Integer = 0 To ColCount - 1
            If pt.X >= x AndAlso pt.X < x + m_cols(c).Width Then col = c
            x += m_cols(c).Width
        Next
        Return row >= 0 AndAlso col >= 0
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        FinishEditing()
        If m_editor IsNot Nothing Then Exit Sub
        Focus()
        Dim r, c As Integer
        If e.Button <> MouseButtons.Left OrElse Not HitTest(e.Location, r, c) Then Exit Sub
        If r < m_rows.Fixed OrElse c < m_cols.Fixed Then Exit Sub
        If (ModifierKeys And Keys.Shift) = Keys.Shift Then
            RowSel = r : ColSel = c
        Else
            [Select](r, c, False)
        End If
        m_dragging = True
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim r, c As Integer
        If m_dragging AndAlso HitTest(e.Location, r, c) AndAlso (r <> m_rowSel OrElse c <> m_colSel) Then
            RowSel = Math.Max(r, m_rows.Fixed) : ColSel = Math.Max(c, m_cols.Fixed)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        m_dragging = False
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        StartEditing(Nothing)
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Enter
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F2, Keys.Enter
                StartEditing(Nothing)
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                MoveCursor(e.KeyCode, e.Shift)
            Case Else
                Exit Sub
        End Select
        e.Handled = True
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then
            StartEditing(e.KeyChar.ToString())
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the cursor cell one step, or with extend moves the far corner of the selection.
    ''' </summary>
    Private Sub MoveCursor(ByVal key As Keys, ByVal extend As Boolean)
        Dim r As Integer = If(extend, m_rowSel, m_row)
        Dim c As Integer = If(extend, m_colSel, m_col)
        Select Case key
            Case Keys.Left : c -= 1
            Case Keys.Right, Keys.Tab : c += 1
            Case Keys.Up : r -= 1
            Case Keys.Down : r += 1
        End Select
        r = Math.Max(m_rows.Fixed, Math.Min(RowCount - 1, r))
        c = Math.Max(m_cols.Fixed, Math.Min(ColCount - 1, c))
        If extend Then
            m_rowSel = r : m_colSel = c
            ShowCell(r, c)
            Invalidate()
        Else
            [Select](r, c)
        End If
    End Sub
#End Region

#Region "Drawing"
    Friend Sub UpdateExtent()
        Dim w As Integer = 0
        For c As Integer = 0 To ColCount - 1
            w += m_cols(c).Width
        Next
        AutoScrollMinSize = New Size(w, RowCount * m_rows.DefaultSize)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The cell's rectangle in client coordinates, scrolling included.
    ''' </summary>
    Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
        Dim x As Integer = AutoScrollPosition.X
        For c As Integer = 0 To col - 1
            x += m_cols(c).Width
        Next
        Return New Rectangle(x, AutoScrollPosition.Y + row * m_rows.DefaultSize, m_cols(col).Width, m_rows.DefaultSize)
    End Function

    Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
        If row < 0 OrElse col < 0 OrElse row >= RowCount OrElse col >= ColCount Then Exit Sub
        Dim rc As Rectangle = CellBounds(row, col)
        Dim pos As New Point(-AutoScrollPosition.X, -AutoScrollPosition.Y)
        If rc.Right > ClientSize.Width Then pos.X += rc.Right - ClientSize.Width
        If rc.Left < 0 Then pos.X += rc.Left
        If rc.Bottom > ClientSize.Height Then pos.Y += rc.Bottom - ClientSize.Height
        If rc.Top < 0 Then pos.Y += rc.Top
        AutoScrollPosition = pos
    End Sub

    Private Function IsSelected(ByVal r As Integer, ByVal c As Integer) As Boolean
        Return r >= Math.Min(m_row, m_rowSel) AndAlso r <= Math.Max(m_row, m_rowSel) AndAlso _
               c >= Math.Min(m_col, m_colSel) AndAlso c <= Math.Max(m_col, m_colSel)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        Dim fixedBack As Color = SystemColors.Control
        ' Backgrounds and lines first, so text that spills into empty cells on its right stays on top.
        For r As Integer = 0 To RowCount - 1
            For c As Integer = 0 To ColCount - 1
                Dim rc As Rectangle = CellBounds(r, c)
                If Not rc.IntersectsWith(e.ClipRectangle) Then Continue For
                Dim st As CellStyle = m_cellStyle(r, c)
                Dim back As Color = If(r < m_rows.Fixed OrElse c < m_cols.Fixed, fixedBack, BackColor)
                If st IsNot Nothing AndAlso Not st.BackColor.IsEmpty Then back = st.BackColor
                If IsSelected(r, c) AndAlso Not (r = m_row AndAlso c = m_col) AndAlso r >= m_rows.Fixed AndAlso c >= m_cols.Fixed Then
                    back = SystemColors.Highlight
                End If
                Using br As New SolidBrush(back)
                    g.FillRectangle(br, rc)
                End Using
                g.DrawRectangle(SystemPens.ControlDark, rc.Left - 1, rc.Top - 1, rc.Width, rc.Height)
            Next
        Next
        For r As Integer = 0 To RowCount - 1
            For c As Integer = 0 To ColCount - 1
                Dim text As String = GetText(r, c)
                If text = "" Then Continue For
                Dim st As CellStyle = m_cellStyle(r, c)
                Dim rc As Rectangle = CellBounds(r, c)
                Dim fnt As Font = Font
                If st IsNot Nothing AndAlso st.Font IsNot Nothing Then fnt = st.Font
                Dim right As Boolean = (st Is Nothing OrElse st.TextAlign = TextAlignEnum.General) AndAlso IsNumeric(m_data(r, c))
                If AllowMerging = AllowMergingEnum.Spill AndAlso Not right Then
                    Dim need As Integer = CInt(g.MeasureString(text, fnt).Width) + 4
                    Dim nc As Integer = c + 1
                    While rc.Width < need AndAlso nc < ColCount AndAlso GetText(r, nc) = ""
                        rc.Width += m_cols(nc).Width
                        nc += 1
                    End While
                End If
                If Not rc.IntersectsWith(e.ClipRectangle) Then Continue For
                Dim fore As Color = If(IsSelected(r, c) AndAlso Not (r = m_row AndAlso c = m_col) AndAlso r >= m_rows.Fixed AndAlso c >= m_cols.Fixed, SystemColors.HighlightText, ForeColor)
                Using sf As New StringFormat(StringFormatFlags.NoWrap), br As New SolidBrush(fore)
                    sf.LineAlignment = StringAlignment.Center
                    sf.Alignment = If(right, StringAlignment.Far, StringAlignment.Near)
                    sf.Trimming = StringTrimming.None
                    g.DrawString(text, fnt, br, New RectangleF(rc.Left + 1, rc.Top, rc.Width - 3, rc.Height), sf)
                End Using
            Next
        Next
        If m_row >= 0 AndAlso m_col >= 0 AndAlso m_row < RowCount AndAlso m_col < ColCount Then
            Dim cur As Rectangle = CellBounds(m_row, m_col)
            g.DrawRectangle(SystemPens.ControlText, cur.Left - 1, cur.Top - 1, cur.Width, cur.Height)
        End If
    End Sub
#End Region

#Region "Printing"
    ''' <summary>
    ''' Prints the cells under the header through PrintParameters.PrintDocument and its page
    ''' settings, after the dialogs that the flags ask for.
    ''' </summary>
    Public Sub PrintGrid(ByVal header As String, ByVal flags As PrintGridFlags)
        ' The first argument is drawn as a bold heading at the top of every page. In the library,
        ' this argument of PrintGrid is the document's name, and page headers come from separate
        ' header and footer arguments.
        Dim doc As PrintDocument = m_printer.PrintDocument
        m_printer.Header = header
        ' A preview leaves its own controller on the document, which a later preview or print would reuse.
        doc.PrintController = New StandardPrintController()
        If (flags And PrintGridFlags.ShowPageSetupDialog) <> 0 Then
            Using dlg As New PageSetupDialog
                dlg.Document = doc
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            End Using
        End If
        If (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
            Using dlg As New PrintDialog
                dlg.Document = doc
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            End Using
        End If
        If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
            Using dlg As New PrintPreviewDialog
                dlg.Document = doc
                dlg.ShowDialog(Me)
            End Using
        Else
            doc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Draws one page: the header, then as many rows as fit of the columns that fit across. Pages
    ''' run down the rows first, then on to the next block of columns.
    ''' </summary>
    Friend Sub PrintPage(ByVal e As PrintPageEventArgs, ByRef firstRow As Integer, ByRef firstCol As Integer, ByVal header As String)
        Dim b As Rectangle = e.MarginBounds
        Dim g As Graphics = e.Graphics
        Dim surface As RectangleF = g.VisibleClipBounds
        If e.PageSettings.Landscape AndAlso surface.Width < surface.Height Then
            ' The page surface is portrait paper (Mono's preview): the landscape page goes on it turned.
            g.TranslateTransform(surface.Width, 0)
            g.RotateTransform(90)
        End If
        Dim y As Single = b.Top
        Using hf As New Font(Font, FontStyle.Bold), sf As New StringFormat(StringFormatFlags.NoWrap)
            PrintText(g, header, hf, New RectangleF(b.Left, y, b.Width, 30), sf)
            y += 20
        End Using
        Dim lastCol As Integer = firstCol
        Dim x As Integer = b.Left + m_cols(firstCol).Width
        While lastCol + 1 < ColCount AndAlso x + m_cols(lastCol + 1).Width <= b.Right
            lastCol += 1
            x += m_cols(lastCol).Width
        End While
        Dim h As Integer = m_rows.DefaultSize
        Dim r As Integer = firstRow
        Using sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.LineAlignment = StringAlignment.Center
            While r < RowCount AndAlso (y + h <= b.Bottom OrElse r = firstRow)
                x = b.Left
                For c As Integer = firstCol To lastCol
                    Dim rc As New RectangleF(x, y, m_cols(c).Width, h)
                    Dim st As CellStyle = m_cellStyle(r, c)
                    If st IsNot Nothing AndAlso Not st.BackColor.IsEmpty Then
                        Using br As New SolidBrush(st.BackColor)
                            g.FillRectangle(br, rc)
                        End Using
                    End If
                    g.DrawRectangle(Pens.Gray, rc.X, rc.Y, rc.Width, rc.Height)
                    Dim fnt As Font = Font
                    If st IsNot Nothing AndAlso st.Font IsNot Nothing Then fnt = st.Font
                    PrintText(g, GetText(r, c), fnt, New RectangleF(rc.X + 2, rc.Y, rc.Width - 4, rc.Height), sf)
                    x += m_cols(c).Width
                Next
                y += h
                r += 1
            End While
        End Using
        firstRow = r
        If firstRow >= RowCount Then
            firstRow = 0
            firstCol = lastCol + 1
        End If
        e.HasMorePages = firstCol < ColCount
    End Sub

    ''' <summary>
    ''' Prints text as outlines in hundredths of an inch: Mono's PDF printing puts DrawString text
    ''' at another scale than the lines.
    ''' </summary>
    Private Sub PrintText(ByVal g As Graphics, ByVal text As String, ByVal fnt As Font, ByVal rc As RectangleF, ByVal sf As StringFormat)
        Using path As New Drawing2D.GraphicsPath
            path.AddString(text, fnt.FontFamily, CInt(fnt.Style), fnt.SizeInPoints * 100 / 72, rc, sf)
            g.FillPath(Brushes.Black, path)
        End Using
    End Sub
#End Region

End Class
