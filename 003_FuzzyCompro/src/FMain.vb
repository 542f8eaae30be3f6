Option Explicit On
Imports C1.Win.C1FlexGrid

''' <summary>
''' The main MDI window: it creates data-editing FGrid child windows from an imported CSV file, a
''' blank template or a saved project, and it tracks which project files are already open.
''' </summary>
Public Class FMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub mnuDataImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataImport.Click
        ' Any run-time error, including a locked or unreadable CSV inside ReadDataFile, jumps to
        ' load_error, so the user sees one generic message and no child window is created.
        On Error GoTo load_error

        Dim mFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim mmline() As String
        Dim msgstr As String
        Dim cp As CFuzzyCompro
        Dim lpp As Int32

        With mFileDialog
            .Title = "Import Excel Data"
            .Filter = "Data files (*.csv)|*.csv"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        If mFileDialog.ShowDialog = DialogResult.OK Then
            ReadDataFile(mFileDialog.FileName, mmline)
            ' ReadDataFile always stores the Nothing that ends reading as its last element, so lpp
            ' becomes the number of real lines. For example, a 6-line file gives an array of 7 and
            ' lpp = 6.
            If mmline(mmline.Length - 1) Is Nothing Then
                lpp = mmline.Length - 1
            End If

            ' TestImportedData always writes msgstr. It is empty only when the whole file
            ' validated and cp holds the built model; otherwise msgstr carries the message to
            ' show.
            TestImportedData(mmline, lpp, msgstr, cp)

            If msgstr <> "" Then
                MsgBox(msgstr, MsgBoxStyle.Exclamation)
            Else
                Dim dataimport As New FGrid()
                dataimport.MdiParent = Me
                ' fcnt_data is a running counter shared by import and template creation, so every
                ' new unsaved window gets a distinct Unnamed_N title and file_name.
                fcnt_data = fcnt_data + 1
                dataimport.Text = "Unnamed_" & CStr(fcnt_data)
                dataimport.file_name = "Unnamed_" & CStr(fcnt_data)
                dataimport.cp = cp
                dataimport.PopulateGridAndData()
                ' The imported data has no file on disk yet, so the window starts dirty.
                dataimport.IsDirty = True
                dataimport.Show()
            End If
        End If

        Exit Sub
