Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].Crypto

''' <summary>
''' The ComClass attribute exposes this class to COM, using the three GUID constants below as its
''' class, interface and events identifiers. Registered COM clients bind to these values, so they
''' must not change once the class is deployed.
''' </summary>
<ComClass(NGCLicense.ClassId, NGCLicense.InterfaceId, NGCLicense.EventsId)>
Public Class NGCLicense

#Region "New Events Code"

    Public Const ClassId As String = "08f99726-0a6a-4619-a9f4-543905536fa1"

    Public Const InterfaceId As String = "94443729-4a02-4fe0-9421-b55864791d14"

    Public Const EventsId As String = "86306364-82ff-483f-ac03-8cc583d40374"


#End Region

#Region "Declares"

    ''' <summary>
    ''' EncryptLicense, DecryptLicense and DecryptPassword all use this same Blowfish key. A key
    ''' written under one value cannot be read back under another, because DecryptLicense then
    ''' rejects it at the delimiter or hash check.
    ''' </summary>
    Private Const ngEncryptKey = "<license-encryption-key>"

    ''' <summary>
    ''' These are the decoded license fields. DecryptLicense overwrites them one entry at a time,
    ''' and EncryptLicense writes them out in a fixed order.
    ''' </summary>
    Private msCreatedBy As String = String.Empty
    Private msCreatedOn As String = String.Empty
    Private msAuthorizedBy As String = String.Empty
    Private msClientName As String = String.Empty
    Private msClientGCN As String = String.Empty
    Private msServerName As String = String.Empty
    Private meDBMSIndex As DBMSList
    Private msDatabaseName As String = String.Empty
    Private meProductIndex As Product
    ''' <summary>
    ''' ValidateLicense sets this at the start of every call. ProcessValidateLicense uses it to name
    ''' the product in its error message when meProductIndex is not ngUndefined.
    ''' </summary>
    Private meProductIndexBeingValidated As Product
    Private msActivationDate As String = String.Empty
    Private msExpirationDate As String = String.Empty
    Private msLicenseKey As String = String.Empty
    ''' <summary>
    ''' When this is True and the user ID is "0", ValidateLoginInfo skips the per-limit ID checks
    ''' after the license itself passes.
    ''' </summary>
    Private mbCoreLicenseCheck As Boolean
    ''' <summary>
    ''' ValidateLicense raises this when the expiration date is 30 days away or less.
    ''' ProcessValidateLoginInfo shows the warning only when validation otherwise succeeds.
    ''' </summary>
    Private mbExpirationWarning As Boolean
    ''' <summary>
    ''' When True, DecryptLicense and ValidateLicense do not load the license cache. DecryptLicense
    ''' also clears the decoded product's limit values, and GetActiveWorkstations skips its per-user
    ''' validation and returns 0.
    ''' </summary>
    Private mbUtilMgrMode As Boolean
    ''' <summary>
    ''' Like mbUtilMgrMode, this makes DecryptLicense clear the limit values of the decoded product
    ''' before its LIMIT entries refill them.
    ''' </summary>
    Private mbLicMgrMode As Boolean

    ''' <summary>
    ''' Re-entrancy guard for GetCurrentLimitCounts. GetActiveWorkstations calls ValidateID, which
    ''' can call ValidateLicense, which calls GetCurrentLimitCounts again. While this flag is set,
    ''' the nested pass skips the active-station count instead of recursing.
    ''' </summary>
    Private mbProcessing As Boolean

    ''' <summary>
    ''' Each license entry is written as TAG=value followed by the delimiter. DecryptLicense maps
    ''' the tags back to fields, and any tag not listed here makes it return ngBadContent.
    ''' </summary>
    Private Const ngCreatedBy As String = "CR"
    Private Const ngCreatedOn As String = "DT"
    Private Const ngAuthorizedBy As String = "AUTH"
    Private Const ngClientName As String = "CLIENT"
    Private Const ngClientGCN As String = "CLIENTGCN"
    Private Const ngServerName As String = "SERV"
    Private Const ngDBMS As String = "DBMS"
    Private Const ngDatabaseName As String = "DBNAME"
    Private Const ngProductIndex As String = "PROD"
    Private Const ngActivationDate As String = "ACTDT"
    Private Const ngExpirationDate As String = "EXPDT"
    ''' <summary>
    ''' A limit entry's tag is this prefix followed directly by the limit index, for example
    ''' LIMIT7=25. DecryptLicense reads up to three characters after the five-letter prefix as that
    ''' index.
    ''' </summary>
    Private Const ngLimitIndex As String = "LIMIT"

    ''' <summary>
    ''' This delimiter separates the version, the hash and every entry. Field values must not
    ''' contain it, because DecryptLicense locates entries by this character.
    ''' </summary>
    Private Const ngDelimiter As String = "|"

    Private mobjDefinitions As NGCDefinitions

    ''' <summary>
    ''' This is a Base64-encoded certificate. ValidateLicense builds an X509Certificate2 from it on
    ''' each call and passes it to CheckPatientSyncLicense, which checks the PSyncLicense token
    ''' against it.
    ''' </summary>
    Private ReadOnly _certString As String =
            "MIIC7jCCAdagAwIBAgIQAKywnJrSSCtaNO5hNu+8GTANBgkqhkiG9w0BAQsFADAPMQ0wCwYDVQQDDAROR0NBMB4XDTE1MDgxNDEzMjcwMFoXDTMwMDgxNDEzMjcwMFowVzEU" &
            "MBIGA1UEAwwLbmV4dGdlbi5jb20xLTArBgNVBAsMJGNiODBjNGQxLTQ3MTktNGU3NC05MWM0LTc0ZmRjM2RiNWU1YTEQMA4GA1UECgwHTkdQU3luYzCCASIwDQYJKoZI" &
            "hvcNAQEBBQADggEPADCCAQoCggEBAIwroOkENLxN4HF9VtYSJGtBTOuJcnIjNWOfOCRLRlO4Ig1OThdZRDASUxbFfJiLjEGvZYPl8IU6C/RQLYwkcZjKe7mNa69Bp7fQ" &
            "mK+/Ff1qDCcuF/CTKQkWI/OB34/Cs9w20zGsoX2gOIF762n5FlqUHMgWfBOloViV7prltNINp9AuZkogWnFs4vjbmZUGfmlzJ7dT5U1qaFT3QfTdJOoVTQ0w4l8j7Urn" &
            "cJCzITN+ij1PenZnJCAm3fnrv/UNNIUugTKkju8VbeJXvYzQJLoouC26dpfrTkuL8hoIHnAjTLijUwzzqVthBb4KnCVYKtBeF+xyD2qyWLPoXjZPlKkCAwEAATANBgkqhkiG" &
            "9w0BAQsFAAOCAQEAKOazoeY4F7oNS1cmgsmBm/nq366oc7yIzRyotcgx4fUK1zBKraNeRhXtOUdjeYmhjXOvR/47EeGV011KFywzMV5xL5B09WOEaRQzwN1yA2vW5skR" &
            "/QxoWtaVC4F+mqMhvUvtq2jFXbmGSdfpuXmuNYFZS7BzhR/bslUu48RCIuBcDNnE9PpEjyBx+0xQk0VrglEKIZjsg14c6BTE6K+b+Gh6WBjt+ZuNPwyH9qIpI8PTdOUq" &
            "JRX5qCYwhjMGePhyknMR6cCNFRfPm6wy6Bh5JdcJgLyd0BxaO5uYS30MOpsDL+yD3YE9tR2ZFOHXyGLNXdI2xr67TQO/qkqyM2QAyg=="

#End Region

