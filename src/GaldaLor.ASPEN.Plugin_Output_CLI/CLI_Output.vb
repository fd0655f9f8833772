''' <summary>
''' Declares a public class that has no members.
''' </summary>
Public Class CLI_Output
End Class
