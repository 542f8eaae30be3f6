Imports System.Reflection
Imports System.Runtime.ExceptionServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a program as a user does: starts it through its own Sub Main, runs a test's steps in its
''' message loop once the main window shows, and answers the message boxes and dialogs that open
''' meanwhile. The steps end by closing the main window, answering "No" to each "Save the data?".
''' </summary>
Public Module UI
    ''' <summary>
    ''' The text of every message box shown during the run, in order.
    ''' </summary>
    Public Messages As New List(Of String)
    Private replies As New Queue(Of Object)
    Private handled As New List(Of Form)
    Private WithEvents clock As Timer
    Private steps As Action(Of Form)
    Private mainType As Type
    Private mainForm As Form
    Private failure As Exception
    Private deadline As DateTime

    Public Sub Run(ByVal program As Type, ByVal testSteps As Action(Of Form))
        Messages.Clear() : replies.Clear() : handled.Clear()
        steps = testSteps : mainType = program : mainForm = Nothing : failure = Nothing
        deadline = DateTime.Now.AddSeconds(40)
        clock = New Timer()
        clock.Interval = 50
        clock.Start()
        program.Assembly.EntryPoint.Invoke(Nothing, Nothing)
        clock.Stop()
        clock.Dispose()
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Starts the program's .exe under Mono with one argument, as a user does, and returns the title
    ''' of its window whose title starts with prefix, as the display shows it once it has settled.
    ''' </summary>
    Public Function StartTitle(ByVal program As Type, ByVal argument As String, ByVal prefix As String) As String
        Dim q As String = ControlChars.Quote
        Dim before As String = XWinInfo("-root -tree")
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", q & New Uri(program.Assembly.CodeBase).LocalPath & q & " " & q & argument & q) With {.UseShellExecute = False})
        Try
            Dim title As String = Nothing
            For i As Integer = 1 To 50
                Threading.Thread.Sleep(If(title Is Nothing, 300, 1500))
                For Each line As String In XWinInfo("-root -tree").Split(ControlChars.Lf)
                    Dim at As Integer = line.IndexOf(q & prefix)
                    If at >= 0 AndAlso Not before.Contains(line.Trim().Split(" "c)(0) & " ") Then
                        If title IsNot Nothing Then Return line.Substring(at + 1, line.IndexOf(q, at + 1) - at - 1)
                        title = prefix
                    End If
                Next
            Next
            Return title
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Function

    Private Function XWinInfo(ByVal args As String) As String
        Dim info As Process = Process.Start(New ProcessStartInfo("xwininfo", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return info.StandardOutput.ReadToEnd()
    End Function

    ''' <summary>
    ''' Queues the answers to the next windows that open, in order: the text of the button to click,
    ''' or an action on the window. A window with no answer queued gets "No", "Cancel" or "OK", or
    ''' once a step has failed "Yes", "Cancel" or "OK", so that the windows close.
    ''' </summary>
    Public Sub Reply(ByVal ParamArray answers() As Object)
        For Each a As Object In answers
            replies.Enqueue(a)
        Next
    End Sub

    ''' <summary>
    ''' An answer for a file dialog: types the path as the file name and confirms.
    ''' </summary>
    Public Function FileName(ByVal path As String) As Action(Of Form)
        Return Sub(f As Form)
                   For Each c As Control In AllControls(f)
                       If TypeOf c Is ComboBox AndAlso c.Visible AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = path
                   Next
                   ClickButton(f, "Open", "Save")
               End Sub
    End Function

    ''' <summary>
    ''' Clicks the menu item at the path of texts, as in Click(data, "Computation", "Do Rank").
    ''' </summary>
    Public Sub Click(ByVal f As Form, ByVal ParamArray path() As String)
        Dim items As Menu = f.Menu
        For Each text As String In path
            Dim found As MenuItem = Nothing
            For Each m As MenuItem In items.MenuItems
                If m.Text = text Then found = m
            Next
            If found Is Nothing Then Throw New ArgumentException("no menu item " & text)
            items = found
        Next
        CType(items, MenuItem).PerformClick()
    End Sub

    ''' <summary>
    ''' The first grid on the form.
    ''' </summary>
    Public Function Grid(ByVal f As Control) As C1.Win.C1FlexGrid.C1FlexGrid
        For Each c As Control In AllControls(f)
            If TypeOf c Is C1.Win.C1FlexGrid.C1FlexGrid Then Return CType(c, C1.Win.C1FlexGrid.C1FlexGrid)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The grid's cells from row r, column c on, as text: a tab between cells, a line per row.
    ''' </summary>
    Public Function Cells(ByVal f As Control, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As String
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Grid(f)
        g.Select(r1, c1, r2, c2, False)
        Return g.Clip
    End Function

    ''' <summary>
    ''' Presses a key on the control, as its keyboard handling receives it.
    ''' </summary>
    Public Sub Key(ByVal c As Control, ByVal k As Keys)
        c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
    End Sub

    ''' <summary>
    ''' Edits a grid cell as the user does: F2 on the cell, the text typed, Enter.
    ''' </summary>
    Public Sub Edit(ByVal f As Control, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        StartEdit(f, row, col, text)
        Key(Grid(f).Editor, Keys.Enter)
    End Sub

    ''' <summary>
    ''' F2 on the cell and the text typed, with the edit left open.
    ''' </summary>
    Public Sub StartEdit(ByVal f As Control, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Grid(f)
        g.Select(row, col)
        Key(g, Keys.F2)
        g.Editor.Text = text
    End Sub

    ''' <summary>
    ''' Clicks the "..." button of the cell being edited.
    ''' </summary>
    Public Sub ClickCellButton(ByVal f As Control)
        For Each c As Control In Grid(f).Controls
            If TypeOf c Is Button Then c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
        Next
    End Sub

    ''' <summary>
    ''' The pages that a print preview dialog shows, once it has made them; the dialog is closed.
    ''' </summary>
    Public Function PreviewPages(ByVal dialog As Form) As Image()
        Dim preview As PrintPreviewControl = AllControls(dialog).OfType(Of PrintPreviewControl)().First()
        Dim field As FieldInfo = GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance)
        For i As Integer = 1 To 100
            Application.DoEvents()
            Dim infos As Drawing.Printing.PreviewPageInfo() = CType(field.GetValue(preview), Drawing.Printing.PreviewPageInfo())
            If infos IsNot Nothing Then
                Dim pages() As Image = Array.ConvertAll(infos, Function(p) CType(New Bitmap(p.Image), Image))
                dialog.Close()
                Return pages
            End If
            Threading.Thread.Sleep(100)
        Next
        dialog.Close()
        Return New Image() {}
    End Function

    ''' <summary>
    ''' The rectangle that the dark pixels of a page take: the printed text and lines.
    ''' </summary>
    Public Function Ink(ByVal page As Image) As Rectangle
        Dim box As Rectangle = Rectangle.Empty
        Using bmp As New Bitmap(page)
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    If bmp.GetPixel(x, y).GetBrightness() < 0.4 Then box = If(box.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(box, New Rectangle(x, y, 1, 1)))
                Next
            Next
        End Using
        Return box
    End Function

    ''' <summary>
    ''' Waits for the virtual PDF printer (CUPS-PDF) to write a whole file after the time given.
    ''' </summary>
    Public Function PrintedPdf(ByVal after As DateTime) As String
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        For i As Integer = 1 To 100
            If IO.Directory.Exists(folder) Then
                For Each pdf As String In IO.Directory.GetFiles(folder, "*.pdf")
                    If IO.File.GetLastWriteTime(pdf) > after AndAlso IO.File.ReadAllText(pdf).TrimEnd().EndsWith("%%EOF") Then Return pdf
                Next
            End If
            Threading.Thread.Sleep(200)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' An answer for the page setup dialog: landscape pages with the left margin given, in the
    ''' dialog's millimetres.
    ''' </summary>
    Public Function Landscape(ByVal leftMargin As String) As Action(Of Form)
        Return Sub(f As Form)
                   For Each c As Control In AllControls(f)
                       If TypeOf c Is RadioButton AndAlso c.Text.Replace("&", "") = "Landscape" Then CType(c, RadioButton).Checked = True
                   Next
                   AllControls(f).OfType(Of TextBox)().OrderBy(Function(t) t.Top * 1000 + t.Left).First().Text = leftMargin
                   ClickButton(f, "OK")
               End Sub
    End Function

    ''' <summary>
    ''' Runs the steps with a help viewer that notes what it is asked to show (MONO_HELP_VIEWER),
    ''' and returns that argument.
    ''' </summary>
    Public Function HelpShown(ByVal steps As Action) As String
        Dim viewer As String = Temp(".sh")
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > " & viewer & ".txt" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            steps()
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        End Try
        For i As Integer = 1 To 50
            If IO.File.Exists(viewer & ".txt") Then Return IO.File.ReadAllText(viewer & ".txt").Trim()
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' File > New > Data Import of a .csv file of these lines; returns the active data window.
    ''' </summary>
    Public Function Import(ByVal main As Form, ByVal lines() As String) As Form
        Dim csv As String = Temp(".csv")
        IO.File.WriteAllLines(csv, lines)
        Reply(FileName(csv))
        Click(main, "File", "New", "Data Import")
        Return main.ActiveMdiChild
    End Function

    Public Function Temp(ByVal ext As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    Public Function Child(Of T As Form)(ByVal main As Form) As T
        For Each f As Form In main.MdiChildren
            If TypeOf f Is T Then Return CType(f, T)
        Next
        Return Nothing
    End Function

    Public Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(AllControls(c))
        Next
        Return all
    End Function

    ''' <summary>
    ''' Clicks the first of the buttons named that the window holds.
    ''' </summary>
    Public Sub ClickButton(ByVal f As Control, ByVal ParamArray texts() As String)
        For Each text As String In texts
            For Each c As Control In AllControls(f)
                If TypeOf c Is Button AndAlso c.Visible AndAlso c.Text.Replace("&", "") = text Then
                    CType(c, Button).PerformClick()
                    Exit Sub
                End If
            Next
        Next
        Throw New InvalidOperationException("no button " & String.Join("/", texts) & " on " & f.Text)
    End Sub

    Private Sub clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles clock.Tick
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
            open.Add(f)
        Next
        For Each f As Form In open
            If f.GetType() Is mainType Then
                If mainForm Is Nothing AndAlso f.Visible Then
                    mainForm = f
                    f.BeginInvoke(New MethodInvoker(AddressOf RunSteps))
                End If
            ElseIf f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f) Then
                handled.Add(f)
                Dim answer As Object = If(replies.Count > 0, replies.Dequeue(), Nothing)
                Dim target As Form = f
                f.BeginInvoke(New MethodInvoker(Sub() Respond(target, answer)))
            End If
        Next
        If DateTime.Now > deadline AndAlso failure Is Nothing Then
            failure = New TimeoutException("the steps did not end; open: " & String.Join(", ", open.ConvertAll(Function(f) f.Text)))
            For Each f As Form In open
                f.Close()
            Next
        End If
    End Sub

    Private Sub Respond(ByVal f As Form, ByVal answer As Object)
        Try
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(f)))
            If TypeOf answer Is [Delegate] Then
                CType(answer, [Delegate]).DynamicInvoke(f)
            ElseIf answer IsNot Nothing Then
                ClickButton(f, CStr(answer))
            ElseIf failure Is Nothing Then
                ClickButton(f, "No", "Cancel", "OK")
            Else
                ClickButton(f, "Yes", "Cancel", "OK")
            End If
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
            If f.Visible Then f.Close()
        End Try
    End Sub

    Private Sub RunSteps()
        Try
            steps(mainForm)
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
        End Try
        mainForm.Close()
    End Sub
End Module
