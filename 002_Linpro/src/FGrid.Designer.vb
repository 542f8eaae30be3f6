Partial Class FGrid
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grd As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProjectAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintPV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopyGrid As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPasteGrid As System.Windows.Forms.MenuItem
    Friend WithEvents mnuComputation As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInsert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckGridData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewVariable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewConstraint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDoOptimization As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteDV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteConstr As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuViewTableau As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSensReport As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FGrid))
        Me.grd = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSaveProject = New System.Windows.Forms.MenuItem
        Me.mnuSaveProjectAs = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem
        Me.mnuPrintPV = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuCopyGrid = New System.Windows.Forms.MenuItem
        Me.mnuPasteGrid = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuInsert = New System.Windows.Forms.MenuItem
        Me.mnuNewVariable = New System.Windows.Forms.MenuItem
        Me.mnuNewConstraint = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.mnuDeleteDV = New System.Windows.Forms.MenuItem
        Me.mnuDeleteConstr = New System.Windows.Forms.MenuItem
        Me.mnuComputation = New System.Windows.Forms.MenuItem
        Me.mnuCheckGridData = New System.Windows.Forms.MenuItem
        Me.mnuDoOptimization = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuViewTableau = New System.Windows.Forms.MenuItem
        Me.mnuSensReport = New System.Windows.Forms.MenuItem
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        Me.grd.ColumnInfo = "5,0,0,0,0,95,Columns:"
        Me.grd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd.Location = New System.Drawing.Point(0, 0)
        Me.grd.Name = "grd"
        Me.grd.Rows.Count = 10
        Me.grd.Rows.DefaultSize = 17
        Me.grd.Rows.Fixed = 0
        Me.grd.Size = New System.Drawing.Size(592, 433)
        Me.grd.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuComputation})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuSaveProject, Me.mnuSaveProjectAs, Me.MenuItem9, Me.mnuPageSetup, Me.mnuPrintPV, Me.mnuPrint})
        Me.mnuFile.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuFile.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MergeOrder = 5
        Me.MenuItem2.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem2.Text = "-"
        '
        'mnuSaveProject
        '
        Me.mnuSaveProject.Index = 1
        Me.mnuSaveProject.MergeOrder = 6
        Me.mnuSaveProject.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuSaveProject.Text = "Save Data"
        '
        'mnuSaveProjectAs
        '
        Me.mnuSaveProjectAs.Index = 2
        Me.mnuSaveProjectAs.MergeOrder = 7
        Me.mnuSaveProjectAs.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuSaveProjectAs.Text = "Save Data As"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 3
        Me.MenuItem9.MergeOrder = 8
        Me.MenuItem9.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem9.Text = "-"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Index = 4
        Me.mnuPageSetup.MergeOrder = 9
        Me.mnuPageSetup.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuPageSetup.Text = "Page Setup"
        '
        'mnuPrintPV
        '
        Me.mnuPrintPV.Index = 5
        Me.mnuPrintPV.MergeOrder = 10
        Me.mnuPrintPV.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuPrintPV.Text = "Print Preview"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 6
        Me.mnuPrint.MergeOrder = 11
        Me.mnuPrint.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuPrint.Text = "Print"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectAll, Me.MenuItem6, Me.mnuCopyGrid, Me.mnuPasteGrid, Me.MenuItem4, Me.mnuInsert, Me.MenuItem1, Me.mnuDelete})
        Me.mnuEdit.MergeOrder = 1
        Me.mnuEdit.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuEdit.Text = "Edit"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 0
        Me.mnuSelectAll.MergeOrder = 8
        Me.mnuSelectAll.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.mnuSelectAll.Text = "Select All"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.MergeOrder = 9
        Me.MenuItem6.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem6.Text = "-"
        '
        'mnuCopyGrid
        '
        Me.mnuCopyGrid.Index = 2
        Me.mnuCopyGrid.MergeOrder = 10
        Me.mnuCopyGrid.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuCopyGrid.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuCopyGrid.Text = "Copy Grid"
        '
        'mnuPasteGrid
        '
        Me.mnuPasteGrid.Index = 3
        Me.mnuPasteGrid.MergeOrder = 11
        Me.mnuPasteGrid.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuPasteGrid.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuPasteGrid.Text = "Paste Grid"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.MergeOrder = 12
        Me.MenuItem4.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem4.Text = "-"
        '
        'mnuInsert
        '
        Me.mnuInsert.Index = 5
        Me.mnuInsert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewVariable, Me.mnuNewConstraint})
        Me.mnuInsert.MergeOrder = 13
        Me.mnuInsert.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuInsert.Text = "Insert"
        '
        'mnuNewVariable
        '
        Me.mnuNewVariable.Index = 0
        Me.mnuNewVariable.Text = "New Decision Variable"
        '
        'mnuNewConstraint
        '
        Me.mnuNewConstraint.Index = 1
        Me.mnuNewConstraint.Text = "New Constraint"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 6
        Me.MenuItem1.MergeOrder = 14
        Me.MenuItem1.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem1.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 7
        Me.mnuDelete.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeleteDV, Me.mnuDeleteConstr})
        Me.mnuDelete.MergeOrder = 15
        Me.mnuDelete.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuDelete.Text = "Delete"
        '
        'mnuDeleteDV
        '
        Me.mnuDeleteDV.Index = 0
        Me.mnuDeleteDV.Text = "Decision Variable"
        '
        'mnuDeleteConstr
        '
        Me.mnuDeleteConstr.Index = 1
        Me.mnuDeleteConstr.Text = "Constraint"
        '
        'mnuComputation
        '
        Me.mnuComputation.Index = 2
        Me.mnuComputation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCheckGridData, Me.mnuDoOptimization, Me.MenuItem5, Me.mnuViewTableau, Me.mnuSensReport})
        Me.mnuComputation.MergeOrder = 2
        Me.mnuComputation.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuComputation.Text = "Computation"
        '
        'mnuCheckGridData
        '
        Me.mnuCheckGridData.Index = 0
        Me.mnuCheckGridData.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuCheckGridData.Text = "Check Grid Data"
        '
        'mnuDoOptimization
        '
        Me.mnuDoOptimization.Index = 1
        Me.mnuDoOptimization.MergeOrder = 2
        Me.mnuDoOptimization.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuDoOptimization.Text = "Do Optimization"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MergeOrder = 5
        Me.MenuItem5.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MenuItem5.Text = "-"
        '
        'mnuViewTableau
        '
        Me.mnuViewTableau.Index = 3
        Me.mnuViewTableau.MergeOrder = 6
        Me.mnuViewTableau.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuViewTableau.Text = "View Tableau"
        '
        'mnuSensReport
        '
        Me.mnuSensReport.Index = 4
        Me.mnuSensReport.MergeOrder = 7
        Me.mnuSensReport.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnuSensReport.Text = "View Sensitivity Report"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\LinproHelp.chm"
        '
        'FGrid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 433)
        Me.Controls.Add(Me.grd)
        Me.HelpProvider1.SetHelpKeyword(Me, "lp_data_window.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "FGrid"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Project"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
