' Column aliases the file maintenance reports set by name. Where the part's reports that write
' numbers give the same column (FilterColumn) an alias, the name takes that number (names of the
' form C<n>_COL_... carry theirs); aliases are the same catalogue across reports (64 created, 65
' created by, 66 modified, 67 modified by, 492 deleted ...). For the rest no source gives a number:
' the report designer (010) only needs ColumnAlias positive and unique within the report
' (MMCheckForColumnAlias, MMCheckForDuplicateColumnAlias; memorized reports match on it), so they
' take new numbers, unique across these enums: 4301 up, above every alias the parts give (at most
' 3337). ColumnAlias is a Short, so the 43001 range does not fit.

' Used by modProvLicenseList.vb.
Friend Enum NGCOLUMNALIASTYPE As Short
    PROVIDERNAME = 4301
    PROV_DESCRIPTION = 4302
    DELETE_IND = 492    ' as the part's reports that write numbers give the same column
    ADDRESS1 = 9    ' as the part's reports that write numbers give the same column
    ADDRESS2 = 10    ' as the part's reports that write numbers give the same column
    CITY = 4306
    STATE = 4307
    ZIP = 1574    ' as the part's reports that write numbers give the same column
    COUNTY = 15    ' as the part's reports that write numbers give the same column
    COUNTRY = 16    ' as the part's reports that write numbers give the same column
    HM_ADDRESS1 = 4311
    HM_ADDRESS2 = 4312
    HM_CITY = 4313
    HM_STATE = 4314
    HM_ZIP = 4315
    HM_COUNTY = 4316
    HM_COUNTRY = 4317
    OTHER1_NAME = 4318
    OTHER1_ADDRESS1 = 4319
    OTHER1_ADDRESS2 = 4320
    OTHER1_CITY = 4321
    OTHER1_STATE = 4322
    OTHER1_ZIP = 4323
    OTHER1_COUNTY = 4324
    OTHER1_COUNTRY = 4325
    OTHER2_NAME = 4326
    OTHER2_ADDRESS1 = 4327
    OTHER2_ADDRESS2 = 4328
    OTHER2_CITY = 4329
    OTHER2_STATE = 4330
    OTHER2_ZIP = 4331
    OTHER2_COUNTY = 4332
    OTHER2_COUNTRY = 4333
    PHONE = 4334
    HM_PHONE = 4335
    HME_FAX = 4336
    MOBILE_PHONE = 1490    ' as the part's reports that write numbers give the same column
    OTHER1_PHONE = 4338
    OTHER2_PHONE = 4339
    FAX_NUMBER = 4340
    FAX_EXTRAS = 1367    ' as the part's reports that write numbers give the same column
    PAGER = 4342
    EMAIL = 14    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_ATTENDING = 1529    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_REFERRING = 1518    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PCP = 1517    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_ADMITTING = 1516    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_1_CONSULTING = 1514    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_2_CONSULTING = 1515    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_SUPERVISING = 1513    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER1 = 1501    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER2 = 1502    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER3 = 1503    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER4 = 1504    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER5 = 1505    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER6 = 1506    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER7 = 1507    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER8 = 1508    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER9 = 1509    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER10 = 1510    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER11 = 1511    ' as the part's reports that write numbers give the same column
    PROVIDER_TYPE_PROVIDER12 = 1512    ' as the part's reports that write numbers give the same column
    TAXONOMY_ID = 702    ' as the part's reports that write numbers give the same column
    MCS_REFERTO = 4364
    PROV_SUB1 = 4365
    PROV_SUB2 = 4366
    SHOW_NOTES_ON_APPT = 4367
    NOTES = 154    ' as the part's reports that write numbers give the same column
    DEGREE = 4369
    SSN = 4370
    SPECIALTY_CODE1 = 4371
    SPECIALTY_CODE2 = 4372
    OTHER_LICENSE_ID = 4373
    OTHER_LICENSE_DESC = 4374
    PRIMARY_LOCATION_ID = 4375
    EMPLOYER_NAME = 4376
    LANGUAGE1 = 4377
    LANGUAGE2 = 4378
    LANGUAGE3 = 4379
    EXPORT_SERVICE_IND = 4380
    SALUTORY_NAME = 4381
    SPOUSE_NAME = 4382
    LETTER_CODE = 4383
    HOSPITAL_AFFILIATION = 4384
    PROVIDER_ID = 568    ' as the part's reports that write numbers give the same column
    NATIONAL_PROVIDER_ID = 4386
    PROVIDER_PRACTICE_MSTR_IND = 4387
    EPMPROV = 4388
    EMRPROV = 4389
    EPMPTPROV = 4390
    EPMMLPROV = 4391
    EMRPTPROV = 4392
    EMRMLPROV = 4393
    PDAPROV = 4394
    PATEDPROV = 4395
    DCSPROV = 4396
    PATSYNPROV = 4397
    EASPROV = 4398
    EASPTPROV = 4399
    RTSPROV = 4400
    NEXTMDPROV = 4401
    FORMPROV = 4402
    NEXTRT_PROV = 4403
    DSHBRD_PROV = 4404
