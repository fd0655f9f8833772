' Stand-in for Visio's ShapeSheet index enumerations (Microsoft.Office.Interop.Visio): only the
' members the drawing code names, with Visio's own numbers.
Namespace Microsoft.Office.Interop.Visio

    ''' <summary>
    ''' Only the members the drawing code uses are present; Visio's enumerations have many more.
    ''' </summary>
    Public Enum VisSectionIndices As Short
        visSectionObject = 1
        visSectionCharacter = 3
        visSectionParagraph = 4
        visSectionConnectionPts = 7
        visSectionControls = 9
        visSectionProp = 243
    End Enum

    Public Enum VisRowIndices As Short
        visRowCharacter = 0
        visRowXFormOut = 1
        visRowLine = 2
        visRowFill = 3
        visRowPage = 10
        visRowText = 11
        visRowMisc = 17
        visRowShapeLayout = 23
        visRowPrintProps = 25
    End Enum

    Public Enum VisCellIndices As Short
        visXFormPinX = 0
        visXFormPinY = 1
        visXFormWidth = 2
        visXFormHeight = 3
        visXFormLocPinX = 4
        visXFormLocPinY = 5
        visLineWeight = 0
        visLineColor = 1
        visLineRounding = 3
        visFillForegnd = 0
        visFillPattern = 2
        visPageWidth = 0
        visPageHeight = 1
        visPageScale = 4
        visPageDrawingScale = 5
        visPageDrawSizeType = 6
        visTxtBlkLeftMargin = 0
        visTxtBlkRightMargin = 1
        visCharacterColor = 1
        visCharacterStyle = 2
        visCharacterSize = 7
        visHorzAlign = 6
        visPrintPropsLeftMargin = 0
        visPrintPropsRightMargin = 1
        visPrintPropsTopMargin = 2
        visPrintPropsBottomMargin = 3
        visSLORouteStyle = 10
        visSLOLineRouteExt = 19
    End Enum

End Namespace