load_error:
        MsgBox("File is corrupted or is being used by some other application.", MsgBoxStyle.Critical)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Validates the CSV lines and builds a CFuzzyCompro from them. Row 0 holds criteria names in
    ''' columns 1 onward, row 1 the weights, rows 2 to pp-2 one alternative each (name in column 0),
    ''' and row pp-1 the parameter in column 0. Only the first pp lines are read.
    ''' </summary>
    Private Sub TestImportedData(ByVal mmline() As String, ByVal pp As Int32, ByRef msgstr As String, ByRef cp As CFuzzyCompro)
        On Error GoTo unexpected_error

        Dim lp As Int32
        Dim grid1 As C1FlexGrid
        Dim pline() As String
        Dim chkstr As String
        Dim ColBase As ColBase
        Dim colct As Int32
        Dim cr_defuzz As ColDefuzz
        Dim lpY As Int32
        Dim ll_col As Int32
        Dim rowct_init As Integer

        rowct_init = pp
        ' Five rows is the least layout the indexing below works with: names, weights, two
        ' alternatives and the parameter row.
        If rowct_init < 5 Then
            msgstr = "Insufficient number of data rows from the import file." & vbCrLf & _
                    "Minimum requirement: Criteria row, Weights row, 2 Alternatives rows, Parameter row and Weighted-parameter row."
            Exit Sub
        End If

        pline = mmline(0).Split(","c)
        grid1 = New C1FlexGrid
        grid1.Rows.Count = rowct_init
        ' The grid width comes from the header line alone, so the header decides how many columns
        ' the following rows can fill.
        grid1.Cols.Count = pline.Length

        'Destructing grid cell
        For lp = 0 To rowct_init - 1
            chkstr = mmline(lp)
            pline = chkstr.Split(","c)

            For lpY = 0 To pline.Length - 1
                chkstr = pline(lpY)
                grid1.Item(lp, lpY) = chkstr
            Next
        Next

        ' ll_col becomes the last criterion column before the first empty header cell. For
        ' example, header "x,A,B,,D" gives ll_col = 2, and header "x,A,B,C" gives ll_col = 3.
        ll_col = grid1.Cols.Count - 1
        For lpY = 1 To (grid1.Cols.Count - 1)
            chkstr = CStr(grid1.Item(0, lpY))
            If grid1.Item(0, lpY) = "" Then
                ll_col = lpY - 1
                Exit For
            End If
        Next

        If ll_col < 2 Then
            msgstr = "Insufficient number of criteria names from the import file." & vbCrLf & _
            "Minimum requirement: 2 criteria. "
            Exit Sub
        End If

        For lpY = 1 To ll_col
            If grid1.Item(1, lpY) = "" Then
                msgstr = "Criteria names and weights should tally."
                Exit Sub
            End If
        Next

        For lpY = 1 To ll_col
            ' A weight is accepted if it is numeric or if CheckFuzzy returns a positive result for
            ' it as text.
            If Not (IsNumeric(grid1.Item(1, lpY)) Or CheckFuzzy(CStr(grid1.Item(1, lpY))) > 0) Then
                msgstr = "Numeric value or valid fuzzy expression is expected for weight."
                Exit Sub
            End If
        Next

        ' The last row index checked is rowct_init - 2 because the final row is the parameter row,
        ' not an alternative.
        For lp = 2 To rowct_init - 2
            If CStr(grid1.Item(lp, 0)).Trim = "" Then
                msgstr = "Inappropriate alternative names found in the import file." & vbCrLf & _
                "Requirement: Nmae should posses at least one character. "
                Exit Sub
            End If
        Next

        For lp = 2 To rowct_init - 2
            For lpY = 1 To ll_col
                If Not (IsNumeric(grid1.Item(lp, lpY)) Or CheckFuzzy(CStr(grid1.Item(lp, lpY))) > 0) Then
                    msgstr = "Numeric value or valid fuzzy expression is expected for criteria values."
                    Exit Sub
                End If
            Next
        Next

        If Not (IsNumeric(grid1.Item(rowct_init - 1, 0)) Or CheckFuzzy(CStr(grid1.Item(rowct_init - 1, 0))) > 0) Then
            msgstr = "Numeric value or valid fuzzy expression is expected for parameter-p."
            Exit Sub
        End If

        cp = New CFuzzyCompro
        '***********************************************************************************
        'Reading criteria range
        '***********************************************************************************
        For lpY = 1 To ll_col
            ' Numeric weights pass the crisp number both through NullFM and as the third CBase
            ' argument. Fuzzy text goes through GetFM and stores 0 as the crisp value. The
            ' criterion name from row 0 is the first argument in both cases.
            If IsNumeric(grid1.Item(1, lpY)) Then
                cp.CR.Add(New CBase(CStr(grid1.Item(0, lpY)), NullFM(CSng(grid1.Item(1, lpY))), CSng(grid1.Item(1, lpY)), 0))
            Else
                cp.CR.Add(New CBase(CStr(grid1.Item(0, lpY)), GetFM(CStr(grid1.Item(1, lpY))), 0, 0))
            End If
        Next

        '***********************************************************************************
        'Reading alternative matrix
        '***********************************************************************************
        For lp = 2 To rowct_init - 2
            ' A fresh ColBase is made for each alternative, so each CAL owns its own list of
            ' criterion values, in the same column order as cp.CR.
            ColBase = New ColBase
            For lpY = 1 To ll_col
                If IsNumeric(grid1.Item(lp, lpY)) Then
                    ColBase.Add(New CBase(CStr(grid1.Item(0, lpY)), NullFM(CSng(grid1.Item(lp, lpY))), CSng(grid1.Item(lp, lpY)), 0))
                Else
                    ColBase.Add(New CBase(CStr(grid1.Item(0, lpY)), GetFM(CStr(grid1.Item(lp, lpY))), 0, 0))
                End If
            Next
            cp.AL.Add(New CAL(CStr(grid1.Item(lp, 0)), ColBase))
        Next

        '***********************************************************************************
        'Filling-in the defuzz parameters 
        '***********************************************************************************
        colct = rowct_init - 3
        cr_defuzz = New ColDefuzz

        For lpY = 0 To colct - 1
            cr_defuzz.Add(New CDefuzz("-9.999 [9]", -9.999, 9, New ColFPoint))
        Next
        cp.Defuzz = cr_defuzz

        '***********************************************************************************
        'Reading the q parameter
        '***********************************************************************************
        cp.qVal = gQPar

        '***********************************************************************************
        'Reading the f parameter
        '***********************************************************************************
        If IsNumeric(grid1.Item(rowct_init - 1, 0)) Then
            cp.FPara = New CBase("xx", NullFM(CSng(grid1.Item(rowct_init - 1, 0))), CSng(grid1.Item(rowct_init - 1, 0)), 0)
        Else
            cp.FPara = New CBase("xx", GetFM(CStr(grid1.Item(rowct_init - 1, 0))), 0, 0)
        End If


        msgstr = ""
        Exit Sub
unexpected_error:
        ' Clearing cp makes sure the caller never receives a half-built model together with the
        ' error message.
        If Not cp Is Nothing Then cp = Nothing
        msgstr = "Unexpected error in processing the imported data."
        Exit Sub
    End Sub

    Private Sub mnuEditorTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditorTemplate.Click
        Dim frmOptions As New FOptions
        Dim nn_cr As Int32
        Dim nn_al As Int32
        Dim nn_pr As Int32

        ' The grid size comes from the options dialog, while the parameter count is fixed at 1.
        frmOptions.ShowDialog(Me)
        If frmOptions.DialogResult = DialogResult.OK Then
            nn_cr = CInt(frmOptions.numCR.Value)
            nn_al = CInt(frmOptions.numAL.Value)
            nn_pr = 1

            Dim dataeditor As New FGrid()

            dataeditor.nn_cr = nn_cr
            dataeditor.nn_al = nn_al
            dataeditor.nn_pr = nn_pr
            ' The sizes must be set before SetUpNewGrid, which builds the empty grid from them.
            dataeditor.SetUpNewGrid()

            dataeditor.MdiParent = Me
            fcnt_data = fcnt_data + 1
            dataeditor.Text = "Unnamed_" & CStr(fcnt_data)
            dataeditor.file_name = "Unnamed_" & CStr(fcnt_data)
            dataeditor.IsDirty = True
            dataeditor.Show()
        End If
    End Sub

    Public Sub GetProjectData(ByVal data_file As String)
        On Error GoTo load_error

        Dim fs As New System.IO.FileStream(data_file, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' DataBinder limits which types the binary stream may create. A type it rejects makes
        ' Deserialize throw, and the load ends in load_error.
        formatter.Binder = New DataBinder()
        Dim cp As CFuzzyCompro
        Dim dataeditor As FGrid

        cp = CType(formatter.Deserialize(fs), CFuzzyCompro)
        fs.Close()

        dataeditor = New FGrid()

        dataeditor.MdiParent = Me
        ' The window title comes from DirDisplyName, but file_name keeps the full path so that
        ' CheckPreviousOpen can match it exactly.
        dataeditor.Text = DirDisplyName(data_file)
        dataeditor.file_name = data_file
        dataeditor.cp = cp
        dataeditor.PopulateGridAndData()
        dataeditor.Show()

        Exit Sub
load_error:
        ' The stream is closed here too because an exception from Deserialize skips the fs.Close
        ' above.
        If Not fs Is Nothing Then fs.Close()
        If Not dataeditor Is Nothing Then dataeditor = Nothing
        MsgBox("Error opening the data.", MsgBoxStyle.Critical)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Grows mytext by one element per line read. The loop stores the final Nothing as well, so an
    ''' empty file gives a one-element array holding Nothing, and the caller then rejects it as too
    ''' few rows.
    ''' </summary>
    Public Sub ReadDataFile(ByVal myfile As String, ByRef mytext() As String)
        Dim myline As String
        Dim mR As IO.StreamReader
        Dim i As Integer
        mR = New IO.StreamReader(myfile)
        i = 0

        Do
            myline = mR.ReadLine()
            ReDim Preserve mytext(i)
            mytext(i) = myline
            i = i + 1
        Loop Until myline Is Nothing

        mR.Close()

    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim faboutfuzzycompro As New frmAbout()

        faboutfuzzycompro.ShowDialog(Me)
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        On Error GoTo load_error

        Dim mfiledialog As New System.Windows.Forms.OpenFileDialog

        With mfiledialog
            .Filter = "FCOMPRO files (*.fcompro)|*.fcompro"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        If mfiledialog.ShowDialog = DialogResult.OK Then
            ' An already-open project is refused by jumping to load_error, so the user gets the
            ' same message as for a corrupted file.
            If CheckPreviousOpen(mfiledialog.FileName) = True Then
                GoTo load_error
            End If

            Me.GetProjectData(mfiledialog.FileName)
        End If
        Exit Sub
