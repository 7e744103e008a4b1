''' <summary>
''' Common base of the EPM user controls built from several child controls (MITAREXComboEx).
''' </summary>
Public Class BaseUserControl
    Inherits UserControl
End Class