#Region "Object Definitions"

    ''' <summary>
    ''' ValidateLoginInfo returns one of these values, and ProcessValidateLoginInfo turns each value
    ''' into the matching user message.
    ''' </summary>
    Public Enum ValidateLoginInfoMsg
        ngValidateLoginInfoMsgSuccess = 0
        ngValidateLoginInfoMsgInvalidLicense = 1
        ngValidateLoginInfoMsgInvalidLimits = 2
    End Enum

    ''' <summary>
    ''' DecryptLicense returns one of these codes. ValidateLicense treats any code other than
    ''' ngSuccess as an invalid license.
    ''' </summary>
    Public Enum DecryptCodes
        ngSuccess = 0
        ngIncorrectHash = 1
        ngFailedDecryption = 2
        ngBadContent = 3
        ngGeneralFailure = 99
    End Enum

    ''' <summary>
    ''' Every query method reuses this one transaction object and calls Init before configuring it.
    ''' A nested call, such as ValidateLicense inside ValidateID, must therefore finish before the
    ''' outer method sets the object up.
    ''' </summary>
    Private mcTrans As MITAREXTransType

    ''' <summary>
    ''' AddLicenseDetail and DeleteLicenseDetail fill only element 1 before passing the whole array
    ''' to DBExecManyTS.
    ''' </summary>
    Private macTransTS(1) As MITAREXTransTSType
    Private miNumCols As Short

    Private mlNumRows As Integer
    ''' <summary>
    ''' This is the shared result grid, indexed as (column, row) starting from 1. Each DBLoadArray
    ''' call overwrites it, so values must be read before the next query runs.
    ''' </summary>
    Private masSQL(,) As String

    Private miRC As Short
    Private mbDBConnect As Boolean
    Private msLastError As String = String.Empty
    Private msAllErrors As String = String.Empty
    ''' <summary>
    ''' These two fields remember the last ValidateLicense result. ValidateLimit and ValidateID call
    ''' ValidateLicense again only when the last result was False or was for a different product.
    ''' </summary>
    Private meLastProductIndex As Product
    Private mbLastLicenseValid As Boolean
    Private mbSetODBC As Boolean

    ''' <summary>
    ''' ValidateID loads this value from sys_info the first time it runs while mbDBConnect is False.
    ''' When it is True, user limits are checked against license_detail even if they have no limit
    ''' value.
    ''' </summary>
    Private mbUseLimitedUserLicensing As Boolean

    Private mabLicenseCache() As Boolean
    ''' <summary>
    ''' This guards InitializeLicenseCache. It is set before the query runs, so the load happens at
    ''' most once per instance, even when the query fails.
    ''' </summary>
    Private mbLicenseCached As Boolean

#End Region

