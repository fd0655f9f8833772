Imports System.IO
Imports System.Xml

Public Module modCommon
    ' set this to true to enable development mode.
    ' used for various things throughout the application
    Public EasterEggUnlocked As Boolean = False
    ''' <summary>
    ''' A mutable module field, so any code in the application can switch developer mode on at
    ''' runtime; nothing in this module reads it.
    ''' </summary>
    Public bDeveloperFlag As Boolean = False
    Public DEVELOPER_VERSION As String = "2.0.0.5"

    ''' <summary>
    ''' The RAID group defaults and the snapshot reserve are plain Public fields rather than
    ''' constants, so other code can change them at runtime and every later reader sees the new
    ''' value.
    ''' </summary>
    Public PublicDefaultDrivesPerRAID_DP_RAIDGroup As Integer = 16
    Public PublicDefaultDrivesPerRAID_4_RAIDGroup As Integer = 8
    Public PublicDefaultDrivesPerRAID_0_RAIDGroup As Integer = 0
    Public PublicDefaultDrivesPerRAID_1_RAIDGroup As Integer = 0
    Public PublicDefaultDrivesPerRAID_10_RAIDGroup As Integer = 0
    Public PublicDefaultDrivesPerRAID_3_RAIDGroup As Integer = 8
    Public PublicDefaultDrivesPerRAID_5_RAIDGroup As Integer = 8
    Public PublicDefaultDrivesPerRAID_6_RAIDGroup As Integer = 16
    Public PublicDefaultPctSnapShotReserve As Integer = 20

    ' Context Constants...
    Public Const ContextInternal As String = "Internal"
    Public Const ContextPartner As String = "Partner"
    Public Const ContextCustomer As String = "Customer"
    Public Const ContextUnknown As String = "Unknown"
    ''' <summary>
    ''' Starts as ContextUnknown and is replaced only by SetContext; it can hold any text read from
    ''' the context file, not just one of the four constants above.
    ''' </summary>
    Public PublicSynergyContext As String = ContextUnknown

    ''' <summary>
    ''' Overwritten by ApplicationDriveLetter on every call; read nowhere else in this module.
    ''' </summary>
    Private gstrDriveLetter As String

    ' Counters to track instances of a form
    Public CounterPartnerCenter As Integer
    Public CounterIndustryComparativeCapacityCalculator As Integer
    Public CounterReverseAdHocCapacityCalculator As Integer
    Public CounterAdvancedCapacityCalculator As Integer
    Public CounterDeduplicationVisualizer As Integer
    Public CounterOrgChart As Integer
    Public CounterProject As Integer
    Public CounterCheckforUpdates As Integer

    Public PublicProjectHandle As Integer

