' Stand-in for the GaldaLor update client, which is not here: Check for Updates starts it beside
' the program; it notes that it was started in updateclient.log in the temporary folder and ends.
Module UpdateClient
    Sub Main(ByVal args As String())
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetTempPath(), "updateclient.log"), "started " & String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
