''' <summary>
''' Control array of Labels, indexed as the VB6 Label arrays it replaces.
''' </summary>
Public Class MITAREXLabelArray
    Inherits MITAREXControlArray(Of System.Windows.Forms.Label)
End Class
