''' <summary>
''' Metric codes the framework logs with SynergyMetricsLog.logData.
''' </summary>
Public Enum SynergyMetricType As Integer
    SOLUTION_PUBLISH_GALDALOR = 203
End Enum
