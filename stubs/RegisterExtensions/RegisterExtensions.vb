' Stand-in for SynergyRegisterExtensions.exe, the elevated helper that registers the .clv file
' type when the program cannot, which is not here: it notes that it was started in
' registerextensions.log in the temporary folder and ends.
Module RegisterExtensions
    Sub Main(ByVal args As String())
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetTempPath(), "registerextensions.log"), "started " & String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
