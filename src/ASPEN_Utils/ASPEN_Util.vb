Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Shared helpers for the designer's forms. Every member is Public in a Module, so callers use them
''' unqualified and nothing here keeps state between calls.
''' </summary>
Public Module ASPEN_Util

    ''' <summary>
    ''' Chooses both the verb on the save button and whether the button is enabled. UpdateSaveButton
    ''' reads it, and the two Disabled values keep the same label as their enabled counterparts.
    ''' </summary>
    Public Enum SaveMode
        Save
        Add
        DisabledSave
        DisabledAdd
    End Enum

    ''' <summary>
    ''' Display an exception in an exceptiondialog
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <param name="EmailOption"></param>
    ''' <remarks></remarks>
    Public Sub HandleEx(ByVal ex As Exception, Optional ByVal EmailOption As Boolean = True)
        ' ShowDialog is modal, so the caller stops here until the user closes the dialog. The
        ' EmailOption argument is not passed to the dialog.
        Dim ed As New ExceptionDialog(ex, False)
        ed.ShowDialog()
    End Sub

    Public Function GetPluginDirectory() As String
        ' The returned path has no trailing backslash, so callers must add one before appending a
        ' file name.
        Return My.Application.Info.DirectoryPath & "\plugins\Storage Design Studio"
    End Function

    ''' <summary>
    ''' Maps 1 through 10 to the letters "a" through "j", and GetIndexFromPortName undoes the
    ''' mapping. Any other number, including 0 and negatives, yields an empty string rather than an
    ''' error.
    ''' </summary>
    Public Function NumberTOPortLetter(ByVal num As Long) As String
        Select Case num
            Case 1
                Return "a"
            Case 2
                Return "b"
            Case 3
                Return "c"
            Case 4
                Return "d"
            Case 5
                Return "e"
            Case 6
                Return "f"
            Case 7
                Return "g"
            Case 8
                Return "h"
            Case 9
                Return "i"
            Case 10
                Return "j"
            Case Else
                Return ""
        End Select
    End Function

    Public Function ConvertToShortUnit(ByVal SourceUnit As String) As String
        ' The match is exact and case-sensitive, so "gb" or "GiB" fall through and return Nothing,
        ' not an empty string.
        Select Case SourceUnit
            Case "GB"
                Return "g"
            Case "MB"
                Return "m"
            Case "TB"
                Return "t"
            Case "KB"
                Return "k"
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function GetIndexFromPortName(ByVal PortName As String) As Integer
        ' Only the last character of the name is read, so a name ending in "b" returns 2 whatever
        ' comes before it. An empty name makes Substring throw, so callers must pass at least one
        ' character.
        Select Case PortName.Substring(PortName.Length - 1, 1)
            Case "a" : Return 1
            Case "b" : Return 2
            Case "c" : Return 3
            Case "d" : Return 4
            Case "e" : Return 5
            Case "f" : Return 6
            Case "g" : Return 7
            Case "h" : Return 8
            Case "i" : Return 9
            Case "j" : Return 10
            Case Else : Return 0
        End Select
    End Function

    Public Function PortCount(ByVal mytext As String) As Long
        ' The suffix must end the text, and the parentheses are literal in a Like pattern. "X
        ' (Dual Port)" gives 2, but "Dual Port X" gives 0. GetCardPortCount instead matches
        ' anywhere and defaults to 1.
        If mytext Like "*(Dual Port)" Then
            Return 2
        ElseIf mytext Like "*(Quad Port)" Then
            Return 4
        Else
            Return 0
        End If
    End Function

    Public Function GetPortMode(ByVal mytext As String) As String
        ' Any text that contains "Target" counts as target mode. Everything else, including an
        ' empty string, is reported as "Initiator".
        If mytext Like "*Target*" Then
            Return "Target"
        Else
            Return "Initiator"
        End If
    End Function

    ''' <summary>
    ''' Get the value of a combobox.  If bound column is specified, return the value of that column.
    ''' </summary>
    ''' <param name="cbox"></param>
    ''' <param name="ColumnName">If the Combobox is bound, the name of the bound column</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetComboBoxValue(ByVal cbox As ComboBox, Optional ByVal ColumnName As String = Nothing) As String
        ' With nothing selected, or with an item that is neither a String nor a DataRowView,
        ' control falls through to the final Return "".
        If Not cbox.SelectedItem Is Nothing Then
            Dim mytype As Type = cbox.SelectedItem.GetType()
            Try
                Select Case mytype.FullName
                    Case "System.String"
                        Return CType(cbox.SelectedItem, String)
                    Case "System.Data.DataRowView"
                        Dim dr As DataRowView = CType(cbox.SelectedItem, DataRowView)
                        ' For a bound list, the value is read from the named column of the
                        ' underlying DataRow and converted implicitly to String. ColumnName must
                        ' therefore be given for bound combos.
                        Return dr.Row(ColumnName)
                End Select
            Catch ex As System.Data.DeletedRowInaccessibleException
                ' A selection that points at a deleted row reads as empty rather than propagating
                ' the exception.
                Return ""
            End Try
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Same logic as the standard ComboBox overload, for the Syncfusion ComboBoxAdv control.
    ''' </summary>
    Public Function GetComboBoxValue(ByVal cbox As Syncfusion.Windows.Forms.Tools.ComboBoxAdv, Optional ByVal ColumnName As String = Nothing) As String
        If Not cbox.SelectedItem Is Nothing Then
            Dim mytype As Type = cbox.SelectedItem.GetType()
            Try
                Select Case mytype.FullName
                    Case "System.String"
                        Return CType(cbox.SelectedItem, String)
                    Case "System.Data.DataRowView"
                        Dim dr As DataRowView = CType(cbox.SelectedItem, DataRowView)
                        Return dr.Row(ColumnName)
                End Select
            Catch ex As System.Data.DeletedRowInaccessibleException
                Return ""
            End Try
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Select the specified Value in the combobox
    ''' </summary>
    ''' <param name="cbox">Combobox to set</param>
    ''' <param name="Value">Value to select</param>
    ''' <remarks></remarks>
    Public Sub SetComboBoxValue(ByVal cbox As ComboBox, ByVal Value As String)
        ' Nothing and "" both clear the selection. In VB a Nothing string compares equal to "", so
        ' either test alone would catch both.
        If Value Is Nothing Or Value = "" Then
            cbox.SelectedIndex = -1
        Else
            ' FindStringExact matches the first item equal to Value, ignoring case.
            Dim idx As Long = cbox.FindStringExact(Value)
            If idx < 0 Then
                ' Throwing rather than leaving the old selection makes a missing value visible to
                ' the caller instead of silently keeping stale data.
                Throw New Exception("SetComboBoxValue: Can't find string (" & Value & ") in ComboBox (" & cbox.Name & ")")
            End If
            cbox.SelectedIndex = idx
        End If
    End Sub

    ''' <summary>
    ''' ComboBoxAdv counterpart of the overload above, with the same clearing and throwing rules.
    ''' </summary>
    Public Sub SetComboBoxValue(ByVal cbox As Syncfusion.Windows.Forms.Tools.ComboBoxAdv, ByVal Value As String)
        If Value Is Nothing Or Value = "" Then
            cbox.SelectedIndex = -1
        Else
            Dim idx As Long = cbox.FindStringExact(Value)
            If idx < 0 Then
                Throw New Exception("SetComboBoxValue: Can't find string (" & Value & ") in ComboBox (" & cbox.Name & ")")
            End If
            cbox.SelectedIndex = idx
        End If
    End Sub


    ''' <summary>
    ''' Determines of an object exists is bound to occupy slots on the same cabinet (check before saving object)
    ''' </summary>
    ''' <param name="ItemCabinet">The cabinet of the object being saved</param>
    ''' <param name="ItemSlot">The first slot of the object being saved</param>
    ''' <param name="ItemRU">The number of rack units of the ob ject being saved</param>
    ''' <param name="CompareCabinet">The cabinet of the object being tested for collision</param>
    ''' <param name="CompareSlot">The first slot of the object being tested for collision</param>
    ''' <param name="CompareRU">The number of rack units of the ob ject being tested for collision</param>
    ''' <returns>True if the objects collide, False otherwise</returns>
    ''' <remarks>Used for disks, PCI cards and frontend/backend devices</remarks>
    Public Function CabinetCollision(ByVal ItemCabinet As Long, ByVal ItemSlot As Long, ByVal ItemRU As Long, _
                                     ByVal CompareCabinet As Long, ByVal CompareSlot As Long, ByVal CompareRU As Long) As Boolean

        Dim ItemFirstSlot, ItemLastSlot, CompareFirstSlot, CompareLastSlot As Long

        ' A span covers RU consecutive slots starting at the given slot. Slot 3 with 2 RU occupies
        ' slots 3 and 4.
        ItemLastSlot = ItemSlot + ItemRU - 1
        ItemFirstSlot = ItemSlot
        CompareLastSlot = CompareSlot + CompareRU - 1
        CompareFirstSlot = CompareSlot

        ' A compare slot of -1 is treated as unplaced, so it never collides, whatever its cabinet.
        If CompareSlot = -1 Then Return False
        ' Objects in different cabinets cannot overlap, so the slot comparison only runs within
        ' one cabinet.
        If ItemCabinet <> CompareCabinet Then Return False

        ' The three tests together cover every overlap. Item 3–4 against compare 4–6 is caught by
        ' the first test, because item end 4 lies in 4–6. The third test catches a compare span
        ' lying wholly inside the item span, such as item 2–7 against compare 4–5.
        If ItemLastSlot >= CompareFirstSlot And ItemLastSlot <= CompareLastSlot Then
            Return True
        ElseIf ItemFirstSlot <= CompareLastSlot And ItemFirstSlot >= CompareFirstSlot Then
            Return True
        ElseIf CompareFirstSlot >= ItemFirstSlot And CompareFirstSlot <= ItemLastSlot Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub UpdateSaveButton(ByVal SaveButton As Button, ByVal Mode As SaveMode, Optional ByVal appendedStr As String = "")
        Select Case Mode
            Case SaveMode.Add
                SaveButton.Enabled = True
                ' The suffix is added only when it is non-empty, with a single separating space.
                ' Add mode with "Disk" gives "Add Disk", and with "" gives just "Add".
                SaveButton.Text = "Add" & IIf(appendedStr.Length > 0, " " & appendedStr, "")
            Case SaveMode.Save
                SaveButton.Enabled = True
                SaveButton.Text = "Save" & IIf(appendedStr.Length > 0, " " & appendedStr, "")
            Case SaveMode.DisabledAdd
                SaveButton.Enabled = False
                SaveButton.Text = "Add" & IIf(appendedStr.Length > 0, " " & appendedStr, "")
            Case SaveMode.DisabledSave
                SaveButton.Enabled = False
                SaveButton.Text = "Save" & IIf(appendedStr.Length > 0, " " & appendedStr, "")
        End Select
    End Sub

    'Utility Functions
    Public Function GetDefaultSnapReserveAggr() As Long
        ' The setting is stored as a string and is converted to Long on each call.
        Return CType(getApplicationSetting("DefaultSnapReserveAggr"), Long)
    End Function

    Public Function GetDiskConnectivityType(ByVal DiskType As String) As DiskConnectivityType
        ' Order matters because the tests are substring matches. A type containing "ATA" is
        ' classed as ATA before FC or SAS are tried, so "SATA" becomes ATA.
        If IsDiskATA(DiskType) Then
            Return DiskConnectivityType.ATA
        ElseIf IsDiskFC(DiskType) Then
            Return DiskConnectivityType.FC
        ElseIf IsDiskSAS(DiskType) Then
            Return DiskConnectivityType.SAS
        Else
            ' An unrecognised type is an error rather than a default, so every disk type string
            ' must contain one of the three tokens.
            Throw (New Exception("GetDiskConnectivityType: Cannot determine type of " & DiskType & "."))
        End If
    End Function

    Public Function IsDiskATA(ByVal DiskType As String) As Boolean
        If DiskType Like ("*ATA*") Then Return True Else Return False
    End Function

    Public Function IsDiskFC(ByVal DiskType As String) As Boolean
        If DiskType Like ("*FC*") Then Return True Else Return False
    End Function

    Public Function IsDiskSAS(ByVal DiskType As String) As Boolean
        If DiskType Like ("*SAS*") Then Return True Else Return False
    End Function

    Public Function CardType(ByVal mytext As String) As PCICardType
        ' These are prefix matches. The description must start with "FC" or "Ethernet", and
        ' anything else is OtherCard.
        If mytext Like "FC*" Then
            Return PCICardType.FibreChannelCard
        ElseIf mytext Like "Ethernet*" Then
            Return PCICardType.EthernetCard
        Else
            Return PCICardType.OtherCard
        End If
    End Function

    Public Function GetCardPortCount(ByVal CardDescription As String) As Long
        ' "Dual" anywhere gives 2, then "Quad" gives 4; a description with neither counts as a
        ' single-port card.
        If CardDescription Like "*Dual*" Then
            Return 2
        ElseIf CardDescription Like "*Quad*" Then
            Return 4
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Consolidates save path generation to a single point, and is safe to use on all platforms (always use \ as delimiter)
    ''' </summary>
    ''' <param name="BaseDir">The base directory to save the file in</param>
    ''' <param name="Company">Company name</param>
    ''' <param name="Project">Project name</param>
    ''' <param name="Version">Version numnber</param>
    ''' <returns>Full path of file to save</returns>
    ''' <remarks></remarks>
    Public Function GenerateSaveFilePath(ByVal BaseDir As String, ByVal Company As String, ByVal Project As String, Optional ByVal Version As String = "") As String
        ' GenerateSaveDir already ends with a backslash, so this adds a second one. "C:\out",
        ' "Co", "Proj" gives "C:\out\Co\Proj\\Co_Proj.ads". FixFileName collapses such doubled
        ' separators where it is applied.
        Return GenerateSaveDir(BaseDir, Company, Project) & "\" & GenerateSaveFileName(BaseDir, Company, Project, Version)
    End Function

    Public Function GenerateSaveFileName(ByVal BaseDir As String, ByVal Company As String, ByVal Project As String, Optional ByVal Version As String = "") As String
        ' Company and Project are trimmed and the version is appended only when non-empty. " Co ",
        ' "Proj", "2" gives "Co_Proj_2.ads".
        Return Trim(Company) & "_" & Trim(Project) & IIf(Version <> "", "_" & Version, "") & ".ads"
    End Function

    ''' <summary>
    ''' Consolidates save destination generation to a single point, and is safe to use on all platforms
    ''' </summary>
    ''' <param name="BaseDir">The base directory to save the file in</param>
    ''' <param name="Company">Company name</param>
    ''' <param name="Project">Project nname</param>
    ''' <returns>String structured as "BaseDir\Company\Project\" always using backslashes (\)</returns>
    ''' <remarks>Uses Trim() on Company and Project names to remove possible leading or trailing whitespace</remarks>
    Public Function GenerateSaveDir(ByVal BaseDir As String, ByVal Company As String, ByVal Project As String) As String
        ' BaseDir is used as given, so a trailing backslash on it produces a doubled separator
        ' after it.
        Return BaseDir & "\" & Trim(Company) & "\" & Trim(Project) & "\"
    End Function

    ''' <summary>
    ''' Builds the save directory from the output path setting and the saved company and project names
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GenerateSaveDirStandAlone()
        ' The names come from the stored project data, not from a form. Blank values stop the
        ' build with a message below.
        Dim CompanyName As String = Trim(DBHelper.GetCustomerName())
        Dim ProjectName As String = Trim(DBHelper.GetProjectName())
        Dim BaseDir = getApplicationSetting("OutputPath")

        ' The caller receives Nothing after the message box, so it must check for Nothing before
        ' using the path.
        If CompanyName = "" Or ProjectName = "" Then
            MsgBox("No company or project information saved.")
            Return Nothing
        End If

        ' A separator is added only when the base directory lacks one. "C:\out" and "C:\out\" both
        ' give "C:\out\Co\Proj\".
        Return BaseDir & IIf(Microsoft.VisualBasic.Right(BaseDir, 1) = "\", "", "\") & CompanyName & "\" & ProjectName & "\"
    End Function

    Public Function GetNextInstance(ByVal dr As DataRow, ByVal Name As String, ByVal myType As NodeType) As Long
        Dim FilerID As Long = CType(dr("FilerID"), Long)
        Dim VolumeID As Long

        Select Case myType
            Case NodeType.FlexVolume
                ' Counts existing rows on this filer whose names start with Name followed by "(",
                ' and returns one more. With "vol(1)" and "vol(2)" present, the result is 3.
                ' Single quotes are doubled so the name cannot end the filter literal early.
                Return FilerDS.FlexVol.Select("FilerID = " & FilerID & " AND Name like '" & Replace(Name, "'", "''") & "(%'").Length + 1
            Case NodeType.LUN
                VolumeID = CType(dr("VolumeID"), Long)
                ' LUN numbering is scoped to the volume as well as the filer, so identical names
                ' on different volumes count separately.
                Return FilerDS.LUN.Select("FilerID = " & FilerID & " AND VolumeID = " & VolumeID & " AND Name like '" & Replace(Name, "'", "''") & "(%'").Length + 1
            Case NodeType.Qtree
                ' Qtrees are also counted within the row's volume.
                VolumeID = CType(dr("VolumeID"), Long)
                ' Any other node type leaves the Select without a Return, so the function yields
                ' the Long default of 0.
                Return FilerDS.Qtree.Select("FilerID = " & FilerID & " AND VolumeID = " & VolumeID & " AND Name like '" & Replace(Name, "'", "''") & "(%'").Length + 1
        End Select
    End Function

    ''' <summary>
    ''' Wrap the bytes of a zipped report in a stream that unzips them
    ''' </summary>
    ''' <param name="bytes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Load_Zipped_XML(ByVal bytes As Byte()) As System.IO.Stream
        Dim sp As IO.Compression.GZipStream = Nothing
        ' Null input returns Nothing instead of a stream, so callers must test the result.
        If Not bytes Is Nothing Then
            Dim sp1 As Stream = New MemoryStream(bytes, False)
            ' Decompression happens lazily as the caller reads. Corrupt data surfaces on Read, not
            ' here. Disposing the returned stream also closes the wrapped MemoryStream.
            sp = New IO.Compression.GZipStream(sp1, IO.Compression.CompressionMode.Decompress)
        End If
        Return sp
    End Function

    Public Function getApplicationSetting(ByVal strKey As String) As String
        ' The ContainsKey check makes a missing key return Nothing instead of raising a lookup
        ' exception.
        If ASPEN_Settings.ContainsKey(strKey) Then
            Return ASPEN_Settings(strKey)
        Else
            Return Nothing
        End If
    End Function

    Public Sub MakeBackupCopy(ByVal OriginalFile As String, ByVal Basedir As String, ByVal Company As String, ByVal Project As String)
        ' Backups go in a RecentSaveFiles folder beside the project file; the doubled separator
        ' this creates is removed by FixFileName below.
        Dim SaveDir = GenerateSaveDir(Basedir, Company, Project) & "\" & "RecentSaveFiles"
        Dim BackupFile As String
        Dim FileTime As DateTime = DateTime.Now
        ' The timestamp becomes the version part of the name, zero padded (yyyyMMdd_HHmmss), with
        ' one-second resolution.
        BackupFile = GenerateSaveFileName(Basedir, Company, Project, FileTime.ToString("yyyyMMdd_HHmmss"))

        Dim BackupFilePath = SaveDir & "\" & BackupFile

        If Not Directory.Exists(FixFileName(SaveDir)) Then
            Directory.CreateDirectory(FixFileName(SaveDir))
        End If

        Dim dirinfo As DirectoryInfo = New DirectoryInfo(FixFileName(SaveDir))
        Dim files As System.IO.FileInfo() = dirinfo.GetFiles()
        ' FileInfoComparer orders newest first, so index 0 is the most recent backup.
        Array.Sort(files, New FileInfoComparer())

        ' When six or more backups exist, only the sixth-newest is deleted. This happens before
        ' the new backup is added, so one call removes at most one file.
        If files.Length > 5 Then
            File.Delete(files(5).FullName)
        End If

        If File.Exists(FixFileName(OriginalFile)) Then
            ' Move, not copy, so the original is gone from its location afterwards. The caller is
            ' expected to write a fresh file there. File.Move throws if a backup with the same
            ' timestamp name already exists.
            File.Move(FixFileName(OriginalFile), FixFileName(BackupFilePath))
        End If
    End Sub

    ''' <summary>
    ''' Does the model have 1 or 2 enclosures?
    ''' These models can have a virtual single DAE attached.
    ''' </summary>
    ''' <param name="Model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isSingleEnclosure(ByVal Model As String) As Boolean
        ' Each pattern must match the whole model string. A bracket is a character list that
        ' matches exactly one character at that position.
        If Model Like "FAS2[57]0" Or Model Like "FAS31[0-9]0" Or Model Like "FAS20[0-9]0" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub EmailProject()
        ' Only the customer name is checked here; a missing project name still proceeds into the
        ' file name.
        If DBHelper.GetCustomerName() Is Nothing Then
            MsgBox("No project information.  Can't email project.")
            Exit Sub
        End If

        Dim emailaddress As String

        Dim mailtoLink As String
        Dim mySubject As String
        Dim BodyText As String
        Dim AttachmentFile As String

        emailaddress = InputBox("Enter email address to send project to:", "Enter email address")
        BodyText = "Please see attached ASPEN project."
        ' The attachment is staged in a TempOutput folder under the output path, which is created
        ' on demand.
        Dim AttachmentPath = getApplicationSetting("OutputPath") & "\" & "TempOutput" & "\"
        AttachmentFile = AttachmentPath & GenerateSaveFileName(Nothing, DBHelper.GetCustomerName(), DBHelper.GetProjectName())

        If Not IO.Directory.Exists(AttachmentPath) Then
            IO.Directory.CreateDirectory(AttachmentPath)
        End If

        ' Deleting first means the export is always a fresh snapshot of the current data set.
        If File.Exists(AttachmentFile) Then
            File.Delete(AttachmentFile)
        End If

        ' The whole data set is written as XML. This happens even when the user cancels the
        ' address prompt, which leaves the temp file behind.
        FilerDS.WriteXml(AttachmentFile)

        If emailaddress <> "" Then
            ' A mailto URI is built from the address, a subject of customer and project names, and
            ' the body and attachment parameters.
            mailtoLink = "mailto:" & emailaddress & "?subject=ASPEN Project:" & _
                DBHelper.GetCustomerName() & " - " & DBHelper.GetProjectName() & "&body=" & BodyText & "&Attachment=" & """" & AttachmentFile & """"

            Dim myProcess As Process = New Process()
            myProcess.StartInfo.FileName = mailtoLink
            ' Shell execution hands the mailto URI to whatever client is registered for it.
            ' Disposing the Process object afterwards does not close that client.
            myProcess.StartInfo.UseShellExecute = True
            myProcess.StartInfo.RedirectStandardOutput = False
            myProcess.Start()
            myProcess.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Return filenames that don't have illegal characters in them.
    ''' Operates on the filename, not the path.
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FixFileName(ByVal filename As String) As String
        Dim m As Match

        ' Regex.Match always returns a Match object, so both Replace calls run on every input.
        m = Regex.Match(filename, "/")
        If Not m Is Nothing Then
            ' Each forward slash becomes two underscores, so a name like "A/B" cannot create an
            ' extra directory level.
            filename = filename.Replace("/", "__")
        End If

        m = Regex.Match(filename, "\\")
        If Not m Is Nothing Then
            ' VB strings have no escapes, so this turns each pair of backslashes into one.
            ' "C:\out\Co\Proj\\RecentSaveFiles" becomes "...\Proj\RecentSaveFiles". A run of four
            ' backslashes becomes two, not one. A network path keeps its leading pair.
            filename = If(filename.StartsWith("\\"), "\", "") & filename.Replace("\\", "\")
        End If

        Return filename

    End Function

    'Update the sizes of all flexvols that are set to AutoSize
    Public Sub UpdateFlexvolSizes()
        For Each fv As FilerDataSet.FlexVolRow In FilerDS.FlexVol
            ' Only rows flagged AutoSize are recalculated; manually sized volumes keep their
            ' stored Size.
            If fv.AutoSize Then
                fv.BeginEdit()
                ' The new size is derived from the volume's contents and its fractional reserve.
                ' Call this after contained objects change so sizes stay current.
                fv.Size = DBHelper.GetVolumeSubContainerSize(fv.FlexVolID, fv.FractionalReserve)
                fv.EndEdit()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks whether a string has the match of another string
    ''' </summary>
    ''' <param name="str1"></param>
    ''' <param name="str2"></param>
    ''' <param name="isIgnoreCase"></param>
    ''' <param name="isMatchWhole"></param>
    ''' <returns></returns>
    Public Function isTextMatch(ByVal str1 As String, ByVal str2 As String, ByVal isIgnoreCase As Boolean, ByVal isMatchWhole As Boolean) As Boolean
        ' Lowercasing both sides makes the later comparisons case-insensitive; the caller's
        ' strings are unaffected because they are passed ByVal.
        If isIgnoreCase Then
            str1 = str1.ToLower()
            str2 = str2.ToLower()
        End If

        If isMatchWhole Then
            If str1 = str2 Then
                Return True
            Else
                Return False
            End If
        Else
            ' str1 is the text being searched for and str2 the text searched in. "vol" with
            ' "Vol1", ignoring case, returns True.
            If str2.Contains(str1) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Class FileInfoComparer
        Implements IComparer(Of FileInfo)
        Public Function Compare(ByVal x As FileInfo, ByVal y As FileInfo) As Integer Implements System.Collections.Generic.IComparer(Of System.IO.FileInfo).Compare
            ' The arguments are passed reversed, so sorting gives descending LastWriteTime, newest
            ' first. MakeBackupCopy relies on this to find the backup it deletes.
            Compare = DateTime.Compare(y.LastWriteTime, x.LastWriteTime)
        End Function
    End Class
End Module