End Enum

' Used by modLocation.vb.
Friend Enum eCrystalColumnAlias As Short
    AGACColumnsColumn = 492    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptEPMLRPTSResourceID = 1355    ' as the part's reports that write numbers give the same column
    AGACColumnsColumn73 = 4407
    eCreditCardPayeeRecordAddress1 = 9    ' as the part's reports that write numbers give the same column
    AGACColumnsColumn10 = 10    ' as the part's reports that write numbers give the same column
    AGACColumnsColumn11 = 4410
    ePatientAddress5 = 16    ' as the part's reports that write numbers give the same column
    ePatientAddress4 = 15    ' as the part's reports that write numbers give the same column
    EPMLRPTSPhone = 4413
    FileMaintenanceLocationRptEPMLRPTSCareFacID = 4414
    FileMaintenanceLocationRptEPMLRPTSBCBSFacID = 4415
    FileMaintenanceLocationRptEPMLRPTSCAIDFacID = 4416
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSHCFA = 4417
    FileMaintenanceLocationRptEPMLRPTSAltPhoneDesc = 1361    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptEPMLRPTSAltPhone = 460    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptEPMLRPTSClia = 4420
    AGACColumnsColumn94 = 1230    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptEPMLRPTSAreaCode = 4422
    FileMaintenanceLocationRptEPMLRPTSDMEProviderNbr = 4423
    BaseRptEMPSExtID = 4424
    FileMaintenanceLocationRptEPMLRPTSFacEntID = 4425
    ARPostRptEPMLRPTSFax = 4426
    FileMaintenanceLocationRptEPMLRPTSFaxExtras = 1367    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptEPMLRPTSInternalLoc = 4428
    FileMaintenanceLocationRptEPMLRPTSSubgrouping1 = 4429
    FileMaintenanceLocationRptEPMLRPTSSubgrouping2 = 4430
    FileMaintenanceLocationRptEPMLRPTSLocType = 4431
    FileMaintenanceLocationRptEPMLRPTSMammoCertNbr = 4432
    BaseRpt2SiteID = 4433
    FileMaintenanceLocationRptEPMLRPTSSIMLibrary = 4434
    FileMaintenanceLocationRptEPMLRPTSSIMExcLib = 1374    ' as the part's reports that write numbers give the same column
    AGACColumnsColumn154 = 154    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSUB92Bill = 4437
    FileMaintenanceLocationRptEPMLRPTSUB92GracePeriod = 4438
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocAddr1 = 4439
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocAddr2 = 4440
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCityStateZip = 4441
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCountry = 4442
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCounty = 4443
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocMammoCertNbr = 4444
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocClia = 4445
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocUB92GracePeriod = 4446
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocDMEProviderNbr = 4447
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocBCBSFacID = 4448
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocHcfa = 4449
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCaidFacID = 4450
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCareFacID = 4451
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocFacLoc = 4452
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSNationalProviderID = 4453
    EBCharsOnHCFA = 1495    ' as the part's reports that write numbers give the same column
    ExportRptsCrystalColumnAliasesEPMLRPTSLocTaxID = 4455
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSDMENPI = 4456
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracClmDMENPI = 4457
    FileMaintenanceProviderRptEPMLRPTSTaxonomy = 702    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSSched = 4459
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSFac = 4460
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentType = 4461
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSEffDt = 1308    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSExpDt = 1309    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentNum = 2685    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentNotes = 2744    ' as the part's reports that write numbers give the same column
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSEnableCrossWalkInChargeEntry = 4466
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCrossWalkOrder = 4467
    FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSReqSurgicalCodeAtChargeEntry = 4468
End Enum

