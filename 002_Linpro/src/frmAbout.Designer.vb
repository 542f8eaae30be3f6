Option Strict Off
Option Explicit On

Partial Public Class frmAbout
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblName As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents btnSysInfo As System.Windows.Forms.Button
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
		Me.lblName = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.btnSysInfo = New System.Windows.Forms.Button
		Me.lblVersion = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.SuspendLayout()
		'
		'lblName
		'
		Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblName.Location = New System.Drawing.Point(61, 7)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(227, 28)
		Me.lblName.TabIndex = 0
		Me.lblName.Text = "Linpro"
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(224, 110)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 24)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		'
		'GroupBox1
		'
		Me.GroupBox1.Location = New System.Drawing.Point(8, 98)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(296, 4)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "GroupBox1"
		'
		'btnSysInfo
		'
		Me.btnSysInfo.Location = New System.Drawing.Point(8, 110)
		Me.btnSysInfo.Name = "btnSysInfo"
		Me.btnSysInfo.Size = New System.Drawing.Size(80, 24)
		Me.btnSysInfo.TabIndex = 4
		Me.btnSysInfo.Text = "System Info."
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.Location = New System.Drawing.Point(60, 76)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(10, 16)
		Me.lblVersion.TabIndex = 6
		Me.lblVersion.Text = "#"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(63, 46)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(154, 16)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Linear Programming Software"
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
		Me.PictureBox1.TabIndex = 8
		Me.PictureBox1.TabStop = False
		'
		'frmAbout
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(314, 151)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.btnSysInfo)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblName)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About Linpro"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
