' Shows the tableaux of a simplex run in the grid grd2, either one step at a time or all steps
' stacked. stabs, obj and nn_cn must be set before either display method runs, and tbl_index
' tracks the step on screen for the back and forward buttons. Both display methods lay out a
' tableau the same way. There are three header rows (step counter, objective mode, variable
' names), then one row per tableau row: the first name sits in column 0, the last shown column
' moves to column 1 as the right-hand side, and the remaining names follow. rgfull records the
' filled area so that BeforeEdit can block edits there.
Partial Public Class Ftest
    Public stabs As SimplexA.ColTables
    Public obj As String
    Public tbl_index As Integer
    ''' <summary>
    ''' Number of trailing VarNames entries left out of the grid; for example, 6 names with nn_cn =
    ''' 1 show 5 columns.
    ''' </summary>
    Public nn_cn As Integer
    Private rgfull As C1.Win.C1FlexGrid.CellRange

    ''' <summary>
    ''' Clears the module-level frm_ftest reference when the form closes.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        frm_ftest = Nothing
    End Sub

    Private Sub ProcessDisplayAll()
        Dim stab_count, i, k, row_per, icol_cnt, irow_cnt As Integer
        Dim ind_start, irow_index As Integer

        Dim cstyle As C1.Win.C1FlexGrid.CellStyle
        Dim crg As C1.Win.C1FlexGrid.CellRange

        stab_count = stabs.Count

        ' Column and row counts come from the first tableau, so every step gets the same shape;
        ' for example, 6 names, nn_cn 1 and 2 rows give 5 columns and 5 grid rows per step.
        icol_cnt = stabs(0).VarNames.Count - nn_cn
        irow_cnt = 3 + stabs(0).Rows.Count
        grd2.Cols.Count = icol_cnt
        For k = 0 To icol_cnt - 1
            grd2.Cols(k).Width = 120
        Next
        grd2.Rows.Count = irow_cnt * stab_count

        For i = 0 To stab_count - 1
            ' Each step occupies its own block of irow_cnt rows; with 5 rows per step, step index
            ' 2 starts at grid row 10.
            row_per = i * irow_cnt

            crg = grd2.GetCellRange(row_per, 0)
            cstyle = grd2.Styles.Add("StepHeader")
            cstyle.Font = New Font(grd2.Font, FontStyle.Bold)
            crg.Style = cstyle
            grd2.Item(0 + row_per, 0) = "Step: " + (i + 1).ToString + " / " + stab_count.ToString
            If obj = "MAXIMIZE" Then
                grd2.Item(1 + row_per, 0) = "MAXIMIZATION"
            Else
                grd2.Item(1 + row_per, 0) = "MINIMIZATION: Objective function value is the negative of RHS for Z"
            End If

            grd2.Item(2 + row_per, 0) = stabs(i).VarNames.Item(0).StrVal 'hardcoded z
            ' Column 1 takes the last shown name (the RHS), so names 1 to icol_cnt - 2 shift one
            ' place right into columns 2 onward.
            grd2.Item(2 + row_per, 1) = stabs(i).VarNames.Item(icol_cnt - 1).StrVal 'hardcoded RHS
            For k = 2 To icol_cnt - 1
                grd2.Item(2 + row_per, k) = stabs(i).VarNames.Item(k - 1).StrVal
            Next
            For ind_start = 3 To irow_cnt - 1
                irow_index = row_per + ind_start
                ' The first tableau row is shown from its text values, and later rows from their
                ' numeric values rounded to 4 decimals.
                If ind_start = 3 Then
                    grd2.Item(irow_index, 1) = stabs(i).Rows.Item(ind_start - 3).RowValues.Item(icol_cnt - 1).StrVal
                    For k = 2 To icol_cnt - 1
                        grd2.Item(irow_index, k) = stabs(i).Rows.Item(ind_start - 3).RowValues.Item(k - 1).StrVal
                    Next
                Else
                    grd2.Item(irow_index, 1) = Math.Round(stabs(i).Rows.Item(ind_start - 3).RowValues.Item(icol_cnt - 1).SinVal, 4)
                    For k = 2 To icol_cnt - 1
                        grd2.Item(irow_index, k) = Math.Round(stabs(i).Rows.Item(ind_start - 3).RowValues.Item(k - 1).SinVal, 4)
                    Next
                End If

                ' Column 0 of each data row shows the row's first entry as text.
                grd2.Item(irow_index, 0) = stabs(i).Rows.Item(ind_start - 3).RowValues.Item(0).StrVal  'hardcoded RHS, and z row
            Next
        Next

        irow_cnt = grd2.Rows.Count - 1
        icol_cnt = grd2.Cols.Count - 1

        ' rgfull spans the whole grid and is the area grd2_BeforeEdit refuses to edit; the left
        ' alignment set on it replaces the bold header style, which is why the header style is
        ' applied again afterwards.
        rgfull = Me.grd2.GetCellRange(0, 0, irow_cnt, icol_cnt)
        cstyle = grd2.Styles.Add("LeftAlign")
        cstyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        rgfull.Style = cstyle
        ' Each step header keeps its bold style over the whole-grid style.
        For i = 0 To stab_count - 1
            crg = grd2.GetCellRange(i * (3 + stabs(0).Rows.Count), 0)
            crg.Style = grd2.Styles.Add("StepHeader")
        Next
    End Sub


    Public Sub ProcessDisplay(ByVal ip As Integer)
        Dim stab_count, i, k, kcnt, irow_cnt, icol_cnt As Integer
        Dim ind_start, irow_index As Integer

        Dim cstyle, fstyle As C1.Win.C1FlexGrid.CellStyle
        Dim crg As C1.Win.C1FlexGrid.CellRange

        ' Clearing everything, styles included, removes the previous step so the grid holds a
        ' single block.
        grd2.Clear(C1.Win.C1FlexGrid.ClearFlags.All)  'importnant

        stab_count = stabs.Count
        ' i stays 0 so the one step shown always starts at grid row 0, while ip selects which
        ' tableau fills it.
        i = 0


        icol_cnt = stabs(0).VarNames.Count
        kcnt = stabs(0).VarNames.Count - nn_cn

        irow_cnt = 3 + stabs(0).Rows.Count
        grd2.Cols.Count = kcnt
        For k = 0 To kcnt - 1
            grd2.Cols(k).Width = 120
        Next
        grd2.Rows.Count = irow_cnt

        ' The step counter is 1-based: ip 0 with 4 tableaux shows "Step: 1 / 4".
        grd2.Item(0 + i * irow_cnt, 0) = "Step: " + (ip + 1).ToString + " / " + stab_count.ToString
        If obj = "MAXIMIZE" Then
            grd2.Item(1 + i * irow_cnt, 0) = "MAXIMIZATION"
        Else
            grd2.Item(1 + i * irow_cnt, 0) = "MINIMIZATION: Objective function value is the negative of RHS for Z"
        End If

        crg = grd2.GetCellRange(i * irow_cnt, 0)
        cstyle = grd2.Styles.Add("StepHeader")
        cstyle.Font = New Font(grd2.Font, FontStyle.Bold)
        crg.Style = cstyle


        grd2.Item(2 + i * irow_cnt, 0) = stabs(ip).VarNames.Item(0).StrVal
        grd2.Item(2 + i * irow_cnt, 1) = stabs(ip).VarNames.Item(kcnt - 1).StrVal

        For k = 2 To kcnt - 1
            grd2.Item(2 + i * irow_cnt, k) = stabs(ip).VarNames.Item(k - 1).StrVal
        Next
        For ind_start = 3 To irow_cnt - 1
            irow_index = i * irow_cnt + ind_start
            If ind_start = 3 Then
                grd2.Item(irow_index, 1) = stabs(ip).Rows.Item(ind_start - 3).RowValues.Item(kcnt - 1).StrVal
                For k = 2 To kcnt - 1
                    grd2.Item(irow_index, k) = stabs(ip).Rows.Item(ind_start - 3).RowValues.Item(k - 1).StrVal
                Next
            Else
                grd2.Item(irow_index, 1) = Math.Round(stabs(ip).Rows.Item(ind_start - 3).RowValues.Item(kcnt - 1).SinVal, 4)
                For k = 2 To kcnt - 1
                    grd2.Item(irow_index, k) = Math.Round(stabs(ip).Rows.Item(ind_start - 3).RowValues.Item(k - 1).SinVal, 4)
                Next
            End If

            grd2.Item(irow_index, 0) = stabs(ip).Rows.Item(ind_start - 3).RowValues.Item(0).StrVal
        Next

        irow_cnt = grd2.Rows.Count - 1
        icol_cnt = grd2.Cols.Count - 1
        rgfull = Me.grd2.GetCellRange(0, 0, irow_cnt, icol_cnt)
        fstyle = grd2.Styles.Add("LeftAlign")
        fstyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        rgfull.Style = fstyle
        ' The step header keeps its bold style over the whole-grid style.
        crg.Style = cstyle
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' At the first step Back redisplays step 0, and at the last step Forward redisplays that
        ' step, so tbl_index stays between 0 and stabs.Count - 1.
        Select Case e.Button.ImageIndex
            Case 0 '2 = copy to clipboard, 1 = fwd, 0 = back, 3 = view all
                If tbl_index <> 0 Then
                    ProcessDisplay(tbl_index - 1)
                    tbl_index = tbl_index - 1
                Else
                    ProcessDisplay(0)
                End If
            Case 1
                If tbl_index <> stabs.Count - 1 Then
                    ProcessDisplay(tbl_index + 1)
                    tbl_index = tbl_index + 1
                Else
                    ProcessDisplay(stabs.Count - 1)
                End If
            Case 3
                ProcessDisplayAll()
                ' After the stacked view, tbl_index returns to 0 so the next Back or Forward works
                ' from the first step.
                tbl_index = 0
            Case 2
                ' Selecting the whole grid makes grd2.Clip hold every cell for the clipboard; the
                ' selection is then reset to the top-left cell.
                grd2.Select(0, 0, grd2.Rows.Count - 1, grd2.Cols.Count - 1)
                Clipboard.SetDataObject(grd2.Clip)
                grd2.Select(0, 0)
        End Select
    End Sub

    Private Sub grd2_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd2.BeforeEdit
        ' Any cell inside the displayed area is kept read-only by cancelling the edit.
        If rgfull.Contains(e.Row, e.Col) Then
            e.Cancel = True
        End If
    End Sub
End Class