#Region "New Classes"

    ''' <summary>
    ''' This is the COM-friendly equivalent of the constructor that takes existing objects. It
    ''' stores the shared gcMisc and gcODBC objects, then resets definitions and validation state
    ''' through InitialSetup.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        gcMisc = oMisc
        gcODBC = oODBC
        InitialSetup()
    End Sub

    ''' <summary>
    ''' The parameterless constructor connects through InitODBC using its default arguments.
    ''' </summary>
    Public Sub New()
        Me.mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)
        InitialSetup()
    End Sub

    ''' <summary>
    ''' This constructor connects with an explicit DSN, user and password.
    ''' </summary>
    Public Sub New(ByVal gsLicDBDSN As String, ByVal gsLicDBUser As String, ByVal gsLicDBPassword As String)
        Me.mbDBConnect = InitODBC(Nothing, gsLicDBDSN, gsLicDBUser, gsLicDBPassword)
        InitialSetup()
    End Sub

    ''' <summary>
    ''' This constructor reuses existing helper and database objects and opens no connection of its
    ''' own.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        gcMisc = oMisc
        gcODBC = oODBC
        Me.mbSetODBC = True
        InitialSetup()
    End Sub

    ''' <summary>
    ''' Passing True skips the connection entirely. This suits callers that only encrypt or decrypt
    ''' keys.
    ''' </summary>
    Public Sub New(ByVal bBypassODBC As Boolean)
        If bBypassODBC = False Then
            Me.mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)
        End If
        InitialSetup()
    End Sub

    ''' <summary>
    ''' InitialSetup creates fresh definitions and a fresh transaction object, and clears the memo
    ''' of the last validation. It also resets mbDBConnect, so the first ValidateID call always
    ''' reads the limited-user flag.
    ''' </summary>
    Private Sub InitialSetup()
        mobjDefinitions = New NGCDefinitions
        mcTrans = New MITAREXTransType
        Me.mbDBConnect = False
        Me.meLastProductIndex = Product.ngUndefined
        Me.mbLastLicenseValid = False
        Me.mbSetODBC = False
    End Sub


    ''' <summary>
    ''' This replaces the definitions and the transaction object without touching the validation
    ''' memo fields.
    ''' </summary>
    Private Sub InitialDefinitions()
        mobjDefinitions = New NGCDefinitions
        mcTrans = New MITAREXTransType
    End Sub

    ''' <summary>
    ''' gcODBC is shared by all instances, so this property reads and replaces that shared
    ''' connection.
    ''' </summary>
    Public Property MMODBC() As NGEPMCDB
        Get
            MMODBC = gcODBC
        End Get
        Set(ByVal oODBC As NGEPMCDB)
            ' The old connection is closed only when a different object, judged by Equals, is
            ' assigned. Assigning the same object again keeps it open.
            If gcODBC IsNot Nothing Then
                If Not gcODBC.Equals(oODBC) Then
                    DBDisconnect()
                End If
            End If
            gcODBC = oODBC
            mbSetODBC = True
        End Set
    End Property

    ''' <summary>
    ''' This is Shared because gcODBC is not per-instance. Callers can check whether any instance
    ''' has left the connection unset.
    ''' </summary>
    Public Shared ReadOnly Property SharedODBCIsNothing() As Boolean
        Get
            Return gcODBC Is Nothing
        End Get
    End Property

    Public Property MMMisc() As MITAREXMisc
        Get
            MMMisc = gcMisc
        End Get
        Set(ByVal oMisc As MITAREXMisc)
            gcMisc = oMisc
        End Set
    End Property

    Public ReadOnly Property Delimiter() As String
        Get
            Delimiter = ngDelimiter
        End Get
    End Property

    Public Property Definitions() As NGCDefinitions
        Get
            Definitions = mobjDefinitions
        End Get
        Set(ByVal Value As NGCDefinitions)
            mobjDefinitions = Value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            CreatedBy = msCreatedBy
        End Get
        Set(ByVal Value As String)
            msCreatedBy = Value
        End Set
    End Property

    Public Property CoreLicenseCheck() As Boolean
        Get
            CoreLicenseCheck = mbCoreLicenseCheck
        End Get
        Set(ByVal value As Boolean)
            mbCoreLicenseCheck = value
        End Set
    End Property

    Public Property CreatedOn() As String
        Get
            CreatedOn = msCreatedOn
        End Get
        Set(ByVal Value As String)
            msCreatedOn = Value
        End Set
    End Property

    Public Property AuthorizedBy() As String
        Get
            AuthorizedBy = msAuthorizedBy
        End Get
        Set(ByVal Value As String)
            msAuthorizedBy = Value
        End Set
    End Property

    Public Property ClientName() As String
        Get
            ClientName = msClientName
        End Get
        Set(ByVal Value As String)
            msClientName = Value
        End Set
    End Property

    Public Property ClientGCN() As String
        Get
            ClientGCN = msClientGCN
        End Get
        Set(ByVal Value As String)
            msClientGCN = Value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            ServerName = msServerName
        End Get
        Set(ByVal Value As String)
            msServerName = Value
        End Set
    End Property

    ''' <summary>
    ''' This is write-only, and the Short is cast to DBMSList without a range check. ValidateLicense
    ''' later uses it as an index into the DBMS definitions.
    ''' </summary>
    Public WriteOnly Property DBMSIndex() As Short
        Set(ByVal Value As Short)
            meDBMSIndex = CType(Value, DBMSList)
        End Set
    End Property

    Public Property DatabaseName() As String
        Get
            DatabaseName = msDatabaseName
        End Get
        Set(ByVal Value As String)
            msDatabaseName = Value
        End Set
    End Property

    Public Property ProductIndex() As Product
        Get
            ProductIndex = meProductIndex
        End Get
        Set(ByVal Value As Product)
            meProductIndex = Value
        End Set
    End Property

    Public Property ActivationDate() As String
        Get
            ActivationDate = msActivationDate
        End Get
        Set(ByVal Value As String)
            msActivationDate = Value
        End Set
    End Property

    Public Property ExpirationDate() As String
        Get
            ExpirationDate = msExpirationDate
        End Get
        Set(ByVal Value As String)
            msExpirationDate = Value
        End Set
    End Property

    Public ReadOnly Property LicenseKey() As String
        Get
            LicenseKey = msLicenseKey
        End Get
    End Property

    Public Property UtilMgrMode() As Boolean
        Get
            Return mbUtilMgrMode
        End Get
        Set(ByVal value As Boolean)
            mbUtilMgrMode = value
        End Set
    End Property

    Public Property LicMgrMode() As Boolean
        Get
            Return mbLicMgrMode
        End Get
        Set(ByVal value As Boolean)
            mbLicMgrMode = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only stores the value in module-level state. No connection is attempted here.
    ''' </summary>
    Public WriteOnly Property LicDBDSN() As String
        Set(ByVal Value As String)
            gsLicDBDSN = Value
        End Set
    End Property

    Public WriteOnly Property LicDBUser() As String
        Set(ByVal Value As String)
            gsLicDBUser = Value
        End Set
    End Property

    Public WriteOnly Property LicDBPassword() As String
        Set(ByVal Value As String)
            gsLicDBPassword = Value
        End Set
    End Property

    ''' <summary>
    ''' This connects with InitODBC's default arguments and records the outcome in mbDBConnect,
    ''' which ValidateID also reads as its "limited-user flag loaded" marker.
    ''' </summary>
    Function DBConnect() As Boolean
        Me.mbDBConnect = InitODBC(Nothing, Nothing, Nothing, Nothing)
        DBConnect = mbDBConnect
    End Function

    ''' <summary>
    ''' This disconnects and clears the shared gcODBC, which affects every instance. Later queries
    ''' need a new connection assigned through MMODBC, InitCom or a constructor.
    ''' </summary>
    Sub DBDisconnect()
        If gcODBC IsNot Nothing Then
            gcODBC.DBDisconnect()
            gcODBC = Nothing
        End If
    End Sub

    ''' <summary>
    ''' This clears the license fields and sets the product to ngUndefined, ready for a new license
    ''' to be built with EncryptLicense.
    ''' </summary>
    Sub Initialize()
        msCreatedBy = String.Empty
        msCreatedOn = String.Empty
        msAuthorizedBy = String.Empty
        msClientName = String.Empty
        msServerName = String.Empty
        meDBMSIndex = CType(0, DBMSList)
        msDatabaseName = String.Empty
        meProductIndex = Product.ngUndefined
        msActivationDate = String.Empty
        msExpirationDate = String.Empty
    End Sub

    ''' <summary>
    ''' This loads every key stored in license_mstr into the product definitions. Each key is
    ''' decrypted so that the PROD entry it contains says which product the key belongs to.
    ''' </summary>
    Sub InitializeLicenseCache()
        'shortcircuit when cache exists
        If mbLicenseCached Then
            Return
        End If
        ' The flag is set before any work is done because DecryptLicense calls this method itself.
        ' Without it, decrypting a row would re-enter this method and loop.
        mbLicenseCached = True

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "license_mstr"
            .Columns = "license_key"
            .FormatCol(1) = TransTypeFormat.ngString
        End With

        ' This reads the license_key column of every license_mstr row into masSQL(1, row), with
        ' mlNumRows holding the row count.
        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing))
        ' Runtime errors raised by any single row are passed over, so the loop still reaches the
        ' remaining rows.
        On Error Resume Next
        For i As Short = 1 To mlNumRows
            ' Decoding a row sets meProductIndex from its PROD entry. That index chooses the
            ' definition the raw, still-encrypted key is stored under.
            Dim bIsEncryptedLicense As Boolean = DecryptLicense(masSQL(1, i))
            Dim prod As Product = meProductIndex
            Me.mobjDefinitions(prod).LicenseKey = masSQL(1, i)
        Next

    End Sub

    ''' <summary>
    ''' EncryptLicense serializes the fields as TAG=value entries and appends a LIMIT entry for each
    ''' product limit that has a value. It hashes that body with SHA1, prefixes it with
    ''' "major.minor|hash|" and Blowfish-encrypts the whole string. The plain text looks like
    ''' "1.2|&lt;hash&gt;|CR=x|DT=y|...|PROD=n|...|LIMIT7=25|". DecryptLicense performs the exact
    ''' reverse.
    ''' </summary>
    Function EncryptLicense() As String

        Dim sLicense As String = String.Empty
        Dim oLimit As Limit
        Dim sHash As String = String.Empty
        Dim sEncryptString As String = String.Empty
        Dim sLimits As String = String.Empty
        Dim vLimits() As String
        Dim iLimitIndex As Limit

        Dim objBlowfish As New Blowfish
        Dim objSHA1 As New SHA1()

        sLicense = ngCreatedBy & "=" & msCreatedBy & ngDelimiter
        sLicense = sLicense & ngCreatedOn & "=" & msCreatedOn & ngDelimiter
        sLicense = sLicense & ngAuthorizedBy & "=" & msAuthorizedBy & ngDelimiter
        sLicense = sLicense & ngClientName & "=" & msClientName & ngDelimiter
        sLicense = sLicense & ngClientGCN & "=" & msClientGCN & ngDelimiter
        sLicense = sLicense & ngServerName & "=" & msServerName & ngDelimiter
        sLicense = sLicense & ngDBMS & "=" & meDBMSIndex & ngDelimiter
        sLicense = sLicense & ngDatabaseName & "=" & msDatabaseName & ngDelimiter
        sLicense = sLicense & ngProductIndex & "=" & meProductIndex & ngDelimiter
        sLicense = sLicense & ngActivationDate & "=" & msActivationDate & ngDelimiter
        sLicense = sLicense & ngExpirationDate & "=" & msExpirationDate & ngDelimiter


        '   Add any limits to the license.
        sLimits = mobjDefinitions(meProductIndex).ProductLimits
        If sLimits <> Nothing Then
            ' ProductLimits holds comma-wrapped indexes such as ",3,7,". Mid removes the first and
            ' last characters, which leaves "3,7", and Split gives {"3","7"}.
            vLimits = Split(Mid(sLimits, 2, Len(sLimits) - 2), ",")
            ' The loop variable is a position in vLimits, not a limit number. Each element is
            ' converted to get the actual limit index.
            For oLimit = Limit.talbeTraEnterprise To UBound(vLimits)
                iLimitIndex = CShort(vLimits(oLimit))
                If mobjDefinitions.Limits(iLimitIndex).LimitValue <> Nothing Then
                    ' Only limits with a value are written. A limit left empty is read back as
                    ' unlimited, because the later checks skip empty values.
                    sLicense = sLicense & ngLimitIndex & vLimits(oLimit) & "=" & mobjDefinitions.Limits(iLimitIndex).LimitValue & ngDelimiter
                End If
            Next
        End If


        'Generate the hash
        sHash = objSHA1.GetHash(sLicense, HashType.ngString)
        'Create a formatted license string with the license, hash, and version number
        sEncryptString = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ngDelimiter & _
                         sHash & ngDelimiter & _
                         sLicense
        'Encrypt!
        EncryptLicense = objBlowfish.EncryptString(sEncryptString, ngEncryptKey)

    End Function

    ''' <summary>
    ''' DecryptLicense decrypts a key, checks its SHA1 hash, then walks its entries and overwrites
    ''' the license fields and this product's limit values. A missing delimiter or a hash mismatch
    ''' returns ngFailedDecryption. An unknown tag returns ngBadContent, but entries read before
    ''' that tag stay applied. Any runtime error returns ngGeneralFailure.
    ''' </summary>
    Public Function DecryptLicense(ByVal sEncryptedLicense As String) As DecryptCodes

        Dim iLimitIndex As Short
        Dim i As Short


        Dim sDecryptedLicense As String = String.Empty
        Dim sVersion As String = String.Empty
        Dim sHash As String = String.Empty
        Dim sLicense As String = String.Empty
        Dim sLimitType As String
        Dim iCountIndex As Short
        Dim sCountEntry As String = String.Empty
        Dim sComputedHash As String = String.Empty
        Dim objBlowfish As New Blowfish
        Dim objSHA1 As New SHA1
        Dim vLimits() As String
        Dim sLimits As String = String.Empty

        On Error GoTo DecryptLicenseErr

        vLimits = Nothing

        ' InitializeLicenseCache calls back into this method. Its flag is already set by then, so
        ' the nested call returns at once.
        If mbUtilMgrMode = False Then
            InitializeLicenseCache()
        End If

        'Decrypt!
        sDecryptedLicense = objBlowfish.DecryptString(sEncryptedLicense, ngEncryptKey)


        ' Text decrypted with the wrong key, or from a damaged key, normally contains no
        ' delimiter, so it is rejected here before any parsing.
        If InStr(1, sDecryptedLicense, ngDelimiter) = 0 Then
            Return DecryptCodes.ngFailedDecryption
        End If

        ' The first two pieces are the version and the hash. Everything from the third piece on is
        ' the body, which must reproduce the hash computed in EncryptLicense.
        sVersion = ParseString(sDecryptedLicense, ngDelimiter, 1, 1)
        sHash = ParseString(sDecryptedLicense, ngDelimiter, 2, 2)
        sLicense = ParseString(sDecryptedLicense, ngDelimiter, 3, 99)

        sComputedHash = objSHA1.GetHash(sLicense, HashType.ngString)
        If sComputedHash <> sHash Then
            Return DecryptCodes.ngFailedDecryption
        End If

        'Clear out any existing limits in the definitions object for this product
        mobjDefinitions.InitializeLimits()

        ' Entries are read one piece at a time. The loop ends at the first empty piece, such as
        ' the one after the trailing delimiter.
        iCountIndex = 1
        sCountEntry = ParseString(sLicense, ngDelimiter, iCountIndex, iCountIndex)

        While sCountEntry <> Nothing

            sLimitType = ParseString(sCountEntry, "=", 1, 1)

            ' LIMIT entries are applied only after a PROD entry has set the product and built
            ' vLimits. EncryptLicense writes PROD before any LIMIT entry, which satisfies this
            ' order.
            If Left(sLimitType, 5) = ngLimitIndex Then
                If meProductIndex > ProductList.ngUndefined Then
                    For iLimitIndex = 0 To UBound(vLimits)
                        ' For an entry "LIMIT7=25", Mid returns "7". If "7" is in the product's
                        ' list, limit 7 gets LimitValue "25" and LimitUsed True. Indexes not in
                        ' the list are ignored.
                        If CInt(Mid(sLimitType, 6, 3)) = vLimits(iLimitIndex) Then
                            mobjDefinitions.Limits(CType(Mid(sLimitType, 6, 3), Limit)).LimitValue = ParseString(sCountEntry, "=", 2, 2)
                            mobjDefinitions.Limits(CType(Mid(sLimitType, 6, 3), Limit)).LimitUsed = True
                            Exit For
                        End If
                    Next
                End If
            Else

                Select Case sLimitType
                    Case ngCreatedBy
                        msCreatedBy = ParseString(sCountEntry, "=", 2, 2)
                    Case ngCreatedOn
                        msCreatedOn = ParseString(sCountEntry, "=", 2, 2)
                    Case ngAuthorizedBy
                        msAuthorizedBy = ParseString(sCountEntry, "=", 2, 2)
                    Case ngClientName
                        msClientName = ParseString(sCountEntry, "=", 2, 2)
                    Case ngClientGCN
                        msClientGCN = ParseString(sCountEntry, "=", 2, 2)
                    Case ngServerName
                        msServerName = ParseString(sCountEntry, "=", 2, 2)
                    Case ngDBMS
                        meDBMSIndex = CType(ParseString(sCountEntry, "=", 2, 2), DBMSList)
                    Case ngDatabaseName
                        msDatabaseName = ParseString(sCountEntry, "=", 2, 2)
                    Case ngProductIndex
                        ' The PROD entry fixes the product and loads its allowed limit indexes
                        ' into vLimits. In either manager mode, those limits are emptied first, so
                        ' a limit that is absent from this key ends up with no value.
                        meProductIndex = CType(ParseString(sCountEntry, "=", 2, 2), Product)
                        If Len(mobjDefinitions.Products(meProductIndex).ProductLimits) > 0 Then
                            sLimits = mobjDefinitions.Products(meProductIndex).ProductLimits
                            vLimits = Split(Mid(sLimits, 2, Len(sLimits) - 2), ",")
                            If mbLicMgrMode Or mbUtilMgrMode Then
                                For i = 0 To UBound(vLimits)
                                    mobjDefinitions.Limits(CType(vLimits(i), Limit)).LimitValue = Nothing
                                    mobjDefinitions.Limits(CType(vLimits(i), Limit)).LimitUsed = False
                                Next i
                            End If
                        End If
                    Case ngActivationDate
                        msActivationDate = ParseString(sCountEntry, "=", 2, 2)
                    Case ngExpirationDate
                        msExpirationDate = ParseString(sCountEntry, "=", 2, 2)
                    ' A tag that is neither known nor a LIMIT entry stops decoding.
                    Case Else
                        'Invalid Element Type.
                        Return DecryptCodes.ngBadContent
                End Select

            End If

            iCountIndex = iCountIndex + 1
            sCountEntry = ParseString(sLicense, ngDelimiter, iCountIndex, iCountIndex)

        End While

        Return DecryptCodes.ngSuccess
