Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Public Class FMain
    Inherits System.Windows.Forms.Form

    '''Purpose: To provide an interface for opening an existing data file or to create a new data file.

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub mnuData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuData.Click
        Dim fopt As FOptions
        fopt = New FOptions()
        fopt.Text = "Data Editor Settings"
        fopt.ShowDialog(Me)
        If fopt.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim nn_dv As Integer = Convert.ToInt32(fopt.numDV.Value)
            Dim nn_cn As Integer = Convert.ToInt32(fopt.numCN.Value)
            Dim fg As FGrid
            fg = New FGrid()
            fg.MdiParent = Me
            fcnt_data = fcnt_data + 1
            fg.Text = "Unnamed_" & CType(fcnt_data, String)
            fg.file_name = "Unnamed_" & CType(fcnt_data, String)
            fg.nn_dv = nn_dv
            fg.nn_cn = nn_cn
            fg.obj_str = fopt.cmbObj.Text 'keeping the choice of maximize or minimize.
            fg.SetUpNewGrid()
            fg.Show()
        End If
    End Sub
    Public Sub GetProjectData(ByVal data_file As String)
        ' Gets the project data from that has been selected and displays it.
        On Error GoTo err_in_func 'If there are some error in opening the file.	
        ' 1. Gets the data from file
        Dim fs As New FileStream(data_file, FileMode.Open, FileAccess.Read)
        Dim formatter As New BinaryFormatter()
        formatter.Binder = New DataBinder()
        Dim cp As CLinpro = CType(formatter.Deserialize(fs), CLinpro)
        fs.Close() ' closes the file stream.
        ' 2. Sets up the child window
        Dim fg As FGrid
        fg = New FGrid
        fg.MdiParent = Me
        fg.Text = DirDisplyName(data_file)
        fg.file_name = data_file
        fg.cp = cp
        ' 3. Populate the grid and data variables with the loaded data and display the data.
        fg.PopulateGridAndData()
        fg.Show()
        Exit Sub
err_in_func:
        If (Not fs Is Nothing) Then fs.Close()
        If (Not fg Is Nothing) Then
            fg = Nothing
        End If
        MsgBox("Error opening the data.", MsgBoxStyle.Critical)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub


    Public Sub ReadDataFile(ByVal myfile As String, ByRef mytext() As String)
        Dim mysr As New StreamReader(myfile)
        Dim ktr As Integer = 0
        Dim tmp As String
        Dim mylines() As String
        Do
            tmp = mysr.ReadLine()
            ReDim Preserve mylines(ktr)
            mylines(ktr) = tmp
            ktr += 1
        Loop Until tmp Is Nothing
        mysr.Close()
        mytext = mylines
    End Sub

    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        'This opens the data file and then imports the CSV File into the system
        ' 1. open the data file
        ' 2. Read the information from the Excel File
        ' 3. Test the information is proper data
        '	3.1 Read the objective function,objective and put them in the cp structure
        '	3.2 Read the CNS and put them in cp structure. Set the values of OBJ_VAL and RESCODE as required.
        '	3.3 Tell the CNS grid to update itself
        On Error GoTo err_in_func
        Dim [of] As New OpenFileDialog()
        Dim cp As CLinpro
        Dim mmline() As String
        Dim msgstr As String
        Dim nn_lines As Integer
        [of].Title = "Import Excel Data"
        [of].Filter = "Data files (*.csv)|*.csv"
        [of].FilterIndex = 1
        [of].RestoreDirectory = True
        If [of].ShowDialog() = Windows.Forms.DialogResult.OK Then
            ReadDataFile([of].FileName, mmline)
            If (mmline(mmline.Length - 1) Is Nothing) Then
                nn_lines = mmline.Length - 1
            End If
            TestImportedData(mmline, nn_lines, msgstr, cp)
            If msgstr <> "" Then
                MsgBox(msgstr, MsgBoxStyle.Exclamation)
            Else
                Dim fg As FGrid
                fg = New FGrid
                fg.MdiParent = Me
                fcnt_data = fcnt_data + 1
                fg.Text = "Unnamed_" & CType(fcnt_data, String)
                fg.file_name = "Unnamed_" & CType(fcnt_data, String)
                fg.cp = cp
                fg.PopulateGridAndData()
                fg.Show()
            End If
        End If
        Exit Sub
err_in_func:
        MsgBox("File is corrupted or is being used by some other application.", MsgBoxStyle.Critical)
    End Sub
    Private Sub TestImportedData(ByVal mmline() As String, ByVal pp As Integer, ByRef msgstr As String, ByRef cp As CLinpro)
        On Error GoTo err_in_func
        Dim i, j, cols_count, noc As Integer
        Dim total_rows As Integer = pp 'contains the number of rows that is present in the imported data file
        If total_rows < 4 Then
            msgstr = "Insufficient number of data rows from the import file." & vbCrLf & "Minimum requirement of rows: objective, decision variable names, objective function coefficients and, at least one constraint."
            Exit Sub
        End If
        ' 1. Check and set up the Objective Function title and objective for Optimization
        ' 2. Check the decision variable name, and coefficients
        ' 3. Check the syntex of CNS, values of coefficients and Inequality types.
        Dim tmp As String = mmline(0)
        Dim objpart() As String = tmp.Split(","c)
        If Not (objpart(0).Trim.ToUpper = "MAXIMIZE" Or objpart(0).Trim.ToUpper = "MINIMIZE") Then
            msgstr = "Incorrect objective for optimization. Required: MAXIMIZE or MINIMIZE."
            Exit Sub
        End If
        tmp = mmline(1)
        Dim part() As String = tmp.Split(","c) 'Assumption - The names of decision variables are not blank
        Dim num_tmp As String
        Dim first_chr_num As Integer
        Dim gtmp As New C1.Win.C1FlexGrid.C1FlexGrid
        gtmp.Rows.Count = total_rows
        gtmp.Cols.Count = part.Length
        For i = 0 To total_rows - 1
            tmp = mmline(i)
            part = tmp.Split(","c)
            For j = 0 To part.Length - 1
                gtmp(i, j) = part(j)
            Next j
        Next i
        'Checking the names of desision variables
        For j = 0 To gtmp.Cols.Count - 1
            If CType(gtmp(1, j), String).Trim = "" Then
                cols_count = j
                Exit For
            End If
        Next j
        If cols_count < 2 Then
            msgstr = "Insufficient number of decision variables from the import file." & vbCrLf & "Minimum requirement: 2 decision variables. "
            Exit Sub
        End If
        For j = 0 To cols_count - 1
            num_tmp = (CType(gtmp(1, j), String).Trim).Substring(0, 1)
            first_chr_num = Asc(num_tmp)
            If Not ((first_chr_num > 64 And first_chr_num < 91) Or (first_chr_num > 96 And first_chr_num < 123)) Then
                msgstr = "Inappropriate names of decision variable found in the import file." & vbCrLf & "Requirement: Nmae should start with a character a-z or A-Z. "
                Exit Sub
            End If
            If Not IsProperVarName(CType(gtmp(1, j), String)) Then
                msgstr = "Variable Z, or that starts with spv_, slv_ or afv_ is reserved."
                Exit Sub
            End If
        Next j
        'Checking the numeric character for objective coefficients
        For j = 0 To cols_count - 1
            If Not IsNumeric(gtmp(2, j)) Then
                msgstr = "Numeric values expected for objective function coefficients."
                Exit Sub
            End If
        Next j
        ' Checking the numeric character for the RHS of constraints 
        Dim total_constr As Integer = total_rows - 3
        Dim cc As String
        Dim cc_op As String
        For i = 3 To total_rows - 1
            If Not IsNumeric(gtmp(i, gtmp.Cols.Count - 1)) Then
                msgstr = "Numeric values expected for the RHS of constraints."
                Exit Sub
            End If
            cc = CType(gtmp(i, gtmp.Cols.Count - 2), String).Trim
            cc_op = cc.Replace(" ", "")
            If Not (cc_op = ">=" Or cc_op = "=>" Or cc_op = "<=" Or cc_op = "=<" Or cc_op = "=") Then
                msgstr = "Invalid inequality string in CNS." & vbCrLf & "Valid strings are: <=, =<, >=, =>, ="
                Exit Sub
            End If
            noc = 0 ' No of coefficints
            For j = 0 To cols_count - 1
                If Not IsNumeric(gtmp(i, j)) Then
                    If Not gtmp(i, j) = "" Then
                        If CType(gtmp(i, j), String).Trim.Length > 0 Then
                            msgstr = "Numeric values expected for the coefficients in CNS."
                            Exit Sub
                        End If
                    End If
                Else
                    noc = noc + 1
                End If
            Next j
            If noc = 0 Then
                msgstr = "At least one coefficient is expected in a constraint."
                Exit Sub
            End If
        Next i
        'Populating the CP structure
        cp = New CLinpro
        cp.Objective = objpart(0).Trim
        cp.ObjVal = -9999
        cp.ResCode = "NONE"
        'Populate the Decision Variables and the coefficients in objective function.
        Dim tdv As New ColVar
        Dim tofc As New ColVar
        For j = 0 To cols_count - 1
            tdv.Add(New CVarCOR(CType(gtmp(1, j), String), -99))
            tofc.Add(New CVarCOR(CType(gtmp(1, j), String), CType(gtmp(2, j), Single)))
        Next j
        cp.DecVars = tdv
        cp.OFCoeff = tofc
        'Populate the constraints
        Dim constrs As New ColConstr
        For i = 0 To total_constr - 1
            Dim tcv As New ColVar
            For j = 0 To cols_count - 1
                If IsNumeric(gtmp(i + 3, j)) Then
                    tcv.Add(New CVarCOR(CType(gtmp(1, j), String), CType(gtmp(i + 3, j), Single)))
                End If
            Next j
            constrs.Add(New CConstr(tcv, CType(gtmp(i + 3, cols_count), String), gtmp(i + 3, cols_count + 1), -99))
        Next i
        cp.CNS = constrs
        msgstr = ""
        Exit Sub
err_in_func:
        If (Not cp Is Nothing) Then
            cp = Nothing
        End If
        msgstr = "Unexpected error in processing the imported data."
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closes all the MDI child windows before closing the main window
        Dim frm As Windows.Forms.Form
        For Each frm In Me.MdiChildren
            frm.Close()
        Next frm
        If Me.MdiChildren.Length > 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuHelpLinpro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLinpro.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, "lp_overview.htm")
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim fabt As New frmAbout()
        fabt.ShowDialog(Me)
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        'Opens an existing data file and displays the data
        'Asks an existing data file name from the user; Checks whther that file is already opened; If it returns true then gives error message and exit.
        'In case the data has not been opened previously then it is opened here
        On Error GoTo err_in_func
        Dim fo As New OpenFileDialog()
        fo.Filter = "LINPRO files (*.linpro)|*.linpro"
        fo.FilterIndex = 1
        fo.RestoreDirectory = True
        If fo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If CheckPreviousOpen(fo.FileName) Then Throw New System.Exception()
            GetProjectData(fo.FileName)
        End If
        Exit Sub
err_in_func:
        MsgBox("File is corrupted or is being used.", MsgBoxStyle.Critical)
    End Sub
    Private Function CheckPreviousOpen(ByVal file_namex As String) As Boolean

        Dim frm As Windows.Forms.Form
        Dim tfg As FGrid
        For Each frm In Me.MdiChildren
            If TypeOf (frm) Is FGrid Then
                tfg = CType(frm, FGrid)
                If tfg.file_name = file_namex Then
                    Return True
                End If
            End If
        Next frm
        Return False
    End Function

    ''' <summary>
    ''' Lets a data file build only this program's own classes and the ArrayList they keep their
    ''' items in; any other type stops the load.
    ''' </summary>
    Private Class DataBinder
        Inherits SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim t As Type = GetType(FMain).Assembly.GetType(typeName)
            If t Is Nothing And typeName = GetType(ArrayList).FullName Then t = GetType(ArrayList)
            If t Is Nothing Then Throw New SerializationException(typeName)
            Return t
        End Function
    End Class

End Class
