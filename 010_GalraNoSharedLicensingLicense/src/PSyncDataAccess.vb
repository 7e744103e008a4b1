' Fetches a machine's license key from the database with a parameterised query. It returns the key
' from the first row read, or an empty string when no row matches.
Imports GalraNo.Data
Imports GalraNo.Core
Friend Class PSyncDataAccess
    Implements IPSyncDataAccess

    Public Function GetLicense(machineName As String) As String Implements IPSyncDataAccess.GetLicense
        Dim sSQL = "SELECT license_key FROM psync_license_mstr WHERE station_id = @Machine "
        Dim params As New List(Of SmartParam)

        params.Add(New SmartParam("@Machine", machineName))

        ' Both the client and the reader are disposed on either return path.
        Using oClient As New DatabaseClient(InstanceMgr.ProcessInstance), oRS As New SmartDataReader(sSQL, oClient, params.ToArray())
            If oRS.Read Then
                Return CType(oRS("license_key"), NGValue).GetString
            End If

            Return String.Empty
        End Using
    End Function
End Class
