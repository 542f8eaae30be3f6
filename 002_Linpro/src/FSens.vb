' Read-only window that lays out linear program sensitivity results in a transposed grid, with
' each column one decision variable or constraint and each row one measure. Callers set col_sens,
' cpx, nn_dv and nn_cn before calling ProcessDisplay, which reads all four; col_sens holds the
' nn_dv variable entries first and the nn_cn constraint entries after them. Signs, and which of
' the increase and decrease rows a bound fills, depend on whether cpx.Objective is "MINIMIZE", and
' bounds at the Single extremes print as infinity. Keyboard handling adds copy and select-all, and
' editing is blocked.
Partial Public Class FSens
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' nn_dv and nn_cn are the variable and constraint counts, and they size both the grid and the
    ''' col_sens index ranges read by ProcessDisplay.
    ''' </summary>
    Public col_sens As ColSens, cpx As Linpro.CLinpro, nn_dv As Integer, nn_cn As Integer

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Drops the module's reference to this form as it closes.
        MLinpro.frm_sens = Nothing
    End Sub

    Public Sub ProcessDisplay()
        ' One label column plus enough columns for the larger group, so 3 variables and 5
        ' constraints give 6 columns, and variable columns 4 and 5 stay empty.
        grd1.Cols.Count = Math.Max(nn_cn, nn_dv) + 1
        ' Rows 0-4 form the variable block, row 5 is a spacer, and rows 6-10 form the constraint
        ' block.
        grd1.Rows.Count = 11
        Dim Rng As C1.Win.C1FlexGrid.CellRange, st As C1.Win.C1FlexGrid.CellStyle, i As Integer, j As Integer, nam As String


        Rng = grd1.GetCellRange(0, 0, grd1.Rows.Count - 1, grd1.Cols.Count - 1)
        st = grd1.Styles.Add("LeftAlign")
        st.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Rng.Style = st

        grd1.Cols(0).Width = 120

        grd1.Item(0, 0) = "Decision Variable"
        grd1.Item(1, 0) = "Reduced Cost"
        grd1.Item(2, 0) = "Objective Coefficient"
        grd1.Item(3, 0) = "Allowable Increase"
        grd1.Item(4, 0) = "Allowable Decrease"
        grd1.Item(6, 0) = "Constraint"
        grd1.Item(7, 0) = "Shadow Price"
        grd1.Item(8, 0) = "RHS of Constraint"
        grd1.Item(9, 0) = "Allowable Increase"
        grd1.Item(10, 0) = "Allowable Decrease"

        ' Columns follow cpx.DecVars order, and each name is searched for among the first nn_dv
        ' col_sens entries. An unmatched name leaves its column blank, and with duplicate names
        ' the last match wins.
        For i = 0 To nn_dv - 1
            nam = cpx.DecVars(i).Vname
            For j = 1 To nn_dv
                If col_sens(j - 1).Var_name = nam Then
                    grd1.Item(0, i + 1) = col_sens(j - 1).Var_name
                    ' Reduced cost is shown as stored for minimisation and negated otherwise.
                    If cpx.Objective = "MINIMIZE" Then
                        grd1.Item(1, i + 1) = col_sens(j - 1).RCost_SPrice
                    Else
                        grd1.Item(1, i + 1) = -col_sens(j - 1).RCost_SPrice
                    End If
                    grd1.Item(2, i + 1) = col_sens(j - 1).Var_val
                    If cpx.Objective = "MINIMIZE" Then
                        ' Single.MaxValue and Single.MinValue mark unbounded ranges. For
                        ' minimisation the upper bound fills Allowable Decrease and the negated
                        ' lower bound fills Allowable Increase, and the Else branch swaps those
                        ' rows.
                        If col_sens(j - 1).UBound = System.Single.MaxValue Then
                            grd1.Item(4, (i + 1)) = "INF"
                        Else
                            grd1.Item(4, i + 1) = col_sens(j - 1).UBound
                        End If
                        If col_sens(j - 1).LBound = System.Single.MinValue Then
                            grd1.Item(3, (i + 1)) = "INF"
                        Else
                            grd1.Item(3, i + 1) = -col_sens(j - 1).LBound
                        End If
                    Else
                        If col_sens(j - 1).UBound = System.Single.MaxValue Then
                            grd1.Item(3, (i + 1)) = "INF"
                        Else
                            grd1.Item(3, i + 1) = col_sens(j - 1).UBound
                        End If
                        If col_sens(j - 1).LBound = System.Single.MinValue Then
                            grd1.Item(4, (i + 1)) = "INF"
                        Else
                            grd1.Item(4, i + 1) = -col_sens(j - 1).LBound
                        End If
                    End If
                End If
            Next
        Next

        ' Constraint entries follow the variables in col_sens, so with nn_dv = 3 and nn_cn = 2, i
        ' runs from 5 to 6 and reads col_sens(3) and col_sens(4) into columns 1 and 2.
        For i = nn_dv + 2 To nn_dv + 1 + nn_cn
            grd1.Item(6, i - (nn_dv + 1)) = col_sens(i - 2).Var_name

            If cpx.Objective = "MINIMIZE" Then
                ' Shadow price takes the opposite sign rule to reduced cost and is negated for
                ' minimisation.
                grd1.Item(7, (i - (nn_dv + 1))) = -col_sens(i - 2).RCost_SPrice
            Else
                grd1.Item(7, i - (nn_dv + 1)) = col_sens(i - 2).RCost_SPrice
            End If
            grd1.Item(8, i - (nn_dv + 1)) = col_sens(i - 2).Var_val
            ' Either Single extreme may appear in either bound, so each bound is checked for both
            ' and given the matching signed infinity label.
            If col_sens(i - 2).LBound = System.Single.MinValue Then
                grd1.Item(10, (i - (nn_dv + 1))) = "INF"
            ElseIf col_sens(i - 2).LBound = System.Single.MaxValue Then
                grd1.Item(10, (i - (nn_dv + 1))) = "-INF"
            Else
                grd1.Item(10, (i - (nn_dv + 1))) = -col_sens(i - 2).LBound
            End If
            If col_sens(i - 2).UBound = System.Single.MinValue Then
                grd1.Item(9, (i - (nn_dv + 1))) = "-INF"
            ElseIf col_sens(i - 2).UBound = System.Single.MaxValue Then
                grd1.Item(9, (i - (nn_dv + 1))) = "INF"
            Else
                grd1.Item(9, (i - (nn_dv + 1))) = col_sens(i - 2).UBound
            End If

        Next

    End Sub

    ''' <summary>
    ''' Ctrl+C or Ctrl+Insert puts the selected cells' text on the clipboard, and Ctrl+A selects
    ''' every cell, labels included.
    ''' </summary>
    Private Sub grd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd1.KeyDown
        Dim isCopy As Boolean, isSelAll As Boolean

        If e.Control Then
            If (e.KeyCode = Keys.C Or e.KeyCode = Keys.Insert) Then
                isCopy = True
            End If

            If (e.KeyCode = Keys.A) Then
                isSelAll = True
            End If
        End If
        If isCopy Then
            System.Windows.Forms.Clipboard.SetDataObject(grd1.Clip)
        End If

        If isSelAll Then
            grd1.Select(0, 0, grd1.Rows.Count - 1, grd1.Cols.Count - 1)
        End If
    End Sub

    Private Sub grd1_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd1.BeforeEdit
        ' Cancelling every edit keeps the grid read-only.
        e.Cancel = True
    End Sub
End Class
