Imports System.Runtime.CompilerServices
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Data
Imports CoreData = GalraNo.Core.Data
Imports CoreMigration = GalraNo.Core.Migration
Imports GalraNo.[Shared].Crypto
Imports GalraNo.[Shared].UserSecurity.ldap
Imports GalraNo.[Shared].Crypto.Cryptography
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.VB6
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports SharedLicensing = GalraNo.[Shared].Licensing

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

#Region "    Private Variables  -------------------------------"

#End Region

#Region "    Class Methods - Procedures -----------------------"

    ''' <summary>
    ''' Declared in this part of the partial class and bound to
    ''' IUserAccessToken.LoginScreenDisplayed, so handlers attached through the interface or through
    ''' the class receive the same event; it carries only the standard sender and EventArgs, with no
    ''' login data.
    ''' </summary>
    Public Event LoginScreenDisplayed(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements IUserAccessToken.LoginScreenDisplayed

#End Region

#Region "    Private Structures, ENUMs  -----------------------"

#End Region

End Class
