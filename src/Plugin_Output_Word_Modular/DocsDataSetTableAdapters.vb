Imports System.ComponentModel
Imports System.IO

' The DocsDataSet's table adapters. My.Settings.DocsConnectionString names Jet over Docs.mdb, which
' is not to be had here: the adapters read the Docs tables from the plain DocsDataSet XML shipped
' beside it (Docs.xml in the folder |DataDirectory| names, the plug-in's folder).
Namespace DocsDataSetTableAdapters

    Public MustInherit Class DocsTableAdapter
        Inherits Component

        Public Property ClearBeforeFill As Boolean = True

        ''' <summary>The shipped tables: the connection string's data source, as Docs.xml.</summary>
        Protected Shared Function ReadDocs() As DocsDataSet
            Dim builder As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = My.Settings.DocsConnectionString}
            Dim strSource As String = CStr(builder("Data Source")).Replace("|DataDirectory|", CStr(AppDomain.CurrentDomain.GetData("DataDirectory")))
            Dim docs As New DocsDataSet
            docs.ReadXml(Path.ChangeExtension(strSource, ".xml"))
            Return docs
        End Function

        Protected Function FillFrom(ByVal dataTable As Data.DataTable, ByVal source As Data.DataTable) As Integer
            If ClearBeforeFill Then dataTable.Clear()
            dataTable.Merge(source)
            Return source.Rows.Count
        End Function
    End Class

    Public Class PresetsTableAdapter
        Inherits DocsTableAdapter

        Public Function Fill(ByVal dataTable As DocsDataSet.PresetsDataTable) As Integer
            Return FillFrom(dataTable, ReadDocs().Presets)
        End Function
    End Class

    Public Class PresetMembersTableAdapter
        Inherits DocsTableAdapter

        Public Function Fill(ByVal dataTable As DocsDataSet.PresetMembersDataTable) As Integer
            Return FillFrom(dataTable, ReadDocs().PresetMembers)
        End Function
    End Class

    Public Class DocListTableAdapter
        Inherits DocsTableAdapter

        Public Function Fill(ByVal dataTable As DocsDataSet.DocListDataTable) As Integer
            Return FillFrom(dataTable, ReadDocs().DocList)
        End Function
    End Class

End Namespace