' Used by modContractList.vb.
Friend Enum NGMnemonicAliasTypeConstants As Short
    AliasCtrctContractID = 1304    ' as the part's reports that write numbers give the same column
    AliasCtrctName = 4470
    AliasEffDate = 1308    ' as the part's reports that write numbers give the same column
    AliasExpDate = 1309    ' as the part's reports that write numbers give the same column
    AliasDefCoPayIndicator = 4473
    AliasDefCoPayAmount = 1324    ' as the part's reports that write numbers give the same column
    AliasDefDeductibleIndicator = 4475
    AliasDefReferringPhysicianReqInd = 4476
    AliasDefAuthIndicator = 4477
    AliasProrateIndicator = 673    ' as the part's reports that write numbers give the same column
    AliasDefCapitation = 4479
    AliasDefPercentOfChargeParInd = 4480
    AliasDefPercentOfChargeNonInd = 4481
    AliasClaimType = 4482
    AliasCPT4Code = 4483
    AliasCPT4Desc = 4484
    AliasFeeEffectiveDate = 4485
    AliasFeeExpirationDate = 4486
    AliasCptCapitationIndicator = 4487
    AliasMultiProcDiscountDescOverride = 4488
    AliasBaseCpt4cd = 4489
    AliasNfSPercentOfChargeIndicator = 4490
    AliasNfPPercentOfChargeIndicator = 4491
    AliasNfSSupplementalPercentOfChargeInd = 4492
    AliasNfPSupplementalPercentOfChargeInd = 4493
    AliasAllowedAmount = 1310    ' as the part's reports that write numbers give the same column
    AliasReimbursedAmount = 1311    ' as the part's reports that write numbers give the same column
    AliasPercentOfChargeNonInd = 1312    ' as the part's reports that write numbers give the same column
    AliasNonParReimbursed = 1677    ' as the part's reports that write numbers give the same column
    AliasFacAllowedAmount = 4498
    AliasFacReimbursed = 4499
    AliasNonParFacPercent = 4500
    AliasFacNonParReimbursed = 4501
    AliasAutoAdjustementIndicator = 4502
    AliasAuthorizationIndicator = 1675    ' as the part's reports that write numbers give the same column
    AliasReferPhysicianIndicator = 4504
    AliasFinAuthorizationIndicator = 4505
    AliasFacReferPhysicianIndicator = 4506
    AliasReqDiagCode = 1217    ' as the part's reports that write numbers give the same column
    AliasControlBreakColumn = 4508
    AliasContractSubgrouping1 = 4509
    AliasContractSubgrouping2 = 4510
    AliasNote = 154    ' as the part's reports that write numbers give the same column
    AliasHCoPayIndicator = 1323    ' as the part's reports that write numbers give the same column
    AliasPercentOfCoPayIndicator = 4513
    AliasCoPayAmount = 284    ' as the part's reports that write numbers give the same column
    AliasFacCoPayIndicator = 4515
    AliasPercentOfFacCoPayIndicator = 4516
    AliasFacCoPayAmount = 4517
End Enum

' Used by modMedByPayer.vb, modMedByPracticeInterface.vb.
Friend Enum NGSTextConstants As Short
    ItemPayer = 4518
    ItemBrandName = 1413    ' as the part's reports that write numbers give the same column
    ItemGenericName = 1412    ' as the part's reports that write numbers give the same column
    ItemDose = 1407    ' as the part's reports that write numbers give the same column
    ItemDoseId = 1406    ' as the part's reports that write numbers give the same column
    ItemDoseDesc = 1405    ' as the part's reports that write numbers give the same column
    ItemForm = 1404    ' as the part's reports that write numbers give the same column
    ItemRouteId = 1403    ' as the part's reports that write numbers give the same column
    ItemRoute = 1402    ' as the part's reports that write numbers give the same column
    ItemRouteAbbreviation = 1401    ' as the part's reports that write numbers give the same column
    ItemRouteInter = 1400    ' as the part's reports that write numbers give the same column
    ItemClassId = 1399    ' as the part's reports that write numbers give the same column
    ItemCategoryId = 985    ' as the part's reports that write numbers give the same column
    ItemCategory = 1043    ' as the part's reports that write numbers give the same column
    ItemDeaClass = 1398    ' as the part's reports that write numbers give the same column
    ItemAhfsClass = 1414    ' as the part's reports that write numbers give the same column
    ItemDrugFmID = 1395    ' as the part's reports that write numbers give the same column
    ItemAWP = 1394    ' as the part's reports that write numbers give the same column
    ItemMedSrc = 1393    ' as the part's reports that write numbers give the same column
    ItemGcnseq = 1392    ' as the part's reports that write numbers give the same column
    ItemHiclSeq = 1391    ' as the part's reports that write numbers give the same column
    ItemModDt = 66    ' as the part's reports that write numbers give the same column
    ItemModifiedBy = 67    ' as the part's reports that write numbers give the same column
    ItemPayerID = 872    ' as the part's reports that write numbers give the same column
    ItemPractice = 1    ' as the part's reports that write numbers give the same column
    ItemPracticeID = 4543
End Enum

