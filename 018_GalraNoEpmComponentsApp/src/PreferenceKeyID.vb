''' <summary>
''' Numeric setting keys, held as Integer, the default type of a VB enum. Each number, not the name,
''' picks the setting, so any code or data that holds the numbers depends on them staying as they
''' are. Members are not declared in numeric order. [Enum].GetValues returns them sorted by value,
''' and blocks such as 3501 to 3526 and 14001 to 14002 sit among unrelated numbers. The compiler
''' accepts two members with the same value, and 1101 and 1307 each carry two names here (1620 three), so
''' check a new number against every member before adding it.
''' </summary>
Public Enum PreferenceKeyID

    ''' <summary>
    ''' An uninitialized PreferenceKeyID variable holds 0, the default of any Integer enum, and no
    ''' member here has the value 0. A key that was never assigned therefore matches none of these
    ''' names, and [Enum].IsDefined returns False for it. The lowest named value is 1001.
    ''' </summary>
    mmBudgetLetterFirst = 1001  '<----These settings came from tblBudget and infusion plus.
    mmBudgetLetterNormal = 1002
    mmBudgetLetterFinal = 1003
    ''' <summary>
    ''' After 1004 the next member is 1006, and no member holds 1005. CType(1005, PreferenceKeyID)
    ''' still compiles and runs, because VB converts any Integer to an enum without a range check.
    ''' Only [Enum].IsDefined shows that such a number has no name.
    ''' </summary>
    mmBudgetMinMonthlyPayment = 1004
    mmBudgetPreListNum = 1006
    mmBudgetLetterDeliquent = 1007
    mmBudgetAgencyID = 1008
    mmBudgetGraceDays = 1009
    mmBudgetPrintLeadDays = 1010
    mmBudgetDefaultType = 1011
    mmBudgetMinPercentPay = 1012
    mmBudgetMinInterval = 1013
    mmBudgetMaxMonths = 1014
    mmBudgetLetterInd = 1015
    mmBudgetMinPayment = 1016
    mmBudgetLetterDefunct = 1017
    mmBudgetLetterMissed = 1018
    mmBudgetLetterUnderpay = 1019
    mmBudgetDaysTillDefunct = 1020
    mmBudgetDaysTillTerm = 1021
    ''' <summary>
    ''' 1022 closes the run that starts at 1001. Within 1001 to 1022, 1005 is the only number
    ''' without a member.
    ''' </summary>
    mmBudgetDunningMsgLib = 1022
    ''' <summary>
    ''' 1307 lies outside the 1001 to 1022 run around it and equals mmImageID further down. The two
    ''' names compare equal. ToString or [Enum].GetName on either returns one of the two names, and
    ''' .NET does not define which, so code that stores or matches the name text of this key can
    ''' read back the other spelling.
    ''' </summary>
    mmImageFileName = 1307

    ''' <summary>
    ''' This has the same value as the next member. A Select Case that lists the two names in
    ''' separate Case branches enters only the first branch, because both branches test 1101.
    ''' </summary>
    mmRequireReferInd = 1101
    ''' <summary>
    ''' [Enum].GetValues returns one entry per member. A loop over it therefore meets 1101 twice,
    ''' 1307 twice and 1620 three times. Filling a Dictionary keyed on the value with Add throws
    ''' ArgumentException on the second copy, so such a map needs the indexer or a ContainsKey
    ''' check.
    ''' </summary>
    mmASRequireReferInd = 1101
    mmASDefaultReferFromRendering = 1102
    ''' <summary>
    ''' mmUDAppt1 and mmUDAppt2 sit at 1103 and 1104, while mmUDAppt3 to mmUDAppt8 continue at 1171
    ''' to 1176. No single offset turns N into the value of mmUDApptN: N = 2 gives 1104 and N = 3
    ''' gives 1171.
    ''' </summary>
    mmUDAppt1 = 1103
    mmUDAppt2 = 1104
    mmASBadDebtNotification = 1105
    mmASDetailsForward = 1106
    mmASDefaultIncrement = 1107
    mmASCheckApptConflicts = 1108
    mmASCheckCategoryConflicts = 1109
    mmASSearchAheadCategories = 1110
    mmASDefRemindFormID = 1111
    mmASPrintRemindDays = 1112
    mmASTrackCancelReason = 1113
    mmASTrackReschedReason = 1114
    mmASTrackRetainedAppt = 1115
    mmASPromptFutureAppts = 1116
    mmASPromptCancelAppts = 1117
    mmASNumCancelAppts = 1118
    mmASPromptCoManagedPats = 1119
    mmASPromptRecall = 1120
    mmASRequireRenderingInd = 1121
    mmASPromptWaitListInd = 1122
    mmASPromptDeferSchedAdmin = 1123
    mmASAllowCheckinFutureAppts = 1124
    mmASRequireSSN = 1125
    mmASRequireBirthDate = 1126
    mmASRequireDayPhone = 1127
    mmASRequireHomePhone = 1128
    mmASRequirePCP = 1129
    mmASAllowUnlinkedPatAppts = 1130
    ''' <summary>
    ''' For UD1 and UD2 the plain and Always flags alternate over 1131 to 1134. For UD3 to UD8, all
    ''' six plain flags come first at 1177 to 1182 and all six Always flags follow at 1183 to 1188.
    ''' So UD3 plain is 1177 and UD3 Always is 1183, six apart rather than one.
    ''' </summary>
    mmASRequireUD1NameInd = 1131
    mmASRequireUD1NameAlwaysInd = 1132
    mmASRequireUD2NameInd = 1133
    mmASRequireUD2NameAlwaysInd = 1134
    mmASPrintMultipleFeeTickets = 1135
    mmASLockApptSlot = 1136
    mmASReferring = 1137
    mmASSearchMultipleLocations = 1138
    mmASDemographic1Required = 1139
    mmASDemographic2Required = 1140
    mmASDemographic3Required = 1141
    mmASDemographic4Required = 1142
    mmASUDSHomelessStatusRequired = 1143
    mmASUDSMigrantWorkerStatusRequired = 1144
    mmASUDSLanguageBarrierRequired = 1145
    mmASUDSPrimaryMedicalCoverageRequired = 1146
    mmASSearchNearestLocation = 1147
    mmASRealTimeWaitlistProcessing = 1148
    mmASMinimumApptLeadTime = 1149
    mmASMedicalNecessityCheck = 1150
    mmASReqContactPrefLinkAppt = 1151
    mmASDisRtTimeInd = 1152
    ''' <summary>
    ''' mmASDefinedNRequiredInd equals 1152 + N for N from 1 to 10; for example,
    ''' mmASDefined7RequiredInd is 1159. The series continues with mmASDefined11RequiredInd at 3501,
    ''' so the formula stops holding after N = 10.
    ''' </summary>
    mmASDefined1RequiredInd = 1153
    mmASDefined2RequiredInd = 1154
    mmASDefined3RequiredInd = 1155
    mmASDefined4RequiredInd = 1156
    mmASDefined5RequiredInd = 1157
    mmASDefined6RequiredInd = 1158
    mmASDefined7RequiredInd = 1159
    mmASDefined8RequiredInd = 1160
    mmASDefined9RequiredInd = 1161
    mmASDefined10RequiredInd = 1162
    mmASAllowTimeIntervalOverridesInd = 1163
    mmASRequireGenderInd = 1164
    mmASUDSPublicHousingPriCareRequired = 1165
    mmASUDSSchoolBasedHlthCenterRequired = 1166
    mmASCheckFutureApptDays = 1167
    mmASAllowCheckinCancelAppts = 1168
    mmASDefRendFromPCPInd = 1169
    mmASAllowConflictOverrideLogin = 1170
    ''' <summary>
    ''' 1171 follows 1170 directly. These six members carry on the mmUDAppt names but not the 1103
    ''' and 1104 values of the first two.
    ''' </summary>
    mmUDAppt3 = 1171
    mmUDAppt4 = 1172
    mmUDAppt5 = 1173
    mmUDAppt6 = 1174
    mmUDAppt7 = 1175
    mmUDAppt8 = 1176
    mmASRequireUD3NameInd = 1177
    mmASRequireUD4NameInd = 1178
    mmASRequireUD5NameInd = 1179
    mmASRequireUD6NameInd = 1180
    mmASRequireUD7NameInd = 1181
    mmASRequireUD8NameInd = 1182
    mmASRequireUD3NameAlwaysInd = 1183
    mmASRequireUD4NameAlwaysInd = 1184
    mmASRequireUD5NameAlwaysInd = 1185
    mmASRequireUD6NameAlwaysInd = 1186
    mmASRequireUD7NameAlwaysInd = 1187
    mmASRequireUD8NameAlwaysInd = 1188
    mmASUDSRaceRequired = 1189
    mmASUDSEthnicityRequired = 1190
    mmASUDSTribalAffiliationRequired = 1191
    mmASUDSBloodQuantumRequired = 1192
    mmASUDSVeteranStatusRequired = 1193
    mmASCommunityCodeRequired = 1194
    mmASUDSIHSEligibilityStatusRequired = 1195
    mmASUDSTribalClassificationRequired = 1196
    mmASUDSDecendancyRequired = 1197
    mmASUDSFamilyInformationRequired = 1198
    mmASRequirePDP = 1199
    ''' <summary>
    ''' 1200 closes the run that began at 1101. The next member in source order is 3501, and 1201
    ''' only appears after 3526, under mmPracticeID.
    ''' </summary>
    mmASActiveRecallDays = 1200


    '2019 Changes
    mmASDefined11RequiredInd = 3501
    ''' <summary>
    ''' 3501 to 3526 lie in the 3000s but above the block that begins at mmASUpdateMinutes = 3001
    ''' and ends at 3039. A range test such as value &gt;= 3001 AndAlso value &lt;= 3039 does not
    ''' include these members.
    ''' </summary>
    mmASDefined12RequiredInd = 3502
    mmASDefined13RequiredInd = 3503
    mmASDefined14RequiredInd = 3504

    mmAlertsEncInd = 3505
    mmAlertsEncCount = 3506
    mmAlertsUnitInd = 3507
    mmAlertsUnitCount = 3508
    mmAlertsMaxAmtInd = 3509
    mmAlertsMaxAmtCount = 3510
    ''' <summary>
    ''' After 3511 the next member is 3513, and no member holds 3512. A loop from 3501 to 3526 that
    ''' casts each number to the enum must skip 3512 or test it with [Enum].IsDefined.
    ''' </summary>
    mmASShowClinicalGuidelinesInd = 3511
    mmASRequireCellPhone = 3513
    mmASRequireAltPhone = 3514
    mmASRequireEmailAddress = 3515
    mmASUDSGenderIdentityRequired = 3516
    mmASUDSSexualOrientationRequired = 3517
    mmASUDSPreferredPronounRequired = 3518
    ''' <summary>
    ''' 3519 ends this group. The next group carries on from 3520 with no gap.
    ''' </summary>
    mmASCurrentGenderRequired = 3519

    '3.5 Enhancement - Prompt for Unused Appointments
    mmASPromptNoShowAppts = 3520
    mmASNumNoShowAppts = 3521
    mmASNoShowWithinMonths = 3522
    mmASNumNoShowWithinMonths = 3523
    mmASCancelWithinMonths = 3524
    mmASNumCancelWithinMonths = 3525
    ''' <summary>
    ''' 3526 is the highest value of this run. The next declared member drops back to 1201.
    ''' </summary>
    mmASEnableGrpSchdInd = 3526


    '
    '******end 4.5 Enhancement*****************************
    '
    mmPracticeID = 1201
    ''' <summary>
    ''' 1201 to 1210 fill the numbers between the 1200 that ends the scheduling run and the 1301
    ''' that starts the next one, with no gap.
    ''' </summary>
    mmPracticeName = 1202
    mmPracticeAddress1 = 1203
    mmPracticeAddress2 = 1204
    mmPracticeCity = 1205
    mmPracticeState = 1206
    mmPracticeZip = 1207
    mmPracticePhone = 1208
    mmPracticeCountryKey = 1209
    mmPracticeAssociationID = 1210

    ''' <summary>
    ''' 1301 opens a run that reaches 1381. Inside it, 1307 appears twice: as mmImageID below and as
    ''' mmImageFileName in the first block.
    ''' </summary>
    mmStmtBreakType = 1301
    mmStmtMinAmtInd = 1302
    mmStmtMinAmt = 1303
    mmStmtPatOnlyInd = 1304
    mmStmtUpdateDatesInd = 1305
    mmImageHeaderPos = 1306
    ''' <summary>
    ''' This has the same value as mmImageFileName. Comparisons between the two are True, and which
    ''' name ToString returns for 1307 is not fixed.
    ''' </summary>
    mmImageID = 1307
    mmStmtAgingType = 1308
    mmInvMinAmtInd = 1309
    mmInvMinAmt = 1310
    mmInvBillStatus = 1311
    mmInvUpdateDatesInd = 1312
    mmPrintCreditCardInd = 1313
    mmStmtExceptionInd = 1314
    mmStmtCreditBalInd = 1315
    mmStmtSortOrder = 1316
    mmFeeTicketUdf1 = 1317
    mmFeeTicketUdf2 = 1318
    ''' <summary>
    ''' 1349 and 1350 are declared here, between 1318 and 1319. Sorted by value, mmFeeTicketUdf3
    ''' comes right after mmStmtDaysBetweenNew (1348), and mmFeeTicketUDF3Name comes right before
    ''' mmFeeTicketUseEventImg (1351).
    ''' </summary>
    mmFeeTicketUdf3 = 1349
    mmFeeTicketUDF3Name = 1350
    ''' <summary>
    ''' Numbering resumes at 1319 after the two members placed out of order above.
    ''' </summary>
    mmInsForceStmtInd = 1319
    ''' <summary>
    ''' The offset members come in Top then Left pairs. Pair N has Top at 1318 + 2N and Left at 1319
    ''' + 2N, so pair 1 is 1320 and 1321 and pair 3 is 1324 and 1325.
    ''' </summary>
    mmStmtOffset1Top = 1320
    mmStmtOffset1Left = 1321
    mmStmtOffset2Top = 1322
    mmStmtOffset2Left = 1323
    mmStmtOffset3Top = 1324
    mmStmtOffset3Left = 1325
    mmPrintCreditCards = 1326
    mmStmtType = 1327
    mmStmtGridLineInd = 1328
    mmFeeTicketDiagsInd = 1329
    mmStmtLateFeePercInd = 1330
    mmStmtLateFeePercVal = 1331
    mmStmtShowVisitInd = 1332

    ''' <summary>
    ''' 1333 follows 1332 directly. The blank line above does not mark a numeric break.
    ''' </summary>
    mmStmtExcludeLastPaymentInd = 1333
    mmEDIAddrUpdate = 1334
    mmStmtShowPracticePhoneInd = 1335
    mmStmtExcludeZeroBalVisitInd = 1336
    mmCheckPayInd = 1337
    mmAddressFromInd = 1338
    mmRemitToInd = 1339
    mmDemandLetterInd = 1340
    mmShowAmountInd = 1341
    mmAddInd = 1342
    mmReturnAddInd = 1343
    mmInvSortOrder = 1344
    mmStmtExcludeVoidChargeInd = 1345
    mmInvGridlineInd = 1346
    mmStmtDaysBetweenExisting = 1347
    mmStmtDaysBetweenNew = 1348
    mmFeeTicketUseEventImg = 1351
    mmFeeTicketShowSameDayEvents = 1352
    mmStmtRemitPhoneInd = 1353
    mmStmtPrefixPracInd = 1354
    mmFeeTicketHideSSN = 1355
    mmFeeTicketHideFooter = 1356
    mmStmtOutsourceInd = 1357
    mmStmtForceDateInd = 1358
    mmStmtCountMinDollar = 1359
    mmStmtCountMinPercent = 1360
    mmFeeTicketAppointment = 1361
    mmFeeTicketEncounter = 1362
    mmStmtOrderByNameInd = 1363
    mmStmtEDIUploadInd = 1364
    mmStmtEDIAcctID = 1365
    mmStmtEDIUsername = 1366
    mmStmtEDIPracticeID = 1367
    mmStmtEDIPassword = 1368
    mmStmtShowFullNameInd = 1369
    mmFeeTicketLastEncDiags = 1370


    'start EPM-4.10
    mmStmtMaxAmt = 1371
    'end EPM-4.10
    mmStmtSuppressSSNInd = 1372
    ''' <summary>
    ''' 1372 to 1381 continue the 1300 run in steps of one. 1381 is the highest value below 1401.
    ''' </summary>
    mmIsHeaderOnFirstPageOnly = 1373
    mmIsFooterOnLastPageOnly = 1374

    mmStmtDunningAgingType = 1375

    mmDisableBarCodeInd = 1376

    mmStmtFontSize = 1377

    mmStmtIncludeBadDebt = 1378
    mmStmtIncludeLineItems = 1379

    mmAPCStmtEDIUploadInd = 1380
    mmEDIAppointmentReminders = 1381


    ''' <summary>
    ''' 1401 to 1492 form one unbroken run of values, but several name series are split across it,
    ''' as the notes below show.
    ''' </summary>
    mmUDVisit1 = 1401
    mmUDVisit2 = 1402
    mmUDVisit3 = 1403
    mmUDVisit4 = 1404
    mmUDClinical1 = 1405
    mmUDClinical2 = 1406
    mmUDClinical3 = 1407
    mmUDClinical4 = 1408
    ''' <summary>
    ''' mmUDChart1 to mmUDChart4 are 1409 to 1412, while mmUDChart5 to mmUDChart8 are 1485 to 1488.
    ''' mmUDChartN is 1408 + N for N up to 4 and 1480 + N from 5 on; for example, mmUDChart5 = 1485.
    ''' </summary>
    mmUDChart1 = 1409
    mmUDChart2 = 1410
    mmUDChart3 = 1411
    mmUDChart4 = 1412
    mmUDPayer1 = 1413
    ''' <summary>
    ''' mmVSVisitN equals 1413 + N for N from 1 to 12, so mmVSVisit12 = 1425. The series is then
    ''' interrupted by mmChargePhysCaption and four NameReqd members at 1426 to 1430. From
    ''' mmVSVisit13 on, the value is 1418 + N: mmVSVisit13 = 1431 and mmVSVisit50 = 1468.
    ''' </summary>
    mmVSVisit1 = 1414
    mmVSVisit2 = 1415
    mmVSVisit3 = 1416
    mmVSVisit4 = 1417
    mmVSVisit5 = 1418
    mmVSVisit6 = 1419
    mmVSVisit7 = 1420
    mmVSVisit8 = 1421
    mmVSVisit9 = 1422
    mmVSVisit10 = 1423
    mmVSVisit11 = 1424
    mmVSVisit12 = 1425
    mmChargePhysCaption = 1426
    ''' <summary>
    ''' mmUDNNameReqd is 1426 + N for N from 1 to 4, giving 1427 to 1430. For N from 5 to 8 it is
    ''' 1484 + N, giving 1489 to 1492.
    ''' </summary>
    mmUD1NameReqd = 1427
    mmUD2NameReqd = 1428
    mmUD3NameReqd = 1429
    mmUD4NameReqd = 1430

    mmVSVisit13 = 1431
    mmVSVisit14 = 1432
    mmVSVisit15 = 1433
    mmVSVisit16 = 1434
    mmVSVisit17 = 1435
    mmVSVisit18 = 1436
    mmVSVisit19 = 1437
    mmVSVisit20 = 1438
    mmVSVisit21 = 1439
    mmVSVisit22 = 1440
    mmVSVisit23 = 1441
    mmVSVisit24 = 1442
    mmVSVisit25 = 1443
    mmVSVisit26 = 1444
    mmVSVisit27 = 1445
    mmVSVisit28 = 1446
    mmVSVisit29 = 1447
    mmVSVisit30 = 1448
    mmVSVisit31 = 1449
    mmVSVisit32 = 1450
    mmVSVisit33 = 1451
    mmVSVisit34 = 1452
    mmVSVisit35 = 1453
    mmVSVisit36 = 1454
    mmVSVisit37 = 1455
    mmVSVisit38 = 1456
    mmVSVisit39 = 1457
    mmVSVisit40 = 1458
    mmVSVisit41 = 1459
    mmVSVisit42 = 1460
    mmVSVisit43 = 1461
    mmVSVisit44 = 1462
    mmVSVisit45 = 1463
    mmVSVisit46 = 1464
    mmVSVisit47 = 1465
    mmVSVisit48 = 1466
    mmVSVisit49 = 1467
    mmVSVisit50 = 1468
    ''' <summary>
    ''' 1469 to 1472 sit between mmVSVisit50 and mmPatProv1, so 1468 is the last mmVSVisit value.
    ''' </summary>
    mmBillingCollectionUD1 = 1469
    mmBillingCollectionUD2 = 1470
    mmBillingCollectionUD3 = 1471
    mmBillingCollectionUD4 = 1472

    ''' <summary>
    ''' mmPatProvN equals 1472 + N for N from 1 to 12, so mmPatProv12 = 1484, and this series has no
    ''' break.
    ''' </summary>
    mmPatProv1 = 1473
    mmPatProv2 = 1474
    mmPatProv3 = 1475
    mmPatProv4 = 1476
    mmPatProv5 = 1477
    mmPatProv6 = 1478
    mmPatProv7 = 1479
    mmPatProv8 = 1480
    mmPatProv9 = 1481
    mmPatProv10 = 1482
    mmPatProv11 = 1483
    mmPatProv12 = 1484

    mmUDChart5 = 1485
    mmUDChart6 = 1486
    mmUDChart7 = 1487
    mmUDChart8 = 1488

    mmUD5NameReqd = 1489
    mmUD6NameReqd = 1490
    mmUD7NameReqd = 1491
    mmUD8NameReqd = 1492


    ''' <summary>
    ''' 1501 to 1526 run with no gaps. The two members declared after the comment pair below
    ''' continue at 1525 and 1526.
    ''' </summary>
    mmAlertsPAccountInd = 1501
    mmAlertsPChartInd = 1502
    mmAlertsPVisitInd = 1503
    mmAlertsPSysExpiredInd = 1504
    mmAlertsPSysCoManInd = 1505
    mmAlertsAAccountInd = 1506
    mmAlertsARespChartInd = 1507
    mmAlertsARespVisitInd = 1508
    mmAlertsASysBadDebtInd = 1509
    mmAlertsMCSchedulingInd = 1510
    mmAlertsMCChargeEntryInd = 1511
    mmAlertsShowContinuousInd = 1512
    mmAlertsPTaskInd = 1513
    mmAlertsATaskInd = 1514
    mmAlertsPSysRefSchedulingSystem = 1515
    mmAlertsPSysPendingCharges = 1516
    mmAlertsAUnappPmts = 1517
    mmAlertsVUnappPmts = 1518
    mmAlertsPayerCheckin = 1519
    mmAlertsPayerCheckout = 1520
    mmAlertsOutsource = 1521
    mmAlertsPApptInd = 1522
    mmAlertsPatientBalanceInd = 1523
    mmAlertsOpenCases = 1524

    'Start GCS Prompts for Past/Expired appointments
    mmAlertsPNDays = 1525
    'End GCS Prompts for Past/Expired appointments

    mmAlertsPNIssuedInd = 1526


    ''' <summary>
    ''' 1601 to 1661 run with no gaps. The three names at 1620 take up a single number in that run.
    ''' </summary>
    mmDefaultPayAcct = 1601
    mmDefaultAdjAcct = 1602
    mmDefVis2AcctDebit = 1603
    mmDefVis2AcctCredit = 1604
    mmDefAppVisitCreditTran = 1605
    mmDefAppVisitDebitTran = 1606
    mmDefAppAcctCreditTran = 1607
    mmDefAppAcctDebitTran = 1608
    mmDefPayTran = 1609
    mmDefAdjTran = 1610
    mmDefPayAcct = 1611
    mmDefAdjAcct = 1612
    mmDefPatType = 1613
    mmItemBillMsg = 1614
    mmItemBillInfo = 1615
    mmDefGuarSelfInd = 1616
    mmDefAssignBenefits = 1617
    mmDefReleaseOfInfo = 1618
    mmDefAreaCode = 1619
    ''' <summary>
    ''' mmDefReqMrNbr, MR_MNE and MedicalNumberCounter all equal 1620. A setting stored under any
    ''' one of them is therefore found under the others. A Select Case that lists more than one of
    ''' them in separate branches reaches only the first matching branch.
    ''' </summary>
    mmDefReqMrNbr = 1620
    ''' <summary>
    ''' The medical record number setting (def_req_mr_nbr) under the names 021's counter code uses.
    ''' </summary>
    MR_MNE = 1620
    ''' <summary>
    ''' This is the third name for 1620. The next member returns to the run at 1621, so the aliases
    ''' do not use up a number of their own.
    ''' </summary>
    MedicalNumberCounter = 1620
    mmDefVoidChargeTran = 1621
    mmStmtDefBodyMsg = 1622
    mmChargeTransFormVer = 1623
    mmVisitDefDetailsInd = 1624
    mmVisitDefInsInd = 1625
    mmVisitDefDiagsInd = 1626
    mmDefaultSpread = 1627
    mmStmtDefaultMsg = 1628
    mmDefPracStartTime = 1629
    mmDefPracEndTime = 1630
    mmVisitDefPromptRenderingInd = 1631
    mmDefCitySearchInd = 1632
    mmVisitDefPromptReferringInd = 1633
    mmDefaultSpreadThirdParty = 1634
    mmPatTypeReqInd = 1635
    mmDefBillableInd = 1636
    mmDefClinicalInd = 1637
    mmDefOpticalInd = 1638
    mmDefShowAllLnItmsOnPmtEntryInd = 1639
    mmUtilizeCreditAsPayInd = 1640
    mmDefExcludeExpiredPatients = 1641
    mmDefPatPayTran = 1642
    ''' <summary>
    ''' mmDefVisaTran to mmDefDiscoverTran (1643 to 1646) and the same names with mmBDDef (1654 to
    ''' 1657) are 11 apart; for example, 1643 and 1654. mmDefEDebitTran at 1647 has no mmBDDef name,
    ''' so mmDefECheckTran (1648) and mmBDDefECheckTran (1658) are only 10 apart.
    ''' </summary>
    mmDefVisaTran = 1643
    mmDefMstrCrdTran = 1644
    mmDefAmerExpTran = 1645
    mmDefDiscoverTran = 1646
    mmDefEDebitTran = 1647
    mmDefECheckTran = 1648
    mmDefNxMdPayTran = 1649
    mmDefOptikPayTran = 1650
    mmDefContractAmtInd = 1651
    mmDefTransactionNotesInd = 1652
    mmItemBillBottom = 1653
    mmBDDefVisaTran = 1654
    mmBDDefMstrCrdTran = 1655
    mmBDDefAmerExpTran = 1656
    mmBDDefDiscoverTran = 1657
    mmBDDefECheckTran = 1658
    mmDefContractAllowedAmt = 1659
    mmDefPreServicePaymentCode = 1660
    mmDefPreServiceBadPaymentCode = 1661


    ''' <summary>
    ''' 1701 to 1799 run in steps of one with no gap, even though blank lines and comment pairs
    ''' break up the list on screen.
    ''' </summary>
    mmUsePracAddr = 1701
    mmPrintLeadDays = 1702
    mmBadDebtCredit = 1703
    mmBadDebtDebit = 1704
    mmTextHeaderPos = 1705
    mmDiagnosisCodeLibID = 1706
    mmGraceDays = 1707
    mmAutoCloseInd = 1708
    mmAssignOfBenefits = 1709
    mmCurrentClosingDate = 1710
    mmSimCarryoverInd = 1711
    mmBatchGroup = 1712
    mmClaimPrintLib = 1713
    mmEncRequireSuperInd = 1714
    mmItemBillModInd = 1715
    mmEventSimEffDate = 1716
    mmVisitAdmittingInd = 1717
    mmVisitConsult1Ind = 1718
    mmVisitConsult2Ind = 1719
    mmSimViewComponentInd = 1720
    mmSSDupChk = 1721
    mmLbsDupChk = 1722
    mmAutoAsgnRespInd = 1723
    mmAutoItemBillInd = 1724
    mmLogoutMinutes = 1725
    mmAllowFutureChgInd = 1726
    mmReportTextWrapping = 1727
    mmExportDelimChar = 1728
    mmExportTextQualChar = 1729
    mmDefaultSIMLibrary = 1730
    mmBillHoldInd = 1731
    mmBillHoldDays = 1732
    ''' <summary>
    ''' mmUBTypeOfBillPosN equals 1732 + N for N from 1 to 3.
    ''' </summary>
    mmUBTypeOfBillPos1 = 1733
    mmUBTypeOfBillPos2 = 1734
    mmUBTypeOfBillPos3 = 1735
    mmLockDown = 1736
    mmItemBillMode = 1737
    mmMrktPlanReqd = 1738
    mmVisitRequireReferInd = 1739
    mmVisitRequireRenderingInd = 1740

    mmSuperBillImageID = 1741
    mmChargeEntryMidLevelInd = 1742
    mmChargeEntryMidLevelSourceInd = 1743
    mmChargeEntryReferringProviderInd = 1744
    mmDunningMsgMstr = 1745
    mmVisitSupervisorInd = 1746

    mmSSNAllowAlpaNumericInd = 1747

    mmChargePrimaryDiagInd = 1748

    mmPractLevelInsContract = 1749

    mmEligRefInd = 1750
    mmDefReferringInd = 1751

    mmExternalMPIInd = 1752

    mmDefaultPatientReasonCodeLib = 1753
    mmDefaultPayerReasonCodeLib = 1754

    'start EPP-4.5
    mmChgFlagForRebillInd = 1755

    'end EPP-4.5

    mmVisitRequireFacilityAlways = 1756

    mmMinOverrideClosingDate = 1757

    mmMultiplyQuantity = 1758

    mmDefaultPatSIMExc = 1759
    mmChargeEntryBatchInfoInd = 1760

    mmSupZeroItemBill = 1761
    mmAFZeroBalTransEntry = 1762
    mmUBAdmissionSource = 1763
    mmVisitRequireFacilityID = 1764

    mmDisplayPatientStatus = 1765
    mmCustomStatusbarText = 1766
    mmInProgressInd = 1767

    mmChgVoidWithTrans = 1768
    mmSuppZeroClaimInd = 1769
    mmReqPatientStatus = 1770
    mmReasonCodesOnTheFly = 1771

    mmReasonCodeWriteOffPatientAdj = 1772
    mmReasonCodeWriteOffPayerAdj = 1773
    mmClaimEditLib = 1774
    mmChartRequireSSN = 1775
    mmChartRequireBirthDate = 1776
    mmChartRequireDayPhone = 1777
    mmChartRequireHomePhone = 1778
    mmChartRequirePCP = 1779

    mmExcludeSSN = 1780
    mmMedicalNecessityState = 1781

    mmVisitPayerCopayInd = 1782
    mmMinimizeSeconds = 1783
    mmPromptPWDRestore = 1784
    mmDentalOn = 1785
    mmEncFreeTextReferInd = 1786
    mmChgFreeTextReferInd = 1787
    mmMammoLogicOn = 1788
    mmMultiSurfacesOn = 1789


    mmFQHCBillingInd = 1790
    mmReportBillSelfPay = 1791

    mmAllowBulkRebill = 1792


    mmGenOutsource = 1793

    ''' <summary>
    ''' mmChartDemographicNRequired occupies 1794 to 1797. The members with the same name endings in
    ''' the scheduling run, mmASDemographic1Required to mmASDemographic4Required, are 1139 to 1142,
    ''' which is 655 lower.
    ''' </summary>
    mmChartDemographic1Required = 1794
    mmChartDemographic2Required = 1795
    mmChartDemographic3Required = 1796
    mmChartDemographic4Required = 1797

    mmEMRDetailOverride = 1798
    mmPersonLookupSearchBy = 1799

    '*******Tasks
    mmTasksRequireSubject = 1801
    ''' <summary>
    ''' 1801 to 1819 run with no gap. No member holds 1800, which lies between
    ''' mmPersonLookupSearchBy (1799) and mmTasksRequireSubject (1801).
    ''' </summary>
    mmTasksRequireDetails = 1802
    mmTasksRequireStatus = 1803
    mmTasksRequirePriority = 1804
    mmTasksRequireAssigned = 1805
    mmTasksRequireCompDate = 1806
    mmTasksRequireCompReason = 1807
    mmTasksRequireCompBy = 1808
    mmTasksDefaultCompBy = 1809
    mmTasksDefaultCompDate = 1810
    mmTasksRequireStartDate = 1811
    mmTasksNoPastCompDate = 1812
    mmTasksNoModCompDate = 1813
    mmTasksNoModCompUser = 1814
    mmTasksSkipClaimEdits = 1815
    mmTasksRequireFollowDt = 1816
    mmTasksRequireExpirationDt = 1817
    mmTasksRequireSubGrp1 = 1818
    mmTasksRequireSubGrp2 = 1819


    'start EPP-4.5
    mmChartUDSHomelessStatusRequired = 1901
    mmChartUDSMigrantWorkerStatusRequired = 1902
    mmChartUDSLanguageBarrierRequired = 1903
    mmChartUDSPrimaryMedicalCoverageRequired = 1904
    'end EPP-4.5

    '*******Claims
    mmClaimsPurchSvcInd = 1905
    mmClaimsNeverBundleInd = 1906
    mmClaimsDisableDiagBreakInd = 1907

    ''' <summary>
    ''' After 1909 the next value is 1911, and after 1913 it is 1915. No member holds 1910 or 1914.
    ''' </summary>
    mmGeneralDispContactPref = 1908
    mmGeneralReqContactPref = 1909

    'start EMP-4.5
    mmLockdownReferring = 1911
    mmAcctSourceBadDebtInd = 1912
    mmPatPayBadDebtInd = 1913

    mmPatPayDescInd = 1915
    mmSlidingFeeInsInd = 1916
    mmSlidingFeeZeroBalInd = 1917

    ''' <summary>
    ''' mmChartDefinedNRequiredInd equals 1917 + N for N from 1 to 10. Numbers 11 to 14 of this
    ''' series sit at 2118 to 2121, which is 2107 + N.
    ''' </summary>
    mmChartDefined1RequiredInd = 1918
    mmChartDefined2RequiredInd = 1919
    mmChartDefined3RequiredInd = 1920
    mmChartDefined4RequiredInd = 1921
    mmChartDefined5RequiredInd = 1922
    mmChartDefined6RequiredInd = 1923
    mmChartDefined7RequiredInd = 1924
    mmChartDefined8RequiredInd = 1925
    mmChartDefined9RequiredInd = 1926
    mmChartDefined10RequiredInd = 1927

    mmClaimsMaxDiagsCode = 1928

    mmChargeRiskAdjDiagInd = 1929
    mmCaseMgmtEnabled = 1930
    mmCMAllowPayerEdit = 1931
    mmAdvisorARDays = 1932

    mmExludeSSNAllInd = 1933

    mmDefaultDocuScanAgent = 1934

    mmReportFirstQtr = 1935
    mmItemBillSuppressVoidedChargeInd = 1936
    mmItemBillSuppressTransActivityInd = 1937
    mmExternalNoShowAppts = 1938

    mmUseEPMForEMRSchedSourceInd = 1939
    mmCopyApptDetailToEncInd = 1940
    mmOverwriteEPMNarrativeInd = 1941
    mmFreeTextReasonCodesInd = 1942
    mmUseOverrideCloseDateAutoAdjInd = 1943

    mmPatPayBudgetInd = 1944

    mmChartRequireSex = 1945
    mmChargeEntryDefPrevPOS = 1946

    mmChargeMaxExtAmtInd = 1947
    mmChargeMaxExtAmt = 1948

    mmBalAdj = 1949

    'start EPM-4.5
    mmSlidingFeeVerifyOverrideInd = 1950
    'end EPM-4.5

    mmUseSettledUpStatusInd = 1951
    mmRelatRequireDOBInd = 1952
    mmRelatRequireSexInd = 1953
    'end EPM-4.5

    'Start EPM-4.5
    mmDispL4SSNOnPLInd = 1954
    mmCheckDupePayerInd = 1955
    mmChartUDSPublicHousingPriCareRequired = 1956
    mmChartUDSSchoolBasedHlthCenterRequired = 1957
    'End EPM-4.5

    'start EPM-4.10
    mmETVisa = 1958
    ''' <summary>
    ''' mmETVisa to mmETCheck (1958 to 1963) list the same card order as mmDefVisaTran to
    ''' mmDefECheckTran (1643 to 1648), 315 higher.
    ''' </summary>
    mmETMasterCard = 1959
    mmETAmExpress = 1960
    mmETDiscover = 1961
    mmETDebit = 1962
    mmETCheck = 1963
    mmETSaveHist = 1964
    mmETMerchantID = 1965
    mmETRegKeyID = 1966
    'end EPM-4.10

    'start EPM-4.10
    mmChargeDerivePOSEncFacility = 1967
    'end EPM-4.10

    'start EPM-4.10
    mmExternalID = 1968
    mmEMPIUrl = 1969
    mmOverrideEntEMPIInd = 1970
    mmRemoveChargeDiagInd = 1971
    mmChgAllowAADJAmtOvrInd = 1972
    mmCaseDefRefFrmAppt = 1973
    mmCaseDefPatType = 1974
    mmExportStockID = 1975
    'end EPM-4.10

    'start EPM-4.10
    mmBatchGroupings = 1976
    'end EPM-4.10

    'start EPM-4.10
    mmChartUDSRaceRequired = 1977
    ''' <summary>
    ''' These members follow the same name order as mmASUDSRaceRequired to mmASCommunityCodeRequired
    ''' (1189 to 1194), 788 higher. For example, mmChartUDSRaceRequired is 1977 and
    ''' mmASUDSRaceRequired is 1189.
    ''' </summary>
    mmChartUDSEthnicityRequired = 1978
    mmChartUDSTribalAffiliationRequired = 1979
    mmChartUDSBloodQuantumRequired = 1980
    mmChartUDSVeteranStatusRequired = 1981
    mmChartCommunityCodeRequired = 1982
    'end EPM-4.10

    'start EPM-4.10
    mmEnableTaskAutoFlow = 1983
    mmReportPracticeTitleDefault = 1984
    'end EPM-4.10

    mmBehavioralHealthBillingDefaultLibraryID = 1985

    'start EPM-4.10
    mmNonCoordinatedSIMLibraryID = 1986
    'end EPM-4.10

    'start EPM-4.10
    mmDeleteRefiledPAQEntry = 1987
    'end EPM-4.10

    'start EPM-4.10
    mmRelatRequireAddress = 1988
    mmRelatRequireCity = 1989
    mmRelatRequireState = 1990
    mmRelatRequireZip = 1991
    'end EPM-4.10

    mmShowSameDayEncsInd = 1992

    mmCOBBalanceWarningInd = 1993

    'start EPM-4.10
    mmDisaplyPOP = 1994


    mmETPartialCredit = 1995
    'end EPM-4.10

    mmPatProcActLockedEncInd = 1996

    mmBillEncDiagsInd = 1997

    mmForceExistPayerInd = 1998

    mmChartHeadofHouseholdInd = 1999

    ''' <summary>
    ''' From 1905 up to 2225, only 1910 and 1914 have no member. Blank lines and comments mark no
    ''' break in the numbers.
    ''' </summary>
    mmDiscSourceBalInd = 2000

    mmDefNoteEditor = 2001

    mmSessionSettingInd = 2002

    mmToolbarCaptionsInd = 2003
    mmVisitDisplayType = 2004

    mmToolbarToolTipsInd = 2005

    mmToolbarBackground = 2006


    mmAlertsUMShowContinuousInd = 2007

    '>>> Start EPM-4.10
    mmFeeTicketPreviewInd = 2008
    mmFeeTicketOptionsInd = 2009
    '<<< End EPM-4.10

    mmApptLookupLimit = 2010

    ''' <summary>
    ''' The LookupLimit members are not contiguous. They run from 2010 to 2017, then 2019, 2031 and
    ''' 2034. A loop over 2010 to 2017 therefore misses three of them and passes over
    ''' mmMapiLookupInd at 2018.
    ''' </summary>
    mmAcctLookupLimit = 2011

    mmClmLookupLimit = 2012

    mmEligLookupLimit = 2013

    mmPyrLookupLimit = 2014

    mmPeopLookupLimit = 2015

    mmVisLookupLimit = 2016

    mmLetLookupLimit = 2017

    mmMapiLookupInd = 2018

    mmWorklogLookupLimit = 2019

    mmAdvisorLogonInd = 2020

    mmAdvisorChangePracticeInd = 2021
    mmTaskForecolor = 2022
    mmTasksSortCol = 2023
    mmTasksSortOrder = 2024

    mmMailDefaultOutlookInd = 2025

    mmICSQuickIndexID = 2026

    mmICSUseBarcode = 2027

    mmICSPreviewImage = 2028

    mmTasksRefeshWorklogInd = 2029

    mmFormsV2PrefGrp = 2030

    mmWaitLookupLimit = 2031


    mmShowMyBatches = 2032

    mmActiveBatchFirst = 2033

    mmBatchLookupLimit = 2034

    mmUseWindowsPrinterOnly = 2035

    mmICSCacheUDDataInd = 2036

    mmICSCachePatientDataInd = 2037

    mmICSSuspendAppSyncInd = 2038

    mmICSDefaultDocType = 2039

    mmICSDefaultTaskUser = 2040

    mmICSDefaultTaskGroup = 2041

    mmICSUseTodayForTaskInd = 2042

    mmICSDefaultFitTo = 2043

    mmICSAnnotationFont = 2044

    mmICSAnnotationColor = 2045

    mmICSAnnotationFontSize = 2046

    mmICSAnnotationToolbar1 = 2047

    mmICSAnnotationToolbar2 = 2048

    mmICSDisableSignatureWarningInd = 2049

    mmICSOpenImagesInNewViewerInd = 2050

    mmICSDefaultEMRTemplate = 2051

    mmICSDefaultToDoCategory = 2052

    mmICSAutoPostScanAndFileInd = 2053

    mmICSEOBRedactNormalInd = 2054

    mmICSExpandResultsInd = 2055

    mmICSPrintAnnotationsInd = 2056

    mmICSPrintNotesInd = 2057

    mmICSPrintWatermarkInd = 2058

    mmICSAutoPopulateProvider = 2059

    mmICSRetainDocTypeOnClear = 2060

    mmICSPrintPagesIndividually = 2061

    mmICSPrintPageNotesInd = 2062

    mmICSPrintWatermarkText = 2063

    mmICSSingleClickSignature = 2064

    mmSuspendEPMEMRSync = 2065

    mmICSDefaultRenderingProvider = 2066

    mmICSSinglePatientBarcoding = 2067

    mmICSPadMRNBarcode = 2068

    mmICSCacheDocumentTypes = 2069

    mmShowOnlyActiveRclPlans = 2070

    ''' <summary>
    ''' mmUserMerchantID and mmUserRegKeyID (2071, 2072) share name endings with mmETMerchantID and
    ''' mmETRegKeyID (1965, 1966). They are distinct values, so a key from one pair never equals a
    ''' key from the other.
    ''' </summary>
    mmUserMerchantID = 2071
    mmUserRegKeyID = 2072
    mmICSDisableAutoBatchSecure = 2073
    mmPatLookupCrsrStartAtMRN = 2074
    mmICSDisableAnnotationSave = 2075
    mmEnableBlankDetect = 2076
    mmBlankThreshhold = 2077

    mmPatLookupCrsrStart = 2078
    mmDisplayICSClaimImages = 2079
    mmSearchlistRefreshInd = 2080

    mmICSSingatureFont = 2081
    mmICSSignatureColor = 2082
    mmICSSignatureFontSize = 2083

    mmUserPhoneticSearchInd = 2084
    mmICSNewSearchOption = 2085

    ''' <summary>
    ''' mmUserETSwipeMID to mmUserETStoreID (2086 to 2089) and mmETSwipeMID to mmETStoreID (2126 to
    ''' 2129) list the same four name endings in the same order, 40 apart.
    ''' </summary>
    mmUserETSwipeMID = 2086
    mmUserETNonSwipeMID = 2087
    mmUserETTerminalID = 2088
    mmUserETStoreID = 2089

    mmShowCarveOutBatches = 2090

    mmICDCategoryInd = 2091
    mmICDCategory = 2092

    mmEnterpriseWorklogManagerInd = 2093
    mmDefaultPrefTasks = 2094

    mmACRptMainTitle = 2095
    mmACShowPracTitle = 2096
    mmACShowRptType = 2097
    mmACShowDateTime = 2098
    mmACShowTargetEncInfo = 2099

    mmShowInActiveRecallPlans = 2100

    ''' <summary>
    ''' 2101 to 2104 correspond by name order to mmASUDSIHSEligibilityStatusRequired to
    ''' mmASUDSFamilyInformationRequired at 1195 to 1198, which is 906 lower.
    ''' </summary>
    mmChartUDSIHSEligibilityRequired = 2101
    mmChartUDSTribalClassificationRequired = 2102
    mmChartUDSDecendancyRequired = 2103
    mmChartUDSFamilyInformationRequired = 2104

    mmSetEncTSToBillableDatetime = 2105

    mmAFConfirmInsurance = 2106
    'start EPM-4.10
    mmPracEMRManualChargeProcessing = 2107
    mmPracExtManualChargeProcessing = 2108
    mmChgEntryEncLimit = 2109
    mmRequireEncounterHomelessStatus = 2110
    mmSlideType = 2111
    mmReportLrgRptBypassInd = 2112
    mmReportLrgRptBypassFloor = 2113
    mmChartRequirePDP = 2114
    mmSlideNoSlideMinVal = 2115
    mmReposHideExpInsInd = 2116
    mmPayerDefBadDebtTranCd = 2117
    ''' <summary>
    ''' These continue mmChartDefined1RequiredInd to mmChartDefined10RequiredInd (1918 to 1927)
    ''' after a gap of 190. Their scheduling namesakes, such as mmASDefined11RequiredInd, start at
    ''' 3501.
    ''' </summary>
    mmChartDefined11RequiredInd = 2118
    mmChartDefined12RequiredInd = 2119
    mmChartDefined13RequiredInd = 2120
    mmChartDefined14RequiredInd = 2121
    mmChartEncRequireSexDOB = 2122
    mmUseERASettledUpStatusInd = 2123
    mmPhoneticSearchInd = 2124
    mmCCProcessInd = 2125
    mmETSwipeMID = 2126
    mmETNonSwipeMID = 2127
    mmETTerminalID = 2128
    mmETStoreID = 2129
    mmCCVendorID = 2130
    mmReportApplyRptTypeSec = 2131
    mmIcsSendAnnotationsWithImage = 2132
    mmDefaultToInProgressStatusInd = 2133
    mmAllowSuffixPrefixInd = 2134
    mmConvertInProgressInd = 2135
    mmEncounterInProgressInd = 2136
    mmEncBudgetPlanInProgressInd = 2137
    mmEncStatementsInProgressInd = 2138
    mmAdvPatientRespCodeInd = 2139
    mmRecRentalBilling = 2140
    mmAllowChargeEntryDiscountsInd = 2141
    mmEligRefSubmitSecTerInsInd = 2142
    mmAllowEHRTriggerOnLockInd = 2143
    mmDefaultNDCLibrary = 2144
    mmIncludePendAppr = 2145
    mmReportPrefLocationLimitPromptInd = 2146

    mmEligRefServiceCodeValues1 = 2147
    mmEligRefServiceCodeValues2 = 2148
    mmEligRefServiceCodeValues3 = 2149
    mmBirthMotherFullNameInd = 2150
    mmRedirectToReportServer = 2151
    mmRedirectToReportServerDays = 2152
    mmConcurrencyLibId = 2153
    mmDefaultConvertInProgressInd = 2154
    mmClaimModsLibId = 2155
    mmReqFinInfoLinkTab = 2156
    mmReqEligBnfInfoLinkTab = 2157
    mmEligibilityProfileLibId = 2158
    mmClaimStatusProfileLibId = 2159
    mmReqNumOfPmtToBalanceSubBatch = 2160
    mmDisplayPatNotificPref = 2161
    mmDefaultPatNotificPref = 2162
    mmChartReqAltphone = 2163
    mmChartReqCellphone = 2164
    mmChartReqEmail = 2165
    mmChartReqSecHmphone = 2166
    mmchgAddtlProviderInd = 2167
    mmPreventBadDebt = 2168
    mmCOBAllowedAmtInd = 2169
    mmCOBBilledAmtInd = 2170
    mmSingleBaseUnitAnesChargePerEncInd = 2171
    mmUseCitrixRemoting = 2172
    mmStopRecallPlanInd = 2173
    mmEligSubmitUnattachedPayersInd = 2174
    mmImmRegPatientStatusInd = 2175
    mmConsolidatedClaimServicesLibId = 2176
    mmDefaultExldEncHistoryInd = 2177
    mmAdmitDischargeTime = 2178
    mmEligIntegratedUIInd = 2179
    mmDisplayAckNotesEncInd = 2180
    mmManualEOBInd = 2181
    mmInstaMedSSOPwd = 2182
    mmSaveCCTokenID = 2183
    mmTransExpMerchantID = 2184
    mmTransExpRegKeyID = 2185
    mmTransExpHostedKey = 2186
    '<--End EPM-4.15
    '<--Start EPM-4.20
    mmChartUDSGenderIdentityRequired = 2187
    ''' <summary>
    ''' 2187 to 2189 use the same three name endings in the same order as
    ''' mmASUDSGenderIdentityRequired to mmASUDSPreferredPronounRequired at 3516 to 3518, which is
    ''' 1329 higher.
    ''' </summary>
    mmChartUDSSexualOrientationRequired = 2188
    mmChartUDSPreferredPronounRequired = 2189
    mmNotificationContactSeq = 2190
    mmCalcOverrideChargeInd = 2191
    mmEligibilityAppointmentSchedulingInd = 2192
    mmHiddenMarketPlan = 2193
    mmDisplayVeteranIndicator = 2194
    mmDisplaySmokerIndicator = 2195

    '<--End EPM-4.20
    '<--Start EPM-4.25
    mmCCAutoPayInd = 2196
    mmERSIMProcessDate = 2197  '<--Start EPM-4.30
    mmIncludeSuffix = 2198
    mmEnhancedRptPagingInd = 2199

    mmMaxRecordsToDisplay = 2200
    '<--End EPM-4.25
    mmVisitOrderingInd = 2201

    mmDisplayChargeOrderingProvider = 2202
    ''' <summary>
    ''' 2203 shares its name ending with mmASCurrentGenderRequired at 3519.
    ''' </summary>
    mmChartCurrentGenderRequired = 2203

    mmDefBirthSexToCurrentGender = 2204
    '<--Start EPM-4.30
    mmERADupeChkInd = 2205
    '<--Start EPM-4.31
    mmPatPayUnappPostInd = 2206
    '<--Start EPM-4.35
    mmPatPayEncPostInd = 2207
    mmInstitutionalBillingLibraryId = 2208
    mmIFBP = 2209
    mmIfbpUser = 2210
    mmIfbpKioskLoc = 2211
    '<--Start EPM-4.40
    mmCCBHCBillingInd = 2212
    '<--End EPM-4.40

    mmHistoryDMCorrectionPay = 2213

    mmRequirePatNotificPref = 2214

    mmMakeNotificPracSpec = 2215

    mmEDILibraryId = 2216

    mmProgram = 2217

    mmAddressVerificationInd = 2218
    '<--End EPM-4.35
    '<--Start EPM-4.40
    mmSerViceItemLookup = 14001

    ''' <summary>
    ''' 2219 follows mmAddressVerificationInd (2218) directly. The 14001 declared two lines above
    ''' does not shift it, because this member has an explicit value. VB gives the previous value
    ''' plus one only to a member declared without one.
    ''' </summary>
    mmServicePackageLibrary = 2219

    mmDefaultEncToSysTime = 2220

    mmEPCPaymentPercentage = 2221

    mmCCOverrideDefTransCodeInd = 2222
    mmEnableNGCHind = 2223
    mmEnableWaystarind = 2224
    mmWaystarreplyurl = 2225

    ''' <summary>
    ''' 14002 and mmSerViceItemLookup at 14001 are the two highest values in the enum. Sorted by
    ''' value they come last, after mmTxtRollUpTax at 8009, even though they are declared in the
    ''' middle.
    ''' </summary>
    mmICSAutoLaunchImageBatch = 14002


    '<--End EPM-4.40
    mmWLMgrDisplayFinClass = 7001
    ''' <summary>
    ''' 7001 to 7091 run with no gap. The first thirteen, 7001 to 7013, are the mmWLMgrDisplay
    ''' members.
    ''' </summary>
    mmWLMgrDisplayApptDate = 7002
    mmWLMgrDisplayPayer = 7003
    mmWLMgrDisplayRendering = 7004
    mmWLMgrDisplayReferring = 7005
    mmWLMgrDisplayLocation = 7006
    mmWLMgrDisplayAcctBal = 7007
    mmWLMgrDisplayTotEncBal = 7008
    mmWLMgrDisplayInsBal = 7009
    mmWLMgrDisplayPatBal = 7010
    mmWLMgrDisplayCOB1Bal = 7011
    mmWLMgrDisplayCOB2Bal = 7012
    mmWLMgrDisplayCOB3Bal = 7013
    ''' <summary>
    ''' mmwklgNonRealTimeTaskValue at 7014 starts the mmwklg names and directly follows
    ''' mmWLMgrDisplayCOB3Bal at 7013.
    ''' </summary>
    mmwklgNonRealTimeTaskValue = 7014
    mmwklgNonRealTimeAcctAgingDays = 7015
    mmwklgNonRealTimeAgingDate = 7016
    mmwklgNonRealTimeGuarAgingDays = 7017
    mmwklgNonRealTimePatPay = 7018
    mmwklgNonRealTimePrintStmtAgingDays = 7019
    mmwklgNonRealTimeDocumentType = 7020
    mmwklgNonRealTimeEvent = 7021
    mmwklgNonRealTimePrivNoticeReason = 7022
    mmwklgNonRealTimePatStatus = 7023
    mmwklgNonRealTimePreSchedDays = 7024
    mmwklgNonRealTimeRejectCode = 7025
    mmwklgNonRealTimePartyPay = 7026
    mmwklgNonRealTimeCategoryCode = 7027
    mmwklgNonRealTimeStatusCode = 7028
    mmwklgNonRealTimeClaimsAgingDays = 7029
    mmwklgNonRealTimeCobOrder = 7030
    mmwklgNonRealTimeFinancialClass = 7031
    mmwklgNonRealTimePayer = 7032
    mmwklgNonRealTimeEncAgingDays = 7033
    mmwklgNonRealTimeInsAgingDays = 7034
    mmwklgNonRealTimeClaimStatusMessage = 7035
    mmwklgNonRealTimeModifier = 7036
    mmwklgNonRealTimeReasonCode = 7037
    mmwklgNonRealTimeSIM = 7038
    mmwklgNonRealTimeSIMDept = 7039
    mmwklgNonRealTimeInvoiceAgingDays = 7040
    mmwklgNonRealTimeEncStatus = 7041
    mmwklgNonRealTimeWaitlistAvailStartDate = 7042
    mmwklgNonRealTimeWaitlistAvailStartTime = 7043
    mmwklgNonRealTimeWaitlistAvailEndTime = 7044
    mmwklgNonRealTimeWaitlistStatus = 7045
    mmwklgNonRealTimeHighPriWaitlist = 7046
    mmwklgNonRealTimeStmtCounter = 7047
    mmwklgNonRealTimeEligRespSts = 7048
    mmwklgNonRealTimeDaysUntilAppt = 7049
    mmwklgNonRealTimeDaysSinceEligCheck = 7050
    mmwklgNonRealTimeEncLeft = 7051
    mmwklgNonRealTimeInterfaceName = 7052
    mmwklgNonRealTimeRsnCodeRespPayer = 7053
    mmwklgNonRealTimeRsnCodeSubGrp = 7054
    mmwklgNonRealTimeApprovalAmt = 7055
    ''' <summary>
    ''' Approver slot N, for N from 1 to 10, takes three consecutive values: the approver at 7053 +
    ''' 3N, its Status at 7054 + 3N and its Queue at 7055 + 3N. For example, slot 4 is 7065, 7066
    ''' and 7067, and slot 10 ends at 7085.
    ''' </summary>
    mmwklgNonRealTimeApprover1 = 7056
    mmwklgNonRealTimeApprover1Status = 7057
    mmwklgNonRealTimeApprover1Queue = 7058
    mmwklgNonRealTimeApprover2 = 7059
    mmwklgNonRealTimeApprover2Status = 7060
    mmwklgNonRealTimeApprover2Queue = 7061
    mmwklgNonRealTimeApprover3 = 7062
    mmwklgNonRealTimeApprover3Status = 7063
    mmwklgNonRealTimeApprover3Queue = 7064
    mmwklgNonRealTimeApprover4 = 7065
    mmwklgNonRealTimeApprover4Status = 7066
    mmwklgNonRealTimeApprover4Queue = 7067
    mmwklgNonRealTimeApprover5 = 7068
    mmwklgNonRealTimeApprover5Status = 7069
    mmwklgNonRealTimeApprover5Queue = 7070
    mmwklgNonRealTimeApprover6 = 7071
    mmwklgNonRealTimeApprover6Status = 7072
    mmwklgNonRealTimeApprover6Queue = 7073
    mmwklgNonRealTimeApprover7 = 7074
    mmwklgNonRealTimeApprover7Status = 7075
    mmwklgNonRealTimeApprover7Queue = 7076
    mmwklgNonRealTimeApprover8 = 7077
    mmwklgNonRealTimeApprover8Status = 7078
    mmwklgNonRealTimeApprover8Queue = 7079
    mmwklgNonRealTimeApprover9 = 7080
    mmwklgNonRealTimeApprover9Status = 7081
    mmwklgNonRealTimeApprover9Queue = 7082
    mmwklgNonRealTimeApprover10 = 7083
    mmwklgNonRealTimeApprover10Status = 7084
    mmwklgNonRealTimeApprover10Queue = 7085
    mmwklgNonRealTimeTaskSubGrp1 = 7086
    mmwklgNonRealTimeTaskSubGrp2 = 7087
    mmwklgNonRealTimeLastPatientPayDate = 7088
    mmwklgNonRealTimeEncCharges = 7089
    mmwklgNonRealTimePracticeID = 7090
    mmwklgNonRealTimePracticeName = 7091

    '---- Scheduling and Check-In Preferences----
    mmASUpdateMinutes = 3001
    ''' <summary>
    ''' The block that starts at 3001 holds 3001 to 3020 and 3022 to 3039. No member holds 3021.
    ''' </summary>
    mmASStartTab = 3002
    mmASResourcesPerScreen = 3003
    mmASStartTime = 3004
    mmASDefResourcesInd = 3005
    mmASShowCatEventsInd = 3006
    mmASDefMultiViewID = 3007
    mmASToolTips = 3008

    mmASDefApptDate = 3009

    mmASDefSearchAheadAppts = 3010
    mmASApptConfInd = 3011
    mmASDefApptStatus = 3012
    mmASKeptApptsInd = 3013

    mmASResourcesFirstInd = 3014
    mmASDisplayChainsFirst = 3015
    mmASApptQuickBookInd = 3016
    mmASCheckedOutApptsInd = 3017
    mmASPreferredResourcesInd = 3018
    mmASPreferredEventsInd = 3019
    mmASEventChainsInd = 3020
    ''' <summary>
    ''' The seven day flags run from Monday at 3022 to Sunday at 3028 in that order. mmASNoPrefInd
    ''' at 3029 directly follows them.
    ''' </summary>
    mmASMondayInd = 3022
    mmASTuesdayInd = 3023
    mmASWednesdayInd = 3024
    mmASThursdayInd = 3025
    mmASFridayInd = 3026
    mmASSaturdayInd = 3027
    mmASSundayInd = 3028
    mmASNoPrefInd = 3029
    mmASNearestLocation = 3030
    mmASUseZipSearch = 3031
    mmDefApptSrchEndDateInterval = 3032
    mmSuspendApptSearchFromWaitlistInd = 3033
    mmASDisplayResourceIntervalInMultiView = 3034
    mmASApptLinkReschedInd = 3035

    mmASDisplayWorkflowStatusColorInd = 3036
    mmASDisplayEventColorInd = 3037

    mmASRefreshApptLookupInd = 3038
    mmASDisplaySexIconInd = 3039

    'check-In Options
    mmASCheckInApptKept = 5001
    ''' <summary>
    ''' 5001 to 5004 and 5005 to 5008 use the same four name endings after CheckIn and CheckOut.
    ''' Adding 4 to a CheckIn value gives the CheckOut value with the same ending, for example 5003
    ''' and 5007. mmASCheckOutNewTransaction at 5009 has no CheckIn namesake.
    ''' </summary>
    mmASCheckInCreateVisit = 5002
    mmASCheckInPrintFeeTicket = 5003
    mmASCheckInPrintFormLabel = 5004

    'Check-OutOptions
    mmASCheckOutApptKept = 5005
    mmASCheckOutCreateVisit = 5006
    mmASCheckOutPrintFeeTicket = 5007
    mmASCheckOutPrintFormLabel = 5008
    mmASCheckOutNewTransaction = 5009

    ''' <summary>
    ''' 6001 to 6086 run with no gap.
    ''' </summary>
    mmApptDateInd = 6001
    mmApptTimeInd = 6002
    mmApptEventDescInd = 6003
    mmApptEventDurationInd = 6004
    mmApptResourcesInd = 6005
    mmApptDetailsInd = 6006
    ''' <summary>
    ''' mmApptUserDefined1Ind and mmApptUserDefined2Ind are 6007 and 6008, while 3Ind to 8Ind are
    ''' 6075 to 6080. The formula 6072 + N holds only from N = 3.
    ''' </summary>
    mmApptUserDefined1Ind = 6007
    mmApptUserDefined2Ind = 6008
    mmApptConfirmedInd = 6009
    mmApptKeptInd = 6010
    mmApptRescheduledHistInd = 6011
    mmApptRenderingPhysInd = 6012
    mmApptReferringPhysInd = 6013
    mmApptCreatedByInd = 6014
    mmApptModifiedByInd = 6015
    mmAcctSelfPayBalanceInd = 6016
    mmAuthorizationRequiredInd = 6017
    mmBadDebtAlertInd = 6018
    mmEligProcessStatusInd = 6019
    mmEligResponseStatusInd = 6020
    mmPatBirthDateInd = 6021
    mmPatAddressInd = 6022
    mmPatCityInd = 6023
    mmPatStateInd = 6024
    mmPatZipInd = 6025
    mmPatHomePhoneInd = 6026
    mmPatDayPhoneInd = 6027
    mmPatAlternatePhoneInd = 6028
    ''' <summary>
    ''' mmPatDemoClientDef1Ind to 4Ind (6029 to 6032), mmPatClientDefined1Ind to 10Ind (6042 to
    ''' 6051) and mmPatChartUserDef1Ind to 8Ind (6065 to 6072) are three separate series. The last
    ''' two equal 6041 + N and 6064 + N.
    ''' </summary>
    mmPatDemoClientDef1Ind = 6029
    mmPatDemoClientDef2Ind = 6030
    mmPatDemoClientDef3Ind = 6031
    mmPatDemoClientDef4Ind = 6032
    mmPatEmailAddressInd = 6033
    mmPatEmployerInd = 6034
    mmPatStatusInd = 6035
    mmMaritalStatusInd = 6036
    mmPatPrimaryCareProvInd = 6037
    mmPatPrimaryInsuranceInd = 6038
    mmPatSecondaryInsuranceInd = 6039
    mmPatTertiaryInsuranceInd = 6040
    mmcaseDescriptionInd = 6041
    mmPatClientDefined1Ind = 6042
    mmPatClientDefined2Ind = 6043
    mmPatClientDefined3Ind = 6044
    mmPatClientDefined4Ind = 6045
    mmPatClientDefined5Ind = 6046
    mmPatClientDefined6Ind = 6047
    mmPatClientDefined7Ind = 6048
    mmPatClientDefined8Ind = 6049
    mmPatClientDefined9Ind = 6050
    mmPatClientDefined10Ind = 6051
    mmUdsHomelessStatusInd = 6052
    mmUdsMigWorkerStatusInd = 6053
    mmUdsLanguageBarrierInd = 6054
    mmUdsPrimMedCoverageInd = 6055
    mmUdsFamilySizeInd = 6056
    mmUdsIncomeInd = 6057
    mmUdsFamSizeincVfyDtInd = 6058
    mmUdsFamSizeincEffDtInd = 6059
    mmUdsFamSizeincExpDtInd = 6060
    mmTemplateCategoryInd = 6061
    mmTemplateLocationInd = 6062
    mmPreferenceOrder = 6063
    mmDisplayTooltipDelay = 6064
    mmPatChartUserDef1Ind = 6065
    mmPatChartUserDef2Ind = 6066
    mmPatChartUserDef3Ind = 6067
    mmPatChartUserDef4Ind = 6068
    mmPatChartUserDef5Ind = 6069
    mmPatChartUserDef6Ind = 6070
    mmPatChartUserDef7Ind = 6071
    mmPatChartUserDef8Ind = 6072
    mmUdsPublicHousingPrimaryCare = 6073
    mmUdsSchoolBasedHealthCenter = 6074

    mmApptUserDefined3Ind = 6075
    mmApptUserDefined4Ind = 6076
    mmApptUserDefined5Ind = 6077
    mmApptUserDefined6Ind = 6078
    mmApptUserDefined7Ind = 6079
    mmApptUserDefined8Ind = 6080
    ''' <summary>
    ''' 6081 to 6083 follow the name order of mmASUDSIHSEligibilityStatusRequired to
    ''' mmASUDSDecendancyRequired (1195 to 1197), which is 4886 lower.
    ''' </summary>
    mmUDSIHSEligibilityStatus = 6081
    mmUDSTribalClassification = 6082
    mmUDSDecendancy = 6083
    mmWorkflowStatusInd = 6084
    mmEligRefCopayInd = 6085

    mmPatPortalEnrollStatus = 6086

    ''' <summary>
    ''' 8001 to 8009 form the last block in source order. Even so, the highest values in the enum
    ''' are 14001 and 14002, declared earlier.
    ''' </summary>
    mmApplyTaxByLineInd = 8001
    mmChgTaxRateInd = 8002
    mmChgTaxRateLibraryID = 8003
    mmStTaxExempt = 8004
    mmStTaxExemptLib = 8005
    mmRxStatus = 8006
    mmSumTaxByLine = 8007
    mmRollUpTax = 8008
    ''' <summary>
    ''' mmTxtRollUpTax closes the enum. A member added after it without an explicit value would get
    ''' 8010, so a new key needs an explicit value checked against 14001 and 14002 as well as the
    ''' 8000 block.
    ''' </summary>
    mmTxtRollUpTax = 8009
End Enum
