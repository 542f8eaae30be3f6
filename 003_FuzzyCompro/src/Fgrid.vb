' Edits a multi-criteria ranking problem on a FlexGrid: criteria with weights, alternatives with
' one value per criterion, and a parameter p. Each of these cells holds either a crisp number or a
' fuzzy value written as text. The grid and the CFuzzyCompro object cp are kept in step in two
' directions. PopulateGridAndData draws cp into the grid, and IsGridDataOK validates the cells and
' then rebuilds cp from them when IsGridChanged is set. Structural menu actions validate first,
' change cp, reset the results and redraw. mnuDoRank builds alpha-cut distance curves, defuzzifies
' and ranks them, and saving serializes cp with BinaryFormatter.
Imports C1.Win.C1FlexGrid
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel

Public Class FGrid

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Fgrid local variables "
    ''' <summary>
    ''' Cell ranges set by PopulateGridLayout: nr1 is the weight row and nr2 the
    ''' alternative-by-criterion value block. anr1 holds the criterion names, anr2 the alternative
    ''' names, rsp the result block and nr4 the single p cell. Validation, editing and paste all
    ''' test cells against these ranges, so they must be rebuilt whenever the grid is resized.
    ''' </summary>
    Private nr1, nr2 As CellRange
    Private anr1, anr2 As CellRange
    Private rsp As CellRange
    Private nr4 As CellRange
    ''' <summary>
    ''' The model behind the grid. It is replaced wholesale by GridToObject and SetUpNewGrid, so
    ''' other code must not keep an older reference and expect it to update.
    ''' </summary>
    Public cp As CFuzzyCompro
    ''' <summary>
    ''' When True, the next IsGridDataOK rebuilds cp from the grid text. mnuDoRank clears it so that
    ''' the computed distance curves are not overwritten by that rebuild.
    ''' </summary>
    Private IsGridChanged As Boolean
    ''' <summary>
    ''' Counts of criteria and alternatives shown in the grid. They must match cp.CR.Count and
    ''' cp.AL.Count before any layout or fill runs. nn_pr is always set to 1 here.
    ''' </summary>
    Public nn_cr As Integer
    Public nn_al As Integer
    Public nn_pr As Integer

    Public IsDirty As Boolean = False '' To decide whether the data is dirty -> save-> Si/NO
    ''' <summary>
    ''' Names beginning with "Unnamed_" mark a project that has never been saved; the save and close
    ''' handlers test this prefix.
    ''' </summary>
    Public file_name As String
    ''' <summary>
    ''' Page settings in a fixed order: margins, paper size, paper source, landscape, resolution and
    ''' printer settings. Both print handlers read them back by index 0 to 5.
    ''' </summary>
    Private pgsetup() As Object

#End Region

