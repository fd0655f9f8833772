Option Explicit On

Imports Aspose.Words
Imports ASPEN_Utils

''' <summary>
''' Helpers that build the report: they add temporary derived tables to ASPEN_Globals.FilerDS, merge
''' and join the module documents, set document properties, and remove sections whose tables are
''' empty.
''' </summary>
Public Module ModularWord
    Public DS As FilerDataSet

#Region "Export 2 CustomProperties"
    ''' <summary>
    ''' Writes customer, project and consultant fields, then every non-null questionnaire answer, as
    ''' custom properties of doc.
    ''' </summary>
    Public Sub PopulateCustomProperties(ByVal doc As Document, ByVal fds As FilerDataSet)
        Dim cdp As CustomDocumentProperties = doc.CustomDocumentProperties
        ' Exactly one project row is required; two or more rows throw here just as zero does.
        If fds.Project.Rows.Count <> 1 Then
            Throw New Exception("Project table does not have any data.")
        End If
        Dim targetRow As FilerDataSet.ProjectRow
        targetRow = CType(fds.Project.Rows(0), FilerDataSet.ProjectRow)
        SetCustomPropertiesValue(cdp, "_CustomerName", targetRow.CompanyName)
        SetCustomPropertiesValue(cdp, "_Customer_Location", targetRow.CompanyAddress)

        SetCustomPropertiesValue(cdp, "_ProjectName", targetRow.ProjectName)
        ' The ConsultantName value is stored under both "Author" and "_ConsultantName".
        SetCustomPropertiesValue(cdp, "Author", targetRow.ConsultantName)
        SetCustomPropertiesValue(cdp, "_ConsultantName", targetRow.ConsultantName)
        SetCustomPropertiesValue(cdp, "_DocumentVersion", "1.0")
        SetCustomPropertiesValue(cdp, "_EngagementSummary", targetRow.EngagementSummary)

        Dim tmpQuestionaireRow As FilerDataSet.RDS_QuestionaireRow
        For Each tmpQuestionaireRow In fds.RDS_Questionaire
            ' Rows with a null Value are skipped, so their Tag never becomes a property; a tag
            ' already present keeps its old value.
            If Not tmpQuestionaireRow.IsValueNull Then
                ' The row's Tag is used unchanged as the property name.
                SetCustomPropertiesValue(cdp, tmpQuestionaireRow.Tag, tmpQuestionaireRow.Value)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Returns the stopwatch time in milliseconds. The Finally block always runs, so a value is
    ''' returned even after an error; if the failure happens before sw.Start, the result is 0.
    ''' </summary>
    Public Function OpenAndPopulateTemplate(ByVal fds As FilerDataSet, ByVal ModuleDocList As List(Of String)) As Long


        'Populate the license object with the name of the license file.
        Dim license As Aspose.Words.License = New Aspose.Words.License

        Dim moduleMergedDoc, destDoc As Document
        Dim outdir, outfile As String
        Dim sw As New Stopwatch

        Try
            ' This line of code loads the license from a file. It can be an arbitrary stream too.
            license.SetLicense("Aspose.Words.lic")
            ' The derived tables must exist before any module is merged. RemoveViews in Finally
            ' drops them again, because a second run would fail in DataTableCollection.Add on the
            ' duplicate names.
            AddViews()
            Dim Count As Long = 0
            Dim DocumentModuleDir As String = ASPEN_Util.GetPluginDirectory & "\DocumentModules" 'This should be in the Aspen.config file

            If fds.Project.Rows.Count <> 1 Then
                Throw New Exception("Project table does not have any data.")
            End If

            Dim targetRow As FilerDataSet.ProjectRow
            targetRow = CType(fds.Project.Rows(0), FilerDataSet.ProjectRow)

            sw.Start()
            Dim PageCount As Long = 0
            Dim ModuleCount = 0L
            destDoc = Nothing

            ' Each path is loaded and mail-merged on its own, then joined in list order. With an
            ' empty list, destDoc stays Nothing and the later steps throw into the general
            ' handler.
            For Each strModule As String In ModuleDocList
                moduleMergedDoc = New Document(strModule)
                ' ExecuteWithRegions fills the template's merge regions from the tables of fds
                ' that have matching names.
                moduleMergedDoc.MailMerge.ExecuteWithRegions(fds)

                'Append +++++++++++++++++++++++++++++++++++++++++++++++
                'The modules are appended right on the end.
                'Append +++++++++++++++++++++++++++++++++++++++++++++++
                AppendDocument(destDoc, moduleMergedDoc)
            Next

            outdir = ASPEN_Util.GenerateSaveDirStandAlone() & "Word Doc\"
            ' The output name is fixed, so every run replaces the previous file in the same
            ' folder.
            outfile = outdir & "RDSPlus_Doc.doc"

            If Not System.IO.Directory.Exists(outdir) Then
                System.IO.Directory.CreateDirectory(outdir)
            End If

            PopulateCustomProperties(destDoc, fds)

            ' Fields are updated after the custom properties are written, so fields that read
            ' those properties show the new values.
            destDoc.Range.UpdateFields()

            ' Runs after the field update and before saving, so sections with empty tables are
            ' never written to the file.
            CycleBookmarks(destDoc, fds)

            destDoc.Save(outfile)
            ' The elapsed time is shown in seconds, for example 2500 ms shows as 2.5.
            MsgBox("The Word Document Output has completed." & vbLf & "Time: " & sw.ElapsedMilliseconds / 1000.0 & " seconds." & vbLf & "Output is in: " & outdir)
            ' Quoted and without the closing backslash, so the folder reaches Explorer whole on every platform.
            Process.Start("explorer.exe", """" & outdir.TrimEnd("\"c) & """")
        Catch ex As System.IO.IOException
            ' Any IOException raised inside the Try, including one from loading a module, produces
            ' this same message.
            MsgBox("Cannot save document because another process (probably Microsoft Word) already has this file open.", MsgBoxStyle.Exclamation, "Output Error")
        Catch ex As Exception
            ASPEN_Util.HandleEx(ex, True)
        Finally
            RemoveViews()
        End Try
        Return sw.ElapsedMilliseconds
    End Function

    ''' <summary>
    ''' Bookmarks whose names start with "_" are never touched. Any other bookmark named after a
    ''' table of fds that has zero rows is passed to Bookmarks.RemoveBookmarkWithContent. Bookmarks
    ''' with no same-named table are kept.
    ''' </summary>
    Public Sub CycleBookmarks(ByVal myDoc As Document, ByVal fds As FilerDataSet)
        Dim bkmrk As Bookmark
        ' Looped over a copy, since each removal changes the document's live bookmark collection.
        For Each bkmrk In myDoc.Range.Bookmarks.ToArray()
            If Not Left(bkmrk.Name, 1) = "_" Then
            'Is there a table with the same name as this bookmark
                If (Not fds.Tables(bkmrk.Name) Is Nothing) Then
                    'Its there, so is there any data in it?
                    If (fds.Tables(bkmrk.Name).Rows.Count = 0) Then
                        Bookmarks.RemoveBookmarkWithContent(bkmrk)
                    End If
                End If
            End If

        Next
    End Sub

