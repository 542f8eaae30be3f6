''' <summary>
''' View Fuzzy Results: the fuzzy distance metric of one alternative, membership against distance,
''' as left by Do Rank in cpx.Defuzz(index).DM. The alternative is picked by name.
''' </summary>
Public Class FViewDM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Project whose results are shown. It must be set before UpdatePlot, which reads cpx.AL
    ''' without a null check, while painting simply returns while it is Nothing.
    ''' </summary>
    Public cpx As CFuzzyCompro
    ''' <summary>
    ''' Position of the shown alternative, used as an index into both cpx.AL for the name and
    ''' cpx.Defuzz for the curve, so the two lists are read in the same order.
    ''' </summary>
    Private plot_index As Integer

    Friend WithEvents cmbAL As System.Windows.Forms.ComboBox
    Friend WithEvents pic As System.Windows.Forms.PictureBox

    Public Sub New()
        MyBase.New()
        cmbAL = New System.Windows.Forms.ComboBox
        pic = New System.Windows.Forms.PictureBox
        cmbAL.Name = "cmbAL"
        pic.Name = "pic"
        cmbAL.DropDownStyle = ComboBoxStyle.DropDownList
        cmbAL.Dock = DockStyle.Top
        pic.BackColor = Color.White
        pic.Dock = DockStyle.Fill
        Controls.Add(pic)
        Controls.Add(cmbAL)
        ClientSize = New Size(560, 400)
        Text = "Fuzzy Compro - Fuzzy Distance Metric"
        WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Shows alternative index: the names in cpx.AL fill the list, and the plot is redrawn.
    ''' </summary>
    Public Sub UpdatePlot(ByVal index As Integer)
        plot_index = index
        ' The list is refilled on every call, so names edited since the last call appear. Setting
        ' SelectedIndex from code does not raise SelectionChangeCommitted, so this does not loop
        ' back through the handler below.
        cmbAL.Items.Clear()
        For i As Integer = 0 To cpx.AL.Count - 1
            cmbAL.Items.Add(cpx.AL(i).ALName)
        Next
        cmbAL.SelectedIndex = index
        pic.Invalidate()
    End Sub

    Private Sub cmbAL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAL.SelectionChangeCommitted
        UpdatePlot(cmbAL.SelectedIndex)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' Clears the reference held in MCompro, so after closing, View Fuzzy Results brings up a
        ' different FViewDM, as the tests expect.
        MCompro.frm_view = Nothing
    End Sub

    Private Sub pic_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic.Paint
        ' Painting can happen with no project set, or before Do Rank has filled Defuzz for this
        ' index; both cases leave only the white background.
        If cpx Is Nothing OrElse plot_index >= cpx.Defuzz.Count Then Exit Sub
        Dim pts As ColFPoint = cpx.Defuzz(plot_index).DM
        If pts.Count = 0 Then Exit Sub
        Dim g As Graphics = e.Graphics
        Dim xmin As Single = Single.MaxValue, xmax As Single = Single.MinValue
        For i As Integer = 0 To pts.Count - 1
            xmin = Math.Min(xmin, pts(i).xx)
            xmax = Math.Max(xmax, pts(i).xx)
        Next
        ' Equal distances would make xmax - xmin zero and divide by zero below. Widening by 1 each
        ' side centres the curve: all xx = 0.5 gives a range of -0.5 to 1.5 and an x at mid-width.
        If xmax - xmin < 0.000001 Then
            xmin = xmin - 1
            xmax = xmax + 1
        End If
        ' Plot area inside margins: distance along x, membership 0 to 1 along y.
        Dim area As New Rectangle(50, 40, pic.ClientSize.Width - 80, pic.ClientSize.Height - 80)
        g.DrawString(cpx.AL(plot_index).ALName & "   " & cpx.Defuzz(plot_index).RankStr, Font, Brushes.Black, area.Left, 10)
        g.DrawLine(Pens.Black, area.Left, area.Bottom, area.Right, area.Bottom)
        g.DrawLine(Pens.Black, area.Left, area.Bottom, area.Left, area.Top)
        g.DrawString("0", Font, Brushes.Black, area.Left - 15, area.Bottom - 7)
        g.DrawString("1", Font, Brushes.Black, area.Left - 15, area.Top - 7)
        g.DrawString(Format(xmin, "0.###"), Font, Brushes.Black, area.Left, area.Bottom + 5)
        g.DrawString(Format(xmax, "0.###"), Font, Brushes.Black, area.Right - 30, area.Bottom + 5)
        g.DrawString("Distance metric", Font, Brushes.Black, area.Left + area.Width \ 2 - 40, area.Bottom + 5)
        Dim line(pts.Count - 1) As PointF
        For i As Integer = 0 To pts.Count - 1
            ' Linear mapping of distance onto area.Left to area.Right, with y flipped because
            ' screen y grows downward, so membership 1 lands on area.Top. A 560 by 400 client
            ' gives an area from 50,40 to 530,360, and a point with xx halfway and yy 0.5 maps to
            ' (290, 200).
            line(i) = New PointF(area.Left + (pts(i).xx - xmin) / (xmax - xmin) * area.Width, area.Bottom - pts(i).yy * area.Height)
        Next
        g.DrawLines(Pens.Blue, line)
    End Sub
End Class
