''' <summary>
''' System information of the machine the program runs on.
''' </summary>
Public Interface NGCSysInfo
    ''' <summary>
    ''' Operating system version as "major.minor", e.g. "3.51" or "6.1".
    ''' </summary>
    ReadOnly Property Version As String
End Interface
