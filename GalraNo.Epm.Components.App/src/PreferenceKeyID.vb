''' <summary>
''' Every member is a stored numeric key, so a module that writes a setting under one number and
''' another that reads it must use the same member. Changing a member's value makes it point at
''' a different stored setting. Visual Basic accepts two members with the same value, so a new
''' key needs a number that does not appear anywhere in this list. Declaration order does not
''' follow numeric order, and members are grouped by screen rather than by range.
''' </summary>
Public Enum PreferenceKeyID As Integer
    mmBudgetLetterFirst = 1001
    mmBudgetLetterNormal = 1002
    mmBudgetLetterFinal = 1003
    mmBudgetMinMonthlyPayment = 1004
    ''' <summary>
    ''' 1005 is not assigned, so the budget keys are not a contiguous run from 1001.
    ''' </summary>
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
    mmBudgetDunningMsgLib = 1022
    ''' <summary>
    ''' This value is the same as mmImageID in the billing block. Both names therefore read and
    ''' write one stored setting. Converting 1307 back to text yields only one of the two names.
    ''' </summary>
    mmImageFileName = 1307 '  moved here due to collision with existing mmImageID
    '   Appointment Scheduling
    mmRequireReferInd = 1101
    ''' <summary>
    ''' Both names compare equal. A value read back as 1101 cannot show which name was used, and
    ''' converting it to text gives only one of them.
    ''' </summary>
    mmASRequireReferInd = 1101 'alias
    mmASDefaultReferFromRendering = 1102
    ''' <summary>
    ''' The appointment user-defined keys are not one run. Keys 1 and 2 are 1102 + n, and keys 3
    ''' to 8 are 1168 + n, so n = 3 gives 1171. Adding an offset to mmUDAppt1 past 2 lands on
    ''' unrelated keys, for example 1103 + 2 = 1105, which is mmASBadDebtNotification.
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
    ''' For fields 1 and 2 the Name and NameAlways keys alternate: NameInd = 1129 + 2n and
    ''' AlwaysInd = 1130 + 2n, so field 2 gives 1133 and 1134. Fields 3 to 8 use separate runs,
    ''' listed further down.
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
    ''' <summary>
    ''' The scheduling UDS requirement keys are spread over 1143 to 1146, 1165 to 1166 and 1189
    ''' to 1198. Collecting them takes an explicit list of names, not one range.
    ''' </summary>
    mmASUDSHomelessStatusRequired = 1143
    mmASUDSMigrantWorkerStatusRequired = 1144
    mmASUDSLanguageBarrierRequired = 1145
    mmASUDSPrimaryMedicalCoverageRequired = 1146
    mmASSearchNearestLocation = 1147
    mmASRealTimeWaitlistProcessing = 1148
    mmASMinimumApptLeadTime = 1149
    mmASMedicalNecessityCheck = 1150
    mmASReqContactPrefLinkAppt = 1151
    mmASDisRtTimeInd = 1152 'xpe-1032  Display real time waitlist processing deviation
    ''' <summary>
    ''' Defined 1 to 10 are 1152 + n, ending at 1162. The next number, 1163, is
    ''' mmASAllowTimeIntervalOverridesInd, so an offset from this member cannot reach Defined
    ''' 11.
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
    ''' This continues mmUDAppt1 and mmUDAppt2 at 1103 and 1104. The range 3 to 8 maps to 1171
    ''' to 1176.
    ''' </summary>
    mmUDAppt3 = 1171
    mmUDAppt4 = 1172
    mmUDAppt5 = 1173
    mmUDAppt6 = 1174
    mmUDAppt7 = 1175
    mmUDAppt8 = 1176
    ''' <summary>
    ''' For fields 3 to 8, NameInd = 1174 + n and AlwaysInd = 1180 + n, so field 8 gives 1182
    ''' and 1188. These formulas do not apply to fields 1 and 2.
    ''' </summary>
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
    ''' Defined 11 to 14 live in the 3500 range as 3489 + n, so n = 11 gives 3500. Code that
    ''' walks all fourteen keys needs both runs.
    ''' </summary>
    mmASDefined11RequiredInd = 3500
    mmASDefined12RequiredInd = 3501
    mmASDefined13RequiredInd = 3502
    mmASDefined14RequiredInd = 3503
    ''' <summary>
    ''' These keys sit in the 3500 range even though they are declared among the scheduling
    ''' keys, and 3504 is not assigned. Each Ind key is odd, and its Count partner is one
    ''' higher: 3505 with 3506, 3507 with 3508, 3509 with 3510.
    ''' </summary>
    mmAlertsEncInd = 3505
    mmAlertsEncCount = 3506
    mmAlertsUnitInd = 3507
    mmAlertsUnitCount = 3508
    mmAlertsMaxAmtInd = 3509
    mmAlertsMaxAmtCount = 3510
    'Practice
    mmPracticeID = 1201
    mmPracticeName = 1202
    mmPracticeAddress1 = 1203
    mmPracticeAddress2 = 1204
    mmPracticeCity = 1205
    mmPracticeState = 1206
    mmPracticeZip = 1207
    mmPracticePhone = 1208
    mmPracticeCountryKey = 1209
    mmPracticeAssociationID = 1210

    ' Billing
    mmStmtBreakType = 1301
    mmStmtMinAmtInd = 1302
    mmStmtMinAmt = 1303
    mmStmtPatOnlyInd = 1304
    mmStmtUpdateDatesInd = 1305
    mmImageHeaderPos = 1306
    ''' <summary>
    ''' mmImageFileName above also has the value 1307. Any change to this number has to account
    ''' for both names.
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
    ''' <summary>
    ''' Fee ticket UDF 1 and 2 are 1317 and 1318, but UDF 3 is 1349. An offset from this member
    ''' does not reach UDF 3.
    ''' </summary>
    mmFeeTicketUdf1 = 1317
    mmFeeTicketUdf2 = 1318
    mmInsForceStmtInd = 1319
    ''' <summary>
    ''' Statement offsets pair Top and Left per position n: Top = 1318 + 2n and Left = 1319 +
    ''' 2n. Position 3 gives 1324 and 1325.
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
    mmStmtExcludeLastPaymentInd = 1333
    ''' <summary>
    ''' 1334 is not assigned in this list.
    ''' </summary>
    mmStmtShowPracticePhoneInd = 1335
    mmStmtExcludeZeroBalVisitInd = 1336
    mmCheckPayInd = 1337
    mmAddressFromInd = 1338
    mmRemitToInd = 1339
    mmDemandLetterInd = 1340 'deprecated
    mmShowAmountInd = 1341
    mmAddInd = 1342
    mmReturnAddInd = 1343 'deprecated
    mmInvSortOrder = 1344
    mmStmtExcludeVoidChargeInd = 1345
    mmInvGridlineInd = 1346
    mmStmtDaysBetweenExisting = 1347
    mmStmtDaysBetweenNew = 1348
    mmFeeTicketUdf3 = 1349
    mmFeeTicketUDF3Name = 1350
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
    mmStmtMaxAmt = 1371
    mmStmtSuppressSSNInd = 1372 'xpe-1403

    'Charge entry
    mmUDVisit1 = 1401
    mmUDVisit2 = 1402
    mmUDVisit3 = 1403
    mmUDVisit4 = 1404
    mmUDClinical1 = 1405
    mmUDClinical2 = 1406
    mmUDClinical3 = 1407
    mmUDClinical4 = 1408
    ''' <summary>
    ''' Chart user-defined 1 to 4 are 1408 + n. Keys 5 to 8 are 1480 + n, further down.
    ''' </summary>
    mmUDChart1 = 1409
    mmUDChart2 = 1410
    mmUDChart3 = 1411
    mmUDChart4 = 1412
    mmUDPayer1 = 1413
    ''' <summary>
    ''' Visit keys 1 to 12 are 1413 + n. Keys 13 to 50 are 1418 + n, so key 13 is 1431 and key
    ''' 50 is 1468. mmVSVisit1 + 12 = 1426, which is mmChargePhysCaption, not a visit key.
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
    ''' <summary>
    ''' This member takes the number that directly follows mmVSVisit12, which splits the visit
    ''' keys into two runs.
    ''' </summary>
    mmChargePhysCaption = 1426
    ''' <summary>
    ''' Name-required 1 to 4 are 1426 + n. Keys 5 to 8 are 1484 + n, so key 5 is 1489.
    ''' </summary>
    mmUD1NameReqd = 1427
    mmUD2NameReqd = 1428
    mmUD3NameReqd = 1429
    mmUD4NameReqd = 1430
    ''' <summary>
    ''' The second visit run begins here. It is five above where a contiguous run would have put
    ''' key 13 (1426).
    ''' </summary>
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

    'Charge Entry (Billing Collection)
    mmBillingCollectionUD1 = 1469
    mmBillingCollectionUD2 = 1470
    mmBillingCollectionUD3 = 1471
    mmBillingCollectionUD4 = 1472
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
    ''' <summary>
    ''' Chart user-defined 5 to 8 continue mmUDChart1 to mmUDChart4 from a separate range: 1480
    ''' + n, giving 1485 to 1488.
    ''' </summary>
    mmUDChart5 = 1485
    mmUDChart6 = 1486
    mmUDChart7 = 1487
    mmUDChart8 = 1488
    ''' <summary>
    ''' This continues mmUD1NameReqd to mmUD4NameReqd at 1484 + n, giving 1489 to 1492.
    ''' </summary>
    mmUD5NameReqd = 1489
    mmUD6NameReqd = 1490
    mmUD7NameReqd = 1491
    mmUD8NameReqd = 1492
    '   Alerts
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

    'Conversion
    mmDefaultPayAcct = 1601
    mmDefaultAdjAcct = 1602
    mmDefVis2AcctDebit = 1603 'deprecated
    mmDefVis2AcctCredit = 1604 'deprecated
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
    mmDefReqMrNbr = 1620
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
    mmDefVisaTran = 1643
    mmDefMstrCrdTran = 1644
    mmDefAmerExpTran = 1645
    mmDefDiscoverTran = 1646
    mmDefEDebitTran = 1647
    mmDefECheckTran = 1648
    mmDefBrileLixPayTran = 1649
    mmDefOptikPayTran = 1650
    mmDefContractAmtInd = 1651
    mmDefTransactionNotesInd = 1652
    mmItemBillBottom = 1653
    'Charge Entry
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
    mmAllowFutureChgInd = 1726      'XPE-929 - Allow entry of future charge
    mmReportTextWrapping = 1727     'xpe-744 - Export wrapping
    mmExportDelimChar = 1728        'xpe-744 - Export Delimiter
    mmExportTextQualChar = 1729     'xpe-744 - Export Text Qualifier
    mmDefaultSIMLibrary = 1730      'xpe-795 - Default SIM library
    mmBillHoldInd = 1731            'xpe-796 - Enable bill hold
    mmBillHoldDays = 1732           'xpe-796 - Enable bill hold
    mmUBTypeOfBillPos1 = 1733       'XPE-1022 - UB Claim Type of Bill Position 1
    mmUBTypeOfBillPos2 = 1734       'XPE-1013 - UB Claim Type of Bill Position 2
    mmUBTypeOfBillPos3 = 1735       'XPE-1013 - UB Claim Type of Bill Position 3
    mmLockDown = 1736               'xpe-1128
    mmItemBillMode = 1737
    mmMrktPlanReqd = 1738
    mmVisitRequireReferInd = 1739   'xpe-1027
    mmVisitRequireRenderingInd = 1740   'xpe-1027
    mmSuperBillImageID = 1741       'XPE-918
    mmChargeEntryMidLevelInd = 1742 'xpe-1231
    mmChargeEntryMidLevelSourceInd = 1743   'xpe-1231
    mmChargeEntryReferringProviderInd = 1744    'xpe-1364
    mmDunningMsgMstr = 1745
    mmVisitSupervisorInd = 1746     'xpe-1030
    mmSSNAllowAlpaNumericInd = 1747 'xpe-1417
    mmChargePrimaryDiagInd = 1748   'xpe-1163
    mmPractLevelInsContract = 1749  'xpe-1402
    mmEligRefInd = 1750 '' xpe-1377
    mmDefReferringInd = 1751 'xpe-1365 defaults the encounter referring provider
    mmExternalMPIInd = 1752 'xpe-1211 External MPI Vendor Name
    mmDefaultPatientReasonCodeLib = 1753 ' xpe-1342 Default Patient Reason Code Library
    mmDefaultPayerReasonCodeLib = 1754 ' xpe-1342 Default Payer Reason Code Library
    mmChgFlagForRebillInd = 1755 'xpe-1840 Flag Charge for Rebill
    mmVisitRequireFacilityAlways = 1756 'xpe-1793 Visit Requires Facility Location
    mmMinOverrideClosingDate = 1757 'xpe-1843 Minimum Allowed Override Closing Date
    mmMultiplyQuantity = 1758 '' XPE-1829 Quantity Multiplier
    mmDefaultPatSIMExc = 1759 ' xpe-1959 Default SIM Note Library
    mmChargeEntryBatchInfoInd = 1760 'xpe-1777
    mmSupZeroItemBill = 1761 ' xpe-1830 Suppress Zero Charge on Statement
    mmAFZeroBalTransEntry = 1762 'xpe-2003 Allow Zero Balance Transaction Entry
    mmUBAdmissionSource = 1763  'xpe-1966
    mmVisitRequireFacilityID = 1764 ' XPE-1793 Visit Requires Facility ID, Startup Date 8/27/07
    mmDisplayPatientStatus = 1765 'xpe-934 Display Patient Status
    mmCustomStatusbarText = 1766 'xpe-1159
    mmInProgressInd = 1767 'xpe-876
    mmChgVoidWithTrans = 1768 'xpe-2004 - void or rebill without original transaction
    mmSuppZeroClaimInd = 1769 ''xpe-1834 suppress zero charge on claim
    mmReqPatientStatus = 1770 'xpe-2006 Require changing patient status in Charge Entry
    mmReasonCodesOnTheFly = 1771 ' xpe-1882 Add Reason Codes on the Fly (Page State: Editing)
    mmReasonCodeWriteOffPatientAdj = 1772 'xpe-1909
    mmReasonCodeWriteOffPayerAdj = 1773
    mmClaimEditLib = 1774 'xpe-1352 claim edit libraries
    mmChartRequireSSN = 1775 'xpe-1780 Require SSN on Patient Demographics patient chart preference
    mmChartRequireBirthDate = 1776
    mmChartRequireDayPhone = 1777
    mmChartRequireHomePhone = 1778
    mmChartRequirePCP = 1779
    mmExcludeSSN = 1780 'xpe-2063 patient chart preference
    mmMedicalNecessityState = 1781 ''xpe-1602
    mmVisitPayerCopayInd = 1782 ' xpe-2069 - Add Payer Copay to Front Face Sheet
    mmMinimizeSeconds = 1783 ' XPE-2023
    mmPromptPWDRestore = 1784 ' XPE-1153
    mmDentalOn = 1785 ' XPE-2114
    mmEncFreeTextReferInd = 1786 ' XPE-2009
    mmChgFreeTextReferInd = 1787 ' XPE-2009
    mmMammoLogicOn = 1788 ' XPE-1097
    mmMultiSurfacesOn = 1789 ' XPE-2119
    mmFQHCBillingInd = 1790 ' XPE-1018
    mmReportBillSelfPay = 1791 ' XPE-2129 - Report Billing Self Pay
    mmAllowBulkRebill = 1792 ' XPE-1937 - Allow Bulk Rebill
    mmGenOutsource = 1793 ' XPE-1564 - General User Security tab, Outsource checkbox
    mmChartDemographic1Required = 1794 'xpe-1696
    mmChartDemographic2Required = 1795 'xpe-1696
    mmChartDemographic3Required = 1796 'xpe-1696
    mmChartDemographic4Required = 1797 'xpe-1696
    mmEMRDetailOverride = 1798 ' XPE-1413
    mmPersonLookupSearchBy = 1799 ' XPE-1372

    'Tasks Preferences
    mmTasksRequireSubject = 1801    'xpe-504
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
    mmTasksSkipClaimEdits = 1815    ' xpe-857
    mmTasksRequireFollowDt = 1816   'xpe-163
    mmTasksRequireExpirationDt = 1817   'xpe-163
    mmTasksRequireSubGrp1 = 1818    'xpe-1663
    mmTasksRequireSubGrp2 = 1819    'xpe-1663

    'Charts
    mmChartUDSHomelessStatusRequired = 1901 'xpe-99
    mmChartUDSMigrantWorkerStatusRequired = 1902 'xpe-99
    mmChartUDSLanguageBarrierRequired = 1903 'xpe-99
    mmChartUDSPrimaryMedicalCoverageRequired = 1904 'xpe-99
    mmClaimsPurchSvcInd = 1905  'xpe-200 workers comp
    mmClaimsNeverBundleInd = 1906 'xpe-1332
    mmClaimsDisableDiagBreakInd = 1907  'xpe-1350
    mmGeneralDispContactPref = 1908  'xpe-1030 - Display Contact Pref
    mmGeneralReqContactPref = 1909 'xpe-1030 - req contact pref
    ''' <summary>
    ''' 1910 is not assigned, and neither is 1914 further down.
    ''' </summary>
    mmLockdownReferring = 1911
    mmAcctSourceBadDebtInd = 1912 ''xpe-1074
    mmPatPayBadDebtInd = 1913 ''xpe-1074
    mmPatPayDescInd = 1915
    mmSlidingFeeInsInd = 1916 ' xpe-1301
    mmSlidingFeeZeroBalInd = 1917 ' xpe-1301
    ''' <summary>
    ''' Chart Defined 1 to 10 are 1917 + n, ending at 1927. Defined 11 to 14 are 2107 + n, so 11
    ''' is 2118. No single offset covers all fourteen.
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
    mmExludeSSNAllInd = 1933    ' xpe-1741
    mmDefaultDocuScanAgent = 1934
    mmReportFirstQtr = 1935
    mmItemBillSuppressVoidedChargeInd = 1936 ' xpe-1833
    mmItemBillSuppressTransActivityInd = 1937 ' xpe-1833
    mmExternalNoShowAppts = 1938 ' xpe-1890
    mmUseEPMForEMRSchedSourceInd = 1939 ' xpe-1893 Apply standardized EMR name if link has been made
    mmCopyApptDetailToEncInd = 1940 ' xpe-2160 Copy appointment details to encounter
    mmOverwriteEPMNarrativeInd = 1941 ' xpe-2161 Overwrite EPM encounter narrative
    mmFreeTextReasonCodesInd = 1942 'xpe-1881 Enable Free Format Reason Codes
    mmUseOverrideCloseDateAutoAdjInd = 1943 'xpe-2259 Use Override Closing date for auto adj
    mmPatPayBudgetInd = 1944     'xpe-125 payment budget
    mmChartRequireSex = 1945     'xpe-1780 Require Gender, tab = Demograhic
    mmChargeEntryDefPrevPOS = 1946 'xpe-1545 default POS from previosly entered encounter
    mmChargeMaxExtAmtInd = 1947
    mmChargeMaxExtAmt = 1948
    mmBalAdj = 1949 'xpe-1791 force payment adjustments to balance to zero
    mmSlidingFeeVerifyOverrideInd = 1950 'xpe-2459 elig verify override
    mmUseSettledUpStatusInd = 1951 'xpe-1351
    mmRelatRequireDOBInd = 1952 'xpe-1973
    mmRelatRequireSexInd = 1953 'xpe-1973
    mmDispL4SSNOnPLInd = 1954 'xpe-1812
    mmCheckDupePayerInd = 1955
    mmChartUDSPublicHousingPriCareRequired = 1956
    mmChartUDSSchoolBasedHlthCenterRequired = 1957
    '   Epayment / Credit Card Processing
    mmETVisa = 1958
    mmETMasterCard = 1959
    mmETAmExpress = 1960
    mmETDiscover = 1961
    mmETDebit = 1962
    mmETCheck = 1963
    mmETSaveHist = 1964
    mmETMerchantID = 1965 ' Moved to EpmDB.dbo.SlookupList [Xpe-1987], group 1907 
    mmETRegKeyID = 1966   ' Moved to EpmDB.dbo.SlookupList [Xpe-1987], group 1909 
    ' Another version's names (178 PaymentProcessing) for the card-payment preferences above: the card
    ' kinds a practice takes and their default transaction codes; the gateway merchant ID and key, the
    ' user's over the practice's.
    PREF_CAN_RCV_VISA_PMT = mmETVisa
    PREF_CAN_RCV_MC_PMT = mmETMasterCard
    PREF_CAN_RCV_AMEX_PMT = mmETAmExpress
    PREF_CAN_RCV_DISC_PMT = mmETDiscover
    PREF_CAN_RCV_CHECK_PMT = mmETCheck
    PREF_DTC_DEF_VISA_PMT = mmDefVisaTran
    PREF_DTC_DEF_MC_PMT = mmDefMstrCrdTran
    PREF_DTC_DEF_AMEX_PMT = mmDefAmerExpTran
    PREF_DTC_DEF_DISC_PMT = mmDefDiscoverTran
    PREF_DTC_DEF_CHECK_PMT = mmDefECheckTran
    ETTransfirstMerchantID = mmUserMerchantID
    ETTransfirstRegKey = mmUserRegKeyID
    ETTransfirstMerchantIDPractice = mmETMerchantID
    ETTransfirstRegKeyPractice = mmETRegKeyID
    ' Card payments (178 PaymentProcessing): electronic payments on for the practice's patients and the
    ' gateway used (0 none, 1 Instamed, 2 Transfirst); a card on file shown; the sales and credits
    ' allowed per card kind, each with the gateway's transaction message code; the Instamed
    ' store, terminal and merchant passwords (user's, then practice's).
    ' In this block and those below, a member whose setting a key above already holds takes that key;
    ' any other member is its cache's base plus its column's place in that cache's column list
    ' (InitApp), and names that table and column beside it: 2172-2199 practice_misc (entry 22),
    ' 1211-1298 practice (entry 3), 1654-1689 practice_defaults (entry 8), 1373-1374
    ' practice_forms (entry 4), 1493-1497 practice_ud (entry 5), 1525-1530 practice_alerts (entry 6),
    ' 3511-3512 practice_as (entry 23), 8010 practice_tax (entry 24), 3039 as_prefs (entry 11, read
    ' by GetASPref) and 7014-7015 user_wl_mgr_display_prefs (entry 21, the user cache GetUserPref
    ' reads for 7000 and up).
    ElectronicTransactionsEnabledForCustomers = mmCCProcessInd
    ElectronicTransactionsUsed = mmCCVendorID
    PREF_ETRAN_CARD_SHOWONFILE = 2172  ' practice_misc.et_card_show_on_file_ind
    AllowVisaSales = mmETVisa
    AllowVisaCredits = 2173  ' practice_misc.et_visa_credit_ind
    AllowVisaDebitSales = mmETDebit
    AllowVisaDebitCredits = 2174  ' practice_misc.et_debit_credit_ind
    AllowMasterCardSales = mmETMasterCard
    AllowMasterCardCredits = 2175  ' practice_misc.et_mastercard_credit_ind
    AllowMasterCardDebitSales = mmETDebit
    AllowMasterCardDebitCredits = AllowVisaDebitCredits
    AllowAchSales = mmETCheck
    ETTransfirstTrxMsgVisa = 1654  ' practice_defaults.et_trx_msg_visa
    ETTransfirstTrxMsgVisaCredits = 1655  ' practice_defaults.et_trx_msg_visa_credit
    ETTransfirstTrxMsgMastercard = 1656  ' practice_defaults.et_trx_msg_mastercard
    ETTransfirstTrxMsgMCCredits = 1657  ' practice_defaults.et_trx_msg_mastercard_credit
    ETTransfirstTrxMsgMCDebitSales = 1658  ' practice_defaults.et_trx_msg_debit
    ETTransfirstTrxMsgMCDebitCredits = 1659  ' practice_defaults.et_trx_msg_debit_credit
    ETTransfirstTrxMsgDebitCredits = ETTransfirstTrxMsgMCDebitCredits
    ETTransfirstTrxMsgECheck = 1660  ' practice_defaults.et_trx_msg_echeck
    ETInstaMedStoreId = mmUserETStoreID
    ETInstaMedStoreIdPractice = mmETStoreID
    ETInstaMedTerminalId = mmUserETTerminalID
    ETInstaMedTerminalIdPractice = mmETTerminalID
    ETInstamedSwipeMIDPwd = mmUserETSwipeMID
    ETInstamedSwipeMIDPwdPractice = mmETSwipeMID
    ETInstamedNonSwipeMIDPwd = mmUserETNonSwipeMID
    ETInstamedNonSwipeMIDPwdPractice = mmETNonSwipeMID

    ' Other versions' names (113 BusinessModel): the practice's current closing date, and its card
    ' gateway merchant ID and key.
    mmPracticeClosingDate = mmCurrentClosingDate
    gcePrefkeyPracticeMerchantID = mmETMerchantID
    gcePrefkeyPracticeRegKey = mmETRegKeyID
    ' Preferences the business model reads (113 BusinessModel).
    AddPayersToPerson = 2176  ' practice_misc.add_payers_to_person_ind
    AdjustFeeSchedObligation = 2177  ' practice_misc.adj_fee_sched_obligation_ind
    Allow_posting_charge_to_locked_enc = 2178  ' practice_misc.post_chg_locked_enc_ind
    AutoSetCloseDateToToday = mmAutoCloseInd
    BadDebtSkipNewTransCodes = 2179  ' practice_misc.bad_debt_skip_new_trans_ind
    BillHoldDaysInUninsured = 2180  ' practice_misc.bill_hold_days_uninsured
    CaseMgtInsFromEnc = 2181  ' practice_misc.cm_ins_from_enc_ind
    CheckContractForAssignBenefits = 1661  ' practice_defaults.def_contract_assign_benefits
    ClosestDiagnosis = mmChargePrimaryDiagInd
    CockpitCopayTransCode = 1662  ' practice_defaults.def_copay_tran
    DefaultSelfPayAssignKey = 1663  ' practice_defaults.def_self_pay_assign_benefits
    ENABLE_BENEFIT_MAX_CALC = 2182  ' practice_misc.benefit_max_calc
    EPMCheckinPref = 2183  ' practice_misc.checkin_lock_enc_ind
    Enable_Hold_Posted_Charges = 2184  ' practice_misc.hold_posted_charges_ind
    EnforcePrimaryPayerPayments = 2185  ' practice_misc.enforce_primary_payer_pmts_ind
    EpmPaymentPostAsPayment = 2186  ' practice_misc.unapp_post_as_payment_ind
    FacilityBillingEnabled = 2187  ' practice_misc.facility_billing_ind
    Failed_Enc_Lock_Event_Day = 2188  ' practice_misc.failed_enc_lock_event_day_ind
    FeatureBasedSlidingFee = 2189  ' practice_misc.feature_sliding_fee_ind
    GCChargesCanBeDisabled = 2190  ' practice_misc.locked_enc_chg_delete_ind
    GCInsuranceChargesCanBeDisabled = 2191  ' practice_misc.locked_enc_ins_chg_delete_ind
    INS_EST_LVL = 2192  ' practice_misc.ins_estimate_ind
    ModBiz_Failed_Enc_Lock = 2193  ' practice_misc.failed_enc_lock_event_ind
    NGPreferenceIDBatchMgmt = 2194  ' practice_misc.batch_mgmt_ind
    NGPreferenceIDTaskAllowFutureCharges = mmAllowFutureChgInd
    NGSIM_is_obsolete_ID = 1664  ' practice_defaults.def_obsolete_sim_id
    Ndc_Library = mmDefaultNDCLibrary
    PP_DEFAULT_SIM_LIBRARY_ID = mmDefaultSIMLibrary
    PatientAdjustmentSpread = 1665  ' practice_defaults.def_spread_type_pat_adj
    PatientTaxTransfer = 8010  ' practice_tax.tx_pat_transfer_ind
    Post_EOB_To_Locked_Encounter = 2195  ' practice_misc.post_eob_locked_enc_ind
    PrimaryClaimFormPref = 1373  ' practice_forms.primary_claim_form
    ReferringProvider = mmChargeEntryReferringProviderInd
    SortEncountersBy = 7014  ' user_wl_mgr_display_prefs.sort_encounters_by
    SpreadMarking = 1666  ' practice_defaults.def_spread_marking
    U_PREF_DEF_ADJ_PAT_INV = 1667  ' practice_defaults.def_adj_pat_inv_tran
    U_PREF_DEF_ADJ_PAT_SVC = 1668  ' practice_defaults.def_adj_pat_svc_tran
    U_PREF_DEF_PAY_CARDSERVE_KEY = 1669  ' practice_defaults.def_pay_cardserve_tran
    U_PREF_DEF_PAY_CASHNET_KEY = 1670  ' practice_defaults.def_pay_cashnet_tran
    U_PREF_DEF_PAY_NG_CASH_KEY = 1671  ' practice_defaults.def_pay_cash_tran
    U_PREF_DEF_PAY_PAT_INV = 1672  ' practice_defaults.def_pay_pat_inv_tran
    U_PREF_DEF_PAY_PAT_SVC = 1673  ' practice_defaults.def_pay_pat_svc_tran
    U_PREF_DEF_PAY_PLANETAUTH_KEY = 1674  ' practice_defaults.def_pay_planetauth_tran
    U_PREF_DEF_PAY_TOUCHNET_KEY = 1675  ' practice_defaults.def_pay_touchnet_tran
    UnappliedCreditAccountRefundCode = 1676  ' practice_defaults.def_unapp_acct_refund_tran
    UnappliedCreditInvoiceRefundCode = 1677  ' practice_defaults.def_unapp_inv_refund_tran
    UnassignedEncounterAccess = mmDefReqMrNbr
    UpdateEncSubStatusOnlyOnBdUseEncStatus = 2196  ' practice_misc.bd_enc_sub_status_ind
    UseBillHoldDaysInUninsured = 2197  ' practice_misc.bill_hold_uninsured_ind
    VoidChargeWorkflowRoutingPref = 2198  ' practice_misc.void_chg_workflow_ind
    VoidEMRClaimData = 2199  ' practice_misc.void_emr_claim_data_ind
    VoidPlaybookProcedureDetail = 1211  ' practice.void_playbook_proc_ind
    WebAccountUnappliedEncounterQueryCount = 1212  ' practice.web_unapp_enc_query_count
    gcePrefkeyCardPointeMerchantID = mmUserMerchantID
    gcePrefkeyCardPointeRegKey = mmUserRegKeyID
    gcePrefkeyPracticeDefaultEcommTransCode = 1678  ' practice_defaults.def_etran_pay_tran
    mmPRACTICE_CHARGE_DISC = 1213  ' practice.charge_disc_ind
    mmPracNeedToBeRebilledFlag = 1525  ' practice_alerts.rebill_prompt_ind
    mmPrefAllowBadDebtUnapplied = 1214  ' practice.bad_debt_unapplied_ind
    mmPrefAutoAdjustCodeIns = 1679  ' practice_defaults.def_auto_adj_ins_tran
    mmPrefAutoAdjustCodePat = 1680  ' practice_defaults.def_auto_adj_pat_tran
    mmPrefBillFromFacilityLocation = FacilityBillingEnabled
    mmPrefPayerBenAccAuthCrit = CheckContractForAssignBenefits
    mmPref_GOV_DefaultEtranPayTranCode = gcePrefkeyPracticeDefaultEcommTransCode
    mmPref_GOV_EtranPayMerchantID = mmUserMerchantID
    mmPref_GOV_EtranPayRegKeyID = mmUserRegKeyID
    mmPref_GOV_PatPayMerchantId = mmETMerchantID
    mmPref_GOV_PatPayRegKey = mmETRegKeyID
    mmPreferenceKeyCD_PL_CH_ANESTHESIA_TIME_UNITS = 1215  ' practice.anes_time_units_ind
    mmPreferenceKeyCL_SF_PAYER_OVERRIDE_LINE_ITEM_BASED = 1216  ' practice.sf_payer_override_line_ind
    mmPreference_AllowAutoAdjOverride = mmChgAllowAADJAmtOvrInd
    ngPracticeDefaultNDCLibraryId = mmDefaultNDCLibrary
    ngPracticeDefaultProblemLibraryId = mmDiagnosisCodeLibID
    ngPrcAutomaticallyCreateDiscounts = mmAllowChargeEntryDiscountsInd
    ngPrcChargEnterpriseArgeementUsed = 1217  ' practice.enterprise_agreement_ind
    ngPrcCodeTo3MAutoLock = 1218  ' practice.code_auto_lock_ind
    ngPrcEncounterEnterpriseAgreementAmount = 1219  ' practice.enterprise_agreement_amt
    ngPrcSuperBillAutoLock = 1220  ' practice.superbill_auto_lock_ind
    pka_lock_pos_for_simple_charges = 1221  ' practice.lock_pos_simple_chg_ind
    mcIGE_BATCH_GROUPING_CONFIG_IN_PERCENT = 1222  ' practice.batch_grouping_in_percent
    ' Add to HospPref - XPE-2316
    mmChargeDerivePOSEncFacility = 1967  ' POS Default from Facility/Practice (Based on Encounter's Facility)

    ' Patient Liability - XPE-2431
    mmExternalID = 1968
    mmEMPIUrl = 1969
    mmOverrideEntEMPIInd = 1970
    mmRemoveChargeDiagInd = 1971  ' Disable Diagnosis Removal
    mmChgAllowAADJAmtOvrInd = 1972 ' 1972 Allow Amount Override
    mmCaseDefRefFrmAppt = 1973 ' Case Default Referring from Appointment [31229]
    mmCaseDefPatType = 1974 ' Case Default Patient Type [31230]
    mmExportStockID = 1975
    mmBatchGroupings = 1976
    ' Missed several related to Charts.
    mmChartUDSRaceRequired = 1977
    mmChartUDSEthnicityRequired = 1978
    mmChartUDSTribalAffiliationRequired = 1979
    mmChartUDSBloodQuantumRequired = 1980
    mmChartUDSVeteranStatusRequired = 1981
    mmChartCommunityCodeRequired = 1982
    'Added mmEnableTaskAutoFlow
    mmEnableTaskAutoFlow = 1983
    mmReportPracticeTitleDefault = 1984 'AddReportPracticeTitleDefaultToHospPref 33720
    mmBehavioralHealthBillingDefaultLibraryID = 1985
    mmNonCoordinatedSIMLibraryID = 1986
    mmDeleteRefiledPAQEntry = 1987 'xpe-2583
    mmRelatRequireAddress = 1988 'xpe-1835
    mmRelatRequireCity = 1989
    mmRelatRequireState = 1990
    mmRelatRequireZip = 1991
    mmShowSameDayEncsInd = 1992
    mmCOBBalanceWarningInd = 1993  'xpe-2218
    mmDisaplyPOP = 1994             ' xpe-2383
    mmETPartialCredit = 1995        ' xpe-29491
    mmPatProcActLockedEncInd = 1996 ' xpe-1870 - disable active encounter check
    mmBillEncDiagsInd = 1997 ' XPE-2617: xpe-1100 billing diags
    mmForceExistPayerInd = 1998 ' XPE-2461: xpe-1031 force link to existing payer

    'Practice Admin, about xpe-3504
    mmChartHeadofHouseholdInd = 1999
    'Practice Admin Preferences Info
    mmDefNoteEditor = 2001
    mmSessionSettingInd = 2002
    mmToolbarCaptionsInd = 2003
    mmVisitDisplayType = 2004
    mmToolbarToolTipsInd = 2005
    mmToolbarBackground = 2006
    '   System Monitor tab 
    mmAlertsUMShowContinuousInd = 2007 'Show Continuous Checkbox Default Value
    'Tickets
    mmFeeTicketPreviewInd = 2008
    mmFeeTicketOptionsInd = 2009
    'Look Up Limits
    mmApptLookupLimit = 2010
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
    ' EDMS - Document Editor
    mmICSQuickIndexID = 2026
    mmICSUseBarcode = 2027
    mmICSPreviewImage = 2028
    mmTasksRefeshWorklogInd = 2029
    ''' <summary>
    ''' 2030 is not assigned in this list.
    ''' </summary>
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
    ' Worklog
    mmShowOnlyActiveRclPlans = 2070
    ' XPE-2141 - Paymentech, Merchant ID (User Specific)
    ' XPE-2142 - Paymentech, RegKeyID (User Specific)
    mmUserMerchantID = 2071
    mmUserRegKeyID = 2072
    'EDMS - Image Capture
    mmICSDisableAutoBatchSecure = 2073
    mmPatLookupCrsrStartAtMRN = 2074     '*34269 EDMS - Search Lookup on patient codes page
    mmICSDisableAnnotationSave = 2075    ' XPE-903 enable/disable Save Annotations to non-existing image
    mmEnableBlankDetect = 2076           ' '*36541 blank detect
    mmBlankThreshhold = 2077           ' '*36541 blank threshhold
    mmPatLookupCrsrStart = 2078
    mmDisplayICSClaimImages = 2079 'xpe-1761
    mmSearchlistRefreshInd = 2080  'Store Refresh Alerts (DAS) Preference

    mmICSSingatureFont = 2081
    mmICSSignatureColor = 2082
    mmICSSignatureFontSize = 2083

    ' RECON
    mmUserPhoneticSearchInd = 2084    ' PBI-3085  Sounds Like
    mmICSNewSearchOption = 2085

    'Enterprise Preferences
    mmUserETSwipeMID = 2086
    mmUserETNonSwipeMID = 2087
    mmUserETTerminalID = 2088
    mmUserETStoreID = 2089
    mmShowCarveOutBatches = 2090

    'PBI 459 - General/Security: Practice ICD Default Category
    mmICDCategoryInd = 2091
    mmICDCategory = 2092

    'PBI 2258 assign manager security to the worklog based on the login 
    mmEnterpriseWorklogManagerInd = 2093
    mmWorklogSaveSearchCriteria = 2094

    'Audit Common - BC4 '
    mmACRptMainTitle = 2095
    mmACShowPracTitle = 2096
    mmACShowRptType = 2097
    mmACShowDateTime = 2098
    mmACShowTargetEncInfo = 2099

    'PBI 80306 - The availablity of the UDS fields are to be controlled by preference (frmPrimaryInsChart)
    'PBI 359 UDS mapping added
    mmChartUDSIHSEligibilityRequired = 2101
    mmChartUDSTribalClassificationRequired = 2102
    mmChartUDSDecendancyRequired = 2103
    mmChartUDSFamilyInformationRequired = 2104

    'PBI 468 - Set encounter start time to billable time
    mmSetEncTSToBillableDatetime = 2105
    mmAFConfirmInsurance = 2106

    mmPracEMRManualChargeProcessing = 2107
    mmPracExtManualChargeProcessing = 2108

    'PBI 2004
    mmChgEntryEncLimit = 2109   ' limit of the encounte that will be displayed in Charge Entry
    mmRequireEncounterHomelessStatus = 2110 'Requires Encounter Homeless Status

    'BBI 3346
    mmSlideType = 2111

    'PBI 4677
    mmReportLrgRptBypassInd = 2112
    mmReportLrgRptBypassFloor = 2113

    'PBI 562
    mmChartRequirePDP = 2114

    'PBI 706
    mmSlideNoSlideMinVal = 2115

    'PBI 7663
    mmReposHideExpInsInd = 2116

    'BBI-5141
    mmPayerDefBadDebtTranCd = 2117

    'pbi 1131
    mmChartDefined11RequiredInd = 2118
    ''' <summary>
    ''' This continues the Defined 11 to 14 run from 2118. The earlier run for 1 to 10 ends at
    ''' 1927.
    ''' </summary>
    mmChartDefined12RequiredInd = 2119
    mmChartDefined13RequiredInd = 2120
    mmChartDefined14RequiredInd = 2121

    'pbi 1136
    mmChartEncRequireSexDOB = 2122

    'BBI 7932
    mmUseERASettledUpStatusInd = 2123

    'pbi 3223
    mmPhoneticSearchInd = 2124

    ' pbi 82682 CC completion
    mmCCProcessInd = 2125
    mmETSwipeMID = 2126
    mmETNonSwipeMID = 2127
    mmETTerminalID = 2128
    mmETStoreID = 2129
    mmCCVendorID = 2130
    'Report - Apply Report type security to Invoice Rpt
    mmReportApplyRptTypeSec = 2131

    ' '*pbi 5302/5303/5304 ICS: Activating Send annotations with image functionality on Commit.
    mmIcsSendAnnotationsWithImage = 2132

    ' PBI 470: Set in progress status on encounter as default
    mmDefaultToInProgressStatusInd = 2133

    ' PBI 911: Allow certain suffix and prefixes to be added/updated in Pat Management/Chart tab and enterprise demographics
    mmAllowSuffixPrefixInd = 2134

    ' PBI-4450 Enable/Disable Convert In-Progress Status
    mmConvertInProgressInd = 2135

    mmEncounterInProgressInd = 2136
    mmEncBudgetPlanInProgressInd = 2137
    mmEncStatementsInProgressInd = 2138

    'PBI 5802 Advisor Enterprise Preference to enable/disable inclusion of patient responsible COBs and training to support other vendors.
    mmAdvPatientRespCodeInd = 2139

    'PBI 7563 Recurring Rental Engine
    mmRecRentalBilling = 2140
    'BBI 9039 Enable Discounts
    mmAllowChargeEntryDiscountsInd = 2141
    'BBI 1588 Workflow Update process
    mmEligRefSubmitSecTerInsInd = 2142

    'PBI 14312
    mmAllowEHRTriggerOnLockInd = 2143

    'BBI 20034 enable NDC
    mmDefaultNDCLibrary = 2144

    'PBI 20832 Pending Appropriations         
    mmIncludePendAppr = 2145

    'PBI 11478 Manually Prev Payer and Print Loc
    mmReportPrefLocationLimitPromptInd = 2146

    'BBI 25229 Require Service Codes Check
    mmEligRefServiceCodeValues1 = 2147 'xpe-2091
    mmEligRefServiceCodeValues2 = 2148
    mmEligRefServiceCodeValues3 = 2149

    'PBI 22053
    mmBirthMotherFullNameInd = 2150

    'Pbi 11446
    mmRedirectToReportServer = 2151
    mmRedirectToReportServerDays = 2152

    'BBI 33056
    mmConcurrencyLibId = 2153

    'PBI 23256 ConvertInProgressInd
    mmDefaultConvertInProgressInd = 2154 'retain default ConvertInProgressInd

    'PBI 31631 set claim mods library
    mmClaimModsLibId = 2155

    'BBI 39802
    mmReqFinInfoLinkTab = 2156
    mmReqEligBnfInfoLinkTab = 2157

    'PBI 35200 / BBI 49011
    mmEligibilityProfileLibId = 2158

    'PBI 56018
    mmClaimStatusProfileLibId = 2159

    'BBI 59044 Payment Entry
    mmReqNumOfPmtToBalanceSubBatch = 2160

    'PBI #15981 Notification Preference
    mmNotificationPreference = 2161
    mmDefaultPreference = 2162

    ' BBI 4641 required alternate phone
    mmChartReqAltphone = 2163

    'BBI 61056 required phone fields
    mmChartReqCellphone = 2164
    mmChartReqEmail = 2165
    mmChartReqSecHmphone = 2166

    'BBI 39762 enable additional provider nm interface
    mmchgAddtlProviderInd = 2167

    'BBI 48522 prevent bad-debt
    mmPreventBadDebt = 2168

    'BBI 66620 Allowed Amt Pmt Alloc CI
    mmCOBAllowedAmtInd = 2169

    'SnD 74800 allow prev payer COB with Billed Amt
    mmCOBBilledAmtInd = 2170

    'BBI-4851 allow single base unit charge for anesthesia per Encounter
    mmSingleBaseUnitAnesChargePerEncInd = 2171

    ' WL Manager other Display Columns

    mmWLMgrDisplayFinClass = 7001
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

    '       Appointment Scheduling
    mmASUpdateMinutes = 3001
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
    ''' Monday through Sunday run 3022 to 3028. 3021 is not assigned, so 3001 + n does not reach
    ''' these keys. A key computed from DayOfWeek, where Sunday is 0, must shift it: 3022 + ((d
    ''' + 6) Mod 7), so Sunday gives 3028.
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

    'Appt. Kept, Attended and No Show Preferences for backend processes
    mmASCheckInApptKept = 5001
    mmASCheckInCreateVisit = 5002
    mmASCheckInPrintFeeTicket = 5003
    mmASCheckInPrintFormLabel = 5004
    ''' <summary>
    ''' Each check-out key is the matching check-in key plus 4: 5005 pairs with 5001 and 5008
    ''' with 5004. 5009 has no check-in counterpart.
    ''' </summary>
    mmASCheckOutApptKept = 5005
    mmASCheckOutCreateVisit = 5006
    mmASCheckOutPrintFeeTicket = 5007
    mmASCheckOutPrintFormLabel = 5008
    mmASCheckOutNewTransaction = 5009
    'appointment settings from GION-47
    'PBI 35675
    mmApptDateInd = 6001
    mmApptTimeInd = 6002
    mmApptEventDescInd = 6003
    mmApptEventDurationInd = 6004
    mmApptResourcesInd = 6005
    mmApptDetailsInd = 6006
    ''' <summary>
    ''' Appointment user-defined 1 and 2 are 6006 + n. Keys 3 to 8 are 6072 + n, so key 3 is
    ''' 6075.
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

    ' pbi 38033 Identify Self Pay Patients
    mmAcctSelfPayBalanceInd = 6016
    'BBI 45878 Disposition Search
    mmAuthorizationRequiredInd = 6017
    mmBadDebtAlertInd = 6018

    'BBI 48717 the Enterprise Eligibilty Patient tab setup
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
    ''' <summary>
    ''' Client-defined 1 to 10 are 6041 + n, giving 6042 to 6051 in one run.
    ''' </summary>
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

    'PBI 55121
    mmTemplateCategoryInd = 6061
    mmTemplateLocationInd = 6062

    ' SSR 20111013 WL Manager Display Order from Preference
    mmPreferenceOrder = 6063

    mmDisplayTooltipDelay = 6064

    ' Missing Chart User Defined from the above list
    mmPatChartUserDef1Ind = 6065
    ''' <summary>
    ''' Chart user-defined indicators 1 to 8 are 6064 + n, giving 6065 to 6072.
    ''' </summary>
    mmPatChartUserDef2Ind = 6066
    mmPatChartUserDef3Ind = 6067
    mmPatChartUserDef4Ind = 6068
    mmPatChartUserDef5Ind = 6069
    mmPatChartUserDef6Ind = 6070
    mmPatChartUserDef7Ind = 6071
    mmPatChartUserDef8Ind = 6072

    ' PBI 98796 - Added due to changing of Expandable Demographics Section
    mmUdsPublicHousingPrimaryCare = 6073
    mmUdsSchoolBasedHealthCenter = 6074

    'PBI 90876 - Added appointment user defined 3-9
    mmApptUserDefined3Ind = 6075
    ''' <summary>
    ''' This continues mmApptUserDefined1Ind and mmApptUserDefined2Ind from 6075. It is not
    ''' contiguous with 6008.
    ''' </summary>
    mmApptUserDefined4Ind = 6076
    mmApptUserDefined5Ind = 6077
    mmApptUserDefined6Ind = 6078
    mmApptUserDefined7Ind = 6079
    mmApptUserDefined8Ind = 6080

    'PBI 97498
    mmUDSIHSEligibilityStatus = 6081
    mmUDSTribalClassification = 6082
    mmUDSDecendancy = 6083

    'PBI 102694
    mmWorkflowStatusInd = 6084

    'BBI-13304 add Copay column to Visit Demographic Tab
    mmEligRefCopayInd = 6085

    'Patient Portal Enrollment BBI-23702
    mmPatPortalEnrollStatus = 6086

    'PBI 99817
    mmApplyTaxByLineInd = 8001
    ''' <summary>
    ''' The tax keys start a new 8000 range. It is separate from the 6000 and 7000 ranges above.
    ''' </summary>
    mmChgTaxRateInd = 8002
    mmChgTaxRateLibraryID = 8003
    mmStTaxExempt = 8004
    mmStTaxExemptLib = 8005

    'PBI 106818
    mmRxStatus = 8006
    mmSumTaxByLine = 8007
    mmRollUpTax = 8008
    mmTxtRollUpTax = 8009
    ' Dictation medical record counter display (C or D shows the last nine characters).
    DictateCounterPref = 1023
    ' Search of a contract's service items narrowed to point-of-sale items (216 Search).
    kePrefContractModePointOfSaleFilter = 1024
    ' Another version's names (115 SessionAlerts) for the alert preferences: which screens show
    ' patient (P) and account (A) alerts, and showing them always.
    mmShowAlertsChart = mmAlertsPChartInd
    mmShowAlertsAccountFromChart = mmAlertsARespChartInd
    mmShowAlertsEncounter = mmAlertsPVisitInd
    mmShowAlertsAccountFromEncounter = mmAlertsARespVisitInd
    mmShowAlertsAccount = mmAlertsPAccountInd
    mmShowAlertsAccountFromAccount = mmAlertsAAccountInd
    mmTaskAlertsFromChart = mmAlertsPTaskInd
    mmShowTaskAlertsChart = mmAlertsPTaskInd
    mmTaskAlertsFromAccount = mmAlertsATaskInd
    mmTaskAlertsFromAppointment = mmAlertsPApptInd
    mmAppointmentAlertsChart = mmAlertsPSysRefSchedulingSystem
    mmAlwaysDisplayAlerts = mmAlertsShowContinuousInd
    ' A user's choice to see a source's alerts only once a session (115 SessionAlerts; its header names user pref 2007).
    mmUserShowAlertsOnceInSession = mmAlertsUMShowContinuousInd
    ' Another version's names (005 ExternalMpi): external MPI on, the practice's own external systems
    ' (over the enterprise's) and its external system.
    EXTERNAL_MPI_IND = mmExternalMPIInd
    ePref_UseExtSysPract = mmOverrideEntEMPIInd
    ePref_ExternalSystemOtherMPI = mmExternalID
    ' The practice's anesthesia specialty codes (120 ProviderLookup); blank when none are set.
    AnesthesiaSpecialtyCodeList = 1026
    ' Account numbers in the 3-2-4 pattern take any characters, not only digits (166 SystemSetup).
    Extended_Account_Fields = 1027
    ' Authorization preferences (180 AuthMaint): edit and warn when an authorization's encounters
    ' or CPT4 units run low (the warn value is the number left that triggers it), subtract pending
    ' appointments from an encounter limit, and track appointments pending an authorization.
    EncEdits = 1028
    EncWarn = 1029
    CPTUnitsEdit = 1030
    CPTUnitsWarn = 1031
    SUBTRACT_PENDING_ENCOUNTER_FROM_ENCOUNTER_LIMIT = 1032
    AppointmentTracking = 1033
    ' The practice's name for mid-level providers, the caption of their search list (144 SearchAddRemove).
    MidLevelProviderName = 1034
    ' The practice's appointment interval in minutes, used where resources keep no interval of their own (137 SchedulingMisc).
    PRACTICE_SCHED_UI_APPT_INTERVAL = 1035
    ' Significant events (235 SystemForms): Playbook event 195 starts checked for the practice.
    Playbook_FS = 1036
    ' Real-time eligibility (033 InsuranceRts): the sending entity's name suffix in the 270, one 271
    ' submission a payer, and the three lists of service type codes a 271 report shows.
    ngpk_SendingEntityNameSuffix = 1223  ' practice.rts_sender_name_suffix_ind
    OnlyOneSubmissionPerPayerFor271 = 1224  ' practice.rts_one_submission_payer_ind
    CoreHCPVerifyServiceCode1 = mmEligRefServiceCodeValues1
    CoreHCPVerifyServiceCode2 = mmEligRefServiceCodeValues2
    CoreHCPVerifyServiceCode3 = mmEligRefServiceCodeValues3

    ' Eligibility and referral (100 EligibilityReferral): request every payer of the patient (COB), the
    ' practice's eligibility profile library and its claim status profile library.
    EligibilityLoopCOBs = mmEligRefSubmitSecTerInsInd
    REAL_PRACTICE_ELIGIBILITY_LIB = mmEligibilityProfileLibId
    ELIG_CLAIMS_STATUS_PROFILE_LIB_ID = mmClaimStatusProfileLibId

    ' Scheduling reports (219 Sql.Scheduling): the practice's labels for the appointment user-defined
    ' fields and more than one contact number per patient; resource intervals on is the practice's
    ' allowing resources their own time intervals (as 137's GetResourceInterval reads it).
    UserDefined1 = mmUDAppt1
    UserDefined2 = mmUDAppt2
    UserDefined3 = mmUDAppt3
    UserDefined4 = mmUDAppt4
    UserDefined5 = mmUDAppt5
    UserDefined6 = mmUDAppt6
    UserDefined7 = mmUDAppt7
    UserDefined8 = mmUDAppt8
    RESOURCE_INTERVAL_ON = mmASAllowTimeIntervalOverridesInd
    PracticeSupportsMultipleContactNumbers = 3511  ' practice_as.as_multi_contact_nbrs_ind
    
    ' Insurance screens (060 Insurance): keys they read.
    CarePrecision_ON = 1526  ' practice_alerts.dupe_payer_check_ind
    FrmAllwEncsC989modifyAhReg4990To300 = mmVisLookupLimit
    INSURANCE_ENABLE_PATIENT_BEARS_RESPONSIBILITY = 1225  ' practice.pat_responsibility_ind
    MultipleCopayInd = 1226  ' practice.multi_copay_ind
    PP_PER_PAYER_ENC_NUM_HELP_DRAND = 1227  ' practice.fin_info_show_enc_nbr
    PP_PER_PAYER_FIN_INFO_TIED_TO_ENC = mmReqFinInfoLinkTab
    PatResponsibilityEligBenefitPref = 1228  ' practice.pat_resp_elig_benefit
    PatResponsibilityFinInfoPref = 1229  ' practice.pat_resp_fin_info
    PatientResponsibilityEnabled = INSURANCE_ENABLE_PATIENT_BEARS_RESPONSIBILITY
    PtePtSearchOptibrHicNoyesno = 1230  ' practice.enc_lookup_hic_search_ind
    ceriEncPatPrevSelfRun = 1231  ' practice.enc_pat_prev_self_run
    ceriPracEncWorklistWorkflow = 1232  ' practice.enc_worklist_workflow
    claimcommentaryrewriteind = mmEligRefInd
    ePrefInsuranceESInterface = mmEligRefInd
    ngDISPLAYENCINSBENEFIT = 1233  ' practice.display_enc_ins_benefit
    ngENCOUNTERBASEDINSURANCE = 1234  ' practice.enc_based_insurance
    ngPrefPresaveInsCardToPayerMstr = 1235  ' practice.presave_ins_card_ind
    patResElRefPcpName = 1236  ' practice.pat_resp_elig_pcp_name
    patResFinInfoVerifBy = 1237  ' practice.pat_resp_fin_verified_by
    patientidlabel = 1493  ' practice_ud.ud_patient_id_label
    selectTriggeredEligRefFlag = 1238  ' practice.triggered_elig_ref
    NGGetCommBoxUserPref = mmPyrLookupLimit
    ' Another version's names (229 ReportsFilter): the report location prompt, the first fiscal quarter
    ' (practice_misc report_first_qtr) and the mid-level providers' label.
    LimitEPMReportLocations = mmReportPrefLocationLimitPromptInd
    FirstFiscQtrName = mmReportFirstQtr
    Lbl_MidLevPhys = MidLevelProviderName
    MidLevelPhysRelationshipLabelPref = MidLevelProviderName
    ' 229's keys that no cache column holds: in the practice block of 1000, past its cache's columns, so
    ' each reads as unset (Nothing), as 1026 to 1036 above.
    PREF_RPT_TIME = 1037
    PREF_USER_DEF_ACTION_NAME = 1038
    PREF_USER_DEF_CREDENTIAL = 1039
    PREF_USER_DEF_DEGREE = 1040
    PREF_USER_DEF_FIRST_NAME = 1041
    PREF_USER_DEF_LAST_NAME = 1042
    PREF_USER_DEF_MID_NAME = 1043
    PREF_USER_DEF_PRV_PREF_NAME = 1044
    PREF_USER_DEF_SPECIALTY_CODE = 1045
    PREF_USER_DEF_STAFFID = 1046
    PREF_USER_DEF_SUFFIX_NAME = 1047
    PREF_USER_DEF_TITLE = 1048
    PREF_USER_DEF_VISTA_NAME = 1049
    PrefPQRSSpecialtyLibraryID = 1050
    REPORT_RUN_OFF_LINE_SQL = 1051
    RnU_RPT_COMPLETED_DAYS = 1052
    ' Person lookup (094): names its screens use. AllowAdd2Inclusion is no cache key: the lookup reads
    ' it as the preference_id of its preference_list row.
    acDefaultSearchbyVal = mmPatLookupCrsrStart
    acImaging_Drive_313 = mmDefReqMrNbr
    acListingValues = mmPeopLookupLimit
    AdvancedSearchAllowUserToOverrideFacesheetPhnfromPracticePref = mmUserPhoneticSearchInd
    AdvancedSearchPermitFaceSheetPhoneticSearch = mmPhoneticSearchInd
    AllowAdd2Inclusion = 94006
    chartDtlExcludeMedicalOutsource = mmGenOutsource
    ChartDtlUserDefined1Desc = mmUDChart5
    ChartDtlUserDefined2Desc = mmUDChart6
    ChartDtlUserDefined3Desc = mmUDChart7
    ChartDtlUserDefined4Desc = mmUDChart8
    CityOnPatSearch = mmDefCitySearchInd
    CommunicationSelChkbx = mmDefaultPreference
    ContactPref = mmGeneralDispContactPref
    DFT_HOME_PHONE = mmChartRequireHomePhone
    DFT_MOBILE_PHONE = mmChartReqCellphone
    DOB_MANDATORY_AS_NCPDPBIRTHDATE_CODE_FIELD = 1239  ' practice.req_ncpdp_birth_date_ind
    DueCountryKey = mmPracticeCountryKey
    eAlternatePhonePhone2163Req = mmChartReqAltphone
    eCellPhoneRequired2164 = mmChartReqCellphone
    eDayPhonePhone1777Req = mmChartRequireDayPhone
    eDayPhoneRequired = mmASRequireDayPhone
    eEmailRequired2165 = mmChartReqEmail
    eHomePhonePhone1778Req = mmChartRequireHomePhone
    eHomePhoneRequired = mmASRequireHomePhone
    EPM_HOH = mmChartHeadofHouseholdInd
    EPM_MANDATORY_UD5 = mmChartDefined5RequiredInd
    EPM_MANDATORY_UD6 = mmChartDefined6RequiredInd
    eSecondaryHomePhone2166Required = mmChartReqSecHmphone
    EXTERNAL_MPI_SHOW_EXPIRED_PERSONS_PREF = 1240  ' practice.ext_mpi_show_expired_ind
    GEN_MANDATORY_AS_NCPDPGENDER_CODE_FIELD = 1241  ' practice.req_ncpdp_gender_ind
    GEN_SaveTempExternalID = 1242  ' practice.save_temp_external_id_ind
    GetPracticePrefID_EnableSSNMask = 1243  ' practice.ssn_mask_ind
    lChartDtlUserDefined1Desc = mmUDChart1
    lChartDtlUserDefined2Desc = mmUDChart2
    lChartDtlUserDefined3Desc = mmUDChart3
    lChartDtlUserDefined4Desc = mmUDChart4
    License24HProv1PrefKey = 1244  ' practice.license_24h_prov1_label
    License24HProv2PrefKey = 1245  ' practice.license_24h_prov2_label
    LicenseAppointmentDateAsString = 3512  ' practice_as.as_appt_date_as_string_ind
    LicenseNoProv10PrefKey = 1246  ' practice.license_prov10_label
    LicenseNoProv1PrefKey = 1247  ' practice.license_prov1_label
    LicenseNoProv2PrefKey = 1248  ' practice.license_prov2_label
    LicenseNoProv3PrefKey = 1249  ' practice.license_prov3_label
    LicenseNoProv4PrefKey = 1250  ' practice.license_prov4_label
    LicenseNoProv5PrefKey = 1251  ' practice.license_prov5_label
    LicenseNoProv6PrefKey = 1252  ' practice.license_prov6_label
    LicenseNoProv7PrefKey = 1253  ' practice.license_prov7_label
    LicenseNoProv8PrefKey = 1254  ' practice.license_prov8_label
    LicenseNoProv9PrefKey = 1255  ' practice.license_prov9_label
    LicenseODBCRowLimitLong = mmPeopLookupLimit
    MANDATORY_ADDITIONAL_EMAIL = mmChartReqEmail
    MANDATORY_ADDTTIONAL_PHONE = mmChartReqAltphone
    MANDATORY_BILLING_PHONE = mmChartReqSecHmphone
    MANDATORY_BIRTHDATE_ADDPERSON = mmChartRequireBirthDate
    MANDATORY_CELL_PHONE = mmChartReqCellphone
    MANDATORY_CHURCH = mmChartDemographic4Required
    MANDATORY_CONTACT_ADD = 1256  ' practice.chrt_req_address_ind
    MANDATORY_CONTACT_CITY = 1257  ' practice.chrt_req_city_ind
    MANDATORY_CONTACT_STATE = 1258  ' practice.chrt_req_state_ind
    MANDATORY_CONTACT_ZIP = 1259  ' practice.chrt_req_zip_ind
    MANDATORY_FAX_FORMAT = mmGeneralReqContactPref
    MANDATORY_GUARANTOR_DOB_SEX_SELFONLY = mmChartEncRequireSexDOB
    MANDATORY_HOME_PHONE = mmChartRequireHomePhone
    MANDATORY_LANGUAGE = mmChartDemographic2Required
    MANDATORY_MAIL_DELIVERY_PHONE = mmChartReqAltphone
    MANDATORY_NOTIFICATION_PREF = 1260  ' practice.chrt_req_notification_pref_ind
    MANDATORY_PATIENT_STATUS = mmReqPatientStatus
    MANDATORY_PRIMARY_CARE_PRVDR = mmChartRequirePCP
    MANDATORY_RACE = mmChartDemographic1Required
    MANDATORY_RELIGION = mmChartDemographic3Required
    MANDATORY_SSN_ADDPERSON = mmChartRequireSSN
    MedrecLength = mmDefReqMrNbr
    MPI_ENABLE_EMAIL_PREFERENCE = mmNotificationPreference
    ngMedicalRecordIDType = mmPersonLookupSearchBy
    ngPcIDCheckForDuplicates = 1527  ' practice_alerts.pcid_ssn_dup_chk
    ngPcIDDemogSameSSN = 1528  ' practice_alerts.pcid_demog_dup_chk
    ngPcIDSSNAllToEXpage = 1529  ' practice_alerts.pcid_ssn_all_to_ex_page_ind
    ngPcIDSSNtoEXpage = 1530  ' practice_alerts.pcid_ssn_to_ex_page
    ngPrefChannelPreference = mmNotificationPreference
    ngPrefShowCSPAllergies = 1261  ' practice.csp_allergies_ind
    ngPrefShowCSPBilling = 1262  ' practice.csp_billing_ind
    ngPrefShowCSPChartPrep = 1263  ' practice.csp_chart_prep_ind
    ngPrefShowCSPCOM = 1264  ' practice.csp_com_ind
    ngPrefShowCSPDocuments = 1265  ' practice.csp_documents_ind
    ngPrefShowCSPInsurance = 1266  ' practice.csp_insurance_ind
    ngPrefShowCSPMedications = 1267  ' practice.csp_medications_ind
    ngPrefShowCSPProblems = 1268  ' practice.csp_problems_ind
    ngPrefShowCSPReferralsReports = 1269  ' practice.csp_referrals_reports_ind
    ngSetDefaultToCurrentDocType = 7015  ' user_wl_mgr_display_prefs.default_current_doc_type_ind
    PatientCommunication = mmNotificationPreference
    PatientStatus = mmDisplayPatientStatus
    Person_DisplayPercentPov = 1270  ' practice.display_percent_pov_ind
    PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF = mmPhoneticSearchInd
    PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF = mmUserPhoneticSearchInd
    Person_PrefixSuffix = mmAllowSuffixPrefixInd
    Person_SSNMask4 = mmDispL4SSNOnPLInd
    ' 094's person lookup names the same setting by its column's place, 54 in the practice misc cache, as "1,2,0,54".
    mmDispL4SSNOnPLIndByPlace = 12054
    PersonLookupMaxRecsRetrievedPref = mmPeopLookupLimit
    PLDefaultFocusCombo = mmPatLookupCrsrStart
    PLGetDefaultAreaCode = mmDefAreaCode
    PN_PERSON_LABEL_CHURCH = 1494  ' practice_ud.ud_person_church
    PN_PERSON_LABEL_PREF_LANG = 1495  ' practice_ud.ud_person_language
    PN_PERSON_LABEL_RACE = 1496  ' practice_ud.ud_person_race
    PN_PERSON_LABEL_RELIGION = 1497  ' practice_ud.ud_person_religion
    PN_PERSON_LABEL_UD1 = mmUDChart1
    PN_PERSON_LABEL_UD2 = mmUDChart2
    PN_PERSON_LABEL_UD3 = mmUDChart3
    PN_PERSON_LABEL_UD4 = mmUDChart4
    PN_PERSON_LABEL_UD5 = mmUDChart5
    PN_PERSON_LABEL_UD6 = mmUDChart6
    PN_PERSON_LABEL_UD7 = mmUDChart7
    PN_PERSON_LABEL_UD8 = mmUDChart8
    PN_WANT_CONTACT_PREFERENCE_BY_MODALITY = mmGeneralDispContactPref
    PN_WANT_PRIVACY_TAB = 1271  ' practice.privacy_tab_ind
    PN_WANT_PRIVACY_TAB_B = PN_WANT_PRIVACY_TAB
    PracticeTabOrderChanged = 1272  ' practice.person_tab_order_ind
    PSN_ADD_COMM_CODE_MANDATORY_2 = mmChartCommunityCodeRequired
    PSN_ADD_DESCENDANCY_MANDATORY_2 = mmChartUDSDecendancyRequired
    PSN_ADD_GRD_FAMMEMB_MANDATORY_2 = mmChartUDSFamilyInformationRequired
    PSN_ADD_HOH_MANDATORY_2 = mmChartHeadofHouseholdInd
    PSN_ADD_IHS_ELIG_STAT_MANDATORY_2 = mmChartUDSIHSEligibilityRequired
    PSN_ADD_MANDATORY_CHURCH_2 = mmChartDemographic4Required
    PSN_ADD_MANDATORY_LANG_2 = mmChartDemographic2Required
    PSN_ADD_MANDATORY_RACE_2 = mmChartDemographic1Required
    PSN_ADD_MANDATORY_RELIG_2 = mmChartDemographic3Required
    PSN_ADD_MANDATORY_STATE_LICENSE_1_2 = 1273  ' practice.chrt_req_state_license1_ind
    PSN_ADD_MANDATORY_STATE_LICENSE_2_2 = 1274  ' practice.chrt_req_state_license2_ind
    PSN_ADD_MANDATORY_UD1_FLD_2 = mmChartDefined1RequiredInd
    PSN_ADD_MANDATORY_UD2_FLD_2 = mmChartDefined2RequiredInd
    PSN_ADD_MANDATORY_UD3_FLD_2 = mmChartDefined3RequiredInd
    PSN_ADD_MANDATORY_UD4_FLD_2 = mmChartDefined4RequiredInd
    PSN_ADD_MANDATORY_UD7_FLD_2 = mmChartDefined7RequiredInd
    PSN_ADD_MANDATORY_UD8_FLD_2 = mmChartDefined8RequiredInd
    PSN_ADD_MANDATORY_UD9_FLD_2 = mmChartDefined9RequiredInd
    PSN_ADD_PDP_MANDATORY_2 = mmChartRequirePDP
    PSN_ADD_TRIBAL_CLASSIFICTN_MANDATORY_2 = mmChartUDSTribalClassificationRequired
    ResolveEMPIOvrrdInd = mmOverrideEntEMPIInd
    Sienna43PrefCompany = 1275  ' practice.ext_person_company
    SSN_IS_PERNO = 1276  ' practice.ssn_is_person_nbr_ind
    STANDARD_FAX_FORMAT = mmGeneralDispContactPref
    STD_PERSON_LU_CNST_WORDING = 1277  ' practice.person_consent_wording_ind
    System_EligiFileGenerationTool = mmEligRefInd
    SystemMedicalRecordNumber = mmDefReqMrNbr
    TurnOnEmail = 1278  ' practice.person_email_ind
    UD_COLL_UD1_MANDATORY = mmChartDefined1RequiredInd
    UD_COLL_UD2_MANDATORY = mmChartDefined2RequiredInd
    UD_COLL_UD3_MANDATORY = mmChartDefined3RequiredInd
    UD_COLL_UD4_MANDATORY = mmChartDefined4RequiredInd
    UD_COMBO_COMMCODE_MANDATORY = mmChartCommunityCodeRequired
    UD_COMBO_DECENDENCY_MANDATORY = mmChartUDSDecendancyRequired
    UD_COMBO_IHS_ELIG_STAT_MANDATORY = mmChartUDSIHSEligibilityRequired
    UD_COMBO_TRIBAL_CLASSIFICTN_MANDATORY = mmChartUDSTribalClassificationRequired
    UD_COMBO_UD1_MANDATORY = mmChartDefined1RequiredInd
    UD_COMBO_UD2_MANDATORY = mmChartDefined2RequiredInd
    UD_COMBO_UD3_MANDATORY = mmChartDefined3RequiredInd
    UD_COMBO_UD4_MANDATORY = mmChartDefined4RequiredInd
    UD_COMBO_UD7_MANDATORY = mmChartDefined7RequiredInd
    UD_COMBO_UD8_MANDATORY = mmChartDefined8RequiredInd
    UD_COMBO_UD9_MANDATORY = mmChartDefined9RequiredInd
    UD_GRD_FAMMEMB_MANDATORY = mmChartUDSFamilyInformationRequired
    UD_OTH_UD10_MANDATORY = mmChartDefined10RequiredInd
    UD_OTH_UD8_MANDATORY = mmChartDefined8RequiredInd
    UD_OTH_UD9_MANDATORY = mmChartDefined9RequiredInd
    UD_PDP_MANDATORY = mmChartRequirePDP
    UD_REL_UD11_MANDATORY = mmChartDefined11RequiredInd
    UD_REL_UD12_MANDATORY = mmChartDefined12RequiredInd
    UD_REL_UD13_MANDATORY = mmChartDefined13RequiredInd
    UD_REL_UD14_MANDATORY = mmChartDefined14RequiredInd
    UD_REL_UD5_MANDATORY = mmChartDefined5RequiredInd
    UD_REL_UD6_MANDATORY = mmChartDefined6RequiredInd
    UD_REL_UD7_MANDATORY = mmChartDefined7RequiredInd
    UD_STATE_LIC_1_MANDATORY = PSN_ADD_MANDATORY_STATE_LICENSE_1_2
    UD_STATE_LIC_2_MANDATORY = PSN_ADD_MANDATORY_STATE_LICENSE_2_2
    UseBillingLinkAsBillingPref = mmDefReqMrNbr
    ViewByInappropriateProvisibPref = 1279  ' practice.view_by_provider_ind
    WORK_CONTACT_NUM = mmChartRequireDayPhone
    ' Practice preferences the encounter payer (139) reads.
    ARProcessPref_AlwaysDefaultToProviderPlanId = CheckContractForAssignBenefits
    ARProcessPref_CaseRulesDisallowPayerSequenceEditInd = 1280  ' practice.cm_disallow_payer_seq_edit_ind
    RequireInsVerification = mmAFConfirmInsurance
    SARADEFAULT = mmAlertsEncInd
    DIAGDEFAULT = mmAlertsUnitInd
    ZTEDEFAULT = mmAlertsMaxAmtInd
    PracticeGlobalMedicalPaymentCopays = 1281  ' practice.global_copays_ind
    gppBILL_UNASSOCIATED = CaseMgtInsFromEnc
    ' A practice preference the EHR patient banner (009) reads for the EPM system alerts: the referral
    ' and scheduling system alert.
    PF_CHK_RESOURCE_SCHEDULING = mmAlertsPSysRefSchedulingSystem
    ' General reports (082 Sql.General): the patient provider labels and the contact preference
    ' under their names above, and the report settings below.
    PatProviderLabel1 = mmPatProv1
    PatProviderLabel2 = mmPatProv2
    PatProviderLabel3 = mmPatProv3
    PatProviderLabel4 = mmPatProv4
    PatProviderLabel5 = mmPatProv5
    PatProviderLabel6 = mmPatProv6
    PatProviderLabel7 = mmPatProv7
    PatProviderLabel8 = mmPatProv8
    PatProviderLabel9 = mmPatProv9
    PatProviderLabel10 = mmPatProv10
    PatProviderLabel11 = mmPatProv11
    PatProviderLabel12 = mmPatProv12
    ShowContactPreference = mmGeneralDispContactPref
    gciPostUnpostedBatches = 1282  ' practice.post_unposted_batches_ind
    ShowPatientsPracticeAreaName = mmNotificationPreference
    ShowPatientProfileRequestPref = 1283  ' practice.pat_profile_request_ind
    Rental_Enhancements = mmRecRentalBilling
    MedRecNbrFormat = mmDefReqMrNbr
    MedMgrAcctCaption = mmDefReqMrNbr
    Interfaces_ScanningFilePickupDirectory = mmDefaultDocuScanAgent
    RevStmtExportNoticeDaysPrior = 1374  ' practice_forms.stmt_export_notice_days
    Pvt_PopulateSSNWithDefaultValue = 1681  ' practice_defaults.def_ssn
    Pvt_ByPassDefaultSSN = 1284  ' practice.bypass_def_ssn_ind
    PracPref_PatBal_UsrDefinedDtFltr = 1682  ' practice_defaults.def_pat_bal_ud_date_filter
    PracPref_PatBal_UserDefinedFinClassFltr = 1683  ' practice_defaults.def_pat_bal_fin_class_filter
    PracPref_PatBal_ShowEnbldDisbled = 1684  ' practice_defaults.def_pat_bal_show_enabled
    PracPref_PatBal_ServiceDtFltr = 1685  ' practice_defaults.def_pat_bal_service_date_filter
    PracPref_PatBal_PostDtFltr = 1686  ' practice_defaults.def_pat_bal_post_date_filter
    PracPref_PatBal_DischDtFltr = 1687  ' practice_defaults.def_pat_bal_disch_date_filter
    PracPref_PatBal_BillingDtFltr = 1688  ' practice_defaults.def_pat_bal_billing_date_filter
    PracPref_PatBal_AdmnDtFltr = 1689  ' practice_defaults.def_pat_bal_admit_date_filter
    PatDemoVerification = 1285  ' practice.pat_demo_verification_ind
    PPCreateChartFormat1 = mmUDChart1
    PPCreateChartFormat2 = mmUDChart2
    PPCreateChartFormat3 = mmUDChart3
    PPCreateChartFormat4 = mmUDChart4
    PPCreateChartFormat5 = mmUDChart5
    PPCreateChartFormat6 = mmUDChart6
    PPCreateChartFormat7 = mmUDChart7
    PPCreateChartFormat8 = mmUDChart8
    HINS_By_SSN = 1286  ' practice.dupe_hins_by_ssn
    HINS_By_LastName_DOB = 1287  ' practice.dupe_hins_by_name_dob
    ' Another version's names (243 Sql.Financial), joined by what each report does with them: the
    ' patient provider captions (the fallback "Pat ProvN"), the additional provider caption (the
    ' fallback "Addtl Prov", 1426), the outsource agency column (1793) and the case columns and
    ' steps (1930).
    ADDITIONAL_PROVIDER_DESCRIPTION = mmChargePhysCaption
    ADDTL_PROVIDER_LABEL = mmChargePhysCaption
    ADDTNL_PROV_NM = mmChargePhysCaption
    ARDATE_ENTRY_PREFERENCE = mmGenOutsource
    AdditionalProviderLabel1426 = mmChargePhysCaption
    CONS_RET_PROV1 = mmPatProv1
    CONS_RET_PROV2 = mmPatProv2
    CONS_RET_PROV3 = mmPatProv3
    CONS_RET_PROV4 = mmPatProv4
    CONS_RET_PROV5 = mmPatProv5
    CONS_RET_PROV6 = mmPatProv6
    CONS_RET_PROV7 = mmPatProv7
    CONS_RET_PROV8 = mmPatProv8
    CONS_RET_PROV9 = mmPatProv9
    CONS_RET_PROV10 = mmPatProv10
    CONS_RET_PROV11 = mmPatProv11
    CONS_RET_PROV12 = mmPatProv12
    CaseMGT = mmCaseMgmtEnabled
    CaseManagement1930 = mmCaseMgmtEnabled
    CaseMgt_Pref_EnableCaseMgt = mmCaseMgmtEnabled
    Case_Casetracking = mmCaseMgmtEnabled
    Collections_OutsourceAgency_AssignByTran = mmGenOutsource
    DEFAULT_PROVIDER_1_LABEL = mmPatProv1
    DEFAULT_PROVIDER_2_LABEL = mmPatProv2
    DEFAULT_PROVIDER_3_LABEL = mmPatProv3
    DEFAULT_PROVIDER_4_LABEL = mmPatProv4
    DEFAULT_PROVIDER_5_LABEL = mmPatProv5
    DEFAULT_PROVIDER_6_LABEL = mmPatProv6
    DEFAULT_PROVIDER_7_LABEL = mmPatProv7
    DEFAULT_PROVIDER_8_LABEL = mmPatProv8
    DEFAULT_PROVIDER_9_LABEL = mmPatProv9
    DEFAULT_PROVIDER_10_LABEL = mmPatProv10
    DEFAULT_PROVIDER_11_LABEL = mmPatProv11
    DEFAULT_PROVIDER_12_LABEL = mmPatProv12
    ENHANCED_ENTERPRISE_SECURITY_ENABLED = mmGenOutsource
    EVENT_FORM_MACHINE_HEADER_PREF3 = mmChargePhysCaption
    EncTransHdr10 = mmPatProv1
    EncTransHdr11 = mmPatProv2
    EncTransHdr12 = mmPatProv3
    EncTransHdr13 = mmPatProv4
    EncTransHdr14 = mmPatProv5
    EncTransHdr15 = mmPatProv6
    EncTransHdr16 = mmPatProv7
    EncTransHdr17 = mmPatProv8
    EncTransHdr18 = mmPatProv9
    EncTransHdr19 = mmPatProv10
    EncTransHdr20 = mmPatProv11
    EncTransHdr21 = mmPatProv12
    MULTI_LEVEL_AGENCIES = mmGenOutsource
    Mid = mmChargePhysCaption
    MultipleOutsourcingAgency = mmGenOutsource
    OUTSOURCE_AGENCY = mmGenOutsource
    OutsourcingVisitVendor = mmGenOutsource
    PATIENT_PROVIDER1 = mmPatProv1
    PATIENT_PROVIDER2 = mmPatProv2
    PATIENT_PROVIDER3 = mmPatProv3
    PATIENT_PROVIDER4 = mmPatProv4
    PATIENT_PROVIDER5 = mmPatProv5
    PATIENT_PROVIDER6 = mmPatProv6
    PATIENT_PROVIDER7 = mmPatProv7
    PATIENT_PROVIDER8 = mmPatProv8
    PATIENT_PROVIDER9 = mmPatProv9
    PATIENT_PROVIDER10 = mmPatProv10
    PATIENT_PROVIDER11 = mmPatProv11
    PATIENT_PROVIDER12 = mmPatProv12
    PAT_PROV_1 = mmPatProv1
    PAT_PROV_2 = mmPatProv2
    PAT_PROV_3 = mmPatProv3
    PAT_PROV_4 = mmPatProv4
    PAT_PROV_5 = mmPatProv5
    PAT_PROV_6 = mmPatProv6
    PAT_PROV_7 = mmPatProv7
    PAT_PROV_8 = mmPatProv8
    PAT_PROV_9 = mmPatProv9
    PAT_PROV_10 = mmPatProv10
    PAT_PROV_11 = mmPatProv11
    PAT_PROV_12 = mmPatProv12
    PPAT1 = mmPatProv1
    PPAT2 = mmPatProv2
    PPAT3 = mmPatProv3
    PPAT4 = mmPatProv4
    PPAT5 = mmPatProv5
    PPAT6 = mmPatProv6
    PPAT7 = mmPatProv7
    PPAT8 = mmPatProv8
    PPAT9 = mmPatProv9
    PPAT10 = mmPatProv10
    PPAT11 = mmPatProv11
    PPAT12 = mmPatProv12
    PRACTICE_PAT_PROV2_ACT = mmPatProv2
    PRACTICE_PAT_PROV3_ACT = mmPatProv3
    PRACTICE_PAT_PROV4_ACT = mmPatProv4
    PRACTICE_PAT_PROV5_ACT = mmPatProv5
    PRACTICE_PAT_PROV6_ACT = mmPatProv6
    PRACTICE_PAT_PROV7_ACT = mmPatProv7
    PRACTICE_PAT_PROV8_ACT = mmPatProv8
    PRACTICE_PAT_PROV9_ACT = mmPatProv9
    PRACTICE_PAT_PROV10_ACT = mmPatProv10
    PRACTICE_PAT_PROV11_ACT = mmPatProv11
    PRACTICE_PAT_PROV12_ACT = mmPatProv12
    PRACTICE_PAT_PROV_ACT = mmPatProv1
    PRAC_GALRANO = mmCaseMgmtEnabled
    PROVIDER_1 = mmPatProv1
    PROVIDER_2 = mmPatProv2
    PROVIDER_3 = mmPatProv3
    PROVIDER_4 = mmPatProv4
    PROVIDER_5 = mmPatProv5
    PROVIDER_6 = mmPatProv6
    PROVIDER_7 = mmPatProv7
    PROVIDER_8 = mmPatProv8
    PROVIDER_9 = mmPatProv9
    PROVIDER_10 = mmPatProv10
    PROVIDER_11 = mmPatProv11
    PROVIDER_12 = mmPatProv12
    PROVIDER_SELECTION = mmChargePhysCaption
    PatientProvider1Label = mmPatProv1
    PatientProvider2Label = mmPatProv2
    PatientProvider3Label = mmPatProv3
    PatientProvider4Label = mmPatProv4
    PatientProvider5Label = mmPatProv5
    PatientProvider6Label = mmPatProv6
    PatientProvider7Label = mmPatProv7
    PatientProvider8Label = mmPatProv8
    PatientProvider9Label = mmPatProv9
    PatientProvider10Label = mmPatProv10
    PatientProvider11Label = mmPatProv11
    PatientProvider12Label = mmPatProv12
    Prov_Addtl_Prov = mmChargePhysCaption
    Provider1Label = mmPatProv1
    Provider2Label = mmPatProv2
    Provider3Label = mmPatProv3
    Provider4Label = mmPatProv4
    Provider5Label = mmPatProv5
    Provider6Label = mmPatProv6
    Provider7Label = mmPatProv7
    Provider8Label = mmPatProv8
    Provider9Label = mmPatProv9
    Provider10Label = mmPatProv10
    Provider11Label = mmPatProv11
    Provider12Label = mmPatProv12
    Provider_Treating_Provider_1 = mmPatProv1
    Provider_Treating_Provider_2 = mmPatProv2
    Provider_Treating_Provider_3 = mmPatProv3
    Provider_Treating_Provider_4 = mmPatProv4
    Provider_Treating_Provider_5 = mmPatProv5
    Provider_Treating_Provider_6 = mmPatProv6
    Provider_Treating_Provider_7 = mmPatProv7
    Provider_Treating_Provider_8 = mmPatProv8
    Provider_Treating_Provider_9 = mmPatProv9
    Provider_Treating_Provider_10 = mmPatProv10
    Provider_Treating_Provider_11 = mmPatProv11
    Provider_Treating_Provider_12 = mmPatProv12
    RETURN_CASE_DESCRIPTION = mmCaseMgmtEnabled
    SHOW_PRACT_OUTSOURCE_AGENCY = mmGenOutsource
    ScheduleReassignedToProviderID = mmChargePhysCaption
    ShowOutsourceAgency1793 = mmGenOutsource
    USE_FUTURE_CASEMGT_FUNC = mmCaseMgmtEnabled
    UseSurgery = mmCaseMgmtEnabled
    mmCaseMgmtFinActivated = mmCaseMgmtEnabled
    ' Practice settings of the financial reports (243 Sql.Financial). One key where several reports
    ' name the same setting:
    ' The outsourced-accounts filter
    enableOutSourcing = mmGenOutsource
    IsOutsourcingControlled = enableOutSourcing
    ' The outsource agency column filtered as typed text
    SHRT_AGEN_IND = 1288  ' practice.short_agency_ind
    ' The referral provider work table
    RefProvList = 1289  ' practice.ref_prov_list_ind
    PrefENDrillDownNotUseChgTbl = RefProvList
    PayerType = RefProvList
    CaseMgt_Pref_AgingIncCasesinPatRespRpts = RefProvList
    ' 18 more filters of the activity detail
    PMRevBilling = 1290  ' practice.rev_billing_ind
    ' 14 more filters of the activity detail (charge status)
    PMMedReconcl = 1291  ' practice.med_reconcile_ind
    ' The in-progress status filter
    ChargeStatusProgress = mmInProgressInd
    mmIncExcInProgressStatus = ChargeStatusProgress
    ' The follow-up date and encounter status filters of the collection list
    AutoFuncPracInsIDAllFin = 1292  ' practice.col_fup_all_fin_class_ind
    ' The encounter status filter of the reason codes by transaction
    UseEDRForFinancialReport = 1293  ' practice.edr_financial_rpt_ind
    ' The patient-pay tab's financial and eligibility information links (two settings)
    mmPatientPayTabFinInfoLinkTab = mmReqFinInfoLinkTab
    mmPatientPayTabEligBnfInfoLinkTab = mmReqEligBnfInfoLinkTab
    ' The captions of the billing-collections and user-defined fields 1 to 4
    Billing_Collections1 = mmBillingCollectionUD1
    Billing_Collections2 = mmBillingCollectionUD2
    Billing_Collections3 = mmBillingCollectionUD3
    Billing_Collections4 = mmBillingCollectionUD4
    PUSERFIELD1 = mmUDVisit1
    PUSERFIELD2 = mmUDVisit2
    PUSERFIELD3 = mmUDVisit3
    PUSERFIELD4 = mmUDVisit4
    ' 043's practice preferences (file maintenance reports): the provider types are the patient
    ' provider captions; the three names of a provider type all read that type's column header.
    ProviderType1 = mmPatProv1
    ProviderType2 = mmPatProv2
    ProviderType3 = mmPatProv3
    ProviderType4 = mmPatProv4
    ProviderType5 = mmPatProv5
    ProviderType6 = mmPatProv6
    ProviderType7 = mmPatProv7
    ProviderType8 = mmPatProv8
    ProviderType9 = mmPatProv9
    ProviderType10 = mmPatProv10
    ProviderType11 = mmPatProv11
    ProviderType12 = mmPatProv12
    ProvType_Prov1_Ind = ProviderType1
    ProvType_Prov2_Ind = ProviderType2
    ProvType_Prov3_Ind = ProviderType3
    ProvType_Prov4_Ind = ProviderType4
    ProvType_Prov5_Ind = ProviderType5
    ProvType_Prov6_Ind = ProviderType6
    ProvType_Prov7_Ind = ProviderType7
    ProvType_Prov8_Ind = ProviderType8
    ProvType_Prov9_Ind = ProviderType9
    ProvType_Prov10_Ind = ProviderType10
    ProvType_Prov11_Ind = ProviderType11
    ProvType_Prov12_Ind = ProviderType12
    providerTypeProvider1H = ProviderType1
    providerTypeProvider2H = ProviderType2
    providerTypeProvider3H = ProviderType3
    providerTypeProvider4H = ProviderType4
    providerTypeProvider5H = ProviderType5
    providerTypeProvider6H = ProviderType6
    providerTypeProvider7H = ProviderType7
    providerTypeProvider8H = ProviderType8
    providerTypeProvider9H = ProviderType9
    providerTypeProvider10H = ProviderType10
    providerTypeProvider11H = ProviderType11
    providerTypeProvider12H = ProviderType12
    ALTERNATE_USER_DEFINED_1_36 = mmUDAppt1
    ALTERNATE_USER_DEFINED_2_37 = mmUDAppt2
    AnesthesiaConcurrencyReport = mmConcurrencyLibId
    ' Practice preferences the preference screens (200) read and write.
    APPTS_PREF_DEFAULT_DAY_VIEW_START_TIME = mmDefPracStartTime
    CHSystemAlerts_PrefKeyID = mmAlertsShowContinuousInd
    Case_Description_Display_pref = mmCaseMgmtEnabled
    NGQSUserName_PrefKeyID = 1294  ' practice.web_services_user_name
    NxCCMerchantID_PrefKeyID = mmETMerchantID
    NxCCSecurePath_PrefKeyID = mmETRegKeyID
    OverrideHideDiscount = 1295  ' practice.override_hide_discount_ind
    Patinfo_user_defined_text_1 = mmUDChart1
    Patinfo_user_defined_text_2 = mmUDChart2
    Patinfo_user_defined_text_3 = mmUDChart3
    Patinfo_user_defined_text_4 = mmUDChart4
    PhoneticSearchOption = mmPhoneticSearchInd
    PractApptCalCalendarStart = mmASDefaultIncrement
    PractApptCalDisplayResourceIntervals = mmASAllowTimeIntervalOverridesInd
    Timemgmt_user_defined_text_1 = mmUDAppt1
    Timemgmt_user_defined_text_2 = mmUDAppt2
    UseNewSearch = mmICSNewSearchOption
    eLtrDefaultDefunctForm = mmBudgetLetterDefunct
    eLtrDefaultDeliquentForm = mmBudgetLetterDeliquent
    eLtrDefaultFinalForm = mmBudgetLetterFinal
    eLtrDefaultFirstForm = mmBudgetLetterFirst
    eLtrDefaultMissedForm = mmBudgetLetterMissed
    eLtrDefaultNormalForm = mmBudgetLetterNormal
    eLtrDefaultUnderpayForm = mmBudgetLetterUnderpay
    mmAppts_UserDefined1_Label = mmUDAppt1
    mmAppts_UserDefined2_Label = mmUDAppt2
    patient_5th_UDT_pref = mmUDChart5
    patient_6th_UDT_pref = mmUDChart6
    patient_7th_UDT_pref = mmUDChart7
    patient_8th_UDT_pref = mmUDChart8
    timemgmt_user_defined_text_3 = mmUDAppt3
    timemgmt_user_defined_text_4 = mmUDAppt4
    timemgmt_user_defined_text_5 = mmUDAppt5
    timemgmt_user_defined_text_6 = mmUDAppt6
    timemgmt_user_defined_text_7 = mmUDAppt7
    timemgmt_user_defined_text_8 = mmUDAppt8
    ' The system constants group the practice preferences (200) read as SystemConstants.<key>: SystemConstants names the group, not a key, and the key reads as the member after it.
    SystemConstants = SocSecNoMask
    SocSecNoMask = 1296  ' practice.ssn_no_mask_ind
    ' The report designer's (010) large-report bypass and its floor: another version's names.
    LargeReportsFloor = mmReportLrgRptBypassFloor
    LargeReportsBypass = mmReportLrgRptBypassInd
    ' The report designer's (010) other settings: its audit print titles (the user's), its report
    ' security switches and its anesthesia concurrency audit library.
    GCARFRMainTitleKey = mmACRptMainTitle
    GCARFRTargetEncInfoKey = mmACShowTargetEncInfo
    GCARFRRptTypeKey = mmACShowRptType
    GCARFRPracticeTitleKey = mmACShowPracTitle
    GCARFRDateTimeKey = mmACShowDateTime
    ngPrefSecurityOff = 1297  ' practice.rpt_security_off_ind
    ngPrefRptShowNoSecurity = 1298  ' practice.rpt_show_no_security_ind
    ngpJobDetailGenerateTimeOfService = 3039  ' as_prefs.as_job_detail_tos_ind
    SPFReportAnestheiaConcurrencyAuditProviderID = mmConcurrencyLibId
    ' Other names (129 report listings) of the report's practice title, the preference each listing shows
    ' in header 6 (the listings that give it by number read 1984); and the practice's country key.
    PracticeName = mmReportPracticeTitleDefault
    kSitePracticeName = mmReportPracticeTitleDefault
    FACILITY_NAME = mmReportPracticeTitleDefault
    Facility = mmReportPracticeTitleDefault
    eNGIPracticeName = mmReportPracticeTitleDefault
    PracticeNamePref = mmReportPracticeTitleDefault
    LocalPracticeCodeIdentifier = mmReportPracticeTitleDefault
    pnPracticeName = mmReportPracticeTitleDefault
    Client_Name = mmReportPracticeTitleDefault
    pkid1984 = mmReportPracticeTitleDefault
    NGP_PRACTICE_NAME = mmReportPracticeTitleDefault
    PRACINFO_ADDRESS1 = mmReportPracticeTitleDefault
    ePrefAddr1 = mmReportPracticeTitleDefault
    ReportPracticeName = mmReportPracticeTitleDefault
    PracticeGroupName = mmReportPracticeTitleDefault
    ePracticeId = mmReportPracticeTitleDefault
    InstallationName = mmReportPracticeTitleDefault
    ASSEMBLE_BILLING_SYSTEM_FOR_WORKSTATION = mmReportPracticeTitleDefault
    Integration_Country = mmPracticeCountryKey
End Enum
