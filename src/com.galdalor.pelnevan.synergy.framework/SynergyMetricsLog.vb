Imports System.IO

Namespace Global.com.galdalor.pelnevan.synergy.metrics

    ''' <summary>Kinds of metric events besides the framework's own codes.</summary>
    Public Enum MetricEventType As Integer
        RECEIVE_DATA_FROM_SPDS = 100
        PLUGIN_SPECIFIC_TRACKING = 101
    End Enum

    ''' <summary>
    ''' The metrics log, kept locally: one tab-separated line per event (time, id, event type,
    ''' sub code, data) in SynergyMetrics.log in the user's application data folder.
    ''' </summary>
    Public Class SynergyMetricsLog

        Private Shared ReadOnly objLock As New Object

        Public Shared ReadOnly Property LogFile() As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GaldaLor", "Synergy", "SynergyMetrics.log")
            End Get
        End Property

        ''' <summary>Writes one event; False when it could not be written.</summary>
        Public Shared Function logData(ByVal strId As String, ByVal nEventType As Integer, ByVal nSubCode As Integer, ByVal strData As String) As Boolean
            Dim strLine As String = String.Join(vbTab, DateTime.Now.ToString("o"), strId, nEventType.ToString(), nSubCode.ToString(), strData)
            Try
                SyncLock objLock
                    Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
                    File.AppendAllText(LogFile, strLine & Environment.NewLine)
                End SyncLock
                Return True
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        End Function

    End Class

End Namespace
