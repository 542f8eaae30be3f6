''' <summary>
''' Dialog that edits one value either as a crisp number or as one of seven fuzzy membership shapes,
''' and leaves the result in fval_ret and nval_ret. SetUpEdit loads it: it keeps the starting values
''' for Reset and for the discard path of OK, picks the radio button and fills the parameter grid.
''' Edits to the text box, the grid or the shape choice set isdirty; SetUpEdit and OK clear it, and
''' OnClosing reads it to ask before changes are lost. btnUpdate checks the grid and plots the shape
''' on pic through DrawFuzzyMem. btnOK checks the input with CheckData and builds a CFuzzyMem whose
''' first argument is the shape code 1 to 7, where FIndex 0 means crisp.
''' </summary>
Public Class FFuzzyEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' row_g, with nn_al_g, picks the cells where a crisp value must not be negative: row 1 and row
    ''' 4 + nn_al_g. For example, nn_al_g = 3 protects rows 1 and 7.
    ''' </summary>
    Public col_g, row_g As Integer
    Public nn_cr_g, nn_al_g As Integer
    ''' <summary>
    ''' Starting values saved by SetUpEdit. Reset reloads them, and OK hands them back when the user
    ''' discards invalid input.
    ''' </summary>
    Dim nval_reset As Single
    Dim fval_reset As CFuzzyMem
    ''' <summary>
    ''' True once the user changes anything. OnClosing asks before closing while it is set.
    ''' </summary>
    Dim isdirty As Boolean = False
    ''' <summary>
    ''' Points for the last plotted shape, rebuilt by each btnUpdate click.
    ''' </summary>
    Dim pts As ColFPoint

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' FIndex 1 to 7 selects combo index FIndex - 1 and fills one grid row per parameter: 3 rows
    ''' for index 0, 4 for index 1 and 2 for the rest. The combo index is set before the values are
    ''' written because its change handler blanks the grid, so the reverse order would wipe FP1 to
    ''' FP4. Setting a radio button also fires both CheckedChanged handlers, which adjust which
    ''' controls are enabled.
    ''' </summary>
    Public Sub SetUpEdit(ByVal nval As Single, ByVal fval As CFuzzyMem)

        nval_reset = nval
        fval_reset = fval

        If fval.FIndex = 0 Then
            rbCrisp.Checked = True
            txtCrisp.Text = nval
            txtCrisp.Enabled = True


        Else
            rbFuzzy.Checked = True
            cmbMemFun.Enabled = True
            grdPara.Enabled = True
            btnUpdate.Enabled = True

            Select Case fval.FIndex

                Case 1

                    cmbMemFun.SelectedIndex = 0

                    grdPara.Rows.Count = 3
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2
                    grdPara(2, 0) = "c"
                    grdPara(2, 1) = fval.FP3

                Case 2

                    cmbMemFun.SelectedIndex = 1

                    grdPara.Rows.Count = 4
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2
                    grdPara(2, 0) = "c"
                    grdPara(2, 1) = fval.FP3
                    grdPara(3, 0) = "d"
                    grdPara(3, 1) = fval.FP4


                Case 3

                    cmbMemFun.SelectedIndex = 2

                    grdPara.Rows.Count = 2
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2

                Case 4
                    cmbMemFun.SelectedIndex = 3

                    grdPara.Rows.Count = 2
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2

                Case 5
                    cmbMemFun.SelectedIndex = 4

                    grdPara.Rows.Count = 2
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2

                Case 6

                    cmbMemFun.SelectedIndex = 5

                    grdPara.Rows.Count = 2
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2

                Case 7

                    cmbMemFun.SelectedIndex = 6

                    grdPara.Rows.Count = 2
                    grdPara(0, 0) = "a"
                    grdPara(0, 1) = fval.FP1
                    grdPara(1, 0) = "b"
                    grdPara(1, 1) = fval.FP2

            End Select

        End If

        ' The combo change handler that the setup triggers marks no user change.
        isdirty = False

    End Sub


    Protected Overrides Sub OnLoad(ByVal e As EventArgs)


    End Sub

    ''' <summary>
    ''' Reloads the values from the last SetUpEdit and clears isdirty. The grid is rebuilt from the
    ''' saved CFuzzyMem, not from the current cells.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click


        SetUpEdit(nval_reset, fval_reset)

    End Sub


    ''' <summary>
    ''' An empty box passes here and is caught later by CheckData. Setting e.Cancel keeps focus in
    ''' the box until the text is numeric. The control is marked dirty only after all checks pass.
    ''' </summary>
    Private Sub txtCrisp_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCrisp.Validating

        If txtCrisp.Text = "" Then Exit Sub


        If Not IsNumeric(txtCrisp.Text) Then
            MsgBox("Numeric value expected.", MsgBoxStyle.Exclamation)
            e.Cancel = True
            Exit Sub
        End If

        If row_g = 1 Or row_g = 4 + nn_al_g Then
            If CSng(txtCrisp.Text) < 0 Then

                MsgBox("Non-negative numeric value expected.", MsgBoxStyle.Exclamation)
                e.Cancel = True
                Exit Sub


            End If
        End If

        isdirty = True

    End Sub

    ''' <summary>
    ''' Choosing a shape wipes the old plot and gives a blank grid with one row per parameter of
    ''' that shape. Because SetUpEdit triggers this handler, it fills its values afterwards and
    ''' resets isdirty itself.
    ''' </summary>
    Private Sub cmbMemFun_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMemFun.SelectedIndexChanged

        isdirty = True

        pic.Refresh()

        Select Case cmbMemFun.SelectedIndex

            Case 0 'TriMF

                Me.cmbMemFun.SelectedIndex = 0

                Me.grdPara.Rows.Count = 3
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""
                Me.grdPara(2, 0) = "c"
                Me.grdPara(2, 1) = ""

            Case 1

                Me.cmbMemFun.SelectedIndex = 1

                Me.grdPara.Rows.Count = 4
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""
                Me.grdPara(2, 0) = "c"
                Me.grdPara(2, 1) = ""
                Me.grdPara(3, 0) = "d"
                Me.grdPara(3, 1) = ""


            Case 2

                Me.cmbMemFun.SelectedIndex = 2

                Me.grdPara.Rows.Count = 2
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""

            Case 3

                Me.cmbMemFun.SelectedIndex = 3

                Me.grdPara.Rows.Count = 2
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""

            Case 4

                Me.cmbMemFun.SelectedIndex = 4

                Me.grdPara.Rows.Count = 2
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""

            Case 5
                Me.cmbMemFun.SelectedIndex = 5

                Me.grdPara.Rows.Count = 2
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""

            Case 6
                Me.cmbMemFun.SelectedIndex = 6

                Me.grdPara.Rows.Count = 2
                Me.grdPara(0, 0) = "a"
                Me.grdPara(0, 1) = ""
                Me.grdPara(1, 0) = "b"
                Me.grdPara(1, 1) = ""

        End Select

    End Sub

    ''' <summary>
    ''' rbCrisp and rbFuzzy share a group, so a change fires both handlers. Each one leaves the
    ''' crisp box enabled exactly when crisp is chosen and the fuzzy controls enabled otherwise.
    ''' </summary>
    Private Sub rbCrisp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCrisp.CheckedChanged

        If rbCrisp.Checked Then
            txtCrisp.Enabled = True
            cmbMemFun.Enabled = False
            grdPara.Enabled = False
            btnUpdate.Enabled = False
        Else
            txtCrisp.Enabled = False
            cmbMemFun.Enabled = True
            grdPara.Enabled = True
            btnUpdate.Enabled = True

        End If


    End Sub

    Private Sub rbFuzzy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFuzzy.CheckedChanged

        If rbFuzzy.Checked Then
            txtCrisp.Enabled = False
            cmbMemFun.Enabled = True
            grdPara.Enabled = True
            btnUpdate.Enabled = True

        Else
            txtCrisp.Enabled = True
            cmbMemFun.Enabled = False
            grdPara.Enabled = False
            btnUpdate.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Close runs through OnClosing, so unsaved edits still prompt before the form closes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Close()

    End Sub

    Private Sub grdPara_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdPara.Validating


    End Sub

    ''' <summary>
    ''' Returns the literal strings "OK" or "Not OK", which btnOK compares against. In fuzzy mode
    ''' only the presence of a shape and numeric cells are checked here; the parameter order is
    ''' checked only by btnUpdate, so OK accepts unordered values.
    ''' </summary>
    Private Function CheckData() As String

        Dim ii As Integer

        If rbCrisp.Checked Then

            If Not IsNumeric(txtCrisp.Text) Then Return "Not OK"
            ' At OK, as in txtCrisp_Validating, a negative value is refused only for a weight or
            ' parameter-p and leads to the discard prompt.
            If (row_g = 1 Or row_g = 4 + nn_al_g) And CSng(txtCrisp.Text) < 0 Then Return "Not OK"

            Return "OK"

        ElseIf rbFuzzy.Checked Then


            If cmbMemFun.Text = "" Then Return "Not OK"


            ' Each grid row's value column must be numeric; a blank cell left by the shape change
            ' handler fails.
            For ii = 0 To grdPara.Rows.Count - 1

                If Not IsNumeric(grdPara(ii, 1)) Then Return "Not OK"

            Next


        End If

        Return "OK"

    End Function

    ''' <summary>
    ''' Plots the shape for the current cells without storing it. A missing shape exits silently,
    ''' and any non-numeric cell or out-of-order parameters stop the click with a message before
    ''' anything is drawn.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click


        If cmbMemFun.Text = "" Then Exit Sub

        Dim ii As Integer

        For ii = 0 To grdPara.Rows.Count - 1

            If Not IsNumeric(grdPara(ii, 1)) Then
                MsgBox("Numeric value expected.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

        Next


        Select Case cmbMemFun.Text


            Case "TriMF"

                If CSng(grdPara(0, 1)) <= CSng(grdPara(1, 1)) And CSng(grdPara(1, 1)) <= CSng(grdPara(2, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim aa, bb, dd As Single

                ' TriMF example: a=2, b=5, c=10 gives dd=8, a margin of 2 on each side, and points
                ' (0,0), (2,0), (5,1), (10,0), (12,0).
                dd = (grdPara(2, 1) - grdPara(0, 1))

                pts = New ColFPoint

                aa = Math.Round(grdPara(0, 1) - dd / 4, 1)
                bb = Math.Round(grdPara(2, 1) + dd / 4, 1)

                pts.Add(New CFPoint(aa, 0))
                pts.Add(New CFPoint(grdPara(0, 1), 0))
                pts.Add(New CFPoint(grdPara(1, 1), 1))
                pts.Add(New CFPoint(grdPara(2, 1), 0))
                pts.Add(New CFPoint(bb, 0))

                DrawFuzzyMem(pts)
                Exit Sub


            Case "TrapMF"

                ' TrapMF requires a<=b<=c<=d; equal values are allowed, and they give vertical
                ' edges or a single-point top.
                If CSng(grdPara(0, 1)) <= CSng(grdPara(1, 1)) And CSng(grdPara(1, 1)) <= CSng(grdPara(2, 1)) And CSng(grdPara(2, 1)) <= CSng(grdPara(3, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim aa, bb, hh As Single

                ' Example: 0, 2, 4, 8 gives hh=8, so the flat zero tails run from -2 to 0 and from
                ' 8 to 10, with the plateau at 1 between 2 and 4.
                hh = grdPara(3, 1) - grdPara(0, 1)

                pts = New ColFPoint

                aa = Math.Round(grdPara(0, 1) - hh / 4, 1)
                bb = Math.Round(grdPara(3, 1) + hh / 4, 1)

                pts.Add(New CFPoint(aa, 0))
                pts.Add(New CFPoint(grdPara(0, 1), 0))
                pts.Add(New CFPoint(grdPara(1, 1), 1))
                pts.Add(New CFPoint(grdPara(2, 1), 1))
                pts.Add(New CFPoint(grdPara(3, 1), 0))
                pts.Add(New CFPoint(bb, 0))

                DrawFuzzyMem(pts)
                Exit Sub


            Case "GaussMF"
                ' The order check is strict because a=b would make the loop step (b-a)/25 zero,
                ' and the loop would then never advance.
                If CSng(grdPara(0, 1)) < CSng(grdPara(1, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim a, b, c, d, ee As Single
                Dim cpy As Single


                a = grdPara(0, 1)
                b = grdPara(1, 1)


                ' The curve is centred at the midpoint, and ee is chosen so that at a and b the
                ' exponent equals ln 0.001. Membership is therefore 0.001 at both ends and 1 in
                ' the middle. The loop samples up to 26 points from a to b.
                c = (b + a) / 2
                ee = (b - a) / Math.Pow(-8 * Math.Log(0.001), 0.5)

                pts = New ColFPoint

                For cpy = a To b Step (b - a) / 25

                    d = Math.Exp(-Math.Pow((cpy - c), 2) / (2 * Math.Pow(ee, 2)))
                    pts.Add(New CFPoint(cpy, d))
                Next

                DrawFuzzyMem(pts)

                Exit Sub


            Case "SigmMF"
                If CSng(grdPara(0, 1)) < CSng(grdPara(1, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim a, b, c, d, ee As Single

                Dim cpy As Single

                a = grdPara(0, 1)
                b = grdPara(1, 1)

                c = (a + b) / 2

                ' 13.81351/(b-a) times the half-width (b-a)/2 gives 6.906755, and exp(6.906755) is
                ' about 999. So the curve rises from 0.001 at a to 0.999 at b, passing 0.5 at the
                ' midpoint.
                ee = 13.81351 / (b - a)

                pts = New ColFPoint

                For cpy = a To b Step (b - a) / 25

                    d = Math.Pow(1 + Math.Exp(-ee * (cpy - c)), -1)
                    pts.Add(New CFPoint(cpy, d))
                Next

                DrawFuzzyMem(pts)

                Exit Sub


            Case "ISigmMF"

                If CSng(grdPara(0, 1)) < CSng(grdPara(1, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If
                Dim a, b, c, d, ee As Single

                Dim cpy As Single

                a = grdPara(0, 1)
                b = grdPara(1, 1)

                c = (a + b) / 2

                ee = 13.81351 / (b - a)

                pts = New ColFPoint

                For cpy = a To b Step (b - a) / 25

                    ' The exponent sign is reversed compared with SigmMF, so the curve mirrors it
                    ' and falls from 0.999 at a to 0.001 at b.
                    d = Math.Pow(1 + Math.Exp(-ee * (c - cpy)), -1)
                    pts.Add(New CFPoint(cpy, d))
                Next

                DrawFuzzyMem(pts)

                Exit Sub


            Case "LSigmMF"
                If CSng(grdPara(0, 1)) < CSng(grdPara(1, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim aa, bb, hh As Single

                ' The shape is a straight ramp from 0 at a to 1 at b. Quarter-width margins are
                ' added: flat at 0 before a and flat at 1 after b.
                hh = grdPara(1, 1) - grdPara(0, 1)

                pts = New ColFPoint

                aa = Math.Round(grdPara(0, 1) - hh / 4, 1)
                bb = Math.Round(grdPara(1, 1) + hh / 4, 1)

                pts.Add(New CFPoint(aa, 0))
                pts.Add(New CFPoint(grdPara(0, 1), 0))
                pts.Add(New CFPoint(grdPara(1, 1), 1))
                pts.Add(New CFPoint(bb, 1))

                DrawFuzzyMem(pts)
                Exit Sub


            Case "ILSigmMF"
                If CSng(grdPara(0, 1)) < CSng(grdPara(1, 1)) Then
                Else
                    MsgBox("Parameter values are not in the increasing sequence.", MsgBoxStyle.Exclamation)
                    Exit Sub

                End If

                Dim aa, bb, hh As Single

                hh = grdPara(1, 1) - grdPara(0, 1)

                pts = New ColFPoint

                aa = Math.Round(grdPara(0, 1) - hh / 4, 1)
                bb = Math.Round(grdPara(1, 1) + hh / 4, 1)

                ' This is the mirror of LSigmMF: it holds at 1 up to a, falls linearly to 0 at b
                ' and stays at 0.
                pts.Add(New CFPoint(aa, 1))
                pts.Add(New CFPoint(grdPara(0, 1), 1))
                pts.Add(New CFPoint(grdPara(1, 1), 0))
                pts.Add(New CFPoint(bb, 0))

                DrawFuzzyMem(pts)
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Draws the points (x, membership 0 to 1) as a line over pic, scaled to its size, with the
    ''' x range written under it. Refresh on pic clears it.
    ''' </summary>
    Private Sub DrawFuzzyMem(ByVal pts As ColFPoint)
        ' The x range comes from the first and last points, so callers must add points in
        ' ascending x. If the range has zero width, it is widened to 1 to avoid dividing by zero.
        Dim xmin As Single = pts(0).xx, xmax As Single = pts(pts.Count - 1).xx
        If xmax <= xmin Then xmax = xmin + 1
        pic.Refresh()
        Dim g As Graphics = pic.CreateGraphics()
        ' The plot area has 6-pixel margins plus 12 extra pixels at the bottom for the x labels.
        Dim area As New Rectangle(6, 6, pic.ClientSize.Width - 12, pic.ClientSize.Height - 24)
        g.DrawLine(Pens.Gray, area.Left, area.Bottom, area.Right, area.Bottom)
        Dim line(pts.Count - 1) As PointF
        For i As Integer = 0 To pts.Count - 1
            ' x maps linearly across the area width, and membership maps so that 0 sits on the
            ' baseline and 1 on the top edge. For example, with an area 200 wide and an x range of
            ' 0 to 12, x=3 lands 50 pixels in from the left.
            line(i) = New PointF(area.Left + (pts(i).xx - xmin) / (xmax - xmin) * area.Width, area.Bottom - pts(i).yy * area.Height)
        Next
        g.DrawLines(Pens.Blue, line)
        g.DrawString(CStr(xmin), Font, Brushes.Black, area.Left, area.Bottom + 2)
        g.DrawString(CStr(xmax), Font, Brushes.Black, area.Right - g.MeasureString(CStr(xmax), Font).Width, area.Bottom + 2)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' On invalid input, No keeps the dialog open. Yes restores the saved values and still returns
    ''' OK, so the caller gets the originals back. A crisp result is stored as the number plus
    ''' NullFM of the same text. A fuzzy result is stored as a CFuzzyMem with unused parameters set
    ''' to 0 and nval_ret set to 0.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim res As MsgBoxResult

        If CheckData() = "Not OK" Then

            res = MsgBox("Incorrect/incomplete data. Cannot transfer data to the main grid." + vbCr + vbLf + "Discard changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

            If res = vbNo Then
                Exit Sub
            Else
                fval_ret = fval_reset
                nval_ret = nval_reset
            End If

        ElseIf rbCrisp.Checked Then

            nval_ret = txtCrisp.Text
            fval_ret = NullFM(txtCrisp.Text)


        ElseIf rbFuzzy.Checked Then


            Dim xFval As CFuzzyMem

            If cmbMemFun.Text = "TriMF" Then

                xFval = New CFuzzyMem(1, grdPara(0, 1), grdPara(1, 1), grdPara(2, 1), 0)

            ElseIf cmbMemFun.Text = "TrapMF" Then

                xFval = New CFuzzyMem(2, grdPara(0, 1), grdPara(1, 1), grdPara(2, 1), grdPara(3, 1))

            ElseIf cmbMemFun.Text = "GaussMF" Then

                xFval = New CFuzzyMem(3, grdPara(0, 1), grdPara(1, 1), 0, 0)

            ElseIf cmbMemFun.Text = "SigmMF" Then

                xFval = New CFuzzyMem(4, grdPara(0, 1), grdPara(1, 1), 0, 0)

            ElseIf cmbMemFun.Text = "ISigmMF" Then

                xFval = New CFuzzyMem(5, grdPara(0, 1), grdPara(1, 1), 0, 0)

            ElseIf cmbMemFun.Text = "LSigmMF" Then

                xFval = New CFuzzyMem(6, grdPara(0, 1), grdPara(1, 1), 0, 0)

            ElseIf cmbMemFun.Text = "ILSigmMF" Then

                xFval = New CFuzzyMem(7, grdPara(0, 1), grdPara(1, 1), 0, 0)
            End If

            fval_ret = xFval
            nval_ret = 0

        End If


        ' Clearing isdirty first stops OnClosing from asking to discard changes that were just
        ' accepted. Setting DialogResult closes the modal form.
        isdirty = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK


    End Sub

    ''' <summary>
    ''' A No answer cancels the close. This covers Cancel, the window's close box, and OK paths that
    ''' leave isdirty set.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        Dim res As MsgBoxResult

        If isdirty Then

            res = MsgBox("Discard changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

            If res = MsgBoxResult.No Then
                e.Cancel = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' In fuzzy mode, grid cells cannot be edited until a shape is chosen, because the rows come
    ''' from that choice.
    ''' </summary>
    Private Sub grdPara_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPara.BeforeEdit

        If rbFuzzy.Checked Then
            If cmbMemFun.Text = "" Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the value column of the selected row is checked. A failed check shows a message but
    ''' leaves the entry in the cell and does not mark the form dirty.
    ''' </summary>
    Private Sub grdPara_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPara.AfterEdit

        If rbFuzzy.Checked Then
            If cmbMemFun.Text = "" Then
                MsgBox("Incorrect selection of membership function.", MsgBoxStyle.Exclamation)
                Exit Sub
            ElseIf Not IsNumeric(grdPara(grdPara.RowSel, 1)) Then
                MsgBox("Numeric value expected.", MsgBoxStyle.Exclamation)
                Exit Sub

            End If
        End If

        isdirty = True

    End Sub
End Class
