Imports System.Net

Namespace Global.com.galdalor.pelnevan.synergy.database

    ''' <summary>
    ''' Where the Synergy XML comes from: the first of the context sources that answers (the SE
    ''' web, the Partner Center web, the customer web), else the XML embedded in the program.
    ''' </summary>
    Public Module modXmlSynergy

        Private ReadOnly ContextSources As String()() = {
            New String() {"Internal", "http://intranet.example/tools/xml/context-global.xml"},
            New String() {"Partner", "http://partners.example/tech-center/context-global.xml"},
            New String() {"Customer", "http://support.example/download/tools/xml/context-global.xml"}}

        ''' <summary>"Internal", "Partner", "Customer" or "Embedded".</summary>
        Public Function GetSynergyXmlContext() As String
            For Each source As String() In ContextSources
                Try
                    Using client As New WebClient
                        client.DownloadString(source(1))
                    End Using
                    Return source(0)
                Catch ex As WebException
                End Try
            Next
            Return "Embedded"
        End Function

    End Module

End Namespace