#Region " Fuzzy Compro: Sub ..... "

    '' Checks the data format in the grid 
    Private Function IsGridDataOK() As String
        ' Returns "OK" or the first problem found, checking weights, values, p, criterion names
        ' and alternative names in that order.
        Dim rl, ru, cl, cu As Integer
        Dim c0, r0 As Integer
        '' Ending the current edit operation
        If Not grd.Editor Is Nothing Then
            ' An open editor is committed only when its text differs from the cell, so the checks
            ' below see what the user typed.
            If grd.Editor.Text <> grd(grd.Row, grd.Col) Then
                grd.FinishEditing()
            End If
        End If
        '' checking if the criteria weigts are numbers
        rl = nr1.r1 : ru = nr1.r2
        cl = nr1.c1 : cu = nr1.c2
        For r0 = rl To ru
            For c0 = cl To cu
                ' A cell passes as a crisp number or as text that MCompro.CheckFuzzy accepts with
                ' a positive result.
                If Not (IsNumeric(grd(1, c0)) Or MCompro.CheckFuzzy(grd(1, c0)) > 0) Then
                    Return "Numeric or Fuzzy value is expected for weight."
                Else : End If
            Next
        Next
        For r0 = rl To ru
            For c0 = cl To cu
                If IsNumeric(grd(r0, c0)) Then
                    ' Only crisp weights are range-checked; zero and negatives are rejected here,
                    ' while fuzzy weights skip this test.
                    If Not grd(r0, c0) > 0 Then
                        Return "Non-negative value is expected for weight."
                    Else : End If
                Else : End If
            Next
        Next
        '' checking if the criterion value matrix is all numbers
        rl = nr2.r1 : ru = nr2.r2
        cl = nr2.c1 : cu = nr2.c2
        For r0 = rl To ru
            For c0 = cl To cu
                If Not (IsNumeric(grd(r0, c0)) Or MCompro.CheckFuzzy(grd(r0, c0)) > 0) Then
                    Return "Numeric or Fuzzy value is expected for criteria value."
                Else : End If
            Next
        Next
        '' checking the value-p
        rl = nr4.r1 : ru = nr4.r2
        cl = nr4.c1 : cu = nr4.c2
        For r0 = rl To ru
            For c0 = cl To cu
                If Not (IsNumeric(grd(r0, c0)) Or MCompro.CheckFuzzy(grd(r0, c0)) > 0) Then
                    Return "Numeric or Fuzzy value is expected for parameter-p."
                Else : End If
            Next
        Next
        For r0 = rl To ru
            For c0 = cl To cu
                If IsNumeric(grd(r0, c0)) Then
                    If Not grd(r0, c0) > 0 Then
                        Return "Non-negative value is expected for parameter-p."
                    Else : End If
                Else : End If
            Next
        Next
        '' checking if the criterion names are proper strings
        rl = anr1.r1 : ru = anr1.r2
        cl = anr1.c1 : cu = anr1.c2
        For r0 = rl To ru
            For c0 = cl To cu
                ' An empty name fails. For criterion names only, the selection is also moved to
                ' the offending cell.
                If CStr(grd(r0, c0)).Length <= 0 Then
                    grd.RowSel() = r0
                    grd.ColSel() = c0
                    Return "Valid name is expected for criteria name."
                End If
            Next
        Next
        '' checking if the Alternative names are proper strings
        rl = anr2.r1 : ru = anr2.r2
        cl = anr2.c1 : cu = anr2.c2
        For r0 = rl To ru
            For c0 = cl To cu
                If CStr(grd(r0, c0)).Length <= 0 Then
                    Return "Valid name is expected for alternative."
                End If
            Next
        Next
        '' Finally reaches in Data Grid is in Good Format
        GridToObject()
        Return "OK"
    End Function

    '' Populates the complete Grid  with cp (CFuzzyCompro) data 
    Public Sub PopulateGridAndData()
        ' Rows run: 0 names, 1 weights, 2 label, 3 to 2+nn_al values, 4+nn_al p, 6+nn_al label,
        ' then nn_al result rows. For nn_al = 3 that gives values in rows 3 to 5, p in row 7 and
        ' results in rows 10 to 12, which makes 13 rows.
        Dim i, j As Integer
        '' Get the number of criteria and alternatives from the cp data
        nn_cr = cp.CR.Count  '' No of criterias
        nn_al = cp.AL.Count  '' No of alterantives
        nn_pr = 1
        '' Resizing the Grid as per the added criterion and alternatives
        If nn_cr > nn_pr Then
            grd.Cols.Count = nn_cr + 1
        Else : grd.Cols.Count = nn_pr + 1
        End If
        grd.Rows.Count = 7 + nn_al * 2
        PopulateGridLayout()
        '' Filling Values from the FuzzyCompro Objects
        For i = 0 To nn_cr - 1
            grd(0, i + 1) = cp.CR(i).StrVal
            ' A membership with FIndex 0 means a crisp value, so SinVal is shown; otherwise Fz2Str
            ' turns the membership into cell text.
            If cp.CR(i).MemVal.FIndex = 0 Then '' when the membership is null fuzzynumber
                grd(1, i + 1) = cp.CR(i).SinVal
            Else
                grd(1, i + 1) = MCompro.Fz2Str(cp.CR(i).MemVal)
            End If
        Next i
        '' Filling Values from the FuzzyCompro Objects
        For i = 0 To nn_al - 1
            grd(2 + i + 1, 0) = cp.AL(i).ALName
            ' Each alternative's name is written twice: in its value row and in its result row,
            ' which is 7+nn_al+i.
            grd(7 + nn_al + i, 0) = cp.AL(i).ALName
            For j = 0 To nn_cr - 1
                If cp.AL(i).CRV(j).MemVal.FIndex = 0 Then
                    grd(3 + i, j + 1) = cp.AL(i).CRV(j).SinVal
                Else
                    grd(3 + i, j + 1) = MCompro.Fz2Str(cp.AL(i).CRV(j).MemVal)
                End If
            Next j
        Next i
        '' Filling of ranked results
        For i = 0 To nn_al - 1
            grd(7 + nn_al + i, 1) = cp.Defuzz(i).RankStr
        Next
        '' Filling of the parameter p
        MCompro.gQPar = cp.qVal
        If cp.FPara.MemVal.FIndex = 0 Then
            grd(4 + nn_al, 1) = cp.FPara.SinVal
        Else
            grd(4 + nn_al, 1) = MCompro.Fz2Str(cp.FPara.MemVal)
        End If
    End Sub

    '' Coverts grid data to Object
    Private Sub GridToObject()
        Dim i, j As Integer
        Dim nrCol As ColDefuzz
        Dim nrCRT As ColBase
        Dim fVal As Single
        Dim dIndex, fIndex, rIndex As Integer
        Dim st As String
        ' Without pending grid changes cp is left as is; this keeps the distance curves produced
        ' by mnuDoRank.
        If Not IsGridChanged Then Exit Sub
        cp = New CFuzzyCompro
        cp.qVal = MCompro.gQPar
        '' Filling Values from the grid into the FuzzyCompro Objects
        For i = 0 To nn_cr - 1
            ' Crisp cells become CBase with NullFM of the number and the number as SinVal; fuzzy
            ' text is parsed by GetFM and SinVal is 0. PopulateGridAndData and grd_CellButtonClick
            ' follow the same convention.
            If IsNumeric(grd(1, i + 1)) Then
                cp.CR.Add(New CBase(CType(grd(0, i + 1), String), MCompro.NullFM(CType(grd(1, i + 1), Single)), CType(grd(1, i + 1), Single), 0))
            Else
                cp.CR.Add(New CBase(CType(grd(0, i + 1), String), MCompro.GetFM(CType(grd(1, i + 1), String)), 0, 0))
            End If
        Next
        '' Filling values from the grid into the FuzzyCompro Objects
        For i = 0 To nn_al - 1
            nrCRT = New ColBase
            For j = 0 To nn_cr - 1
                If IsNumeric(grd(3 + i, j + 1)) Then
                    ' Each alternative value takes its criterion name from row 0, so the value
                    ' lists stay aligned with cp.CR by position.
                    nrCRT.Add(New CBase(CType(grd(0, j + 1), String), MCompro.NullFM(CType(grd(3 + i, j + 1), Single)), CType(grd(3 + i, j + 1), Single), 0))
                Else
                    nrCRT.Add(New CBase(CType(grd(0, j + 1), String), MCompro.GetFM(CType(grd(3 + i, j + 1), String)), 0, 0))
                End If
            Next
            cp.AL.Add(New CAL(CType(grd(3 + i, 0), String), nrCRT))
        Next
        ''Re-setting the Defuzzified result
        nrCol = New ColDefuzz
        For i = 0 To nn_al - 1
            st = CType(grd(7 + nn_al + i, 1), String)
            ' Parses a rank string of the form "value [rank]". For "-9.999E+00 [9]", '[' is at 11
            ' and ']' at 13. The value is taken from characters 0 to 10, and the rank is the
            ' single character from index 12, giving 9.
            dIndex = st.IndexOf("[")
            rIndex = st.IndexOf("]")
            fVal = CType(st.Substring(0, dIndex), Single)
            fIndex = CType(st.Substring(dIndex + 1, rIndex - 1 - dIndex), Integer)
            ' The rebuilt results carry an empty point list, so the distance curves are lost;
            ' mnuFuzzyDM then refuses to plot.
            nrCol.Add(New CDefuzz(st, fVal, fIndex, New ColFPoint))
        Next
        cp.Defuzz = nrCol
        '' Putting the value of the parameter p
        If IsNumeric(grd(4 + nn_al, 1)) Then
            cp.FPara = New CBase("xx", MCompro.NullFM(CType(grd(4 + nn_al, 1), Single)), CType(grd(4 + nn_al, 1), Single), 0)
        Else
            cp.FPara = New CBase("xx", MCompro.GetFM(CType(grd(4 + nn_al, 1), String)), 0, 0)
        End If
    End Sub


    '' Sets up the new well linked grid from the cp data
    Public Sub SetUpNewGrid()
        ' Builds a fresh placeholder project. nn_cr and nn_al must already be set by the caller,
        ' since they size every loop here.
        Dim i As Integer
        Dim j As Integer
        Dim nrCol As ColDefuzz
        Dim nrCRT As ColBase
        cp = New CFuzzyCompro
        cp.qVal = MCompro.gQPar
        '' Filling dummy values to the grid and the inner object with new names
        For i = 0 To nn_cr - 1
            ' Placeholders are distinct from real data: weights of 0.99, values of 9999, p of 99
            ' and the result text "-9.999E+00 [9]", which GridToObject can parse.
            cp.CR.Add(New CBase("CRT_" & (i + 1).ToString, MCompro.NullFM(0.99F), 0.99F, 0))
        Next
        '' Filling dummy values in the grid
        For i = 0 To nn_al - 1
            nrCRT = New ColBase
            For j = 0 To nn_cr - 1
                nrCRT.Add(New CBase("CRT_" & (j + 1).ToString, MCompro.NullFM(9999), 9999, 0))
            Next
            cp.AL.Add(New CAL("ALT_" & (i + 1).ToString, nrCRT))
        Next
        nrCol = New ColDefuzz
        For i = 0 To nn_al - 1
            nrCol.Add(New CDefuzz("-9.999E+00 [9]", -9.999, 9, New ColFPoint))
        Next
        cp.Defuzz = nrCol
        cp.FPara = New CBase("xx", MCompro.NullFM(99), 99, 0)
        IsDirty = True
        IsGridChanged = True
        PopulateGridAndData()
    End Sub

    '' puts the layout in the Grid Fuzzy Comprocessor 
    Public Sub PopulateGridLayout()
        ' Clears the grid and lays out labels, styles and the editable ranges. It must run after
        ' Rows.Count and Cols.Count are set, because the ranges are computed from nn_al and nn_cr.
        Dim sBack, sData, sRes As CellStyle
        Dim xrange As CellRange
        grd.Clear(ClearFlags.All)
        sData = grd.Styles.Add("myData")
        sRes = grd.Styles.Add("myRes")
        sBack = grd.Styles.Add("myBack")
        sBack.BackColor = Color.LightBlue
        sData.BackColor = Color.White
        sData.TextAlign = TextAlignEnum.LeftCenter
        sRes.BackColor = Color.LightYellow
        xrange = grd.GetCellRange(0, 0, grd.Rows.Count - 1, grd.Cols.Count - 1)
        xrange.Style = sBack
        '' Puting Labels
        grd(0, 0) = "Criteron"
        grd(1, 0) = "Weight"
        grd(2, 0) = "Alternatives"
        grd(4 + nn_al, 0) = "Parameter-p"
        grd(6 + nn_al, 0) = "Distance Metric Value [and Rank]"
        '' Critirion Assignment
        nr1 = grd.GetCellRange(1, 1, 1, nn_cr)
        nr2 = grd.GetCellRange(3, 1, 2 + nn_al, nn_cr)
        nr4 = grd.GetCellRange(4 + nn_al, 1)
        anr1 = grd.GetCellRange(0, 1, 0, nn_cr)
        anr2 = grd.GetCellRange(3, 0, 2 + nn_al, 0)
        ' The result block is two columns wide: names in column 0 and rank strings in column 1.
        rsp = grd.GetCellRange(7 + nn_al, 0, 6 + 2 * nn_al, 1)
        nr1.Style = sData : nr2.Style = sData : nr4.Style = sData
        anr1.Style = sData : anr2.Style = sData
        rsp.Style = sRes
    End Sub

    '' New criterion is added: resulting into Changes in cp, make grid persistant
    Private Sub mnuNewCriterion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewCriterion.Click
        Dim i As Integer
        Dim st1 As String
        ' Validation first brings cp in line with any pending grid edits, so the new criterion is
        ' added to current data.
        st1 = IsGridDataOK()
        If st1 <> "OK" Then
            MsgBox("Cannot do this operation. " & st1, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The shared counter only grows, so new criterion names stay distinct even after
        ' deletions.
        MCompro.cnt_cr += 1
        cp.CR.Add(New CBase("NewCRT_" & CType(MCompro.cnt_cr, String), MCompro.NullFM(), 0.99, 0))
        nn_cr = cp.CR.Count
        For i = 0 To nn_al - 1
            ' Each alternative gets a 9999 placeholder for the new criterion, so every CRV list
            ' keeps one entry per criterion in cp.CR order.
            cp.AL(i).CRV.Add(New CBase("NewCRT_" & CType(MCompro.cnt_cr, String), MCompro.NullFM(), 9999, 0))
        Next
        '' Default Apex and FPoint data structure alloacted: Now changes for entire Altenatives: All Parameter-p
        DefaultResultsToObject()
        PopulateGridAndData()
        IsDirty = True
        IsGridChanged = True
    End Sub

    '' Changes all the results to default values
    Private Sub DefaultResultsToObject(ByVal pr_index As Integer)
        ' Resets the first nn_al results to the placeholder value, rank and text, and empties
        ' their point lists; the argument is not read.
        Dim i, j As Integer
        For i = 0 To nn_al - 1
            cp.Defuzz(i).DfDM = -9.999
            cp.Defuzz(i).Rank = 9
            cp.Defuzz(i).RankStr = "-9.999E+00 [9]"
            cp.Defuzz(i).DM = New ColFPoint
        Next
        For j = 0 To nn_al - 1
        Next
    End Sub
    Private Sub DefaultResultsToObject()
        ' Same reset, repeated nn_pr times; with nn_pr = 1 it runs once. The grid shows the
        ' placeholder until mnuDoRank runs again.
        Dim i, j, k As Integer
        For k = 0 To nn_pr - 1
            For i = 0 To nn_al - 1
                cp.Defuzz(i).DfDM = -9.999
                cp.Defuzz(i).Rank = 9
                cp.Defuzz(i).RankStr = "-9.999E+00 [9]"
                cp.Defuzz(i).DM = New ColFPoint
            Next
            For j = 0 To nn_al - 1
            Next
        Next
    End Sub

    '' New Alternative is added: resulting into Changes in cp, make grid persistant
    Private Sub mnuNewAlternative_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewAlternative.Click
        Dim i As Integer
        Dim st1 As String
        Dim nrCRT As ColBase
        st1 = IsGridDataOK()
        If st1 <> "OK" Then
            MsgBox("Cannot do this operation. " & st1, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        MCompro.cnt_al += 1
        nrCRT = New ColBase
        For i = 0 To nn_cr - 1
            ' The new alternative copies the current criterion names, with a placeholder of 9999
            ' for each value.
            nrCRT.Add(New CBase(cp.CR(i).StrVal, MCompro.NullFM(), 9999, 0))
        Next
        cp.AL.Add(New CAL("NewALT_" & CType(MCompro.cnt_al, String), nrCRT))
        '' Default Apex and FPoint data structure alloacted: Now changes forthe added Alternative: All parameter-p case
        For i = 0 To nn_pr - 1
            ' One result entry is added for the new alternative, so cp.Defuzz stays as long as
            ' cp.AL and PopulateGridAndData can index it.
            cp.Defuzz.Add(New CDefuzz("-9.999E+00 [9]", -9.999, 9, New ColFPoint))
        Next
        ' nn_al is updated before the reset so the new result entry is reset and drawn too.
        nn_al = cp.AL.Count
        DefaultResultsToObject()
        PopulateGridAndData()
        IsDirty = True
        IsGridChanged = True
    End Sub

    Private Sub grd_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.BeforeEdit
        ' Editing is allowed only inside the five data and name ranges; labels, blank rows and
        ' results stay read-only.
        If Not (nr1.Contains(e.Row, e.Col) Or nr2.Contains(e.Row, e.Col) Or nr4.Contains(e.Row, e.Col) Or anr1.Contains(e.Row, e.Col) Or anr2.Contains(e.Row, e.Col)) Then
            e.Cancel = True
        End If
        If nr1.Contains(e.Row, e.Col) Or nr2.Contains(e.Row, e.Col) Or nr4.Contains(e.Row, e.Col) Then
            ' Value cells get an ellipsis button that raises CellButtonClick for the fuzzy editor;
            ' name cells edit as plain text.
            grd.ComboList = "..."
        Else
            grd.ComboList = ""
        End If
    End Sub

    Private Sub grd_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.AfterEdit
        Dim st1 As String
        ' Every committed edit marks the grid changed, so that cp is rebuilt from it, and is
        ' revalidated; on success the grid is redrawn from cp.
        IsDirty = True
        IsGridChanged = True
        st1 = IsGridDataOK()
        If st1 = "OK" Then
            PopulateGridAndData()
        Else : MsgBox(st1, MsgBoxStyle.Exclamation)
        End If
    End Sub

    '' Updates the names after a validated edit
    Private Sub grd_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grd.ValidateEdit
        On Error GoTo grd_ValidateEdit_Error
        ' Only name cells are handled here. Their changes go straight into cp, because validation
        ' may not rebuild cp when IsGridChanged is False.
        If anr1.Contains(e.Row, e.Col) Or anr2.Contains(e.Row, e.Col) Then
            If grd.Editor.Text.Length > 0 Then
                IsDirty = True
                IsGridChanged = True
                If anr1.Contains(e.Row, e.Col) Then
                    cp.CR(e.Col - 1).StrVal = grd.Editor.Text
                ElseIf anr2.Contains(e.Row, e.Col) Then
                    ' The row maps to the alternative index as row minus 3, and the name is
                    ' mirrored into the result row. With nn_al = 3, editing row 4 updates AL(1)
                    ' and row 11.
                    cp.AL(e.Row - 3).ALName = grd.Editor.Text
                    grd(7 + nn_al + e.Row - 3, 0) = grd.Editor.Text
                End If
                grd.Update()
            Else
                ' An empty name cancels the edit and keeps the previous text.
                e.Cancel = True
            End If
        End If
        Exit Sub
grd_ValidateEdit_Error:
        MsgBox("An error occurred in the newly entered data.", MsgBoxStyle.Critical)
    End Sub

    '' Saving of the data
    Private Sub mnuSaveProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveProject.Click
        Dim str1 As String
        ' Validation also rebuilds cp, so the serialized object matches the grid.
        str1 = IsGridDataOK()
        If str1 <> "OK" Then
            MsgBox("Cannot save. " & str1, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' An unsaved project always asks for a path; a named one is written only when dirty.
        If file_name.Substring(0, 8) = "Unnamed_" Then
            Dim sdlg As SaveFileDialog
            sdlg = New SaveFileDialog
            sdlg.Filter = "FUZZY COMPRO files (*.fcompro)|*.fcompro"
            sdlg.FilterIndex = 1
            sdlg.RestoreDirectory = True
            If sdlg.ShowDialog() = DialogResult.OK Then
                SaveData(sdlg.FileName)
                IsDirty = False
                file_name = sdlg.FileName
                Me.Text = MCompro.DirDisplyName(file_name)
            Else
                Return
            End If
        ElseIf IsDirty Then
            SaveData(file_name)
            IsDirty = False
        End If
    End Sub
    '' Save the data file 
    Private Sub SaveData(ByVal data_file As String)
        Dim myStream As IO.FileStream
        Dim bf As BinaryFormatter
        ' FileMode.Create replaces any existing file at this path with the newly serialized cp.
        myStream = New IO.FileStream(data_file, IO.FileMode.Create, IO.FileAccess.Write)
        bf = New BinaryFormatter
        ' Writes the whole cp object graph; the file holds no separate grid text.
        bf.Serialize(myStream, cp)
        myStream.Close()
    End Sub

    '' FOR CUT OOUT PART: BE CAREFUL WHILE EDITING A CELL VALUE
    Private Function IsEditorON() As Boolean
        ' True while a cell editor is open.
        If Not grd.Editor Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub HandleEditor(ByVal ans1 As MsgBoxResult)
        ' Acts only when the editor text differs from the cell. Cancel discards the text, while
        ' Yes and No both commit it; Yes also reselects the current cell.
        If grd.Editor.Text <> grd(grd.Row, grd.Col) Then
            If ans1 = MsgBoxResult.Cancel Then
                grd.FinishEditing(True)
            ElseIf ans1 = MsgBoxResult.Yes Then
                grd.FinishEditing()
                grd.Select(grd.Row, grd.Col)
            ElseIf ans1 = MsgBoxResult.No Then
                grd.FinishEditing()
            End If
        End If
    End Sub

    '' Overriding how the form terminates: Avoiding the data loss
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim ans As MsgBoxResult
        ' Pending editor text is settled first, so it is part of what a save would write.
        If Not grd.Editor Is Nothing Then
            If grd.Editor.Text <> grd(grd.Row, grd.Col) Then
                ans = MsgBox("Data is being edited. End Edit?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                If ans = MsgBoxResult.Cancel Then
                    e.Cancel = True
                ElseIf ans = MsgBoxResult.Yes Then
                    grd.FinishEditing()
                End If
            End If
        End If
        ' An unnamed project prompts even if nothing changed.
        If IsDirty Or file_name.Substring(0, 8) = "Unnamed_" Then
            ans = MsgBox("Save the data?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            If ans = MsgBoxResult.Yes Then
                mnuSaveProject_Click(Me, e)
                ' IsDirty still being True means the save did not happen, either from a validation
                ' failure or a cancelled dialog, so the user confirms closing without it.
                If IsDirty Then
                    Dim ans1 As MsgBoxResult
                    ans1 = MsgBox("Close anyway?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                    If ans1 = MsgBoxResult.No Then
                        e.Cancel = True
                    Else : '' you may proceed 
                    End If
                Else : '' you may proceed 
                End If
            ElseIf ans = MsgBoxResult.Cancel Then
                e.Cancel = True
            Else : '' you may proceed 
            End If
        Else : '' you may proceed 
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a path, even when the project already has one, and renames the form to the
    ''' chosen file.
    ''' </summary>
    Private Sub mnuSaveProjectAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveProjectAs.Click
        Dim str1 As String
        str1 = IsGridDataOK()
        If str1 <> "OK" Then
            MsgBox("Cannot save. " & str1, MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim sdlg As SaveFileDialog
        sdlg = New SaveFileDialog
        sdlg.Filter = "FUZZY COMPRO files (*.fcompro)|*.fcompro"
        sdlg.FilterIndex = 1
        sdlg.RestoreDirectory = True
        If sdlg.ShowDialog() = DialogResult.OK Then
            SaveData(sdlg.FileName)
            file_name = sdlg.FileName
            IsDirty = False
            Me.Text = MCompro.DirDisplyName(file_name)
        End If
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        grd.Select(0, 0, grd.Rows.Count - 1, grd.Cols.Count - 1)
    End Sub

    Private Sub mnuCopyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyGrid.Click
        ' Clip returns the current selection as text, which is placed on the clipboard.
        Clipboard.SetDataObject(grd.Clip)
    End Sub

    Private Sub mnuPasteGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteGrid.Click
        On Error GoTo L0
        Dim inData As IDataObject
        inData = Clipboard.GetDataObject()
        Dim st1 As String
        Dim st2 As Object
        If inData.GetDataPresent(DataFormats.Text) Then
            ' Pasting is clipped to one range. The selection runs from the cursor to that range's
            ' bottom-right corner, so extra text cannot spill into labels or other ranges. With
            ' nn_al = 3 and nn_cr = 4, pasting at row 4, column 2 covers rows 4 to 5 and columns 2
            ' to 4.
            If nr1.Contains(grd.Row, grd.Col) Then
                grd.Select(grd.Row, grd.Col, nr1.r2, nr1.c2, False)
                grd.Clip = CType(inData.GetData(DataFormats.Text), String)

            End If
            If nr2.Contains(grd.Row, grd.Col) Then
                grd.Select(grd.Row, grd.Col, nr2.r2, nr2.c2, False)
                grd.Clip = CType(inData.GetData(DataFormats.Text), String)
            End If
            If nr4.Contains(grd.Row, grd.Col) Then
                grd.Select(grd.Row, grd.Col, nr4.r2, nr4.c2, False)
                grd.Clip = CType(inData.GetData(DataFormats.Text), String)
            End If
            If anr1.Contains(grd.Row, grd.Col) Then
                grd.Select(grd.Row, grd.Col, anr1.r2, anr1.c2, False)
                grd.Clip = CType(inData.GetData(DataFormats.Text), String)
            End If
            If anr2.Contains(grd.Row, grd.Col) Then
                grd.Select(grd.Row, grd.Col, anr2.r2, anr2.c2, False)
                grd.Clip = CType(inData.GetData(DataFormats.Text), String)
            End If
            ' Collapses the selection back to the cursor cell before checking the pasted data.
            grd.Select(grd.Row, grd.Col, False)
            Dim ss As String
            ss = IsGridDataOK()
            If ss <> "OK" Then
                ' A failed check is only reported; the pasted text stays in the grid and the
                ' project is still marked changed.
                MsgBox(ss, MsgBoxStyle.Information)
            End If
            IsDirty = True
            IsGridChanged = True
        End If
        Exit Sub
L0:     MsgBox("Unexpected error resulted while pasting data.", MsgBoxStyle.Critical)
    End Sub

    Private Sub mnuCheckGridData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckGridData.Click
        Dim ans1 As MsgBoxResult
        If IsEditorON() Then
            ans1 = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
            HandleEditor(ans1)
        End If
        Dim st As String
        st = IsGridDataOK()
        If st = "OK" Then
            MsgBox("The grid data format is OK.", MsgBoxStyle.Information)
        Else : MsgBox(st, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub mnuNormalWeights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNormalWeights.Click
        On Error GoTo L0
        Dim i As Integer
        Dim j As Integer
        Dim ans1 As MsgBoxResult
        Dim str1 As String
        If IsEditorON() Then
            ans1 = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
            HandleEditor(ans1)
        End If
        ' Normalizing needs crisp weights, so any fuzzy weight stops the operation before
        ' validation.
        For i = 1 To nn_cr
            If Not IsNumeric(grd(1, i)) Then
                MsgBox("Not all the weights are numeric values. Not possible to normalize.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next
        str1 = IsGridDataOK()
        If str1 <> "OK" Then
            MsgBox("Incompatible data. " & str1, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim sum As Single
        ' AreWeightsNormal returns Nothing on invalid data, which fails this comparison.
        ' Validation has already passed at this point.
        If AreWeightsNormal() = "Normal" Then
            MsgBox("Weights are normal.", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim ress As MsgBoxResult
        ress = MsgBox("Weights are not normal. Normalize them?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        ' Sums the SinVal fields that validation just refreshed. Crisp weights must be above zero,
        ' so the divisor is positive.
        For i = 0 To cp.CR.Count - 1
            sum = sum + cp.CR(i).SinVal
        Next
        Dim tt As Single
        If ress = MsgBoxResult.Yes Then
            For i = 0 To cp.CR.Count - 1
                ' Each weight is divided by the total. Weights 2, 3 and 5 sum to 10 and become
                ' 0.2, 0.3 and 0.5. Weights 1, 1 and 1 are stored as 0.3333 in cp and shown as
                ' 0.333 in the grid.
                tt = cp.CR(i).SinVal / sum
                cp.CR(i).SinVal = Math.Round(tt, 4)
                grd(1, i + 1) = Math.Round(tt, 3)
            Next
            IsDirty = True
            IsGridChanged = True
            ' Changed weights invalidate earlier ranks, so the results are reset.
            DefaultResultsToObject()
        End If
        Exit Sub
L0:     MsgBox("There is a computational problem while normalizing weights.", MsgBoxStyle.Critical)
    End Sub

    Private Function AreWeightsNormal() As String
        Dim st As String
        Dim i As Integer
        Dim sum_wt As Single
        If Not grd.Editor Is Nothing Then
            If grd.Editor.Text <> grd(grd.Row, grd.Col) Then
                grd.FinishEditing()
            End If
        End If
        st = IsGridDataOK()
        If st = "OK" Then
            For i = 0 To cp.CR.Count - 1
                sum_wt = sum_wt + cp.CR(i).SinVal
            Next
            ' A tolerance of 0.01 lets rounded weights pass. Weights 0.333, 0.333 and 0.333 sum to
            ' 0.999, which counts as normal.
            If Math.Abs(sum_wt - 1) < 0.01 Then
                Return "Normal"
            Else : Return "Not Normal"
            End If
        Else : Return Nothing
        End If
    End Function

    Private Sub mnuDoRank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoRank.Click
        On Error GoTo L0
        Dim ans1 As MsgBoxResult
        If IsEditorON() Then
            ans1 = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
            HandleEditor(ans1)
        End If

        Dim st As String
        st = IsGridDataOK()
        If st = "OK" Then '' FG_RESULT
            Dim i, ni, ni_al, i2, i1, im, ir_al, ir_cr, l1 As Integer
            Dim supp, dist, inv_p, one, p_cut, val_cut, gap, gap_den, gap_num, dm_sum, wt_p, gap_p, term, wt_cut As MCompro.IA
            Dim worst(), best() As MCompro.IA
            Dim x0 As Single
            '' Stuff to be incorporated for the vital computation
            Dim lo_min, up_max As Single
            Dim deno_tot, num_tot As Double
            Dim xtt, rank_t As Single
            Dim jtt, itt As Integer

            '' values creation before the vital computation
            '' ----------------------------------------------
            cp.Defuzz = New ColDefuzz
            For i = 0 To nn_al - 1
                ' Rank temporarily holds each alternative's own index, which the ranking pass
                ' below uses to map a selected entry back to cp.Defuzz.
                cp.Defuzz.Add(New CDefuzz("xx", 9.99, i, New ColFPoint))
            Next
            For i = 0 To nn_al - 1
                For im = 1 To 100 + 1
                    ' Each curve has 101 slots, each starting at (-1, -1). Lower bounds fill the
                    ' slots from index 0 upward and upper bounds from index 100 downward.
                    cp.Defuzz(i).DM.Add(New CFPoint(-1, -1))
                Next
            Next
            l1 = 100 + 1
            For i1 = 1 To ALP_CUTS
                ' Alpha levels are spaced evenly from 0 at i1 = 1 to 1 at i1 = ALP_CUTS.
                x0 = (i1 - 1) / (ALP_CUTS - 1)
                ni = nn_cr - 1
                ni_al = nn_al - 1
                ReDim worst(ni)
                ReDim best(ni)
                For ir_cr = 0 To ni
                    lo_min = Single.MaxValue
                    up_max = Single.MinValue
                    For ir_al = 0 To ni_al
                        ' At alpha 0 each criterion's support is scanned across all alternatives.
                        ' lo_min ends as the smallest lower bound and up_max as the largest upper
                        ' bound; they become the crisp worst and best values.
                        supp = MCompro.ACut(cp.AL(ir_al).CRV(ir_cr).MemVal, 0.0)
                        If supp.b > up_max Then up_max = supp.b
                        If supp.a < lo_min Then lo_min = supp.a
                    Next
                    ' Worst and best are crisp intervals with both bounds equal, so they combine
                    ' with the fuzzy cuts through the same MCompro operations.
                    worst(ir_cr).a = lo_min : worst(ir_cr).b = lo_min
                    best(ir_cr).a = up_max : best(ir_cr).b = up_max
                Next
                ' p is cut at the same alpha level as the values and weights, so a fuzzy p widens
                ' the distance interval.
                p_cut = MCompro.ACut(cp.FPara.MemVal, x0)
                For ir_al = 0 To ni_al
                    dm_sum.a = 0 : dm_sum.b = 0
                    For ir_cr = 0 To ni
                        val_cut = MCompro.ACut(cp.AL(ir_al).CRV(ir_cr).MemVal, x0)
                        wt_cut = MCompro.ACut(cp.CR(ir_cr).MemVal, x0)
                        ' For each criterion, the gap is FDIV of FSUB(best, value) by FSUB(best,
                        ' worst). The term is then FMUL of FEXP(weight, p) and FEXP(gap, p), and
                        ' the terms are summed with FADD.
                        gap_num = MCompro.FSUB(best(ir_cr), val_cut)
                        gap_den = MCompro.FSUB(best(ir_cr), worst(ir_cr))
                        gap = MCompro.FDIV(gap_num, gap_den)
                        wt_p = MCompro.FEXP(wt_cut, p_cut)
                        gap_p = MCompro.FEXP(gap, p_cut)
                        term = MCompro.FMUL(wt_p, gap_p)
                        dm_sum = MCompro.FADD(dm_sum, term)
                    Next
                    one.a = 1 : one.b = 1
                    inv_p = MCompro.FDIV(one, p_cut)
                    ' The summed terms are raised to FEXP with FDIV(one, p) to give the distance
                    ' interval at this alpha level.
                    dist = MCompro.FEXP(dm_sum, inv_p)
                    ' The lower bound becomes the left point at slot i1-1, with the alpha level as
                    ' its height.
                    cp.Defuzz(ir_al).DM(i1 - 1).xx = CType(dist.a, Single)
                    cp.Defuzz(ir_al).DM(i1 - 1).yy = x0
                    '' Drawing the right side of the graph
                    If i1 <> ALP_CUTS Then
                        ' The upper bound goes to the mirrored slot l1-i1. For i1 = 1 and 2 this
                        ' fills slots 100 and 99. The top level is skipped so the apex is written
                        ' only once.
                        i2 = l1 - i1 + 1
                        cp.Defuzz(ir_al).DM(i2 - 1).xx = CType(dist.b, Single)
                        cp.Defuzz(ir_al).DM(i2 - 1).yy = x0
                    End If
                Next
            Next
            Dim s_info As System.IO.FileInfo
            Dim s_r As System.IO.StreamWriter
            s_info = New System.IO.FileInfo("c:\fcompro_output.txt")
            ' CreateText replaces the file on every ranking. A file that cannot be written does not
            ' stop the ranking.
            On Error Resume Next
            s_r = s_info.CreateText
            s_r.WriteLine("Fuzzy Membership Output")
            s_r.WriteLine("")
            Dim ii As Integer
            For ii = 0 To nn_al - 1
                s_r.WriteLine("")
                s_r.WriteLine(cp.AL(ii).ALName)
                s_r.WriteLine("")
                For jj As Integer = 0 To (cp.Defuzz(ii).DM.Count - 1)
                    s_r.WriteLine(CType(cp.Defuzz(ii).DM(jj).xx, String) & ", " & CType(cp.Defuzz(ii).DM(jj).yy, String))
                Next
            Next
            s_r.Close()
            ' From here on, errors again go to the general message at L0 instead of being skipped.
            On Error GoTo L0

            '' PART: Finding the xtt values
            '' ----------------------------
            Dim dfzField As ColFPoint
            For ir_al = 0 To nn_al - 1
                dfzField = cp.Defuzz(ir_al).DM
                num_tot = 0 : deno_tot = 0
                For jtt = 0 To dfzField.Count - 1
                    ' Defuzzifies each curve as the sum of x times y to the power gQPar, divided
                    ' by the sum of y to the power gQPar. For points (2,0), (4,1) and (6,0) with q
                    ' = 1, this gives 4 divided by 1, which is 4; points of height 0 add nothing
                    ' when q is positive.
                    num_tot = num_tot + dfzField(jtt).xx * (dfzField(jtt).yy ^ MCompro.gQPar)
                    deno_tot = deno_tot + (dfzField(jtt).yy ^ MCompro.gQPar)
                Next
                xtt = num_tot / deno_tot
                cp.Defuzz(ir_al).DfDM = xtt
            Next

            '' Part: Ranking process Starts here
            '' ----------------------------------

            Dim dfz, dfz1 As ColDefuzz
            dfz = cp.Defuzz
            dfz1 = New ColDefuzz
            Dim rank_0 As Integer
            For i = 0 To dfz.Count - 1
                ' A working copy holds each defuzzified value and its original index, so entries
                ' can be removed as they are ranked without disturbing cp.Defuzz.
                dfz1.Add(New CDefuzz("xx", dfz(i).DfDM, dfz(i).Rank, New ColFPoint))
            Next

            Do While dfz1.Count > 0
                rank_t = Single.MaxValue
                For i = 0 To dfz1.Count - 1
                    ' Picks the smallest remaining value; with strict less-than, the earlier entry
                    ' wins a tie.
                    If dfz1(i).DfDM < rank_t Then
                        rank_t = dfz1(i).DfDM
                        rank_0 = dfz1(i).Rank
                        itt = i
                    End If
                Next
                ' The rank is nn_al+1 minus the remaining count. With nn_al = 3 the passes give
                ' ranks 1, 2 and 3, so the smallest distance ranks first.
                cp.Defuzz(rank_0).Rank = nn_al - 1 - dfz1.Count + 2
                cp.Defuzz(rank_0).RankStr = Format(cp.Defuzz(rank_0).DfDM, "#.000E+00") & " [" & cp.Defuzz(rank_0).Rank & "]"
                dfz1.Remove(itt)
            Loop
            For i = 0 To nn_al - 1
                grd(7 + nn_al + i, 1) = cp.Defuzz(i).RankStr
            Next
            IsDirty = True
            ' Clearing the flag stops the next validation from rebuilding cp and discarding the
            ' curves that mnuFuzzyDM plots.
            IsGridChanged = False
        Else : MsgBox("There is a problem in the data or weights. Check them.", MsgBoxStyle.Critical)
        End If
        Exit Sub
L0:     MsgBox("An unexpected computational problem has been found. Check/revise data.", MsgBoxStyle.Critical)
    End Sub

    Private Sub mnuDelCriterion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelCriterion.Click
        ' The selected column must be a criterion column, from 1 to nn_cr.
        If Not (grd.ColSel > 0 And grd.ColSel < nn_cr + 1) Then
            MsgBox("Inappropriate selection of column containing the criterion.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' At least two criteria must remain after a deletion.
        If nn_cr = 2 Then
            MsgBox("Cannot perform delete when there are only 2 criteria.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim ans As MsgBoxResult
        ans = MsgBox("Delete criterion " & grd(0, grd.ColSel) & " from the data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        If ans = MsgBoxResult.No Then Exit Sub
        DeleteCR(grd.ColSel)
    End Sub

    '' Deletes the selected criterion from the data
    Private Sub DeleteCR(ByVal nc As Integer)
        ' Removing the same position from cp.CR and from every alternative's CRV keeps the value
        ' lists aligned with the criteria.
        cp.CR.Remove(nc - 1)
        For i As Integer = 0 To nn_al - 1
            cp.AL(i).CRV.Remove(nc - 1)
        Next
        nn_cr = cp.CR.Count
        DefaultResultsToObject()
        PopulateGridAndData()
        IsDirty = True
        IsGridChanged = True
    End Sub

    Private Sub mnuDelAlternative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelAlternative.Click
        ' The selected row must be an alternative value row, from 3 to 2+nn_al.
        If Not (grd.RowSel > 2 And grd.RowSel < 3 + nn_al) Then
            MsgBox("Inappropriate selection of row containing the alternative.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If nn_al = 2 Then
            MsgBox("Cannot perform delete when there are 2 alternatives.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim ans As MsgBoxResult
        ans = MsgBox("Delete alternative " & grd(grd.RowSel, 0) & " from the data?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        If ans = MsgBoxResult.No Then Exit Sub
        DeleteAlter(grd.RowSel)
    End Sub

    '' Deletes the selected alternative from the data
    Private Sub DeleteAlter(ByVal rr As Integer)
        ' Grid row rr maps to alternative index rr-3.
        cp.AL.Remove(rr - 3)
        nn_al = cp.AL.Count
        DefaultResultsToObject()
        PopulateGridAndData()
        IsDirty = True
        IsGridChanged = True
    End Sub

    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        Dim psetup As PageSetupDialog
        psetup = New PageSetupDialog
        psetup.PageSettings = New System.Drawing.Printing.PageSettings
        psetup.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        psetup.ShowNetwork = False
        Dim ss As DialogResult
        ss = psetup.ShowDialog()
        If ss = DialogResult.OK Then
            ' The six settings are stored in the order the print handlers read them back by index.
            pgsetup = New Object() {psetup.PageSettings.Margins, psetup.PageSettings.PaperSize, _
                psetup.PageSettings.PaperSource, psetup.PageSettings.Landscape, _
                psetup.PageSettings.PrinterResolution, psetup.PageSettings.PrinterSettings}
        End If
    End Sub

    '' Previews the print of the Grid Cntents 
    Private Sub mnuPrintPV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPV.Click
        Dim pg As System.Drawing.Printing.PrintDocument
        pg = grd.PrintParameters.PrintDocument
        ' The stored page setup is applied only after mnuPageSetup has been confirmed at least
        ' once; otherwise the grid's defaults stay.
        If Not pgsetup Is Nothing Then
            With pg.DefaultPageSettings
                .Margins = CType(pgsetup(0), System.Drawing.Printing.Margins)
                .PaperSize = CType(pgsetup(1), System.Drawing.Printing.PaperSize)
                .PaperSource = CType(pgsetup(2), System.Drawing.Printing.PaperSource)
                .Landscape = CType(pgsetup(3), Boolean)
                .PrinterResolution = CType(pgsetup(4), System.Drawing.Printing.PrinterResolution)
                .PrinterSettings = CType(pgsetup(5), System.Drawing.Printing.PrinterSettings)
            End With
        End If
        ' Preview goes through the print preview dialog; mnuPrint uses the page setup dialog
        ' instead.
        grd.PrintGrid("FuzzyCompro Grid", PrintGridFlags.ShowPreviewDialog)
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        Dim pg As System.Drawing.Printing.PrintDocument
        pg = grd.PrintParameters.PrintDocument
        If Not pgsetup Is Nothing Then
            With pg.DefaultPageSettings
                .Margins = CType(pgsetup(0), System.Drawing.Printing.Margins)
                .PaperSize = CType(pgsetup(1), System.Drawing.Printing.PaperSize)
                .PaperSource = CType(pgsetup(2), System.Drawing.Printing.PaperSource)
                .Landscape = CType(pgsetup(3), Boolean)
                .PrinterResolution = CType(pgsetup(4), System.Drawing.Printing.PrinterResolution)
                .PrinterSettings = CType(pgsetup(5), System.Drawing.Printing.PrinterSettings)
            End With
        End If
        grd.PrintGrid("FuzzyCompro Grid", PrintGridFlags.ShowPageSetupDialog)
    End Sub

    Private Sub grd_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.CellButtonClick
        Dim fidef As FFuzzyEdit
        Dim oldval As Single
        Dim oldmem As CFuzzyMem
        fidef = New FFuzzyEdit
        fidef.nn_al_g = nn_al
        fidef.nn_cr_g = nn_cr
        fidef.col_g = e.Col
        fidef.row_g = e.Row
        oldmem = New CFuzzyMem
        ' The editor is seeded with the cell's current content: a crisp number with an empty
        ' membership, or a parsed fuzzy value with 0 as its number.
        If IsNumeric(grd(e.Row, e.Col)) Then
            oldval = CType(grd(e.Row, e.Col), Single)
            oldmem = MCompro.NullFM()
        Else
            oldval = 0
            oldmem = MCompro.GetFM(CType(grd(e.Row, e.Col), String))
        End If
        fidef.SetUpEdit(oldval, oldmem)
        fidef.ShowDialog(Me)
        If fidef.DialogResult = DialogResult.OK Then
            ' The dialog returns its result through the shared MCompro.nval_ret and fval_ret. An
            ' FIndex of 0 means a crisp number, stored the same way GridToObject stores it.
            If MCompro.fval_ret.FIndex = 0 Then
                grd(e.Row, e.Col) = MCompro.nval_ret
                ' The range that holds the cell decides the target: a weight maps to CR(col-1), a
                ' value to AL(row-3).CRV(col-1), and the p cell to FPara.
                If nr1.Contains(e.Row, e.Col) Then
                    cp.CR(e.Col - 1).SinVal = MCompro.nval_ret
                    cp.CR(e.Col - 1).MemVal = MCompro.NullFM(MCompro.nval_ret)
                ElseIf nr2.Contains(e.Row, e.Col) Then
                    cp.AL(e.Row - 3).CRV(e.Col - 1).SinVal = MCompro.nval_ret
                    cp.AL(e.Row - 3).CRV(e.Col - 1).MemVal = MCompro.NullFM(MCompro.nval_ret)
                ElseIf nr4.Contains(e.Row, e.Col) Then
                    cp.FPara.SinVal = MCompro.nval_ret
                    cp.FPara.MemVal = MCompro.NullFM(MCompro.nval_ret)
                End If
            Else
                grd(e.Row, e.Col) = MCompro.Fz2Str(MCompro.fval_ret)
                If nr1.Contains(e.Row, e.Col) Then
                    cp.CR(e.Col - 1).SinVal = 0
                    cp.CR(e.Col - 1).MemVal = MCompro.fval_ret
                ElseIf nr2.Contains(e.Row, e.Col) Then
                    cp.AL(e.Row - 3).CRV(e.Col - 1).SinVal = 0
                    cp.AL(e.Row - 3).CRV(e.Col - 1).MemVal = MCompro.fval_ret
                ElseIf nr4.Contains(e.Row, e.Col) Then
                    cp.FPara.SinVal = 0
                    cp.FPara.MemVal = MCompro.fval_ret
                End If
            End If
            IsDirty = True
            IsGridChanged = True
            DefaultResultsToObject()
        End If
        ' The grid is redrawn from cp even after Cancel, which restores the cell's previous text.
        PopulateGridAndData()
    End Sub

    Private Sub mnuFuzzyDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFuzzyDM.Click
        '' Check for the detailed output and make the plotting here 
        Dim i1 As Integer
        For i1 = 0 To cp.Defuzz.Count - 1
            ' Any empty curve means the results were reset or rebuilt since the last ranking, so
            ' there is nothing to plot.
            If cp.Defuzz(i1).DM.Count = 0 Then
                MsgBox("Fuzzyfied Distance Metrics are not available within the active computation.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next
        Dim fdm As FViewDM

        ' A single viewer form is kept in MCompro.frm_view and reused, so repeated clicks activate
        ' it instead of opening another.
        If MCompro.frm_view Is Nothing Then
            fdm = New FViewDM
            MCompro.frm_view = fdm
        Else
            fdm = MCompro.frm_view
            fdm.Activate()
        End If
        ' The viewer gets the current cp, then plots starting from index 0.
        fdm.cpx = cp
        fdm.MdiParent = MCompro.frm_main
        fdm.Show()
        fdm.UpdatePlot(0)
    End Sub

#End Region

End Class
