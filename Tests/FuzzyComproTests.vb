Imports System.IO
Imports FuzzyCompro

''' <summary>
''' xUnit facts that run FUZZY COMPRO through the UI helpers. UI.Run starts FMain and hands it to a
''' lambda. Answers for dialogs and message boxes are registered with UI.Reply before the click that
''' raises them. Outcomes are read back from grid cells, from the cp model behind a window and from
''' the texts gathered in UI.Messages.
''' </summary>
Public Class FuzzyComproTests
    ' Weights 1, 1, 1 and p 2 over A (10, 10, 10), B (5, 5, 5), C (0, 0, 0): distances 0, 0.866, 1.732.
    Private Shared ReadOnly Example() As String = {",C1,C2,C3", ",1,1,1", "A,10,10,10", "B,5,5,5", "C,0,0,0", "2"}

    ''' <summary>
    ''' Narrows what UI.Import returns to FGrid so nn_cr and the cp model can be read; calls that
    ''' expect a refused import discard the result.
    ''' </summary>
    Private Shared Function Import(ByVal main As Form, ByVal ParamArray lines() As String) As FGrid
        Return CType(UI.Import(main, lines), FGrid)
    End Function

    ''' <summary>
    ''' Imports the rows, runs Computation, Do Rank on the window that opened, and returns that
    ''' window so its result rows can be read.
    ''' </summary>
    Private Shared Function Rank(ByVal main As Form, ByVal ParamArray lines() As String) As FGrid
        Dim data As FGrid = Import(main, lines)
        UI.Click(data, "Computation", "Do Rank")
        Return data
    End Function

    ''' <summary>
    ''' Builds expected multi-row text the way UI.Cells gives it back: rows joined by CR LF, with
    ''' cells inside a row separated by tabs written by the caller.
    ''' </summary>
    Private Shared Function Lines(ByVal ParamArray cells() As String) As String
        Return String.Join(vbCrLf, cells)
    End Function

    ''' <summary>
    ''' Counts the pixels of the colour inside the control, as the screen shows them.
    ''' </summary>
    Private Shared Function Pixels(ByVal c As Control, ByVal colour As Color) As Integer
        Dim n As Integer = 0
        ' Grabs the screen rather than the control's own drawing, so the control must be shown and
        ' uncovered when this runs. The capture is as large as the control and starts at its
        ' client origin.
        Using shot As New Bitmap(c.Width, c.Height)
            Using g As Graphics = Graphics.FromImage(shot)
                g.CopyFromScreen(c.PointToScreen(Point.Empty), Point.Empty, c.Size)
            End Using
            For x As Integer = 0 To shot.Width - 1
                For y As Integer = 0 To shot.Height - 1
                    ' Exact ARGB match. Pixels blended toward the background by anti-aliasing are
                    ' not counted, so the threshold of over 100 used with it only asks for a
                    ' visible run of the pure colour.
                    If shot.GetPixel(x, y).ToArgb() = colour.ToArgb() Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    <Fact>
    Public Sub Start_ShowsTheMainWindow_AndAFileOnTheCommandLineOpensInADataWindow()
        ' The first run saves the example under a temporary name. The second start, made by
        ' UI.StartTitle with that path on the command line, then has a real file to open, and the
        ' expected title carries the path in brackets.
        Dim file As String = UI.Temp(".fcompro")
        UI.Run(GetType(FMain), Sub(main)
                                   Assert.Equal("FUZZY COMPRO - Fuzzy Compromise Programming Software", main.Text)
                                   Dim data As FGrid = Import(main, Example)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(data, "File", "Save Data As")
                               End Sub)
        Assert.Equal("FUZZY COMPRO - Fuzzy Compromise Programming Software - [" & file & "]", UI.StartTitle(GetType(FMain), file, "FUZZY COMPRO"))
    End Sub

    <Fact>
    Public Sub NewDataEditor_OpensAnUnnamedWindowWithPlaceholders()
        UI.Run(GetType(FMain), Sub(main)
                                   ' Three criteria are requested while the alternative count is
                                   ' left as the dialog offers it; the cells read below show two
                                   ' placeholder alternatives, ALT_1 and ALT_2.
                                   UI.Reply(Sub(f)
                                                CType(f.Controls("numCR"), NumericUpDown).Value = 3
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "File", "New", "Data Editor")
                                   Dim data As FGrid = CType(main.ActiveMdiChild, FGrid)
                                   Assert.StartsWith("Unnamed_", data.Text)
                                   Assert.Equal(Lines("Criteron" & vbTab & "CRT_1" & vbTab & "CRT_2" & vbTab & "CRT_3", "Weight" & vbTab & "0.99" & vbTab & "0.99" & vbTab & "0.99"), UI.Cells(data, 0, 0, 1, 3))
                                   Assert.Equal(Lines("ALT_1" & vbTab & "9999", "ALT_2" & vbTab & "9999"), UI.Cells(data, 3, 0, 4, 1))
                                   ' With two alternatives, p sits at row 4 + 2 = 6. ALT_2, the
                                   ' second alternative, has its result at row 7 + 2 + 1 = 10,
                                   ' where the placeholder result reads -9.999E+00 with rank [9].
                                   Assert.Equal("Parameter-p" & vbTab & "99", UI.Cells(data, 6, 0, 6, 1))
                                   Assert.Equal("ALT_2" & vbTab & "-9.999E+00 [9]", UI.Cells(data, 10, 0, 10, 1))
                               End Sub)
    End Sub

    <Fact>
    Public Sub DataImport_ReadsCrispAndFuzzyValues_TakesTwoCriteria_AndRefusesBadFiles()
        UI.Run(GetType(FMain), Sub(main)
                                   ' A weight and a criterion value may be fuzzy. The four-number
                                   ' f(1;0.5;1;1.5) is shown back with a fifth number 0 appended,
                                   ' while the five-number f(2;4;5;6;7) stays as typed. Row 2,
                                   ' between the weights and the alternatives, stays empty.
                                   Dim data As FGrid = Import(main, ",C1,C2", ",1,f(1;0.5;1;1.5)", "A,10,f(2;4;5;6;7)", "B,5,5", "C,0,0", "2")
                                   Assert.Equal(2, data.nn_cr)
                                   Assert.Equal(Lines("C1" & vbTab & "C2", "1" & vbTab & "f(1;0.5;1;1.5;0)", vbTab, "10" & vbTab & "f(2;4;5;6;7)"), UI.Cells(data, 0, 1, 3, 2))
                                   ' Four refused imports, each adding one message in the order
                                   ' asserted below. They are a single criterion, a missing second
                                   ' weight, a value x that is neither a number nor a fuzzy
                                   ' expression, and a p of f(9;1;2), which is not accepted.
                                   Import(main, ",C1", ",1", "A,1", "B,2", "C,3", "2")
                                   Import(main, ",C1,C2", ",1,", "A,1,1", "B,2,2", "C,3,3", "2")
                                   Import(main, ",C1,C2", ",1,1", "A,1,x", "B,2,2", "C,3,3", "2")
                                   Import(main, ",C1,C2", ",1,1", "A,1,1", "B,2,2", "C,3,3", "f(9;1;2)")
                                   Assert.Equal(New String() {
                                       "Insufficient number of criteria names from the import file." & vbCrLf & "Minimum requirement: 2 criteria. ",
                                       "Criteria names and weights should tally.",
                                       "Numeric value or valid fuzzy expression is expected for criteria values.",
                                       "Numeric value or valid fuzzy expression is expected for parameter-p."}, UI.Messages.ToArray())
                                   ' Only the first import opened a window; the refused ones leave
                                   ' no child behind.
                                   Assert.Single(main.MdiChildren)
                               End Sub)
    End Sub

    <Fact>
    Public Sub DoRank_GivesTheDistanceMetricAndRank_AndWritesTheCurvesToItsFile()
        ' Do Rank writes its curves to this file. Removing it first makes the read after UI.Run
        ' depend on what this fact's ranks wrote.
        File.Delete("c:\fcompro_output.txt")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Rank(main, Example)
                                   ' Crisp example: each result cell holds the distance in
                                   ' scientific notation with the rank in brackets. Here the
                                   ' smallest distance, A's 0, gets rank [1].
                                   Assert.Equal(Lines("A" & vbTab & "0.000E+00 [1]", "B" & vbTab & "8.660E-01 [2]", "C" & vbTab & "1.732E+00 [3]"), UI.Cells(data, 10, 0, 12, 1))
                                   ' Row 3, column 1 is A's value for C1. The edit must reach
                                   ' cp.AL(0).CRV(0).SinVal as the number 7, not only the cell
                                   ' text.
                                   UI.Edit(data, 3, 1, "7")
                                   Assert.Equal("7", UI.Cells(data, 3, 1, 3, 1))
                                   Assert.Equal(7.0F, data.cp.AL(0).CRV(0).SinVal)
                                   Dim fuzzy As FGrid = Rank(main, ",C1,C2,C3", ",f(1;0.5;1;1.5),1,1", "A,10,10,10", "B,f(2;4;5;6;7),5,5", "C,0,0,0", "2")
                                   ' With fuzzy inputs only the bracketed ranks are compared. The
                                   ' cells are split on LF, each piece is trimmed of its CR and
                                   ' spaces, and each is cut from '[' onward, so a line ending in
                                   ' " [1]" becomes "[1]".
                                   Assert.Equal(New String() {"[1]", "[2]", "[3]"}, UI.Cells(fuzzy, 10, 1, 12, 1).Split(ControlChars.Lf).Select(Function(s) s.Trim().Substring(s.Trim().IndexOf("["))).ToArray())
                                   ' Where the curve file cannot be written, the ranking is still shown.
                                   Dim here As String = Environment.CurrentDirectory
                                   Environment.CurrentDirectory = Directory.CreateDirectory(UI.Temp("")).FullName
                                   Directory.CreateDirectory("c:\fcompro_output.txt")
                                   Try
                                       Assert.Equal("B" & vbTab & "8.660E-01 [2]", UI.Cells(Rank(main, Example), 11, 0, 11, 1))
                                   Finally
                                       ' Put back in Finally so a failing assertion does not leave
                                       ' the working directory on the temporary one for later code
                                       ' in the process.
                                       Environment.CurrentDirectory = here
                                   End Try
                               End Sub)
        Dim output() As String = File.ReadAllLines("c:\fcompro_output.txt")
        Assert.Equal("Fuzzy Membership Output", output(0))
        Assert.Equal(2 + 3 * (3 + 101), output.Length)
        Assert.Equal("B", output(3 + 104))
    End Sub

    <Fact>
    Public Sub DoRank_DefuzzifiesWithTheSameQ_InANewDataEditorWindow_AndAfterOne()
        ' B's first criterion is a five-number fuzzy expression ending in 0. The same result,
        ' 7.075E-01 with rank [2], is expected whether the data was imported, typed into a new
        ' editor, ranked again after the other window ran, or saved and reopened.
        Dim q() As String = {",Cost,Quality", ",1,1", "A,10,10", "B,f(1;4;5;6;0),5", "C,0,0", "2"}
        Dim file As String = UI.Temp(".fcompro")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim imported As FGrid = Rank(main, q)
                                   Assert.Equal("B" & vbTab & "7.075E-01 [2]", UI.Cells(imported, 11, 0, 11, 1))
                                   UI.Reply(Sub(f)
                                                CType(f.Controls("numCR"), NumericUpDown).Value = 2
                                                CType(f.Controls("numAL"), NumericUpDown).Value = 3
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "File", "New", "Data Editor")
                                   Dim typed As FGrid = CType(main.ActiveMdiChild, FGrid)
                                   ' Copies q into the typed window. r = 1, the weights, goes to
                                   ' row 1 from column 1, skipping the empty label. r = 2 to 4,
                                   ' the alternatives, go to rows 3 to 5 from column 0 with their
                                   ' names; for example, r = 3 puts B, f(1;4;5;6;0) and 5 in row
                                   ' 4. Criterion names are not typed, so the new window keeps its
                                   ' own.
                                   For r As Integer = 1 To 4
                                       Dim cells() As String = q(r).Split(","c)
                                       For c As Integer = If(r = 1, 1, 0) To 2
                                           UI.Edit(typed, If(r = 1, 1, r + 1), c, cells(c))
                                       Next
                                   Next
                                   ' p is row 4 + 3 = 7 for three alternatives.
                                   UI.Edit(typed, 7, 1, "2")
                                   UI.Click(typed, "Computation", "Do Rank")
                                   Assert.Equal("B" & vbTab & "7.075E-01 [2]", UI.Cells(typed, 11, 0, 11, 1))
                                   ' Ranking the first window again after the typed one checks
                                   ' that nothing left by the other window's computation changes
                                   ' its result.
                                   imported.Activate()
                                   UI.Click(imported, "Computation", "Do Rank")
                                   Assert.Equal("B" & vbTab & "7.075E-01 [2]", UI.Cells(imported, 11, 0, 11, 1))
                                   ' Saves the typed window to the temporary file and opens it in
                                   ' a fresh window, which must rank to the same value.
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(typed, "File", "Save Data As")
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   UI.Click(main.ActiveMdiChild, "Computation", "Do Rank")
                                   Assert.Equal("B" & vbTab & "7.075E-01 [2]", UI.Cells(main.ActiveMdiChild, 11, 0, 11, 1))
                               End Sub)
    End Sub

    <Fact>
    Public Sub SaveAndOpen_GiveTheSameGrid_AndClosingAChangedWindowAsksToSave()
        Dim file As String = UI.Temp(".fcompro")
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Rank(main, Example)
                                   ' The snapshot includes the result rows, so reopening must
                                   ' bring back the computed results as well as the input.
                                   Dim before As String = UI.Cells(data, 0, 0, 12, 3)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(data, "File", "Save Data")
                                   Assert.Equal(file, data.Text)
                                   ' Just saved and unchanged, so closing asks nothing.
                                   data.Close()
                                   Assert.Empty(UI.Messages)
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   data = CType(main.ActiveMdiChild, FGrid)
                                   Assert.Equal(before, UI.Cells(data, 0, 0, 12, 3))
                                   ' A second Open of a file already shown in a window is refused
                                   ' with the message checked below.
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   Assert.Equal("File is corrupted or is being used.", UI.Messages(0))
                                   UI.Edit(data, 3, 0, "Alpha")
                                   ' Cancel on the save question keeps the changed window open and
                                   ' active.
                                   UI.Reply("Cancel")
                                   data.Close()
                                   Assert.Equal("Save the data?", UI.Messages(1))
                                   Assert.Same(data, main.ActiveMdiChild)
                                   ' An edit is left in progress. The first Yes answers the End
                                   ' Edit question and the second the save question, and the
                                   ' reopened file holds both Alpha and the uncommitted Beta.
                                   UI.StartEdit(data, 4, 0, "Beta")
                                   UI.Reply("Yes", "Yes")
                                   data.Close()
                                   Assert.Equal("Data is being edited. End Edit?", UI.Messages(2))
                                   UI.Reply(UI.FileName(file))
                                   UI.Click(main, "File", "Open")
                                   Assert.Equal(Lines("Alpha", "Beta"), UI.Cells(main.ActiveMdiChild, 3, 0, 4, 0))
                               End Sub)
    End Sub

    <Fact>
    Public Sub EditingNames_RenamesTheAlternativeInTheResultRowsToo()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   ' Row 5 is the third alternative's name. Its result row, 7 + 3
                                   ' + 2 = 12, and cp.AL(2).ALName follow the edit. Renaming row
                                   ' 0, column 2 reaches cp.CR(1) without any message.
                                   UI.Edit(data, 5, 0, "Gamma")
                                   UI.Edit(data, 0, 2, "Cost")
                                   Assert.Empty(UI.Messages)
                                   Assert.Equal("Gamma", data.cp.AL(2).ALName)
                                   Assert.Equal("Gamma", UI.Cells(data, 12, 0, 12, 0))
                                   Assert.Equal("Cost", data.cp.CR(1).StrVal)
                               End Sub)
    End Sub

    <Fact>
    Public Sub DataEditorDialog_WritesACrispOrFuzzyValueBack_AndDrawsTheMembershipFunction()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   Dim drawn As Integer
                                   ' Dialog script: choose fuzzy, pick membership entry 0, fill
                                   ' its three parameters in the dialog's grid and draw. The blue
                                   ' pixels are counted while the dialog is still on screen,
                                   ' before OK.
                                   UI.Reply(Sub(f)
                                                CType(f.Controls("rbFuzzy"), RadioButton).Checked = True
                                                CType(f.Controls("cmbMemFun"), ComboBox).SelectedIndex = 0
                                                UI.Edit(f, 0, 1, "0.5")
                                                UI.Edit(f, 1, 1, "1")
                                                UI.Edit(f, 2, 1, "1.5")
                                                UI.ClickButton(f, "Display Fuzzy Data")
                                                drawn = Pixels(f.Controls("pic"), Color.Blue)
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   ' Cell 1,1 is C1's weight. F2 starts editing, and the cell
                                   ' button opens the dialog scripted above.
                                   UI.Grid(data).Select(1, 1)
                                   UI.Key(UI.Grid(data), Keys.F2)
                                   UI.ClickCellButton(data)
                                   Assert.True(drawn > 100, "membership line drawn: " & drawn)
                                   Assert.Equal("f(1;0.5;1;1.5;0)", UI.Cells(data, 1, 1, 1, 1))
                                   ' Membership entry 0 is stored as FIndex 1, the same 1 that
                                   ' leads the f(...) text, followed by the three typed parameters
                                   ' and an appended 0.
                                   Assert.Equal(1, data.cp.CR(0).MemVal.FIndex)
                                   Dim reset As String = Nothing
                                   ' Reset is pressed and the combo text read to see it return to
                                   ' TriMF. The crisp choice and 7 are then entered again before
                                   ' OK, so the cell becomes 7 and the model's SinVal the number
                                   ' 7.
                                   UI.Reply(Sub(f)
                                                CType(f.Controls("rbCrisp"), RadioButton).Checked = True
                                                f.Controls("txtCrisp").Text = "7"
                                                UI.ClickButton(f, "Reset")
                                                reset = CType(f.Controls("cmbMemFun"), ComboBox).Text
                                                CType(f.Controls("rbCrisp"), RadioButton).Checked = True
                                                f.Controls("txtCrisp").Text = "7"
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Key(UI.Grid(data), Keys.F2)
                                   UI.ClickCellButton(data)
                                   Assert.Equal("TriMF", reset)
                                   Assert.Equal("7", UI.Cells(data, 1, 1, 1, 1))
                                   Assert.Equal(7.0F, data.cp.CR(0).SinVal)
                                   ' Row 3, column 1 is A's C1 value, here set to -5. If OK leaves
                                   ' the dialog open, a question is pending; answering Yes and
                                   ' closing lets the fact go on. Either way the cell must end as
                                   ' -5.
                                   UI.Reply(Sub(f)
                                                f.Controls("txtCrisp").Text = "-5"
                                                UI.ClickButton(f, "OK")
                                                If f.DialogResult = DialogResult.None Then UI.Reply("Yes") : f.Close()
                                            End Sub)
                                   UI.Grid(data).Select(3, 1)
                                   UI.Key(UI.Grid(data), Keys.F2)
                                   UI.ClickCellButton(data)
                                   Assert.Equal("-5", UI.Cells(data, 3, 1, 3, 1))
                               End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllCopyAndPaste_MoveTextThroughTheClipboard()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   UI.Click(data, "Edit", "Select All")
                                   ' Select All reaches row 12, the last result row of the
                                   ' three-alternative layout.
                                   Assert.Equal(12, UI.Grid(data).RowSel)
                                   ' A's three values are copied onto C's row. The paste must
                                   ' update cp.AL(2) as well as the cells, and the check afterward
                                   ' must raise the only message.
                                   UI.Grid(data).Select(3, 1, 3, 3)
                                   UI.Click(data, "Edit", "Copy Grid")
                                   UI.Grid(data).Select(5, 1)
                                   UI.Click(data, "Edit", "Paste Grid")
                                   UI.Click(data, "Computation", "Check Grid Data")
                                   Assert.Equal("The grid data format is OK.", UI.Messages.Single())
                                   Assert.Equal("10" & vbTab & "10" & vbTab & "10", UI.Cells(data, 5, 1, 5, 3))
                                   Assert.Equal(10.0F, data.cp.AL(2).CRV(2).SinVal)
                               End Sub)
    End Sub

    <Fact>
    Public Sub InsertAndDelete_AddAndRemoveCriteriaAndAlternatives_WithTheirRefusals()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, ",C1,C2", ",1,1", "A,1,1", "B,2,2", "2")
                                   ' Starts with the minimum of two criteria and two alternatives.
                                   ' The edit left open at row 3 is kept when a criterion is
                                   ' inserted.
                                   UI.StartEdit(data, 3, 1, "4")
                                   UI.Click(data, "Edit", "Insert", "New Criterion")
                                   Assert.Equal("4", UI.Cells(data, 3, 1, 3, 1))
                                   UI.Click(data, "Edit", "Insert", "New Alternative")
                                   Assert.Equal(3, data.nn_cr)
                                   Assert.Equal(3, data.nn_al)
                                   Assert.StartsWith("NewALT_", UI.Cells(data, 5, 0, 5, 0))
                                   ' Message trace: 0 confirms deleting criterion column 3, and 1
                                   ' refuses column 2 at two criteria. 2 confirms deleting the new
                                   ' alternative at row 5. 3 refuses the second delete, because
                                   ' row 5 holds no alternative once only two remain, at rows 3
                                   ' and 4.
                                   UI.Grid(data).Select(0, 3)
                                   UI.Reply("Yes")
                                   UI.Click(data, "Edit", "Delete", "Criterion")
                                   UI.Grid(data).Select(0, 2)
                                   UI.Click(data, "Edit", "Delete", "Criterion")
                                   UI.Grid(data).Select(5, 1)
                                   UI.Reply("Yes")
                                   UI.Click(data, "Edit", "Delete", "Alternative")
                                   UI.Click(data, "Edit", "Delete", "Alternative")
                                   Assert.Equal(2, data.nn_cr)
                                   Assert.Equal(2, data.nn_al)
                                   Assert.Equal(New String() {"Cannot perform delete when there are only 2 criteria.", "Inappropriate selection of row containing the alternative."}, {UI.Messages(1), UI.Messages(3)})
                               End Sub)
    End Sub

    <Fact>
    Public Sub CheckGridData_AndNormalizeWeights()
        UI.Run(GetType(FMain), Sub(main)
                                   ' Weights 2, 3 and 5 sum to 10, so the check passes but
                                   ' normalizing offers 0.2, 0.3 and 0.5, and a second normalize
                                   ' finds them already normal. A fuzzy weight blocks normalizing.
                                   ' -1 brings the weight message twice, once on entry and once
                                   ' from the check.
                                   Dim data As FGrid = Import(main, ",C1,C2,C3", ",2,3,5", "A,10,10,10", "B,5,5,5", "C,0,0,0", "2")
                                   UI.Click(data, "Computation", "Check Grid Data")
                                   UI.Reply("Yes")
                                   UI.Click(data, "Computation", "Normalize Weights")
                                   Assert.Equal("0.2" & vbTab & "0.3" & vbTab & "0.5", UI.Cells(data, 1, 1, 1, 3))
                                   UI.Click(data, "Computation", "Normalize Weights")
                                   UI.Edit(data, 1, 1, "f(1;0.1;0.2;0.3)")
                                   UI.Click(data, "Computation", "Normalize Weights")
                                   UI.Edit(data, 1, 1, "-1")
                                   UI.Click(data, "Computation", "Check Grid Data")
                                   Assert.Equal(New String() {"The grid data format is OK.", "Weights are not normal. Normalize them?", "Weights are normal.",
                                       "Not all the weights are numeric values. Not possible to normalize.",
                                       "Non-negative value is expected for weight.", "Non-negative value is expected for weight."}, UI.Messages.ToArray())
                               End Sub)
    End Sub

    <Fact>
    Public Sub ViewFuzzyResults_PlotsTheDistanceMetricOfTheAlternativeChosen()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, ",C1,C2,C3", ",f(1;0.5;1;1.5),1,1", "A,10,10,10", "B,f(2;4;5;6;7),5,5", "C,0,0,0", "2")
                                   ' Before Do Rank no curves exist, and the view is refused with
                                   ' a message.
                                   UI.Click(data, "Computation", "View Fuzzy Results")
                                   Assert.Equal("Fuzzyfied Distance Metrics are not available within the active computation.", UI.Messages(0))
                                   UI.Click(data, "Computation", "Do Rank")
                                   UI.Click(data, "Computation", "View Fuzzy Results")
                                   Dim view As FViewDM = UI.Child(Of FViewDM)(main)
                                   Dim pick As ComboBox = CType(view.Controls("cmbAL"), ComboBox)
                                   Assert.Equal("A", pick.Text)
                                   ' Setting SelectedIndex from code does not raise
                                   ' SelectionChangeCommitted, so the protected raiser is invoked
                                   ' through reflection to act as a user's choice. Refresh then
                                   ' paints at once so the pixels can be counted.
                                   pick.SelectedIndex = 1
                                   pick.GetType().GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pick, New Object() {EventArgs.Empty})
                                   view.Controls("pic").Refresh()
                                   Dim curve As ColFPoint = data.cp.Defuzz(1).DM
                                   ' B's curve has at least 101 points, with distance rising from
                                   ' the first point to the middle one to the last.
                                   Assert.True(curve(0).xx < curve(50).xx AndAlso curve(50).xx < curve(100).xx, curve(0).xx & " " & curve(50).xx & " " & curve(100).xx)
                                   Assert.True(Pixels(view.Controls("pic"), Color.Blue) > 100)
                                   ' After closing, View Fuzzy Results must bring up a different
                                   ' FViewDM.
                                   view.Close()
                                   UI.Click(data, "Computation", "View Fuzzy Results")
                                   Assert.NotSame(view, UI.Child(Of FViewDM)(main))
                               End Sub)
    End Sub

    <Fact>
    Public Sub PrintPreview_ShowsALongGridOverSeveralPages()
        Dim rows As New List(Of String)(Example)
        ' Each new row is inserted at index 2, just after the weights, so the rows end up Alt60
        ' down to Alt1 ahead of A, giving 63 alternatives.
        For i As Integer = 1 To 60
            rows.Insert(2, "Alt" & i & ",1,2,3")
        Next
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, rows.ToArray())
                                   Dim pages() As Image = Nothing
                                   UI.Reply(Sub(f) pages = UI.PreviewPages(f))
                                   UI.Click(data, "File", "Print Preview")
                                   ' Three preview pages, with the last only partly filled, so its
                                   ' inked height is smaller than that of the full second page.
                                   Assert.Equal(3, pages.Length)
                                   Assert.True(UI.Ink(pages(2)).Height < UI.Ink(pages(1)).Height)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Print_AsksForThePageSetup_ThenSendsTheGridToThePrinter()
        ' The start time lets UI.PrintedPdf find the PDF produced after it.
        Dim start As DateTime = DateTime.Now
        UI.Run(GetType(FMain), Sub(main)
                                   Dim data As FGrid = Import(main, Example)
                                   ' The page setup asked for on Print is answered with landscape.
                                   UI.Reply(UI.Landscape("10"))
                                   UI.Click(data, "File", "Print")
                               End Sub)
        ' Code page 28591, ISO-8859-1, maps each byte to one character, so the regular expression
        ' can read the raw PDF. MediaBox lists the lower-left then the upper-right corner. Numbers
        ' 3 and 4 are the upper-right x and y, so with a 0 0 origin a larger x than y means
        ' landscape.
        Dim box() As String = Text.RegularExpressions.Regex.Match(File.ReadAllText(UI.PrintedPdf(start), Text.Encoding.GetEncoding(28591)), "MediaBox \[([^\]]*)\]").Groups(1).Value.Split(" "c)
        Assert.True(CDbl(box(2)) > CDbl(box(3)), "landscape page")
    End Sub

    <Fact>
    Public Sub HelpMenu_OpensTheHelpFileInTheViewerOnItsOverview()
        ' UI.HelpShown runs the whole application and returns what the help viewer was asked to
        ' show. The menu must open the help file on its overview topic.
        Dim shown As String = UI.HelpShown(Sub() UI.Run(GetType(FMain), Sub(main) UI.Click(main, "Help", "FUZZY COMPRO Help")))
        Assert.EndsWith("/FuzzyComproHelp.chm::/fcp_overview.htm", shown)
    End Sub

    <Fact>
    Public Sub WindowsMenuExitAndAbout()
        UI.Run(GetType(FMain), Sub(main)
                                   Dim name As String = Nothing
                                   UI.Reply(Sub(f)
                                                name = f.Text
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "Help", "About FUZZY COMPRO")
                                   ' Only the dialog's caption is checked, and it reads About
                                   ' Linpro.
                                   Assert.Equal("About Linpro", name)
                                   Dim first As FGrid = Import(main, Example)
                                   Dim second As FGrid = Import(main, Example)
                                   ' The second top-level menu has MdiList set, so it lists the
                                   ' child windows, which are checked in opening order.
                                   Assert.True(main.Menu.MenuItems(1).MdiList)
                                   Assert.Equal(New String() {first.Text, second.Text}, Array.ConvertAll(main.MdiChildren, Function(f) f.Text))
                                   UI.Click(main, "File", "Exit")
                                   ' Both windows were imported and never saved. Every prompt
                                   ' raised during Exit has this same text, and all children
                                   ' close.
                                   Assert.Equal("Save the data?", UI.Messages.Distinct().Single())
                                   Assert.Empty(main.MdiChildren)
                               End Sub)
    End Sub

End Class
