' Stand-in for the Windows help viewer: Mono's Help.ShowHelp runs the program that MONO_HELP_VIEWER
' names with one argument, "file.chm::/topic.htm". Debian's xchm shows a .chm but takes the file
' alone, so this hands it the file part and drops the topic. xchm runs with
' wx_filesys_no_mimetypesmanager=1: its toolkit then takes its built-in file types, and shows the
' .htm pages as HTML, not as their source text.
Module HelpViewer
    Sub Main(ByVal args() As String)
        Dim file As String = args(0).Trim(""""c)
        Dim at As Integer = file.IndexOf("::")
        If at >= 0 Then file = file.Substring(0, at)
        Dim start As New Diagnostics.ProcessStartInfo("xchm", """" & file & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("wx_filesys_no_mimetypesmanager") = "1"
        Diagnostics.Process.Start(start)
    End Sub
End Module
