''' <summary>
''' Category a limit counts against. Zero is ngLimitTypeUndefined, so a value that was never set
''' reads as undefined.
''' </summary>
Public Enum LimitType
    ''' <summary>
    ''' The named categories run 1 to 7 with no gaps; casting any other integer to LimitType gives a
    ''' value that no member names and that Enum.IsDefined rejects.
    ''' </summary>
    ngLimitTypeUndefined = 0
    ngEnterprise = 1
    ngPractice = 2
    ngUser = 3
    ngProvider = 4
    ngPartTimeProvider = 5
    ngWorkstation = 6
    ngMidLevelProvider = 7
End Enum

''' <summary>
''' Every member has an explicit value. A new limit takes the next unused number, 66, so existing
''' numbers keep their meaning.
''' </summary>
Public Enum Limit
    ''' <summary>
    ''' Nothing in this file links a Limit member to a LimitType category, so each NGCLimit gets its
    ''' category through its own LimitType property rather than from this number.
    ''' </summary>
    talbeTraEnterprise = 0
    talbeTraPractice = 1
    talbeTraProvider = 2
    talbeTraUser = 3
    ngEMREnterprise = 4
    ngEMRPractice = 5
    ngEMRProvider = 6
    ngEMRUser = 7
    ngMNEnterprise = 8
    ngMNPractice = 9
    ngMCConnection = 10
    ngPDAProvider = 11
    talbeTraPartTimeProvider = 12
    ngEMRPartTimeProvider = 13
    ngEASEnterprise = 14
    ngEASPractice = 15
    ngEASProvider = 16
    ngEASUser = 17
    ngEASPartTimeProvider = 18
    talbeTraWorkstation = 19
    ngEMRWorkstation = 20
    ngEASWorkstation = 21
    talbeTraMidLevelProvider = 22
    ngEMRMidLevelProvider = 23
    ngRTSEnterprise = 24
    ngRTSPractice = 25
    ngRTSProvider = 26
    ngICSUser = 27
    ngICSWorkstation = 28
    ngOPTIKWorkstation = 29
    ngNEXTMDProvider = 30                                       'Bug 33020
    ngICSRemoteScanningWorkstation = 31
    ngPDAEnterprise = 32
    ngPDAPractice = 33
    ngPDAUser = 34
    ngEMRExpressEnterprise = 35
    ngEMRExpressPractice = 36
    ngEMRExpressProvider = 37
    ngEMRExpressUser = 38
    ngEMRExpressPartTimeProvider = 39
    ngEMRExpressWorkstation = 40
    ngEMRExpressMidLevelProvider = 41
    ngPATEDProvider = 42
    ngFORMProvider = 43
    ngRTFFMProvider = 44
    ngICSBar = 45
    ngPatientSyncProvider = 46
    ngDashboardUser = 47
    ngExternalEditsPractice = 48
    ngICSBarcodeWorkstation = 49
    ngICSOCRUser = 50
    ngICSOCRWorkstation = 51
    ngNEXTMDRTSProvider = 52                            '34945
    ngDashboardProvider = 53                            '35057
    ngMobileUser = 54                                   '34955
    ngHWPatInstProvider = 55
    ngDashboardPartTimeProvider = 56
    ngDashboardMidLevelProvider = 57
    ngEMDPedsProvider = 58
    ngRTAPractice = 59
    ngPOPHProvider = 60
    ngAPGProvider = 61
    ngGoUser = 62
    ngDemographicOCRProvider = 63
    ngAPIUser = 64
    ''' <summary>
    ''' This is the highest number in the enum. Every name below it is an alias that reuses a value
    ''' from 0 to 65, so none of them takes up a new number.
    ''' </summary>
    ngEPC = 65
    ' The names NGCDefinitions uses for the members above.
    ngEPMENT = talbeTraEnterprise
    ngEPMPRAC = talbeTraPractice
    ngEPMPROV = talbeTraProvider
    ngEPMUSER = talbeTraUser
    ngEMRENT = ngEMREnterprise
    ngEMRPRAC = ngEMRPractice
    ngEMRPROV = ngEMRProvider
    ngMEDNECENT = ngMNEnterprise
    ngMEDNECPRAC = ngMNPractice
    ''' <summary>
    ''' ngRTSCONN equals ngMCConnection, 10, and not one of the ngRTS members at 24 to 26, unlike
    ''' the ngRTSENT, ngRTSPRAC and ngRTSPROV aliases further down.
    ''' </summary>
    ngRTSCONN = ngMCConnection
    ngPDAENT = ngPDAEnterprise
    ngPDAPRAC = ngPDAPractice
    ngPDAPROV = ngPDAProvider
    ngEPMPTPROV = talbeTraPartTimeProvider
    ngEMRPTPROV = ngEMRPartTimeProvider
    ngEASENT = ngEASEnterprise
    ngEASPRAC = ngEASPractice
    ngEASPROV = ngEASProvider
    ngEASPTPROV = ngEASPartTimeProvider
    ngEPMWS = talbeTraWorkstation
    ngEMRWS = ngEMRWorkstation
    ngEASWS = ngEASWorkstation
    ngEPMMLPROV = talbeTraMidLevelProvider
    ngEMRMLPROV = ngEMRMidLevelProvider
    ngRTSENT = ngRTSEnterprise
    ngRTSPRAC = ngRTSPractice
    ngRTSPROV = ngRTSProvider
    ngICSWS = ngICSWorkstation
    ngOPTIKWS = ngOPTIKWorkstation
    ngNEXTMDPROV = ngNEXTMDProvider
    ngICSRSWS = ngICSRemoteScanningWorkstation
    ngPATEDPROV = ngPATEDProvider
    ngFORMPROV = ngFORMProvider
    ngRTFFMPROV = ngRTFFMProvider
    ''' <summary>
    ''' Despite ending in USER, this alias equals ngPatientSyncProvider, 46.
    ''' </summary>
    ngPATSYNUSER = ngPatientSyncProvider
    ngDASHUSER = ngDashboardUser
    ngEEDITSPRAC = ngExternalEditsPractice
    ngICSBARWS = ngICSBarcodeWorkstation
    ngICSOCRWS = ngICSOCRWorkstation
    ngNEXTRTPROV = ngNEXTMDRTSProvider
    ngDASHPROV = ngDashboardProvider
    ngHWPIPROV = ngHWPatInstProvider
    ngDASHPTPROV = ngDashboardPartTimeProvider
    ngDASHMLPROV = ngDashboardMidLevelProvider
    ngEMDPPROV = ngEMDPedsProvider
    ngRTAPRAC = ngRTAPractice
    ngPOPHPROV = ngPOPHProvider
    ngAPGPROV = ngAPGProvider
    ''' <summary>
    ''' Three names share 62: ngGoUser, this alias and JoinGO below.
    ''' </summary>
    ngNGGOUSER = ngGoUser
    ngDOCRPROV = ngDemographicOCRProvider
    ' The names 028 (user security) uses.
    MobileSalesForce = ngMobileUser
    JoinGO = ngGoUser
