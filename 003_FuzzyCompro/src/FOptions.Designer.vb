Partial Public Class FOptions
    Inherits System.Windows.Forms.Form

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

#Region "control"
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numCR As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAL As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.numCR = New System.Windows.Forms.NumericUpDown
        Me.numAL = New System.Windows.Forms.NumericUpDown
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.numCR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Number of Criteria"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Number of Alternatives"
        '
        'numCR
        '
        Me.numCR.Location = New System.Drawing.Point(156, 8)
        Me.numCR.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numCR.Name = "numCR"
        Me.numCR.Size = New System.Drawing.Size(64, 20)
        Me.numCR.TabIndex = 2
        Me.numCR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCR.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numAL
        '
        Me.numAL.Location = New System.Drawing.Point(156, 36)
        Me.numAL.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numAL.Name = "numAL"
        Me.numAL.Size = New System.Drawing.Size(64, 20)
        Me.numAL.TabIndex = 3
        Me.numAL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAL.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(156, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 20)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(84, 64)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 20)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\FuzzyComproHelp.chm"
        '
        'FOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(230, 91)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.numAL)
        Me.Controls.Add(Me.numCR)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, "fcp_create_data.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOptions"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Editor Settings"
        CType(Me.numCR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
