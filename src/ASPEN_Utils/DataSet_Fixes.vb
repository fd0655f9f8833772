Public Module DataSet_Fixes
    ''' <summary>
    ''' Both fixes edit the shared ASPEN_Globals.FilerDS in place and then call AcceptChanges, so
    ''' the upgraded rows end up marked Unchanged rather than as pending edits.
    ''' </summary>
    Public Sub DoDataSetFixes()
        LUNTable_iGroupID_MappedTo()
        UpdateShelfInfoFromOldProject()
    End Sub
    ''' <summary>
    ''' Fills the missing iGroupID of each LUN whose preset is "iGroup" by matching MappedTo against
    ''' an iGroup's Name on the same filer.
    ''' </summary>
    Private Sub LUNTable_iGroupID_MappedTo()
        Dim LunR As FilerDataSet.LUNRow
        Dim iGroupR As FilerDataSet.iGroupRow
        Dim igroupRA As FilerDataSet.iGroupRow()

        For Each LunR In ASPEN_Globals.FilerDS.LUN
            ' Only LUNs that still have no iGroupID are touched, so running the fix again changes
            ' nothing.
            If LunR.PresetValue = "iGroup" And LunR.IsiGroupIDNull Then
                ' The filter is built by joining text, so MappedTo is inserted into the expression
                ' as a quoted literal, its apostrophes doubled.
                igroupRA = ASPEN_Globals.FilerDS.iGroup.Select("FilerID = " & LunR.FilerID & " AND Name = '" & LunR.MappedTo.Replace("'", "''") & "'")
                'Consider LUNs in cluster's iGroups.  Such LUN would name its own iGroup's name,
                'probably. Yes this is Preset=iGroup without matching iGroup record. Supported. 

                If igroupRA.Length = 1 Then                         'Found iGroup for the Preset
                    ' The link is set only when exactly one iGroup matches. With no match or
                    ' several matches, iGroupID stays null.
                    iGroupR = igroupRA(0)
                    LunR.iGroupID = iGroupR.iGroupID
                Else
                    'Haven't found an iGroup for this Preset=iGroup... so what...
                End If
            End If
        Next LunR
        ' Commits the new iGroupID values so that they read as the saved state of the project.
        ASPEN_Globals.FilerDS.LUN.AcceptChanges()
    End Sub
    Private Sub UpdateShelfInfoFromOldProject()
        'Handle projects create before the ShelfStacking project changes

        Dim SSR As FilerDataSet.ShelfStackRow
        Dim DSR As FilerDataSet.DiskShelfRow
        Dim ModR As FilerDataSet.ShelfModuleRow
        Dim ModRA(), ModRAB() As FilerDataSet.ShelfModuleRow
        Dim FiPoR As FilerDataSet.FilerPortRow
        Dim FiPo2R As FilerDataSet.FilerPortRow
        Dim SSysR As FilerDataSet.StorageSystemRow

        Dim NextClusterID As Integer
        Dim UpdatedClusterID As Boolean = False
        Dim UpdatedStackID As Boolean = False

        'Get some initial values to make the logic below work
        If ASPEN_Globals.FilerDS.DiskShelf.Rows.Count > 0 Then
            ' Only the first shelf row is checked. A null ClusterID there means the whole project
            ' needs upgrading. If its ShelfID is also above 0, stacks are built from the cabling;
            ' otherwise each shelf just gets a cluster.
            DSR = ASPEN_Globals.FilerDS.DiskShelf.Rows(0)
            With DSR
                If DSR.IsClusterIDNull Then
                    UpdatedClusterID = True
                    If DSR.ShelfID > 0 Then UpdatedStackID = True
                End If
            End With
        End If

        If UpdatedClusterID Then
            'When sure the ClusterID has not been set, Set it.

            If UpdatedStackID Then
                ' For each storage system, every port on its primary filer is checked. The slot-A
                ' shelf modules cabled to a port make up one new stack.
                For Each SSysR In ASPEN_Globals.FilerDS.StorageSystem.Rows
                    'For shelf on A port... create a stack and find shelf X (shelf with ModuleSlotA on the FilerPort) 
                    'Get Filer B port where shelf X is partnered

                    For Each FiPoR In ASPEN_Globals.FilerDS.FilerPort.Select("filerid = " & SSysR.PrimaryFilerID)
                        'ModRA is a set of Shelf Modules which live on or are cabled FROM the FilerPort 
                        ModRA = ASPEN_Globals.FilerDS.ShelfModule.Select("Portid=" & FiPoR.PortID & " AND ModuleSlot = 'A'")
                        If ModRA.Length > 0 Then
                            'Start creating a stack.
                            SSR = ASPEN_Globals.FilerDS.ShelfStack.NewShelfStackRow
                            ' The stack number is asked of DBHelper for the storage system's
                            ' cluster, before the row is added.
                            SSR.StackNumber = DBHelper.getNextStackNumberInCluster(SSysR.ClusterID)
                            ' The stack type comes from the first shelf only. "FC" is tested
                            ' first, so a type containing both "FC" and "ATA" gives FC. A type
                            ' containing neither leaves StackType unset.
                            DSR = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(ModRA(0).DiskShelfID)
                            'Determine stack type according to a disk shelf. Assume a stack only has one type of disk. 
                            If DSR.DiskType.Contains("FC") Then
                                SSR.StackType = "FC"
                            ElseIf DSR.DiskType.Contains("ATA") Then
                                SSR.StackType = "ATA"
                            End If
                            SSR.InAFilerID = SSysR.PrimaryFilerID
                            SSR.InAFilerPortID = FiPoR.PortID
                            SSR.ClusterID = SSysR.ClusterID
                            FiPoR.Used = True
                            ' For clustered systems, the B side is taken from the first shelf's
                            ' slot-B module. It is used only when that module is cabled to the
                            ' partner filer; otherwise the InB fields stay unset.
                            If SSysR.Clustered Then
                                'Find shelf to Filer B port
                                ModRAB = ASPEN_Globals.FilerDS.ShelfModule.Select("diskshelfid=" & ModRA(0).DiskShelfID & " And ModuleSlot='B'")
                                If ModRAB.Length > 0 Then
                                    If ModRAB(0).FilerID = SSysR.PartnerFilerID Then
                                        FiPo2R = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(ModRAB(0).PortID)
                                        SSR.InBFilerID = ModRAB(0).FilerID
                                        SSR.InBFilerPortID = ModRAB(0).PortID
                                        FiPo2R.Used = True
                                    End If
                                End If
                            End If
                            ASPEN_Globals.FilerDS.ShelfStack.AddShelfStackRow(SSR)
                            ' Commits the Used flags set on the A port and on any B port.
                            ASPEN_Globals.FilerDS.FilerPort.AcceptChanges()

                            ' Every shelf on the port's slot-A set joins the stack and takes the
                            ' storage system's cluster ID and its own module type.
                            For Each ModR In ModRA
                                DSR = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(ModR.DiskShelfID)
                                DSR.ShelfModuleType = ModR.ModuleType
                                DSR.StackID = SSR.StackID
                                DSR.ClusterID = SSysR.ClusterID
                                DSR.ShelfModuleType = ModR.ModuleType
                            Next ModR
                        End If
                    Next FiPoR
                Next SSysR
            Else
                ' Without stack data, each shelf gets the ClusterID of the filer that owns its
                ' first shelf module. A shelf with no module keeps a null ClusterID.
                For Each DSR In ASPEN_Globals.FilerDS.DiskShelf.Rows
                    'Set the DiskShelf.ClusterID from the ClusterID of the ShelfModule's Filer
                    ModRA = ASPEN_Globals.FilerDS.ShelfModule.Select("DiskShelfID=" & DSR.DiskShelfID)
                    If ModRA.Length > 0 Then
                        ModR = ModRA(0)
                        NextClusterID = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ModR.FilerID).ClusterID
                        DSR.ClusterID = NextClusterID
                        DSR.ShelfModuleType = ModR.ModuleType
                        ' -1 marks the shelf as not belonging to any stack.
                        DSR.StackID = -1
                    End If
                Next DSR
            End If
            ' Commits the new stacks and shelf values together. When the first shelf already had a
            ' ClusterID, nothing above runs.
            ASPEN_Globals.FilerDS.ShelfStack.AcceptChanges()
            ASPEN_Globals.FilerDS.DiskShelf.AcceptChanges()
        End If
    End Sub
End Module