load_error:
        MsgBox("File is corrupted or is being used.", MsgBoxStyle.Critical)
        Exit Sub
    End Sub

    Private Function CheckPreviousOpen(ByVal file_namex As String) As Boolean
        Dim frm As Form
        Dim dataeditor As FGrid

        ' The match is an exact string comparison against each FGrid child's file_name; Unnamed_N
        ' windows take part as well.
        For Each frm In Me.MdiChildren
            If TypeOf frm Is FGrid Then
                dataeditor = CType(frm, FGrid)
                If dataeditor.file_name = file_namex Then
                    CheckPreviousOpen = True
                    Exit Function
                End If
            End If
        Next
        CheckPreviousOpen = False
    End Function

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim myfrm As System.Windows.Forms.Form

        For Each myfrm In Me.MdiChildren
            ' Each child runs its own closing logic and may cancel. Any child still listed
            ' afterwards keeps the main window open.
            myfrm.Close()
        Next

        If Me.MdiChildren.Length > 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuHelpCompro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpCompro.Click
        ' The help topic is opened from the file set in HelpProvider1's HelpNamespace.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, "fcp_overview.htm")
    End Sub

    ''' <summary>
    ''' Lets a data file build only this program's own classes and the ArrayList they keep their
    ''' items in; any other type stops the load.
    ''' </summary>
    Private Class DataBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' The lookup ignores assemblyName and searches only this program's own assembly for
            ' the type name.
            Dim t As Type = GetType(FMain).Assembly.GetType(typeName)
            ' ArrayList lives outside this assembly, so it is allowed separately, and only by its
            ' exact full name.
            If t Is Nothing And typeName = GetType(ArrayList).FullName Then t = GetType(ArrayList)
            ' Throwing here stops Deserialize before any object of an unlisted type is created.
            If t Is Nothing Then Throw New System.Runtime.Serialization.SerializationException(typeName)
            Return t
        End Function
    End Class

End Class
