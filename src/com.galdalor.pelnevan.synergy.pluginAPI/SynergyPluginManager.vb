' Finds plugin classes in DLLs and keeps one instance of each in a process-wide singleton.
' Construction scans the application's plugins folder recursively, then the working directory when
' it lies inside the application directory. A plugin whose id is already loaded is skipped, so the
' first one found wins. getPlugins returns a copy sorted by menu order, and
' handleMyPortfolioDoubleClick uses that order to choose which plugin opens a node.
Imports System.Collections
Imports System.Reflection
Imports System.IO
Imports com.galdalor.pelnevan.synergy.common
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class SynergyPluginManager

    Private arrPlugins As New ArrayList
    Private Shared objLock As New Object

    Private Shared cpmInstance As SynergyPluginManager = Nothing

    ''' <summary>
    ''' Builds the singleton lazily under a shared lock, so the plugin scan runs once even if the
    ''' first calls race.
    ''' </summary>
    Public Shared Function getInstance() As SynergyPluginManager

        SyncLock objLock
            If cpmInstance Is Nothing Then cpmInstance = New SynergyPluginManager
        End SyncLock
        Return cpmInstance
    End Function

    Public Shared Function findPlugin(ByVal strId As String)
        Dim spiPlugin As ISynergyPlugin = Nothing

        Dim cpmMan As SynergyPluginManager = getInstance()
        If Not cpmMan Is Nothing Then
            spiPlugin = CType(cpmMan.getPluginById(strId), ISynergyPlugin)
        End If

        Return spiPlugin
    End Function

    ''' <summary>
    ''' Linear search for the first plugin with that id; a Nothing id or no match gives Nothing.
    ''' </summary>
    Public Function getPluginById(ByVal strId As String)
        Dim spiPlugin As ISynergyPlugin = Nothing
        If Not strId Is Nothing Then
            For Each p As ISynergyPlugin In arrPlugins
                If p.getPluginId() = strId Then
                    spiPlugin = p
                    Exit For
                End If
            Next
        End If

        Return spiPlugin
    End Function

    ''' <summary>
    ''' Selection sort on a copy, so callers cannot reorder the loaded list. A lower menu order
    ''' comes first, and ties go to the smaller menu text; e.g. (9999 "B"), (10 "Z"), (9999 "A")
    ''' come out as Z, A, B.
    ''' </summary>
    Public Function getPlugins() As ISynergyPlugin()

        Dim arSorted() As ISynergyPlugin = CType(arrPlugins.ToArray(GetType(ISynergyPlugin)), ISynergyPlugin())

        ' alphabetize by display name (order then asc on ties)

        Dim i1 As Integer
        Dim i2 As Integer

        Dim iOrd1 As Integer
        Dim iOrd2 As Integer
        Dim iOrdCur As Integer

        For i1 = 0 To arSorted.Length - 2
            iOrd1 = i1
            ' assume i1 is the lowest order
            iOrd2 = arSorted(iOrd1).getMenuItemOrder()
            For i2 = i1 + 1 To arSorted.Length - 1
                iOrdCur = arSorted(i2).getMenuItemOrder()
                If iOrdCur < iOrd2 Then
                    ' i2 is lower order, so assign that to iOrd1/iOrd2
                    iOrd1 = i2
                    iOrd2 = iOrdCur
                ElseIf iOrdCur = iOrd2 Then
                    ' i2 is equal order, check alphabetical value
                    If arSorted(i2).getMenuItemText() < arSorted(iOrd1).getMenuItemText() Then
                        iOrd1 = i2
                        iOrd2 = iOrdCur
                    End If
                End If
            Next
            ' check for swap
            If iOrd1 <> i1 Then
                Dim ispTmp As ISynergyPlugin = arSorted(i1)
                arSorted(i1) = arSorted(iOrd1)
                arSorted(iOrd1) = ispTmp
            End If

        Next

        Return arSorted

    End Function

    ''' <summary>
    ''' The plugin named by the node's PluginID wins if it can handle the node; otherwise the first
    ''' capable plugin in sorted order does. The chosen plugin receives a clone from the node
    ''' factory rather than mpSource itself. Returns True only when some plugin took the node.
    ''' </summary>
    Public Shared Function handleMyPortfolioDoubleClick(ByVal mpSource As MyPortfolioDataRootNode)
        Dim blnHandled As Boolean = False

        Dim strNodeType As String = mpSource.NodeType
        Dim cpmMan As SynergyPluginManager = getInstance()
        If Not cpmMan Is Nothing Then
            Dim alPlugins As ArrayList = New ArrayList
            Dim nSelectedPlugin As Integer = 0
            For Each ispPlugin As ISynergyPlugin In cpmMan.getPlugins()
                If ispPlugin.canHandleMyPortfolioData(mpSource) Then
                    Dim nAddIndex As Integer = alPlugins.Add(ispPlugin)
                    If mpSource.Specifications.PluginID = ispPlugin.getPluginId() Then
                        nSelectedPlugin = nAddIndex
                        ' nSelectedPlugin now points at the named plugin; without a match it stays
                        ' 0, the first capable plugin.
                        Exit For
                    End If
                End If
            Next

            If alPlugins.Count > 0 Then
                Dim ispSelected As ISynergyPlugin = CType(alPlugins(nSelectedPlugin), ISynergyPlugin)
                Dim mpDup As MyPortfolioNode = MyPortfolioNodeFactory.Instance.cloneNode(mpSource)
                Dim data As MyPortfolioDataRootNode = CType(mpDup, MyPortfolioDataRootNode)
                ispSelected.openMyPortfolioData(data)
                blnHandled = True
            End If
        End If

        Return blnHandled
    End Function

    ''' <summary>
    ''' Protected so outside code goes through getInstance; building the instance loads the plugins.
    ''' </summary>
    Protected Sub New()

        loadPlugins()

    End Sub

    Private Sub loadPlugins()

        Dim dirPlugins As New DirectoryInfo(modAppUtil.getApplicationDirectory() + "\plugins")

        ' The plugins folder is scanned first, so its plugins win id clashes with plugins in the
        ' working directory.
        arrPlugins.Clear()
        If dirPlugins.Exists Then loadPlugins(dirPlugins)

        ' These following lines assume run from project plugins!
        Dim tmpApplicationDir As New DirectoryInfo(modAppUtil.getApplicationDirectory())
        Dim tmpCurrentWorkingDir As New DirectoryInfo(System.IO.Directory.GetCurrentDirectory())

        ' Only a working directory inside the application directory is searched too (case sensitive).
        If tmpCurrentWorkingDir.FullName.StartsWith(tmpApplicationDir.FullName & Path.DirectorySeparatorChar) Then
            loadPlugins(tmpCurrentWorkingDir)
        End If
    End Sub

    Private Sub loadPlugins(ByVal dirInfo As DirectoryInfo)

        Dim arrFiles() As FileInfo = dirInfo.GetFiles("*.dll")

        Dim arrDirs() As DirectoryInfo = dirInfo.GetDirectories()

        For Each file As FileInfo In arrFiles
            ' These two DLLs are never treated as plugins.
            If file.Name = "IsLicense40.dll" Or file.Name = "GetDiskSerial.dll" Then Continue For
            ' A failing file is reported and skipped so the rest still load; plugins it added
            ' before failing stay.
            Try
                loadPlugins(file)
            Catch ex As Exception
                MessageBox.Show("unable to load plugin: " & file.Name)
            End Try

        Next

        For Each tmpDir As DirectoryInfo In arrDirs
            loadPlugins(tmpDir)
        Next

    End Sub

    Private Sub loadPlugins(ByVal file As FileInfo)

        Dim asmPlugin As System.Reflection.Assembly = Assembly.LoadFrom(file.FullName)

        If Not asmPlugin Is Nothing Then
            ' Each concrete type implementing ISynergyPlugin is created through its public
            ' parameterless constructor, so one assembly may yield several plugins.
            For Each typ As System.Type In asmPlugin.GetTypes()
                If Not typ.GetInterface(GetType(ISynergyPlugin).FullName) Is Nothing AndAlso Not typ.IsAbstract Then
                    Dim objPlugin As Object = asmPlugin.CreateInstance(typ.FullName, False)
                    If TypeOf (objPlugin) Is ISynergyPlugin Then
                        Dim ispPlugin As ISynergyPlugin = CType(objPlugin, ISynergyPlugin)
                        Dim strPluginId As String = ispPlugin.getPluginId()
                        ' A duplicate id is dropped without notice, and the earlier plugin is
                        ' kept.
                        If getPluginById(strPluginId) Is Nothing Then arrPlugins.Add(ispPlugin)
                    End If
                End If
            Next
        End If

    End Sub

End Class
