' Stand-in for the Windows help viewer: Mono's Help.ShowHelp runs the program that MONO_HELP_VIEWER
' names with one argument, "file.chm::/topic.htm". Debian's xchm shows a .chm but takes the file
' alone, so this hands it the file part and drops the topic.
Module HelpViewer
    Sub Main(ByVal args() As String)
        Dim file As String = args(0).Trim(""""c)
        Dim at As Integer = file.IndexOf("::")
        If at >= 0 Then file = file.Substring(0, at)
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xchm", """" & file & """") With {.UseShellExecute = False})
    End Sub
End Module
