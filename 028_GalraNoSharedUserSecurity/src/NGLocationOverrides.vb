Imports System.Collections.Generic

''' <summary>
''' A user's per-location overrides for one practice (user_location_access), keyed by item type
''' and permission position ("T5"), with the location-list and report limits
''' (user_location_settings, "Y"/"N") and the preferred locations. An item with no override keeps
''' what the group permissions allow; at a location without its own row, a non-preferred location
''' takes the item's default row (def_non_pref_loc_ind).
''' </summary>
Public Class NGLocationOverrides

    Private ReadOnly mcolOverrides As New Dictionary(Of String, List(Of NGLocationOverride))

    Public ReadOnly Property LimitEPMLists As Boolean
    Public ReadOnly Property LimitEHRLists As Boolean
    Public ReadOnly Property LimitEPMReports As Boolean
    Public ReadOnly Property LimitEHRReports As Boolean
    Public ReadOnly Property SettingsUpdated As Boolean
    Public Property PreferredLocations As List(Of String) = New List(Of String)
    Public Property AllPreferredLocations As List(Of String) = New List(Of String)

    Public Sub New(ByVal sEPMLimit As String, ByVal sEHRLimit As String, ByVal sEPMRepLimit As String, ByVal sEHRRepLimit As String, ByVal sSettingsUpdated As String)
        LimitEPMLists = IsYes(sEPMLimit)
        LimitEHRLists = IsYes(sEHRLimit)
        LimitEPMReports = IsYes(sEPMRepLimit)
        LimitEHRReports = IsYes(sEHRRepLimit)
        SettingsUpdated = IsYes(sSettingsUpdated)
    End Sub

    Private Shared Function IsYes(ByVal sValue As String) As Boolean
        Return String.Equals(Trim(sValue), "Y", StringComparison.OrdinalIgnoreCase)
    End Function

    Public Sub Add(ByVal sKey As String, ByVal oOverride As NGLocationOverride)
        If Not mcolOverrides.ContainsKey(sKey) Then mcolOverrides.Add(sKey, New List(Of NGLocationOverride))
        mcolOverrides(sKey).Add(oOverride)
    End Sub

    Private Function Allowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String, ByVal oAccess As Func(Of NGLocationOverride, Boolean)) As Boolean
        Dim colRows As List(Of NGLocationOverride) = Nothing
        If Not mcolOverrides.TryGetValue(sType & nPermPos, colRows) Then Return True
        Dim sLocation As String = UCase(sLocationId)
        For Each oRow As NGLocationOverride In colRows
            If oRow.locationId = sLocation Then Return oAccess(oRow)
        Next
        If Not PreferredLocations.Contains(sLocation) Then
            For Each oRow As NGLocationOverride In colRows
                If oRow.defNonPrefLocInd Then Return oAccess(oRow)
            Next
        End If
        Return True
    End Function

    ''' <summary>True for the preferred locations when one of them allows it; False asks for the non-preferred default.</summary>
    Private Function Allowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean, ByVal oAccess As Func(Of NGLocationOverride, Boolean)) As Boolean
        If Not bPrefLocation Then Return Allowed(sType, nPermPos, String.Empty, oAccess)
        If PreferredLocations.Count = 0 Then Return True
        For Each sLocation As String In PreferredLocations
            If Allowed(sType, nPermPos, sLocation, oAccess) Then Return True
        Next
        Return False
    End Function

    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Return Allowed(sType, nPermPos, sLocationId, Function(o) o.addAccess)
    End Function

    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Return Allowed(sType, nPermPos, bPrefLocation, Function(o) o.addAccess)
    End Function

    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Return Allowed(sType, nPermPos, sLocationId, Function(o) o.updateAccess)
    End Function

    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Return Allowed(sType, nPermPos, bPrefLocation, Function(o) o.updateAccess)
    End Function

    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Return Allowed(sType, nPermPos, sLocationId, Function(o) o.deleteAccess)
    End Function

    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Return Allowed(sType, nPermPos, bPrefLocation, Function(o) o.deleteAccess)
    End Function

    Public Function OperationAllowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Return Allowed(sType, nPermPos, sLocationId, Function(o) o.operationAccess)
    End Function

    Public Function OperationAllowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Return Allowed(sType, nPermPos, bPrefLocation, Function(o) o.operationAccess)
    End Function

End Class
