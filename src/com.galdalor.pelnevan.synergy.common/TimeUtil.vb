Public Class TimeUtil

    ''' <summary>Seconds from dtStart until now.</summary>
    Public Shared Function getElapsedSeconds(ByVal dtStart As DateTime) As Double
        Return (DateTime.Now - dtStart).TotalSeconds
    End Function

End Class
