' Stand-in for Syncfusion's combo box, written from its callers: a Windows Forms ComboBox.
Namespace Syncfusion.Windows.Forms.Tools

    Public Class ComboBoxAdv
        Inherits ComboBox
    End Class

End Namespace