' This label is reached on any runtime error, such as a DBMS or PROD value that cannot be
' converted.
DecryptLicenseErr:

        Return DecryptCodes.ngGeneralFailure

    End Function


    ''' <summary>
    ''' This uses the same key as license decryption but does no hash or format check. It returns
    ''' whatever text the decryption produces.
    ''' </summary>
    Function DecryptPassword(ByVal sEncryptedPassword As String) As String

        Dim objBlowfish As New Blowfish


        'Decrypt!
        DecryptPassword = objBlowfish.DecryptString(sEncryptedPassword, ngEncryptKey)

    End Function

    ''' <summary>
    ''' Searching for the index with commas on both sides avoids partial matches. For example, index
    ''' 2 in ",12,3," looks for ",2," and finds nothing, so the result is False.
    ''' </summary>
    Function LimitUsed(ByVal eLimitIndex As Limit, ByVal sProductLimits As String) As Boolean

        'sProductLimits format is ,1,2,3,4,5,6,7
        'eLimitIndex = 1 would find item 1 with preceding and following comas, indicating desired item
        If InStr(1, sProductLimits, "," & eLimitIndex & ",") > 0 Then
            LimitUsed = True
        Else
            LimitUsed = False
        End If

    End Function


    ''' <summary>
    ''' This builds an insert-or-update for the product's license_mstr row, but only for the DBMS it
    ''' recognizes; any other DBMS gets an empty string. Every value is passed through EscapeSql.
    ''' </summary>
    Function GetLicenseSQL(ByVal sUserID As String, ByVal sProductID As String, ByVal sLicenseKey As String) As String

        If meDBMSIndex = DBMSList.ngMSSQL Then
            Return "IF (SELECT count(*) FROM license_mstr WHERE product_id  = '" & EscapeSql(sProductID) & "') = 0" & vbNewLine & _
                   "    INSERT INTO license_mstr (product_id, license_key, created_by, modified_by, create_timestamp, modify_timestamp)" & vbNewLine & _
                   "    VALUES ('" & EscapeSql(sProductID) & "', '" & EscapeSql(sLicenseKey) & "', '" & EscapeSql(sUserID) & "', '" & EscapeSql(sUserID) & "', getdate(), getdate())" & vbNewLine & _
                   "ELSE" & vbNewLine & _
                   "    UPDATE license_mstr SET license_key = '" & EscapeSql(sLicenseKey) & "', modified_by = '" & EscapeSql(sUserID) & "', modify_timestamp = getdate() WHERE product_id = '" & EscapeSql(sProductID) & "'"
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' ValidateLimit refreshes the license when the memo is stale, counts the limit's current usage
    ''' and compares it with the licensed value. With bAddOne, it asks whether one more use would
    ''' fit: a count of 9 against a limit of 10 passes (9+1 &lt;= 10), and a count of 10 fails. A
    ''' limit without a value always passes.
    ''' </summary>
    Public Function ValidateLimit(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal bAddOne As Boolean) As Boolean

        Dim bRet As Boolean = False


        If mbLastLicenseValid = False Or Me.meLastProductIndex <> eProductIndex Then
            ValidateLicense(eProductIndex)
        End If


        With mcTrans
            .Init()

            ' Workstation limits count live connections. All other limits count license_detail
            ' rows for the product and limit.
            Select Case mobjDefinitions.Limits(eLimitIndex).LimitType
                Case LimitType.ngWorkstation
                    .Sql = GetWorkstationCountSQL(eProductIndex)
                Case Else
                    .Sql = GetLicenseDetailSQL(eProductIndex, eLimitIndex)
            End Select

            .GenSQL = gcODBC.mmUseSQL
        End With

        Me.miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, Me.mlNumRows, Nothing)

        ' A count query should return exactly one row. Anything else is reported as a database
        ' error, and the method returns False.
        If mlNumRows = 1 Then
            mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = CInt(masSQL(1, 1))
            If bAddOne Then
                If mobjDefinitions.Limits(eLimitIndex).LimitValue = Nothing Then
                    bRet = True
                Else
                    If mobjDefinitions.Limits(eLimitIndex).CurrentCountValue + 1 <= CInt(mobjDefinitions.Limits(eLimitIndex).LimitValue) Then
                        bRet = True
                    End If
                End If
            Else
                If mobjDefinitions.Limits(eLimitIndex).LimitValue = Nothing Then
                    bRet = True
                Else
                    If mobjDefinitions.Limits(eLimitIndex).CurrentCountValue <= CInt(mobjDefinitions.Limits(eLimitIndex).LimitValue) Then
                        bRet = True
                    End If
                End If
            End If
        Else
            gcMisc.ShowMessageBox("Database error during validation on limit " & mobjDefinitions.Limits(eLimitIndex).LimitName & ".  Please contact GalraNo Customer Support.", MsgBoxStyle.Critical, "GalraNo License Validation")
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' GetWorkstationCountSQL counts distinct host names among the server's processes attached to
    ''' the current database whose program name matches the product's pattern. Some patterns exclude
    ''' one exact program name. It returns Nothing unless gcODBC.DBMS is 0, and also for any product
    ''' without a pattern.
    ''' </summary>
    Function GetWorkstationCountSQL(ByVal eProductIndex As Product) As String

        If gcODBC.DBMS = 0 Then

            GetWorkstationCountSQL = "Select count(distinct hostname) from master.dbo.sysprocesses sp (nolock), master.dbo.sysdatabases sd (nolock) where sp.dbid = sd.dbid and sd.name = '" & EscapeSql(gcODBC.DBName) & "' and program_name like "

            Select Case eProductIndex
                Case Product.talbeTra
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo%EPM%'"
                Case Product.ngEMR, Product.ngGalraNoEMRExpress
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo EHR %' and program_name <> 'GalraNo® EMR Application  '"
                Case Product.ngEAS
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo EPM %' and program_name <> 'GalraNo EPM'"
                Case Product.ngICS
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo%ICS%'"
                Case Product.ngICSRemoteScanning
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo ICS Remote Scanning %'"
                Case Product.ngOptik
                    GetWorkstationCountSQL = GetWorkstationCountSQL & "'GalraNo Optik %' and program_name <> 'GalraNo Optik'"
                Case Else
                    GetWorkstationCountSQL = Nothing
            End Select

        Else

            GetWorkstationCountSQL = Nothing

        End If

    End Function

    ''' <summary>
    ''' This selects the stored key for the product's ID.
    ''' </summary>
    Function GetProductLicenseSQL(ByVal eProductIndex As Product) As String

        Return "SELECT license_key FROM license_mstr WHERE product_id = '" & mobjDefinitions.Products(eProductIndex).ProductID & "'"

    End Function

    ''' <summary>
    ''' The number of license_detail rows for a product and limit is taken as that limit's current
    ''' usage.
    ''' </summary>
    Private Function GetLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit) As String

        Return "SELECT count(*) FROM license_detail WHERE product_id = '" & mobjDefinitions.Products(eProductIndex).ProductID & "' and limit_id = '" & mobjDefinitions.Limits(eLimitIndex).LimitID & "'"

    End Function

    ''' <summary>
    ''' ValidateID expects this count to be exactly 1 for an ID that is licensed.
    ''' </summary>
    Private Function GetLicenseDetailIDSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As String

        Return "SELECT count(*) FROM license_detail WHERE product_id = '" & mobjDefinitions.Products(eProductIndex).ProductID & "' and limit_id = '" & mobjDefinitions.Limits(eLimitIndex).LimitID & "' and limit_value = '" & EscapeSql(sID) & "'"

    End Function

    ''' <summary>
    ''' Doubling each single quote keeps a value inside its quoted SQL literal. For example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal sValue As String) As String

        Return Replace(sValue, "'", "''")

    End Function

    ''' <summary>
    ''' This shows a message only for an invalid result. ValidateLicense resets meProductIndex to
    ''' ngUndefined at its start and sets it on success. When it is still undefined, the message
    ''' names meLastProductIndex; otherwise it names meProductIndexBeingValidated.
    ''' </summary>
    Sub ProcessValidateLicense(ByVal bIsValid As Boolean)

        If bIsValid = False Then
            If Me.meProductIndex = Product.ngUndefined Then
                gcMisc.ShowMessageBox("Invalid GalraNo " & mobjDefinitions.Products(meLastProductIndex).ProductName & " License.  Please contact Customer Support.  Run License Manager to view license details.", MsgBoxStyle.Critical, "GalraNo License Validation")
            Else
                gcMisc.ShowMessageBox("Invalid GalraNo " & mobjDefinitions.Products(meProductIndexBeingValidated).ProductName & " License.  Please contact Customer Support.  Run License Manager to view license details.", MsgBoxStyle.Critical, "GalraNo License Validation")
            End If
        End If

    End Sub

    ''' <summary>
    ''' This builds the insert for one license_detail row. An empty ID is rejected with a message
    ''' instead.
    ''' </summary>
    Public Function GetAddLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As String

        If String.IsNullOrEmpty(sID) Then
            gcMisc.ShowMessageBox("Error: Cannot insert null or empty license_detail limit value.", MsgBoxStyle.Critical, "GalraNo License Validation")
            Return False
        Else
            Return "INSERT INTO license_detail (product_id, limit_id, limit_value) VALUES ('" & mobjDefinitions.Products(eProductIndex).ProductID & "', '" & mobjDefinitions.Limits(eLimitIndex).LimitID & "', '" & EscapeSql(sID) & "')"
        End If

    End Function

    Function GetDeleteLicenseDetailSQL(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As String

        Return "DELETE FROM license_detail WHERE product_id = '" & mobjDefinitions.Products(eProductIndex).ProductID & "' and limit_id = '" & mobjDefinitions.Limits(eLimitIndex).LimitID & "' and limit_value = '" & EscapeSql(sID) & "'"

    End Function


    ''' <summary>
    ''' AddLicenseDetail checks the ID before building any SQL. It then runs the insert as a
    ''' one-element batch and returns True only when DBExecManyTS returns ngValid.
    ''' </summary>
    Function AddLicenseDetail(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As Boolean

        If String.IsNullOrEmpty(sID) Then
            gcMisc.ShowMessageBox("Error: Cannot insert null or empty license_detail limit value.", MsgBoxStyle.Critical, "GalraNo License Validation")
            Return False
        End If
        macTransTS(1) = New MITAREXTransTSType
        macTransTS(1).Init()
        macTransTS(1).Sql = GetAddLicenseDetailSQL(eProductIndex, eLimitIndex, sID)
        macTransTS(1).Signature = SignatureFormat.ngAllowNulls

        miRC = gcODBC.DBExecManyTS(macTransTS, False, False)

        If miRC = ValidateCodes.ngValid Then

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' DeleteLicenseDetail removes the license_detail row matching the product, limit and ID. It
    ''' returns True only when DBExecManyTS returns ngValid.
    ''' </summary>
    Function DeleteLicenseDetail(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String) As Boolean

        macTransTS(1) = New MITAREXTransTSType
        macTransTS(1).Init()
        macTransTS(1).Sql = GetDeleteLicenseDetailSQL(eProductIndex, eLimitIndex, sID)
        macTransTS(1).Signature = SignatureFormat.ngAllowNulls

        miRC = gcODBC.DBExecManyTS(macTransTS, False, False)

        If miRC = ValidateCodes.ngValid Then

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' ValidateLicense decides whether a product is licensed. A product passes if its parent
    ''' product is valid, or from a cached earlier result. Otherwise it decrypts the stored key and
    ''' checks the server, DBMS, database, date range and limit counts, with a token fallback for a
    ''' server or database mismatch. A product with no key gets an EMR-specific fallback. Results
    ''' are stored in the product definition at Validate_Exit, so each product is fully checked at
    ''' most once until Validated is cleared.
    ''' </summary>
    Public Function ValidateLicense(ByVal eProductIndex As Product, Optional ByVal SupressGUIMessages As Boolean = False) As Boolean

        On Error GoTo Validate_Err

        Dim bRet As Boolean
        Dim bParentValid As Boolean
        Dim eDecrypt As DecryptCodes
        Dim sLicense As String = String.Empty
        Dim iCountIndex As Limit
        Dim sLimits As String = String.Empty
        Dim vLimits() As String
        Dim eLimitIndex As Limit
        ' The certificate is built from the embedded Base64 text on each call and disposed at
        ' Validate_Exit.
        Dim source As X509Certificate2 = New X509Certificate2(System.Convert.FromBase64String(_certString))

        bRet = True
        meProductIndex = Product.ngUndefined
        meProductIndexBeingValidated = eProductIndex
        mbLastLicenseValid = False
        Me.mbExpirationWarning = False

        ' Stored keys must be in the definitions before the lookup below, unless the instance runs
        ' in utility-manager mode.
        If mbUtilMgrMode = False Then
            InitializeLicenseCache()
        End If

        ' Do we have a valid license for parent product?
        If (mobjDefinitions.Products(eProductIndex).ParentProduct <> Product.ngUndefined) And _
            (Me.meLastProductIndex <> eProductIndex) Then

            ' Recording this product first means a later call for the same product skips the
            ' parent path. If the parent is invalid, the product's own key is checked next.
            Me.meLastProductIndex = eProductIndex
            bParentValid = ValidateLicense(mobjDefinitions.Products(eProductIndex).ParentProduct)
            If bParentValid Then
                bRet = True
                meProductIndex = eProductIndex
                mbLastLicenseValid = True
                Me.meLastProductIndex = eProductIndex
                GoTo Validate_Exit
            End If

        End If

        'Check the product license cache so it is only done once
        If mobjDefinitions.Products(eProductIndex).Validated = True Then
            bRet = mobjDefinitions.Products(eProductIndex).ValidLicense
            meProductIndex = eProductIndex
            mbLastLicenseValid = mobjDefinitions.Products(eProductIndex).ValidLicense
            Me.meLastProductIndex = eProductIndex
            Return bRet
        End If

        'Load the license
        sLicense = mobjDefinitions.Products(eProductIndex).LicenseKey

        Dim x As Object = mobjDefinitions.Products(eProductIndex).ProductName
        ' An empty key can only pass through the EMR fallback below.
        If sLicense <> Nothing Then

            eDecrypt = DecryptLicense(sLicense)

            If eDecrypt = DecryptCodes.ngSuccess Then

                ' A license issued for another server can still pass when this machine holds a
                ' PSyncLicense token that is valid against the embedded certificate.
                If UCase(msServerName) <> UCase(gcODBC.DBServer) Then
                    If CheckPatientSyncLicense(source, eProductIndex, x, SupressGUIMessages) = False Then
                        bRet = False
                        GoTo Validate_Exit
                    End If
                End If

                ' The DBMS is compared by its definition name, not by index, and a mismatch always
                ' fails.
                If UCase(mobjDefinitions.DBMSs(meDBMSIndex).DBMSName) <> UCase(mobjDefinitions.DBMSs(gcODBC.DBMS).DBMSName) Then
                    bRet = False
                    GoTo Validate_Exit
                End If

                ' A license without a database name matches whichever database is currently
                ' connected.
                If msDatabaseName = Nothing Then
                    msDatabaseName = UCase(gcODBC.DBName)
                End If

                If UCase(msDatabaseName) <> UCase(gcODBC.DBName) Then
                    If CheckPatientSyncLicense(source, eProductIndex, x, SupressGUIMessages) = False Then
                        bRet = False
                        GoTo Validate_Exit
                    End If
                End If

                If msActivationDate <> Nothing Then
                    ' Dates are stored as eight digits: year in characters 1-4, month in 5-6 and
                    ' day in 7-8. They are rearranged into month/day/year text for CDate. Before
                    ' the activation date, the license is invalid.
                    If Today < CDate(Mid(msActivationDate, 5, 2) & "/" & Mid(msActivationDate, 7, 2) & "/" & Mid(msActivationDate, 1, 4)) Then
                        bRet = False
                        GoTo Validate_Exit
                    End If
                End If

                If msExpirationDate <> Nothing Then
                    If Today > CDate(Mid(msExpirationDate, 5, 2) & "/" & Mid(msExpirationDate, 7, 2) & "/" & Mid(msExpirationDate, 1, 4)) Then
                        bRet = False
                        GoTo Validate_Exit
                    End If
                    ' The warning flag is raised when 30 or fewer days remain, including on the
                    ' expiration day itself, when the difference is 0.
                    If DateDiff(DateInterval.Day, Today, CDate(Mid(msExpirationDate, 5, 2) & "/" & Mid(msExpirationDate, 7, 2) & "/" & Mid(msExpirationDate, 1, 4))) <= 30 Then
                        mbExpirationWarning = True
                    End If
                End If

                ' This refreshes CurrentCountValue for each of the product's limits before they
                ' are compared.
                GetCurrentLimitCounts(eProductIndex)

                sLimits = mobjDefinitions.Products(eProductIndex).ProductLimits
                If Len(sLimits) > 0 Then
                    vLimits = Split(Mid(sLimits, 2, Len(sLimits) - 2), ",")

                    ' A limit fails only when usage exceeds its value. A count of 10 against a
                    ' limit of 10 passes, but 11 fails.
                    For eLimitIndex = Limit.talbeTraEnterprise To UBound(vLimits)
                        iCountIndex = CShort(vLimits(eLimitIndex))
                        If mobjDefinitions.Limits(iCountIndex).LimitValue <> Nothing Then
                            If mobjDefinitions.Limits(iCountIndex).CurrentCountValue > CInt(mobjDefinitions.Limits(iCountIndex).LimitValue) Then
                                bRet = False
                                GoTo Validate_Exit
                            End If
                        End If
                    Next
                End If


                meProductIndex = eProductIndex
                mbLastLicenseValid = True
            Else
                bRet = False
            End If

        Else

            ' With no EMR key, EMR is accepted through the last validated product when that
            ' product has a parent, or through the express product when no product has been
            ' validated yet.
            If eProductIndex = Product.ngEMR Then
                If Me.meLastProductIndex <> Product.ngUndefined Then
                    If mobjDefinitions.Products(Me.meLastProductIndex).ParentProduct <> Product.ngUndefined Then
                        If ValidateLicense(Me.meLastProductIndex) Then
                            bRet = True
                            meProductIndex = eProductIndex
                            mbLastLicenseValid = True
                            Me.meLastProductIndex = eProductIndex
                            GoTo Validate_Exit
                        Else
                            bRet = False
                        End If
                    Else
                        bRet = False
                    End If
                Else
                    If ValidateLicense(Product.ngGalraNoEMRExpress) Then
                        bRet = True
                        meProductIndex = eProductIndex
                        mbLastLicenseValid = True
                        Me.meLastProductIndex = eProductIndex
                        Return bRet
                    Else
                        bRet = False
                    End If
                End If
            Else
                bRet = False
            End If

        End If

        ' Dashboard keeps its product index even when invalid.
        If eProductIndex = Product.ngDashboard Then
            meProductIndex = eProductIndex
        End If

        Me.meLastProductIndex = eProductIndex

' Every path through the label records the result. The next call for this product then takes the
' cached branch.
Validate_Exit:

        mobjDefinitions.Products(eProductIndex).Validated = True
        mobjDefinitions.Products(eProductIndex).ValidLicense = bRet

        If source IsNot Nothing Then
            source.Dispose()
        End If

        Return bRet

Validate_Err:

        ' The error is reported through the helper, and the product is recorded as invalid.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateLicense")
        bRet = False
        GoTo Validate_Exit

    End Function


    ''' <summary>
    ''' ValidateLoginInfo validates the license, then checks the enterprise, practice and user IDs
    ''' against each limit that has a value. ValidateID appends each failure to msAllErrors, which
    ''' is cleared first. Any collected error produces InvalidLimits.
    ''' </summary>
    Public Function ValidateLoginInfo(ByVal eProductIndex As Product, ByVal sUserID As String, ByVal sEnterpriseID As String, ByVal sPracticeID As String, Optional ByVal bSkipValidateUser As Boolean = False) As ValidateLoginInfoMsg

        Dim iRET As ValidateLoginInfoMsg
        Dim sProductLimits As String
        Dim iCountIndex As Short
        Dim vLimits() As String
        Dim bUseLimitedUser As Boolean
        Dim eLimitIndex As Limit

        Dim bID As Boolean

        msAllErrors = Nothing


        iRET = ValidateLoginInfoMsg.ngValidateLoginInfoMsgSuccess
        bID = True

        If ValidateLicense(eProductIndex) Then

            If Not (mbCoreLicenseCheck And sUserID = "0") And Not bSkipValidateUser Then

                ' This uses meProductIndex, which a successful ValidateLicense sets to the product
                ' that was validated.
                sProductLimits = mobjDefinitions.Products(meProductIndex).ProductLimits
                If sProductLimits <> Nothing Then
                    vLimits = Split(Mid(sProductLimits, 2, Len(sProductLimits) - 2), ",")
                    bUseLimitedUser = UseLimitedUserLicensing()

                    For iCountIndex = 0 To UBound(vLimits)
                        eLimitIndex = CShort(vLimits(iCountIndex))

                        If mobjDefinitions.Limits(eLimitIndex).LimitValue <> Nothing Then
                            Select Case mobjDefinitions.Limits(eLimitIndex).LimitType
                                Case LimitType.ngEnterprise
                                    bID = bID And ValidateID(eProductIndex, eLimitIndex, sEnterpriseID)
                                Case LimitType.ngPractice
                                    bID = bID And ValidateID(eProductIndex, eLimitIndex, sPracticeID)
                                Case LimitType.ngUser
                                    bID = bID And ValidateID(eProductIndex, eLimitIndex, sUserID)
                            End Select
                        End If

                        ' User-type limits are also checked when limited-user licensing is on,
                        ' even if the limit has no value.
                        If mobjDefinitions.Limits(eLimitIndex).LimitValue <> Nothing Or _
                           bUseLimitedUser Then
                            If mobjDefinitions.Limits(eLimitIndex).LimitType = LimitType.ngUser Then
                                bID = bID And ValidateID(eProductIndex, eLimitIndex, sUserID)
                            End If
                        End If

                    Next
                End If

            End If


            If msAllErrors <> Nothing Then
                iRET = ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLimits
            End If

        Else
            iRET = ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLicense
        End If

        Return iRET

    End Function

    ''' <summary>
    ''' ProcessValidateLoginInfo maps a ValidateLoginInfo result to its message. The expiration
    ''' warning is shown only after a fully successful check.
    ''' </summary>
    Sub ProcessValidateLoginInfo(ByVal eRC As ValidateLoginInfoMsg)

        If eRC = ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLicense Then
            ProcessValidateLicense(False)
        ElseIf eRC = ValidateLoginInfoMsg.ngValidateLoginInfoMsgInvalidLimits Then
            gcMisc.ShowMessageBox(msAllErrors, MsgBoxStyle.Critical, "GalraNo License Validation")
        Else
            If mbExpirationWarning = True Then
                gcMisc.ShowMessageBox("Warning!  Your GalraNo " & mobjDefinitions.Products(meProductIndex).ProductName & " license expires on " & Mid(msExpirationDate, 5, 2) & "/" & Mid(msExpirationDate, 7, 2) & "/" & Mid(msExpirationDate, 1, 4) & ".  Please contact Customer Support prior to this date.", MsgBoxStyle.Exclamation, "GalraNo License Validation")
            End If
        End If

    End Sub

    ''' <summary>
    ''' This shows the message that the last ValidateID call left in msLastError.
    ''' </summary>
    Sub ProcessValidateID(ByVal bRC As Boolean)

        If bRC = False Then
            gcMisc.ShowMessageBox(msLastError, MsgBoxStyle.Critical, "GalraNo License Validation")
        End If

    End Sub

    ''' <summary>
    ''' GetName returns a readable name for an ID by substituting it for "$" in the limit's NameSQL.
    ''' Workstation IDs are returned as they are, and the raw ID is also returned when the query
    ''' does not yield exactly one row.
    ''' </summary>
    Function GetName(ByVal eLimitIndex As Limit, ByVal sID As String) As String

        If mobjDefinitions.Limits(eLimitIndex).LimitType = LimitType.ngWorkstation Then
            Return sID
        End If

        mcTrans.Init()
        mcTrans.Sql = ReplaceString(mobjDefinitions.Limits(eLimitIndex).NameSQL, "$", sID)
        mcTrans.GenSQL = gcODBC.mmUseSQL

        miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing)


        If mlNumRows = 1 Then
            Return masSQL(1, 1)
        Else
            Return sID
        End If

    End Function


    ''' <summary>
    ''' ValidateID checks that one ID is listed in license_detail for a product's limit. A limit
    ''' with no value passes unless limited-user licensing is on. In silent mode, a limit that needs
    ''' a lookup fails without querying. A failure message is kept in msLastError and appended to
    ''' msAllErrors, one per line.
    ''' </summary>
    Function ValidateID(ByVal eProductIndex As Product, ByVal eLimitIndex As Limit, ByVal sID As String, Optional ByVal isSilentMode As Boolean = False) As Boolean

        Dim bRet As Boolean

        Dim bValidated As Boolean

        msLastError = Nothing
        bRet = True
        bValidated = True

        ' mbDBConnect is used here as a "flag already loaded" marker, so sys_info is read only
        ' once.
        If Me.mbDBConnect = False Then
            mbUseLimitedUserLicensing = UseLimitedUserLicensing()
            Me.mbDBConnect = True
        End If

        ' The EPC product passes without any check when the demo-mode setting equals "YES",
        ' ignoring case.
        If eProductIndex = Product.ngEPC And UCase(gcMisc.PreServiceDemoMode) = "YES" Then

            bRet = True

        Else

            If mbLastLicenseValid = False Or Me.meLastProductIndex <> eProductIndex Then
                ' Revalidation suppresses GUI messages, so checking IDs never pops up the
                ' token-lifetime warning.
                bValidated = ValidateLicense(eProductIndex, True)
            End If

            If bValidated Then
                If mobjDefinitions.Limits(eLimitIndex).LimitValue = Nothing And _
                   mbUseLimitedUserLicensing = False Then
                    bRet = True
                Else

                    If isSilentMode Then
                        bRet = False
                    Else

                        mcTrans.Init()
                        mcTrans.Sql = GetLicenseDetailIDSQL(eProductIndex, eLimitIndex, sID)
                        mcTrans.GenSQL = gcODBC.mmUseSQL

                        miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing)

                        If mlNumRows = 1 Then
                            ' A count of 0 means the ID is not licensed. Any count other than 1 is
                            ' reported with the name from GetName.
                            If CInt(masSQL(1, 1)) <> 1 Then
                                bRet = False
                                msLastError = mobjDefinitions.Limits(eLimitIndex).ShortDescription & " (" & GetName(eLimitIndex, sID) & ") is not licensed to use GalraNo " & mobjDefinitions.Products(eProductIndex).ProductName & ".  Access is denied."
                                If msAllErrors = Nothing Then
                                    msAllErrors = msLastError
                                Else
                                    msAllErrors = msAllErrors & vbNewLine & msLastError
                                End If
                            End If
                        Else
                            bRet = False
                            msLastError = "Database error during license check on limit " & mobjDefinitions.Limits(eLimitIndex).LimitName & ".  Please contact GalraNo Customer Support."
                            If msAllErrors = Nothing Then
                                msAllErrors = msLastError
                            Else
                                msAllErrors = msAllErrors & vbNewLine & msLastError
                            End If
                        End If

                    End If
                End If
            Else
                bRet = False
            End If

        End If

        Return bRet

    End Function


    ''' <summary>
    ''' UseLimitedUserLicensing reads the limited-user flag from sys_info. The value is trimmed and
    ''' upper-cased, so " y " counts as "Y". Any other value, or a row count other than 1, gives
    ''' False.
    ''' </summary>
    Function UseLimitedUserLicensing() As Boolean

        Dim sVal As String
        Dim sSQL(,) As String

        UseLimitedUserLicensing = False

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "sys_info"
            .Columns = "limited_user_lic_ind"
        End With

        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sSQL, miNumCols, mlNumRows, Nothing))

        If mlNumRows = 1 Then
            sVal = UCase(Trim(sSQL(1, 1)))
            If sVal = "Y" Then
                UseLimitedUserLicensing = True
            Else
                UseLimitedUserLicensing = False
            End If
        Else
            UseLimitedUserLicensing = False
        End If

    End Function


    ''' <summary>
    ''' ValidateActiveWorkstations counts the distinct users recorded in active_stations for this
    ''' product within the last day who pass ValidateID for the user limit. It compares that count
    ''' with the workstation limit. For example, 3 users with 2 licensed against a limit of 2
    ''' returns True. A limit without a value always returns True.
    ''' </summary>
    Function ValidateActiveWorkstations(ByVal eProductIndex As Product, ByVal eWorkstationLimit As Limit, ByVal eUserLimit As Limit) As Boolean

        Dim iRowCount As Integer
        Dim iNumInstances As Integer
        Dim sDistUsersSQL(,) As String

        ValidateActiveWorkstations = False

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "active_stations"
            .Columns = "distinct user_id"
            ' This filter uses the product's numeric enum value. The license_detail queries use
            ' the product's ID text instead.
            .Where = "WHERE product_id = " & eProductIndex & " and " & _
                gcODBC.GetDBDateDiff("d", "create_timestamp", "getdate()", "") & " <= 1"
        End With

        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sDistUsersSQL, miNumCols, mlNumRows, Nothing))

        For iRowCount = 1 To mlNumRows
            If ValidateID(eProductIndex, eUserLimit, sDistUsersSQL(1, iRowCount)) Then
                iNumInstances += 1
            End If
        Next

        If mobjDefinitions.Limits(eWorkstationLimit).LimitValue = Nothing Then
            ValidateActiveWorkstations = True
        ElseIf iNumInstances <= mobjDefinitions.Limits(eWorkstationLimit).LimitValue Then
            ValidateActiveWorkstations = True
        Else
            ValidateActiveWorkstations = False
        End If

    End Function

    ''' <summary>
    ''' This reads or overwrites the cached result directly. Setting it does not mark the product as
    ''' Validated.
    ''' </summary>
    Public Property IsLicenseValid(ByVal prod As Product) As Boolean
        Get
            Return mobjDefinitions(prod).ValidLicense
        End Get
        Set(ByVal value As Boolean)
            mobjDefinitions(prod).ValidLicense = value
        End Set
    End Property

    ''' <summary>
    ''' GetActiveWorkstations runs the same one-day active_stations query as
    ''' ValidateActiveWorkstations and returns how many of those users pass ValidateID. It returns 0
    ''' in utility-manager mode.
    ''' </summary>
    Public Function GetActiveWorkstations(ByVal eProductIndex As Product, ByVal eWorkstationLimit As Limit, ByVal eUserLimit As Limit) As Integer

        Dim iRowCount As Integer
        Dim iNumInstances As Integer
        Dim sDistUsersSQL(,) As String


        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "active_stations"
            .Columns = "distinct user_id"
            .Where = "WHERE product_id = " & eProductIndex & " and " & _
                gcODBC.GetDBDateDiff("d", "create_timestamp", "getdate()", "") & " <= 1"
        End With

        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sDistUsersSQL, miNumCols, mlNumRows, Nothing))

        If mlNumRows > 0 And Not mbUtilMgrMode Then
            'need to reload cached data due to active_station changes
            For iRowCount = 1 To mlNumRows
                If ValidateID(eProductIndex, eUserLimit, sDistUsersSQL(1, iRowCount)) Then
                    iNumInstances += 1
                    ' Each licensed user clears Validated, so the next ValidateLicense call reruns
                    ' the full check against the changed station data.
                    Me.mobjDefinitions(eProductIndex).Validated = False  'force reload once validated
                End If
            Next
        End If

        Return iNumInstances

    End Function


    ''' <summary>
    ''' GetCurrentLimitCounts fills CurrentCountValue for each of the product's limits. It does
    ''' nothing when the product has no limits or has already been validated. Workstation limits use
    ''' either the active-station count or the live-connection query. All other limits share one
    ''' grouped license_detail query that runs only on the first such limit.
    ''' </summary>
    Function GetCurrentLimitCounts(ByVal eProductIndex As Product) As Boolean

        Dim sLimits As String = String.Empty
        Dim vLimits() As String
        Dim eLimitIndex As Limit
        Dim iCountIndex As Short
        Dim sRowIndex As Short
        Dim iLimitIndex As Short
        Dim bRet As Boolean
        Dim bFirstRun As Boolean

        bRet = True


        sLimits = mobjDefinitions.Products(eProductIndex).ProductLimits
        If Len(sLimits) = 0 Or mobjDefinitions.Products(eProductIndex).Validated Then Return bRet

        vLimits = Split(Mid(sLimits, 2, Len(sLimits) - 2), ",")
        bFirstRun = False
        For iCountIndex = 0 To UBound(vLimits)
            eLimitIndex = CShort(vLimits(iCountIndex))
            mcTrans.Init()

            Select Case mobjDefinitions.Limits(eLimitIndex).LimitType
                Case LimitType.ngWorkstation ' New enterprise table has no column for count

                    Select Case eProductIndex
                        Case Product.ngICSBarcode
                            ' The guard stops the nested pass that GetActiveWorkstations can
                            ' trigger through ValidateID and ValidateLicense. In that nested pass,
                            ' the count is left unchanged.
                            If mbProcessing = False Then
                                mbProcessing = True
                                mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = Me.GetActiveWorkstations(Product.ngICSBarcode, Limit.ngICSBarcodeWorkstation, Limit.ngICSBar)
                                mbProcessing = False
                            End If
                        Case Product.ngICSOCR
                            If mbProcessing = False Then
                                mbProcessing = True
                                mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = Me.GetActiveWorkstations(Product.ngICSOCR, Limit.ngICSOCRWorkstation, Limit.ngICSOCRUser)
                                mbProcessing = False
                            End If
                        Case Else
                            With mcTrans
                                .Sql = GetWorkstationCountSQL(eProductIndex)
                                .GenSQL = gcODBC.mmUseSQL
                            End With

                            miRC = gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing)

                            If mlNumRows = 1 Then
                                mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = CInt(masSQL(1, 1))
                            Else
                                bRet = False
                                ' Exit Function without assigning the function name returns the
                                ' default, False.
                                Exit Function
                            End If
                    End Select
                Case Else

                    If bFirstRun = False Then
                        bFirstRun = True
                        With mcTrans
                            .Init()
                            .Trans = "Select"
                            .Table = "license_detail"
                            .Columns = "limit_id, count(*)"
                            .Where = "where product_id = '" & mobjDefinitions.Products(eProductIndex).ProductID & "' group by limit_id"
                        End With

                        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQL, miNumCols, mlNumRows, Nothing))

                    End If

                    ' Rows hold limit_id in column 1 and its count in column 2. Each row is
                    ' matched to the first listed limit with the same LimitID.
                    If miRC = ValidateCodes.ngValid Then

                        For sRowIndex = 1 To mlNumRows
                            For iLimitIndex = 0 To UBound(vLimits)
                                eLimitIndex = CShort(vLimits(iLimitIndex))
                                If mobjDefinitions.Limits(eLimitIndex).LimitID = masSQL(1, sRowIndex) Then
                                    mobjDefinitions.Limits(eLimitIndex).CurrentCountValue = CInt(masSQL(2, sRowIndex))
                                    Exit For
                                End If
                            Next iLimitIndex
                        Next

                    Else
                        bRet = False
                        ' A failed grouped query stops the loop, so no further limits are counted,
                        ' and the method returns False.
                        Exit For
                    End If

            End Select

        Next

        Return bRet

    End Function

