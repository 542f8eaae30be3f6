Option Explicit On 

Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports C1.Win.C1FlexGrid

Partial Public Class FGrid
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Count of &lt;= constraints (slv_ columns), set in PopulateInitialTable; bounds the
    ''' pivot-column search.
    ''' </summary>
    Public nn_slv As Integer

    Dim nr1 As C1.Win.C1FlexGrid.CellRange 'obj coeff names
    Dim nr2 As C1.Win.C1FlexGrid.CellRange 'dv coeff in constr
    Dim nr3 As C1.Win.C1FlexGrid.CellRange 'constr rhs
    Dim anr As C1.Win.C1FlexGrid.CellRange 'Decision variable names
    Dim cb1 As C1.Win.C1FlexGrid.CellRange 'Obj
    Dim cb2 As C1.Win.C1FlexGrid.CellRange 'bl,bu,bf,es
    Dim rs1 As C1.Win.C1FlexGrid.CellRange 'results dv
    Dim rs2 As C1.Win.C1FlexGrid.CellRange 'results cnstr and termn cd

    Public cp As CLinpro
    ''' <summary>
    ''' Gate for GridToObject: cp is rebuilt from the grid only when this is True.
    ''' </summary>
    Dim IsGridChanged As Boolean
    Public nn_dv As Integer
    Public nn_cn As Integer
    ''' <summary>
    ''' Count of &gt;= constraints (spv_ columns), set in PopulateInitialTable.
    ''' </summary>
    Public nn_spv As Integer
    Public obj_str As String
    Private nr2_val As Object
    Private grd_sp As Boolean 'when the spc key is pressed.
    ''' <summary>
    ''' Set in grd_ValidateEdit when a blank coefficient cell stays blank; consumed and cleared in
    ''' grd_AfterEdit.
    ''' </summary>
    Private empty_str As Boolean

    Public IsDirty As Boolean = False

    Public file_name As String
    ''' <summary>
    ''' Page setup values in a fixed order; Nothing until Page Setup is confirmed.
    ''' </summary>
    Private pgsetup() As Object
    Private sol_tables As SimplexA.ColTables
    Private col_sens As ColSens

#Region "GRID INITIALIZATION"

    ''' <summary>
    ''' Returns "OK" or a message for the user, and callers compare against "OK". On success it may
    ''' flip constraints that have a negative RHS, then rebuilds cp from the grid.
    ''' </summary>
    Private Function IsGridDataOK() As String
        'First validate the data
        '1. check that all objective fn and constr coeff  cells contain valid "single" data type
        '2. check that all constraint vars and dv vars names are not empty and  proper-1
        '3. check /do not allow duplicates (except it is not the one being changed-GridToObject() )
        Dim rl, ru, cl, cu As Integer
        If ((Me.grd.Editor) IsNot Nothing) Then
            If (Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col)) Then
                Me.grd.FinishEditing()
            End If
        End If
        'OBJECTIVE
        rl = nr1.r1
        ru = nr1.r2
        cl = nr1.c1
        cu = nr1.c2

        ' Every objective coefficient must be numeric; a blank cell fails here.
        For r As Integer = rl To ru
            For c As Integer = cl To cu
                If Not (IsNumeric(Me.grd.Item(r, c))) Then Return "Numeric value is expected for the coefficients of objective function."
            Next
        Next
        'CONSTRAINTS

        rl = nr2.r1
        ru = nr2.r2
        cl = nr2.c1
        cu = nr2.c2

        For r As Integer = rl To ru
            For c As Integer = cl To cu
                ' A blank constraint coefficient is allowed and means the variable is absent from
                ' that constraint.
                If CStr(Me.grd.Item(r, c)) <> "" Then
                    If Not IsNumeric(Me.grd.Item(r, c)) Then Return "Numeric value is expected for the coefficients of constraints."
                End If
            Next
        Next

        rl = nr3.r1
        ru = nr3.r2
        cl = nr3.c1
        cu = nr3.c2

        For r As Integer = rl To ru
            For c As Integer = cl To cu
                If Not (IsNumeric(Me.grd.Item(r, c))) Then Return "Numeric value is expected for the RHS of constraints."
            Next
        Next

        rl = anr.r1
        ru = anr.r2
        cl = anr.c1
        cu = anr.c2

        For r As Integer = rl To ru
            For c As Integer = cl To cu
                If Not CStr(Me.grd.Item(r, c)).Length > 0 Then Return "Valid name is expected for decision variable."
                If Not IsProperVarName(CStr(Me.grd.Item(r, c))) Then Return "Variable Z, or that starts with spv_, slv_ or afv_ is reserved."
            Next
        Next

        'check for dups in Decision Var names
        Dim var_str As String
        For r As Integer = rl To ru
            For c As Integer = cl To cu
                var_str = CStr(Me.grd(r, c))
                If IsDupVar(var_str, c) Then Return "Duplicate decision varaible name found."
            Next
        Next
        'All should be Singles their value>=0 if not then reshape the grid values
        rl = nr3.r1
        ru = nr3.r2
        cl = nr3.c1
        cu = nr3.c2

        ' Every nonblank RHS that is not positive goes to ReshapeCNS: zero returns there
        ' unchanged, negative flips the row. Grid row r maps to constraint r - 3. cp is first
        ' brought up to the grid, as ReshapeCNS flips cp's coefficients, and the rebuild after it
        ' reads the flipped cells.
        Me.GridToObject()
        For r As Integer = rl To ru
            For c As Integer = cl To cu
                If CStr(Me.grd.Item(r, c)) <> "" Then
                    If Not Me.grd.Item(r, c) > 0 Then Me.ReshapeCNS(r - 3, Me.grd.Item(r, c))
                End If
            Next
        Next

        'Now all fine and okay write the data to the grid object
        Me.GridToObject()

        'Done
        Return "OK"

    End Function

    ''' <summary>
    ''' Multiplies a constraint by -1 so its RHS becomes positive. The inequality reverses (= is
    ''' left as is), RHS and every coefficient change sign, and grid row ii + 3 is rewritten to
    ''' match. Example: -x + 2y &gt;= -4 becomes x - 2y &lt;= 4.
    ''' </summary>
    Private Sub ReshapeCNS(ByVal ii As Integer, ByVal vv As Single)
        ' Zero RHS returns before DefaultNonResults, so existing results are kept.
        If vv = 0 Then  'do nothing
            Exit Sub
        ElseIf (vv < 0) Then  'reshape
            'reverse the inequality if present.
            'change the cor of constr / new value if present
            'change the rhs sign/new value
            If Me.cp.CNS(ii).InEq = ">=" Then
                Me.cp.CNS(ii).InEq = "<="
            ElseIf Me.cp.CNS(ii).InEq = ">" Then
                Me.cp.CNS(ii).InEq = "<"
            ElseIf Me.cp.CNS(ii).InEq = "<=" Then
                Me.cp.CNS(ii).InEq = ">="
            ElseIf Me.cp.CNS(ii).InEq = "<" Then
                Me.cp.CNS(ii).InEq = ">"
            End If
            Me.cp.CNS(ii).RHval = -vv
            Dim ff As Single
            Dim tvar As String
            For j As Integer = 0 To Me.cp.CNS(ii).CNSCF.Count - 1
                ff = Me.cp.CNS(ii).CNSCF(j).CORVal
                tvar = Me.cp.CNS(ii).CNSCF(j).Vname
                Me.cp.CNS(ii).CNSCF(j).CORVal = -ff
                ' Coefficients are placed by matching the name in grid row 1, not by list
                ' position.
                For k As Integer = 1 To nn_dv
                    If tvar = Me.grd(1, k) Then
                        Me.grd(ii + 3, k) = Me.cp.CNS(ii).CNSCF(j).CORVal
                        Exit For
                    End If
                Next
            Next
            Me.grd(ii + 3, nn_dv + 1) = Me.cp.CNS(ii).InEq
            Me.grd(ii + 3, nn_dv + 2) = Me.cp.CNS(ii).RHval
            Me.IsDirty = True
        End If
        DefaultNonResults()
    End Sub

    'Begins with row 2
    Private Function IsDupVar(ByVal vnn As String, ByVal jj As Integer) As Boolean
        ' Compares vnn against every other name column in grid row 1. Column jj, the one being
        ' checked, is skipped so a name does not match itself.
        For j As Integer = 1 To Me.nn_dv
            If j <> jj Then
                If Me.grd(1, j) = vnn Then Return True
            End If
        Next
        Return False
    End Function

    Public Sub PopulateGridAndData()
        'When a new object is opened,
        'sets up the grid given the grid object
        'and populates the table for 3 columns(obj n constr nos)

        Me.nn_dv = Me.cp.DecVars.Count
        Me.nn_cn = Me.cp.CNS.Count
        'Make  cp.DecVars.count+3 columns 
        Me.grd.Cols.Count = Me.nn_dv + 3
        'Make 2*cp.CNS.count+7 rows
        Me.grd.Rows.Count = (2 * Me.nn_cn) + 7

        ' Layout must run after the counts are set, because the CellRange fields are derived from
        ' nn_dv and nn_cn.
        Me.PopulateGridLayout()
        'Now populate the grid as per the linpro data.
        Me.grd.Item(0, 1) = Me.cp.Objective
        Dim nc As String
        'You dont need to do j=0 as the objective strings are in combo boxes.
        For j As Integer = 1 To Me.nn_dv
            Me.grd(1, j) = Me.cp.DecVars(j - 1).Vname
            Me.grd(2, j) = Me.cp.OFCoeff(j - 1).CORVal
            Me.grd(nn_cn + 4, j) = Me.cp.DecVars(j - 1).CORVal
        Next

        ' Names in row 1 are written first because coefficients are placed by matching them; cells
        ' with no coefficient stay blank after the layout clear.
        For i As Integer = 1 To Me.nn_cn
            For jj As Integer = 0 To Me.cp.CNS(i - 1).CNSCF.Count - 1
                'Find the dv located in a col
                nc = Me.cp.CNS(i - 1).CNSCF(jj).Vname
                For k As Integer = 1 To Me.nn_dv
                    If nc = Me.grd(1, k) Then
                        Me.grd(i + 2, k) = Me.cp.CNS(i - 1).CNSCF(jj).CORVal
                        Exit For
                    End If
                Next
            Next
            Me.grd(i + 2, Me.nn_dv + 1) = Me.cp.CNS(i - 1).InEq
            Me.grd(i + 2, Me.nn_dv + 2) = Me.cp.CNS(i - 1).RHval
            Me.grd(i + Me.nn_cn + 5, 1) = Me.cp.CNS(i - 1).OptConstr
        Next

        For i As Integer = 1 To Me.nn_dv
            Me.grd(Me.nn_cn + 4, i) = Me.cp.DecVars(i - 1).CORVal
        Next

        For i As Integer = 1 To Me.nn_cn
            Me.grd(i + Me.nn_cn + 5, 1) = Me.cp.CNS(i - 1).OptConstr
        Next

        Me.grd(Me.nn_cn + 5, 1) = Me.cp.ObjVal
        Me.grd(2 * Me.nn_cn + 6, 1) = Me.cp.ResCode

    End Sub

    Private Sub GridToObject()
        'Convert the gridobject to new linpro object  cp
        'This is called when the Grid data is changed 
        'and the grid is being closed and the closing is asked for
        'but the user elects to save the data
        '1st convert Me.grd to an equivalent Me.cp object
        If Not Me.IsGridChanged Then Exit Sub 'no point in doing this as the grid is unchanged
        ' cp is replaced by a new object, so a reference held elsewhere still points to the old
        ' model.
        Me.cp = New CLinpro
        cp.Objective = CStr(Me.grd(0, 1))
        cp.ObjVal = CSng(Me.grd(Me.nn_cn + 5, 1))
        cp.ResCode = CStr(Me.grd(2 * Me.nn_cn + 6, 1))
        'The results col is the last one and hence not considered here

        Dim cc As New ColVar
        For j As Integer = 1 To nn_dv
            cc.Add(New CVarCOR(CStr(Me.grd(1, j)), CSng(Me.grd(Me.nn_cn + 4, j))))
        Next
        'Decvars
        cp.DecVars = cc

        Dim c As New ColVar
        For j As Integer = 1 To Me.nn_dv
            c.Add(New CVarCOR(CStr(Me.grd(1, j)), CSng(Me.grd(2, j))))
        Next
        cp.OFCoeff = c

        'constr
        Dim cr As New ColConstr
        For i As Integer = 1 To nn_cn
            Dim cq As New ColVar
            For j As Integer = 1 To Me.nn_dv
                Dim x As Object = Me.grd(i + 2, j)
                ' A blank cell produces no entry, leaving the variable out of that constraint.
                If CStr(x) <> "" Then cq.Add(New CVarCOR(CStr(Me.grd(1, j)), CSng(Me.grd(i + 2, j))))
            Next
            cr.Add(New CConstr(cq, CStr(Me.grd(i + 2, nn_dv + 1)), CSng(Me.grd(i + 2, nn_dv + 2)), CSng(Me.grd(i + nn_cn + 5, 1))))
        Next
        cp.CNS = cr

    End Sub

    Public Sub SetUpNewGrid()
        'When New operation is selected,
        'sets up the grid for the new project and a data object for the project.

        'Make  cp.DecVars.count+3 columns 
        Me.grd.Cols.Count = Me.nn_dv + 3
        'Make 2*cp.CNS.count+7 rows
        Me.grd.Rows.Count = (2 * Me.nn_cn) + 7

        Me.PopulateGridLayout()

        'Populate the fixed cols
        Me.grd.Item(0, 1) = Me.obj_str
        For j As Integer = 1 To Me.nn_dv
            Me.grd(1, j) = "var" + CStr(j)
            ' 9.99, 1.99, 199.99 and >= are starter values; -99, -9999 and NONE are the no-result
            ' markers that DefaultNonResults also writes.
            Me.grd(2, j) = 9.99
            Me.grd(Me.nn_cn + 4, j) = -99
        Next
        For j As Integer = 1 To Me.nn_cn
            Me.grd(j + 2, 0) = "Constraint [" + j.ToString + "]"
            For jj As Integer = 1 To Me.nn_dv
                Me.grd(j + 2, jj) = 1.99
            Next
            Me.grd(j + 2, Me.nn_dv + 2) = 199.99
            Me.grd(j + 2, Me.nn_dv + 1) = ">="
            Me.grd(Me.nn_cn + 5 + j, 1) = -99
        Next


        Me.grd(2 * Me.nn_cn + 6, 1) = "NONE"
        Me.grd(Me.nn_cn + 5, 1) = -9999

        Me.IsDirty = True

        'populate the object with default data.
        Me.IsGridChanged = True
        Me.GridToObject()
        Me.sol_tables = New SimplexA.ColTables()
        If (MLinpro.frm_ftest IsNot Nothing) Then

            Dim frm As Ftest = MLinpro.frm_ftest
            frm.Close()

        End If

    End Sub
    Public Sub PopulateGridLayout()
        'Do the grid work as per number of decision variables and constraints
        'the number of rows and columns have been set
        Me.grd.Clear(ClearFlags.All)
        With Me.grd
            Dim s1 As C1.Win.C1FlexGrid.CellStyle = .Styles.Add("myBlue")
            Dim s2 As C1.Win.C1FlexGrid.CellStyle = .Styles.Add("myWhite")
            Dim s3 As C1.Win.C1FlexGrid.CellStyle = .Styles.Add("myYellow")
            s1.BackColor = Color.LightBlue
            s1.TextAlign = TextAlignEnum.LeftCenter
            s2.BackColor = Color.White
            s2.TextAlign = TextAlignEnum.LeftCenter

            s3.BackColor = Color.LightYellow
            s3.TextAlign = TextAlignEnum.LeftCenter

            Dim rg As C1.Win.C1FlexGrid.CellRange
            ' The whole grid gets the read-only colour first; editable and result ranges then
            ' overwrite it.
            rg = .GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1)
            rg.Style = s1
            'set the editable properties
            'Objective
            Me.cb1 = .GetCellRange(0, 1)
            Me.cb2 = .GetCellRange(3, Me.nn_dv + 1, Me.nn_cn + 2, Me.nn_dv + 1)
            Me.anr = .GetCellRange(1, 1, 1, Me.nn_dv)

            Me.nr1 = .GetCellRange(2, 1, 2, Me.nn_dv)
            Me.nr2 = .GetCellRange(3, 1, Me.nn_cn + 2, Me.nn_dv)
            Me.nr3 = .GetCellRange(3, Me.nn_dv + 2, Me.nn_cn + 2, Me.nn_dv + 2)
            Me.rs1 = .GetCellRange(Me.nn_cn + 4, 1, Me.nn_cn + 4, Me.nn_dv)
            Me.rs2 = .GetCellRange(Me.nn_cn + 5, 1, 2 * Me.nn_cn + 6, 1)

            cb1.Style = s2
            cb2.Style = s2

            nr1.Style = s2
            nr2.Style = s2
            nr3.Style = s2
            anr.Style = s2
            rs1.Style = s3
            rs2.Style = s3
            .Cols(0).Width = 165

            'add dummy data in row 0 ,col 0
            .Item(0, 0) = "Objective"

            'set rows header
            .Item(1, 0) = "Decision Variable"
            .Item(2, 0) = "Objective Function Coefficient"

            For i As Integer = 0 To Me.nn_cn - 1
                .Item(3 + i, 0) = "Constraint [" + (i + 1).ToString + "]"
            Next

            'next part
            .Item(Me.nn_cn + 3, 0) = "Results"
            .Item(Me.nn_cn + 4, 0) = "Decision Variable"

            'next part
            .Item(Me.nn_cn + 5, 0) = "Objective Function"

            For i As Integer = 0 To Me.nn_cn - 1
                .Item(Me.nn_cn + 6 + i, 0) = "Slack/Surplus [" + (i + 1).ToString + "]"
            Next

            .Item(2 * Me.nn_cn + 6, 0) = "Termination Code"

        End With

    End Sub

