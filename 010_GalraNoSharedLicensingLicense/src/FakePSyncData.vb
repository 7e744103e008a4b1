' Implements the license lookup by returning one fixed string whatever machine name is passed.
Imports GalraNo.Data
Friend Class FakePSyncData
    Implements IPSyncDataAccess

    Public Function GetLicense(machineName As String) As String Implements IPSyncDataAccess.GetLicense
        Return "This is a fake license"
    End Function
End Class
