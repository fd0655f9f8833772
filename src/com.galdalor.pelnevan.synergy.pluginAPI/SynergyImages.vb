Imports System.Windows.Forms

Public Class SynergyImages

    ' to avoid re-sizing and indexing icons in other places, each named image will be here by constant
    ' Warning: do not change numbering, might break things!
    Public Enum MyPortfolioImage
        Cog = 0
        Server = 1
        Database = 2
        HardDiskDrive = 3
        Calculator = 4
        TraditionalCol = 5
        Aggregate = 6
        FlexVol = 7
        Lun = 8
        PinBlack = 9
        PinRed = 10
        PinBlue = 11
        PinGreen = 12
        MetaLun = 13
        PieChart = 14
        LineGraph = 15
        FolderClosed = 16
        FolderOpen = 17
        TriangleBlue = 18
        PencilDocument = 19
        Appointment = 20
        FloppyDrive = 21
        UserGroup = 22
        Stopwatch = 23
        ReportPieChart = 24
        WorldWideWeb = 26
        OfficeBlock = 27
        User = 28
        HardHatMale = 29
        WhiteCoatMale = 30
        Spy = 31
        Note = 32
        GreenCheck = 33
        Tree = 34
    End Enum

    Public Shared myPortfolioImages As ImageList = Nothing

End Class
