Partial Public Class Ftest
    Inherits System.Windows.Forms.Form
    Friend WithEvents grd2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents tbBack As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbFor As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbAll As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ftest))
        Me.grd2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbBack = New System.Windows.Forms.ToolBarButton
        Me.tbFor = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.tbAll = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.tbCopy = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.grd2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd2
        '
        Me.grd2.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
        Me.grd2.ColumnInfo = "10,0,0,0,0,85,Columns:"
        Me.grd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd2.Location = New System.Drawing.Point(0, 28)
        Me.grd2.Name = "grd2"
        Me.grd2.Rows.DefaultSize = 17
        Me.grd2.Rows.Fixed = 0
        Me.grd2.Size = New System.Drawing.Size(704, 381)
        Me.grd2.TabIndex = 0
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbBack, Me.tbFor, Me.ToolBarButton3, Me.tbAll, Me.ToolBarButton5, Me.tbCopy})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(704, 28)
        Me.ToolBar1.TabIndex = 1
        '
        'tbBack
        '
        Me.tbBack.ImageIndex = 0
        Me.tbBack.Name = "tbBack"
        Me.tbBack.ToolTipText = "Step Backward"
        '
        'tbFor
        '
        Me.tbFor.ImageIndex = 1
        Me.tbFor.Name = "tbFor"
        Me.tbFor.ToolTipText = "Step Forward"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbAll
        '
        Me.tbAll.ImageIndex = 3
        Me.tbAll.Name = "tbAll"
        Me.tbAll.ToolTipText = "View All"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbCopy
        '
        Me.tbCopy.ImageIndex = 2
        Me.tbCopy.Name = "tbCopy"
        Me.tbCopy.ToolTipText = "Copy to Clipboard"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\LinproHelp.chm"
        '
        'Ftest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 409)
        Me.Controls.Add(Me.grd2)
        Me.Controls.Add(Me.ToolBar1)
        Me.HelpProvider1.SetHelpKeyword(Me, "lp_results.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Ftest"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Linpro - Simplex Tableau View"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.grd2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
