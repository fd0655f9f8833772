Imports System.Text.RegularExpressions

Public Module DBHelper

	''' <summary>
	''' Holds the DataSet that ASPEN_Globals.FilerDS referred to when the module was first used.
	''' Only BuildTempTable and JoinTables go through it; every other method reads
	''' ASPEN_Globals.FilerDS directly. The tables passed to JoinTables must belong to this DataSet,
	''' because the temporary relation is added to its Relations collection.
	''' </summary>
	Private ds As DataSet = ASPEN_Globals.FilerDS
	''' <summary>
	''' Module-wide list of "Table.Column" strings that decides the shape of every JoinTables
	''' result. Callers fill it before joining. Both BuildTempTable and GetTableColumns read it, so
	''' it must not change between those calls.
	''' </summary>
	Public ColumnList As New ArrayList

	''' <summary>
	''' Builds an empty result table with one column per ColumnList entry. "Filer.Hostname" becomes
	''' a column named "Filer_Hostname" that copies the DataType and MaxLength of Filer.Hostname in
	''' ds. An entry with no table prefix becomes an Integer column under its bare name.
	''' </summary>
	Private Function BuildTempTable() As DataTable
		Dim Column As DataColumn
		Dim Col, ColName, tabname As String

		BuildTempTable = New DataTable

		' For each column name in the list
		For Each Col In ColumnList
			' For "a.b.c" this yields table "b" and column "c", so only the last two segments
			' count.
			tabname = ParseNextToLastDot(Col)
			ColName = ParseLastDot(Col)
			' ParseNextToLastDot returns Nothing when there is no dot, and in VB Nothing compares
			' equal to "", so this branch handles unprefixed entries.
			If tabname = "" Then
				' Create we must have an unnecessary dot. Just create a new column.
				Column = New DataColumn(ColName)
				Column.DataType = GetType(Integer)
			Else
				' Use the type from the DataSet
				With ds.Tables(tabname)
					Dim dscol As DataColumn
					dscol = .Columns(ColName)
					Column = New DataColumn(TabColName(tabname, ColName))
					Column.DataType = dscol.DataType
					Column.MaxLength = dscol.MaxLength
				End With
			End If
			BuildTempTable.Columns.Add(Column)
		Next

	End Function

	''' <summary>
	''' Joins two tables of ds on LeftColumn = RightColumn and returns a new table shaped by
	''' ColumnList. INNER keeps left rows with a match. LEFT keeps every left row and leaves the
	''' right columns DBNull when there is no match. RIGHT is run as a LEFT join with the sides
	''' swapped. FULL is built from two LEFT joins. A left row that matches several right rows
	''' yields one output row per match.
	''' </summary>
	Public Function JoinTables(ByVal LeftTable As DataTable, ByVal RightTable As DataTable, ByVal LeftColumn As String, ByVal RightColumn As String, ByVal JoinType As String) As DataTable
		Dim Row, NewRow, NewFirstRow, ParentRow As DataRow
		Dim ParentRows() As DataRow
		Dim ColName As String
		Dim dt1, dt2 As DataTable
		Dim leftcolname As String
		Dim LeftCols, RightCols As ArrayList

		' The result shape comes entirely from ColumnList, so a column of either table that is
		' missing there is simply not copied.
		JoinTables = BuildTempTable()

		' Set a couple of variables based on the join type. We do it this
		' way to make it easier to simplify down the line.
		dt1 = LeftTable
		dt2 = RightTable
		leftcolname = LeftColumn
		' INNER and LEFT keep the variables as set above; any other value except RIGHT and FULL
		' ends in the exception below.
		Select Case JoinType
			Case "INNER"
			Case "LEFT"
			Case "RIGHT"
				' Swapping the tables and the key names turns RIGHT into a LEFT join, so the loop
				' below only ever handles INNER or LEFT.
				dt1 = RightTable
				dt2 = LeftTable
				leftcolname = RightColumn
				RightColumn = LeftColumn
				JoinType = "LEFT"
			' Table1 has every right row and Table2 has every left row. The right rows with no
			' left partner are the Table1 rows whose left key column is null. They are appended to
			' Table2 to give the full outer join. The filter needs LeftTable's join column to be
			' listed in ColumnList.
			Case "FULL"
				' Recurse the RIGHT join
				Dim Table1 As DataTable = JoinTables(RightTable, LeftTable, RightColumn, LeftColumn, "LEFT")
				Dim Table2 As DataTable = JoinTables(LeftTable, RightTable, LeftColumn, RightColumn, "LEFT")

				' Extract just the extra rows that the 2nd outer join adds.
				Dim ExtraRows() As DataRow = Table1.Select(TabColName(LeftTable.TableName, LeftColumn) & " is null")
				For Each Row In ExtraRows
					' Add these onto the first join
					Table2.ImportRow(Row)
				Next

				' Return the table
				Return Table2

			Case Else
				Throw New ApplicationException("SQL syntax error: Unknown Join type '" & JoinType & "'")
		End Select
		' The right table is the parent and the left table is the child, so GetParentRows on a
		' left row returns its matching right rows. The False argument adds no constraints, which
		' lets key values repeat or go unmatched. The fixed name means only one join's relation
		' can exist in ds at a time.
		ds.Relations.Add(New DataRelation("__RELATIONSHIP__", dt2.Columns(RightColumn), dt1.Columns(leftcolname), False))
		' Scratch row used only to hold the left-hand values when a left row has several matches.
		NewFirstRow = JoinTables.NewRow()

		' Iterate through the Left table. This is where the spec differs
		' from any original Vb6 code. This code actually implements an
		' Inner Join.
		LeftCols = GetTableColumns(dt1.TableName)
		' Only the columns of each table that appear in ColumnList are copied, keyed by the
		' table's TableName, which must match the prefix used in ColumnList.
		RightCols = GetTableColumns(dt2.TableName)
		For Each Row In dt1.Rows
			ParentRows = Row.GetParentRows("__RELATIONSHIP__")
			' UBound of an empty array is -1, so with INNER an unmatched left row is skipped
			' entirely.
			If (UBound(ParentRows) >= 0) Or (JoinType <> "INNER") Then
				' Copy the parent columns.
				NewRow = JoinTables.NewRow()
				For Each ColName In LeftCols
					NewRow(TabColName(dt1.TableName, ColName)) = Row(ColName)
				Next
				' -1 means no match (LEFT only), 0 means exactly one match, and anything higher
				' fans out into several rows.
				Select Case UBound(ParentRows)
					' The left-only row is added with its right-hand columns left DBNull.
					Case -1
						JoinTables.Rows.Add(NewRow)
						GoTo NextRow
					Case 0
						ParentRow = ParentRows(0)
						For Each ColName In RightCols
							NewRow(TabColName(dt2.TableName, ColName)) = ParentRow(ColName)
						Next
						JoinTables.Rows.Add(NewRow)
					' Each output row starts as a copy of the left values held in NewFirstRow,
					' then takes one parent's right values. For two matching right rows, two rows
					' are added with identical left columns.
					Case Else
						' Copy what we got so far to the NewFirstRow.
						NewFirstRow.ItemArray = NewRow.ItemArray
						For Each ParentRow In ParentRows
							NewRow = JoinTables.NewRow()
							NewRow.ItemArray = NewFirstRow.ItemArray
							For Each ColName In RightCols
								NewRow(TabColName(dt2.TableName, ColName)) = ParentRow(ColName)
							Next
							JoinTables.Rows.Add(NewRow)
						Next
				End Select
NextRow:
			End If
		Next

		' Removing the relation lets the next call, including the second recursive call of a FULL
		' join, add a relation with the same name again.
		ds.Relations.Remove("__RELATIONSHIP__")

	End Function

	''' <summary>
	''' Builds the same "Table_Column" form as TabColName: spaces become underscores and square
	''' brackets are trimmed from both ends.
	''' </summary>
	Private Function MakeColumnName(ByVal TableName As String, ByVal ColumnName As String) As String
		' Make a standard column name out of a table name and a column
		' name. Note that this is a pretty limited therory, and can run
		' into some conflicts. Use with care.
		Return TableName.Replace(" ", "_").Trim("[]".ToCharArray) & "_" & ColumnName.Replace(" ", "_").Trim("[]".ToCharArray)

	End Function

	''' <summary>
	''' Returns the segment before the last dot. A string whose only dot is at position 0 (".x") is
	''' treated as having no prefix.
	''' </summary>
	Private Function ParseNextToLastDot(ByVal buf As String) As String
		' Return the table name prefix of the column name
		If buf.IndexOf(".") > 0 Then
			Dim arr() As String = buf.Split("."c)
			Return arr(UBound(arr) - 1)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Returns the segment after the last dot, or the whole string when there is no dot after
	''' position 0.
	''' </summary>
	Private Function ParseLastDot(ByVal buf As String) As String
		' Return the column name without tablename prefix
		If buf.IndexOf(".") > 0 Then
			Dim arr() As String = buf.Split("."c)
			Return arr(UBound(arr))
		Else
			Return buf
		End If
	End Function

	''' <summary>
	''' Picks the bare column names from ColumnList whose table prefix equals Table exactly.
	''' JoinTables uses these both to read source rows and to build the result column names.
	''' </summary>
	Private Function GetTableColumns(ByVal Table As String) As ArrayList
		' Return all the columns from a given table that are in the
		' ColumnList()
		Dim i, c As String
		Dim res As New ArrayList
		For Each i In ColumnList
			Dim t As String = ParseNextToLastDot(i)
			c = ParseLastDot(i)
			If t = Table Then
				res.Add(c)
			End If
		Next
		Return res
	End Function

	''' <summary>
	''' "[My Table]" and "Col A" give "My_Table_Col_A": spaces are replaced first, then the brackets
	''' are trimmed. This must match the names BuildTempTable creates, or the row assignments in
	''' JoinTables fail.
	''' </summary>
	Private Function TabColName(ByVal TableName As String, ByVal ColumnName As String) As String
		Return TableName.Replace(" ", "_").Trim("[]".ToCharArray) & "_" & ColumnName.Replace(" ", "_").Trim("[]".ToCharArray)
	End Function

	''' <summary>
	''' Compares the switch's Manufacturer with the literal "Cisco". IsBrocadeSwitch does the same
	''' with "Brocade", so a switch can satisfy at most one of the two.
	''' </summary>
	Public Function IsCiscoSwitch(ByVal SwitchID As Long) As Boolean
		' Return true if SwitchID is a Cisco switch; else return false
		If ASPEN_Globals.FilerDS.FCSwitch.FindBySwitchID(SwitchID).Manufacturer = "Cisco" Then Return True
		Return False
	End Function
	Public Function IsBrocadeSwitch(ByVal SwitchID As Long) As Boolean
		' Return true if SwitchID is a Brocade switch; else return false
		If ASPEN_Globals.FilerDS.FCSwitch.FindBySwitchID(SwitchID).Manufacturer = "Brocade" Then Return True
		Return False
	End Function

	''' <summary>
	''' Produces "Name (Manufacturer Model)", for example "SW1 (VendorX M1)"; MakeModuleLabel gives
	''' "Module Slot 2 (Name)".
	''' </summary>
	Public Function MakeSwitchLabel(ByVal SwitchRow As FilerDataSet.FCSwitchRow) As String
		Return SwitchRow.Name & " (" & SwitchRow.Manufacturer & " " & SwitchRow.Model & ")"
	End Function
	Public Function MakeModuleLabel(ByVal ModuleRow As FilerDataSet.FCSwitchModuleRow) As String
		Return "Module Slot " & ModuleRow.Slot & " (" & ModuleRow.Name & ")"
	End Function

	''' <summary>
	''' Connects a switch port to an item, keeping at most one port per item. The first port already
	''' recorded as connected to the same item type and ID is cleared to -1/-1 before PortID is set.
	''' Both edits call AcceptChanges, so they are committed in the DataSet rather than left
	''' pending.
	''' </summary>
	Public Sub MakeSwitchPortConnection(ByVal PortID As Long, ByVal ConnectionType As ASPEN_Globals.NodeType, ByVal ConnectionID As Long)
		With ASPEN_Globals.FilerDS.FCSwitchPort.FindByPortID(PortID)
			' Remove the previous connection from the DataSet
			Dim prevConn() As FilerDataSet.FCSwitchPortRow = ASPEN_Globals.FilerDS.FCSwitchPort.Select("ConnectedItemType = " & ConnectionType & " AND ConnectedItemID = " & ConnectionID)
			' Only the first earlier port is cleared. If PortID itself was that port, it is
			' cleared and then reconnected just below.
			If prevConn.Length > 0 Then
				With prevConn(0)
					.BeginEdit()
					.ConnectedItemID = -1
					.ConnectedItemType = -1
					.EndEdit()
					.AcceptChanges()
				End With
			End If

			' Make the connection
			.BeginEdit()
			.ConnectedItemID = ConnectionID
			.ConnectedItemType = ConnectionType
			.EndEdit()
			.AcceptChanges()
		End With
	End Sub

	''' <summary>
	''' Turns a port's connected-item reference into a display name using the full-name helpers
	''' below. It returns "" when either field is null or the ID is negative, which is the -1
	''' sentinel that MakeSwitchPortConnection and unMapShelfStack write. An unhandled node type
	''' also gives "".
	''' </summary>
	Public Function MakeConnectedItemName(ByVal PortRow As FilerDataSet.FCSwitchPortRow) As String
		Dim Name As String = ""

		If Not PortRow.IsConnectedItemIDNull AndAlso _
		       Not PortRow.IsConnectedItemTypeNull Then
			Dim ConnectionType As ASPEN_Globals.NodeType = PortRow.ConnectedItemType
			' A negative ID marks a disconnected port, so no lookup is attempted.
			If PortRow.ConnectedItemID >= 0 Then
				Select Case ConnectionType
					Case ASPEN_Globals.NodeType.HBA
						Name &= MakeHBAFullName(PortRow.ConnectedItemID)
					Case ASPEN_Globals.NodeType.SwitchPort
						Name &= MakeSwitchPortFullName(PortRow.ConnectedItemID)
					Case ASPEN_Globals.NodeType.FCPort_Initiator
						Name &= MakeFCPortFullName(PortRow.ConnectedItemID)
					Case ASPEN_Globals.NodeType.FCPort_Target
						Name &= MakeFCPortFullName(PortRow.ConnectedItemID)
					Case ASPEN_Globals.NodeType.FCPort
						Name &= MakeFCPortFullName(PortRow.ConnectedItemID)
				End Select
			End If
		Else
			Return ""
		End If
		Return Name
	End Function

	''' <summary>
	''' Adds a ZoneMember row marked as not Existing. Any exception from the add, such as a table
	''' constraint rejecting the row, is discarded, so the caller gets no signal that the member was
	''' not added.
	''' </summary>
	Public Sub MakeZoneMember(ByVal ZoneID As Long, ByVal MemberID As Long, ByVal MemberType As ASPEN_Globals.NodeType)
		Dim zmrow As FilerDataSet.ZoneMemberRow = ASPEN_Globals.FilerDS.ZoneMember.NewZoneMemberRow
		zmrow.MemberID = MemberID
		zmrow.MemberType = MemberType
		zmrow.ZoneID = ZoneID
		zmrow.Existing = False
		Try
			ASPEN_Globals.FilerDS.ZoneMember.AddZoneMemberRow(zmrow)
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Only HBA members ("Hostname:HBADescription") and FC target port members
	''' ("expController:PortName") have names. Every other type, and a member whose row is gone,
	''' returns Nothing.
	''' </summary>
	Public Function GetZoneMemberName(ByVal zmrow As FilerDataSet.ZoneMemberRow) As String
		Dim hbaRow As FilerDataSet.HBARow
		Dim fportRow As FilerDataSet.FilerPortRow
		Select Case zmrow.MemberType
			Case ASPEN_Globals.NodeType.HBA
				hbaRow = ASPEN_Globals.FilerDS.HBA.FindByHBA_ID(zmrow.MemberID)
				If hbaRow IsNot Nothing Then
					Return hbaRow.Hostname & ":" & hbaRow.HBADescription
				End If
			Case ASPEN_Globals.NodeType.FCPort_Target
				fportRow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(zmrow.MemberID)
				If fportRow IsNot Nothing Then
					Return fportRow.expController & ":" & fportRow.PortName
				End If
		End Select
		Return Nothing
	End Function

	''' <summary>
	''' Moves a zone into a zone set. The change is committed with AcceptChanges, so it does not
	''' show as a pending modification.
	''' </summary>
	Public Sub AddZoneToZoneSet(ByVal ZoneID As Long, ByVal ZoneSetID As Long)
		Dim zrow As FilerDataSet.ZoneRow = ASPEN_Globals.FilerDS.Zone.FindByZoneID(ZoneID)
		zrow.BeginEdit()
		zrow.ZoneSetID = ZoneSetID
		zrow.EndEdit()
		zrow.AcceptChanges()
	End Sub

	''' <summary>
	''' "Hostname - HBADescription". The HBA row is not checked for Nothing, unlike
	''' MakeFCPortFullName, which returns Nothing for an unknown port.
	''' </summary>
	Public Function MakeHBAFullName(ByVal HBA_ID As Long) As String
		Dim hbaRow As FilerDataSet.HBARow
		hbaRow = ASPEN_Globals.FilerDS.HBA.FindByHBA_ID(HBA_ID)
		Return hbaRow.Hostname & " - " & hbaRow.HBADescription
	End Function

	''' <summary>
	''' Reaches the switch through the port's SwitchID, giving for example "SW1 - Port 3".
	''' </summary>
	Public Function MakeSwitchPortFullName(ByVal PortID As Long) As String
		Dim portRow As FilerDataSet.FCSwitchPortRow
		Dim name As String
		portRow = ASPEN_Globals.FilerDS.FCSwitchPort.FindByPortID(PortID)
		name = ASPEN_Globals.FilerDS.FCSwitch.FindBySwitchID(portRow.SwitchID).Name
		Return name & " - Port " & portRow.Name
	End Function

	''' <summary>
	''' "ControllerHostname - PortName", reached through the port's FilerID.
	''' </summary>
	Public Function MakeFCPortFullName(ByVal PortID As Long) As String
		Dim fportRow As FilerDataSet.FilerPortRow
		fportRow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(PortID)
		If fportRow Is Nothing Then
			Return Nothing
		Else
			Dim filerRow As FilerDataSet.FilerRow
			filerRow = ASPEN_Globals.FilerDS.Filer.FindByFilerID(fportRow.FilerID)
			Return filerRow.Hostname & " - " & fportRow.PortName
		End If
	End Function

	''' <summary>
	''' Returns 0 for an unknown model. GetDiskSizeMB below instead throws unless exactly one row
	''' matches.
	''' </summary>
	Public Function GetMBForDiskModel1(ByVal disk_model As String) As Integer
		Dim diskRow() As HardwareDataSet.DiskDrivesRow
		diskRow = ASPEN_Globals.HardwareDS.DiskDrives.Select("Name = '" & disk_model & "'")
		If diskRow.Length > 0 Then
			Return diskRow(0).MB
		Else
			Return 0
		End If
	End Function

	''' <summary>
	''' Exactly one DiskDrives row must match the model name. Zero matches or duplicates both throw.
	''' </summary>
	Public Function GetDiskVisioString(ByVal DiskModel As String) As String
		' Look up the VisioString of the selected disk drive mode.
		Dim dr() As HardwareDataSet.DiskDrivesRow
		dr = HardwareDS.DiskDrives.Select("Name = '" & DiskModel & "'")
		If dr.Length = 1 Then
			Return dr(0).VisioString
		Else
			Throw New Exception("Cannot find Disk Size " & DiskModel & " in DiskDrives table.")
		End If
	End Function

	''' <summary>
	''' Same lookup as GetDiskVisioString, but returns the MB column.
	''' </summary>
	Public Function GetDiskSizeMB(ByVal DiskModel As String) As Long
		' Given a DiskModel string, return the MB of the disk.

		Dim dr1() As HardwareDataSet.DiskDrivesRow
		dr1 = HardwareDS.DiskDrives.Select("Name = '" & DiskModel & "'")
		If dr1.Length = 1 Then
			Return dr1(0).MB
		Else
			Throw New Exception("Cannot find Disk Size " & DiskModel & " in DiskDrives table.")
		End If
	End Function

	''' <summary>
	''' Takes the ID as a string that is pasted into the filter unquoted, so it must be a numeric
	''' literal.
	''' </summary>
	Public Function GetQtreeByQtreeID(ByVal ID As String) As String
		' Get the qtree name from the qtreeID
		Dim datarows() As FilerDataSet.QtreeRow
		datarows = FilerDS.Qtree.Select("QtreeID = " & ID)
		If datarows.Length = 1 Then
			Return datarows(0).Name
		Else
			Throw New Exception("Can't find QtreeID: " & ID & " in Qtree DataTable.")
		End If
	End Function

	''' <summary>
	''' The FlexVol row is dereferenced without a Nothing check.
	''' </summary>
	Public Function GetVolumeNamebyID(ByVal VolumeID As Long) As String
		Dim volRow As FilerDataSet.FlexVolRow
		volRow = ASPEN_Globals.FilerDS.FlexVol.FindByFlexVolID(VolumeID)
		Return volRow.Name
	End Function

	''' <summary>
	''' Returns, in MB, the space a volume needs for its contents: the sum of its qtree quotas plus
	''' each LUN's effective size from WAFL.CalculateEffectiveSize. FractionalReserve is a fraction
	''' (callers pass percent / 100), and each LUN's SnapForChanges percentage is also divided by
	''' 100.
	''' </summary>
	Public Function GetVolumeSubContainerSize(ByVal VolumeID As Long, Optional ByVal FractionalReserve As Double = 1) As Long

		' First, the size of any qtree that is quota-managed.
		Dim myqtrees() As FilerDataSet.QtreeRow
		Dim mylun() As FilerDataSet.LUNRow
		Dim i As Long
		Dim TotalSize As Long = 0
		Dim Count As Long = 0
		Dim lSize As Long
		' Every qtree of the volume counts, converted from its own QuotaUnit to MB.
		myqtrees = FilerDS.Qtree.Select("VolumeID = " & VolumeID)
		If myqtrees.Length > 0 Then
			For i = 0 To (myqtrees.Length - 1)
				TotalSize += WAFL.ConvertSize(myqtrees(i).Quota, myqtrees(i).QuotaUnit, "MB")
				Count += 1
			Next
		End If

		' Next, get the size of any LUN that is in the volume.
		mylun = FilerDS.LUN.Select("VolumeID = " & VolumeID)
		' LUNs are matched by VolumeID alone, so a LUN inside a qtree is counted here as well as
		' through that qtree's quota.
		If mylun.Length > 0 Then
			For i = 0 To (mylun.Length - 1)
				Dim VolRow As FilerDataSet.FlexVolRow = ASPEN_Globals.FilerDS.FlexVol.FindByFlexVolID(VolumeID)
				lSize = WAFL.CalculateEffectiveSize(mylun(i).Size, _
				  mylun(i).Unit, _
				  mylun(i).Reserved, _
				  FractionalReserve, _
				  mylun(i).SnapForChanges / 100, _
				  "MB")
				TotalSize += lSize
				Count += 1

				'If the fractional reserve is 0 and snap for change is 0 as well....
				'Adds a tiny slice to handle the extra needed as minimum amount of space for snapshot
				'The values score 128-2048 are all based on different volume's requirement.
				If FractionalReserve = 0 AndAlso mylun(i).SnapForChanges = 0 Then
					' A fixed extra amount is added by effective LUN size when both reserves are
					' zero. For example, a 20480 MB LUN falls in the 10240 tier and adds 512 MB
					' (total 20992), and a 500 MB LUN adds 128.
					If lSize >= 512000 Then
						TotalSize += 2048
					ElseIf lSize >= 102400 Then
						TotalSize += 1024
					ElseIf lSize >= 10240 Then
						TotalSize += 512
					ElseIf lSize >= 1024 Then
						TotalSize += 256
					Else
						TotalSize += 128
					End If
				End If
			Next
		End If

		Return TotalSize
	End Function
	''' <summary>
	''' Only volumes flagged AutoSize are resized. Their Size becomes the content total from
	''' GetVolumeSubContainerSize, converted from MB into the volume's own unit. The edit is not
	''' committed with AcceptChanges, so it stays a pending change.
	''' </summary>
	Public Sub RecalcVolumeSizes(ByVal volid As Long)
		' Given a volume, recalculate its size based on its AutoSize flag
		' and the size of any qtree and lun on that volume.
		Dim volrow As FilerDataSet.FlexVolRow = ASPEN_Globals.FilerDS.FlexVol.FindByFlexVolID(volid)
		If volrow.AutoSize Then
			volrow.BeginEdit()
			' FractionalReserve is stored as a percentage; dividing by 100 gives the fraction
			' GetVolumeSubContainerSize expects.
			volrow.Size = WAFL.ConvertSize(GetVolumeSubContainerSize(volrow.FlexVolID, volrow.FractionalReserve / 100), "MB", volrow.Unit)
			volrow.EndEdit()
		End If
	End Sub

	''' <summary>
	''' Detaches the children of a deleted VIF by setting their references to the -1 sentinel. This
	''' covers child VIFs through ParentVIFID and interfaces through vifID. The deleted row itself
	''' is not touched.
	''' </summary>
	Public Sub UpdateVIFidOnDelete(ByVal DeletedVIFID As Long)
		' If a VIF gets deleted, then all child vifs/ifs get reassigned to -1.
		Dim childVIFs() As FilerDataSet.VIFRow = ASPEN_Globals.FilerDS.VIF.Select("ParentVIFID = " & DeletedVIFID)
		Dim childIF() As FilerDataSet.NetworkInterfaceRow = ASPEN_Globals.FilerDS.NetworkInterface.Select("vifID = " & DeletedVIFID)

		Dim vrow As FilerDataSet.VIFRow
		For Each vrow In childVIFs
			' Set the parentVIFid to -1
			vrow.ParentVIFID = -1

		Next
		Dim irow As FilerDataSet.NetworkInterfaceRow
		For Each irow In childIF
			irow.vifID = -1
		Next
	End Sub

	''' <summary>
	''' Returns -1 for a Nothing or empty hostname and whenever the match is not unique. Duplicate
	''' hostnames therefore look the same as an unknown one. Many checks below feed this -1 straight
	''' into their filters.
	''' </summary>
	Public Function GetFilerIDbyHostname(ByVal Hostname As String) As Integer
		Dim datarows() As FilerDataSet.FilerRow
		If (Hostname Is Nothing) Or (Hostname = "") Then Return -1

		datarows = FilerDS.Filer.Select("Hostname = '" & Hostname & "'")
		If datarows.Length = 1 Then
			Return datarows(0).FilerID
		Else
			Return -1
		End If
	End Function

	''' <summary>
	''' Returns Nothing unless exactly one controller has this hostname.
	''' </summary>
	Public Function GetFilerRowbyHostname(ByVal Hostname As String) As FilerDataSet.FilerRow
		Dim rows() As FilerDataSet.FilerRow = FilerDS.Filer.Select("Hostname = '" & Hostname & "'")
		If rows.Length = 1 Then
			Return rows(0)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Throws unless exactly one Filer row has the ID. The ID is a string pasted into the filter
	''' unquoted.
	''' </summary>
	Public Function GetHostnamebyFilerID(ByVal ID As String) As String
		Dim datarows() As FilerDataSet.FilerRow
		datarows = FilerDS.Filer.Select("FilerID = " & ID)
		If datarows.Length = 1 Then
			Return datarows(0).Hostname
		Else
			Throw New Exception("Can't find FilerID: " & ID & " in Filer DataTable.")
		End If
	End Function

	''' <summary>
	''' FindByHostID is given the string ID, so it must convert to the key type; an unknown host
	''' throws.
	''' </summary>
	Public Function GetHostnamebyHostID(ByVal ID As String) As String
		Dim hostRow As FilerDataSet.HostRow = FilerDS.Host.FindByHostID(ID)
		If Not hostRow Is Nothing Then
			Return hostRow.Hostname
		Else
			Throw New Exception("Can't find HostID: " & ID & " in Host DataTable.")
		End If
	End Function

	''' <summary>
	''' Throws for both zero and several matches, so a caller gets a row only when the hostname is
	''' unique.
	''' </summary>
	Public Function GetHostRowByHostname(ByVal hostname As String) As FilerDataSet.HostRow
		Dim rows() As FilerDataSet.HostRow = FilerDS.Host.Select("Hostname = '" & hostname & "'")
		If rows.Length = 1 Then
			Return rows(0)
		ElseIf rows.Length = 0 Then
			Throw New Exception("GetHostRowByHostname(" & hostname & "): No hostname by that name")
		ElseIf rows.Length > 1 Then
			Throw New Exception("GetHostRowByHostname(" & hostname & "): Too many hosts with that name")
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Any lookup failure from GetHostRowByHostname propagates as an exception. A found host with a
	''' null account returns Nothing.
	''' </summary>
	Public Function GetSnapDriveServiceAccountByHost(ByVal hostname As String) As String
		Dim hostrow As FilerDataSet.HostRow = GetHostRowByHostname(hostname)
		Dim s As String = Nothing
		If hostrow IsNot Nothing Then
			If Not hostrow.IsSnapDriveSvcAccountNull Then
				s = hostrow.SnapDriveSvcAccount
			End If
		End If
		Return s
	End Function

	''' <summary>
	''' Returns the first non-empty service account among the hosts in the cluster group, in the
	''' order Select returns them, or Nothing when none has one.
	''' </summary>
	Public Function GetSnapDriveServiceAccountByClusterGroup(ByVal ClusterGroup As String) As String
		Dim hostrows() As FilerDataSet.HostRow = FilerDS.Host.Select("ClusterGroup = '" & ClusterGroup & "'")
		Dim s As String = Nothing
		If hostrows.Length > 0 Then
			Dim i As Long
			For i = 0 To hostrows.Length - 1
				If Not hostrows(i).IsSnapDriveSvcAccountNull AndAlso hostrows(i).SnapDriveSvcAccount <> "" Then
					Return hostrows(i).SnapDriveSvcAccount
				End If
			Next
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Reads the VSAN of the switch port wired to the item. The result is 1 when there is no single
	''' connected port or its VSAN is null.
	''' </summary>
	Public Function GetVSAN(ByVal ID As Long, ByVal myType As ASPEN_Globals.NodeType) As Long
		Dim PortRows() As FilerDataSet.FCSwitchPortRow
		Dim VSAN_num As Long = 1

		Select Case myType

			Case ASPEN_Globals.NodeType.FCPort
			Case ASPEN_Globals.NodeType.HBA
		End Select

		' The NodeType is concatenated as its numeric value, matching how MakeSwitchPortConnection
		' stores ConnectedItemType.
		PortRows = FilerDS.FCSwitchPort.Select("ConnectedItemType = " & myType & " AND ConnectedItemID = " & ID)
		If PortRows.Length = 1 Then
			If Not PortRows(0).IsVSANNull Then
				VSAN_num = PortRows(0).VSAN
			End If
		End If

		Return VSAN_num
	End Function

	''' <summary>
	''' Alias forms: "STO_&lt;controller hostname&gt;_&lt;port name&gt;" for controller FC ports,
	''' and "SRV_&lt;host hostname&gt;_&lt;HBA description&gt;" for HBAs. For example, a port "0a"
	''' on controller "ctl1" gives "STO_ctl1_0a". Other types return a readable "Unknown NodeType
	''' (n)" text rather than Nothing.
	''' </summary>
	Public Function CreateSANAlias(ByVal ID As Long, ByVal Type As ASPEN_Globals.NodeType) As String
		' Create a SAN Alias for this particular port/node. This name can be
		' used for zone names, alias names, etc.
		Dim frow As FilerDataSet.FilerRow
		Dim prow As FilerDataSet.FilerPortRow
		Dim hrow As FilerDataSet.HBARow
		Dim hostrow As FilerDataSet.HostRow

		Select Case Type
			' A missing port or controller returns Nothing. The HBA branch below does no such
			' checks.
			Case ASPEN_Globals.NodeType.FCPort
				prow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(ID)
				If prow IsNot Nothing Then
					frow = ASPEN_Globals.FilerDS.Filer.FindByFilerID(prow.FilerID)
				Else : Return Nothing
				End If
				If frow IsNot Nothing Then
					Return "STO_" & frow.Hostname & "_" & prow.PortName
				Else : Return Nothing
				End If

			' The host is reached through the HBA's HostID.
			Case ASPEN_Globals.NodeType.HBA
				hrow = ASPEN_Globals.FilerDS.HBA.FindByHBA_ID(ID)
				hostrow = ASPEN_Globals.FilerDS.Host.FindByHostID(hrow.HostID)
				Return "SRV_" & hostrow.Hostname & "_" & hrow.HBADescription

			Case Else
				Return "Unknown NodeType (" & Type & ")"
		End Select

	End Function

	''' <summary>
	''' Returns the WWPN for a controller FC port, or Nothing if the port is missing or has no WWPN.
	''' For an HBA it returns the HBA's Address column. Other types return a text message.
	''' </summary>
	Public Function GetSANAddress(ByVal ID As Long, ByVal Type As ASPEN_Globals.NodeType) As String
		' Get the WWPN or WWNN (or whatever standard format) for this port/node. 
		Dim prow As FilerDataSet.FilerPortRow
		Dim hrow As FilerDataSet.HBARow
		Dim hostrow As FilerDataSet.HostRow

		Select Case Type
			Case ASPEN_Globals.NodeType.FCPort
				prow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(ID)
				If prow IsNot Nothing AndAlso Not prow.IsWWPNNull Then
					Return prow.WWPN
				Else : Return Nothing
				End If

			Case ASPEN_Globals.NodeType.HBA
				hrow = ASPEN_Globals.FilerDS.HBA.FindByHBA_ID(ID)
				hostrow = ASPEN_Globals.FilerDS.Host.FindByHostID(hrow.HostID)
				Return hrow.Address

			Case Else
				Return "Unknown NodeType (" & Type & ")"
		End Select

	End Function

	''' <summary>
	''' Resolves the controller by hostname first. An unknown or duplicate hostname gives FilerID
	''' -1, which matches nothing and so ends in the exception.
	''' </summary>
	Public Function GetAggregateIDByName(ByVal Controller As String, ByVal AggrName As String) As Long
		Dim datarows() As FilerDataSet.AggregateRow
		Dim ControllerID As Long = GetFilerIDbyHostname(Controller)

		datarows = FilerDS.Aggregate.Select("Name = '" & AggrName & "' AND FilerID = " & ControllerID)
		If datarows.Length = 1 Then
			Return datarows(0).AggregateID
		Else
			Throw New Exception("Can't find AggregateName: " & AggrName & " in Aggregate table.")
		End If
	End Function

	Public Function GetQtreeNameByID(ByVal QtreeID As Long) As String
		Dim row As FilerDataSet.QtreeRow
		row = ASPEN_Globals.FilerDS.Qtree.FindByQtreeID(QtreeID)
		If row IsNot Nothing Then
			Return row.Name
		Else
			Throw New Exception("Can't find QtreeID: " & QtreeID & " in Qtree table.")
		End If
	End Function

	''' <summary>
	''' Returns -1 only for a Nothing name. A name that matches zero or several qtrees on that
	''' controller and volume throws, and GetLUNIDbyName relies on this call.
	''' </summary>
	Public Function GetQtreeIDByName(ByVal ControllerID As Long, ByVal VolumeID As Long, ByVal QtreeName As String) As Long
		Dim datarows() As FilerDataSet.QtreeRow

		If QtreeName Is Nothing Then Return -1
		datarows = FilerDS.Qtree.Select("Name = '" & QtreeName & "' AND FilerID = " & ControllerID & " AND VolumeID = " & VolumeID)
		If datarows.Length = 1 Then
			Return datarows(0).QtreeID
		Else
			Throw New Exception("Can't find QtreeName: " & QtreeName & " in Qtree table.")
		End If
	End Function

	''' <summary>
	''' Finds the storage system in which the controller is either primary or partner. It throws
	''' unless exactly one such row exists.
	''' </summary>
	Public Function GetStorageSystemRowByFilerID(ByVal id As Long) As FilerDataSet.StorageSystemRow
		Dim res() As FilerDataSet.StorageSystemRow = ASPEN_Globals.FilerDS.StorageSystem.Select("PrimaryFilerID = " & id & " OR PartnerFilerID = " & id)
		If res.Length = 1 Then
			Return res(0)
		Else
			Throw New Exception("Can't find FilerID: " & id & " in StorageSystem table.")
		End If
	End Function

	''' <summary>
	''' The exception from GetStorageSystemRowByFilerID is passed on to the caller.
	''' </summary>
	Public Function GetClusterNameByFilerID(ByVal id As Long) As String
		Dim ssrow As FilerDataSet.StorageSystemRow = GetStorageSystemRowByFilerID(id)
		Return ssrow.ClusterName
	End Function

	''' <summary>
	''' The project and company names come from the Project table only when it holds exactly one
	''' row; otherwise both getters return Nothing.
	''' </summary>
	Public Function GetProjectName() As String
		If ASPEN_Globals.FilerDS.Project.Rows.Count = 1 Then
			Return CType(ASPEN_Globals.FilerDS.Project.Rows(0), FilerDataSet.ProjectRow).ProjectName
		End If
		Return Nothing
	End Function
	Public Function GetCustomerName() As String
		If ASPEN_Globals.FilerDS.Project.Rows.Count = 1 Then
			Return CType(ASPEN_Globals.FilerDS.Project.Rows(0), FilerDataSet.ProjectRow).CompanyName
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Maps a shelf module slot name to the controller hostname recorded on the stack. "A" and
	''' "InA" are treated alike, as are "B" and "InB". An unrecognised slot, or a stack whose stored
	''' ID is -1, returns Nothing.
	''' </summary>
	Public Function GetShelfModuleController(ByVal StackID As Long, ByVal ModuleSlot As String) As String
		Dim cid As Long = -1
		Dim row As FilerDataSet.ShelfStackRow = ASPEN_Globals.FilerDS.ShelfStack.FindByStackID(StackID)
		Select Case ModuleSlot
			Case "InA", "A"
				cid = row.InAFilerID
			Case "InB", "B"
				cid = row.InBFilerID
			Case "OutA"
				cid = row.InBFilerID
			Case "OutB"
				cid = row.InAFilerID
		End Select
		' -1 is the unmapped sentinel that unMapShelfStack writes.
		If cid = -1 Then Return Nothing
		Return ASPEN_Globals.FilerDS.Filer.FindByFilerID(cid).Hostname

	End Function

	''' <summary>
	''' Same mapping as GetShelfModuleController, but returns the ID converted to a string, so an
	''' unrecognised slot gives "-1" rather than Nothing.
	''' </summary>
	Public Function GetShelfModuleControllerID(ByVal StackID As Long, ByVal ModuleSlot As String) As String
		Dim cid As Long = -1
		Dim row As FilerDataSet.ShelfStackRow = ASPEN_Globals.FilerDS.ShelfStack.FindByStackID(StackID)
		Select Case ModuleSlot
			Case "InA", "A"
				cid = row.InAFilerID
			Case "InB", "B"
				cid = row.InBFilerID
			Case "OutA"
				cid = row.InBFilerID
			Case "OutB"
				cid = row.InAFilerID
		End Select

		Return cid
	End Function
	''' <summary>
	''' Returns the Slot of the controller port cabled to the given module position, or -1 when the
	''' position is unrecognised or unmapped. Unlike the controller lookups above, each Out position
	''' reads its own Out port column.
	''' </summary>
	Public Function GetShelfModuleControllerSlot(ByVal StackID As Long, ByVal ModuleSlot As String) As Long
		Dim PortID As Long = -1
		Dim row As FilerDataSet.ShelfStackRow = ASPEN_Globals.FilerDS.ShelfStack.FindByStackID(StackID)

		Select Case ModuleSlot
			Case "InA", "A"
				PortID = row.InAFilerPortID
			Case "InB", "B"
				PortID = row.InBFilerPortID
			Case "OutA"
				PortID = row.OutAFilerPortID
			Case "OutB"
				PortID = row.OutBFilerPortID
		End Select

		If PortID = -1 Then Return -1
		Return ASPEN_Globals.FilerDS.FilerPort.FindByPortID(PortID).Slot
	End Function

	''' <summary>
	''' Returns the first ShelfModule row for that shelf and slot name, or Nothing.
	''' </summary>
	Public Function GetShelfModule(ByVal DiskShelfID As Long, ByVal ModuleSlot As String) As FilerDataSet.ShelfModuleRow
		Dim rows() As FilerDataSet.ShelfModuleRow = ASPEN_Globals.FilerDS.ShelfModule.Select("DiskShelfID = " & DiskShelfID & " AND ModuleSlot = '" & ModuleSlot & "'")
		Dim smrow As FilerDataSet.ShelfModuleRow
		If rows.Length > 0 Then
			smrow = rows(0)
		Else
			Return Nothing

		End If
		Return rows(0)

	End Function

	''' <summary>
	''' Same slot-to-port mapping as GetShelfModuleControllerSlot, returning the port's name or
	''' Nothing for -1.
	''' </summary>
	Public Function GetShelfModulePort(ByVal StackID As Long, ByVal ModuleSlot As String) As String
		Dim Pid As Long = -1
		Dim row As FilerDataSet.ShelfStackRow = ASPEN_Globals.FilerDS.ShelfStack.FindByStackID(StackID)
		Select Case ModuleSlot
			Case "InA", "A"
				Pid = row.InAFilerPortID
			Case "InB", "B"
				Pid = row.InBFilerPortID
			Case "OutA"
				Pid = row.OutAFilerPortID
			Case "OutB"
				Pid = row.OutBFilerPortID
		End Select

		If Pid = -1 Then Return Nothing
		Return ASPEN_Globals.FilerDS.FilerPort.FindByPortID(Pid).PortName
	End Function

	''' <summary>
	''' -1 unless exactly one port with that name exists on the controller.
	''' </summary>
	Public Function GetPortID(ByVal ControllerID As Long, ByVal PortName As String) As Long
		Dim rows() As FilerDataSet.FilerPortRow
		rows = ASPEN_Globals.FilerDS.FilerPort.Select("FilerID = " & ControllerID & " AND PortName = '" & PortName & "'")
		If rows.Length = 1 Then
			Return rows(0).PortID
		Else
			Return -1
		End If
	End Function

	''' <summary>
	''' Throws unless exactly one storage system has that ClusterID.
	''' </summary>
	Public Function GetStorageSystemRowByClusterID(ByVal id As Long) As FilerDataSet.StorageSystemRow
		Dim res() As FilerDataSet.StorageSystemRow = ASPEN_Globals.FilerDS.StorageSystem.Select("ClusterID = " & id)
		If res.Length = 1 Then
			Return res(0)
		Else
			Throw New Exception("Can't find ClusterID: " & id & " in StorageSystem table.")
		End If
	End Function

	Public Function GetFlexvolRowByFlexVolID(ByVal id As Long) As FilerDataSet.FlexVolRow
		Dim res As FilerDataSet.FlexVolRow = ASPEN_Globals.FilerDS.FlexVol.FindByFlexVolID(id)
		If res IsNot Nothing Then
			Return res
		Else
			Throw New Exception("Can't find FlexvolID: " & id & " in Flexvol table.")
		End If
	End Function

	Public Function GetQtreeRowByID(ByVal id As Long) As FilerDataSet.QtreeRow
		Dim res As FilerDataSet.QtreeRow = ASPEN_Globals.FilerDS.Qtree.FindByQtreeID(id)
		If res IsNot Nothing Then
			Return res
		Else
			Throw New Exception("Can't find QtreeID: " & id & " in Qtree table.")
		End If
	End Function

	''' <summary>
	''' Every controller is expected to carry exactly one MultiStore row named "vfiler0". Zero or
	''' several throw, and the message looks up the controller's hostname.
	''' </summary>
	Public Function GetVfiler0ID(ByVal ControllerID As Long) As Long
		Dim rows() As FilerDataSet.MultiStoreRow = ASPEN_Globals.FilerDS.MultiStore.Select("FilerID = " & ControllerID & " AND Name = 'vfiler0'")
		Dim row As FilerDataSet.MultiStoreRow
		If rows.Length = 1 Then
			row = rows(0)
		Else
			Throw New Exception("Can't find vfiler0 on Filer: " & ASPEN_Globals.FilerDS.Filer.FindByFilerID(ControllerID).Hostname)
		End If
		Return row.vFilerID
	End Function

	Public Function GetAggregateRowByAggrID(ByVal id As Long) As FilerDataSet.AggregateRow
		Dim res As FilerDataSet.AggregateRow = ASPEN_Globals.FilerDS.Aggregate.FindByAggregateID(id)
		If res IsNot Nothing Then
			Return res
		Else
			Throw New Exception("Can't find AggregateID: " & id & " in Aggregate table.")
		End If
	End Function

	''' <summary>
	''' Unlike most lookups here, duplicates are accepted: the first matching volume wins. -1 means
	''' none, including when ControllerID is itself -1.
	''' </summary>
	Public Function GetVolumeIDbyName(ByVal ControllerID As Long, ByVal VolName As String) As Long
		Dim vrow() As FilerDataSet.FlexVolRow
		vrow = ASPEN_Globals.FilerDS.FlexVol.Select("Name = '" & VolName & "' AND FilerID = " & ControllerID)
		If vrow.Length > 0 Then
			Return vrow(0).FlexVolID
		Else
			Return -1
		End If
	End Function

	Public Function GetSwitchNameBySwitchID(ByVal SwitchID As Long) As String
		Dim switchrow As FilerDataSet.FCSwitchRow
		switchrow = ASPEN_Globals.FilerDS.FCSwitch.FindBySwitchID(SwitchID)
		If switchrow IsNot Nothing Then
			Return switchrow.Name
		Else
			Throw New Exception("Can't find SwitchID: " & SwitchID & " in FCSwitch table.")
		End If
	End Function

	''' <summary>
	''' A port whose ModuleID is -1 sits on no module (CreateSwitchPort's default) and is reported
	''' as slot 1. Otherwise the module's Slot is returned.
	''' </summary>
	Public Function GetSwitchModuleSlotByPortID(ByVal PortID As Long) As Long
		Dim moduleRow As FilerDataSet.FCSwitchModuleRow
		Dim prow As FilerDataSet.FCSwitchPortRow
		prow = ASPEN_Globals.FilerDS.FCSwitchPort.FindByPortID(PortID)
		If prow.ModuleID <> -1 Then
			moduleRow = ASPEN_Globals.FilerDS.FCSwitchModule.FindByModuleID(prow.ModuleID)
			Return moduleRow.Slot
		Else
			Return 1
		End If
	End Function

	''' <summary>
	''' -1 unless exactly one switch port is recorded as connected to that item.
	''' </summary>
	Public Function GetSwitchIDByConnectedPortID(ByVal PortID As Long, ByVal PortType As ASPEN_Globals.NodeType) As Long
		Dim prows() As FilerDataSet.FCSwitchPortRow
		prows = ASPEN_Globals.FilerDS.FCSwitchPort.Select("ConnectedItemType = " & PortType & " AND ConnectedItemID = " & PortID)
		If prows.Length = 1 Then
			Return prows(0).SwitchID
		Else
			Return -1
		End If
	End Function

	''' <summary>
	''' Counts only ports with PortType 'FC' and PortMode 'Target'. GetTargetPortIDList uses the
	''' same filter to list their IDs.
	''' </summary>
	Public Function GetTargetPortCount(ByVal FilerID As Long) As Long
		Dim pRows() As FilerDataSet.FilerPortRow = FilerDS.FilerPort.Select("FilerID = " & FilerID & " AND PortType = 'FC' AND PortMode = 'Target'")
		Return pRows.Length
	End Function

	Public Function GetTargetPortIDList(ByVal Filerid As Long) As List(Of Long)
		Dim result As New List(Of Long)
		Dim pRows() As FilerDataSet.FilerPortRow = FilerDS.FilerPort.Select("FilerID = " & Filerid & " AND PortType = 'FC' AND PortMode = 'Target'")
		For Each portrow As FilerDataSet.FilerPortRow In pRows
			result.Add(portrow.PortID)
		Next
		Return result
	End Function

	''' <summary>
	''' The user/group and right values must match these literal strings exactly.
	''' </summary>
	Public Function FindEveryoneFullControlACL(ByVal ShareID As Long) As Boolean
		' Return true if an ACL exists for "Everyone:Full Control"
		Dim results() As FilerDataSet.ACLRow
		results = ASPEN_Globals.FilerDS.ACL.Select("CIFSShareID = " & ShareID & " AND ACLUserGroup = 'Everyone' AND ACLRight = 'Full Control'")
		If results.Length > 0 Then Return True Else Return False
	End Function

	''' <summary>
	''' Builds "primary" or "primary/partner" from hostnames, for example "ctl1/ctl2". The partner
	''' is added only when the system is Clustered and the partner Filer row exists.
	''' GetHostnamebyFilerID throws if the primary's hostname cannot be resolved.
	''' </summary>
	Public Function CreateClusterNamefromClusterID(ByVal id As Long) As String
		' Given a ClusterID, create the ClusterName
		Dim row As FilerDataSet.StorageSystemRow = ASPEN_Globals.FilerDS.StorageSystem.FindByClusterID(id)
		Dim ClusterName As String = Nothing

		If row IsNot Nothing Then
			ClusterName = GetHostnamebyFilerID(row.PrimaryFilerID)
			If row.Clustered Then
				Dim testrow As FilerDataSet.FilerRow
				testrow = ASPEN_Globals.FilerDS.Filer.FindByFilerID(row.PartnerFilerID)
				If testrow IsNot Nothing Then
					ClusterName &= "/" & GetHostnamebyFilerID(row.PartnerFilerID)
				End If
			End If
		Else
			Throw New Exception("Can't find ClusterID: " & id & " in StorageSystem table.")
		End If

		' Concatenate the two controllers.
		Return ClusterName
	End Function

	''' <summary>
	''' Reports whether another aggregate on the same controller already uses this name. The filter
	''' excludes CurrentRecordID, so the record being edited never counts against itself. An empty
	''' controller name returns False without a lookup.
	''' </summary>
	Public Function CheckForExistingFilerAggrCombo(ByVal Controller As String, ByVal AggrName As String, ByVal CurrentRecordID As Long) As Boolean
		' Check to see if the filer+aggr combo already exists elsewhere
		' Return false if it doesn't exist, and true if it does exist.
		Dim ControllerID As Long
		Dim rows() As FilerDataSet.AggregateRow
		If Controller = "" Then Return False
		ControllerID = GetFilerIDbyHostname(Controller)
		rows = ASPEN_Globals.FilerDS.Aggregate.Select("FilerID = " & ControllerID & " AND Name = '" & AggrName & "' AND AggregateID <> " & CurrentRecordID)
		If rows.Length > 0 Then
			If rows(0).AggregateID = CurrentRecordID Then Return False
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Resolves controller and volume by name, then looks for a qtree of the same name in that
	''' volume. Only the first match is compared with currentRecordID, so a match that is the edited
	''' record itself is not a conflict.
	''' </summary>
	Public Function CheckForExistingFilerVolumeQtreeCombo(ByVal Controller As String, ByVal Volname As String, ByVal QtreeName As String, ByVal currentRecordID As Long) As Boolean
		' Check to see if the filer+volume+Qtree already exists, and has an ID
		' different than whatever is passed in for CurrentRecordID. If there's a row that
		' fulfills the condition, then return TRUE. Else return FALSE.
		Dim ControllerID, VolID As Long
		Dim rows() As FilerDataSet.QtreeRow

		If Controller = "" Or Volname = "" Then Return False
		ControllerID = GetFilerIDbyHostname(Controller)
		VolID = GetVolumeIDbyName(ControllerID, Volname)
		rows = ASPEN_Globals.FilerDS.Qtree.Select("FilerID = " & ControllerID & " AND Name = '" & QtreeName & "' AND VolumeID = " & VolID)
		If rows.Length > 0 Then
			If rows(0).QtreeID = currentRecordID Then Return False
			Return True
		Else
			Return False
		End If
	End Function


	''' <summary>
	''' Any LUN of that name in the qtree counts. No record ID is excluded, unlike the Filer checks
	''' above.
	''' </summary>
	Public Function CheckForExistingQtreeLUNCombo(ByVal LUNName As String, ByVal DestQtreeID As Long) As Boolean
		' Check to see if the qtree+LUNname combo already exists elsewhere
		' Return false if it doesn't exist, and true if it does exist.
		Dim rows() As FilerDataSet.LUNRow
		rows = ASPEN_Globals.FilerDS.LUN.Select("QtreeID = " & DestQtreeID & " AND Name = '" & LUNName & "'")
		If rows.Length > 0 Then
			Return True
		Else
			Return False
		End If
	End Function
	Public Function CheckForExistingVolumeLUNCombo(ByVal LUNName As String, ByVal DestVolumeID As Long) As Boolean
		' Check to see if the volume+LUNname combo already exists elsewhere
		' Return false if it doesn't exist, and true if it does exist.
		Dim rows() As FilerDataSet.LUNRow
		rows = ASPEN_Globals.FilerDS.LUN.Select("VolumeID = " & DestVolumeID & " AND Name = '" & LUNName & "'")
		If rows.Length > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' A clash is reported unless the first volume with that name on the controller is the record
	''' being edited.
	''' </summary>
	Public Function CheckForExistingFilerVolumeCombo(ByVal Controller As String, ByVal VolName As String, ByVal CurrentRecordID As Long) As Boolean
		' Check to see if the filer+volume combo already exists
		' Return false if it doesn't exist, and true if it does exist.
		Dim ControllerID As Long
		Dim rows() As FilerDataSet.FlexVolRow
		If Controller = "" Then Return False
		ControllerID = GetFilerIDbyHostname(Controller)
		rows = ASPEN_Globals.FilerDS.FlexVol.Select("FilerID = " & ControllerID & " AND Name = '" & VolName & "'")
		If rows.Length > 0 Then
			If rows(0).FlexVolID = CurrentRecordID Then Return False
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' A hostname that resolves to a single controller is a clash unless that controller's
	''' ClusterID equals CurrentRecordID. A hostname that resolves to -1, whether unknown or
	''' duplicated, is not reported.
	''' </summary>
	Public Function CheckForExistingFilerName(ByVal Controller As String, ByVal CurrentRecordID As Long) As Boolean
		' Check to see if the filer name already exists elsewhere
		' Return false if it doesn't exist, and true if it does exist.
		Dim ControllerID As Long
		If Controller = "" Then Return False
		ControllerID = GetFilerIDbyHostname(Controller)
		If ControllerID >= 0 Then
			Dim row As FilerDataSet.FilerRow = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ControllerID)
			If row.ClusterID = CurrentRecordID Then Return False
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Only a FlexVolume parent with a LUN or Qtree CheckType is checked. Any other parent type
	''' returns Nothing, which becomes False in this Boolean function, and any other CheckType falls
	''' through to False.
	''' </summary>
	Public Function CheckForNameCollision(ByVal ParentID As Long, ByVal ParentType As ASPEN_Globals.NodeType, ByVal NameToCheck As String, ByVal CheckType As ASPEN_Globals.NodeType, ByVal CurrentRecordID As Long) As Boolean
		' Check to see if some other object in the same scope has the
		' given name the DataSet. "CurrentRecordID" is the ID of the
		' record whose name is being checked; if a collision is found
		' that has this record ID, then return false.
		Dim datarows() As DataRow
		Dim l As FilerDataSet.LUNDataTable
		Dim q As FilerDataSet.QtreeDataTable

		Select Case ParentType
			Case ASPEN_Globals.NodeType.FlexVolume
				Select Case CheckType
					Case ASPEN_Globals.NodeType.LUN
						l = ASPEN_Globals.FilerDS.LUN
						datarows = l.Select("Name = '" & NameToCheck & "' AND VolumeID = " & ParentID & " AND LUNID <> " & CurrentRecordID)
						If datarows.Length > 0 Then Return True
					Case ASPEN_Globals.NodeType.Qtree
						q = ASPEN_Globals.FilerDS.Qtree
						datarows = q.Select("Name = '" & NameToCheck & "' AND VolumeID = " & ParentID & " AND QtreeID <> " & CurrentRecordID)
						If datarows.Length > 0 Then Return True
				End Select
			' Nothing converted to Boolean is False, so unsupported parent types read as "no
			' collision".
			Case Else : Return Nothing
		End Select

		' If we got this far, then no collision.
		Return False
	End Function


	''' <summary>
	''' Checks whether placing a shelf of RU units at cabinet/slot overlaps another shelf on this
	''' controller (each taken as 3 units), the controller itself, or its cluster partner. Heights
	''' come from GetRackUnits, and each overlap test is left to ASPEN_Util.CabinetCollision.
	''' </summary>
	Public Function CheckForCabinetSlotCollisions(ByVal ControllerID As Long, ByVal cabinet As Long, ByVal slot As Long, ByVal DiskShelfID As Long, Optional ByVal RU As Long = 3) As Boolean

		' Will look for collision between Shelves and
		' between shelves and the controllers.

		' First, check for shelf-shelf conflicts.

		' Get all the disk shelves on this controller.
		Dim shelfcollection() As FilerDataSet.ShelfModuleRow = ASPEN_Globals.FilerDS.ShelfModule.Select("FilerID = " & ControllerID)
		Dim shelfmod As FilerDataSet.ShelfModuleRow
		Dim shelf As FilerDataSet.DiskShelfRow
		Dim Filer1 As FilerDataSet.FilerRow

		' Make sure we haven't assigned this cabinet/slot to this shelf.
		For Each shelfmod In shelfcollection
			' The loop runs over ShelfModule rows, so a shelf with several modules is tested once
			' per module.
			shelf = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(shelfmod.DiskShelfID)
			' Finding the shelf being placed already at this exact position ends the check with no
			' collision. Shelves that come later in the loop and the controllers are then not
			' tested.
			If (shelfmod.DiskShelfID = DiskShelfID) AndAlso (shelf.Cabinet = cabinet) AndAlso (shelf.CabinetSlot = slot) Then
				' Same cabinet/slot assigned to this disk shelf. Return no
				' collisions.
				Return False
			End If

			' Make sure we are not using any existing cabinet/slot combo
			' for this shelf.
			If shelfmod.DiskShelfID <> DiskShelfID AndAlso ASPEN_Util.CabinetCollision(cabinet, slot, RU, shelf.Cabinet, shelf.CabinetSlot, 3) Then
				' Found a collision.
				Return True
			End If
		Next

		' Then, check our shelf-filer combo.

		Dim ssrow As FilerDataSet.StorageSystemRow
		Dim RU1 As Long = 3
		' The controller row supplies both the model for the height lookup and the controller's
		' own cabinet position.
		Filer1 = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ControllerID)

		' Find the RU of our current
		RU1 = GetRackUnits(Filer1.Model, ASPEN_Globals.NodeType.Controller)

		' Next controller to shelf checks
		If ASPEN_Util.CabinetCollision(cabinet, slot, RU, Filer1.Cabinet, Filer1.CabinetSlot, RU1) Then
			' Found a collision.
			Return True
		End If

		' If this is a cluster, check again for the other Filer.
		ssrow = ASPEN_Globals.FilerDS.StorageSystem.FindByClusterID(Filer1.ClusterID)
		' The partner is tested using RU1, the primary controller's height. It is skipped when
		' ASPEN_Util.isSingleEnclosure is true for its model.
		If ssrow.Clustered Then
			Dim Filer2 As FilerDataSet.FilerRow = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
			'Filer 2 is not vseries or wftocluster
			If Not ASPEN_Util.isSingleEnclosure(Filer2.Model) Then

				If ASPEN_Util.CabinetCollision(cabinet, slot, RU, Filer2.Cabinet, Filer2.CabinetSlot, RU1) Then
					' Found a collision.
					Return True
				End If
			End If
		End If


		' If we got this far then we have NO collisions. Return FALSE.
		Return False
	End Function

	''' <summary>
	''' Same checks as CheckForCabinetSlotCollisions, but scoped by cluster. The shelves come
	''' straight from DiskShelf by clusterid, so each is tested once, and the controllers come from
	''' the StorageSystem row.
	''' </summary>
	Public Function CheckForCabinetSlotCollisions2(ByVal clusterid As Long, ByVal cabinet As Long, ByVal slot As Long, ByVal diskShelfID As Long, Optional ByVal RU As Long = 3) As Boolean
		Dim Filer1 As FilerDataSet.FilerRow
		Dim Filer2 As FilerDataSet.FilerRow

		' Will look for collision between Shelves and
		' between shelves and the controllers.

		' First, check for shelf-shelf conflicts.

		' Get all the disk shelves on this controller.
		Dim shelfcollection() As FilerDataSet.DiskShelfRow = ASPEN_Globals.FilerDS.DiskShelf.Select("clusterid =" & clusterid)
		Dim shelf As FilerDataSet.DiskShelfRow

		' Make sure we haven't assigned this cabinet/slot to this shelf.
		For Each shelf In shelfcollection
			If (shelf.DiskShelfID = diskShelfID) AndAlso (shelf.Cabinet = cabinet) AndAlso (shelf.CabinetSlot = slot) Then
				' Same cabinet/slot assigned to this disk shelf. Return no
				' collisions.
				Return False
			End If

			' Make sure we are not using any existing cabinet/slot combo
			' for this shelf.
			If shelf.DiskShelfID <> diskShelfID AndAlso ASPEN_Util.CabinetCollision(cabinet, slot, RU, shelf.Cabinet, shelf.CabinetSlot, 3) Then
				' Found a collision.
				Return True
			End If
		Next

		' Then, check our shelf-filer combo.

		Dim ssrow As FilerDataSet.StorageSystemRow = ASPEN_Globals.FilerDS.StorageSystem.FindByClusterID(clusterid)
		Dim RU1 As Long = 3
		' An unknown clusterid skips the controller checks, so only the shelf checks decide the
		' result.
		If Not ssrow Is Nothing Then
			Filer1 = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ssrow.PrimaryFilerID)


			' Find the RU of our current
			RU1 = GetRackUnits(Filer1.Model, ASPEN_Globals.NodeType.Controller)


			' Next controller to shelf checks
			If ASPEN_Util.CabinetCollision(cabinet, slot, RU, Filer1.Cabinet, Filer1.CabinetSlot, RU1) Then
				' Found a collision.
				Return True
			End If

			' If this is a cluster, check again for the other Filer.
			If ssrow.Clustered Then
				Filer2 = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
				'Filer 2 is not vseries or wftocluster
				If Not ASPEN_Util.isSingleEnclosure(Filer2.Model) Then
					If ASPEN_Util.CabinetCollision(cabinet, slot, RU, Filer2.Cabinet, Filer2.CabinetSlot, RU1) Then
						' Found a collision.
						Return True
					End If
				End If
			End If

		End If
		' If we got this far then we have NO collisions. Return FALSE.
		Return False


	End Function

	''' <summary>
	''' Controllers take RackUnits from the hardware table by model name, and shelves are fixed at
	''' 3. Any other type returns the Long default, 0.
	''' </summary>
	Public Function GetRackUnits(ByVal ModelName As String, ByVal ModelType As ASPEN_Globals.NodeType) As Long
		' Return the rack units for the specified model name
		Select Case ModelType
			Case ASPEN_Globals.NodeType.Controller
				Return ASPEN_Globals.HardwareDS.FilerHardware.FindByName(ModelName).RackUnits
			Case ASPEN_Globals.NodeType.Shelf
				Return 3
		End Select

	End Function

	''' <summary>
	''' Finds, among shelves whose module slot 'A' is cabled to this controller port, the one with
	''' the given ShelfID. The first shelf matched exactly once is returned, otherwise Nothing.
	''' </summary>
	Public Function FindDiskShelfByControllerPortShelfID(ByVal ControllerID As Long, ByVal PortID As Long, ByVal ShelfID As Long) As FilerDataSet.DiskShelfRow
		Dim smrows() As FilerDataSet.ShelfModuleRow = ASPEN_Globals.FilerDS.ShelfModule.Select("FilerID = " & ControllerID & " AND ModuleSlot = 'A' AND PortID = " & PortID)
		Dim i As Long
		Dim result() As FilerDataSet.DiskShelfRow
		For i = 0 To smrows.Length - 1
			result = ASPEN_Globals.FilerDS.DiskShelf.Select("ShelfID = " & ShelfID & " AND DiskShelfID = " & smrows(i).DiskShelfID)
			If result.Length = 1 Then Return result(0)
		Next

		' No item found.
		Return Nothing
	End Function

	''' <summary>
	''' Nothing unless exactly one shelf in the stack has that ShelfID.
	''' </summary>
	Public Function FindDiskShelfByStackAndShelfID(ByVal StackID As Long, ByVal ShelfID As Long) As FilerDataSet.DiskShelfRow
		Dim result() As FilerDataSet.DiskShelfRow
		result = ASPEN_Globals.FilerDS.DiskShelf.Select("StackID= " & StackID & " And ShelfID = " & ShelfID)
		If result.Length = 1 Then Return result(0)
		Return Nothing
	End Function

	''' <summary>
	''' Rows are sorted by StackNumber, so the last is the highest. Stacks numbered 1, 2 and 5 give
	''' 6, and a cluster with no stacks gives 1. Gaps are never reused.
	''' </summary>
	Public Function getNextStackNumberInCluster(ByVal ClusterID As Long) As Integer
		Dim Drows() As FilerDataSet.ShelfStackRow = ASPEN_Globals.FilerDS.ShelfStack.Select("ClusterID=" & ClusterID, "StackNumber")
		If Drows.Length > 0 Then
			Return Drows(Drows.Length - 1).StackNumber + 1
		Else
			Return 1
		End If
	End Function

	''' <summary>
	''' Sums in MB the space the aggregate's volumes use. An AutoSize volume counts its content
	''' total from GetVolumeSubContainerSize. Other volumes count their fixed Size converted to MB.
	''' For example, a fixed 2 GB volume and an AutoSize volume holding a 500 MB qtree give 2048 +
	''' 500 = 2548.
	''' </summary>
	Public Function GetAggrUsedSpace(ByVal AggrID As Long) As Long
		' Given aggrID, return total space of volume contained in this aggr
		Dim volrows() As FilerDataSet.FlexVolRow = ASPEN_Globals.FilerDS.FlexVol.Select("AggregateID = " & AggrID)
		Dim i As Long
		Dim TotalSize As Long = 0
		Dim unit As String
		For i = 0 To volrows.Length - 1
			unit = volrows(i).Unit
			If volrows(i).AutoSize Then
				TotalSize += GetVolumeSubContainerSize(volrows(i).FlexVolID, volrows(i).FractionalReserve / 100)
			Else
				TotalSize += WAFL.ConvertSize(volrows(i).Size, volrows(i).Unit, "MB")
			End If
		Next i
		Return TotalSize
	End Function

	''' <summary>
	''' Returns the highest cabinet number the storage system needs, never less than 1. Without
	''' Feature_Advanced it takes the larger of the controllers' Cabinet values and an estimate from
	''' rack units. With it, it uses the highest shelf cabinet found through the cluster's stacks.
	''' </summary>
	Public Function GetMaxCabinetCount(ByVal ssid As Long) As Long
		Dim ssrow As FilerDataSet.StorageSystemRow
		Dim filerRow As FilerDataSet.FilerRow

		Dim result As Long = 1
		Dim maxResult As Long = 0
		Dim modelRow As HardwareDataSet.FilerHardwareRow
		Dim cRU As Object
		Dim sCount As Object

		ssrow = FilerDS.StorageSystem.FindByClusterID(ssid)
		filerRow = FilerDS.Filer.FindByFilerID(ssrow.PrimaryFilerID)
		' sCount is the number of ShelfModule rows of the primary controller. cRU is the
		' controller height, doubled for a cluster.
		If Not Feature_Advanced Then

			sCount = FilerDS.ShelfModule.Select("FilerID = " & (ssrow.PrimaryFilerID)).Length 'Count
			modelRow = HardwareDS.FilerHardware.FindByName(filerRow.Model)
			cRU = modelRow.RackUnits
			If filerRow.Cabinet > result Then
				result = filerRow.Cabinet
			End If
			If ssrow.Clustered Then
				filerRow = FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
				If filerRow.Cabinet > result Then
					result = filerRow.Cabinet
				End If
				cRU = cRU * 2
			End If
			' Estimate: 10 shelf modules and a clustered pair of 6-unit controllers give (10*3 +
			' 12) / 42 + 1 = 2.
			maxResult = (sCount * 3 + cRU) / 42 + 1
			If maxResult > result Then
				result = maxResult
			End If
		Else
			' Here cabinets come from actual placements: the controller's Cabinet and the highest
			' shelf Cabinet in the cluster's stacks.
			If filerRow.Cabinet > result Then
				result = filerRow.Cabinet
			End If
			maxResult = GetMaxCabinetByShelves_V2(ssrow.PrimaryFilerID)
			If maxResult > result Then
				result = maxResult
			End If
			If ssrow.Clustered Then
				filerRow = FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
				maxResult = 0
				If filerRow.Cabinet > result Then
					result = filerRow.Cabinet
				End If
				maxResult = GetMaxCabinetByShelves_V2(ssrow.PrimaryFilerID)
				If maxResult > result Then
					result = maxResult
				End If
			End If
		End If

		Return result
	End Function
	''' <summary>
	''' Same as GetMaxCabinetCount except that the non-advanced estimate counts DiskShelf rows of
	''' the cluster instead of ShelfModule rows of the primary controller.
	''' </summary>
	Public Function GetMaxCabinetCount_V2(ByVal ssid As Long) As Long
		Dim ssrow As FilerDataSet.StorageSystemRow
		Dim filerRow As FilerDataSet.FilerRow

		Dim result As Long = 1
		Dim maxResult As Long = 0
		Dim modelRow As HardwareDataSet.FilerHardwareRow
		Dim cRU As Object
		Dim sCount As Object

		ssrow = FilerDS.StorageSystem.FindByClusterID(ssid)
		filerRow = FilerDS.Filer.FindByFilerID(ssrow.PrimaryFilerID)
		If Not Feature_Advanced Then

			sCount = FilerDS.DiskShelf.Select("clusterID = " & ssid).Length 'Count
			modelRow = HardwareDS.FilerHardware.FindByName(filerRow.Model)
			cRU = modelRow.RackUnits
			If filerRow.Cabinet > result Then
				result = filerRow.Cabinet
			End If
			If ssrow.Clustered Then
				filerRow = FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
				If filerRow.Cabinet > result Then
					result = filerRow.Cabinet
				End If
				cRU = cRU * 2
			End If
			maxResult = (sCount * 3 + cRU) / 42 + 1
			If maxResult > result Then
				result = maxResult
			End If
		Else
			If filerRow.Cabinet > result Then
				result = filerRow.Cabinet
			End If
			maxResult = GetMaxCabinetByShelves_V2(ssrow.PrimaryFilerID)
			If maxResult > result Then
				result = maxResult
			End If
			If ssrow.Clustered Then
				filerRow = FilerDS.Filer.FindByFilerID(ssrow.PartnerFilerID)
				maxResult = 0
				If filerRow.Cabinet > result Then
					result = filerRow.Cabinet
				End If
				maxResult = GetMaxCabinetByShelves_V2(ssrow.PrimaryFilerID)
				If maxResult > result Then
					result = maxResult
				End If
			End If
		End If

		Return result
	End Function


	''' <summary>
	''' Highest Cabinet among shelves linked to the controller through ShelfModule rows, or 0 when
	''' there are none.
	''' </summary>
	Private Function GetMaxCabinetByShelves(ByVal ControllerID As Long) As Long
		Dim i As Long
		Dim shelf As FilerDataSet.DiskShelfRow
		Dim maxCabinet As Long = 0
		Dim rows() As DataRow = ASPEN_Globals.FilerDS.ShelfModule.Select("FilerID = " & ControllerID)
		For i = 0 To rows.Length - 1
			shelf = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(CType(rows(i), FilerDataSet.ShelfModuleRow).DiskShelfID)
			If shelf.Cabinet > maxCabinet Then
				maxCabinet = shelf.Cabinet
			End If
		Next

		Return maxCabinet
	End Function
	''' <summary>
	''' Highest Cabinet among the shelves in every stack of the controller's cluster, or 0 when the
	''' cluster has no stacks or shelves. Any controller of the cluster gives the same answer.
	''' </summary>
	Private Function GetMaxCabinetByShelves_V2(ByVal ControllerID As Long) As Long
		Dim i, j As Long
		Dim shelf As FilerDataSet.DiskShelfRow

		Dim ClusterID As Long = ASPEN_Globals.FilerDS.Filer.FindByFilerID(ControllerID).ClusterID
		Dim maxCabinet As Long = 0
		' ShelfStack rows are matched on ClusterID, so the controller's own FilerID plays no
		' further part.
		Dim Sstacks() As DataRow = ASPEN_Globals.FilerDS.ShelfStack.Select("ClusterID = " & ClusterID)
		Dim sstackrow As FilerDataSet.ShelfStackRow
		For i = 0 To Sstacks.Length - 1
			sstackrow = CType(Sstacks(i), FilerDataSet.ShelfStackRow)
			Dim rows() As DataRow = ASPEN_Globals.FilerDS.DiskShelf.Select("StackID = " & sstackrow.StackID)
			For j = 0 To rows.Length - 1
				shelf = CType(rows(j), FilerDataSet.DiskShelfRow)
				If shelf.Cabinet > maxCabinet Then
					maxCabinet = shelf.Cabinet
				End If
			Next
		Next

		Return maxCabinet
	End Function

	''' <summary>
	''' Every controller is expected to have exactly one IPSpace named 'default-ipspace'; otherwise
	''' this throws with the controller's hostname.
	''' </summary>
	Public Function GetDefaultIPSpaceID(ByVal ControllerID As Long) As Long
		Dim rows() As FilerDataSet.IPSpaceRow
		Dim row As FilerDataSet.IPSpaceRow
		rows = FilerDS.IPSpace.Select("FilerID = " & ControllerID & " AND Name = 'default-ipspace'")
		If rows.Length = 1 Then
			row = rows(0)
		Else
			Throw New Exception("Can't find default-ipspace on Filer: " & ASPEN_Globals.FilerDS.Filer.FindByFilerID(ControllerID).Hostname)
		End If
		Return row.IPSpaceID
	End Function
	''' <summary>
	''' Ensures there is one DiskAllocation row per controller and disk type. Calling it again for
	''' the same pair adds nothing, and a new row starts with both counters at 0.
	''' </summary>
	Public Sub AddDiskAllocationRow(ByVal DiskModel As String, ByVal ControllerID As Long)
		' Add a row to "DiskAllocation" table if one does not already exist for this disk type.
		Dim dt As FilerDataSet.DiskAllocationDataTable = ASPEN_Globals.FilerDS.DiskAllocation
		Dim rows() As FilerDataSet.DiskAllocationRow = dt.Select("FilerID = " & ControllerID & " AND DiskType = '" & DiskModel & "'")
		If rows.Length = 0 Then
			Dim dr As FilerDataSet.DiskAllocationRow = ASPEN_Globals.FilerDS.DiskAllocation.NewDiskAllocationRow
			dr.FilerID = ControllerID
			dr.DiskType = DiskModel
			dr.DisksAllocated = 0
			dr.DisksAssigned = 0
			ASPEN_Globals.FilerDS.DiskAllocation.AddDiskAllocationRow(dr)
		End If
	End Sub

	''' <summary>
	''' Creates a switch port with the given speed and type stored as their integer enum values.
	''' ModuleID -1 means the port is on no module. The connected-item fields are left unset, so
	''' MakeConnectedItemName returns "" for the new port until MakeSwitchPortConnection is called.
	''' </summary>
	Public Sub CreateSwitchPort(ByVal PortName As String, ByVal SwitchId As Long, Optional ByVal ModuleID As Long = -1, Optional ByVal PortSpeed As ASPEN_Globals.FCPortSpeed = ASPEN_Globals.FCPortSpeed.Auto, _
		  Optional ByVal PortType As ASPEN_Globals.FCPortType = ASPEN_Globals.FCPortType.Auto)
		Dim portRow As FilerDataSet.FCSwitchPortRow
		portRow = ASPEN_Globals.FilerDS.FCSwitchPort.NewFCSwitchPortRow()
		portRow.Name = PortName
		portRow.SwitchID = SwitchId
		portRow.ModuleID = ModuleID
		portRow.Speed = CInt(PortSpeed)
		portRow.PortType = CInt(PortType)
		ASPEN_Globals.FilerDS.FCSwitchPort.AddFCSwitchPortRow(portRow)
	End Sub

	''' <summary>
	''' Sums the Disks of the controller's aggregates whose DiskType equals the given type exactly.
	''' </summary>
	Public Function GetDisksAllocated(ByVal ControllerID As Long, ByVal DiskType As String) As Long
		Dim arow As FilerDataSet.AggregateRow
		Dim disksAllocated As Long = 0
		Dim rows() As FilerDataSet.AggregateRow = ASPEN_Globals.FilerDS.Aggregate.Select("FilerID = " & ControllerID)

		For Each arow In rows
			If arow.DiskType = DiskType Then disksAllocated += arow.Disks
		Next

		Return disksAllocated
	End Function

	' V-Series: return the number of disks of specified disk type for a controller:
	Public Function getNumberOfDisk(ByVal primaryFilerID As Integer, ByVal diskType As String) As Integer
		Dim DSRow As FilerDataSet.DiskShelfRow
		Dim num As Integer = 0
		Dim DSRows() As FilerDataSet.DiskShelfRow
		DSRows = ASPEN_Globals.FilerDS.DiskShelf.Select("DiskType='" & diskType & "'")
		' A shelf counts once if any ShelfModule row links it to the controller, and its Disks are
		' added to the total.
		For Each DSRow In DSRows
			If ASPEN_Globals.FilerDS.ShelfModule.Select("DiskShelfID=" & DSRow.DiskShelfID & " and FilerID= " & primaryFilerID).Length > 0 Then
				num = num + DSRow.Disks
			End If
		Next
		Return num
	End Function
	''' <summary>
	''' Uses the first SnapMirror row whose destination is this volume. sourceVol is set only when
	''' True is returned and a source ID exists; otherwise it keeps the caller's value.
	''' </summary>
	Public Function isVolumeSnapMirrored(ByVal volumeID As Integer, ByRef sourceVol As String) As Boolean
		Dim SnapRow() As FilerDataSet.SnapMirrorRow
		SnapRow = ASPEN_Globals.FilerDS.SnapMirror.Select("DestVolumeID=" & volumeID)
		If (SnapRow.Length > 0 AndAlso Not SnapRow(0).IsSrcVolumeIDNull()) Then
			sourceVol = GetVolumeNamebyID(SnapRow(0).SrcVolumeID)
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' -1 unless exactly one iGroup on the controller has that name. DoesiGroupExist below reports
	''' True for one or more.
	''' </summary>
	Public Function GetiGroupIDbyName(ByVal FilerID As Long, ByVal iGroupName As String) As Long
		' Return the iGroupID for a given cname and iGroupName. Otherwise, return -1.
		Dim iGroupRows() As FilerDataSet.iGroupRow
		Dim result As Long = -1
		iGroupRows = ASPEN_Globals.FilerDS.iGroup.Select("Name = '" & iGroupName & "' AND FilerID = " & FilerID)
		If iGroupRows.Length = 1 Then
			Return iGroupRows(0).iGroupID
		Else
			Return -1
		End If
	End Function

	Public Function DoesiGroupExist(ByVal FilerID As Long, ByVal iGroupName As String) As Boolean
		' Return TRUE if the iGroup with this cname already exists; else return FALSE.
		Dim iGroupRows() As FilerDataSet.iGroupRow
		iGroupRows = ASPEN_Globals.FilerDS.iGroup.Select("Name = '" & iGroupName & "' AND FilerID = " & FilerID)
		If iGroupRows.Length > 0 Then Return True Else Return False
	End Function

	''' <summary>
	''' -1 unless exactly one host has the hostname. GetHBAIDbyName then searches with HostID -1,
	''' which yields -1.
	''' </summary>
	Public Function GetHostIDbyName(ByVal Hostname As String) As Long
		' Return the HostID for a given hostname.
		Dim rows() As FilerDataSet.HostRow
		Dim result As Long = -1
		rows = ASPEN_Globals.FilerDS.Host.Select("Hostname = '" & Hostname & "'")
		If rows.Length = 1 Then
			result = rows(0).HostID
		End If
		Return result
	End Function

	Public Function GetLUNIDbyPath(ByVal FilerID As Long, ByVal LUNPath As String) As Long
		' Figure out which of the two formats then parse' out the
		' appropriate bits.

		' "/vol/volname/Lunname", no qtree
		' "/vol/volume_name/qtree_name/lun_name", with qtree

		' None of the pathnames can contain spaces and they begin with the prefix "/vol/". 

		' Example:
		' /vol/vol1/Qtree1
		' /vol/vol1/Qtree1/lun1
		' /vol/vol2/vol2Q1
		' /vol/vol2/vol2Q1/lun2

		Dim regex_vol_qt_lun As New Regex("/vol/([a-zA-Z0-9_]+)/([a-zA-Z0-9_\.]+)/([a-zA-Z0-9_\.]+)")
		' Neither pattern is anchored. The three-part pattern is tried first, so
		' "/vol/vol1/qt1/lun1" yields volume vol1, qtree qt1 and LUN lun1, while "/vol/vol1/lun1"
		' only fits the two-part pattern. The volume segment allows no dot; the qtree and LUN
		' segments do. A path matching neither returns -1.
		Dim regex_vol_lun As New Regex("/vol/([a-zA-Z0-9_]+)/([a-zA-Z0-9_\.]+)")
		Dim path_vol As String = Nothing
		Dim path_qt As String = Nothing
		Dim path_lun As String = Nothing
		Dim LunID As Long = -1

		' Levels of matching:
		' Match 0 = the entire string
		' Match 1 = volume
		' Match 2 = Qtree
		' Match 3 = LUN
		If regex_vol_qt_lun.IsMatch(LUNPath) Then
			'Matched lun with qtree
			path_vol = regex_vol_qt_lun.Match(LUNPath).Groups(1).ToString
			path_qt = regex_vol_qt_lun.Match(LUNPath).Groups(2).ToString
			path_lun = regex_vol_qt_lun.Match(LUNPath).Groups(3).ToString
			' A qtree name that does not resolve makes GetQtreeIDByName throw, and that exception
			' reaches the caller of GetLUNIDbyPath.
			LunID = GetLUNIDbyName(FilerID, path_lun, path_vol, path_qt)
		ElseIf regex_vol_lun.IsMatch(LUNPath) Then
			'match lun without qtree
			path_vol = regex_vol_lun.Match(LUNPath).Groups(1).ToString
			path_lun = regex_vol_lun.Match(LUNPath).Groups(2).ToString
			LunID = GetLUNIDbyName(FilerID, path_lun, path_vol)
		End If

		Return LunID
	End Function

	''' <summary>
	''' Resolves the volume by name and, if a qtree name is given, the qtree within that volume. It
	''' then expects exactly one LUN with that name, returning -1 otherwise.
	''' </summary>
	Public Function GetLUNIDbyName(ByVal Filerid As Long, ByVal LUNName As String, ByVal VolumeName As String, Optional ByVal QtreeName As String = Nothing) As Long
		Dim QtreeID As Long = -1
		Dim VolID As Long = -1
		Dim Lunrows() As FilerDataSet.LUNRow
		VolID = GetVolumeIDbyName(Filerid, VolumeName)
		' The volume lookup has already run, but an empty LUN or volume name still returns -1
		' before any LUN search.
		If LUNName = "" Then Return -1
		If VolumeName = "" Then Return -1

		If QtreeName IsNot Nothing Then
			QtreeID = GetQtreeIDByName(Filerid, VolID, QtreeName)
		End If

		' The qtree condition is added only when a qtree ID was resolved. For qtree 7 the filter
		' ends "Name = 'lun1' AND QtreeID = 7"; without a qtree it ends "Name = 'lun1'", so LUNs
		' in any qtree of the volume match.
		Lunrows = ASPEN_Globals.FilerDS.LUN.Select("FilerID = " & Filerid & " AND VolumeID = " & VolID & " AND Name = '" & LUNName & IIf(QtreeID < 0, "'", "' AND QtreeID = " & QtreeID))
		If Lunrows.Length = 1 Then
			Return Lunrows(0).LUNID
		Else
			Return -1
		End If
	End Function

	''' <summary>
	''' Resolves the host by hostname first. An unknown or duplicate host gives HostID -1, so the
	''' HBA search finds nothing and -1 is returned.
	''' </summary>
	Public Function GetHBAIDbyName(ByVal Hostname As String, ByVal HBA_Name As String) As Long
		Dim rows() As FilerDataSet.HBARow
		Dim Result As Long = -1
		Dim hostid As Long

		hostid = GetHostIDbyName(Hostname)
		rows = ASPEN_Globals.FilerDS.HBA.Select("HBADescription = '" & HBA_Name & "' AND HostID=" & hostid)
		If rows.Length = 1 Then
			Result = rows(0).HBA_ID
		End If

		Return Result
	End Function

	''' <summary>
	''' The function declares no return type, so it returns Object holding the port's Used flag.
	''' </summary>
	Public Function isPortused(ByVal portid As Integer)
		Dim portRow As FilerDataSet.FilerPortRow
		portRow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(portid)
		If portRow.Used Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Returns the lowest free shelf number from 1 to 6 in the stack, or -1 when six shelves are
	''' present. Rows are sorted by ShelfID and compared with 1, 2, 3, and so on. IDs 1, 2, 4 give
	''' 3, IDs 1, 2, 3 give 4, and IDs 2, 3 give 1.
	''' </summary>
	Public Function getNextShelfNumber(ByVal stackid As Integer)
		Dim rows() As FilerDataSet.DiskShelfRow
		rows = ASPEN_Globals.FilerDS.DiskShelf.Select("stackid=" & stackid, "ShelfID")

		If rows.Length = 0 Then
			Return 1
		ElseIf rows.Length = 6 Then
			Return -1
		Else
			Dim i As Integer
			' The first position whose ShelfID differs from its expected number is the gap.
			' Running out of rows means the next number is free.
			For i = 1 To 6
				If rows.Length >= i Then
					If rows(i - 1).ShelfID <> i Then Return i
				Else
					Return i
				End If
			Next
		End If
		Return -1
	End Function

	''' <summary>
	''' True when no DiskShelf row has that stack ID. Like getNextShelfNumber, it returns Object
	''' because no return type is declared.
	''' </summary>
	Public Function isShelfStackEmpty(ByVal stackid As Integer)
		Dim rows() As FilerDataSet.DiskShelfRow
		rows = ASPEN_Globals.FilerDS.DiskShelf.Select("stackid=" & stackid, "ShelfID")

		If rows.Length = 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Looks for any volume on the aggregate's controller with VolumePreset "root" or named "vol0",
	''' across all aggregates. An unknown AggrID returns True, the same answer as when a root volume
	''' exists.
	''' </summary>
	Public Function ControllerHasRootVolume(ByVal AggrID As Long) As Boolean
		' Return true if the Filer for a given AggrID has a root volume.
		Dim volrow As FilerDataSet.FlexVolRow

		Dim aggrrow As FilerDataSet.AggregateRow = ASPEN_Globals.FilerDS.Aggregate.FindByAggregateID(AggrID)
		' Answering True here means a missing aggregate is reported as already having a root
		' volume.
		If aggrrow Is Nothing Then Return True

		For Each volrow In ASPEN_Globals.FilerDS.FlexVol.Select("FilerID = " & aggrrow.FilerID)
			If volrow.VolumePreset = "root" Then
				Return True
			ElseIf volrow.Name = "vol0" Then
				Return True
			End If
		Next

		' No root volume for this filer.
		Return False
	End Function

	''' <summary>
	''' Sets a controller port's Used flag and commits it with AcceptChanges, so the change does not
	''' appear as a pending edit.
	''' </summary>
	Public Sub setFilerPortStatus(ByVal portid As Integer, ByVal isUsed As Boolean)
		Dim portRow As FilerDataSet.FilerPortRow

		portRow = ASPEN_Globals.FilerDS.FilerPort.FindByPortID(portid)
		portRow.Used = isUsed
		portRow.AcceptChanges()
	End Sub

	''' <summary>
	''' Adds WAFL.CalculateRAWSize for every shelf of the cluster, taking each shelf's disk count
	''' and type.
	''' </summary>
	Public Function getClusterRAWSpaceInGB(ByVal clusterid As Integer) As Long
		Dim dsRow As FilerDataSet.DiskShelfRow
		Dim total As Long = 0
		For Each dsRow In ASPEN_Globals.FilerDS.DiskShelf.Select("clusterid = " & clusterid)
			total += WAFL.CalculateRAWSize(dsRow.Disks, dsRow.DiskType)
		Next
		Return total
	End Function

	''' <summary>
	''' The total is converted from GB to TB and formatted with up to three decimals. The "#"
	''' pattern prints no leading zero, so 0.5 TB appears as ".5 TB".
	''' </summary>
	Public Function getClusterRAWSpaceInFormattedStr(ByVal clusterid As Integer) As String
		Dim total As Long = getClusterRAWSpaceInGB(clusterid)
		Return String.Format("{0:#.###} TB", WAFL.ConvertSize(total, "GB", "TB"))
	End Function

	''' <summary>
	''' True when the shelf's ShelfID is the lowest in its stack. minID starts at 7, above the 1 to
	''' 6 numbers getNextShelfNumber hands out, and is lowered to the smallest ID found. Shelves 2,
	''' 3, 5 make shelf 2 first. The shelf row is dereferenced without a Nothing check.
	''' </summary>
	Public Function isShelfFirstInStack(ByVal ShelfID As Long) As Boolean
		Dim dsRow As FilerDataSet.DiskShelfRow
		Dim result As Boolean = False
		Dim minID As Long

		dsRow = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(ShelfID)
		' The search includes the shelf itself, so the lowest ID found can never be above its own,
		' and a lone shelf is both first and last.
		minID = 7
		For Each row As FilerDataSet.DiskShelfRow In ASPEN_Globals.FilerDS.DiskShelf.Select("StackID = " & dsRow.StackID)
			If row.ShelfID < minID Then
				minID = row.ShelfID
			End If
		Next

		If dsRow.ShelfID <= minID Then Return True Else Return False
	End Function

	''' <summary>
	''' Mirror of isShelfFirstInStack: the highest ShelfID in the stack, starting from 0, is
	''' compared with the shelf's own ID.
	''' </summary>
	Public Function isShelfLastInStack(ByVal ShelfID As Long) As Boolean
		Dim dsRow As FilerDataSet.DiskShelfRow
		Dim result As Boolean = False
		Dim maxID As Long = 0

		dsRow = ASPEN_Globals.FilerDS.DiskShelf.FindByDiskShelfID(ShelfID)
		For Each row As FilerDataSet.DiskShelfRow In ASPEN_Globals.FilerDS.DiskShelf.Select("StackID = " & dsRow.StackID)
			If row.ShelfID > maxID Then
				maxID = row.ShelfID
			End If
		Next

		If dsRow.ShelfID >= maxID Then Return True Else Return False
	End Function
	''' <summary>
	''' Disconnects a stack from its controller ports. Each mapped port is marked unused through
	''' setFilerPortStatus, and its port ID and controller ID on the stack are set to -1. With
	''' outPortOnly, the In links stay and only the Out ports are freed. An unknown stack changes
	''' nothing.
	''' </summary>
	Public Sub unMapShelfStack(ByVal stackid As Integer, Optional ByVal outPortOnly As Boolean = False)
		Dim row As FilerDataSet.ShelfStackRow

		row = ASPEN_Globals.FilerDS.ShelfStack.FindByStackID(stackid)
		If Not row Is Nothing Then
			' Only ports with an ID of 0 or more are touched, since -1 already means unmapped.
			If outPortOnly = False Then
				If row.InAFilerPortID >= 0 Then
					setFilerPortStatus(row.InAFilerPortID, False)
					row.InAFilerPortID = -1
					row.InAFilerID = -1
				End If
				If row.InBFilerPortID >= 0 Then
					setFilerPortStatus(row.InBFilerPortID, False)
					row.InBFilerPortID = -1
					row.InBFilerID = -1
				End If
			End If
			If row.OutAFilerPortID >= 0 Then
				setFilerPortStatus(row.OutAFilerPortID, False)
				row.OutAFilerPortID = -1
			End If
			If row.OutBFilerPortID >= 0 Then
				setFilerPortStatus(row.OutBFilerPortID, False)
				row.OutBFilerPortID = -1
			End If
		End If
		' AcceptChanges runs on the whole ShelfStack table, so it commits every pending ShelfStack
		' change, not only this stack's. It runs even when the stack was not found.
		ASPEN_Globals.FilerDS.ShelfStack.AcceptChanges()
	End Sub
End Module