#Region " Public Constants "

    ''' <summary>
    ''' Private, so other code sees only the full identifiers built from it; each ID is this prefix
    ''' followed by the plugin name, so ID_CAPACITY_WIZARD is
    ''' com.galdalor.pelnevan.synergy.CapacityWizardPlugin.
    ''' </summary>
    Private Const ID_PELNEVAN_PLUGIN_PREFIX As String = "com.galdalor.pelnevan.synergy."

    ' Builtin App or plugin IDs
    Public Const ID_SYNERGY_APP As String = ID_PELNEVAN_PLUGIN_PREFIX & "SynergyApp"

    Public Const ID_HARDWARE_DATABASE_XML As String = ID_PELNEVAN_PLUGIN_PREFIX & "HardwareDatabaseXmlPlugin"
    Public Const ID_HARDWARE_DATABASE_INTERNAL As String = ID_PELNEVAN_PLUGIN_PREFIX & "HardwareDatabaseInternalPlugin"
    Public Const ID_SOFTWARE_DATABASE_XML As String = ID_PELNEVAN_PLUGIN_PREFIX & "SoftwareDatabaseXmlPlugin"
    Public Const ID_SERVICES_DATABASE_XML As String = ID_PELNEVAN_PLUGIN_PREFIX & "ServicesDatabaseXmlPlugin"

    Public Const ID_CAPACITY_WIZARD As String = ID_PELNEVAN_PLUGIN_PREFIX & "CapacityWizardPlugin"
    Public Const ID_ADHOC_CAPACITY_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "AdHocCapacityVisualizerPlugin"
    Public Const ID_REVERSE_ADHOC_CAPACITY_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "ReverseAdHocCapacityVisualizerPlugin"
    Public Const ID_ADVANCED_CAPACITY_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "AdvancedCapacityVisualizerPlugin"
    Public Const ID_INDUSTRY_COMPARATIVE_CAPACITY_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "IndustryComparativeCapacityVisualizerPlugin"
    Public Const ID_DEDUPLICATION_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "DeduplicationVisualizerPlugin"
    Public Const ID_GREEN_VISUALIZER As String = ID_PELNEVAN_PLUGIN_PREFIX & "GreenVisualizerPlugin"

    Public Const ID_CUSTOM_APPLICATIONS_SIZING As String = ID_PELNEVAN_PLUGIN_PREFIX & "CustomApplicationsPerformanceSizingPlugin"
    Public Const ID_DATABASE_SIZING As String = ID_PELNEVAN_PLUGIN_PREFIX & "DatabasePerformanceSizingPlugin"
    Public Const ID_EXCHANGE_SIZING As String = ID_PELNEVAN_PLUGIN_PREFIX & "ExchangePerformanceSizingPlugin"

    Public Const ID_ORG_CHART_BUILDER As String = ID_PELNEVAN_PLUGIN_PREFIX & "OrgChartBuilderPlugin"

    Public Const ID_SOLUTION_COMPARISON_REPORT As String = ID_PELNEVAN_PLUGIN_PREFIX & "SolutionComparisonReportPlugin"
    Public Const ID_CAPACITY_COMPARISON_REPORT As String = ID_PELNEVAN_PLUGIN_PREFIX & "CapacityComparisonReportPlugin"

    ' Constants used for plugin sorting.
    Public Const ORDER_HARDWARE_DATABASE_XML As Int32 = Int32.MinValue
    Public Const ORDER_HARDWARE_DATABASE_INTERNAL As Int32 = Int32.MinValue + 1
    Public Const ORDER_SOFTWARE_DATABASE_XML As Int32 = Int32.MinValue + 2
    Public Const ORDER_SERVICES_DATABASE_XML As Int32 = Int32.MinValue + 3

    ''' <summary>
    ''' Each block of order values starts again at Int32.MinValue, so values are distinct only
    ''' within a block; ORDER_CAPACITY_WIZARD equals ORDER_HARDWARE_DATABASE_XML, and
    ''' ORDER_GREEN_VISUALIZER equals ORDER_CAPACITY_WIZARD.
    ''' </summary>
    Public Const ORDER_CAPACITY_WIZARD As Int32 = Int32.MinValue
    Public Const ORDER_ADHOC_CAPACITY_VISUALIZER As Int32 = Int32.MinValue + 1
    Public Const ORDER_REVERSE_ADHOC_CAPACITY_VISUALIZER As Int32 = Int32.MinValue + 2
    Public Const ORDER_ADVANCED_CAPACITY_VISUALIZER As Int32 = Int32.MinValue + 3
    Public Const ORDER_INDUSTRY_COMPARATIVE_CAPACITY_VISUALIZER As Int32 = Int32.MinValue + 4
    Public Const ORDER_DEDUPLICATION_VISUALIZER As Int32 = Int32.MinValue + 5
    Public Const ORDER_GREEN_VISUALIZER As Int32 = Int32.MinValue

    Public Const ORDER_CUSTOM_APPLICATIONS_SIZING As Int32 = Int32.MinValue
    Public Const ORDER_DATABASE_SIZING As Int32 = Int32.MinValue + 1
    Public Const ORDER_EXCHANGE_SIZING As Int32 = Int32.MinValue + 2

    Public Const ORDER_ORG_CHART_BUILDER As Int32 = Int32.MinValue

    Public Const ORDER_SOLUTION_COMPARISON_REPORT As Int32 = Int32.MinValue
    Public Const ORDER_CAPACITY_COMPARISON_REPORT As Int32 = Int32.MinValue + 1