' Used by modTypeOfServ.vb, modUserImageDesc.vb, modUserList.vb, modViewCategory.vb.
Friend Enum eRptColumnAlias As Short
    LIBRARY_NAME = 4544
    TYPE_OF_SERVICE_NAME = 4545
    TYPE_OF_SERVICE = 4546
    TYPE_OF_SERVICE_OVERRIDE = 4547
    TYPE_OF_SERVICE_ELECTRONIC_OVERRIDE = 4548
    HIDE_STATUS = 492    ' as the part's reports that write numbers give the same column
    LIBRARY_ID = 1322    ' as the part's reports that write numbers give the same column
    DESCRIPTION = 4551
    USERNAME = 4552
    NOTE = 154    ' as the part's reports that write numbers give the same column
    CREATE_DATE = 64    ' as the part's reports that write numbers give the same column
    CREATED_BY = 4555
    MODIFIED_DATE = 66    ' as the part's reports that write numbers give the same column
    MODIFIED_BY = 4557
    USERIMAGEID = 4558
    USERID = 4559
    EMRIND = 4560
    EPMIND = 4561
    ICSIND = 4562
    LOGIN_ID = 4563
    ENTERPRISE = 1194    ' as the part's reports that write numbers give the same column
    PRACTICEGROUP = 629    ' as the part's reports that write numbers give the same column
    INACTIVE_USER_IND = 4566
    PRACTICE = 1    ' as the group listing (modGroupList) gives its practice name column
    PRACTICEID = 4567
    ORDER = 4568
    ITEM_TYPE = 4569
    ITEM = 4570
    VIEW_CAT_ID = 4571
End Enum

' Used by modASACrosswalk.vb, modAnesConSIMOptions.vb, modAnesModifiers.vb.
Friend Enum resAlias As Short
    HID = 4572
    DESCRIPTION = 4573
    EFF_DATE = 1308    ' as the part's reports that write numbers give the same column
    EXP_DATE = 1309    ' as the part's reports that write numbers give the same column
    ASA_ANES_CPT4_CODE_ID = 4576
    ASA_ANES_CPT4_CODE_ID_DESC = 4577
    ASA_SURG_CPT4_CODE_ID = 4578
    ASA_SURG_CPT4_CODE_ID_DESC = 4579
    ASA_BASE_UNIT = 1411    ' as the part's reports that write numbers give the same column
    ASA_PRIMARY = 4581
    ASA_TIME = 4582
    ASA_CAT_III = 4583
    XWALK_DTL_HID = 4584
    LIBRARYNAME = 4585
    DEFAULT_IND = 3030    ' as the part's reports that write numbers give the same column
    FROMSIM = 4587
    TOSIM = 4588
    ANESMINPERUNIT = 4589
    ANESSIMPRICETYPE = 4590
    SIMOVERRIDEPRICE = 4591
    INCL_ON_CLAIM = 4592
    CON_SIM_ALLOWED = 4593
    CON_TRANS_CODE = 3227    ' as the part's reports that write numbers give the same column
    CON_SIM_EXE = 4595
    ANES_MODIFIER = 4596
    UNIT_VALUE = 4597
    CLAIM_MOD_SIM_TYPE = 4598
    LIBID = 1322    ' as the part's reports that write numbers give the same column
End Enum

' Used by modTaskApprovalProfile.vb, modTaskType.vb, modTaskWorkgroups.vb.
Friend Enum SQLID As Short
    approval_profile_desc = 4600
    ApprovedBy = 4601
    approval_detail_seq_nbr = 4602
    locationID = 1355    ' as the part's reports that write numbers give the same column
    ProjectID = 1531    ' as the part's reports that write numbers give the same column
    Email = 14    ' as the part's reports that write numbers give the same column
    commentEmailInd = 4606
    CreateId = 65    ' as the part's reports that write numbers give the same column
    CreateDate = 64    ' as the part's reports that write numbers give the same column
    ModifyID = 67    ' as the part's reports that write numbers give the same column
    ModifyDate = 66    ' as the part's reports that write numbers give the same column
    Hid = 492    ' as the part's reports that write numbers give the same column
    taskNbr = 4612
    taskDesc = 4613
    taskSourceType = 4614
    taskValue = 4615
    Workgroup_Name = 4616
    description = 1649    ' as the part's reports that write numbers give the same column
    UserName = 4618
    note = 154    ' as the part's reports that write numbers give the same column
    RowID = 4620
End Enum

' Used by modSIMRVUUpd.vb.
Friend Enum MITAREXReptColAliases As Short
    rcID = 118    ' as the part's reports that write numbers give the same column
    rcCPT4Data = 4622
    rcDescription = 119    ' as the part's reports that write numbers give the same column
    rcDepartment = 4624
    rcEffectiveDate = 1308    ' as the part's reports that write numbers give the same column
    rcExpirationDate = 1309    ' as the part's reports that write numbers give the same column
    rcOldRVU1 = 4627
    rcNewRVU1 = 4628
    rcOldRVU2 = 4629
    rcNewRVU2 = 4630
    rcOldRVU3 = 4631
    rcNewRVU3 = 4632
    rcOldRVU4 = 4633
    rcNewRVU4 = 4634
    rcOldRVU5 = 4635
    rcNewRVU5 = 4636
    rcOldRVU6 = 4637
    rcNewRVU6 = 4638
    rcOldRVU7 = 4639
    rcNewRVU7 = 4640
    rcOldRVU8 = 4641
    rcNewRVU8 = 4642
