''' <summary>
''' Status passed through MITAREXMisc.SendStatusInfo to the SendStatusInfoEvent handlers.
''' </summary>
Public Class MITAREXStatusInfo
    Inherits EventArgs
End Class