#End Region

    ''' <summary>
    ''' Detection runs only while CounterPartnerCenter is below 1; otherwise PublicSynergyContext is
    ''' left as it is. Each run first resets the context to ContextUnknown, and passing True for
    ''' bSkipNetworkContextCheck leaves it at that value without any download.
    ''' </summary>
    Public Sub SetContext(ByVal bSkipNetworkContextCheck As Boolean)
        Dim xdoc As XmlDocument
        Dim bLoaded As Boolean
        Dim node As XmlNode
        Dim nodelist As XmlNodeList

        ' Determine the Context 
        If (CounterPartnerCenter < 1) Then
            PublicSynergyContext = ContextUnknown

            If Not (bSkipNetworkContextCheck) Then

                Try
                    xdoc = New XmlDocument
                    ' DTDs in the downloaded file are ignored rather than processed; any
                    ' exception, such as a network failure or malformed XML, is caught and leads
                    ' on to the next source.
                    Using reader As XmlReader = XmlReader.Create("http://intranet.example/tools/xml/context-global.xml", New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore})
                        xdoc.Load(reader)
                    End Using
                    bLoaded = True
                Catch ex As Exception
                    xdoc = Nothing
                    bLoaded = False
                End Try

                ' The three sources are tried strictly in order, and a later one is read only if
                ' every earlier one failed, so at most one document is used.
                If Not bLoaded Then
                    ' The first source is down, try the second one.

                    Try
                        xdoc = New XmlDocument
                        Using reader As XmlReader = XmlReader.Create("http://partners.example/tech-center/context-global.xml", New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore})
                            xdoc.Load(reader)
                        End Using
                        bLoaded = True
                    Catch ex As Exception
                        xdoc = Nothing
                        bLoaded = False
                    End Try
                End If

                ' If we still have not loaded the file, try the third source, then figure we are a customer.
                If (bLoaded = False) Then

                    Try
                        xdoc = New XmlDocument
                        Using reader As XmlReader = XmlReader.Create("http://support.example/download/tools/xml/context-global.xml", New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore})
                            xdoc.Load(reader)
                        End Using
                        bLoaded = True
                    Catch ex As Exception
                        xdoc = Nothing
                        bLoaded = False
                    End Try

                End If

                If (bLoaded) Then
                    nodelist = xdoc.GetElementsByTagName("context")

                    ' Every context element is visited and each overwrites the previous value, so
                    ' the last one in document order wins; a file with no context element leaves
                    ' ContextUnknown from the reset above. The text is used as is, without
                    ' trimming or checking.
                    For Each node In nodelist
                        PublicSynergyContext = node.InnerText
                    Next
                Else
                    PublicSynergyContext = ContextUnknown
                End If
            End If
        End If
    End Sub

    Public Function ApplicationDriveLetter() As String
        ' Left takes the first character of the application directory, giving C for C:\Tools; for
        ' a path beginning with a backslash the result is that backslash.
        gstrDriveLetter = Microsoft.VisualBasic.Left(getApplicationDirectory(), 1)
        Return gstrDriveLetter
    End Function


    Public Function RoundUp(ByVal Value As Double) As Double
        ' Rounds away from zero: 2.1 gives 3, -2.1 gives -3 through Floor, and whole numbers such
        ' as 2.0 stay unchanged.
        If (Value < 0) Then
            Return Math.Floor(Value)
        End If

        Return Math.Ceiling(Value)
    End Function


    Public Function RoundUp(ByVal Value As Decimal) As Decimal
        ' The same rule for Decimal, so values keep Decimal precision instead of passing through
        ' Double; -0.5 gives -1.
        If (Value < 0) Then
            Return Math.Floor(Value)
        End If

        Return Math.Ceiling(Value)
    End Function

End Module
