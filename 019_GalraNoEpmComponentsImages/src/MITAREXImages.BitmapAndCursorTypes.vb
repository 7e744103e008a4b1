' Declares part of MITAREXImages: numeric identifiers for bitmap and cursor resources, a check
' that decides whether low-resolution images are used, and the disposal of objCompb.
' UseLowResImage creates the shared _sysInfo on its first call and reuses it afterwards, so every
' later caller sees the same CydeRex instance. BitmapType and CursorType only give names to
' integer values. Callers pass these values on to whatever loads the resources. Several BitmapType
' members share one value. The gaps in the numbering are left unassigned.
Imports GalraNo.Shared.SysInfo

Partial Public Class MITAREXImages
	Implements IDisposable

	''' <summary>
	''' Returns True only when the reported version string equals the literal "3.51". Any other
	''' string gives False, and so does Nothing, because VB compares Nothing as an empty string.
	''' </summary>
	Private Shared Function UseLowResImage() As Boolean
		' Creates the CydeRex object lazily, on first use. The test also keeps a later call from
		' replacing an instance that already exists.
		If _sysInfo Is Nothing Then
			_sysInfo = New CydeRex
		End If
		Return (_sysInfo.Version = "3.51")
	End Function

	''' <summary>
	''' Releases only objCompb. When that field is Nothing the method does nothing, so calling it
	''' before objCompb is created does not throw.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If objCompb IsNot Nothing Then
			objCompb.Dispose()
		End If
	End Sub

	''' <summary>
	''' Members without an explicit value take the previous member's value plus one. Several names
	''' are given the same value on purpose. Converting such an integer back to a name, with
	''' ToString or Enum.GetName, is therefore ambiguous. Resource numbers must stay unchanged,
	''' because callers look up images by these values.
	''' </summary>
	Enum BitmapType
		''' <summary>
		''' The implicit numbering starts here. ListExpired becomes 102, ListRecall 103, and so on,
		''' down to FactoryList at 155.
		''' </summary>
		ListLocation = 101
        ListExpired
        ListRecall
        ListFuture
        Therapy
        Proc
        Allergy
        Drug
        Diag
        Immun
        ListWoman
        WorldTiny
        Tag
        Check
        ListMan
        VisitTiny
        Leaf
        ListAlert
        ListHide16
        LogonSplashA
        ListCoManaged
        ListHistory
        ListDollar
        ListUnapplied
        ListWaitList '543
        ListAppt
        Up
        Down
        Unchecked
        FileMissing
        FileInvalid
        WindowImage
        WindowBMP
        FileGIF
        FileJPG
        FileWord
        FileWordTemplate
        FileWMF
        FileLEAD
        FileText
        MMEDImages
        Practices
        Providers
        Logos
        PeoplePic
        PatPhoto
        ListChain
        ListPriorityTitle
        InsCards
        ListEmpty
        PatNotes
        DisclaimerCheckedHiRes
        PatName
        ListHighPriority
        FactoryList
        ''' <summary>
        ''' The explicit 156 equals what implicit counting would already give after FactoryList
        ''' (155), so the sequence has no break here.
        ''' </summary>
        Claim = 156
        Alarm
        Person
        ToDo
        StopSign
        AMEX
        Discover
        MasterCard
        VISA
        Hat
        WhoWhenA
        WhoWhenB
        Inbox
        Mailbox
        Sent
        Post
        TransToolbarB
		''' <summary>
		''' 173 follows TransToolbarB, which counts up from Claim = 156 to 172. The explicit values
		''' from here to LogonSignonUp simply continue that sequence.
		''' </summary>
		RptServerSplash = 173
		LogonCancelHigh = 174
		LogonCancelDownHigh = 175
		LogonCancelUpHigh = 176
		LogonSignonHigh = 177
		LogonSignonDownHigh = 178
		LogonSignonUpHigh = 179 'Rename image since HIGH and LOW res images are same for some buttons.
		LogonSplashB = 180
		LogonCancel = 181
		LogonCancelDown = 182
		LogonCancelUp = 183
		LogonSignon = 184
		LogonSignonDown = 185
		LogonSignonUp = 186
        ''' <summary>
        ''' Counting resumes after LogonSignonUp = 186. AboutA is 187, and the run ends with
        ''' ListInactive at 199, which leaves 200 unassigned.
        ''' </summary>
        AboutA
        AboutB
        AboutCloseA
        AboutCloseB
        AboutCloseDownA
        AboutCloseDownB
        AboutCloseUpA
        AboutCloseUpB
        TransToolbarA
        SirenB
        SirenA
        AboutInfoUpB
        ListInactive
        ''' <summary>
        ''' WoodA and WoodB are numbered 201 and 202, but AccountB (203) comes before AccountA
        ''' (204). Order by name does not imply numeric order.
        ''' </summary>
        WoodA = 201
        WoodB = 202
        AccountB = 203
        AccountA = 204
        ListReadMail
        ListEnvelope
        AfterCare
        Required
        TrashCan
        CheckMark
        AboutWebNormalA
        AboutWebHilightA
        ListHide
        AboutWebNormalB
        MoneySmall
        ''' <summary>
        ''' Counting from AccountA = 204, this member is 216. That is why TaskBackground256 and
        ''' TaskBackground now have explicit values above 216.
        ''' </summary>
        LogonEmrLoRes

        'TaskBackground256 and TaskBackground are moved from 216,217 to 390,392 respectively to accommodate the changes

		TaskBackground256 = 390
		''' <summary>
		''' 392 is also LogonButton4RegHiRes. In the same way, TaskBackground256 at 390 equals
		''' LogonButton3FlyHiRes, so each of these pairs resolves to one resource number.
		''' </summary>
		TaskBackground = 392
		''' <summary>
		''' The explicit values restart at 219 and run to 241 without gaps. 239 is MailOpenFolder
		''' only.
		''' </summary>
		Checkers = 219
		LookUp = 220
		TreeLeaf = 221
		TreeExpanded = 222
		TreeExpandable = 223
		ViewBarActive = 224
		[Event] = 225

		AboutWebHilightB = 226

        VitalHeight = 227
        VitalWeight = 228
		VitalPulse = 229
		VitalBP = 230
		VitalTemp = 231
		AboutInfoUpA = 232
		AboutInfoDownB = 233
		MailFolder = 234
		ListBudget = 235
		ListTags = 236
		ViewBarNeutral = 237
		AboutInfoDownA = 238
		MailOpenFolder = 239

		'239 was a duplicate.
		PlanetTiny = 240
		ListDataField = 241

		ListFeeTicket = 242
		ListSystem = 243
		''' <summary>
		''' 244 is skipped, so ListData is 245 and not 244.
		''' </summary>
		ListData = 245

		WhoWhenCloseRegA = 246
		WhoWhenCloseRegB = 247
        ''' <summary>
        ''' Counting from WhoWhenCloseRegB = 247, ListShared is 248 and WhoWhenClosePushB is 253.
        ''' That makes the explicit 254 on LogonEmrHiRes consistent with the sequence.
        ''' </summary>
        ListShared
        ListRegistration
        WhoWhenCloseFlyA
        WhoWhenCloseFlyB
        WhoWhenClosePushA
        WhoWhenClosePushB
		LogonEmrHiRes = 254
        ''' <summary>
        ''' ListPersonal through ListHeadFlag take 255 to 260, which joins up with the explicit
        ''' AboutEPMA = 261.
        ''' </summary>
        ListPersonal
        ListOrders
        ListResults
        ListProblems
        ListHeadDoc
        ListHeadFlag
        AboutEPMA = 261
        ''' <summary>
        ''' 262 is skipped. AboutInfoB becomes 264 and AboutEPMB 265, which leaves 267 and 268
        ''' unused before LetterHead.
        ''' </summary>
        AboutInfoA = 263
        AboutInfoB
        AboutEPMB
		LetterHead = 269

		AlertsA = 270
		''' <summary>
		''' Counting from AlertsA = 270 gives AlertsCloseDownB = 277. ActiveBatch is then 278 and
		''' ListEligibility 282, just before the shared value 283.
		''' </summary>
		AlertsB
		AlertsCloseA
		AlertsCloseB
		AlertsCloseUpA
		AlertsCloseUpB
		AlertsCloseDownA
		AlertsCloseDownB

        ActiveBatch
        HistoryStatus
        ListBuffer
        ListReferral
        ListEligibility
		''' <summary>
		''' Each of 283 and 284 belongs to two members, a Logon name and a Disclaimer name.
		''' Comparing either name to the other gives True.
		''' </summary>
		LogonLDAPWithEntPrac = 283
		DisclaimerMainLoRes = 283
		LogonLDAPWithoutEntPrac = 284
		DisclaimerMainHiRes = 284
		NewLogonCircleTitleDasboardImportExport = 285
		DisclaimerOKRegHiRes = 286
		DisclaimerOKPushLoRes = 287
		DisclaimerOKPushHiRes = 288
		DisclaimerOKFlyLoRes = 289
		DisclaimerOKFlyHiRes = 290
		DisclaimerCancelRegLoRes = 291
		DisclaimerCancelRegHiRes = 292
		DisclaimerCancelPushLoRes = 293
		DisclaimerCancelPushHiRes = 294
		DisclaimerCancelFlyLoRes = 295
		DisclaimerCancelFlyHiRes = 296

		Splash = 328 'EPM Crash investigation
		SplashLowRes = 329

		ListInternetMail = 330
		ListInternetInbox = 331
		ListInternetTrash = 332
		ListInternetSent = 333

		ListDistributionList = 334
		ListTasks = 335


        ''' <summary>
        ''' Implicitly 336 after ListTasks; 337 stays unassigned before ListGaldaRelMail.
        ''' </summary>
        ListPatientStatus
        ListGaldaRelMail = 338
        ''' <summary>
        ''' These continue from ListGaldaRelMail = 338: Appts is 339, Comm is 340 and
        ''' ListUnappliedAlert is 341, just below MainAppToolbar.
        ''' </summary>
        ListGaldaRelAppts
        ListGaldaRelComm
        ListUnappliedAlert
		MainAppToolbar = 342
		''' <summary>
		''' The colour variants reuse lower numbers, so they do not follow MainAppToolbar
		''' numerically. Orange at 221 has the same value as TreeLeaf.
		''' </summary>
		MainAppToolbarGreen = 217
		MainAppToolbarGrey = 218
		MainAppToolbarOrange = 221
		MainAppToolbarRed = 266
		DisclaimerCheckedLoRes = 343

		ListApptMultiResource = 344

		ListClaims = 346
		ListCollectionLetters = 347
		ListDayTimer = 348
		ListDefaultPrinter = 349
		ListEncounterBills = 350

		ListFormTemplates = 352
		ListInvoices = 353
		ListLabelTemplates = 354
		ListPatientDataSheet = 355
		ListPatientDetailDataSheet = 356
		ListReports = 358
		ListStatements = 359
		FloatingStatusMain = 360
		ListApptReminders = 362

		LogonGalraNoLoRes = 364  'New Logon Press New Button - GalraNo Logo
		LogonGalraNoHiRes = 366  'New Logon Press New Button - GalraNo Logo

		'Updated images affected (Changes to UC layout)
		LogonButton0RegLoRes = 367
		LogonButton0RegHiRes = 368
		LogonButton0PushLoRes = 369
		LogonButton0PushHiRes = 370
		LogonButton0FlyLoRes = 371
        LogonButton0FlyHiRes = 372
        ''' <summary>
        ''' 372 is also LogonButton0FlyHiRes, so either name selects the same resource.
        ''' </summary>
        NewLogonGalraNoHiRes = 372
		LogonButton1RegLoRes = 373
		LogonButton1RegHiRes = 374
		LogonButton1PushLoRes = 375
        ''' <summary>
        ''' This shares 375 with LogonButton1PushLoRes. Later WithoutPIN names reuse 378 and 382 in
        ''' the same way.
        ''' </summary>
        NewLogonButtonCancelRegHiResWithoutPIN = 375
		LogonButton1PushHiRes = 376
		LogonButton1FlyLoRes = 377
		LogonButton1FlyHiRes = 378
        NewLogonButtonCancelFlyHiResWithoutPIN = 378
		LogonButton2RegLoRes = 379
		LogonButton2RegHiRes = 380
		LogonButton2PushLoRes = 381
		LogonButton2PushHiRes = 382
        NewLogonButtonOKRegHiResWithoutPIN = 382
        LogonButton2FlyLoRes = 383
        LogonButton2FlyHiRes = 384
		LogonButton3RegLoRes = 385
		LogonButton3RegHiRes = 386
		LogonButton3PushLoRes = 387
		LogonButton3PushHiRes = 388
        ''' <summary>
        ''' 387 is also LogonButton3PushLoRes and not a new number. This line sits after
        ''' LogonButton3PushHiRes but does not follow it in value.
        ''' </summary>
        NewLogonButtonOKFlyHiResWithoutPIN = 387
		LogonButton3FlyLoRes = 389
        LogonButton3FlyHiRes = 390
        '390 reused by TaskBackground256 (Resolved in earlier part), If it is used for another purpose
		LogonButton4RegLoRes = 391
        LogonButton4RegHiRes = 392
        '392 reused by TaskBackground (Resolved in earlier part), If it is used for another purpose
		LogonButton4PushLoRes = 393
		LogonButton4PushHiRes = 394
		LogonButton4FlyLoRes = 395
		LogonButton4FlyHiRes = 396
		LogonButton5RegLoRes = 397
		LogonButton5RegHiRes = 398
		LogonButton5PushLoRes = 399
		LogonButton5PushHiRes = 400
        ''' <summary>
        ''' ListCaseMan shares 400 with LogonButton5PushHiRes.
        ''' </summary>
        ListCaseMan = 400
		LogonButton5FlyLoRes = 401
		LogonButton5FlyHiRes = 402
		LogonButton6RegLoRes = 403
		LogonButton6RegHiRes = 404
		LogonButton6PushLoRes = 405
		LogonButton6PushHiRes = 406
		LogonButton6FlyLoRes = 407
		LogonButton6FlyHiRes = 408
		LogonButton7RegLoRes = 409
		LogonButton7RegHiRes = 410
		LogonButton7PushLoRes = 411
		LogonButton7PushHiRes = 412
		LogonButton7FlyLoRes = 413
		LogonButton7FlyHiRes = 414
		LogonButton8RegLoRes = 415
		LogonButton8RegHiRes = 416
		LogonButton8PushLoRes = 417
		LogonButton8PushHiRes = 418
		LogonButton8FlyLoRes = 419
		LogonButton8FlyHiRes = 420
		LogonButton9RegLoRes = 421
		LogonButton9RegHiRes = 422
		LogonButton9PushLoRes = 423
		LogonButton9PushHiRes = 424
		LogonButton9FlyLoRes = 425
		LogonButton9FlyHiRes = 426
		LogonButtonBackRegLoRes = 427
		LogonButtonBackRegHiRes = 428
		LogonButtonBackPushLoRes = 429
		LogonButtonBackPushHiRes = 430
		LogonButtonBackFlyLoRes = 431
		LogonButtonBackFlyHiRes = 432
		LogonButtonEraseRegLoRes = 433
		LogonButtonEraseRegHiRes = 434
		LogonButtonErasePushLoRes = 435
		LogonButtonErasePushHiRes = 436
		LogonButtonEraseFlyLoRes = 437
		LogonButtonEraseFlyHiRes = 438

		DisclaimerUncheckedLoRes = 439
		NewLoginKBMUpgradeUtility = 440
		ListICS = 442
		AboutICSA = 443
		AboutICSB = 444
		BlueSquareButtonOn = 445
		BlueSquareButtonOff = 446
		CurrentValueCol = 447

        CategoryImages = 450

		''' <summary>
		''' The explicit values skip 448, 449 and 452, so 451 and 453 are not consecutive.
		''' </summary>
		SirenSmall = 451   'Place holder
		EnterpriseChart = 453  'Place holder
		ListEntChart = 454  'Place holder
		NewLogonMainHiResWithPIN = 455 ' NEED images for both the case of:" With PIN:Low and Hi Res and Without PIN: Low and High Res"
		NewLogonButtonCancelRegHiResWithPIN = 456
		NewLogonButtonOKRegHiResWithPIN = 457
		NewLogonButton1RegHiRes = 458
		NewLogonButton2RegHiRes = 459
		NewLogonButton3RegHiRes = 460
		NewLogonButton4RegHiRes = 461
		NewLogonButton5RegHiRes = 462
		NewLogonButton6RegHiRes = 463
		NewLogonButton7RegHiRes = 464
		NewLogonButton8RegHiRes = 465
		NewLogonButton9RegHiRes = 466
		NewLogonButton0RegHiRes = 467
		NewLogonButtonBackRegHiRes = 468
		NewLogonButtonEraseRegHiRes = 469
        'Show "WITH PIN"
		NewLogonEmrHiResWithPIN = 470
		ListERAEOB = 471

		ApptBinder = 472   'Place holder - Temp Image - APPT BINDER
        PatientBalance = 473   'Place holder - Temp Image - Patient Balance
        NewLogonEpmHiResWithPIN = 474
		NewLogonButtonCancelFlyHiResWithPIN = 475
		NewLogonButtonOKFlyHiResWithPIN = 476
        NewLogonButton1FlyHiRes = 477
        NewLogonButton2FlyHiRes = 478
		NewLogonButton3FlyHiRes = 479
        NewLogonButton4FlyHiRes = 480
        NewLogonButton5FlyHiRes = 481
        NewLogonButton6FlyHiRes = 482
        NewLogonButton7FlyHiRes = 483
        NewLogonButton8FlyHiRes = 484
		NewLogonButton9FlyHiRes = 485
		NewLogonButton0FlyHiRes = 486
		NewLogonButtonBackFlyHiRes = 487
		NewLogonButtonEraseFlyHiRes = 488
		NewLogonMainHiResWithoutPIN = 489
		NewLogonEpmHiResWithoutPIN = 490
		NewLogonEmrHiResWithoutPIN = 491
        'Added for Changes to Logon Screen for Moving OCX to EXE
        IntrfcGroup = 492                                   'New Interface Group Image for Logon Combo Box drop down
        ''' <summary>
        ''' The values jump from 492 to 666, and 493 to 665 are not used by any member.
        ''' </summary>
        DashboardButton = 666
		NotePadWithTitle = 667
        NotePadNoTitle = 668
        NewLogonCircleTitleEPM = 669
        NewLogonCircleTitleEMR = 670
        NewLogonICSHiResWithPIN = 671
        NewLogonICSHiResWithoutPIN = 672
        NewLogonGalraNoWithoutPIN = 673
        NewLogonCircleTitleICS = 674
        AppLauncherCloseReg = 675
        AppLauncherCloseFly = 676
        AboutDash = 677
        NewLoginFileMaint = 678
        NewLoginBBP = 679
        NewLoginOptik = 680
        NewLoginRptSrv = 681
        NewLoginSysAdmin = 682
        NewLoginTempEdit = 683
        NewLoginTempImpExp = 684
        NewLogonCircleTitleDasboard = 685  'High res no PIN
        NewCloseReg = 686
        NewCloseHover = 687
        ' Neutron-Encounter Status Bar
        InProgressStatus = 688
		ChargeEntryDiscountsBanner = 689
		ChargeEntryPendingApprovalBanner = 690

        NewLogonTitleEDR = 691
        AnesConAuditProcessOverride = 692
        TransparentCheck = 693
		NewLoginQualenoDesktop = 694
		NewLoginQualenoPrint = 695
        EncounterBadDebtZeroBalanceSmall = 696
        Warning = 697
        Warningsmall = 698
        ''' <summary>
        ''' Warningsmall is 698 and Info is 700, so 699 has no name.
        ''' </summary>
        Info = 700
		'Added for Patient Data Integration Console
		NewLoginPatientSync = 701
		NewLoginPatientSyncAdmin = 702
		InfoBig = 703
		'Login, disclaimer, report and floating status windows (numbers taken on from InfoBig: these images are not in the tree)
		RoundButtonRegCutout = 704
		RoundButtonHover = 705
		RoundButtonBackSpaceArrow = 706
		LoginCREGPinRegUserPasswordBackgroundHover = 707
		LoginRegImageFinalNoPIN500x450 = 708
		CloseForm20x18 = 709
		CloseFormHover20x18 = 710
		AuditReportToolIconLarge32 = 711
		GalraNoLogoVertical = 712
		QuestionMain = 713
		OkReg = 714
		OkPush = 715
		OkFly = 716
		CancelReg = 717
		CancelPush = 718
		CancelFly = 719
		Checked = 720
		LOGON_OFF = 721
		LOGON_HOVER = 722
		LOGON_FGRND = 723
		LOGONBG_PIN = 724
		LOGONBG_ENTPIN = 725
		LOGONBG_EXT = 726
		LOGONBG_PRACT_EXT = 727
		LOGONBG_ENT = 728
		LOGONBG = 729
		MAIN_MENU_CLOSE_BUTTON_REG = 730
		MAIN_MENU_CLOSE_BUTTON_HOVER = 731
		imgFloatStatusPanel = 732
	End Enum

	''' <summary>
	''' Cursor identifiers use the same scheme, counting up from 101. DragField is 102, CustomAPI is
	''' 105, EligRefer is 106 and UpDown is 107, which fits the inline 103, 104 and 108 markers.
	''' </summary>
	Enum CursorType
		DBWait = 101
		DragField
		MoveHand '103
		PointerWithNo '104
		CustomAPI
		EligRefer
		UpDown
		No '108
	End Enum
End Class
