''' <summary>
''' Draws one cabinet (front) view page per storage system: each cabinet the system's controllers
''' and shelves sit in, the controller heads labelled with their hostnames, and the shelves with
''' their disk type, each glued into its cabinet slot.
''' </summary>
Module Visio_FrontView

    Public Sub DoFrontView()
        Dim strProject As String = CType(FilerDS.Project.Rows(0), FilerDataSet.ProjectRow).ProjectName
        For Each drSS As FilerDataSet.StorageSystemRow In FilerDS.StorageSystem.Rows
            currentPageObj = make_new_page("Front View for " & drSS.ClusterName, "Front View for " & drSS.ClusterName, strProject)
            change_scale_to_12inch_per_foot()
            Array.Clear(front_cab, 0, front_cab.Length)

            ' A single enclosure holds both heads: the primary's head is labelled with both names.
            Dim frPrimary As FilerDataSet.FilerRow = FilerDS.Filer.FindByFilerID(drSS.PrimaryFilerID)
            Dim singleEnclosure As Boolean = ASPEN_Util.isSingleEnclosure(frPrimary.Model)
            Dim strPartner As String = ""
            If drSS.Clustered Then strPartner = FilerDS.Filer.FindByFilerID(drSS.PartnerFilerID).Hostname
            frontHead(frPrimary, singleEnclosure, strPartner)
            If drSS.Clustered AndAlso Not singleEnclosure Then frontHead(FilerDS.Filer.FindByFilerID(drSS.PartnerFilerID), False, "")

            For Each drShelf As FilerDataSet.DiskShelfRow In FilerDS.DiskShelf.Select("ClusterID = " & drSS.ClusterID)
                Dim cab As Visio.Shape = frontCabinet(drShelf.Cabinet)
                Dim shelf As Visio.Shape = make_shelf(cab, DBHelper.GetDiskVisioString(drShelf.DiskType), drShelf.ShelfModel, drShelf.ShelfID)
                move_shape_to_cabinet(shelf, cab, drShelf.CabinetSlot)
            Next
        Next
    End Sub

    Private Sub frontHead(ByVal fr As FilerDataSet.FilerRow, ByVal singleEnclosure As Boolean, ByVal strPartner As String)
        Dim cab As Visio.Shape = frontCabinet(fr.Cabinet)
        Dim head As Visio.Shape = make_head(cab, fr.Model)
        move_shape_to_cabinet(head, cab, fr.CabinetSlot)
        label_head(head, fr.Hostname, singleEnclosure, strPartner)
    End Sub

    ' The page's cabinet of that number, made the first time it is needed; cabinets stand side by
    ' side in number order.
    Private Function frontCabinet(ByVal nCabinet As Long) As Visio.Shape
        If front_cab(nCabinet) Is Nothing Then
            front_cab(nCabinet) = make_cabinet(24 + 36 * nCabinet, 96)
        End If
        Return front_cab(nCabinet)
    End Function

End Module