#End Region

#Region "MENU EVENTS"

#Region "INSERT"
    Private Sub mnuNewVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewVariable.Click
        'A New Variable can be added at the end
        Dim g As String = IsGridDataOK()

        If g <> "OK" Then
            MsgBox("Cannot do this operation. " + g, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ncnt_var = ncnt_var + 1
        Dim vv As String = "newVar" + CStr(ncnt_var)

        ' The new variable goes into DecVars and OFCoeff at the same index, and into every
        ' constraint with coefficient 1.99.
        Me.cp.DecVars.Add(New CVarCOR(vv, -99))
        Me.cp.OFCoeff.Add(New CVarCOR(vv, 9.99))
        Dim cn1 As CConstr
        For Each cn1 In Me.cp.CNS
            cn1.CNSCF.Add(New CVarCOR(vv, 1.99))
        Next

        DefaultNonResults()
        Me.PopulateGridAndData()
        Me.IsDirty = True

        Me.IsGridChanged = True

    End Sub
    Private Sub mnuNewConstraint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewConstraint.Click
        'a new constraint can be added at the end
        'Insert on first col ,last row
        Dim g As String = IsGridDataOK()

        If g <> "OK" Then
            MsgBox("Cannot do this operation. " + g, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim cll As New ColVar
        For i As Integer = 1 To Me.nn_dv
            cll.Add(New CVarCOR(CStr(Me.grd(1, i)), 1.99))
        Next
        Me.cp.CNS.Add(New CConstr(cll, ">=", 199.99, -99))
        DefaultNonResults()
        Me.PopulateGridAndData()
        Me.IsDirty = True
        Me.IsGridChanged = True


    End Sub
#End Region

#Region "EDIT"
    Private Sub grd_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.BeforeEdit
        ' Only the objective sense, inequalities, objective and constraint coefficients, RHS and
        ' names are editable; any other cell cancels the edit.
        If Not (cb1.Contains(e.Row, e.Col) Or cb2.Contains(e.Row, e.Col) Or nr1.Contains(e.Row, e.Col) Or nr2.Contains(e.Row, e.Col) Or nr3.Contains(e.Row, e.Col) Or anr.Contains(e.Row, e.Col)) Then
            e.Cancel = True
            Exit Sub
        End If

        ' The old coefficient is kept so a refused removal in grd_ValidateEdit can restore it.
        If nr2.Contains(e.Row, e.Col) Then Me.nr2_val = Me.grd.Item(e.Row, e.Col)
        If cb1.Contains(e.Row, e.Col) Then
            ' The grid has one ComboList, so it is reset for every cell; an empty list gives a
            ' plain text editor.
            Me.grd.ComboList = "MINIMIZE|MAXIMIZE"
        ElseIf cb2.Contains(e.Row, e.Col) Then
            Me.grd.ComboList = ">=|<=|="
        Else
            Me.grd.ComboList = ""
        End If

    End Sub

    Private Sub UpdateVarChange(ByVal old_var As String, ByVal new_var As String)
        'update all objects that have the old var to new var
        'Obj
        For j As Integer = 0 To Me.cp.DecVars.Count - 1
            If Me.cp.DecVars(j).Vname = old_var Then Me.cp.DecVars(j).Vname = new_var
        Next
        For j As Integer = 0 To Me.cp.OFCoeff.Count - 1
            If Me.cp.OFCoeff(j).Vname = old_var Then Me.cp.OFCoeff(j).Vname = new_var
        Next

        For i As Integer = 0 To Me.cp.CNS.Count - 1
            For j As Integer = 0 To Me.cp.CNS(i).CNSCF.Count - 1
                If Me.cp.CNS(i).CNSCF(j).Vname = old_var Then Me.cp.CNS(i).CNSCF(j).Vname = new_var
            Next
        Next

    End Sub

    Private Sub RemoveVarInConstr(ByVal vx As String, ByVal cno As Integer)
        Dim jj As Integer
        For j As Integer = 0 To Me.cp.CNS(cno).CNSCF.Count - 1
            If vx = Me.cp.CNS(cno).CNSCF(j).Vname Then jj = j : Exit For
        Next
        Me.cp.CNS(cno).CNSCF.Remove(jj)

        If Me.cp.CNS(cno).CNSCF.Count = 0 Then Me.cp.CNS.Remove(cno)

        DefaultNonResults()
        Me.PopulateGridAndData()
    End Sub

    Private Sub DefaultNonResults()

        'Reset all vals in Decvar to -99
        Me.cp.ObjVal = -9999
        Me.cp.ResCode = "NONE"
        For Each vx As CVarCOR In Me.cp.DecVars
            vx.CORVal = -99
        Next
        'Reset all vals in CNS To -99
        For Each ccn As CConstr In Me.cp.CNS
            ccn.OptConstr = -99
        Next

        Me.IsDirty = True

        'dispose all the rows in X_TABLES
        Me.sol_tables = New SimplexA.ColTables()
        If (MLinpro.frm_ftest IsNot Nothing) Then

            Dim frm As Ftest = MLinpro.frm_ftest
            frm.Close()
        End If
        If (MLinpro.frm_sens IsNot Nothing) Then

            Dim frm As FSens = MLinpro.frm_sens
            frm.Close()
        End If
        For k As Integer = 1 To Me.nn_dv
            Me.grd(Me.nn_cn + 4, k) = -99
        Next
        For k As Integer = 1 To Me.nn_cn

            Me.grd(k + Me.nn_cn + 5, 1) = -99
        Next
        Me.grd(Me.nn_cn + 5, 1) = -9999
        Me.grd(2 * Me.nn_cn + 6, 1) = "NONE"

    End Sub

    'user cannot move to the next cell unless this is cleared
    Private Sub grd_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grd.ValidateEdit
        'iop=> containes the index of the var in the contfs
        Dim iop As Integer
        ' Any runtime error in this handler jumps to L0 and only shows a message.
        On Error GoTo L0
        If nr1.Contains(e.Row, e.Col) Then 'nr1
            If Not IsNumeric(Me.grd.Editor.Text) Then
                MsgBox("Numeric value is expected.", MsgBoxStyle.Exclamation)
                e.Cancel = True
                Exit Sub
            End If
            'if Me.grd.Editor.Text is numeric then 
            Me.cp.OFCoeff(e.Col - 1).CORVal = Me.grd.Editor.Text
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
            Me.grd.Update()
        End If

        'nr2 is done in the end as variable can be removed from the constraint
        If nr3.Contains(e.Row, e.Col) Then 'nr3
            If Not IsNumeric(Me.grd.Editor.Text) Then
                MsgBox("Numeric value is expected.", MsgBoxStyle.Exclamation)
                e.Cancel = True
                Exit Sub
            End If
            'if Me.grd.Editor.Text is numeric then 
            Me.cp.CNS(e.Row - 3).RHval = Me.grd.Editor.Text
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
            Me.grd.Update()
        End If
        Dim i As Integer
        Dim ff As Boolean

        If nr2.Contains(e.Row, e.Col) Then 'nr2
            'variable can be removed if necessary
            'consider the three different cases differently
            'keep the editor val and old vals in cp
            Dim vr As String = CStr(Me.grd.Item(1, e.Col)) 'the var name selected and old corval

            'if variable is present then ff=true else false
            'If vr is present then editor val can be a number or nothing,
            ff = False
            For i = 0 To Me.cp.CNS(e.Row - 3).CNSCF.Count - 1
                If vr = Me.cp.CNS(e.Row - 3).CNSCF(i).Vname Then ff = True : iop = i : Exit For
            Next
            ' Three cases: an existing coefficient cleared (removed after confirmation), an
            ' existing one changed, or a blank cell given a value, which adds the variable to the
            ' constraint.
            If ff Then
                If Me.grd.Editor.Text = "" Then
                    Dim result As MsgBoxResult = MsgBox("Variable " + vr + " will be removed from the constraint. Proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If result = MsgBoxResult.Yes Then
                        ' The removal itself is done in grd_AfterEdit, which reads grd_sp.
                        Me.grd_sp = True
                        'set everything to the defualt state
                        DefaultNonResults()
                        Me.IsDirty = True

                        Me.IsGridChanged = True
                    Else
                        ' A refused removal puts the old value back and keeps the editor open.
                        Me.grd.Editor.Text = CSng(Me.nr2_val)
                        e.Cancel = True
                    End If
                    Exit Sub
                End If
                'case 1 : numeric val is entered
                If Not IsNumeric(Me.grd.Editor.Text) Then
                    MsgBox("Numeric value is expected.", MsgBoxStyle.Exclamation)
                    e.Cancel = True
                    Exit Sub
                End If
                'if Me.grd.Editor.Text is numeric then 
                Me.cp.CNS(e.Row - 3).CNSCF(iop).CORVal = Me.grd.Editor.Text
                'set everything to the defualt state
                DefaultNonResults()
                Me.IsDirty = True

                Me.IsGridChanged = True
                Me.grd.Update()
            Else
                'case 2 : nothing will happen, return control to grid
                If Me.grd.Editor.Text = "" Then 'return control to grid
                    ' A blank cell left blank is flagged so grd_AfterEdit rewrites it as empty.
                    Me.empty_str = True
                    Exit Sub
                End If
                'case 3 : some thing added and case 1
                If Not IsNumeric(Me.grd.Editor.Text) Then
                    MsgBox("Numeric value is expected.", MsgBoxStyle.Exclamation)
                    e.Cancel = True
                    Exit Sub
                End If
                'if Me.grd.Editor.Text is numeric then 
                Me.cp.CNS(e.Row - 3).CNSCF.Add(New CVarCOR(CStr(Me.grd.Item(1, e.Col)), CSng(Me.grd.Editor.Text)))
                'set everything to the defualt state
                DefaultNonResults()
                Me.IsDirty = True

                Me.IsGridChanged = True
                Me.grd.Update()

            End If
        End If
        If anr.Contains(e.Row, e.Col) Then 'anr
            If (Me.grd.Editor.Text.Length > 0) Then
                Dim old_var As String = CStr(Me.grd.Item(e.Row, e.Col))
                Dim new_var As String = Me.grd.Editor.Text
                If Not IsProperVarName(new_var) Then
                    MsgBox("Variable Z, or that starts with spv_, slv_ or afv_ is reserved.", MsgBoxStyle.Exclamation)
                    e.Cancel = True
                    Exit Sub
                End If
                ' An unchanged name returns before the duplicate check, which would otherwise find
                ' the name itself.
                If (old_var = new_var) Then Exit Sub
                'go thru Decvar list and add a new cnt
                For j As Integer = 0 To Me.cp.DecVars.Count - 1
                    If new_var = Me.cp.DecVars(j).Vname Then
                        MsgBox("Variable exists.", MsgBoxStyle.Exclamation)
                        e.Cancel = True
                        Exit Sub
                    End If

                Next
                ' DecVars is indexed by grid column minus one.
                Me.cp.DecVars(e.Col - 1).Vname = new_var
                UpdateVarChange(old_var, new_var)
                DefaultNonResults()
                Me.IsDirty = True

                Me.IsGridChanged = True

            Else
                e.Cancel = True
                Exit Sub
            End If
        End If
        Exit Sub
L0:
        MsgBox("An error occurred in the new data.", MsgBoxStyle.Critical)
    End Sub

    Private Sub grd_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.AfterEdit
        If nr2.Contains(e.Row, e.Col) And Me.grd_sp Then
            RemoveVarInConstr(CStr(Me.grd.Item(1, e.Col)), e.Row - 3)
            'set everything to the defualt state
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
            Me.grd_sp = False
        End If
        If nr2.Contains(e.Row, e.Col) And Me.empty_str Then
            'then set that cell to empty text and restore the control back to the cell
            Me.grd.Item(e.Row, e.Col) = ""
            Me.grd.Select(Me.grd.Row, Me.grd.Col)
            Me.empty_str = False
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
        End If

        If cb1.Contains(e.Row, e.Col) Then 'cb1
            Me.cp.Objective = CStr(Me.grd.Item(e.Row, e.Col))
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
        End If
        If cb2.Contains(e.Row, e.Col) Then 'cb2
            'search the constraint and update it
            Dim cnn As Integer = e.Row - 3
            Me.cp.CNS(cnn).InEq = CStr(Me.grd.Item(e.Row, e.Col))
            DefaultNonResults()
            Me.IsDirty = True

            Me.IsGridChanged = True
        End If
        If nr3.Contains(e.Row, e.Col) Then 'RHS col of constr
            ' A negative RHS reverses the constraint at once.
            If (Me.grd.Item(e.Row, e.Col) < 0) Then
                'Do whatever is necessary
                ReshapeCNS(e.Row - 3, Me.grd.Item(e.Row, e.Col))
                DefaultNonResults()
                Me.IsDirty = True
                Me.IsGridChanged = True

            End If
        End If

        ' After every edit the whole model is revalidated and the grid rebuilt. A failure only
        ' shows the message and leaves the grid as edited.
        Dim ch As String = IsGridDataOK()
        If ch = "OK" Then
            Me.PopulateGridAndData()
        Else
            MsgBox(ch, MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub mnuCheckGridData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckGridData.Click
        'it checks for integrity of data but says only to indicate if things are fine or not
        If Me.IsEditorON Then
            Dim ans1 As MsgBoxResult
            ans1 = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            HandleEditor(ans1)

        End If

        If IsGridDataOK() = "OK" Then

            MsgBox("The grid data format is OK.", MsgBoxStyle.Information)
        Else
            MsgBox(IsGridDataOK(), MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub mnuDeleteDV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteDV.Click
        ' ColSel must be a variable column, 1 to nn_dv.
        If Not (Me.grd.ColSel > 0 And Me.grd.ColSel < 1 + Me.nn_dv) Then
            MsgBox("Inappropriate selection of column containing the decision variable.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' At least two decision variables are kept.
        If Me.nn_dv = 2 Then
            MsgBox("Cannot perform delete when there are only 2 decision variables.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim resp As MsgBoxResult
        resp = MsgBox("Delete decision variable " & Me.grd.Item(1, Me.grd.ColSel) & " from the project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If resp = MsgBoxResult.No Then Exit Sub

        Me.DeleteDV(Me.grd.Item(1, Me.grd.ColSel))
    End Sub

    Private Sub DeleteDV(ByVal var1 As String)
        'if a row is deleted then 
        ' if no of constr is one then even constr row is deleted
        Dim i, j As Integer
        For i = 0 To Me.cp.DecVars.Count - 1
            If Me.cp.DecVars(i).Vname = var1 Then
                ' DecVars and OFCoeff are parallel lists, so the same index is removed from both.
                Me.cp.DecVars.Remove(i)
                Me.cp.OFCoeff.Remove(i)
                Exit For
            End If
        Next
        i = 0
        While (i < cp.CNS.Count)
            For j = 0 To Me.cp.CNS(i).CNSCF.Count - 1
                If Me.cp.CNS(i).CNSCF(j).Vname = var1 Then
                    Me.cp.CNS(i).CNSCF.Remove(j)
                    Exit For
                End If
            Next
            ' A constraint left with no coefficients is removed entirely, and the next one moves to i.
            If Me.cp.CNS(i).CNSCF.Count = 0 Then
                Me.cp.CNS.Remove(i)
            Else
                i = i + 1
            End If
        End While

        DefaultNonResults()
        Me.IsDirty = True

        Me.IsGridChanged = True
        Me.PopulateGridAndData()
    End Sub

    Private Sub mnuDeleteConstr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteConstr.Click

        ' Constraint rows are 3 to nn_cn + 2.
        If Not (Me.grd.RowSel > 2 And Me.grd.RowSel < Me.nn_cn + 3) Then
            MsgBox("Inappropriate selection of row containing the constraint.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Me.nn_cn = 1 Then
            MsgBox("Cannot perform delete when there is only 1 constraint.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim resp As MsgBoxResult
        resp = MsgBox("Delete constraint " & Me.grd.Item(Me.grd.RowSel, 0) & " from the project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If resp = MsgBoxResult.No Then Exit Sub

        DeleteConstr(Me.grd.RowSel)
    End Sub

    Private Sub DeleteConstr(ByVal rr As Integer)
        ' Grid row rr maps to constraint rr - 3.
        Me.cp.CNS.Remove(rr - 3)
        DefaultNonResults()
        Me.IsDirty = True

        Me.IsGridChanged = True
        Me.PopulateGridAndData()
    End Sub


    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        Dim dlg1 As New PageSetupDialog()
        dlg1.PageSettings = New PageSettings()
        dlg1.PrinterSettings = New PrinterSettings()
        dlg1.ShowNetwork = False
        Dim result As DialogResult = dlg1.ShowDialog()
        If (result = DialogResult.OK) Then

            ' Six settings stored in this fixed order; both print handlers read them back by index
            ' 0 to 5.
            Me.pgsetup = New Object() {dlg1.PageSettings.Margins, dlg1.PageSettings.PaperSize, _
                dlg1.PageSettings.PaperSource, dlg1.PageSettings.Landscape, _
                dlg1.PageSettings.PrinterResolution, dlg1.PageSettings.PrinterSettings}

        End If
    End Sub

    Private Sub mnuPrintPV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPV.Click
        Dim pd As PrintDocument = Me.grd.PrintParameters.PrintDocument

        If Not (Me.pgsetup Is Nothing) Then
            With pd.DefaultPageSettings
                ' apply margins and paper size settings from PageSetupDialog
                .Margins = CType(Me.pgsetup(0), Margins)
                .PaperSize = CType(Me.pgsetup(1), PaperSize)
                .PaperSource = CType(Me.pgsetup(2), PaperSource)
                .Landscape = CType(Me.pgsetup(3), Boolean)
                .PrinterResolution = CType(Me.pgsetup(4), PrinterResolution)
                .PrinterSettings = CType(Me.pgsetup(5), PrinterSettings)
            End With

        End If
        Me.grd.PrintGrid("Linpro Grid", PrintGridFlags.ShowPreviewDialog)
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click

        Dim pd As PrintDocument = Me.grd.PrintParameters.PrintDocument

        If Not (Me.pgsetup Is Nothing) Then
            With pd.DefaultPageSettings
                ' apply margins and paper size settings from PageSetupDialog
                .Margins = CType(Me.pgsetup(0), Margins)
                .PaperSize = CType(Me.pgsetup(1), PaperSize)
                .PaperSource = CType(Me.pgsetup(2), PaperSource)
                .Landscape = CType(Me.pgsetup(3), Boolean)
                .PrinterResolution = CType(Me.pgsetup(4), PrinterResolution)
                .PrinterSettings = CType(Me.pgsetup(5), PrinterSettings)
            End With

        End If
        Me.grd.PrintGrid("Linpro Grid", PrintGridFlags.ShowPrintDialog)

    End Sub

    Public Sub PopulateInitialTable(ByRef msgstr1 As String)

        Me.sol_tables = New SimplexA.ColTables

        Dim rg As Integer
        Dim ncol As Integer
        Dim PivCk As SimplexA.CTable
        Dim k, j, kk, pcol, rcol As Integer
        Dim ntcp_dv, ntcp_cn As Integer
        ntcp_dv = Me.cp.DecVars.Count
        ntcp_cn = Me.cp.CNS.Count


        Dim tbasecol As New SimplexA.ColNames

        tbasecol.Add(New SimplexA.CBase("Variable"))
        tbasecol.Add(New SimplexA.CBase("Z"))
        'tbasecol populate with original var names
        For k = 0 To ntcp_dv - 1

            tbasecol.Add(New SimplexA.CBase(Me.cp.DecVars(k).Vname))
        Next
        ' Column order is fixed: Variable, Z, decision variables, one spv_ per >= constraint, one
        ' slv_ per <= constraint, then the remaining per-constraint columns, RHS and the xxv_
        ' columns. The pivot searches rely on the decision, spv_ and slv_ blocks running
        ' contiguously from column 2.
        kk = 0
        For k = 0 To ntcp_cn - 1
            If Me.cp.CNS(k).InEq = ">=" Then
                tbasecol.Add(New SimplexA.CBase("spv_" + (k + 1).ToString))
                kk = kk + 1
            End If
        Next
        nn_spv = kk

        j = 0
        For k = 0 To ntcp_cn - 1
            If Me.cp.CNS(k).InEq = "<=" Then
                tbasecol.Add(New SimplexA.CBase("slv_" + (k + 1).ToString))
                j = j + 1
            End If
        Next
        'To be used in the 1st row processing
        nn_slv = j
        For k = 0 To ntcp_cn - 1
            If Me.cp.CNS(k).InEq = ">=" Then
                tbasecol.Add(New SimplexA.CBase("afv_" + (k + 1).ToString))
            ElseIf Me.cp.CNS(k).InEq = "=" Then
                tbasecol.Add(New SimplexA.CBase("afv_" + (k + 1).ToString))
            End If
        Next

        tbasecol.Add(New SimplexA.CBase("RHS", 0, ntcp_dv + ntcp_cn + 1))

        ' rg counts the columns up to and including RHS, so RHS sits at rg - 1. The xxv_ columns
        ' added next occupy rg to rg + nn_cn - 1.
        rg = tbasecol.Count

        For k = 0 To ntcp_cn - 1
            tbasecol.Add(New SimplexA.CBase("xxv_" + (k + 1).ToString))
        Next

        ncol = tbasecol.Count

        Dim tbrows As SimplexA.ColRows
        tbrows = New SimplexA.ColRows

        Dim tbr0 As New SimplexA.ColValues
        For k = 0 To ncol - 1
            tbr0.Add(New SimplexA.CBase("xx"))
        Next

        tbr0(0).StrVal = "Z"
        Dim ff, ei As Integer
        ' For MAXIMIZE, row 0 is Z - c.x = 0: the Z column holds 1 and each decision column holds
        ' the negated coefficient. MINIMIZE uses -Z + c.x, i.e. it maximizes -Z, which is why the
        ' objective value is negated when read back.
        If Me.cp.Objective = "MAXIMIZE" Then
            tbr0(1).SinValA = 1
            tbr0(1).SinValM = 0
            ' Row 0 keeps a Big-M cost as two parts: SinValA (plain) and SinValM (multiple of M).
            ' SinVal folds them with M taken as BM, 10^6, so one comparison ranks both. Example:
            ' M-part 1 and A-part -3 give 999997.
            tbr0(1).SinVal = tbr0(1).SinValM * BM + tbr0(1).SinValA

            tbr0(1).StrVal = "[" + Format(tbr0(1).SinValA, "0.####") + "]" + "{" + _
                    Format(tbr0(1).SinValM, "0.####") + "}"

            For k = 0 To ntcp_dv - 1
                tbr0(2 + k).SinValA = -Me.cp.OFCoeff(k).CORVal
                tbr0(2 + k).SinValM = 0
                tbr0(2 + k).SinVal = tbr0(2 + k).SinValM * BM + tbr0(2 + k).SinValA

                tbr0(2 + k).StrVal = "[" + Format((tbr0(2 + k).SinValA), "#0.####") + "]" + "{" + _
                Format(tbr0(2 + k).SinValM, "0.####") + "}"

            Next

        ElseIf Me.cp.Objective = "MINIMIZE" Then
            tbr0(1).SinValA = -1
            tbr0(1).SinValM = 0
            tbr0(1).SinVal = tbr0(1).SinValM * BM + tbr0(1).SinValA

            tbr0(1).StrVal = "[" + Format(tbr0(1).SinValA, "0.####") + "]" + "{" + _
                     Format(tbr0(1).SinValM, "0.####") + "}"

            For k = 0 To ntcp_dv - 1
                tbr0(2 + k).SinValA = Me.cp.OFCoeff(k).CORVal
                tbr0(2 + k).SinValM = 0
                tbr0(2 + k).SinVal = tbr0(2 + k).SinValM * BM + tbr0(2 + k).SinValA

                tbr0(2 + k).StrVal = "[" + Format((tbr0(2 + k).SinValA), "0.####") + "]" + "{" + _
                Format(tbr0(2 + k).SinValM, "0.####") + "}"
            Next
        End If
        tbrows.Add(New SimplexA.CRow(tbr0))
        Dim tbr As SimplexA.ColValues
        For j = 0 To Me.cp.CNS.Count - 1
            tbr = New SimplexA.ColValues
            'tbr as new object containing the nconstr values
            'Do it sequentialy
            For ei = 0 To ncol - 1
                tbr.Add(New SimplexA.CBase("xx"))
            Next
            tbr(rg - 1).SinVal = Me.cp.CNS(j).RHval
            ' Constraint j gets a 1 in its own xxv_ column at rg + j. These columns follow RHS and
            ' are carried through every pivot. DoOFSens reads column ncol - nn_cn + k, which is
            ' the same rg + k. Example: rg = 8 with two constraints gives xxv_ columns 8 and 9.
            tbr(rg + j).SinVal = 1

            'print the constr row
            For flc As Integer = 0 To Me.cp.CNS(j).CNSCF.Count - 1
                pcol = Me.GetVarIndex(tbasecol, Me.cp.CNS(j).CNSCF(flc).Vname)
                tbr(pcol).SinVal = Me.cp.CNS(j).CNSCF(flc).CORVal
            Next
            'when inequality is seen
            'mark the slack/surplus var
            If Me.cp.CNS(j).InEq = ">=" Then
                tbr(0).StrVal = "afv_" + (j + 1).ToString
                'get index of the new slack var
                rcol = Me.GetVarIndex(tbasecol, "afv_" + (j + 1).ToString)
                tbr(rcol).SinVal = 1
                ' The artificial column of row 0 gets M-part 1 and A-part 0, a cost of +M.
                tbrows(0).RowValues(rcol).SinValM = 1
                tbrows(0).RowValues(rcol).SinValA = 0
                tbrows(0).RowValues(rcol).SinVal = _
                tbrows(0).RowValues(rcol).SinValM * BM + tbrows(0).RowValues(rcol).SinValA
                'get index of the new ssurplus var
                rcol = Me.GetVarIndex(tbasecol, "spv_" + (j + 1).ToString)
                tbr(rcol).SinVal = -1
                'Then for the first row
                For ff = 1 To rg - 1 'index is same for all col entries from spec  is 0 to ncol-1
                    tbrows(0).RowValues(ff).SinValM = tbrows(0).RowValues(ff).SinValM - 1 * tbr(ff).SinVal
                    tbrows(0).RowValues(ff).SinVal = _
                    tbrows(0).RowValues(ff).SinValM * BM + tbrows(0).RowValues(ff).SinValA

                Next

            ElseIf Me.cp.CNS(j).InEq = "<=" Then
                tbr(0).StrVal = "slv_" + (j + 1).ToString
                'get index of the new slack var
                rcol = Me.GetVarIndex(tbasecol, "slv_" + (j + 1).ToString)
                tbr(rcol).SinVal = 1

                tbrows(0).RowValues(rcol).SinValM = 0
                tbrows(0).RowValues(rcol).SinValA = 0
                tbrows(0).RowValues(rcol).SinVal = _
                tbrows(0).RowValues(rcol).SinValM * BM + tbrows(0).RowValues(rcol).SinValA
            ElseIf Me.cp.CNS(j).InEq = "=" Then
                tbr(0).StrVal = "afv_" + (j + 1).ToString 'afv
                'get index of the new afv var
                rcol = Me.GetVarIndex(tbasecol, "afv_" + (j + 1).ToString)
                tbr(rcol).SinVal = 1

                tbrows(0).RowValues(rcol).SinValM = 1
                tbrows(0).RowValues(rcol).SinValA = 0
                tbrows(0).RowValues(rcol).SinVal = _
                tbrows(0).RowValues(rcol).SinValM * BM + tbrows(0).RowValues(rcol).SinValA

                Dim cc As Integer

                ' Same canonical-form step as for >= rows, so the afv_ column of row 0 returns to
                ' zero.
                For cc = 1 To rg - 1
                    tbrows(0).RowValues(cc).SinValM = tbrows(0).RowValues(cc).SinValM - 1 * tbr(cc).SinVal
                    tbrows(0).RowValues(cc).SinVal = _
                    tbrows(0).RowValues(cc).SinValM * BM + tbrows(0).RowValues(cc).SinValA
                Next
            End If
            ' StrVal shows row 0 as [A]{M} with up to four decimals, e.g. [-3]{1}.
            For dc As Integer = 1 To rg - 1
                tbrows(0).RowValues(dc).StrVal = "[" + Format((tbrows(0).RowValues(dc).SinValA), "0.####") + "]" + "{" + _
                Format(tbrows(0).RowValues(dc).SinValM, "0.####") + "}"
            Next

            tbrows.Add(New SimplexA.CRow(tbr))
        Next

        Me.sol_tables.Add(New SimplexA.CTable(tbasecol, tbrows, 0, 0, "None"))


        Dim miv As Single = Single.MaxValue
        PivCk = Me.sol_tables(0) 'this is being added inside and hence = .tables.item(0)
        ' Only the decision and spv_ columns (2 to nn_dv + nn_spv + 1) are scanned. With no
        ' negative entry there and an artificial in the basis, the run stops as infeasible before
        ' any pivot; with only <= constraints the first tableau is already optimal.
        For j = 2 To Me.nn_dv + Me.nn_spv + 1 ' starting from 2 to the end   after RHS col
            'Determine most -ve val in row0
            'find the pivot col
            If PivCk.Rows(0).RowValues(j).SinVal < miv Then
                miv = PivCk.Rows(0).RowValues(j).SinVal
            End If
        Next
        If miv >= 0 And Me.nn_slv < ntcp_cn Then
            msgstr1 = "INFEASIBLE SOLUTION"
        End If
    End Sub

    'Given the current table(latest table) find the index of the pivot col
    'apply the gauss operation to get the new table.
    Private Sub ProcessSimplex(ByVal in_no As Integer, ByRef msgstr As String)
        'msgstr for displaying messages
        'in_no is the index into SimpTables of the table.
        Dim TabCnt As SimplexA.CTable = Me.sol_tables(in_no)
        Dim TabVal As New SimplexA.CTable
        Dim wFlag As Boolean

        Dim k, piv_col, res_col, pivrow, rhs_col As Integer
        Dim min_ratio As Single = Single.MaxValue
        Dim qr As Integer
        Dim min_rr As Single
        ' rhs_col is the total column count, xxv_ included, and sets the width of new rows. The
        ' RHS value itself is at res_col - 1 because the nn_cn xxv_ columns follow it.
        rhs_col = TabCnt.VarNames.Count
        res_col = TabCnt.VarNames.Count - Me.nn_cn
        Dim ncount As Integer = TabCnt.Rows.Count
        Dim sval As String
        Dim sxt As String
        Dim val As Single
        Dim stval As String

        'choose the pivot col No need to verify as we have checked already before calling this
        'loop updates piv_col with the identified col for pivoting
        For k = 2 To Me.nn_dv + Me.nn_spv + 1 + Me.nn_slv
            If TabCnt.Rows(0).RowValues(k).SinVal < min_ratio Then
                min_ratio = TabCnt.Rows(0).RowValues(k).SinVal
                piv_col = k
            End If
        Next

        ' Values within 0.0001 of zero count as zero, so rounding residue does not keep the loop
        ' pivoting.
        If Math.Abs(min_ratio) < 0.0001 Then min_ratio = 0

        ' No negative entry is left, so this tableau is final. A basic afv_ row means infeasible.
        ' Otherwise a nonbasic column with zero reduced cost means alternate optima, and otherwise
        ' the solution is unique. Leaving without adding a table ends the loop in DoOptimization.
        If min_ratio >= 0 Then
            'To prevent infinite loop
            For qr = 1 To ncount - 1 'by skipping the zero row
                sval = TabCnt.Rows(qr).RowValues(0).StrVal
                If sval.Length > 4 Then
                    If sval.Substring(0, 4) = "afv_" Then msgstr = "INFEASIBLE SOLUTION" : Exit Sub
                End If
            Next

            For k = 2 To Me.nn_dv + Me.nn_spv + 1 + Me.nn_slv
                If Not IsBasicVariable(TabCnt.VarNames(k).StrVal) Then
                    val = TabCnt.Rows(0).RowValues(k).SinVal
                    If Math.Abs(val) < 0.0001 Then val = 0
                    If val = 0 Then msgstr = "ALTERNATE SOLUTION" : Exit Sub
                End If
            Next
            msgstr = "UNIQUE SOLUTION" : Exit Sub
        End If

        'Choose the pivot row from nrows
        'Is there no positive value then can stop here
        Dim colr As New System.Collections.ArrayList
        ' Single.MaxValue marks a row with no ratio. Index 0, the objective row, is never filled
        ' or read.
        For ff As Integer = 0 To ncount - 1
            colr.Add(Single.MaxValue) 'is valueto used to indicate inf
        Next
        wFlag = False
        'loop over all row entries in col piv_col that are +ve
        min_rr = Single.MaxValue
        ' Ratio test over rows whose pivot-column entry is positive: RHS / entry. Example: RHS 12
        ' and entry 4 give 3.
        For qr = 1 To ncount - 1
            If TabCnt.Rows(qr).RowValues(piv_col).SinVal > 0 Then
                colr(qr) = TabCnt.Rows(qr).RowValues(res_col - 1).SinVal / TabCnt.Rows(qr).RowValues(piv_col).SinVal
                wFlag = True
            End If
        Next
        ' No positive entry means the entering variable can grow without limit. That is reported
        ' as unbounded unless an artificial is still basic.
        If Not wFlag Then
            For qr = 1 To ncount - 1
                sxt = TabCnt.Rows(qr).RowValues(0).StrVal
                If sxt.Length > 4 Then
                    If sxt.Substring(0, 4) = "afv_" Then msgstr = "INFEASIBLE SOLUTION" : Exit Sub
                End If
            Next
            msgstr = "UNBOUNDED SOLUTION" : Exit Sub
        End If

        'Find the val of min_rr other than infinite and that locn
        'loop over all min_rr entries
        If wFlag Then
            ' Leaving row has the smallest ratio; the strict test keeps the first such row on
            ' ties.
            For qr = 1 To ncount - 1
                If colr(qr) < min_rr Then
                    min_rr = colr(qr)
                    pivrow = qr
                End If
            Next
        End If

        'Do the pivot op to get another Tab(TabVal dtype tbasecol)
        'Get the first TabVal.tbasecol
        TabVal.VarNames = TabCnt.VarNames
        'Set the pivot var (from col name)
        stval = TabCnt.VarNames(piv_col).StrVal
        'Set up tbasecol object
        Dim t_col As New SimplexA.ColValues
        ' The new pivot row is labelled with the entering variable and divided through by the
        ' pivot element from column 2 onward.
        t_col.Add(New SimplexA.CBase(stval))
        For k = 1 To rhs_col - 1
            t_col.Add(New SimplexA.CBase("xx"))
        Next
        'complete the row values which constitute the new pivot row values
        For k = 2 To rhs_col - 1
            t_col(k).SinVal = TabCnt.Rows(pivrow).RowValues(k).SinVal / TabCnt.Rows(pivrow).RowValues(piv_col).SinVal
        Next
        'Get all other pivot row values
        Dim TabRv As New SimplexA.ColRows
        Dim t_r As SimplexA.ColValues
        For k = 0 To ncount - 1
            t_r = New SimplexA.ColValues
            For j As Integer = 0 To rhs_col - 1
                t_r.Add(New SimplexA.CBase("xx"))
            Next
            TabRv.Add(New SimplexA.CRow(t_r))
        Next
        Dim vv As String
        For k = 0 To ncount - 1
            If k = pivrow Then
                TabRv(k).RowValues = t_col
            ElseIf k = 0 Then
                vv = TabCnt.Rows(k).RowValues(0).StrVal
                TabRv(k).RowValues(0).StrVal = vv
                For ei As Integer = 1 To rhs_col - 1
                    ' The pivot column of row 0 is set to exactly zero rather than computed, so no
                    ' rounding residue stays there.
                    If ei = piv_col Then
                        TabRv(k).RowValues(ei).SinValA = 0
                        TabRv(k).RowValues(ei).SinValM = 0
                        TabRv(k).RowValues(ei).SinVal = 0
                        TabRv(k).RowValues(ei).StrVal = "[" + Format((TabRv(k).RowValues(ei).SinValA), "0.####") + "]{" + Format(TabRv(k).RowValues(ei).SinValM, "0.####") + "}"
                    Else
                        ' Row 0 updates the A- and M-parts separately, each as old part minus
                        ' pivot-column part times the new pivot row, then rebuilds SinVal. Once
                        ' the M-part is nonzero, the combined value alone would lose the plain
                        ' part's precision in a Single.
                        TabRv(k).RowValues(ei).SinValA = (TabCnt.Rows(k).RowValues(ei)).SinValA - (TabCnt.Rows(k).RowValues(piv_col)).SinValA * t_col(ei).SinVal
                        TabRv(k).RowValues(ei).SinValM = (TabCnt.Rows(k).RowValues(ei)).SinValM - (TabCnt.Rows(k).RowValues(piv_col)).SinValM * t_col(ei).SinVal
                        TabRv(k).RowValues(ei).SinVal = TabRv(k).RowValues(ei).SinValM * BM + TabRv(k).RowValues(ei).SinValA

                        TabRv(k).RowValues(ei).StrVal = "[" + Format((TabRv(k).RowValues(ei).SinValA), "0.####") + "]{" + Format(TabRv(k).RowValues(ei).SinValM, "0.####") + "}"

                    End If
                Next
            Else
                vv = TabCnt.Rows(k).RowValues(0).StrVal
                TabRv(k).RowValues(0).StrVal = vv
                ' Other rows carry only SinVal: new = old - (old pivot-column entry) * (new pivot
                ' row).
                For ei As Integer = 1 To rhs_col - 1
                    TabRv(k).RowValues(ei).SinVal = (TabCnt.Rows(k).RowValues(ei)).SinVal - (TabCnt.Rows(k).RowValues(piv_col)).SinVal * t_col(ei).SinVal
                Next
            End If
        Next

        TabVal.Rows = TabRv
        ' ZVal is the combined value in row 0's RHS column.
        TabVal.ZVal = TabRv(0).RowValues(res_col - 1).SinVal
        ' Count is read before Add, so the label is the 1-based number of the table being added.
        ' The first pivot stores table index 1 labelled "2 ITER OVER".
        TabVal.ResCode = (Me.sol_tables.Count + 1).ToString + " ITER OVER"
        Me.sol_tables.Add(TabVal)
    End Sub

    ''' <summary>
    ''' Returns the column of the first header equal to vv. When none matches, the function falls
    ''' through and returns the Integer default 0, the label column.
    ''' </summary>
    Private Function GetVarIndex(ByVal nm As SimplexA.ColNames, ByVal vv As String) As Integer
        For i As Integer = 0 To nm.Count - 1
            If nm(i).StrVal = vv Then Return i
        Next
    End Function

    Private Function RowMult(ByVal mfac As Single, ByVal row_in As SimplexA.ColValues) As SimplexA.ColValues
        Dim i As Integer
        Dim row_out As New SimplexA.ColValues
        For i = 0 To row_in.Count - 1
            row_out(i).SinVal = row_in(i).SinVal * mfac
        Next
        Return row_out
    End Function

    Private Function RowsAdd(ByVal row1 As SimplexA.ColValues, ByVal row2 As SimplexA.ColValues) As SimplexA.ColValues
        Dim i As Integer
        Dim row_out As New SimplexA.ColValues
        For i = 0 To row1.Count - 1
            row_out(i).SinVal = row1(i).SinVal + row2(i).SinVal
        Next
        Return row_out
    End Function

    ''' <summary>
    ''' Tests column headers of the last table: True when varj heads a column from 2 to 1 + nn_dv +
    ''' nn_spv (decision or spv_ columns), otherwise the default False.
    ''' </summary>
    Private Function IsDecisionOrSurplusVar(ByVal varj As String) As Boolean
        Dim k As Integer
        For k = 2 To 1 + Me.nn_dv + Me.nn_spv
            If Me.sol_tables((Me.sol_tables.Count - 1)).VarNames(k).StrVal = varj Then Return True
        Next
    End Function

    ''' <summary>
    ''' Tests the basis: True when varj labels a constraint row (row 1 onward) of the last table.
    ''' </summary>
    Private Function IsBasicVariable(ByVal varj As String) As Boolean
        'checks if variable is basic in the  last table and return true or false
        Dim k, nr As Integer
        Dim nn As Integer = Me.sol_tables.Count
        nr = Me.sol_tables((nn - 1)).Rows.Count
        For k = 1 To nr - 1
            If Me.sol_tables((Me.sol_tables.Count - 1)).Rows(k).RowValues(0).StrVal = varj Then Return True
        Next
    End Function

    'for the decision variables.


    Private Sub DoOFSens()
        'uses the last table in SimpTable
        Me.col_sens = New ColSens()
        ' Builds col_sens from the last table in four passes. First, one entry per basic row whose
        ' label heads a decision or spv_ column. Then one per nonbasic decision variable. Then
        ' reduced costs and objective bounds for each decision variable. Finally one entry per
        ' constraint.
        Dim j, k, ncol As Integer
        Dim nrow As Integer = Me.sol_tables.Count
        Dim nr As Integer = Me.sol_tables((nrow - 1)).Rows.Count
        Dim var_name As String
        Dim ii As Integer
        ' Rows labelled spv_ get no entry of their own.
        For ir As Integer = 1 To nr - 1
            ncol = Me.sol_tables((Me.sol_tables.Count - 1)).Rows(0).RowValues.Count
            var_name = Me.sol_tables(nrow - 1).Rows(ir).RowValues(0).StrVal
            If var_name.Length > 4 Then
                If var_name.Substring(0, 4) = "spv_" Then
                    Continue For
                End If
            End If

            If Me.IsDecisionOrSurplusVar(var_name) Then
                'Arrive for LB and UB for the basic var
                'Then determine the objective function range
                Dim ub_ar As New System.Collections.ArrayList
                Dim lb_ar As New System.Collections.ArrayList
                ' Scans every column before RHS (2 to ncol - nn_cn - 2) and skips the row's own
                ' column.
                For k = 2 To ncol - Me.nn_cn - 1 - 1 'upto the constraint add remove 1
                    If var_name <> Me.sol_tables(nrow - 1).VarNames(k).StrVal Then
                        Dim val6 As Single = Me.sol_tables(nrow - 1).Rows(ir).RowValues(k).SinVal
                        Dim val7 As Single = Me.sol_tables(nrow - 1).Rows(0).RowValues(k).SinVal
                        ' Each column gives a candidate -rowZero / rowEntry: positive entries feed
                        ' the lower list, negative the upper. Example: row-0 value 6 over entry 2
                        ' gives -3 to the lower list; over -2 it gives 3 to the upper list.
                        If val6 > 0 Then
                            lb_ar.Add(-val7 / val6)
                        End If
                        If val6 < 0 Then
                            ub_ar.Add(-val7 / val6)

                        End If
                    End If
                Next


                Dim upperbd As Single = Single.MaxValue
                Dim lowerbd As Single = Single.MinValue

                ' Lower bound is the largest lower candidate and upper bound the smallest upper
                ' candidate. An empty list leaves Single.MinValue or Single.MaxValue, which later
                ' reads as unbounded.
                For k = 0 To lb_ar.Count - 1
                    If CSng(lb_ar.Item(k)) > lowerbd Then
                        lowerbd = CSng(lb_ar(k))
                    End If
                Next
                For k = 0 To ub_ar.Count - 1
                    If CSng(ub_ar.Item(k)) < upperbd Then
                        upperbd = CSng(ub_ar(k))
                    End If
                Next

                Dim CSensC As New CSens()
                CSensC.Var_name = var_name
                For p As Integer = 0 To Me.cp.DecVars.Count - 1
                    If Me.cp.DecVars(p).Vname = var_name Then
                        ii = p
                        Exit For
                    End If
                Next
                CSensC.Var_val = Me.cp.DecVars(ii).CORVal
                CSensC.RCost_SPrice = -99
                CSensC.LBound = Math.Round(lowerbd, 4)
                CSensC.UBound = Math.Round(upperbd, 4)
                CSensC.OF_LB = -99
                CSensC.OF_UB = -99
                Me.col_sens.Add(CSensC)

            End If
        Next
        Dim var_name_nb As String

        For k = 2 To Me.nn_dv + 1
            var_name_nb = Me.sol_tables(nrow - 1).VarNames(k).StrVal
            If var_name_nb.Length > 4 Then
                If var_name_nb.Substring(0, 4) = "spv_" Then
                    Continue For
                End If
            End If
            ' A decision variable outside the basis gets UBound equal to its row-0 value, with
            ' LBound left at Single.MinValue.
            If Not (Me.IsBasicVariable(var_name_nb)) Then
                Dim upperbd As Single = Single.MaxValue
                Dim lowerbd As Single = Single.MinValue
                upperbd = Me.sol_tables(nrow - 1).Rows(0).RowValues(k).SinVal
                Dim CSensC As New CSens()

                CSensC.Var_name = var_name_nb
                For p As Integer = 0 To Me.cp.DecVars.Count - 1
                    If Me.cp.DecVars(p).Vname = var_name_nb Then
                        j = p
                        Exit For
                    End If
                Next
                CSensC.Var_val = Me.cp.DecVars(j).CORVal
                CSensC.RCost_SPrice = -99
                CSensC.LBound = Math.Round(lowerbd, 4)
                CSensC.UBound = Math.Round(upperbd, 4)
                CSensC.OF_LB = -99
                CSensC.OF_UB = -99
                Me.col_sens.Add(CSensC)
            End If

        Next

        Dim varj As String
        Dim coc As Integer
        For k = 2 To Me.nn_dv + 1

            'col_sens is the place holder for updating
            varj = Me.sol_tables(nrow - 1).VarNames(k).StrVal
            For k1 As Integer = 0 To Me.col_sens.Count - 1

                If Me.col_sens(k1).Var_name = varj Then
                    coc = k1
                    Exit For
                End If

            Next
            Me.col_sens(coc).RCost_SPrice = Math.Round(Me.sol_tables(nrow - 1).Rows(0).RowValues(k).SinVal, 4)
            ' For decision variables Var_val ends up holding the objective coefficient, replacing
            ' the value set earlier.
            Me.col_sens(coc).Var_val = Me.cp.OFCoeff(k - 2).CORVal
            ' -9999999 stands for an unbounded side. Otherwise OF_LB / OF_UB is the objective with
            ' this variable set to the bound and the others at their current values.
            If Me.col_sens(coc).LBound = Single.MinValue Then
                Me.col_sens(coc).OF_LB = -9999999
            Else
                Me.col_sens(coc).OF_LB = Me.ComputeObj(k - 2, Me.col_sens(coc).LBound)
            End If
            If Me.col_sens(coc).UBound = Single.MaxValue Then
                Me.col_sens(coc).OF_UB = -9999999
            Else
                Me.col_sens(coc).OF_UB = Me.ComputeObj(k - 2, Me.col_sens(coc).UBound)
            End If

        Next
        'Add nn_cn more rows at the end 

        For k = 0 To Me.nn_cn - 1
            Dim csensc As New CSens()
            Dim ub As Single = Single.MaxValue
            Dim lb As Single = Single.MinValue
            Dim lb_arr As New System.Collections.ArrayList
            Dim ub_arr As New System.Collections.ArrayList
            Dim slack As Single
            Dim coef_val As Single
            ncol = Me.sol_tables((Me.sol_tables.Count - 1)).Rows(0).RowValues.Count

            ' rhs_col is the RHS index; piv_col is column rg + k, the xxv_ column of constraint k
            ' + 1.
            Dim rhs_col As Integer = ncol - Me.nn_cn - 1
            Dim piv_col As Integer = ncol - Me.nn_cn + k
            For ik As Integer = 0 To Me.nn_cn - 1

                slack = Me.sol_tables(Me.sol_tables.Count - 1).Rows(ik + 1).RowValues(rhs_col).SinVal
                coef_val = Me.sol_tables(Me.sol_tables.Count - 1).Rows(ik + 1).RowValues(piv_col).SinVal
                ' Each basis row gives -RHS / entry. Positive entries go to ub_arr, whose maximum
                ' becomes lb; negative entries go to lb_arr, whose minimum becomes ub. Example:
                ' RHS 4 and entry 2 give -2 as a lower candidate.
                If coef_val > 0 Then
                    ub_arr.Add(-slack / coef_val)
                ElseIf coef_val < 0 Then
                    lb_arr.Add(-slack / coef_val)
                End If
            Next
            For ik As Integer = 0 To ub_arr.Count - 1
                If CSng(ub_arr.Item(ik)) > lb Then lb = CSng(ub_arr(ik))
            Next
            For ik As Integer = 0 To lb_arr.Count - 1
                If CSng(lb_arr(ik)) < ub Then ub = CSng(lb_arr.Item(ik))
            Next
            ' Shadow price is row 0 of this constraint's slv_ column, or the negated row-0 value
            ' of its spv_ column. The suffix after the four-character prefix is compared with k +
            ' 1 by VB's late-bound conversion.
            For ik As Integer = 1 To ncol - 1
                Dim tag As String = Me.sol_tables(nrow - 1).VarNames(ik).StrVal
                If tag.Length > 4 Then
                    If tag.Substring(0, 4) = "slv_" AndAlso tag.Substring(4, tag.Length - 4) = k + 1 Then
                        csensc.RCost_SPrice = Math.Round(Me.sol_tables(nrow - 1).Rows(0).RowValues(ik).SinVal, 4)
                    End If
                    If tag.Substring(0, 4) = "spv_" AndAlso tag.Substring(4, tag.Length - 4) = k + 1 Then
                        csensc.RCost_SPrice = Math.Round(-Me.sol_tables(nrow - 1).Rows(0).RowValues(ik).SinVal, 4)
                    End If
                End If
            Next
            csensc.Var_name = "Constraint [" + (k + 1).ToString + "]"
            csensc.Var_val = Me.cp.CNS(k).RHval
            csensc.LBound = Math.Round(lb, 4)
            csensc.UBound = Math.Round(ub, 4)
            csensc.OF_LB = -99
            csensc.OF_UB = -99
            Me.col_sens.Add(csensc)
        Next

    End Sub

    ''' <summary>
    ''' Objective at the current variable values with variable chi replaced by chi_val. Example:
    ''' coefficients 3 and 5, values 2 and 4, chi 0 and chi_val 1 give 3*1 + 5*4 = 23.
    ''' </summary>
    Private Function ComputeObj(ByVal chi As Integer, ByVal chi_val As Single) As Single
        'chi is the indexChosen cell var at present holds the value of this var
        Dim i As Integer
        Dim res As Single = 0
        For i = 0 To Me.nn_dv - 1
            If i = chi Then
                res = res + Me.cp.OFCoeff(i).CORVal * chi_val
            Else
                res = res + Me.cp.DecVars(i).CORVal * Me.cp.OFCoeff(i).CORVal
            End If
        Next
        Return res
    End Function

    Private Sub PopulateDummyTable()
        Dim st As New SimplexA.ColTables
    End Sub

    Private Sub mnuViewTableau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTableau.Click
        'We have to reset stables
        If sol_tables Is Nothing Then
            sol_tables = New SimplexA.ColTables()
        End If

        If sol_tables.Count = 0 Then
            MsgBox("There are no tables with the present optimization setup. Redo the computation.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim frm_t As Ftest
        If (MLinpro.frm_ftest Is Nothing) Then
            frm_t = New Ftest
            MLinpro.frm_ftest = frm_t
        Else
            frm_t = MLinpro.frm_ftest
            frm_t.Activate()
            frm_t.grd2.Clear(ClearFlags.All)
        End If

        frm_t.MdiParent = MLinpro.frm_main

        frm_t.nn_cn = Me.nn_cn
        frm_t.stabs = sol_tables
        frm_t.obj = Me.cp.Objective

        ' The viewer opens on the last table.
        frm_t.tbl_index = sol_tables.Count - 1
        frm_t.ProcessDisplay(sol_tables.Count - 1)
        frm_t.Show()

    End Sub

    Private Sub mnuSensReport_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSensReport.Click

        If sol_tables Is Nothing Then
            sol_tables = New SimplexA.ColTables()
        End If

        If sol_tables.Count = 0 Then
            MsgBox("There are no tables with the present optimization setup to carryout sensitivity analysis. Redo the computation.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' DoOFSens needs at least one table, which the Count check above ensures.
        DoOFSens()
        Dim frm As FSens

        If (MLinpro.frm_sens Is Nothing) Then
            frm = New FSens
            MLinpro.frm_sens = frm

        Else
            frm = MLinpro.frm_sens
            frm.Activate()
            frm.grd1.Clear(ClearFlags.All)

        End If

        frm.MdiParent = MLinpro.frm_main

        frm.col_sens = Me.col_sens
        frm.cpx = Me.cp
        frm.nn_dv = Me.nn_dv
        frm.nn_cn = Me.nn_cn
        frm.ProcessDisplay()
        frm.Show()


    End Sub


#End Region

#End Region

#Region "FILE EVENTS"
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        'if cell is in editing mode then save the data if necessary
        If ((Me.grd.Editor) IsNot Nothing) Then
            If (Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col)) Then
                Dim ans1 As MsgBoxResult
                ans1 = MsgBox("Data is being edited. End Edit?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel)
                If ans1 = MsgBoxResult.Cancel Then
                    e.Cancel = True
                ElseIf ans1 = MsgBoxResult.Yes Then
                    Me.grd.FinishEditing()
                Else
                    'discard data and end edit.
                End If
            End If
        End If

        'after abandoning the editing(or not editing)...
        'check if unsaved data is present then
        '1. Save data as in mnusaveas click. or
        '2. Save data in  of Unnamed proj and close or 
        '3. Close without any change.
        If (Me.IsDirty) Or (Me.file_name.Substring(0, 8) = "Unnamed_") Then
            Dim result As MsgBoxResult
            result = MsgBox("Save the data?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel)
            If result = MsgBoxResult.Yes Then
                Me.mnuSaveProject_Click(Me, e)
                ' IsDirty still set after the save attempt means the save was cancelled or refused
                ' by validation.
                If (Me.IsDirty) Then
                    Dim resp As MsgBoxResult
                    resp = MsgBox("Close anyway?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If resp = MsgBoxResult.No Then e.Cancel = True
                End If
            ElseIf result = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub mnuSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProject.Click
        'saves or ovewrites the present data to the curr project file 
        Dim g As String = IsGridDataOK()

        If g <> "OK" Then
            MsgBox("Cannot save. " + g, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' An Unnamed_ project asks for a path first; cancelling leaves it unnamed and dirty.
        If Me.file_name.Substring(0, 8) = "Unnamed_" Then
            Dim dlg1 As New SaveFileDialog()
            dlg1.Filter = "LINPRO files (*.linpro)|*.linpro"
            dlg1.FilterIndex = 1
            dlg1.RestoreDirectory = True
            If dlg1.ShowDialog() = DialogResult.OK Then
                SaveData(dlg1.FileName)
                Me.IsDirty = False
                Me.file_name = dlg1.FileName
                Me.Text = DirDisplyName(Me.file_name)
            End If

        Else
            ' A named project is written only when dirty.
            If Me.IsDirty Then
                SaveData(Me.file_name)
                Me.IsDirty = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' BinaryFormatter writes the whole cp object graph, so every type it reaches must be
    ''' serializable.
    ''' </summary>
    Private Sub SaveData(ByVal data_file As String)
        Dim F_stream As New FileStream(data_file, FileMode.Create, FileAccess.Write)
        Dim Bf As New BinaryFormatter()
        Bf.Serialize(F_stream, Me.cp)
        F_stream.Close()
    End Sub
#End Region

#Region "EDIT EVENTS"
    Private Function IsEditorON() As Boolean
        If ((Me.grd.Editor) IsNot Nothing) Then Return True

    End Function

    Private Sub HandleEditor(ByVal ans1 As MsgBoxResult)
        If (Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col)) Then
            If ans1 = MsgBoxResult.Cancel Then
                'Restore the original val
                Me.grd.FinishEditing(True)
            ElseIf ans1 = MsgBoxResult.Yes Then
                Me.grd.FinishEditing() 'not end edit bcos it doesnt update val in the cell and reset cell w/o any message
                Me.grd.Select(Me.grd.Row, Me.grd.Col)
            ElseIf ans1 = MsgBoxResult.No Then
                Me.grd.FinishEditing()
            End If
        End If


    End Sub

    Private Sub mnuSaveProjectAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProjectAs.Click
        'All data is saved in a new file.
        'Change name in main then the file name and main title
        'create a new data file

        Dim g As String = IsGridDataOK()

        If g <> "OK" Then
            MsgBox("Cannot save. " + g, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim dlg1 As New SaveFileDialog()
        dlg1.Filter = "LINPRO files (*.linpro)|*.linpro"
        dlg1.FilterIndex = 1
        dlg1.RestoreDirectory = True
        If dlg1.ShowDialog() = DialogResult.OK Then
            SaveData(dlg1.FileName)
            Me.file_name = dlg1.FileName
            Me.Text = DirDisplyName(Me.file_name)
            Me.IsDirty = False            'dirty covers grid change
        End If

    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Me.grd.Select(0, 0, Me.grd.Rows.Count - 1, Me.grd.Cols.Count - 1)
    End Sub

    Private Sub mnuCopyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyGrid.Click
        Clipboard.SetDataObject(Me.grd.Clip)
    End Sub

    Private Sub mnuPasteGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteGrid.Click
        'Only above cell1 and cnst coef
        'set the grid selector to the start of the copied range
        Dim dataObj As IDataObject

        On Error GoTo L0
        dataObj = Clipboard.GetDataObject()

        If (dataObj.GetDataPresent(DataFormats.Text)) Then
            ' The selection is stretched from the current cell to the end of its block, so Clip
            ' fills only that editable block.
            If nr1.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, nr1.r2, nr1.c2, False)
                Me.grd.Clip = CStr(dataObj.GetData(DataFormats.Text))
            End If
            If nr2.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, nr2.r2, nr2.c2, False)
                Me.grd.Clip = CStr(dataObj.GetData(DataFormats.Text))
            End If
            If nr3.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, nr3.r2, nr3.c2, False)
                Me.grd.Clip = CStr(dataObj.GetData(DataFormats.Text))
            End If
            If anr.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, anr.r2, anr.c2, False)
                Me.grd.Clip = CStr(dataObj.GetData(DataFormats.Text))
            End If

            Me.grd.Select(Me.grd.Row, Me.grd.Col, False)
            ' IsGridChanged makes the next validation rebuild cp from the pasted cells.
            Me.IsGridChanged = True

            'can invoke a check of the required data to see if paste is a proper one
            Dim g As String = IsGridDataOK()
            If g <> "OK" Then
                MsgBox(g, MsgBoxStyle.Information)
            End If
            Me.IsDirty = True

        End If

        Exit Sub
L0:
        MsgBox("Unexpected error resulted while pasting data.", MsgBoxStyle.Critical)
    End Sub

#End Region

#Region "COMPUTATION"

    ''' <summary>
    ''' A basic variable's value is the RHS of its row in table scnt. A variable that labels no row
    ''' is nonbasic and returns 0.
    ''' </summary>
    Private Function FindValInTable(ByVal Vname As String, ByVal scnt As Integer) As Single
        'value of the variable in the RHS col of the given table
        Dim rc As Integer
        For i As Integer = 1 To Me.sol_tables(scnt).Rows.Count - 1
            If Vname = Me.sol_tables(scnt).Rows(i).RowValues(0).StrVal Then
                ' RHS index is row width - 1 - nn_cn, since the nn_cn xxv_ columns follow it.
                rc = Me.sol_tables(scnt).Rows(i).RowValues.Count - 1 - Me.nn_cn
                Return Me.sol_tables(scnt).Rows(i).RowValues(rc).SinVal
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' RHS minus LHS at the stored variable values. Example: 2x + 3y &lt;= 12 with x = 3, y = 1
    ''' gives 3; for 2x + 3y &gt;= 12 with LHS 15 the result is -3.
    ''' </summary>
    Private Function FindSlack(ByVal cno As Integer) As Single
        'rhs minus the lhs evaluated with the optimal decision variables
        Dim i, j As Integer
        Dim slk As Single
        Dim lhs As Single = 0
        Dim vn As String
        Dim dv_val As Single
        For i = 0 To Me.cp.CNS(cno).CNSCF.Count - 1
            vn = Me.cp.CNS(cno).CNSCF(i).Vname
            For j = 0 To Me.nn_dv - 1
                If vn = Me.cp.DecVars(j).Vname Then
                    dv_val = Me.cp.DecVars(j).CORVal
                    Exit For
                End If
            Next
            lhs = lhs + dv_val * Me.cp.CNS(cno).CNSCF(i).CORVal
        Next
        slk = Me.cp.CNS(cno).RHval - lhs
        Return slk
    End Function

    Private Sub mnuDoOptimization_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoOptimization.Click
        'CHECK DATA
        'GO MSGBOX FOR VALUABLE RES MESSAGES
        'CONFIRM THE RESULT AND UPDATE T GRID
        'MORE THAN ONE UNIQUE SOLUTION CAN BE THERE IN MORE THAN ONE TABLES.
        'THIS MEANS UNIQUE SOLUTION PER TABLE BUT DIFF RES VARS IN 2 DIFF TABLES.
        'FOR UNIQUE SOLUTION IN ALL POSSIBLE CASES, 
        'THERE MUST BE UNIQ SOLN IN 2 SIMULT TABLES

        On Error GoTo L0

        If Me.IsEditorON Then
            Dim ans1 As MsgBoxResult
            ans1 = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            HandleEditor(ans1)

        End If

        'Chk if the gridobject is ok??
        Dim g As String = IsGridDataOK()
        If g <> "OK" Then
            MsgBox("The grid data has some problem.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Old tables are dropped and the tableau window closed before solving, so no view keeps
        ' showing an earlier run.
        Me.sol_tables = New SimplexA.ColTables()
        If (MLinpro.frm_ftest IsNot Nothing) Then

            Dim frm As Ftest = MLinpro.frm_ftest
            frm.Close()

        End If

        'Remove all old results in cp
        'Need to remove old result in the grid
        DefaultNonResults()
        Dim result_code1 As String

        result_code1 = ""

        DoOptimization(result_code1)

        cp.ResCode = result_code1

        'Loop thru and populate  variable values only if it is unique
        If (result_code1 = "UNIQUE SOLUTION" Or result_code1 = "ALTERNATE SOLUTION") AndAlso Me.sol_tables.Count > 0 Then
            Dim p, k, nn_tbl, reslt_col As Integer
            nn_tbl = Me.sol_tables.Count - 1
            For p = 0 To Me.nn_dv - 1
                Me.cp.DecVars(p).CORVal = Me.FindValInTable(Me.cp.DecVars(p).Vname, nn_tbl)
            Next
            'obj val

            reslt_col = Me.sol_tables(nn_tbl).Rows(0).RowValues.Count - 1 - Me.nn_cn

            ' For MINIMIZE the tableau maximizes -Z, so row 0's RHS is negated to report the
            ' minimum.
            If Me.cp.Objective = "MAXIMIZE" Then
                Me.cp.ObjVal = Me.sol_tables(nn_tbl).Rows(0).RowValues(reslt_col).SinVal
            Else
                Me.cp.ObjVal = -Me.sol_tables(nn_tbl).Rows(0).RowValues(reslt_col).SinVal
            End If

            'Entry for optimal contraint(optconst)
            For k = 0 To Me.nn_cn - 1
                Me.cp.CNS(k).OptConstr = Me.FindSlack(k)
            Next

            ' Only a unique result gets the table count appended, e.g. "UNIQUE SOLUTION [3 ITER.]"
            ' for the initial table plus two pivots.
            If result_code1 = "UNIQUE SOLUTION" Then
                Me.cp.ResCode = "UNIQUE SOLUTION [" + CStr(Me.sol_tables.Count) + " ITER.]"

            End If

        End If

        ' The grid is rebuilt from cp and now matches it. Clearing IsGridChanged lets GridToObject
        ' skip a rebuild; IsDirty stays set because the results are unsaved.
        Me.PopulateGridAndData()
        Me.IsGridChanged = False
        Me.IsDirty = True
        Exit Sub
L0:
        MsgBox("Unexpected error in computation. Check data.", MsgBoxStyle.Critical)
    End Sub

    Private Sub DoOptimization(ByRef res_code As String)
        'Data config will have been set. Need to start by initializing the table
        'call Simplex process on itercnt variable preserving values in SimpTables
        'given IterCnt check the res code for UNBOUNDED OR UNFEASIBLE SOL
        'else do again with itercnt incremented by 1.
        Dim ratn As Integer
        Dim msgstr As String
        Dim msgstr1 As String = ""

        PopulateInitialTable(msgstr1)
        If msgstr1 = "INFEASIBLE SOLUTION" Then
            res_code = "INFEASIBLE SOLUTION"
            MsgBox(msgstr1, MsgBoxStyle.Critical)
            Exit Sub
        End If

        msgstr = ""

        ' ratn starts at -1 so the first pass pivots table 0. Each pass appends one table, so ratn
        ' always names the newest one. The loop ends only when ProcessSimplex sets msgstr.
        ratn = -1
        While msgstr = ""
            ratn = ratn + 1
            ProcessSimplex(ratn, msgstr)

        End While

        If msgstr <> "" Then
            If msgstr = "ALTERNATE SOLUTION" Then
                res_code = "ALTERNATE SOLUTION"
                MsgBox(msgstr, MsgBoxStyle.Exclamation)
            ElseIf msgstr = "UNIQUE SOLUTION" Then
                res_code = "UNIQUE SOLUTION"
                MsgBox(msgstr, MsgBoxStyle.Information)
            ElseIf msgstr = "UNBOUNDED SOLUTION" Then
                res_code = "UNBOUNDED SOLUTION"
                MsgBox(msgstr, MsgBoxStyle.Exclamation)
            ElseIf msgstr = "INFEASIBLE SOLUTION" Then
                res_code = "INFEASIBLE SOLUTION"
                MsgBox(msgstr, MsgBoxStyle.Critical)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the counts of &lt;=, &gt;= and = constraints through the three ByRef arguments;
    ''' other signs are not counted.
    ''' </summary>
    Private Sub GetMvalues(ByRef xm1 As Integer, ByRef xm2 As Integer, ByRef xm3 As Integer)
        Dim tmpc As ColConstr
        tmpc = Me.cp.CNS
        xm1 = 0 'no of <=
        For k As Integer = tmpc.Count - 1 To 0 Step -1

            If tmpc(k).InEq = "<=" Then
                xm1 = xm1 + 1
            End If
        Next
        xm2 = 0 'no of >=
        For k As Integer = tmpc.Count - 1 To 0 Step -1
            If tmpc(k).InEq = ">=" Then
                xm2 = xm2 + 1
            End If
        Next
        xm3 = 0 'no of =
        For k As Integer = tmpc.Count - 1 To 0 Step -1

            If tmpc(k).InEq = "=" Then
                xm3 = xm3 + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Regroups constraints as &lt;=, then &gt;=, then =. tmpc1 is the same collection as cp.CNS,
    ''' so matched items are removed from it as they move. The loops run backwards so Remove(k) does
    ''' not shift unvisited items, and each group ends up in reverse of its original order.
    ''' </summary>
    Private Sub RearrangeCNS()
        Dim tmpc1 As ColConstr, tmpc2 As New ColConstr
        tmpc1 = Me.cp.CNS
        For k As Integer = tmpc1.Count - 1 To 0 Step -1

            If tmpc1(k).InEq = "<=" Then
                tmpc2.Add(tmpc1(k))
                tmpc1.Remove(k)
            End If
        Next
        For k As Integer = tmpc1.Count - 1 To 0 Step -1

            If tmpc1(k).InEq = ">=" Then
                tmpc2.Add(tmpc1(k))
                tmpc1.Remove(k)
            End If
        Next
        For k As Integer = tmpc1.Count - 1 To 0 Step -1
            If tmpc1(k).InEq = "=" Then
                tmpc2.Add(tmpc1(k))
                tmpc1.Remove(k)
            End If
        Next
        Me.cp.CNS = tmpc2
    End Sub


#End Region

    '1. Do OFSENS : It deals with the OF coeffs sense.

    'Presently the values of cell_var are available in GradTabs.item(ncount-1).tbasecol
    'do the following
    'copy the values into OF_sens in proper slots the lower and upper bounds are additional params
    'Namely UBS and LBV corresponding to OF_UB,OF_LB of OFF.
    'locate the useful lb, up bd and put them in csens.LBS and csens.UBS
    'n.b the lb up bds of non basic vars are obtained by solving the equations in the tableau
    'and these are not explicitly available in the tables
    'The non-basic values are forced to zero can a basic var take a neg value. No.

    Private Sub FGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
