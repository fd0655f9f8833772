' Stand-in for Windows Explorer, which is not here: started on a folder, it notes the folder it
' was asked to show in explorer.log in the temporary folder, one line a call, and ends.
Module Explorer
    Sub Main(ByVal args As String())
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetTempPath(), "explorer.log"), String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
