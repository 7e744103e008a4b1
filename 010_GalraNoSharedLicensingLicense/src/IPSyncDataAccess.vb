''' <summary>
''' Lookup of a stored license string by machine name, swappable within PSyncLicense.
''' </summary>
Public Interface IPSyncDataAccess
    Function GetLicense(machineName As String) As String
End Interface
