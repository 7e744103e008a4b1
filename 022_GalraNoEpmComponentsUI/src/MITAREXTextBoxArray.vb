''' <summary>
''' Control array of TextBoxs, indexed as the VB6 TextBox arrays it replaces.
''' </summary>
Public Class MITAREXTextBoxArray
    Inherits MITAREXControlArray(Of System.Windows.Forms.TextBox)
End Class