#Region ".Net CustomProperties"
    Public Sub SetCustomPropertiesValue(ByVal props As CustomDocumentProperties, ByVal name As String, ByVal value As String)
        ' Nothing becomes an empty string, so the property is always created or set as a string.
        If value Is Nothing Then value = ""
        If props.Contains(name) Then
            props.Item(name).Value = value
        Else
            props.Add(name, value)
        End If
    End Sub

    ''' <summary>
    ''' Same upsert as SetCustomPropertiesValue, but with no Nothing-to-empty-string step.
    ''' </summary>
    Public Sub AddCustomPropertiesValue(ByVal props As CustomDocumentProperties, ByVal name As String, ByVal value As String)

        If props.Contains(name) Then
            props.Item(name).Value = value
        Else
            props.Add(name, value)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' On the first call the source becomes the destination. Later calls import the source's
    ''' sections into destDoc using the destination's styles.
    ''' </summary>
    Public Sub AppendDocument(ByRef destDoc as Document, ByVal srcDoc As Document)
        If (destDoc Is Nothing) then
            destDoc = srcDoc
        Else
            ' When we append this document, use the destination document's styles.
            Dim formatMode As ImportFormatMode = ImportFormatMode.UseDestinationStyles
            'Handle the specail case for the last_Page doc.
            If Not srcDoc.OriginalFileName.EndsWith("_Last_Page.doc") Then
                ' Loop thorough all sections in the source document.
                For Each srcSection As Section In srcDoc.Sections
                    ' Append the section to the end of the destination document.
                    Dim dstSection As Section = CType(destDoc.ImportNode(srcSection, True, formatMode), Section)

                    ' The source's first section is not added as its own section. Its content is
                    ' poured into destDoc's last section, so no section break separates the
                    ' modules.
                    If srcSection.Equals(srcDoc.FirstSection) Then

                        'Since the first page is an enumeration page, we convert the section break into simple page break.

                        Dim firstParagraph As Paragraph = CType(dstSection.Body.FirstParagraph.Clone(True), Paragraph)
                        Dim lastParagraph As Paragraph = destDoc.LastSection.Body.LastParagraph
                        ' It joins lastParagraph below, so it is not appended a second time.
                        dstSection.Body.FirstParagraph.Remove()

                        destDoc.LastSection.AppendContent(dstSection)

                        ' At this stage the section gets combined with the previous one, we want to preserve it
                        For Each para as Node In firstParagraph.ChildNodes.ToArray()
                            ' Child nodes of the source's first paragraph (looped over a copy, as
                            ' each is moved) go on the paragraph that ended destDoc before the merge.
                            lastParagraph.AppendChild(para)
                        Next

                    Else
                        ' Every later section keeps its own section break.
                        destDoc.AppendChild(dstSection)
                    End If
                Next
            Else
                ' This import passes no format mode, unlike the import used for the other
                ' sections.
                Dim dstSection As Section = CType(destDoc.ImportNode(srcDoc.Sections(0), True), Section)
                destDoc.AppendChild(dstSection)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds filtered or extended copies of ASPEN_Globals.FilerDS tables under new names. The names
    ''' listed in RemoveViews must match these.
    ''' </summary>
    Public Sub AddViews()
        MakeView(ASPEN_Globals.FilerDS.LUN, "PresetValue = 'SDW'", "SDW_LUN")
        MakeView(ASPEN_Globals.FilerDS.LUN, "PresetValue = 'iGroup'", "iGroup_LUN")
        MakeView(ASPEN_Globals.FilerDS.LUN, "PresetValue = 'SDU'", "SDU_LUN")
        MakeView(ASPEN_Globals.FilerDS.LUN, "PresetValue = 'SDW_Cluster'", "SDW_Cluster_LUN")
        MakeView(ASPEN_Globals.FilerDS.FilerPort, "PortType = 'FC'", "FCPort")
        MakeView(ASPEN_Globals.FilerDS.FilerPort, "PortType = 'FC' AND PortMode = 'Target'", "FCPortTarget")

        Dim NewACLList As String
        Dim ACLCount As Long
        Dim iGroupList2 As String, iGroupCounter As Long
        Dim iGroupMember2 As FilerDataSet.iGroupMemberRow
        Dim ZoneMember2 As FilerDataSet.ZoneMemberRow
        Dim ZoneMemberList As String
        Dim MemberCount As Long
        Dim acl2 As FilerDataSet.ACLRow


        'Calculate the RawSize
        For Each diskallocaterow As FilerDataSet.DiskAllocationRow In ASPEN_Globals.FilerDS.DiskAllocation
            ' RawSize is recomputed from the disks assigned and the disk type, and AcceptChanges
            ' keeps the row from staying marked as modified.
            diskallocaterow.RawSize = WAFL.CalculateRAWSize(diskallocaterow.DisksAssigned, diskallocaterow.DiskType)
            diskallocaterow.AcceptChanges()
        Next
        MakeView(ASPEN_Globals.FilerDS.DiskAllocation, "DisksAllocated <> 0", "DiskAllocation2")
        MakeView(ASPEN_Globals.FilerDS.Zone, "", "Zoning1")
        ' The new column exists only on the copy, so the source Zone table is left unchanged.
        ASPEN_Globals.FilerDS.Tables("Zoning1").Columns.Add("MemberList", GetType(String))
        MemberCount = 0
        For Each zone1 As DataRow In ASPEN_Globals.FilerDS.Tables("Zoning1").Rows
            ZoneMemberList = ""
            MemberCount = 0
            ' The ID is concatenated into the filter text and compared as a number.
            For Each ZoneMember2 In ASPEN_Globals.FilerDS.ZoneMember.Select("ZoneID = " & zone1("ZoneID"))

                Dim sanAlias As String = DBHelper.CreateSANAlias(ZoneMember2.MemberID, ZoneMember2.MemberType)

                If sanAlias IsNot Nothing Then
                    ' Members whose alias is Nothing are skipped and do not count, so aliases "A"
                    ' and "B" give "A" + vbLf + "B", with no leading line feed.
                    ZoneMemberList = ZoneMemberList & IIf(MemberCount > 0, vbLf, "") & sanAlias
                    MemberCount += 1
                End If
            Next

            zone1("MemberList") = ZoneMemberList
        Next

        MakeView(ASPEN_Globals.FilerDS.iGroup, "", "iGroup2")
        ASPEN_Globals.FilerDS.Tables("iGroup2").Columns.Add("NodeList", GetType(String))
        iGroupList2 = ""
        iGroupCounter = 0
        ' Table lookup by name is case-insensitive here, so "igroup2" finds "iGroup2".
        For Each iGroup2row As DataRow In ASPEN_Globals.FilerDS.Tables("igroup2").Rows
            iGroupList2 = ""
            iGroupCounter = 0
            For Each iGroupMember2 In ASPEN_Globals.FilerDS.iGroupMember.Select("iGroupID = " & iGroup2row("iGroupID"))
                iGroupList2 = iGroupList2 & IIf(iGroupCounter > 0, vbLf, "") & iGroupMember2.expNodeDescription
                iGroupCounter = iGroupCounter + 1
            Next
            iGroup2row("NodeList") = iGroupList2
        Next

        MakeView(ASPEN_Globals.FilerDS.CIFSShare, "", "CIFSShare2")
        ASPEN_Globals.FilerDS.Tables("CIFSShare2").Columns.Add("ACLList", GetType(String))
        NewACLList = ""
        For Each cifsshare2row As DataRow In ASPEN_Globals.FilerDS.Tables("CIFSShare2").Rows
            NewACLList = ""
            ACLCount = 0
            For Each acl2 In ASPEN_Globals.FilerDS.ACL.Select("CIFSShareID = " & cifsshare2row("CIFSShareID"))
                ' Each entry reads user(right); two ACLs give "Everyone(Full)" + vbLf +
                ' "Admins(Read)".
                NewACLList = NewACLList & _
                    IIf(ACLCount > 0, vbLf, "") & _
                     acl2.ACLUserGroup & "(" & acl2.ACLRight & ")"
                ACLCount = ACLCount + 1
            Next
            cifsshare2row("ACLList") = NewACLList
        Next

        For Each agg As FilerDataSet.AggregateRow In ASPEN_Globals.FilerDS.Aggregate
            ' The snap reserve is passed as a fraction (5 becomes 0.05). The size in MB is divided
            ' by 1024 and rounded by CLng, so 2150400 MB becomes "2100 GB".
            agg.UsableSize = String.Format("{0:F0} GB", CLng(WAFL.AggrUsableSize(agg.DiskType, agg.Disks, agg.RGSize, agg.RAIDType, agg.SnapReserve / 100.0, agg.SyncMirrored, "MB") / 1024))
            agg.AcceptChanges()
        Next
    End Sub

    Public Sub RemoveViews()
        RemoveTable("SDW_LUN")
        RemoveTable("SDU_LUN")
        RemoveTable("iGroup_LUN")
        RemoveTable("SDW_Cluster_LUN")
        RemoveTable("FCPort")
        RemoveTable("iGroup2")
        RemoveTable("CIFSShare2")
        RemoveTable("DiskAllocation2")
        RemoveTable("Zoning1")
        RemoveTable("FCPortTarget")
    End Sub

    ''' <summary>
    ''' DataView.ToTable copies only the rows that pass RowFilter; an empty filter copies all of
    ''' them. The copy is then added to ASPEN_Globals.FilerDS under TableName.
    ''' </summary>
    Public Sub MakeView(ByVal SrcTable As DataTable, ByVal RowFilter As String, ByVal TableName As String)
        Dim TempTable As DataTable

        Dim dv As New DataView(SrcTable)
        dv.RowFilter = RowFilter
        TempTable = dv.ToTable(TableName)
        ASPEN_Globals.FilerDS.Tables.Add(TempTable)
    End Sub

    Public Sub RemoveTable(ByVal TableName As String)
        Dim tmptable As DataTable
        tmptable = ASPEN_Globals.FilerDS.Tables(TableName)
        ' A name that was never added looks up as Nothing, and CanRemove then returns False, so
        ' cleanup after a partial AddViews does not throw.
        If ASPEN_Globals.FilerDS.Tables.CanRemove(tmptable) Then
            ASPEN_Globals.FilerDS.Tables.Remove(tmptable)
        End If
    End Sub

End Module
