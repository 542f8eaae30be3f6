Partial Public Class FSens
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    Friend WithEvents grd1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSens))
        Me.grd1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.grd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd1
        '
        Me.grd1.ColumnInfo = "10,0,0,0,0,85,Columns:"
        Me.grd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd1.Location = New System.Drawing.Point(0, 0)
        Me.grd1.Name = "grd1"
        Me.grd1.Rows.DefaultSize = 17
        Me.grd1.Rows.Fixed = 0
        Me.grd1.Size = New System.Drawing.Size(564, 381)
        Me.grd1.TabIndex = 0
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\LinproHelp.chm"
        '
        'FSens
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(564, 381)
        Me.Controls.Add(Me.grd1)
        Me.HelpProvider1.SetHelpKeyword(Me, "lp_results.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FSens"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Linpro - Sensitivity View"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.grd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
