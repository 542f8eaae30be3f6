' About box that shows the product name and a fixed version string, closes on OK, and can launch
' the system information program. StartSysInfo first reads a registry value holding the full
' program path, then falls back to a registry folder plus the executable name. Option Strict Off
' lets the registry Object results go straight into a String.
Option Strict Off
Option Explicit On

Partial Public Class frmAbout
	Inherits System.Windows.Forms.Form
	
	Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		lblName.Text = Application.ProductName
		lblVersion.Text = "Version: 1.0.26012006"
	End Sub
	
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub
	
	Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
		SysInfo.StartSysInfo()
	End Sub
	
	Protected Class SysInfo
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
		Const gREGVALSYSINFOLOC As String = "MSINFO"
		Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
		Const gREGVALSYSINFO As String = "PATH"
		
		Public Shared Sub StartSysInfo()
			Dim SysInfoPath As String
			' Try To Get System Info Program Path\Name From Registry...
			Dim SysInfoKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFO)
			If SysInfoKey Is Nothing Then
				SysInfoPath = ""
			Else
				' The empty default lets a missing value fall through to the folder lookup.
				SysInfoPath = SysInfoKey.GetValue(gREGVALSYSINFO, "")
				SysInfoKey.Close()
			End If
			' Try To Get System Info Program Path Only From Registry...
			If SysInfoPath = "" Then
				SysInfoPath = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name & "\" & gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, "")
				' Validate Existance Of Known 32 Bit File Version
				If SysInfoPath <> "" Then
					' The folder is used only if the executable exists there; otherwise the
					' message appears without any launch attempt.
					If Dir(SysInfoPath & "\MSINFO32.EXE") = "" Then GoTo SysInfoErr
					SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
				End If
			End If
			' Style 1 opens a normal, focused window, and any launch failure lands in the same
			' message.
			Try
				' Start The System Information Program.
				Shell(SysInfoPath, 1)
				' Error - File Can Not Be Found...
			Catch
				GoTo SysInfoErr
			End Try
			Exit Sub
SysInfoErr:
			MsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
		End Sub
	End Class

End Class