End Enum

' Used by modAutoFlowSequences.vb.
Friend Enum NGPRCMFColAlias As Short
    NGAUTOFLOWSEQDESCALIAS = 4643
    NGAUTOFLOWSEQNAMEALIAS = 4644
    NGAUTOFLOWSEQCRTCHDISPINDALIAS = 4645
    NGAUTOFLOWSEQSELFPMTDUEDISPINDALIAS = 4646
    NGAUTOFLOWSEQDELINDALIAS = 492    ' as the part's reports that write numbers give the same column
    NGAUTOFLOWSEQCRTDTALIAS = 64    ' as the part's reports that write numbers give the same column
    NGAUTOFLOWSEQCRTBYALIAS = 65    ' as the part's reports that write numbers give the same column
    NGAUTOFLOWSEQMODDTALIAS = 66    ' as the part's reports that write numbers give the same column
    NGAUTOFLOWSEQMODBYALIAS = 67    ' as the part's reports that write numbers give the same column
End Enum


' Column aliases the same reports name by plain constants; numbered as the enums above (new ones 4652 up).
Module FileMaintRptAliasConstants
    ' modAdvSIMLibUpd.vb
    Friend Const IDH_ADV_SIMULATION_LIBRARIES_SELECT_W9 As Short = 1373    ' as the part's reports that write numbers give the same column
    Friend Const IDH_DEP_DEPT_MAINT_DEPARTMENT_LIST As Short = 4653
    Friend Const IDH_NEW_ALTERNATE_RVU1 As Short = 4654
    Friend Const IDH_NEW_ALTERNATE_RVU2 As Short = 4655
    Friend Const IDH_NEW_ALTERNATE_RVU3 As Short = 4656
    Friend Const IDH_NEW_ALTERNATE_RVU4 As Short = 4657
    Friend Const IDH_NEW_ALTERNATE_RVU5 As Short = 4658
    Friend Const IDH_NEW_ALTERNATE_RVU6 As Short = 4659
    Friend Const IDH_NEW_ALTERNATE_RVU7 As Short = 4660
    Friend Const IDH_NEW_ALTERNATE_RVU8 As Short = 4661
    Friend Const IDH_NEW_ALTERNATE_RVU_ADJ_TOT As Short = 4662
    Friend Const IDH_NEW_ALT_COST_1_AMT_FACILITY As Short = 4663
    Friend Const IDH_NEW_ALT_COST_1_PRICE_NON_FACILITY As Short = 4664
    Friend Const IDH_NEW_ALT_COST_2_AMT_FACILITY As Short = 4665
    Friend Const IDH_NEW_ALT_COST_2_PRICE_NON_FACILITY As Short = 4666
    Friend Const IDH_NEW_COST_BASED_UNIT_PRICE As Short = 1614    ' as the part's reports that write numbers give the same column
    Friend Const IDH_NEW_COST_BASED_UNIT_PRICE_FACILITY As Short = 1777    ' as the part's reports that write numbers give the same column
    Friend Const IDH_NEW_COST_TO_PERFORM As Short = 4669
    Friend Const IDH_NEW_DESCRIPTION As Short = 4670
    Friend Const IDH_NEW_EFFECTIVE_DATE As Short = 4671
    Friend Const IDH_NEW_EXP_DATE As Short = 4672
    Friend Const IDH_NEW_MODIFIER1 As Short = 4673
    Friend Const IDH_NEW_MODIFIER2 As Short = 4674
    Friend Const IDH_NEW_SHORTHAND_CPT4_CODE As Short = 4675
    Friend Const IDH_NEW_TIME_TO_PERFORM As Short = 4676
    Friend Const IDH_NEW_UNASSIGNED_BENEFIT_ROW_PTS_PRICE As Short = 4677
    Friend Const IDH_NEW_UNASSIGNED_BENEFIT_ROW_PTS_PRICE_FACILITY As Short = 4678
    Friend Const IDH_OLD_ALTERNATE_RVU1 As Short = 4679
    Friend Const IDH_OLD_ALTERNATE_RVU2 As Short = 4680
    Friend Const IDH_OLD_ALTERNATE_RVU3 As Short = 4681
    Friend Const IDH_OLD_ALTERNATE_RVU4 As Short = 4682
    Friend Const IDH_OLD_ALTERNATE_RVU5 As Short = 4683
    Friend Const IDH_OLD_ALTERNATE_RVU6 As Short = 4684
    Friend Const IDH_OLD_ALTERNATE_RVU7 As Short = 4685
    Friend Const IDH_OLD_ALTERNATE_RVU8 As Short = 4686
    Friend Const IDH_OLD_ALTERNATE_RVU_ADJ_TOT As Short = 4687
    Friend Const IDH_OLD_ALT_COST_1_AMT_FACILITY As Short = 4688
    Friend Const IDH_OLD_ALT_COST_1_PRICE_NON_FACILITY As Short = 4689
    Friend Const IDH_OLD_ALT_COST_2_AMT_FACILITY As Short = 4690
    Friend Const IDH_OLD_ALT_COST_2_PRICE_NON_FACILITY As Short = 4691
    Friend Const IDH_OLD_COST_BASED_UNIT_PRICE As Short = 1615    ' as the part's reports that write numbers give the same column
    Friend Const IDH_OLD_COST_BASED_UNIT_PRICE_FACILITY As Short = 1819    ' as the part's reports that write numbers give the same column
    Friend Const IDH_OLD_COST_TO_PERFORM As Short = 4694
    Friend Const IDH_OLD_EFFECTIVE_DATE As Short = 1617    ' as the part's reports that write numbers give the same column
    Friend Const IDH_OLD_EXP_DATE As Short = 1616    ' as the part's reports that write numbers give the same column
    Friend Const IDH_OLD_TIME_TO_PERFORM As Short = 4697
    Friend Const IDH_OLD_UNASSIGNED_BENEFIT_ROW_PTS_PRICE As Short = 4698
    Friend Const IDH_OLD_UNASSIGNED_BENEFIT_ROW_PTS_PRICE_FACILITY As Short = 4699
    Friend Const IDH_SERVICE_ITEM_CODE As Short = 4700
    Friend Const IDH_SERVICE_ITEM_SANS_MODS As Short = 118    ' as the part's reports that write numbers give the same column
    Friend Const IDH_SI_DESCRIPTION As Short = 119    ' as the part's reports that write numbers give the same column
    Friend Const IDH_SI_MODIFIER1 As Short = 120    ' as the part's reports that write numbers give the same column
    Friend Const IDH_SI_MODIFIER2 As Short = 121    ' as the part's reports that write numbers give the same column
    ' modBHBilling.vb
    Friend Const NGCOLUMN_BH_ALWAYS_SEND_ONE_ITEM As Short = 4705
    Friend Const NGCOLUMN_BH_ALWAYS_SEND_ONE_UNIT As Short = 4706
    Friend Const NGCOLUMN_BH_BILLING_CLAIM_ROLLUP_VIEW_SEC As Short = 4707
    Friend Const NGCOLUMN_BH_BILLING_CLAIM_ROLLUP_VIEW_TERT As Short = 4708
    Friend Const NGCOLUMN_BH_BILLING_LIB_NAME As Short = 4709
    Friend Const NGCOLUMN_BH_BILLING_POS_NAME As Short = 4710
    Friend Const NGCOLUMN_BH_BILLING_SEC_PAYER_NAME As Short = 4711
    Friend Const NGCOLUMN_BH_BILLING_TERT_PAYER_NAME As Short = 4712
    Friend Const NGCOLUMN_BH_BILLING_VARIANCE_ADJ_TRANSACTION_ID As Short = 4713
    Friend Const NGCOLUMN_BH_BILLING_VARIANCE_CALC_SEC As Short = 4714
    Friend Const NGCOLUMN_BH_BILLING_VARIANCE_CALC_TERT As Short = 4715
    Friend Const NGCOLUMN_BH_BILLING_VARIANCE_SIM As Short = 4716
    Friend Const NGCOLUMN_BH_BILLING_VARIANCE_SIM_DESC As Short = 4717
    Friend Const NGCOLUMN_CREATE_TIMESTAMP As Short = 64    ' as the part's reports that write numbers give the same column
    Friend Const NGCOLUMN_CREATOR As Short = 65    ' as the part's reports that write numbers give the same column
    Friend Const NGCOLUMN_DELETE_IND As Short = 492    ' as the part's reports that write numbers give the same column
    Friend Const NGCOLUMN_MODIFY_TIMESTAMP As Short = 66    ' as the part's reports that write numbers give the same column
    Friend Const NGCOLUMN_SIGNATURE As Short = 67    ' as the part's reports that write numbers give the same column
    Friend Const NGColumn_BH_CAS_reason_cd As Short = 4723
    ' modContractExcDtl.vb
    Friend Const C1305_COL_CONTRACT_EXCEPTION_ID As Short = 1305    ' as the part's reports that write numbers give the same column
    Friend Const C1306_COL_CODE_LIB_DESC As Short = 1306    ' as the part's reports that write numbers give the same column
    Friend Const C1307_COL_CODE_CPT4_MOD_CODE As Short = 1307    ' as the part's reports that write numbers give the same column
    Friend Const C1309_COL_EXP_DATE As Short = 1309    ' as the part's reports that write numbers give the same column
    Friend Const C1322_COL_LIBRARY_ID As Short = 1322    ' as the part's reports that write numbers give the same column
    Friend Const C1677_COL_REIMBURSE_AMT_NONPAR As Short = 1677    ' as the part's reports that write numbers give the same column
    Friend Const C284_COL_COPAY_AMT As Short = 284    ' as the part's reports that write numbers give the same column
    Friend Const C628_COL_CONTRACT_EXCEPTION_AUTH_IND As Short = 628    ' as the part's reports that write numbers give the same column
    Friend Const C64_COL_CREATED_TIMESTAMP As Short = 64    ' as the part's reports that write numbers give the same column
    Friend Const C65_COL_CREATED_BY As Short = 65    ' as the part's reports that write numbers give the same column
    Friend Const C66_COL_MODIFIED_TIMESTAMP As Short = 66    ' as the part's reports that write numbers give the same column
    Friend Const C67_COL_MODIFIED_BY As Short = 67    ' as the part's reports that write numbers give the same column
    ' modLabNotify.vb
    Friend Const A_DESCRIPTION As Short = 4736
    Friend Const A_END_DATE As Short = 4737
    Friend Const A_LOCATION_NAME As Short = 4738
    Friend Const A_NOTE As Short = 154    ' as the part's reports that write numbers give the same column
    Friend Const A_PROVIDER As Short = 4740
    Friend Const A_RES_NOTIFY_ID As Short = 4741
    Friend Const A_START_DATE As Short = 4742
    ' modLabNotify.vb, modLabResSeq.vb, modLabTest.vb, modLabTestGroup.vb
    Friend Const A_CREATE_TIMESTAMP As Short = 64    ' as the part's reports that write numbers give the same column
    Friend Const A_DELETE_IND As Short = 492    ' as the part's reports that write numbers give the same column
    Friend Const A_FIRST_NAME As Short = 4745
    Friend Const A_MODIFIED_FIRST_NAME As Short = 4746
    Friend Const A_MODIFY_TIMESTAMP As Short = 66    ' as the part's reports that write numbers give the same column
    Friend Const A_SYSTEM_NAME As Short = 1301    ' as the part's reports that write numbers give the same column
    ' modLabResSeq.vb
    Friend Const A_TEST_DESC As Short = 4749
    ' modLabResSeq.vb, modLabTest.vb, modLabTestGroup.vb
    Friend Const A_SYSTEM_ID As Short = 597    ' as the part's reports that write numbers give the same column
    ' modLabTest.vb, modLabTestGroup.vb
    Friend Const A_CODE_SYSTEM As Short = 1302    ' as the part's reports that write numbers give the same column
    Friend Const A_LABTEST_DESC As Short = 4752
    Friend Const A_LABTEST_KEY As Short = 4753
    Friend Const A_TODO_CREATED_BY As Short = 4754
    Friend Const A_TODO_PROVIDER As Short = 4755
    Friend Const A_TODO_USER As Short = 4756
    ' modLabTestGroup.vb
    Friend Const A_LAB_COMPONENT_KEY As Short = 1297    ' as the part's reports that write numbers give the same column
    Friend Const A_SEQUENCE_NUM As Short = 4758
    ' modProviderGrpList.vb
    Friend Const ADDRESS1_TEXT As Short = 9    ' as the part's reports that write numbers give the same column
    Friend Const ADDRESS2_TEXT As Short = 10    ' as the part's reports that write numbers give the same column
    Friend Const BILL_SSN_IND As Short = 4761
    Friend Const CITY_TEXT As Short = 4762
    Friend Const CONTRACT_EXC_TEXT As Short = 4763
    Friend Const COUNTRY_TEXT As Short = 16    ' as the part's reports that write numbers give the same column
    Friend Const COUNTY_TEXT As Short = 15    ' as the part's reports that write numbers give the same column
    Friend Const DEA_TEXT As Short = 4766
    Friend Const DISPLAY_AS_TEXT As Short = 1530    ' as the part's reports that write numbers give the same column
    Friend Const EFF_DATE_TEXT As Short = 1308    ' as the part's reports that write numbers give the same column
    Friend Const EMAIL_TEXT As Short = 14    ' as the part's reports that write numbers give the same column
    Friend Const EXP_DATE_TEXT As Short = 1309    ' as the part's reports that write numbers give the same column
    Friend Const GROUP_NAME_TEXT As Short = 629    ' as the part's reports that write numbers give the same column
    Friend Const GROUP_PAYER_TEXT As Short = 4772
    Friend Const HIDDEN_TEXT As Short = 492    ' as the part's reports that write numbers give the same column
    Friend Const LOCATION_SUBGROUP1_NAME As Short = 4774
    Friend Const LOCATION_SUBGROUP2_NAME As Short = 4775
    Friend Const LOC_NAME_TEXT As Short = 4776
    Friend Const NATIONAL_PROVIDER_ID_TEXT As Short = 4777
    Friend Const NON_PERSON_TEXT As Short = 4778
    Friend Const PRAC_NAME_TEXT As Short = 1    ' as the part's reports that write numbers give the same column
    Friend Const PROVIDERID_TEXT As Short = 568    ' as the part's reports that write numbers give the same column
    Friend Const PROVIDER_NBR_TEXT As Short = 4781
    Friend Const PROVIDER_SIG_TEXT As Short = 4782
    Friend Const PROVIDER_SUBMITTER_GROUP_TEXT As Short = 4783
    Friend Const PROVLIST_FROM_CPT4_CODE As Short = 562    ' as the part's reports that write numbers give the same column
    Friend Const PROVLIST_OVR_PROVIDER_NBR As Short = 4785
    Friend Const PROVLIST_TO_CPT4_CODE As Short = 563    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_1_CONSULTPHY_TEXT As Short = 1514    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_2_CONSULTPHY_TEXT As Short = 1515    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_ADMPHY_TEXT As Short = 1516    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PCP_TEXT As Short = 1517    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV10_TEXT As Short = 1510    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV11_TEXT As Short = 1511    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV12_TEXT As Short = 1512    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV1_TEXT As Short = 1501    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV2_TEXT As Short = 1502    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV3_TEXT As Short = 1503    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV4_TEXT As Short = 1504    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV5_TEXT As Short = 1505    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV6_TEXT As Short = 1506    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV7_TEXT As Short = 1507    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV8_TEXT As Short = 1508    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_PROV9_TEXT As Short = 1509    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_REFERRING_TEXT As Short = 1518    ' as the part's reports that write numbers give the same column
    Friend Const PROVMSTR_TYPE_SUPERVISOR_TEXT As Short = 1513    ' as the part's reports that write numbers give the same column
    Friend Const PROV_LNAME_TEXT As Short = 4805
    Friend Const PROV_ORG_TEXT As Short = 2561    ' as the part's reports that write numbers give the same column
    Friend Const PROV_TYPE_TEXT As Short = 4807
    Friend Const RENDER_TEXT As Short = 1529    ' as the part's reports that write numbers give the same column
    Friend Const REQUIRE_SUPERVISOR_TEXT As Short = 4809
    Friend Const SIM_EXC_TEXT As Short = 4810
    Friend Const SPECIALTY_TEXT As Short = 4811
    Friend Const STATE_LIC_TEXT As Short = 4812
    Friend Const STATE_TEXT As Short = 4813
    Friend Const SUPERVISE_BILL_TEXT As Short = 4814
    Friend Const SUPERVISE_EXCEPTION_TEXT As Short = 4815
    Friend Const TAX_ID_TEXT As Short = 1275    ' as the part's reports that write numbers give the same column
    Friend Const ZIP_TEXT As Short = 1574    ' as the part's reports that write numbers give the same column
