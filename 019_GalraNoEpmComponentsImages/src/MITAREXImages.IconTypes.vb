' Gives symbolic names to integer codes through two enumerations nested in MITAREXImages. IconType
' gives every name an explicit Integer from 101 to 1082, plus a block from 5000 to 5009. The list
' has gaps, has lines out of numeric order, and ends with a run of names that repeat numbers
' already used. ImageResourceType lists three resource kinds with implicit values 0 to 2. Neither
' type has behaviour of its own: callers work with the numbers, so what a name means is its
' number, and names that share a number are one and the same value once used.
Partial Public Class MITAREXImages

    ''' <summary>
    ''' Every member is given its number explicitly, so reordering the lines below changes no value;
    ''' only editing a number changes what a name converts to. The underlying type is Integer by
    ''' default. The lowest value is 101, so an IconType variable left unassigned holds 0, which
    ''' matches no member. CType from any Integer succeeds even for numbers not listed here, and
    ''' [Enum].IsDefined is the way to tell a declared number from a gap.
    ''' </summary>
    Public enum IconType
        Veteran = 101
        Smoker = 102
        Expired = 103
        PrintStatements = 104
        ApptCopy = 105
        ApptCut = 106
        Facility = 107
        Location = 108
        History = 109
        AuthMaint = 110
        SIMGroup = 111
        BlueCross = 112
        WaitList = 113
        Flow = 114
        Finish = 115
        DropDown = 116
        BTNCalendar = 117
        BTNDate = 118
        BTNMenu = 119
        BTNDrill = 120
        BTNQuestion = 121
        BTNAdd = 122
        BTNLookUp = 123
        BTNPromote = 124
        BTNDemote = 125
        LookUpLee = 126
        LookUpNeutralLee = 127
        ApptSearchLee = 128
        ApptSearchNeutralLee = 129
        InvoiceModeEnabled = 130
        VisitModeEnabled = 131
        ChartNotes = 132
        ClearTabEnabled = 133
        EditModeEnabled = 134
        MedicalSmall = 135
        VisitSmall = 136
        WorldSmall = 137
        Bolt = 138
        MoneySmall = 139
        ChartDisabled = 140
        Allergy1 = 141
        Drug1 = 142
        Immun1 = 143
        LeafSmall = 144
        ApptBookLee = 145
        ApptBookNeutralLee = 146
        ''' <summary>
        ''' Numbers 147 and 148 are skipped, so [Enum].IsDefined(GetType(IconType), 147) returns
        ''' False; gaps like this recur throughout the list and nothing in this declaration reserves
        ''' them.
        ''' </summary>
        TCheck = 149
        ChartEnabled = 150
        AdminEnabled = 151
        SchdOptionsEnabled = 152
        RecurringEnabled = 153
        EditEnabled = 154
        AddEnabled = 155
        Cube = 156
        Groucho = 157
        ApplesOranges = 158
        Rolodex = 159
        Exclaim = 160
        BCBS = 161
        Safe = 162
        ''' <summary>
        ''' Square brackets escape the reserved word Class so it can serve as a member name; code
        ''' writes IconType.[Class], while ToString gives Class without brackets.
        ''' </summary>
        [Class] = 164
        People = 165
        Mail = 166
        BarGraph = 168
        Bank = 170
        DoctorBag = 171
        Scroll = 172
        UnknownPerson = 173
        Needle = 174
        SpotLight = 175
        Window = 176
        World = 177
        FeeTicket = 178
        Notes = 179
        Factory = 180
        Columns = 181
        Chain = 183
        Shapes = 184
        AssignTemplates = 185
        Folder = 186
        EKG = 187
        Books = 188
        Physician = 189
        PostOffice = 190
        UserEnabled = 191
        Search = 192
        Money = 195
        Captain = 196
        BTNDrillSmall = 198
        Recycle = 199
        ForeMan = 200
        Woman = 201
        Man = 202
        Contract = 203
        Library = 204
        MrktInfo = 205
        Balance = 206
        SpreadKept = 207
        SpreadConfirmed = 208
        NextWeekEnabled = 209
        Drag = 210
        NoDrag = 211
        PrevWeekEnabled = 212
        Transaction = 213
        Check = 214
        VisitBill = 215
        NewMailAlt = 216
        Diagnosis = 217
        ElecSubmit = 218
        Alert = 219
        UpperLeft = 220
        UpperRight = 221
        LowerLeft = 222
        LowerRight = 223
        Account = 224
        TodayEnabled = 225
        VCPError = 226
        Eclipse2 = 227
        DateEnabled = 228
        ResizeEnabled = 229
        RptPreviewEnabled = 230
        RptOptionsEnabled = 231
        Coach = 232
        Raybans = 233
        HeaderEnabled = 234
        VisitApptLink = 235
        GraphEnabled = 236
        FilterEnabled = 237
        RefreshMailEnabled = 238
        NewMailEnabled = 239
        Labels = 240
        ReportColumn = 241
        ReportCursor = 242
        ReportDrill = 243
        DevTools = 244
        LibraryAccess = 245
        SIMForm = 246
        SendEnabled = 247
        RecallPlan = 248
        ReplySndrEnabled = 249
        ReplyAllEnabled = 250
        ForwardEnabled = 251
        AttachEnabled = 252
        AddressEnabled = 253
        ImageViewDisabled = 254
        SealNote = 255
        BTNLeft = 256
        BTNDown = 257
        ExportDisabled = 258
        IconMan = 259
        BTNRight = 260
        FormTemplates = 261
        BTNUp = 262
        ImportDisabled = 263
        SearchEnabled = 264
        ResetEnabled = 265
        FormSigEvents = 266
        RefreshEnabled = 267
        PrintPLastEnabled = 268
        PrintPNextEnabled = 269
        PrintPPrevEnabled = 270
        PrintPFirstEnabled = 271
        PrintEnabled = 272
        UndoEnabled = 273
        UndoDisabled = 274
        PasteDisabled = 275
        OpenEnabled = 276
        HelpEnabled = 277
        SystemAbout = 278
        ReportExportHTML = 279
        ReportExportExcel = 280
        DeleteDisabled = 281
        DeleteEnabled = 282
        CutDisabled = 283
        CopyDisabled = 284
        CloseEnabled = 285
        BTNSmallToolImgView = 286
        BTNSmallToolImgDetailView = 287
        BTNSmallToolImgExport = 288
        BTNSmallToolAppt = 289
        BTNSmallToolCut = 290
        BTNSmallToolCopy = 291
        BTNSmallToolPaste = 292
        BTNSmallToolLblSave = 293
        BTNSmallToolLblPreview = 294
        BTNSmallToolLblData = 295
        BTNSmallToolLblBarcode = 296
        BTNSmallToolLblProperties = 297
        BTNSmallToolLblFont = 298
        BTNSmallToolImgImport = 299
        ReportExportASCII = 334
        ''' <summary>
        ''' From 335 to 360 the names come in pairs, each plain ...Lee name followed by its
        ''' ...NeutralLee partner one higher. IconWoman at 361 breaks the run, and the Worklog pair
        ''' resumes it at 362 and 363, so the plain names are odd up to 359 but even after that.
        ''' </summary>
        ChartsLee = 335
        ChartsNeutralLee = 336
        VisitSrchLee = 337
        VisitSrchNeutralLee = 338
        PostingLee = 339
        PostingNeutralLee = 340
        ClaimsLee = 341
        ClaimsNeutralLee = 342
        DemandBill1Lee = 343
        DemandBill1NeutralLee = 344
        StatementsLee = 345
        StatementsNeutralLee = 346
        LettersLee = 347
        LettersNeutralLee = 348
        ChargesLee = 349
        ChargesNeutralLee = 350
        EditsLee = 351
        EditsNeutralLee = 352
        MailBoxLee = 353
        MailBoxNeutralLee = 354
        SendLee = 355
        SendNeutralLee = 356
        ReportsLee = 357
        ReportsNeutralLee = 358
        PracticeLee = 359
        PracticeNeutralLee = 360
        IconWoman = 361
        WorklogLee = 362
        WorklogNeutralLee = 363
        ApptLookUpLee = 365
        VisitLee = 368
        PriceTagsLee = 369
        HCFA1500Lee = 370
        ChargeItLee = 371
        StmtsLee = 372
        LettersFormLee = 373
        Send2Lee = 377
        ReportsFormLee = 378
        PracticeLogoLee = 379
        ChargesEnabledLee = 381
        ChargesDisabledLee = 382
        EditsEnabledLee = 384
        EditsDisabledLee = 385
        RecurringDisabled = 386
        EditDisabled = 387
        AddDisabled = 388
        MailBoxFullNeutralLee = 389
        ''' <summary>
        ''' These four keep the Last, Next, Prev, First order of the enabled print page members and
        ''' sit exactly 122 above them, for example PrintPLastEnabled 268 against PrintPLastDisabled
        ''' 390.
        ''' </summary>
        PrintPLastDisabled = 390
        PrintPNextDisabled = 391
        PrintPPrevDisabled = 392
        PrintPFirstDisabled = 393
        AdminDisabled = 394
        MailBoxFullLee = 395
        BadDebt = 396
        PracticeClosing = 397
        RptOptions = 398
        AccountEMP = 399
        Dunning = 400
        Groups = 401
        SessionSetting = 402
        CollectAgency = 403
        MultiPeople = 404
        Coach1Lee = 405
        LabelsDown = 406
        LabelsAcross = 407
        UserDisabled = 408
        MultiPeopleDisabled = 409
        ''' <summary>
        ''' The ...95 names from 410 to 445 pair up the same way, plain name on the even number and
        ''' its neutral partner on the next odd one, as in LookUpLee95 = 410 and LookUpNeutralLee95
        ''' = 411. They keep no fixed offset from the earlier ...Lee members: LookUpLee is 126,
        ''' ChartsLee is 335.
        ''' </summary>
        LookUpLee95 = 410
        LookUpNeutralLee95 = 411
        ApptSrchLee95 = 412
        ApptSrchNeutralLee95 = 413
        ApptBookLee95 = 414
        ApptBookNeutralLee95 = 415
        ChartsLee95 = 416
        ChartsNeutralLee95 = 417
        VisitSrchLee95 = 418
        VisitSrchNeutralLee95 = 419
        PostingLee95 = 420
        PostingNeutralLee95 = 421
        ClaimsLee95 = 422
        ClaimsNeutralLee95 = 423
        DemandBill1Lee95 = 424
        DemandBill1NeutralLee95 = 425
        StatementsLee95 = 426
        StatementsNeutralLee95 = 427
        LettersLee95 = 428
        LettersNeutralLee95 = 429
        ChargesLee95 = 430
        ChargesNeutralLee95 = 431
        EditsLee95 = 432
        EditsNeutralLee95 = 433
        MailBoxFullLee95 = 434
        MailBoxFullNeutralLee95 = 435
        SendLee95 = 436
        SendNeutralLee95 = 437
        ReportsLee95 = 438
        ReportsNeutralLee95 = 439
        PracticeLee95 = 440
        PracticeNeutralLee95 = 441
        WorklogLee95 = 442
        ''' <summary>
        ''' The word order differs from the other neutral ...95 names, which put Neutral before Lee;
        ''' any lookup by name such as [Enum].Parse must use this spelling, though the value still
        ''' follows the even-odd pairing.
        ''' </summary>
        WorklogLeeNeutral95 = 443
        MailBoxLee95 = 444
        MailBoxNeutralLee95 = 445
        VisitDiagEnabled = 449
        CheckOutDisabled = 450
        CheckOutEnabled = 451
        Diagnosis1 = 452
        Diagnosis2 = 453
        Diagnosis3 = 454
        Diagnosis4 = 455
        VisitDiagDisabled = 457
        VisitMaintEnabled = 458
        VisitMaintDisabled = 459
        RecallEnabled = 460
        VisitBillEnabled = 461
        VisitBillDisabled = 462
        BalCtrlEnabled = 463
        BalCtrlDisabled = 464
        VisitInsEnabled = 465
        VisitInsDisabled = 466
        RecallDisabled = 467
        AuthMaint95 = 470
        OutlookDownload = 471
        PaintRoller = 472
        SIMExceptions = 474
        Eligibility = 477
        Referral = 478
        EligRefer = 479
        NotePad = 480
        WhoWhen = 481
        Merge = 482
        Formats = 483
        ESend1500 = 484
        ESendUB92 = 485
        InternetMail = 486
        InternetMailAttach = 487
        DistListTool = 488
        DistList = 489
        Tasks = 490
        TasksToolbar = 491
        Worklog = 492
        PatBalance = 493
        PatBalanceToolbar = 494
        AddressBook = 495
        CCOWLinkEnabled = 496
        CCOWLinkBroken = 497
        CCOWContextChange = 498
        PatientProvider = 499
        PatientStatus = 500
        ActivePatient = 501
        PreviousPatient = 502
        ActiveAccount = 503
        PreviousAccount = 504
        RequiredTab = 505
        MultiTemplateEnabled = 506
        MultiTemplateDisabled = 507
        EnterprisePrefs = 508
        PlaceOfServiceLib = 509
        ReasonCodeLib = 510
        SlidingFeeSched = 511
        HL7Edit = 512
        HL7Error = 513
        NextMD = 514
        MFAllergies = 515
        MFAllergyReactions = 516
        TaskTray = 517
        MFDiagCategories = 518
        MFDiagSeverities = 519
        MFDiagStatuses = 520
        MFEnterprises = 521
        MFGroups = 522
        MFLabComponents = 523
        MFLabResultNotifications = 524
        MFLabResultSeq = 525
        MFLabTestGroups = 526
        MFLabTests = 527
        MFMedPayer = 528
        MFMedProblem = 529
        MFMedProvider = 530
        MFMedications = 531
        MFModCategories = 532
        MFModifiers = 533
        MFPayers = 534
        MFPharmacies = 535
        MFRevenueCodes = 536
        MFRxUnits = 537
        MFSvcCategories = 538
        MFSIGs = 540
        MFSpecialties = 541
        MFTaxonomyCodes = 542
        MFUserImageDesc = 543
        MFViewCategories = 544
        LBTypeOfService = 545
        LBClaimPrint = 546
        MFApptReminders = 547
        ToolSorting = 548
        MFMedPayerGroup = 549
        EMRHighlighted = 550
        EMRNeutral = 551
        LeftAll = 552
        ''' <summary>
        ''' These four are declared out of numeric order (568, 566, 565, 567); since every value is
        ''' explicit this has no effect, and together they fill 565 to 568.
        ''' </summary>
        QuickPrint = 568
        PageSetup = 566
        Print = 565
        RightAll = 567
        Vaccine = 585
        Interfaces = 586
        DBPickList = 587
        Formularies = 588
        IntegratedEquipment = 589
        DocumentTypes = 591
        DocumentFields = 592
        ChartLocations = 593
        ChartTrackingPrefs = 594
        PrintPriority = 595
        TrackingPrefs = 596
        'Optik Toolbar Icon
        OpkLensMaitenance = 597
        OpkLensMaterials = 598
        OpkLensStyles = 599
        OpkLensCharges = 600
        OpkLensTints = 601
        OpkLensOptions = 602
        OpkLaboratory = 604
        OpkVendors = 605
        ICSBatchFile = 607
        ICSScanFile = 608
        ICSBatchScan = 609
        ICSSearchDoc = 610
        ICSViewer = 611
        ICSGrayScale = 612
        ICSDespeckle = 613
        ICSDeskew = 614
        ICSAnnotate = 615
        ICSProvSig = 616
        ICSRefileDoc = 617
        ICSToolbar = 618
        ICSToolbarHighlight = 619
        EPMToolbar = 620
        ''' <summary>
        ''' Each disabled image here is 14 above its enabled counterpart (ICSDespeckle 613 to 627,
        ''' ICSRefileDoc 617 to 631), except ICSGrayScaleDisabled, which is 20 above ICSGrayScale at
        ''' 612, so no single offset converts between them.
        ''' </summary>
        ICSDespeckleDisabled = 627
        ICSDeskewDisabled = 628
        ICSAnnotateDisabled = 629
        ICSRefileDocDisabled = 631
        ICSGrayScaleDisabled = 632
        ''' <summary>
        ''' 576 sits among members numbered in the 600s; explicit numbering keeps that harmless, but
        ''' finding a free number means scanning the whole enum, not just the neighbouring lines.
        ''' </summary>
        ICSThumbNail = 576
        MFStorageLocations = 634
        MFWorkgroups = 635
        MFRemoteConnections = 636
        AccountLookupNeutralLee = 637
        AccountLookupLee = 638
        PrintDisabled = 639
        ICSShowIndexesEnabled = 640
        ICSShowIndexesDisabled = 641
        LBEncounterRateBilling = 642
        ICSBatchHeader = 643
        ICSBatch = 644
        PrintAllEnabled = 645
        ICSIndexing = 646
        QuickIndex = 647
        QuickFileHotKey = 648
        OpkAdditionalLensCharges = 651
        OpkBrand = 652
        OpkBridges = 653
        OpkCategoryType = 654
        OpkFrameMaterial = 661
        OpkInventoryAdjustmentReason = 663
        OpkTemples = 671
        OpkLensTintGradient = 673
        OpkLocationTax = 675
        OpkRemakeAccountability = 682
        OpkTempleEngravement = 685
        OpkRemakeReason = 686
        OpkSIMMapping = 689
        ResetDisabled = 690
        PrintAllDisable = 691
        CloseDisabled = 692
        UnDeleteEnabled = 710
        ApptReschedHist = 711
        AttachDisabled = 712
        BTNUpAll = 713
        BTNDownAll = 714
        BTNDrillFull = 715
        OpkProgressiveTypes = 716
        ICSImage = 718
        ICSImageDisabled = 719
        Key = 720
        WordNoBackground = 721
        TasksToolbarDisabled = 722
        OpkBarCodeConfig = 726
        ICSHidePageDisabled = 727
        SmallSearch = 728
        SmallLink = 729
        LinkDisabled = 731
        SelectDisabled = 732
        ''' <summary>
        ''' 730 fills the gap between SmallLink at 729 and LinkDisabled at 731, although it is
        ''' declared after both.
        ''' </summary>
        PaintBrushDisabled = 730
        CTResourcePref = 733
        PrinterAlias = 734
        HidePatientNames = 735
        ShowPatientNames = 736
        AdvancedSearch = 741
        ICSZoomIn = 742
        ICSZoomOut = 743
        WaitlistToolbar = 744
        RemoteScanning = 745
        MFUserNoteDesc = 746
        Holidays = 749
        PendingCharge = 752
        Siren = 756
        ICSGamma = 757
        ICSAppendPage = 758
        ICSGammaButton = 759
        ICSAnnotation1 = 760
        ICSAnnotation2 = 761
        ICSFirstUnfiled = 762
        ICSMovePageTo = 763
        ICSExportDocument = 766
        Zoom = 768
        ICSHidePage = 769
        ICSCustomChart = 770
        ExtSystemSetup = 771
        ICSAppendPageDisabled = 772
        ICSFirstUnfiledDisabled = 773
        ICSAnnotationPenDisabled = 774
        ICSLaunchEMR = 775
        ICSPinPushed = 777
        ICSPinNotPushed = 778
        CloseWindowX = 779
        MultiLocation = 780
        MultiLocationDisabled = 781
        PatientSync = 782
        CaseMan = 783
        AutoFlowSequences = 784
        ICSOCREnabled = 785
        ICSOCRDisabled = 786
        RVUForm = 787
        GPCIForm = 788
        ZoomRect = 789
        ERA = 790
        FormTemplateEnabled = 791
        LabelTemplateEnabled = 792
        LettersEnabled = 793
        SignatureMode = 794
        WebService = 797

        'Optik ImageID
        OpkLensShape = 798 'Lens Shape Table Listview
        ImageComponentGallery = 799
        ImageComponentToolbar = 800
        MFTaskWorkgroups = 801

        ICSToDoEnabled = 802 'ICS Todo enabled icon in the toolbar
        ICSToDoDisabled = 803 'ICS Todo disbaled icon in toolbar
        RTClaimStatus = 804
        RTEligibility = 805
        HasBeenSigned = 806

        ScanTemplate = 807

        UserPrefsGeneral = 808
        UserPrefsScheduling = 809

        ICSImageProperties = 810

        CaseTypeCategory = 811

        Budget = 812
        StmtLibrary = 813
        StmtMessages = 814
        StmtMappings = 815
        ICSToDo = 816
        ICSNewNote = 817

        RetailPriceFormula = 819
        MFLabelProducts = 820
        PatientInsEncounter = 821
        PatientInsEncounterEnabled = 822
        PatientInsEncounterDisabled = 823
        CaseContact = 825

        RiskAdjustedDiagnosis = 826

        FormTemplateDisabled = 827
        LabelTemplateDisabled = 828

        NXMDMassageRule = 832

        LettersDisabled = 835

        BudgetStmtMessages = 844
        BudgetStmtLibrary = 845

        BtnSave = 849
        BtnPrint = 850
        BtnRefresh = 851
        BtnSettings = 852
        BtnCharts = 853
        BtnDelete = 854
        BtnClose = 855
        BtnFilters = 856
        BtnZoomIn = 857
        BtnZoomOut = 858
        BtnHardDisk = 859
        BtnUnsignedDocuments = 860
        BtnBoneDensity = 861
        BtnWeightScale = 862
        Speedometer = 863 'Being used as both Bone density and weightScale icon
        LstHardDisk = 864
        BtnAppointments = 865
        BtnScanner = 866
        BtnMarketingPlans = 867
        BtnMammogram = 868
        BtnPapSmear = 869
        BtnBloodPressure = 870
        BtnCAD = 871
        BtnCHF = 872
        BtnArchivedClaims = 873
        BtnScanningProgress = 874
        BtnAppointmentOverview = 875
        BtnReFiledDocuments = 876
        BtnRotateCCW = 877
        BtnRotateCW = 878
        BtnFinancialReports = 879
        LstColorWheel = 880
        BtnColorWheel = 881
        BtnAR = 882
        BtnARByAge = 883
        BtnClaimsSummary = 884
        BtnClinicalReports = 885
        BtnBMI = 886
        BtnReferringProvider = 887
        BtnRecall = 888
        BtnSQL = 889
        BtnStoredProcedure = 890
        BtnStatements = 891

        BtnICSSelect = 892
        BtnICSArrow = 893
        BtnICSAttachNote = 894
        BtnICSEllipse = 895
        BtnICSFreehand = 896
        BtnICSHighlighter = 897
        BtnICSHollowEllipse = 898
        BtnICSHollowPolygon = 899
        BtnICSHollowRectangle = 900
        BtnICSLine = 901
        BtnICSPolygon = 902
        BtnICSProtractor = 903
        BtnICSRectangle = 904
        BtnICSRedaction = 905
        BtnICSRichTect = 906
        BtnICSRuler = 907
        BtnICSText = 908

        BtnReportView = 909
        BtnLAGCreation = 910
        BtnLAGVelocity = 911
        BtnReportChart = 912
        BtnEncFinancialClass = 913
        BtnEncStatus = 914
        BtnPendingCharges = 915
        BtnPSA = 916
        Cogs = 917
        ApptDetail = 918
        BtnLetterType = 930
        BtnTaskStatus = 931
        BtnClaimMedia = 932
        ImgHelp = 933
        DashboardSecure = 935
        BankCheck = 934

        ICSDITSTransfer16 = 937
        ICSDITSTransfer32 = 938

        EDIFileDownload = 939
        LBAnesModifiers = 961

        DashboardExport = 962

        MultiGroupLocation = 963
        MultiGroupLocationDisabled = 964
        WebCamera = 965

        ApptCancel = 966 'below images are used in Charge/discount for appointments are used with color
        ApptConfirm = 967
        ICSBarcode = 968
        ICSRedFolder = 970

        TaxRateLib = 971

        PracBatchChange = 972
        PatientResp = 974

        Bolt2 = 975

        RecallEnabledNew = 976
        AOEquestions = 977
        AOEanswers = 978
        Testfavorites = 979
        Tests = 980
        VisitBillEnabledNew = 981

        TasksToolbarNew = 982
        RecallDisabledNew = 983
        VisitBillDisabledNew = 984
        TasksToolbarDisabledNew = 985

        LoincCodes = 989

        MFMedPractice = 990
        EDRToolbar = 991
        Clinicals = 992
        Financials = 993

        PricingRegion = 995
        PerformingEntity = 996

        'Labs Order BEGIN
        DiscountEnabled = 997
        DiscountDisabled = 998
        RecurringRentalEnabled = 999
        RecurringRentalDisabled = 1000
        CMNEnabled = 1001
        CMNDisabled = 1002
        SpecimenCharges = 1003
        NDC = 1004
        NDCsmallDisabled = 1005
        NDCsmallEnabled = 1006
        EncounterRecalc = 1007
        LBNonCoordinated = 1008
        LBBHBilling = 1009
        'Labs Order END

        EntWorklogIcon = 1019
        SmallEntWorklogIcon = 1020
        Email = 1021
        Phone = 1022
        Talk = 1023
        Voice = 1024

        LBCSC = 1026

        ''' <summary>
        ''' The appointment and patient status variants are not a fixed offset apart. NotEnrolled,
        ''' Pending and Declined differ by 4 (1027 against 1031), Locked differs by 1 (1041 against
        ''' 1042), and the portal pair further down differs by 25 (1043 against 1018).
        ''' </summary>
        ApptPatientNotEnrolledStsIcon = 1027
        ApptPatientPendingStsIcon = 1028
        ApptPatientDeclinedStsIcon = 1029

        PatientNotEnrolledStsIcon = 1031
        PatientPendingStsIcon = 1032
        PatientDeclinedStsIcon = 1033

        AppointmentExclamatory = 1038
        ApptPatientLockedStsIcon = 1041
        PatientLockedStsIcon = 1042

        ''' <summary>
        ''' A separate block from 5000 to 5009, far above the rest of the list, which otherwise
        ''' stops at 1082; its members are consecutive.
        ''' </summary>
        VFCReasons = 5000
        VISDocuments = 5001
        CDCSchedule = 5002
        VaccineGroup = 5003
        VaccineLot = 5004
        VaccineRelations = 5005
        VaccineSetUp = 5006
        VaccineBilling = 5007
        VaccineCustomName = 5008
        VaccineFundingSource = 5009
        ''' <summary>
        ''' Reuses 597, the value of OpkLensMaitenance, and many members below likewise repeat
        ''' numbers declared earlier. Two names with one value are the same IconType at run time:
        ''' comparisons treat them as equal, ToString or [Enum].GetName may return either name with
        ''' no guarantee which, and a Select Case listing both reaches only the Case that comes
        ''' first.
        ''' </summary>
        OptikMdiOptik = 597
        OptikShowInventoryAllocation = 664
        OptikShowInventoryPurchaseAddNew = 683
        OptikShowInventoryPurchaseLookup = 684
        OptikShowAccessories = 650
        OptikShowContax = 655
        OptikShowEyeglass = 660
        ''' <summary>
        ''' 358 is also the value of ReportsNeutralLee.
        ''' </summary>
        OptikShowReports = 358
        OptikEncounterProperties = 659
        OptikDisabledDeleteOrder = 700
        OptikDisabledTrayNumber = 709
        OptikDisabledCopyOrder = 699
        OptikDisabledDispenseOrder = 701
        OptikDisabledEncounterProperties = 702
        OptikDisabledRemakeOrder = 707
        OptikDisabledMarkOrdersReceived = 704
        OptikDisabledPrintOrder = 705
        OptikDisabledPrintReceipt = 706
        OptikDisabledSaveOrder = 708
        OptikDisabledChargeDetail = 697
        OptikDisabledChargeAdjustment = 696
        OptikDisabledAccessories = 695
        OptikDisabledContacts = 698
        OptikDisabledEyeglasses = 703
        OptikCanceledContacts = 738
        OptikCanceledEyeglass = 739
        OptikCanceledAccessories = 737
        OptikFaxStatus = 748
        OptikHoldAccessories = 836
        OptikHoldContacts = 837
        OptikHoldEyeglass = 838

        ''' <summary>
        ''' 368 is also the value of VisitLee.
        ''' </summary>
        OptikEncounter = 368
        ''' <summary>
        ''' 282 is also DeleteEnabled, and the next member's 211 is also NoDrag.
        ''' </summary>
        OptikDeleteOrder = 282
        OptikCancelOrder = 211
        OptikCopyOrder = 656
        OptikDispenceOrder = 657
        OptikRemakeOrder = 666
        OptikPrintOrder = 679
        OptikPrintReceipt = 680
        OptikSaveOrder = 688
        ''' <summary>
        ''' 130 is also InvoiceModeEnabled; the next member's 649 equals OptikShowTrayNumber further
        ''' down, and OptikShowAdjustments shares 170 with Bank.
        ''' </summary>
        OptikShowCharges = 130
        OptikTrayNumber = 649
        OptikShowAdjustments = 170

        OptikShowInventoryMasterAddNew = 677
        OptikShowInventoryMasterLookup = 678
        OptikShowInventoryReturnAddNew = 665
        OptikShowInventoryReturnLookup = 667
        OptikShowInventoryTransferAddNew = 668
        OptikShowInventoryTransferLookup = 669
        OptikShowInventoryWriteOffAddNew = 670
        OptikShowInventoryWriteOffLookup = 672
        OptikShowInventoryReconciliationAddNew = 724
        OptikShowInventoryReconciliationLookup = 725

        ''' <summary>
        ''' 726 is also the value of OpkBarCodeConfig.
        ''' </summary>
        OptikShowInventoryPrintLabels = 726

        OptikShowTrayNumber = 649
        OptikShowLoadInventory = 674
        OptikShowLarkOrderReceived = 676
        ''' <summary>
        ''' 682 and the next line's 686 repeat OpkRemakeAccountability and OpkRemakeReason.
        ''' </summary>
        OptikShowRemakeAccount = 682
        OptikShowRemakeReason = 686
        OptikShowSaleForecast = 687
        ''' <summary>
        ''' 159 is also the value of Rolodex.
        ''' </summary>
        OptikPatientSearch = 159
        OptikPatientEncounter = 658

        ''' <summary>
        ''' 343 here and OptikDisabledDeposit's 344 below repeat the DemandBill1Lee and
        ''' DemandBill1NeutralLee pair.
        ''' </summary>
        OptikDeposit = 343
        ''' <summary>
        ''' 168 and the next two values, 490 and 128, repeat BarGraph, Tasks and ApptSearchLee.
        ''' </summary>
        OptikVisionWebSendOrder = 168
        OptikVisionWebCheckOrder = 490
        OptikVisionWebShowOrderXML = 128

        OptikDisabledCancelOrder = 740
        OptikDisabledDeposit = 344
        OptikFaxSend = 747
        OptikDisabledFaxSend = 754
        OptikDisabledFaxStatus = 755
        ''' <summary>
        ''' 607 is also ICSBatchFile, and OptikHoldOrderApprove's 203 below is also Contract.
        ''' </summary>
        OptikHoldOrder = 607
        OptikDisabledHoldOrder = 622
        OptikHoldOrderApprove = 203
        'PWK Start
        OptikEnabledEyeglass = 838
        OptikDisabledEyeglass = 838
        'PWK End
        OptikOptikSecurity = 233 'BEG PWK035 BEGIN/ENG
        ''' <summary>
        ''' 819 is also the value of RetailPriceFormula.
        ''' </summary>
        OptikCalculatePrice = 819
        OptikFrameTrace = 986
        OptikFrameTraceDisabled = 987
        'generic button for the iconeditform
        smNextMD = 988

        '(BEGIN Insight Xpress
        SnapshotToolBar = 1010
        Snapshot = 1011
        'Changes for concurrent anesthesia start
        AnesConcurServInfoPopup = 1012
        AnesConcurAudit = 1013
        AnesConcurASA = 1014
        AnesConcurLib = 1015
        'Changes for concurrent anesthesia end
        AnesEnabledPrintRpt = 1016
        AnesDisabledPrintRpt = 1017
        PatientPortalIndIcon = 1018
        ApptPatientPortalIndIcon = 1043
        ReportAsMyList = 1035
        NewRecallPlan = 1036
        StopRecallPlan = 1037
        BrowserIcon = 1039
        ViaTrackIcon = 1040
        BBPForEpmToolbar = 1044
        NextPenIcon = 1045
        NextPenPrintIcon = 1046
        ' RTS Manager Icon: RTSMANAGER.ICO for Insight Xpress only (2-11-2014)
        RTSManagerIcon = 1047
        RaceCatMapping = 1048
        EthnicityCatMapping = 1049
        TestResults = 1050
        TestResultsPopup = 1051
        RequiredTabSmall = 1052
        InstitutionalBillingIcon = 1053
        ''' <summary>
        ''' Diagnosis5 to Diagnosis12 run from 1054 to 1061, while Diagnosis1 to Diagnosis4 are 452
        ''' to 455, so the number for a given DiagnosisN cannot be computed from Diagnosis1; for
        ''' example, Diagnosis1 + 4 gives 456, which is not a member.
        ''' </summary>
        Diagnosis5 = 1054
        Diagnosis6 = 1055
        Diagnosis7 = 1056
        Diagnosis8 = 1057
        Diagnosis9 = 1058
        Diagnosis10 = 1059
        Diagnosis11 = 1060
        Diagnosis12 = 1061
        PatientGroup = 1062
        PatientGroupDisabled = 1063
        AddGroupAppts = 1064
        AddGroupApptsDisabled = 1065
        GroupEncounter = 1066
        GroupEncounterDisabled = 1067
        PatientGroupBig = 1068
        GroupEncounterBig = 1069
        EDILibraryIcon = 1070
        ProgramMaster = 1071
        ServicePackage = 1072
        MFAltPayers = 1073
        PatientNotEnrolledIcon = 1074
        PatientPendingEnrollmentIcon = 1075
        PatientEnrollCompletedIcon = 1076
        PatientDeactivatedIcon = 1077
        EPCForEpmToolbar = 1078
        PatientAccountDeletedIcon = 1079
        PatientDeclinedDeferredIcon = 1080
        WaystarIcon = 1081
        ''' <summary>
        ''' The compiler accepts a repeated number in an enum without complaint, so a new member's
        ''' value has to be checked against the whole list, including the reused numbers above and
        ''' the 5000 block.
        ''' </summary>
        Xls_Icon = 1082 ' next free number: the image is not in the tree
    End Enum

    ''' <summary>
    ''' No member has an explicit value, so ResBitmap is 0, ResIcon 1 and ResCursor 2, in
    ''' declaration order. Inserting a member before ResCursor renumbers every member after it, and
    ''' a variable of this type left unassigned holds ResBitmap.
    ''' </summary>
    Public enum ImageResourceType
        ResBitmap
        ResIcon
        ResCursor
    End Enum

End Class
