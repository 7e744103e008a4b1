'IUserAccessToken.vb

Public Interface IUserAccessToken
    '----- Validate Security apis
    Function OperationAllowed(ByVal nPermPos As Integer) As Boolean

    ''' <summary>
    ''' Returns Int16 rather than Boolean. The numeric meaning is left to the implementing class.
    ''' </summary>
    Function GetToken(ByVal sType As String, ByVal nPermPos As Integer) As Int16
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function ViewAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function PrintAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean

    '----- licensing apis
    Function ValidateLicense(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Integer) As Boolean
    Function IsLimitUnlimited(ByVal iLimit As Integer) As Boolean
    Function IsOperation(ByVal nPermPos As Integer) As Boolean
    Function IsProductLicensed(ByVal iProduct As Integer) As Boolean

    'New Methods 17-Feb-2005
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    ''' <summary>
    ''' These overloads differ only in the last parameter's type. A Boolean argument binds to the
    ''' preferred-location form, a String argument to the location-id form.
    ''' </summary>
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function IsLicenseKeyValid(ByVal productID As Integer) As Boolean
    ''' <summary>
    ''' Same overload split as AddAccess: a Boolean picks the preferred-location variant, a String
    ''' the specific-location variant.
    ''' </summary>
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean

    ''' <summary>
    ''' An implementing class must declare a matching event with Implements. Callers subscribe
    ''' through the interface.
    ''' </summary>
    Event LoginScreenDisplayed(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ReadOnly Property LimitEPMPrefLocations() As Boolean
    ReadOnly Property LimitEHRPrefLocations() As Boolean
    ReadOnly Property LimitEPMReportLocations() As Boolean
    ReadOnly Property LimitEHRReportLocations() As Boolean
    ReadOnly Property PreferredLocations() As List(Of String)
    ReadOnly Property AllPreferredLocations() As List(Of String)
    Function GetLoginScreen_ForceLogon() As Boolean
    Function GetLoginScreen() As Boolean
    ''' <summary>
    ''' The Optional default is compiled into each caller. Changing it later only affects callers
    ''' that are recompiled. A call with one String argument resolves to this overload rather than
    ''' the Boolean one.
    ''' </summary>
    Function GetLoginScreen(ByVal connectionString As String, Optional ByVal initialLogon As Boolean = False) As Boolean
    Function GetLoginScreen(ByVal initialLogon As Boolean) As Boolean
    Function GetLoginScreenBySessionId(ByVal sID As String) As Boolean
    ''' <summary>
    ''' ByRef lets the implementation replace the caller's string variable.
    ''' </summary>
    Function GetLoginScreenFromINI(ByRef sIni As String) As Boolean
    Function GetStationID() As String
    Sub BringAppInFocus(eProduct As GalraNo.Shared.Licensing.License.Product, sStationID As String, iUserID As Integer)
    ''' <summary>
    ''' ByRef here, but ByVal in LaunchExternalApp. An implementation may change the caller's path
    ''' variable only through LaunchApp.
    ''' </summary>
    Sub LaunchApp(ByRef sPath As String)
    Sub LaunchExternalApp(sPath As String)
    Sub LaunchWebURI(Optional ByVal sUri As String = "")
    Function GetApplicationExeByProductName(productName As String) As String
    Sub WriteLoginInfoToINI()
    ''' <summary>
    ''' Has the standard event-handler signature, so implementers can wire it directly to a form's
    ''' Shown event.
    ''' </summary>
    Sub frmLogin_Shown(sender As Object, e As EventArgs)
    Sub DeleteQRFiles()

End Interface

''' <summary>
''' Value type holding one location-specific permission override. Assigning it or reading it from a
''' list copies all fields. Changing a copy leaves the stored element unchanged, so modified copies
''' must be written back.
''' </summary>
Public Structure NGLocationOverride
    ''' <summary>
    ''' Fields left unset default to False, Nothing or 0.
    ''' </summary>
    Public defNonPrefLocInd As Boolean
    Public locationId As String
    Public permPos As Integer
    Public itemType As String
    Public operationItem As String
    Public viewAccess As Boolean
    Public addAccess As Boolean
    Public updateAccess As Boolean
    Public deleteAccess As Boolean
    Public printAccess As Boolean
    Public operationAccess As Boolean
End Structure
