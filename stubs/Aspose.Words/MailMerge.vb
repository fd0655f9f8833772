' Stand-in for Aspose.Words' mail merge with regions, written from its callers: each region «MERGEFIELD TableStart:X» ..
' «MERGEFIELD TableEnd:X» over a table X of the DataSet is repeated once per row of X (none for an empty table), and the
' merge fields in each copy take that row's values; regions over tables the DataSet lacks are left as they are.
Imports System.Data

Namespace Aspose.Words

    Public Class MailMerge
        Private ReadOnly doc As Document

        Friend Sub New(ByVal owner As Document)
            doc = owner
        End Sub

        Public Sub ExecuteWithRegions(ByVal dataSet As DataSet)
            For Each section As Section In doc.Sections
                Dim body As Body = section.Body
                Dim nFrom As Integer = 0
                Do
                    Dim nStart As Integer = FindMarker(body, "TableStart:", Nothing, nFrom)
                    If nStart < 0 Then Exit Do
                    Dim strTable As String = MarkerTable(CType(body.Children(nStart), Paragraph), "TableStart:")
                    Dim nEnd As Integer = FindMarker(body, "TableEnd:", strTable, nStart)
                    Dim table As DataTable = dataSet.Tables(strTable)
                    If nEnd < 0 OrElse table Is Nothing Then
                        nFrom = nStart + 1
                        Continue Do
                    End If
                    Dim region As List(Of Node) = body.Children.GetRange(nStart, nEnd - nStart + 1)
                    For Each para As Node In region
                        para.Remove()
                    Next
                    Dim nAt As Integer = nStart
                    For Each row As DataRow In table.Rows
                        If row.RowState = DataRowState.Deleted Then Continue For
                        For Each para As Node In region
                            Dim copy As Paragraph = CType(para.Clone(True), Paragraph)
                            FillParagraph(copy, row, strTable)
                            body.InsertAt(nAt, copy)
                            nAt += 1
                        Next
                    Next
                    nFrom = nAt
                Loop
            Next
        End Sub

        ' The first paragraph from nFrom holding a marker field (of the named table, when given).
        Private Shared Function FindMarker(ByVal body As Body, ByVal strPrefix As String, ByVal strTable As String, ByVal nFrom As Integer) As Integer
            For i As Integer = nFrom To body.Children.Count - 1
                Dim strFound As String = MarkerTable(CType(body.Children(i), Paragraph), strPrefix)
                If strFound IsNot Nothing AndAlso (strTable Is Nothing OrElse String.Equals(strFound, strTable, StringComparison.OrdinalIgnoreCase)) Then Return i
            Next
            Return -1
        End Function

        Private Shared Function MarkerTable(ByVal para As Paragraph, ByVal strPrefix As String) As String
            For Each fld As Field In para.Children.OfType(Of Field)()
                If fld.Kind = "MERGEFIELD" AndAlso fld.Name.StartsWith(strPrefix, StringComparison.OrdinalIgnoreCase) Then Return fld.Name.Substring(strPrefix.Length)
            Next
            Return Nothing
        End Function

        ' Drops the region's markers and puts the row's values in place of the fields named after its columns.
        Private Shared Sub FillParagraph(ByVal para As Paragraph, ByVal row As DataRow, ByVal strTable As String)
            For Each fld As Field In para.ChildNodes.OfType(Of Field)().ToArray()
                If fld.Kind <> "MERGEFIELD" Then Continue For
                If String.Equals(fld.Name, "TableStart:" & strTable, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(fld.Name, "TableEnd:" & strTable, StringComparison.OrdinalIgnoreCase) Then
                    fld.Remove()
                ElseIf row.Table.Columns.Contains(fld.Name) Then
                    Dim n As Integer = para.Children.IndexOf(fld)
                    fld.Remove()
                    para.InsertAt(n, New Run(Convert.ToString(row(fld.Name))))
                End If
            Next
        End Sub
    End Class

End Namespace