End Module

' More of the same (4851 up).
Friend Enum eGenericRptColumns As Short
    SIMConfigLibName = 4851
    BBPindicator = 4852
    PriceTemplateDesc = 4853
    SIMServiceItemLibName = 4854
    Userdefined1Amount = 4855
    Userdefined1Amt = 4856
    Userdefined2Amount = 4857
    Userdefined2Amt = 4858
    Userdefined1AmountFacility = 4859
    Userdefined1AmtFac = 4860
    Userdefined2AmountFacility = 4861
    Userdefined2AmtFac = 4862
    Unassigned_Benefit = 4863
    Unassigned_Benefit_Fac = 4864
    SIMModifier_1 = 4865
    SIMModifier_2 = 4866
    SIMCostPerform = 4867
    Time_To_Perform = 4868
    RVU1 = 4869
    RVU2 = 4870
    RVU3 = 4871
    RVU4 = 4872
    RVU5 = 4873
    RVU6 = 4874
    RVU7 = 4875
    RVU8 = 4876
    RVUTOT = 4877
    PTcreator_name = 4878
    create_timestamp = 4879
    PTmodified_by = 4880
    modify_timestamp = 4881
    deleteind = 4882
End Enum
Friend Enum NGPRCMActTypColAlias As Short
    NGAUTOFLOWSEQIDALIAS = 4883
End Enum
