Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Diagnostics
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Being a Module, every member here is shared application-wide and reachable unqualified within
''' the namespace; the data sets and the settings dictionary are created once, when the module is
''' first used.
''' </summary>
Public Module ASPEN_Globals

    ''' <summary>
    ''' One error or warning record: a message plus the object it concerns, identified by kind,
    ''' numeric ID, name and owning controller name. It is a value type, so assigning it copies all
    ''' five fields.
    ''' </summary>
    Public Structure ASPEN_ErrWarn
        Dim Description As String
        Dim ObjectType As NodeType
        Dim ObjectID As Long
        Dim ObjectName As String
        Dim ObjectController As String
    End Structure
    ''' <summary>
    ''' WithEvents lets Handles clauses receive these data sets' events, and assigning a new
    ''' instance to the variable moves those handlers to the new object automatically.
    ''' </summary>
    Public WithEvents FilerDS As New FilerDataSet, HardwareDS As New HardwareDataSet
    Public SelectedNode As String, foo As Long = 1
    Public WithEvents ErrDS As New ErrorList, CustomerDS As New CustomerDataSet
    ''' <summary>
    ''' Values are keyed by the ASPENKey_ constants and typed Object, so readers convert on
    ''' retrieval. The default comparer is case-sensitive, and reading a key that was never added
    ''' throws KeyNotFoundException, so use ContainsKey or TryGetValue for optional settings.
    ''' </summary>
    Public ASPEN_Settings As New Dictionary(Of String, Object)

    ''' <summary>
    ''' As a Const it is fixed at compile time and copied into each use, unlike the Feature_
    ''' switches below, which start False and can be changed at runtime.
    ''' </summary>
    Public Const PartnerVersion As Boolean = False
    Public Feature_Advanced As Boolean = False
    Public Feature_Lite As Boolean = False
    Public Feature_PSDocs As Boolean = False
    Public Feature_SalesDocs As Boolean = False
    Public Feature_SolutionDesignEngine As Boolean = False

    ''' <summary>
    ''' Stays Nothing until something assigns it, so callers must check it before use.
    ''' </summary>
    Public myPlugin As com.galdalor.pelnevan.synergy.pluginAPI.SynergyPlugin
    ''' <summary>
    ''' Holds numeric positions 0 to 19, separate from the TabName_ string constants below; nothing
    ''' in this module maps one onto the other.
    ''' </summary>
    Public Enum TabName
        ProjectDetails = 0
        Controllers = 1
        DiskShelves = 2
        DiskShelvesLite = 3
        DiskShelves_v2 = 4
        DiskAllocation = 5
        Aggregates = 6
        Flexvols = 7
        Qtrees = 8
        LUNs = 9
        Hosts = 10
        iGroups = 11
        NetworkInterfaces = 12
        CIFS = 13
        NFS = 14
        Options = 15
        SnapMirror = 16
        Multistore = 17
        FCSwitches = 18
        Zoning = 19
    End Enum


    Public Const LUN_Preset_SnapDriveWindows As String = "SDW"
    Public Const LUN_Preset_SnapDriveWindowsClustered As String = "SDW_Cluster"
    Public Const LUN_Preset_SnapDriveUnix As String = "SDU"
    Public Const LUN_Preset_iGroup As String = "iGroup"

    Public Const TabName_Controllers As String = "Controllers"
    Public Const TabName_DiskShelves As String = "Disk Shelves"
    Public Const TabName_Disk As String = "Disks"
    Public Const TabName_Flexvol As String = "Flexvols"
    Public Const TabName_Qtree As String = "Qtrees"
    Public Const TabName_LUN As String = "LUNs"
    Public Const TabName_SnapMirror As String = "SnapMirror"
    Public Const TabName_iGroup As String = "iGroup"
    Public Const TabName_Host As String = "Hosts"
    Public Const TabName_CIFS As String = "CIFS"
    Public Const TabName_NFS As String = "NFS"
    Public Const TabName_Options As String = "Options"
    Public Const TabName_Multistore As String = "Multistore"
    Public Const TabName_Switches As String = "Switches"

    ''' <summary>
    ''' Each key's text equals the constant name without its ASPENKey_ prefix; refer to keys through
    ''' these constants so that writers and readers of ASPEN_Settings match exactly.
    ''' </summary>
    Public Const ASPENKey_PartnerVersion As String = "PartnerVersion"
    Public Const ASPENKey_OptionAutoSizeVolumeContainer As String = "OptionAutoSizeVolumeContainer"
    Public Const ASPENKey_OptionApplyDefaultContainerNames As String = "OptionApplyDefaultContainerNames"
    Public Const ASPENKey_OptionShowEOAPlatforms As String = "OptionShowEOAPlatforms"
    Public Const ASPENKey_PrefixController As String = "PrefixController"
    Public Const ASPENKey_PrefixAggregate As String = "PrefixAggregate"
    Public Const ASPENKey_PrefixVolume As String = "PrefixVolume"
    Public Const ASPENKey_PrefixQtree As String = "PrefixQtree"
    Public Const ASPENKey_PrefixLUN As String = "PrefixLUN"
    Public Const ASPENKey_PrefixHBA As String = "PrefixHBA"
    Public Const ASPENKey_SparesTR3437 As String = "SparesTR3437"
    Public Const ASPENKey_EngineerName As String = "EngineerName"
    Public Const ASPENKey_EngineerEmail As String = "EngineerEmail"
    Public Const ASPENKey_EngineerPhone As String = "EngineerPhone"
    Public Const ASPENKey_WarningAggregateCapacity As String = "WarningAggregateCapacity"
    Public Const ASPENKey_DefaultSpaceForLUNChanges As String = "DefaultSpaceForLUNChanges"
    Public Const ASPENKey_DefaultSnapReserveSyncMirrorAggregate As String = "DefaultSnapReserveSyncMirrorAggregate"
    Public Const ASPENKey_DefaultSnapReserveVolume As String = "DefaultSnapReserveVolume"
    Public Const ASPENKey_DefaultSnapReserveAggr As String = "DefaultSnapReserveAggr"
    Public Const ASPENKey_SparesRatioFC As String = "SparesRatioFC"
    Public Const ASPENKey_SparesRatioSATA As String = "SparesRatioSATA"
    Public Const ASPENKey_SpareRatioSAS As String = "SpareRatioSAS"
    Public Const ASPENKey_OutputPath As String = "OutputPath"


    ''' <summary>
    ''' Numbering starts at 1, so an unset field holding 0 matches no member.
    ''' </summary>
    Public Enum DiskConnectivityType
        ATA = 1
        FC = 2
        SAS = 3
    End Enum
    ''' <summary>
    ''' The speeds are single bits, with 10Gb at &amp;H80 (128), so a set of speeds can be combined
    ''' with Or. For example, 2Gb Or 4Gb gives 6, and (6 And Speed_4Gb) &lt;&gt; 0 is true. Auto is
    ''' 1024, outside those bits.
    ''' </summary>
    Public Enum FCPortSpeed
        Auto = 1024
        Speed_1Gb = &H1
        Speed_2Gb = &H2
        Speed_4Gb = &H4
        Speed_8Gb = &H8
        Speed_10Gb = &H80
    End Enum
    ''' <summary>
    ''' Each port type is its own bit, up to &amp;H200 (512), so types can be combined with Or. Auto
    ''' is 0, so an And test for it is always zero; compare it with = instead.
    ''' </summary>
    Public Enum FCPortType
        F_Port = &H1
        N_Port = &H2
        FL_Port = &H4
        NL_Port = &H8
        E_Port = &H10
        EX_Port = &H20
        TE_Port = &H40
        G_Port = &H80
        L_Port = &H100
        U_Port = &H200
        Auto = &H0
    End Enum
    ''' <summary>
    ''' Values fall in ranges: storage objects 1-7, vFiler 50, customer and project 101-102, disk
    ''' and FC 200-206, Ethernet 300-353, hosts 400-411, CIFS 450-451, switches 500-502 and zoning
    ''' 600-603. These are not bit flags, so compare with =.
    ''' </summary>
    Public Enum NodeType
        Cluster = 1
        Controller = 2
        Aggregate = 3
        FlexVolume = 4
        Qtree = 5
        LUN = 6
        TradVolume = 7

        vFiler = 50

        Shelf = 201
        DiskLoop = 200
        FCPort_Initiator = 202
        FCPort_Target = 203
        FCLoop = 204
        FCPort = 205
        ShelfStack = 206

        EthPort = 300
        IPSpace = 301
        VIF = 302
        VLANTagged = 303
        RLMPort = 304
        VIF_Single = 351
        VIF_Multi = 352
        VIF_LACP = 353

        Host = 400
        HBA = 401
        iGroup = 410
        iGroupMember = 411

        CIFSShare = 450
        CIFSACL = 451

        Switch = 500
        SwitchPort = 501
        SwitchModule = 502

        Zone = 600
        ZoneSet = 601
        VSAN = 602
        ZoneMember = 603


        Customer = 101
        Project = 102

        Other = 999



    End Enum
    Public Enum OpenMode
        Populate = 0
        AddItem = 1
        DoNothing = 2
    End Enum

    Public Enum PCICardType
        EthernetCard = 0
        FibreChannelCard = 1
        NVRAMCard = 2
        OtherCard = 3
    End Enum
    ''' <summary>
    ''' Initiator is 0, so a PortMode field that was never set reads as Initiator.
    ''' </summary>
    Public Enum PortMode
        Initiator = 0
        Target = 1
    End Enum

End Module
