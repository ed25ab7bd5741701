' A plain stand-in for the Skype client, a host program that can't be had here: it takes the
' arguments that MultiSkype passes, says which account signed in (on its output and in Skype.log
' beside itself) and keeps running until it is killed, as a client does.
Module Skype
    Sub Main(ByVal args() As String)
        Dim account As String = "", password As String = "", secondary As String = ""
        For Each arg As String In args
            If arg.StartsWith("/username:") Then account = arg.Substring(10)
            If arg.StartsWith("/password:") Then password = arg.Substring(10)
            If arg = "/Secondary" Then secondary = " as secondary"
        Next
        Dim line As String = "Signed in " & account & " with password " & password & secondary
        Console.WriteLine(line)
        IO.File.AppendAllText(IO.Path.Combine(AppContext.BaseDirectory, "Skype.log"), line & Environment.NewLine)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
