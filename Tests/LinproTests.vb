Imports System.IO
Imports Linpro

''' <summary>
''' xUnit facts that run LINPRO through the same UI helpers. FMain is started by UI.Run, dialog
''' answers are queued with UI.Reply ahead of the click, and results are read from grid cells, the
''' cp model and UI.Messages.
''' </summary>
Public Class LinproTests
    ' MAXIMIZE 3x + 5y with x <= 4, 2y <= 12, 3x + 2y <= 18: x = 2, y = 6, objective 36.
    Private Shared ReadOnly Example() As String = {"MAXIMIZE,,,", "x,y,,", "3,5,,", "1,,<=,4", ",2,<=,12", "3,2,<=,18"}
    ' MINIMIZE 2x + 3y with x + y >= 4, x + 3y >= 6: x = 3, y = 1, objective 9.
    Private Shared ReadOnly MinExample() As String = {"MINIMIZE,,,", "x,y,,", "2,3,,", "1,1,>=,4", "1,3,>=,6"}

    ''' <summary>
    ''' Casts the window UI.Import returns to FGrid so nn_dv, nn_cn and cp can be read.
    ''' </summary>
    Private Shared Function Import(ByVal main As Form, ByVal ParamArray lines() As String) As FGrid
        Return CType(UI.Import(main, lines), FGrid)
    End Function

    ''' <summary>
    ''' Imports and runs Computation, Do Optimization, whose outcome is also shown in a message box
    ''' and so lands in UI.Messages.
    ''' </summary>
    Private Shared Function Solve(ByVal main As Form, ByVal ParamArray lines() As String) As FGrid
        Dim data As FGrid = Import(main, lines)
        UI.Click(data, "Computation", "Do Optimization")
        Return data
    End Function

    ''' <summary>
    ''' Collects only top-level item texts, joined by commas; submenus are not walked.
    ''' </summary>
    Private Shared Function MenuTexts(ByVal items As Menu) As String
        Dim t As New List(Of String)
        For Each m As MenuItem In items.MenuItems
            t.Add(m.Text)
        Next
        Return String.Join(",", t)
    End Function

    <Fact>
    Public Sub Start_ShowsTheMainWindowWithItsMenus()
        UI.Run(GetType(FMain), Sub(main)
                                   Assert.Equal("LINPRO - Linear Programming Software", main.Text)
                                   ' With no data window open, the main menu holds only File,
                                   ' Windows and Help.
                                   Assert.Equal("File,Windows,Help", MenuTexts(main.Menu))
                               End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithAFile_OpensItInADataWindow_AndWithAMissingOneShowsTheMainWindowOnly()
        ' A saved file gives the second start something to open. A path that does not exist leaves
        ' the title without the bracketed name.
        Dim file As String = UI.Temp(".linpro")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(data, "File", "Save Data As")
                               End Sub)
        Assert.Equal("LINPRO - Linear Programming Software - [" & file & "]", UI.StartTitle(GetType(FMain), file, "LINPRO"))
        Assert.Equal("LINPRO - Linear Programming Software", UI.StartTitle(GetType(FMain), file & ".missing", "LINPRO"))
    End Sub

    <Fact>
    Public Sub NewDataEditor_OpensAnUnnamedWindowWithTheStarterValues()
        UI.Run(GetType(FMain), Sub(main)
                                   UI.Reply(Sub(f)
                                                ' The dialog asks for three variables, two
                                                ' constraints and MAXIMIZE. The starter values read
                                                ' back are var1 to var3, 1.99 for each coefficient,
                                                ' >= and 199.99. With m = 2 the status row is 6 + 2m
                                                ' = 10 and reads NONE before any solving.
                                                CType(f.Controls("numDV"), NumericUpDown).Value = 3
                                                CType(f.Controls("numCN"), NumericUpDown).Value = 2
                                                f.Controls("cmbObj").Text = "MAXIMIZE"
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "File", "New", "Data Editor")
                                   Dim data As FGrid = CType(main.ActiveMdiChild, FGrid)
                                   Assert.StartsWith("Unnamed_", data.Text)
                                   Assert.Equal("MAXIMIZE", UI.Cells(data, 0, 1, 0, 1))
                                   Assert.Equal("var1" & vbTab & "var2" & vbTab & "var3", UI.Cells(data, 1, 1, 1, 3))
                                   Assert.Equal("1.99" & vbTab & "1.99" & vbTab & "1.99" & vbTab & ">=" & vbTab & "199.99", UI.Cells(data, 4, 1, 4, 5))
                                   Assert.Equal("NONE", UI.Cells(data, 10, 1, 10, 1))
                               End Sub)
    End Sub

    <Fact>
    Public Sub DataImport_OpensTheFileInADataWindow_AndDoOptimizationSolvesIt()
        UI.Run(GetType(FMain), Sub(main)
                                   ' The slacks 2, 0, 0 read below are 4 - 2, 12 - 2 × 6 and 18 -
                                   ' (3 × 2 + 2 × 6). The status row adds the iteration count.
                                   Dim data As FGrid = Solve(main, Example)
                                   Assert.Equal("UNIQUE SOLUTION", UI.Messages(0))
                                   Assert.Equal("x" & vbTab & "y" & vbTab & vbTab, UI.Cells(data, 1, 1, 1, 4))
                                   Assert.Equal("1" & vbTab & vbTab & "<=" & vbTab & "4", UI.Cells(data, 3, 1, 3, 4))
                                   Assert.Equal("2" & vbTab & "6", UI.Cells(data, 7, 1, 7, 2))
                                   Assert.Equal("36", UI.Cells(data, 8, 1, 8, 1))
                                   Assert.Equal("2" & vbCrLf & "0" & vbCrLf & "0", UI.Cells(data, 9, 1, 11, 1))
                                   Assert.Equal("UNIQUE SOLUTION [3 ITER.]", UI.Cells(data, 12, 1, 12, 1))
                               End Sub)
    End Sub

    <Fact>
    Public Sub DataImport_TakesOneConstraint_AndRefusesBadFilesWithItsMessages()
        UI.Run(GetType(FMain), Sub(main)
                                   ' A single constraint is accepted, as nn_cn = 1 shows.
                                   Dim data As FGrid = Import(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", "1,1,<=,3")
                                   Assert.Equal(1, data.nn_cn)
                                   ' Five refused imports, one message each, in the order below.
                                   ' They are no constraint row, an unknown objective keyword, a
                                   ' variable named z (the message naming Z), the inequality <,
                                   ' and a constraint with no coefficients.
                                   Import(main, "MAXIMIZE,,,", "x,y,,", "1,1,,")
                                   Import(main, "BIGGEST,,,", "x,y,,", "1,1,,", "1,1,<=,3")
                                   Import(main, "MAXIMIZE,,,", "x,z,,", "1,1,,", "1,1,<=,3")
                                   Import(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", "1,1,<,3")
                                   Import(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", ",,<=,3")
                                   Assert.Equal(New String() {
                                       "Insufficient number of data rows from the import file." & vbCrLf & "Minimum requirement of rows: objective, decision variable names, objective function coefficients and, at least one constraint.",
                                       "Incorrect objective for optimization. Required: MAXIMIZE or MINIMIZE.",
                                       "Variable Z, or that starts with spv_, slv_ or afv_ is reserved.",
                                       "Invalid inequality string in CNS." & vbCrLf & "Valid strings are: <=, =<, >=, =>, =",
                                       "At least one coefficient is expected in a constraint."}, UI.Messages.ToArray())
                                   ' Only the first, valid import left a window.
                                   Assert.Single(main.MdiChildren)
                               End Sub)
    End Sub

    <Fact>
    Public Sub SaveDataAs_ThenOpen_GivesTheSameGrid_AndASecondOpenIsRefused()
        Dim file As String = UI.Temp(".linpro")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Solve(main, Example)
                                   Dim before As String = UI.Cells(data, 0, 0, 12, 4)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(data, "File", "Save Data As")
                                   Assert.Equal(file, data.Text)
                                   ' Opening the file while its window is still open is refused.
                                   ' Message 0 is the UNIQUE SOLUTION box from solving.
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   Assert.Equal("File is corrupted or is being used.", UI.Messages(1))
                                   data.Close()
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   Dim again As FGrid = CType(main.ActiveMdiChild, FGrid)
                                   ' Reopened after closing, the window keeps the file's path in
                                   ' file_name and shows the same cells, result rows included.
                                   Assert.Equal(file, again.file_name)
                                   Assert.Equal(before, UI.Cells(again, 0, 0, 12, 4))
                               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAChangedWindow_AsksToSave_AndCancelKeepsItOpen()
        Dim file As String = UI.Temp(".linpro")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(data, "File", "Save Data")
                                   ' Just saved, so closing asks nothing.
                                   data.Close()
                                   Assert.Empty(UI.Messages)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   data = CType(main.ActiveMdiChild, FGrid)
                                   UI.Edit(data, 2, 1, "4")
                                   ' Cancel on the save question keeps the changed window.
                                   UI.Reply("Cancel")
                                   data.Close()
                                   Assert.Equal("Save the data?", UI.Messages(0))
                                   Assert.Same(data, main.ActiveMdiChild)
                                   ' An edit is left open at the second objective coefficient. The
                                   ' first Yes ends it and the second saves, so both 4 and 6 are
                                   ' in the reopened file and no window remains.
                                   UI.StartEdit(data, 2, 2, "6")
                                   UI.Reply("Yes", "Yes")
                                   data.Close()
                                   Assert.Equal("Data is being edited. End Edit?", UI.Messages(1))
                                   Assert.Empty(main.MdiChildren)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   Assert.Equal("4" & vbTab & "6", UI.Cells(main.ActiveMdiChild, 2, 1, 2, 2))
                               End Sub)
    End Sub

    <Fact>
    Public Sub EditingTheGrid_NegativeRhsTurnsTheConstraint_ClearingRemovesTheVariable_BadEntriesAreRefused()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   ' A negative right-hand side turns the row over: 3x + 2y <= -18
                                   ' is stored as -3x - 2y >= 18.
                                   UI.Edit(data, 5, 4, "-18")
                                   Assert.Equal("-3" & vbTab & "-2" & vbTab & ">=" & vbTab & "18", UI.Cells(data, 5, 1, 5, 4))
                                   UI.Reply("Yes")
                                   ' Emptying x's coefficient asks first. After Yes, x leaves that
                                   ' constraint, so cp.CNS(2) keeps only y's coefficient.
                                   UI.Edit(data, 5, 1, "")
                                   Assert.Equal("Variable x will be removed from the constraint. Proceed?", UI.Messages(0))
                                   Assert.Equal(vbTab & "-2", UI.Cells(data, 5, 1, 5, 2))
                                   Assert.Equal(1, data.cp.CNS(2).CNSCF.Count)
                                   ' A bad number is refused and the editor stays open on it, so
                                   ' Escape backs out before the next edit.
                                   UI.Edit(data, 2, 1, "abc")
                                   Assert.Equal("Numeric value is expected.", UI.Messages(1))
                                   Assert.NotNull(UI.Grid(data).Editor)
                                   UI.Key(UI.Grid(data).Editor, Keys.Escape)
                                   ' Lower-case z is refused as reserved, and the message names Z.
                                   UI.Edit(data, 1, 2, "z")
                                   Assert.Equal("Variable Z, or that starts with spv_, slv_ or afv_ is reserved.", UI.Messages(2))
                                   UI.Key(UI.Grid(data).Editor, Keys.Escape)
                                   ' The objective cell changes cp.Objective but leaves the
                                   ' coefficients as entered.
                                   UI.Edit(data, 0, 1, "MINIMIZE")
                                   Assert.Equal("MINIMIZE", data.cp.Objective)
                                   Assert.Equal("3" & vbTab & "5", UI.Cells(data, 2, 1, 2, 2))
                               End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllCopyAndPaste_MoveTextThroughTheClipboard()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   ' With no selection made, the current cell is row 0, column 0,
                                   ' so only its label is copied.
                                   UI.Click(data, "Edit", "Copy Grid")
                                   Assert.Equal("Objective", Clipboard.GetText())
                                   UI.Click(data, "Edit", "Select All")
                                   Dim g As C1.Win.C1FlexGrid.C1FlexGrid = UI.Grid(data)
                                   ' Select All reaches row 12, the status row for three
                                   ' constraints, and column 4, the right-hand side column with
                                   ' two variables.
                                   Assert.Equal(12, g.RowSel)
                                   Assert.Equal(4, g.ColSel)
                                   ' The objective coefficients are copied onto the second
                                   ' constraint, which had only y. After the paste, cp.CNS(1)
                                   ' holds two coefficients and no message is shown.
                                   g.Select(2, 1, 2, 2)
                                   UI.Click(data, "Edit", "Copy Grid")
                                   Assert.Equal("3" & vbTab & "5", Clipboard.GetText())
                                   g.Select(4, 1)
                                   UI.Click(data, "Edit", "Paste Grid")
                                   Assert.Empty(UI.Messages)
                                   Assert.Equal("3" & vbTab & "5", UI.Cells(data, 4, 1, 4, 2))
                                   Assert.Equal(2, data.cp.CNS(1).CNSCF.Count)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Insert_AddsAVariableAndAConstraint()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   ' A new variable takes column 3, with objective coefficient
                                   ' 9.99 and 1.99 in each constraint. This pushes the inequality
                                   ' and right-hand side one column right, to columns 4 and 5.
                                   UI.Click(data, "Edit", "Insert", "New Decision Variable")
                                   Assert.Equal(3, data.nn_dv)
                                   Assert.Equal("9.99", UI.Cells(data, 2, 3, 2, 3))
                                   Assert.Equal("1.99" & vbTab & "<=" & vbTab & "4", UI.Cells(data, 3, 3, 3, 5))
                                   ' A new constraint goes to row 3 + 3 = 6, labelled Constraint
                                   ' [4], with the starter values.
                                   UI.Click(data, "Edit", "Insert", "New Constraint")
                                   Assert.Equal(4, data.nn_cn)
                                   Assert.Equal("Constraint [4]" & vbTab & "1.99" & vbTab & "1.99" & vbTab & "1.99" & vbTab & ">=" & vbTab & "199.99", UI.Cells(data, 6, 0, 6, 5))
                               End Sub)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheSelectedVariableAndConstraint_WithItsRefusals()
        UI.Run(GetType(FMain), Sub(main)
                                   ' Three variables and two constraints. Message trace: 0
                                   ' confirms deleting w, and 1 refuses deleting y at two
                                   ' variables. 2 refuses a delete from row 0, which is no
                                   ' constraint row. 3 confirms deleting the first constraint, and
                                   ' 4 refuses deleting the last one left.
                                   Dim data As FGrid = Import(main, "MAXIMIZE,,,,", "x,y,w,,", "3,5,1,,", "1,,1,<=,4", ",2,,<=,12")
                                   Dim g As C1.Win.C1FlexGrid.C1FlexGrid = UI.Grid(data)
                                   g.Select(1, 3)
                                   UI.Reply("Yes")
                                   UI.Click(data, "Edit", "Delete", "Decision Variable")
                                   Assert.Equal("Delete decision variable w from the project?", UI.Messages(0))
                                   Assert.Equal("x" & vbTab & "y", UI.Cells(data, 1, 1, 1, 2))
                                   g.Select(1, 2)
                                   UI.Click(data, "Edit", "Delete", "Decision Variable")
                                   Assert.Equal("Cannot perform delete when there are only 2 decision variables.", UI.Messages(1))
                                   g.Select(0, 0)
                                   UI.Click(data, "Edit", "Delete", "Constraint")
                                   Assert.Equal("Inappropriate selection of row containing the constraint.", UI.Messages(2))
                                   g.Select(3, 1)
                                   UI.Reply("Yes")
                                   UI.Click(data, "Edit", "Delete", "Constraint")
                                   Assert.Equal(1, data.nn_cn)
                                   ' The remaining constraint moves up to row 3, with its empty x
                                   ' cell.
                                   Assert.Equal(vbTab & "2" & vbTab & "<=" & vbTab & "12", UI.Cells(data, 3, 1, 3, 4))
                                   UI.Click(data, "Edit", "Delete", "Constraint")
                                   Assert.Equal("Cannot perform delete when there is only 1 constraint.", UI.Messages(4))
                               End Sub)
    End Sub

    <Fact>
    Public Sub CheckGridData_TellsWhetherTheGridIsFit()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   UI.Click(data, "Computation", "Check Grid Data")
                                   UI.Grid(data).Select(2, 1)
                                   ' Pasting x3 into an objective coefficient raises the numeric
                                   ' message at once, and the check repeats it, giving three
                                   ' messages in all.
                                   Clipboard.SetText("x3")
                                   UI.Click(data, "Edit", "Paste Grid")
                                   UI.Click(data, "Computation", "Check Grid Data")
                                   Assert.Equal(New String() {"The grid data format is OK.",
                                       "Numeric value is expected for the coefficients of objective function.",
                                       "Numeric value is expected for the coefficients of objective function."}, UI.Messages.ToArray())
                               End Sub)
    End Sub

    <Fact>
    Public Sub DoOptimization_MinimizesWithArtificials_AndTellsUnboundedInfeasibleAndAlternate()
        UI.Run(GetType(FMain), Sub(main)
                                   ' MinExample has m = 2, so the values sit at row 6 and the
                                   ' objective at row 7.
                                   Dim data As FGrid = Solve(main, MinExample)
                                   Assert.Equal("3" & vbTab & "1", UI.Cells(data, 6, 1, 6, 2))
                                   Assert.Equal("9", UI.Cells(data, 7, 1, 7, 1))
                                   ' Status rows sit at 6 + 2m. With x - y <= 1, y grows without
                                   ' limit (m = 1, row 8). x + y <= 2 and x + y >= 5 cannot both
                                   ' hold (m = 2, row 10). With x + y <= 2 parallel to the
                                   ' objective, many optima tie (row 8).
                                   Assert.Equal("UNBOUNDED SOLUTION", UI.Cells(Solve(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", "1,-1,<=,1"), 8, 1, 8, 1))
                                   Assert.Equal("INFEASIBLE SOLUTION", UI.Cells(Solve(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", "1,1,<=,2", "1,1,>=,5"), 10, 1, 10, 1))
                                   Assert.Equal("ALTERNATE SOLUTION", UI.Cells(Solve(main, "MAXIMIZE,,,", "x,y,,", "1,1,,", "1,1,<=,2"), 8, 1, 8, 1))
                                   ' Minimizing positive costs under a <= row leaves x = y = 0
                                   ' optimal from the start, reported after 1 iteration.
                                   Dim zero As FGrid = Solve(main, "MINIMIZE,,,", "x,y,,", "2,3,,", "1,1,<=,4")
                                   Assert.Equal("0" & vbTab & "0", UI.Cells(zero, 5, 1, 5, 2))
                                   Assert.Equal("UNIQUE SOLUTION [1 ITER.]", UI.Cells(zero, 8, 1, 8, 1))
                                   Assert.Equal(New String() {"UNIQUE SOLUTION", "UNBOUNDED SOLUTION", "INFEASIBLE SOLUTION", "ALTERNATE SOLUTION", "UNIQUE SOLUTION"}, UI.Messages.ToArray())
                               End Sub)
    End Sub

    <Fact>
    Public Sub ViewTableau_StepsBackAndForth_ViewsAll_AndCopies()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Solve(main, Example)
                                   UI.Click(data, "Computation", "View Tableau")
                                   Dim view As Ftest = UI.Child(Of Ftest)(main)
                                   Dim bar As ToolBar = CType(view.Controls("ToolBar1"), ToolBar)
                                   ' The ToolBar has no public click, so the protected
                                   ' OnButtonClick is invoked through reflection for the button
                                   ' with the given tool tip.
                                   Dim press As Action(Of String) = Sub(tip)
                                                                        For Each b As ToolBarButton In bar.Buttons
                                                                            If b.ToolTipText = tip Then bar.GetType().GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, New Object() {New ToolBarButtonClickEventArgs(b)})
                                                                        Next
                                                                    End Sub
                                   ' The view opens on the last step. Row 2 heads the columns, and
                                   ' row 3 is the Z row, with its value 36 in brackets.
                                   Assert.Equal("Step: 3 / 3", UI.Cells(view, 0, 0, 0, 0))
                                   Assert.Equal("Variable" & vbTab & "RHS" & vbTab & "Z" & vbTab & "x" & vbTab & "y", UI.Cells(view, 2, 0, 2, 4))
                                   Assert.Equal("Z" & vbTab & "[36]{0}", UI.Cells(view, 3, 0, 3, 1))
                                   press("Step Backward")
                                   Assert.Equal("Step: 2 / 3", UI.Cells(view, 0, 0, 0, 0))
                                   ' From step 2 one press reaches step 1, and the next stays
                                   ' there. At step 1, slack slv_1 is basic at the first
                                   ' constraint's right-hand side, 4.
                                   press("Step Backward")
                                   press("Step Backward")
                                   Assert.Equal("Step: 1 / 3", UI.Cells(view, 0, 0, 0, 0))
                                   Assert.Equal("slv_1" & vbTab & "4", UI.Cells(view, 4, 0, 4, 1))
                                   press("Step Forward")
                                   Assert.Equal("Step: 2 / 3", UI.Cells(view, 0, 0, 0, 0))
                                   press("View All")
                                   ' View All stacks the three steps at 7 rows each: 3 × 7 = 21
                                   ' rows, with step 3 starting at row 2 × 7 = 14.
                                   Assert.Equal(21, UI.Grid(view).Rows.Count)
                                   Assert.Equal("Step: 3 / 3", UI.Cells(view, 14, 0, 14, 0))
                                   ' The copy starts with step 1's label, so it follows the View
                                   ' All layout.
                                   press("Copy to Clipboard")
                                   Assert.StartsWith("Step: 1 / 3" & vbTab, Clipboard.GetText())
                               End Sub)
    End Sub

    <Fact>
    Public Sub SensitivityReport_GivesReducedCostsRangesAndShadowPrices()
        UI.Run(GetType(FMain), Sub(main)
                                   UI.Click(Solve(main, Example), "Computation", "View Sensitivity Report")
                                   Dim report As FSens = UI.Child(Of FSens)(main)
                                   ' Row 7 shadow prices times row 8 right-hand sides give back
                                   ' the objective: 0 × 4 + 1.5 × 12 + 1 × 18 = 36, and for
                                   ' MinExample 1.5 × 4 + 0.5 × 6 = 9. Row 1 shows zeros for x and
                                   ' y, both in the solution, and row 2 their objective
                                   ' coefficients.
                                   Assert.Equal("x" & vbTab & "y", UI.Cells(report, 0, 1, 0, 2))
                                   Assert.Equal("0" & vbTab & "0", UI.Cells(report, 1, 1, 1, 2))
                                   Assert.Equal("3" & vbTab & "5", UI.Cells(report, 2, 1, 2, 2))
                                   Assert.Equal("0" & vbTab & "1.5" & vbTab & "1", UI.Cells(report, 7, 1, 7, 3))
                                   Assert.Equal("4" & vbTab & "12" & vbTab & "18", UI.Cells(report, 8, 1, 8, 3))
                                   report.Close()
                                   UI.Click(Solve(main, MinExample), "Computation", "View Sensitivity Report")
                                   report = UI.Child(Of FSens)(main)
                                   Assert.Equal("1.5" & vbTab & "0.5", UI.Cells(report, 7, 1, 7, 2))
                               End Sub)
    End Sub

    <Fact>
    Public Sub PageSetupThenPrintPreview_ShowsTheGridOnPagesWithTheChosenSettings()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Solve(main, Example)
                                   Dim pages() As Image = Nothing
                                   UI.Reply(Sub(f) pages = UI.PreviewPages(f))
                                   UI.Click(data, "File", "Print Preview")
                                   ' The ink box of the first portrait page is compared with the
                                   ' one after Page Setup chose landscape, when the grid fits on a
                                   ' single page.
                                   Dim portrait As Rectangle = UI.Ink(pages(0))
                                   UI.Reply(UI.Landscape("50"))
                                   UI.Click(data, "File", "Page Setup")
                                   UI.Reply(Sub(f) pages = UI.PreviewPages(f))
                                   UI.Click(data, "File", "Print Preview")
                                   Dim landscape As Rectangle = UI.Ink(pages(0))
                                   Assert.Single(pages)
                                   Assert.True(portrait.Width > portrait.Height AndAlso landscape.Height > landscape.Width, portrait.ToString() & landscape.ToString())
                                   Assert.InRange(landscape.Top, 190, 200)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Print_SendsTheGridToThePrinter()
        Dim start As DateTime = DateTime.Now
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Solve(main, Example)
                                   ' The print dialog script clicks Print and then OK.
                                   UI.Reply(Sub(f) UI.ClickButton(f, "Print", "OK"))
                                   UI.Click(data, "File", "Print")
                               End Sub)
        Assert.NotNull(UI.PrintedPdf(start))
    End Sub

    <Fact>
    Public Sub WindowsMenu_ListsTheOpenWindows_AndExitClosesThemAskingToSave()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim first As FGrid = Import(main, Example)
                                   Dim second As FGrid = Import(main, Example)
                                   Dim windows As MenuItem = main.Menu.MenuItems(1)
                                   ' The Windows menu lists the children in opening order.
                                   Assert.True(windows.MdiList)
                                   Assert.Equal(New String() {first.Text, second.Text}, Array.ConvertAll(main.MdiChildren, Function(f) f.Text))
                                   UI.Click(main, "File", "Exit")
                                   ' Exit raises only one question text for the unsaved windows,
                                   ' closes all of them and hides the main window.
                                   Assert.Equal("Save the data?", UI.Messages.Distinct().Single())
                                   Assert.Empty(main.MdiChildren)
                                   Assert.False(main.Visible)
                               End Sub)
    End Sub

    <Fact>
    Public Sub HelpMenu_OpensTheHelpFileInTheViewerOnItsOverview()
        ' UI.HelpShown runs the application and returns the help location, which must end on the
        ' overview topic.
        Dim shown As String = UI.HelpShown(Sub() UI.Run(GetType(FMain), Sub(main) UI.Click(main, "Help", "LINPRO Help")))
        Assert.EndsWith("/LinproHelp.chm::/lp_overview.htm", shown)
    End Sub

    <Fact>
    Public Sub About_ShowsTheProgramName_AndSystemInfoSaysItIsUnavailable()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim name As String = Nothing
                                   UI.Reply(Sub(f)
                                                ' The About box shows Linpro as its name. System
                                                ' Info. answers with an unavailable message, the
                                                ' only one raised.
                                                name = f.Controls("lblName").Text
                                                UI.ClickButton(f, "System Info.")
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "Help", "About LINPRO")
                                   Assert.Equal("Linpro", name)
                                   Assert.Equal("System Information Is Unavailable At This Time", UI.Messages.Single())
                               End Sub)
    End Sub

End Class
