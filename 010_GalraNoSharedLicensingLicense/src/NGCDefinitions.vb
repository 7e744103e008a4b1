' Builds, once per instance, an in-memory catalogue of licensable products, their countable limits
' and the supported database systems, and hands them out by enum index. The constructor sizes
' three arrays from the count constants and puts a new object in each used slot. It then runs
' InitializeLimits, InitializeProducts and InitializeDBMS to fill in their fields. Products list
' their limits as a comma-wrapped string of numbers. Each limit gets a name-lookup query and a
' short label chosen by its LimitType. The user and provider queries can only be built if the
' shared gcODBC object is already set when InitializeLimits runs.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Utilities

Public Class NGCDefinitions
	
	''' <summary>
	''' Used both as the ReDim bound in New and as the fill range, so product objects exist at
	''' indices 0 to 52. Index 53 is an allocated but empty slot, and anything higher is outside the
	''' array.
	''' </summary>
	Public Const ngProductCount As Short = 53
	''' <summary>
	''' Fills limit indices 0 to 65 and also bounds the second pass in InitializeLimits. Every
	''' number in the ProductLimits strings falls inside this range.
	''' </summary>
	Public Const ngLimitCount As Short = 66
	''' <summary>
	''' Only two DBMS entries are created and named, at indices 0 and 1.
	''' </summary>
	Public Const ngDBMSCount As Short = 2
	
	''' <summary>
	''' Indexed directly by Product enum value. Every element is created in New before
	''' InitializeProducts writes to it.
	''' </summary>
	Private mobjProducts() As NGCProduct
	Private mobjLimits() As NGCLimit
	Private mobjDBMS() As NGCDBMS
	
	''' <summary>
	''' These properties return the constants, not the array lengths. The arrays are one element
	''' longer because ReDim takes an upper bound.
	''' </summary>
	Public ReadOnly Property ProductCount() As Short
		Get
			
			ProductCount = ngProductCount
			
		End Get
	End Property
	
	Public ReadOnly Property LimitCount() As Short
		Get
			
			LimitCount = ngLimitCount
			
		End Get
	End Property
	
	Public ReadOnly Property DBMSCount() As Short
		Get
			
			DBMSCount = ngDBMSCount
			
		End Get
	End Property
	
	''' <summary>
	''' This is the default property, so an instance can be indexed directly, as in
	''' defs(Product.ngEMR). The enum value is used as the raw array index with no range check.
	''' </summary>
	Default Public ReadOnly Property Products(ByVal eIndex As Product) As NGCProduct
		Get
			
			Products = mobjProducts(eIndex)
			
		End Get
	End Property
	
	''' <summary>
	''' Same direct use of the enum value as the index, here into the limit array.
	''' </summary>
	Public ReadOnly Property Limits(ByVal eIndex As Limit) As NGCLimit
		Get
			
			Limits = mobjLimits(eIndex)
			
		End Get
	End Property
	
	''' <summary>
	''' Same direct use of the enum value as the index, here into the DBMS array.
	''' </summary>
	Public ReadOnly Property DBMSs(ByVal eIndex As DBMS) As NGCDBMS
		Get
			
			DBMSs = mobjDBMS(eIndex)
			
		End Get
	End Property
	
	''' <summary>
	''' Writes an ID and display name onto each pre-created product object. Where a block sets them,
	''' it also writes the limit list, the parent product and the hide flag. Any field a block
	''' leaves out keeps whatever NGCProduct starts with.
	''' </summary>
	Public Sub InitializeProducts()
		
		With mobjProducts(Product.talbeTra)
			.ProductID = "EPM"
			.ProductName = "Enterprise PM"
			' Each number is enclosed by commas on both sides, the first and last included. Here,
			' for example, seven limit numbers run from 0 up to 22.
			.ProductLimits = ",0,1,2,3,12,19,22,"
		End With 'mobjProducts(Product.talbeTra)

		With mobjProducts(Product.ngEDR)
			.ProductID = "EDR"
			.ProductName = "Electronic Dental Records"
			' String.Empty and the vbNullString used elsewhere compare equal under VB's = "" test.
			' Only vbNullString is Nothing, though, so calling a member such as .Length on it
			' would fail.
			.ProductLimits = String.Empty
		End With 'mobjProducts(Product.ngEDR)

		With mobjProducts(Product.ngEMR)
			.ProductID = "EMR"
			.ProductName = "Enterprise EHR"
			.ProductLimits = ",4,5,6,7,13,20,23,"
		End With 'mobjProducts(Product.ngEMR)

		' ngART is written again further down. That later block runs last, so its "Audit Reporting
		' Tool" name and vbNullString limit list are what remain.
		With mobjProducts(Product.ngART)
			.ProductID = "ART"
			.ProductName = "Audit Report Tool"
			.ProductLimits = String.Empty
		End With

		With mobjProducts(Product.ngPDA)
			.ProductID = "PDA"
			.ProductName = "GalraNoPDA"
			.ProductLimits = ",32,33,11,34,"
		End With 'mobjProducts(Product.ngPDA)

		' Neither NextPen entry assigns ProductLimits, so both keep NGCProduct's initial value for
		' that field.
		With mobjProducts(Product.ngNextPenDesktop)
			.ProductID = "NEXTPEN"
			.ProductName = "NextPen Desktop"
		End With 'mobjProducts(Product.ngNextPenDesktop)

		With mobjProducts(Product.ngNextPenPR)
			.ProductID = "NEXTPENPR"
			.ProductName = "NextPen Print"
		End With 'mobjProducts(Product.ngNextPenPR)

		With mobjProducts(Product.ngMEDNEC)
			.ProductID = "MEDNEC"
			.ProductName = "GalraNo® Medical Necessity Check"
			.ProductLimits = ",8,9,"
		End With 'mobjProducts(Product.ngMEDNEC)

		With mobjProducts(Product.ngRTS)
			.ProductID = "RTS"
			.ProductName = "GalraNo® Eligibility Verification"
			.ProductLimits = ",24,25,26,"
		End With 'mobjProducts(Product.ngRTS)

		With mobjProducts(Product.ngPATED)
			.ProductID = "PATED"
			.ProductName = "Patient Education"
			.ProductLimits = ",42,"
		End With 'mobjProducts(Product.ngPATED)

		With mobjProducts(Product.ngEAS)
			.ProductID = "EAS"
			.ProductName = "Enterprise Appointment Scheduling"
			.ProductLimits = ",14,15,16,17,18,21,"
		End With 'mobjProducts(Product.ngEAS)

		With mobjProducts(Product.ngNCSCONUTIL)
			.ProductID = "NCSCONUTIL"
			.ProductName = "NCS Conversion Util"
			.ProductLimits = vbNullString
		End With

		With mobjProducts(Product.ngNEXTMD)
			.ProductID = "NEXTMD"
			.ProductName = "Patient Portal"
			.ProductLimits = ",30,"
		End With 'mobjProducts(Product.ngNEXTMD)

		With mobjProducts(Product.ngCHADDRUPD)
			.ProductID = "CHADDRUPD"
			.ProductName = "Fast Forward"
			.ProductLimits = vbNullString
			' Among the products set up here, this is the only one whose Hide flag is set to True.
			.Hide = True
		End With 'mobjProducts(Product.ngCHADDRUPD)

		With mobjProducts(Product.ngCCIEDITS)
			.ProductID = "CCIEDITS"
			.ProductName = "CCI Edits"
			.ProductLimits = vbNullString
		End With 'mobjProducts(Product.ngCCIEDITS)

		With mobjProducts(Product.ngBASICCT)
			.ProductID = "BASICCT"
			.ProductName = "Basic Chart Tracking"
			.ProductLimits = vbNullString
		End With 'mobjProducts(Product.ngBASICCT)

		With mobjProducts(Product.ngADVANCEDCT)
			.ProductID = "ADVANCEDCT"
			.ProductName = "Advanced Chart Tracking"
			.ProductLimits = vbNullString
		End With 'mobjProducts(Product.ngADVANCEDCT)

		With mobjProducts(Product.ngICS)
			.ProductID = "ICS"
			.ProductName = "Document Management"
			.ProductLimits = ",27,28,"
		End With 'mobjProducts(Product.ngICS)

		With mobjProducts(Product.ngDASH)
			.ProductID = "DASH"
			.ProductName = "Dashboard"
			.ProductLimits = ",47,53,56,57,"
		End With

		With mobjProducts(Product.ngICSBAR)
			.ProductID = "ICSBAR"
			.ProductName = "Doc Mgmt Barcode Engine"
			.ProductLimits = ",45,49,"
		End With

		With mobjProducts(Product.ngICSOCR)
			.ProductID = "ICSOCR"
			.ProductName = "Doc Mgmt OCR Engine"
			.ProductLimits = ",50,51,"
		End With

		With mobjProducts(Product.ngOPTIK)
			.ProductID = "OPTIK"
			.ProductName = "GalraNo® Optical Management"
			.ProductLimits = ",29,"
		End With 'mobjProducts(Product.ngOPTIK)

		With mobjProducts(Product.ngICSRS)
			.ProductID = "ICSRS"
			.ProductName = "Doc Mgmt Remote Scanning Server"
			.ProductLimits = ",31,"
		End With

		With mobjProducts(Product.ngEMREXP)
			.ProductID = "EMREXP"
			.ProductName = "EHR Express"
			' EHR Express carries exactly the same limit list as Enterprise EHR.
			.ProductLimits = ",4,5,6,7,13,20,23,"
		End With

		With mobjProducts(Product.ngDOCFMT)
			.ProductID = "DOCFMT"
			.ProductName = "Document Format"
			' Marks this entry as a sub-product of Enterprise EHR. DOCFMT, DOCIE, TMPIE, FAX,
			' ACPPR, IMG, REGED and NOTEM all set this parent without giving a limit list of their
			' own.
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngDOCIE)
			.ProductID = "DOCIE"
			.ProductName = "Document Import/Export"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngTMPED)
			.ProductID = "TMPED"
			.ProductName = "Template Editor"
			' Template Editor lists only limit 7, which also appears in the list of the Enterprise
			' EHR product it sits under.
			.ProductLimits = ",7,"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngTMPIE)
			.ProductID = "TMPIE"
			.ProductName = "Template Import/Export"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngFAX)
			.ProductID = "FAX"
			.ProductName = "Faxing"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngFORM)
			.ProductID = "FORM"
			.ProductName = "Formularies"
			.ProductLimits = ",43,"
		End With

		With mobjProducts(Product.ngACPPR)
			.ProductID = "ACPPR"
			.ProductName = "ACP/PIER"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngRTFFM)
			.ProductID = "RTFFM"
			.ProductName = "Document Monitor"
			.ProductLimits = ",44,"
		End With

		With mobjProducts(Product.ngIMG)
			.ProductID = "IMG"
			.ProductName = "EHR Imaging"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngREGED)
			.ProductID = "REGED"
			.ProductName = "Region Editor"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngNOTEM)
			.ProductID = "NOTEM"
			.ProductName = "Note Monitor"
			.ParentProduct = Product.ngEMR
		End With

		With mobjProducts(Product.ngPATSYNC)
			.ProductID = "PATSYNC"
			.ProductName = "GalraNo® Patient Chart Sync"
			.ProductLimits = ",46,"
		End With

		With mobjProducts(Product.ngVISWEB)
			.ProductID = "VISWEB"
			.ProductName = "Vision Web"
			.ProductLimits = vbNullString
		End With

		With mobjProducts(Product.ngEEDITS)
			.ProductID = "EEDITS"
			.ProductName = "GalraNo® In-Line Edits"
			.ProductLimits = ",48,"
		End With

		With mobjProducts(Product.ngART)
			.ProductID = "ART"
			.ProductName = "Audit Reporting Tool"
			.ProductLimits = vbNullString
		End With

		With mobjProducts(Product.ngNEXTMDRTS)
			.ProductID = "NEXTMDRTS"
			.ProductName = "Patient Portal RT Scheduling"
			.ProductLimits = ",52,"
		End With

		With mobjProducts(Product.ngMOBILE)
			.ProductID = "MOBILE"
			.ProductName = "Mobile"
			.ProductLimits = ",54,"
		End With

		With mobjProducts(Product.ngHWPI)
			.ProductID = "HWPI"
			.ProductName = "Healthwise Patient Instructions"
			.ProductLimits = ",55,"
		End With

		With mobjProducts(Product.ngEMDPEDS)
			.ProductID = "EMDPEDS"
			.ProductName = "Extended Med Data – Pediatric"
			.ProductLimits = ",58,"
		End With

		With mobjProducts(Product.ngRTA)
			.ProductID = "RTA"
			.ProductName = "NG Real Time Claims"
			.ProductLimits = ",59,"
		End With

		With mobjProducts(Product.ngPOPHEALTH)
			.ProductID = "POPHEALTH"
			.ProductName = "GalraNo Care® Outreach"
			.ProductLimits = ",60,"
		End With

		With mobjProducts(Product.ngPATREG)
			.ProductID = "PATREG"
			.ProductName = "Patient Management Hub"
			.ProductLimits = String.Empty
		End With

		With mobjProducts(Product.ngAPG)
			.ProductID = "APG"
			.ProductName = "Ambulatory Patient Groups (APG)"
			.ProductLimits = ",61,"
		End With

		With mobjProducts(Product.ngDOCR)
			.ProductID = "DOCR"
			.ProductName = "Demographic OCR"
			.ProductLimits = ",63,"
		End With

		With mobjProducts(Product.ngVSP)
			.ProductID = "VSP"
			.ProductName = "VSP"
			.ProductLimits = String.Empty
		End With

		With mobjProducts(Product.ngNGGO)
			.ProductID = "NGGO"
			.ProductName = "GalraNo Go"
			.ProductLimits = ",62,"
		End With

		With mobjProducts(Product.ngAPI)
			.ProductID = "API"
			.ProductName = "API External Access"
			.ProductLimits = ",64,"
		End With

		With mobjProducts(Product.ngNGCCOW)
			.ProductID = "NGCCOW"
			.ProductName = "CCOW"
			.ProductLimits = String.Empty
		End With

		With mobjProducts(Product.ngNGEPC)
			.ProductID = "NGEPC"
			.ProductName = "Estimate Patient Cost"
			.ProductLimits = ",65,"
		End With
	End Sub
	
	''' <summary>
	''' Works in two passes. The first pass gives every limit its ID, display name and usually a
	''' LimitType. The loop at the end then derives NameSQL and ShortDescription from that
	''' LimitType. Each type therefore has to be assigned before the loop, which walks indices 0
	''' through ngLimitCount - 1 using the Short counter i.
	''' </summary>
	Public Sub InitializeLimits()
		
		Dim i As Short
		
		' Setup each limit for the engine
		With mobjLimits(Limit.ngEPMENT)
			.LimitID = "EPMENT"
			.LimitName = "EPM Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngEPMPRAC)
			.LimitID = "EPMPRAC"
			.LimitName = "EPM Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngEPMPROV)
			.LimitID = "EPMPROV"
			.LimitName = "EPM Providers"
			.LimitType = LimitType.ngProvider
		End With
		
		With mobjLimits(Limit.ngEPMUSER)
			.LimitID = "EPMUSER"
			.LimitName = "EPM Users"
			.LimitType = LimitType.ngUser
		End With
		
		With mobjLimits(Limit.ngEMRENT)
			.LimitID = "EMRENT"
			.LimitName = "EHR Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngEMRPRAC)
			.LimitID = "EMRPRAC"
			.LimitName = "EHR Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngEMRPROV)
			.LimitID = "EMRPROV"
			.LimitName = "EHR Providers"
			.LimitType = LimitType.ngProvider
		End With
		
		With mobjLimits(Limit.ngEMRUSER)
			.LimitID = "EMRUSER"
			.LimitName = "EHR Users"
			.LimitType = LimitType.ngUser
		End With
		
		With mobjLimits(Limit.ngMEDNECENT)
			.LimitID = "MEDNECENT"
			.LimitName = "MN Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngMEDNECPRAC)
			.LimitID = "MEDNECPRAC"
			.LimitName = "MN Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngRTSCONN)
			.LimitID = "RTSCONN"
			' No LimitType is assigned here. RTSCONN's query and label in the loop below therefore
			' depend on whatever LimitType NGCLimit starts with.
			.LimitName = "Elig Connections"
		End With
		
		With mobjLimits(Limit.ngPDAENT)
			.LimitID = "PDAENT"
			.LimitName = "PDA Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngPDAPRAC)
			.LimitID = "PDAPRAC"
			.LimitName = "PDA Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngPDAPROV)
			.LimitID = "PDAPROV"
			.LimitName = "PDA Providers"
			.LimitType = LimitType.ngProvider
		End With
		
		With mobjLimits(Limit.ngPDAUSER)
			.LimitID = "PDAUSER"
			.LimitName = "PDA Users"
			.LimitType = LimitType.ngUser
		End With
		
		With mobjLimits(Limit.ngEPMPTPROV)
			.LimitID = "EPMPTPROV"
			.LimitName = "EPM Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			' ShowIfZero is turned off only for the part-time and mid-level provider limits of
			' EPM, EHR and EAS. Every other limit keeps NGCLimit's initial value.
			.ShowIfZero = False
		End With
		
		With mobjLimits(Limit.ngEMRPTPROV)
			.LimitID = "EMRPTPROV"
			.LimitName = "EHR Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			.ShowIfZero = False
		End With
		
		With mobjLimits(Limit.ngEASENT)
			.LimitID = "EASENT"
			.LimitName = "EAS Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngEASPRAC)
			.LimitID = "EASPRAC"
			.LimitName = "EAS Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngEASPROV)
			.LimitID = "EASPROV"
			.LimitName = "EAS Providers"
			.LimitType = LimitType.ngProvider
		End With
		
		With mobjLimits(Limit.ngEASUSER)
			.LimitID = "EASUSER"
			.LimitName = "EAS Users"
			.LimitType = LimitType.ngUser
		End With
		
		With mobjLimits(Limit.ngEASPTPROV)
			.LimitID = "EASPTPROV"
			.LimitName = "EAS Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			.ShowIfZero = False
		End With
		
		With mobjLimits(Limit.ngEPMWS)
			.LimitID = "EPMWS"
			.LimitName = "EPM Workstations"
			.LimitType = LimitType.ngWorkstation
		End With
		
		With mobjLimits(Limit.ngEMRWS)
			.LimitID = "EMRWS"
			.LimitName = "EHR Workstations"
			.LimitType = LimitType.ngWorkstation
		End With
		
		With mobjLimits(Limit.ngEASWS)
			.LimitID = "EASWS"
			.LimitName = "EAS Workstations"
			.LimitType = LimitType.ngWorkstation
		End With
		
		With mobjLimits(Limit.ngEPMMLPROV)
			.LimitID = "EPMMLPROV"
			.LimitName = "EPM Mid-level Providers"
			.LimitType = LimitType.ngMidLevelProvider
			.ShowIfZero = False
		End With
		
		With mobjLimits(Limit.ngEMRMLPROV)
			.LimitID = "EMRMLPROV"
			.LimitName = "EHR Mid-level Providers"
			.LimitType = LimitType.ngMidLevelProvider
			.ShowIfZero = False
		End With
		
		With mobjLimits(Limit.ngRTSENT)
			.LimitID = "RTSENT"
			.LimitName = "Elig Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With
		
		With mobjLimits(Limit.ngRTSPRAC)
			.LimitID = "RTSPRAC"
			.LimitName = "Elig Practices"
			.LimitType = LimitType.ngPractice
		End With
		
		With mobjLimits(Limit.ngRTSPROV)
			.LimitID = "RTSPROV"
			.LimitName = "Elig Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngDASHUSER)
			.LimitID = "DASHUSER"
			.LimitName = "Dashboard Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngDASHPROV)
			.LimitID = "DASHPROV"
			.LimitName = "Dashboard Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngDASHPTPROV)
			.LimitID = "DASHPTPROV"
			.LimitName = "Dashboard Part-time Providers"
			' Although its name says part-time, DASHPTPROV is typed ngProvider, and DASHMLPROV
			' below is typed the same way despite its mid-level name. The loop therefore labels
			' both "Provider", and neither has ShowIfZero changed.
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngDASHMLPROV)
			.LimitID = "DASHMLPROV"
			.LimitName = "Dashboard Mid-Level Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngICSWS)
			.LimitID = "ICSWS"
			.LimitName = "ICS Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		With mobjLimits(Limit.ngICSRSWS)
			.LimitID = "ICSRSWS"
			.LimitName = "ICS Remote Scanning Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		With mobjLimits(Limit.ngICSUSER)
			.LimitID = "ICSUSER"
			.LimitName = "ICS Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngICSBAR)
			.LimitID = "ICSBAR"
			.LimitName = "ICS Barcode Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngOPTIKWS)
			.LimitID = "OPTIKWS"
			.LimitName = "Optik Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		With mobjLimits(Limit.ngNEXTMDPROV)
			.LimitID = "NEXTMDPROV"
			.LimitName = "NextMD Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngPATEDPROV)
			.LimitID = "PATEDPROV"
			.LimitName = "Patient Education Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngFORMPROV)
			.LimitID = "FORMPROV"
			.LimitName = "Formulary Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngRTFFMPROV)
			.LimitID = "RTFFMPROV"
			.LimitName = "Document Monitor Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngPATSYNUSER)
			.LimitID = "PATSYNUSER"
			' PATSYNUSER is typed ngUser even though its display name says workstations. It
			' therefore receives the user lookup query and "User" label rather than the bare
			' "Workstation" label.
			.LimitName = "Patient Sync Workstations"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngEEDITSPRAC)
			.LimitID = "EEDITSPRAC"
			.LimitName = "NG Real Time Edits Practices"
			.LimitType = LimitType.ngPractice
		End With

		With mobjLimits(Limit.ngICSBARWS)
			.LimitID = "ICSBARWS"
			.LimitName = "ICS Barcode Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		With mobjLimits(Limit.ngICSOCRUSER)
			.LimitID = "ICSOCRUSER"
			.LimitName = "ICS OCR Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngICSOCRWS)
			.LimitID = "ICSOCRWS"
			.LimitName = "ICS OCR Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		With mobjLimits(Limit.ngNEXTRTPROV)
			.LimitID = "NEXTRTPROV"
			.LimitName = "NextMD RT Scheduling Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngMOBILEUSER)
			.LimitID = "MOBILEUSER"
			.LimitName = "Mobile Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngHWPIPROV)
			.LimitID = "HWPIPROV"
			.LimitName = "HW Patient Instructions Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngEMDPPROV)
			.LimitID = "EMDPPROV"
			.LimitName = "EMDPEDS Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngRTAPRAC)
			.LimitID = "RTAPRAC"
			.LimitName = "NG Real Time Claims Practices"
			.LimitType = LimitType.ngPractice
		End With

		With mobjLimits(Limit.ngPOPHPROV)
			.LimitID = "POPHPROV"
			.LimitName = "Pop Health Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngAPGPROV)
			.LimitID = "APGPROV"
			.LimitName = "APG Providers"
			.LimitType = LimitType.ngProvider
		End With

		With mobjLimits(Limit.ngNGGOUSER)
			.LimitID = "NGGOUSER"
			.LimitName = "GalraNo Go Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngAPIUSER)
			.LimitID = "APIUSER"
			.LimitName = "GalraNo API Users"
			.LimitType = LimitType.ngUser
		End With

		With mobjLimits(Limit.ngDOCRPROV)
			.LimitID = "DOCRPROV"
			.LimitName = "Demographic OCR Providers"
			.LimitType = LimitType.ngProvider
		End With
		
	    With mobjLimits(Limit.ngEPC)
	        .LimitID = "EPC"
	        .LimitName = "EPC Practices"
	        .LimitType = LimitType.ngPractice
	    End With

		' Now go through and setup name SQLs.
		For i = 0 To ngLimitCount - 1
			' Each case picks a table and a label. A LimitType that matches none of the cases
			' leaves both NameSQL and ShortDescription untouched.
			With mobjLimits(i)
				Select Case .LimitType
					Case LimitType.ngEnterprise
						' The "$" sits where an ID belongs. The enterprise, practice and provider
						' queries wrap it in single quotes, but the user query leaves it bare.
						.NameSQL = "SELECT enterprise_name FROM enterprise WHERE enterprise_id = '$'"
						.ShortDescription = "Enterprise"
					Case LimitType.ngPractice
						.NameSQL = "SELECT practice_name FROM practice WHERE practice_id = '$'"
						.ShortDescription = "Practice"
					Case LimitType.ngUser
						' When gcODBC is Nothing, user and provider-type limits get neither
						' NameSQL nor ShortDescription. Enterprise and practice limits are still
						' filled because they need no concatenation text. Calling InitializeLimits
						' again once gcODBC is set fills the missing fields, since this loop
						' simply reassigns them.
						If Not gcODBC Is Nothing Then
							' The text from GetDBConcat is placed between first_name, a quoted
							' space and last_name. The query thus returns one combined "first
							' last" column, built with whatever operator text gcODBC supplies for
							' the connected database.
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM user_mstr WHERE user_id = $"
							.ShortDescription = "User"
						End If
					Case LimitType.ngProvider
						If Not gcODBC Is Nothing Then
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Provider"
						End If
					Case LimitType.ngPartTimeProvider
						If Not gcODBC Is Nothing Then
							' Part-time and mid-level provider limits reuse the plain provider
							' query word for word. They differ from it only in their
							' ShortDescription.
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Part-time Provider"
						End If
					Case LimitType.ngMidLevelProvider
						If Not gcODBC Is Nothing Then
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Mid-level Provider"
						End If
					Case LimitType.ngWorkstation
						' Workstation limits get a label but no NameSQL, so NameSQL keeps
						' NGCLimit's initial value.
						.ShortDescription = "Workstation"
				End Select
			End With 'mobjLimits(i)
		Next 'i
	End Sub
	
	''' <summary>
	''' Names the two DBMS entries. The slot indexed by ngODBC is the one labelled "SQL Server".
	''' </summary>
	Public Sub InitializeDBMS()
		
		With mobjDBMS(DBMS.ngODBC)
			.DBMSName = "SQL Server"
		End With
		
		With mobjDBMS(DBMS.ngOracle)
			.DBMSName = "Oracle"
		End With
	End Sub
	
	Public Sub New()
		MyBase.New()
		
		Dim i As Integer
		
		' ReDim takes an upper bound, so each array gets count + 1 slots, for example 54 for
		' products. The loops below fill only 0 to count - 1, which leaves the top slot of each
		' array Nothing.
		ReDim mobjProducts(ngProductCount)
		ReDim mobjLimits(ngLimitCount)
		ReDim mobjDBMS(ngDBMSCount)
		
		' All objects must be instantiated,
		' so run through and do 'em
		For i = 0 To ngLimitCount - 1
			' Each With block in the Initialize methods writes straight into an array element. The
			' objects therefore have to be created here first.
			mobjLimits(i) = New NGCLimit
		Next 'i
		
		For i = 0 To ngProductCount - 1
			mobjProducts(i) = New NGCProduct
		Next 'i
		
		For i = 0 To ngDBMSCount - 1
			mobjDBMS(i) = New NGCDBMS
		Next 'i
		
		' Now add properties for each element
		InitializeLimits()
		InitializeProducts()
		InitializeDBMS()
		
	End Sub
End Class