End Enum

    ''' <summary>
    ''' One limit entry: its identity, its allowed value kept as text, and the current count to
    ''' compare against it.
    ''' </summary>
    Public Class NGCLimit

        ''' <summary>
        ''' The identity is a string key, not a Limit enum value, and this class never converts
        ''' between the two.
        ''' </summary>
        Private msLimitID As String = String.Empty
        Private msLimitName As String = String.Empty
        Private msLimitValue As String = String.Empty
        Private mbLimitUsed As Boolean
        Private mbShowIfZero As Boolean
        ''' <summary>
        ''' SQL text is only held here; this class never runs it.
        ''' </summary>
        Private msValidateNewEntrySQL As String = String.Empty
        Private msValidateID As String = String.Empty
        Private meLimitType As LimitType
        ''' <summary>
        ''' Starts at 0; any Integer, including a negative one, is stored as given.
        ''' </summary>
        Private mlCurrentCountValue As Integer
        Private msShortDescription As String = String.Empty
        Private msNameSQL As String = String.Empty

        ''' <summary>
        ''' ShowIfZero starts True. Every other flag starts False, the count starts at zero, and
        ''' strings start empty.
        ''' </summary>
        Public Sub New()
            mbLimitUsed = False
            msLimitValue = String.Empty
            mlCurrentCountValue = 0
            ' This is the one start value that needs this constructor, because a Boolean field
            ' with no initializer would otherwise begin False.
            mbShowIfZero = True
            msValidateNewEntrySQL = String.Empty
            meLimitType = LimitType.ngLimitTypeUndefined
            msNameSQL = String.Empty
        End Sub

        Public Property LimitID() As String
            Get
                Return msLimitID
            End Get
            Set(ByVal Value As String)
                ' The setter has no null check, so assigning Nothing here, as in every String
                ' property of this class, replaces the empty-string start value and the getter
                ' then returns Nothing.
                msLimitID = Value
            End Set
        End Property

        Public Property LimitName() As String
            Get
                Return msLimitName
            End Get
            Set(ByVal Value As String)
                msLimitName = Value
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string, so callers must parse it before comparing it with CurrentCountValue.
        ''' </summary>
        Public Property LimitValue() As String
            Get
                Return msLimitValue
            End Get
            Set(ByVal Value As String)
                ' Stored exactly as given, with no check that the text is a number, so a bad value
                ' only shows up when a caller parses it.
                msLimitValue = Value
            End Set
        End Property

        ''' <summary>
        ''' LimitUsed is set only by callers; neither the count nor the value changes it.
        ''' </summary>
        Public Property LimitUsed() As Boolean
            Get
                Return mbLimitUsed
            End Get
            Set(ByVal Value As Boolean)
                mbLimitUsed = Value
            End Set
        End Property

        Public Property ShowIfZero() As Boolean
            Get
                Return mbShowIfZero
            End Get
            Set(ByVal Value As Boolean)
                ' The class stores this flag without reading it; any effect it has lies with the
                ' callers.
                mbShowIfZero = Value
            End Set
        End Property


        Public Property ValidateNewEntrySQL() As String
            Get
                Return msValidateNewEntrySQL
            End Get
            Set(ByVal Value As String)
                msValidateNewEntrySQL = Value
            End Set
        End Property


        Public Property ValidateID() As String
            Get
                Return msValidateID
            End Get
            Set(ByVal Value As String)
                msValidateID = Value
            End Set
        End Property


        ''' <summary>
        ''' Starts as ngLimitTypeUndefined until a caller assigns a category.
        ''' </summary>
        Public Property LimitType() As LimitType
            Get
                Return meLimitType
            End Get
            Set(ByVal Value As LimitType)
                ' Any cast integer is accepted, not only the seven named categories, so an unnamed
                ' value can be stored.
                meLimitType = Value
            End Set
        End Property

        Public Property CurrentCountValue() As Integer
            Get
                Return mlCurrentCountValue
            End Get
            Set(ByVal Value As Integer)
                ' No comparison with LimitValue happens here; a count above the limit is stored
                ' like any other.
                mlCurrentCountValue = Value
            End Set
        End Property

        Public Property ShortDescription() As String
            Get
                Return msShortDescription
            End Get
            Set(ByVal Value As String)
                msShortDescription = Value
            End Set
        End Property


        ''' <summary>
        ''' Like ValidateNewEntrySQL, this holds SQL text only; the field initializer and the
        ''' constructor both start it empty.
        ''' </summary>
        Public Property NameSQL() As String
            Get
                Return msNameSQL
            End Get
            Set(ByVal Value As String)
                msNameSQL = Value
            End Set
        End Property
    End Class
