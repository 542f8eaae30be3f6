<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbObj As System.Windows.Forms.ComboBox
    Friend WithEvents numDV As System.Windows.Forms.NumericUpDown
    Friend WithEvents numCN As System.Windows.Forms.NumericUpDown
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.numDV = New System.Windows.Forms.NumericUpDown
        Me.numCN = New System.Windows.Forms.NumericUpDown
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbObj = New System.Windows.Forms.ComboBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.numDV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Number of Decision Variables"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Number of Constraints"
        '
        'numDV
        '
        Me.numDV.Location = New System.Drawing.Point(176, 8)
        Me.numDV.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numDV.Name = "numDV"
        Me.numDV.Size = New System.Drawing.Size(44, 20)
        Me.numDV.TabIndex = 2
        Me.numDV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDV.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numCN
        '
        Me.numCN.Location = New System.Drawing.Point(176, 36)
        Me.numCN.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCN.Name = "numCN"
        Me.numCN.Size = New System.Drawing.Size(44, 20)
        Me.numCN.TabIndex = 3
        Me.numCN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCN.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(196, 92)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 20)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(128, 92)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 20)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Objective"
        '
        'cmbObj
        '
        Me.cmbObj.Items.AddRange(New Object() {"MINIMIZE", "MAXIMIZE"})
        Me.cmbObj.Location = New System.Drawing.Point(176, 64)
        Me.cmbObj.Name = "cmbObj"
        Me.cmbObj.Size = New System.Drawing.Size(80, 21)
        Me.cmbObj.TabIndex = 7
        Me.cmbObj.Text = "MINIMIZE"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\LinproHelp.chm"
        '
        'FOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(266, 123)
        Me.Controls.Add(Me.cmbObj)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.numCN)
        Me.Controls.Add(Me.numDV)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, "lp_create_data.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOptions"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Editor Settings"
        CType(Me.numDV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