#End Region

    ''' <summary>
    ''' Checks the PatientSync licensing
    ''' </summary>
    ''' <returns> True if PatientSync has a valid license </returns>
    Private Function CheckPatientSyncLicense(ByVal certificate As X509Certificate, ByVal index As Product, ByVal productName As String, ByVal suppressGuiMessages As Boolean) As Boolean
        ' The PSyncLicense token for this computer's name must validate against the certificate.
        ' Otherwise the server or database mismatch that led here makes the license invalid.
        Dim machineName = Environment.MachineName
        Dim oPSyncLicense = New PSyncLicense()
        Dim token = oPSyncLicense.GetLicense(machineName)
        If Not oPSyncLicense.ValidateLicense(token, machineName, certificate) Then
            Return False
        End If
        If Not suppressGuiMessages Then
            ' The lifetime warning appears only when ValidateLicense was called without
            ' suppressing GUI messages.
            CheckPatientSyncTokenLifetime(token, index, productName)
        End If
        Return True
    End Function

    Private Sub CheckPatientSyncTokenLifetime(ByVal token As String, ByVal eProductIndex As Product, productName As String)
        Dim displayWarningWithinXDays As Integer
        Dim validToDate As DateTime
        Dim daysRemaining As Integer
        ' Only the EMR and document import/export products check the token's remaining lifetime.
        Select Case eProductIndex
            Case Product.ngEMR, Product.ngDocumentImportExport
                Dim oPSyncLicense = New PSyncLicense()
                ' A claim value of 0 turns the warning off. A non-numeric value makes Int32.Parse
                ' throw, and inside ValidateLicense that reaches Validate_Err, so the product is
                ' recorded as invalid.
                displayWarningWithinXDays = Int32.Parse(oPSyncLicense.GetClaimValue(token, "displayWarningWithinXDays"))
                If displayWarningWithinXDays = 0 Then
                    Return
                End If
                validToDate = oPSyncLicense.GetValidToDateFromToken(token)
                daysRemaining = Int32.Parse(CStr(validToDate.Subtract(DateTime.Today).Days))
                ' The warning shows when the days remaining are at or below the threshold. With a
                ' threshold of 14, 10 days left shows it and 20 does not.
                If Not daysRemaining > displayWarningWithinXDays Then
                    MessageBox.Show(
                        $"Warning! Your GalraNo Patient Sync workstation license expires in {daysRemaining} days on {validToDate.ToShortDateString()}.  You will no longer have access to {productName} after this time.  Please run Patient Sync to renew the license.",
                        "GalraNo License Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Exit Select
        End Select
    End Sub

End Class
