' Contract for supplying a control and icon that show a portfolio node's details, and for loading
' that node's data into them.
Imports System.Drawing
Imports System.Windows.Forms

Public Interface IMyPortfolioDetailsHandler

    Function getDetailsControl(ByVal mpNode As MyPortfolioNode) As Control

    Function getDetailsIcon(ByVal mpNode As MyPortfolioNode) As Image

    Sub setDetailsData(ByVal mpNode As MyPortfolioNode)

End Interface
