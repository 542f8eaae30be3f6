<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FFuzzyEdit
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rbCrisp As System.Windows.Forms.RadioButton
    Friend WithEvents rbFuzzy As System.Windows.Forms.RadioButton
    Friend WithEvents txtCrisp As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbMemFun As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdPara As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FFuzzyEdit))
        Me.rbCrisp = New System.Windows.Forms.RadioButton
        Me.rbFuzzy = New System.Windows.Forms.RadioButton
        Me.txtCrisp = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbMemFun = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.grdPara = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.pic = New System.Windows.Forms.PictureBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.grdPara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbCrisp
        '
        Me.rbCrisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCrisp.Location = New System.Drawing.Point(9, 5)
        Me.rbCrisp.Name = "rbCrisp"
        Me.rbCrisp.Size = New System.Drawing.Size(111, 19)
        Me.rbCrisp.TabIndex = 0
        Me.rbCrisp.Text = "Numeric Data"
        '
        'rbFuzzy
        '
        Me.rbFuzzy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFuzzy.Location = New System.Drawing.Point(8, 44)
        Me.rbFuzzy.Name = "rbFuzzy"
        Me.rbFuzzy.Size = New System.Drawing.Size(84, 19)
        Me.rbFuzzy.TabIndex = 1
        Me.rbFuzzy.Text = "Fuzzy Data"
        '
        'txtCrisp
        '
        Me.txtCrisp.Location = New System.Drawing.Point(116, 20)
        Me.txtCrisp.Name = "txtCrisp"
        Me.txtCrisp.Size = New System.Drawing.Size(124, 20)
        Me.txtCrisp.TabIndex = 2
        Me.txtCrisp.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Crisp Value"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(44, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Membership"
        '
        'cmbMemFun
        '
        Me.cmbMemFun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMemFun.Items.AddRange(New Object() {"TriMF", "TrapMF", "GaussMF", "SigmMF", "ISigmMF", "LSigmMF", "ILSigmMF"})
        Me.cmbMemFun.Location = New System.Drawing.Point(116, 60)
        Me.cmbMemFun.Name = "cmbMemFun"
        Me.cmbMemFun.Size = New System.Drawing.Size(124, 21)
        Me.cmbMemFun.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(44, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Parameters"
        '
        'grdPara
        '
        Me.grdPara.ColumnInfo = "2,1,0,0,0,85,Columns:0{Width:58;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:58;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdPara.Location = New System.Drawing.Point(116, 88)
        Me.grdPara.Name = "grdPara"
        Me.grdPara.Rows.Count = 4
        Me.grdPara.Rows.DefaultSize = 17
        Me.grdPara.Rows.Fixed = 0
        Me.grdPara.Size = New System.Drawing.Size(124, 76)
        Me.grdPara.TabIndex = 7
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(116, 172)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(124, 20)
        Me.btnUpdate.TabIndex = 8
        Me.btnUpdate.Text = "Display Fuzzy Data"
        '
        'pic
        '
        Me.pic.BackColor = System.Drawing.Color.White
        Me.pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic.Location = New System.Drawing.Point(248, 60)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(220, 132)
        Me.pic.TabIndex = 9
        Me.pic.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 202)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 20)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(248, 202)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 20)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(324, 202)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(68, 20)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "Reset"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\FuzzyComproHelp.chm"
        '
        'FFuzzyEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 231)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pic)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.grdPara)
        Me.Controls.Add(Me.txtCrisp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbMemFun)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rbFuzzy)
        Me.Controls.Add(Me.rbCrisp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, "fcp_editing_data.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FFuzzyEdit"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Editor"
        CType(Me.grdPara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
