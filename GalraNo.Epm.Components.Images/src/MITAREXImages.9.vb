' Names a fixed set of integer codes for images through the nested IconType enumeration, and gives
' a three-way choice of image kind through ImageResourceType. Neither enumeration holds state or
' runs code, so the only contract they carry is the numbers themselves. IconType values are
' explicit and run from 101 up to 5007 with gaps. Several names share a number, so comparisons and
' conversions work on the number rather than on the name. Option Strict Off allows implicit
' narrowing conversions in this file, such as assigning an Integer to an IconType variable without
' CType.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class MITAREXImages

#Region " Enums "
    ''' <summary>
    ''' Each member has an explicit Integer value, so declaration order has no effect on the
    ''' numbers. CInt(IconType.Veteran) is 101 wherever that member sits. No member is 0, so an
    ''' IconType variable that is declared but never assigned holds 0. [Enum].IsDefined reports that
    ''' value as undefined, and ToString prints it as "0". Renumbering a member changes the Integer
    ''' that any conversion produces, and two members given the same number cannot be told apart at
    ''' run time.
    ''' </summary>
    Public Enum IconType
        ''' <summary>
        ''' Veteran at 101 is the smallest value in the enum, so no valid IconType converts to an
        ''' Integer below 101.
        ''' </summary>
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
        ''' <summary>
        ''' LookUpLee and LookUpNeutralLee sit on consecutive values, 126 and 127, and later pairs
        ''' such as ChartsLee at 335 and ChartsNeutralLee at 336 follow the same layout. Nothing
        ''' here computes one value from the other, so changing one number does not move its
        ''' partner.
        ''' </summary>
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
        ''' Values 147 and 148 have no member. CType(147, IconType) still succeeds because an enum
        ''' accepts any Integer, but [Enum].IsDefined(GetType(IconType), 147) returns False. Later
        ''' gaps such as 163, 167 and 169 behave the same way.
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
        ''' Class is a reserved word, so the brackets let it serve as a member name; its value is
        ''' 164.
        ''' </summary>
        [Class] = 164
        People = 165
        Mail = 166
        ''' <summary>
        ''' 168 is also the value of OptikVisionWebSendOrder and of FACE_CHART_16, which is defined
        ''' as BarGraph. All three names therefore compare equal, and ToString on that value can
        ''' return any one of them.
        ''' </summary>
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
        ''' <summary>
        ''' InvoiceModeEnabled shares 130 with OptikShowCharges. A Select Case that lists both as
        ''' separate cases only ever reaches whichever of them comes first.
        ''' </summary>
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
        ''' <summary>
        ''' Values jump from 299 to 334 here, leaving 300 through 333 without a member.
        ''' </summary>
        ReportExportASCII = 334 ' Export to ascii file icon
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
        ''' The members through MailBoxNeutralLee95 fill 410 to 445 with no gaps. Each plain name
        ''' takes an even value and its Neutral name takes the next odd value; for example,
        ''' ChartsLee95 is 416 and ChartsNeutralLee95 is 417.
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
        ''' This name puts Neutral before 95, unlike its neighbours, but it is still the odd
        ''' partner, 443, of WorklogLee95 at 442.
        ''' </summary>
        WorklogLeeNeutral95 = 443
        MailBoxLee95 = 444
        MailBoxNeutralLee95 = 445

        ''' <summary>
        ''' VisitDiagEnabled at 449 follows AuthMaint-era values after a skip, so 446 to 448 have no
        ''' member.
        ''' </summary>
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


        ''' <summary>
        ''' LBClaimPrint at 546 continues directly after LBTypeOfService at 545, and the next three
        ''' members take 547 to 549 in order.
        ''' </summary>
        LBClaimPrint = 546
        MFApptReminders = 547
        ToolSorting = 548
        MFMedPayerGroup = 549


        EMRHighlighted = 550
        EMRNeutral = 551

        LeftAll = 552
        ''' <summary>
        ''' RightAll (567) is declared before Print (565) and PageSetup (566). Because every value
        ''' is explicit, the order only affects reading, and [Enum].GetValues returns members sorted
        ''' by value, not by declaration order.
        ''' </summary>
        RightAll = 567
        Print = 565
        PageSetup = 566
        QuickPrint = 568

        ICSThumbNail = 576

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

        ''' <summary>
        ''' 597 is also the value of OptikMdiOptik, so converting that Integer back with ToString or
        ''' [Enum].GetName can yield either name.
        ''' </summary>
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

        ICSDespeckleDisabled = 627
        ICSDeskewDisabled = 628
        ICSAnnotateDisabled = 629
        ICSRefileDocDisabled = 631
        ICSGrayScaleDisabled = 632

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

        ''' <summary>
        ''' OpkBarCodeConfig shares 726 with OptikShowInventoryPrintLabels, so the two compare
        ''' equal.
        ''' </summary>
        OpkBarCodeConfig = 726

        ICSHidePageDisabled = 727

        SmallSearch = 728
        SmallLink = 729
        LinkDisabled = 731
        SelectDisabled = 732
        ''' <summary>
        ''' PaintBrushDisabled is declared after LinkDisabled and SelectDisabled but takes the lower
        ''' value 730. That fills the gap between SmallLink at 729 and LinkDisabled at 731.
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

        'icon for pending charge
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
        OpkLensShape = 798

        ImageComponentGallery = 799
        ImageComponentToolbar = 800
        MFTaskWorkgroups = 801
        ICSToDoEnabled = 802
        ICSToDoDisabled = 803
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

        BRILELIXMassageRule = 832

        LettersDisabled = 835

        BudgetStmtMessages = 844
        BudgetStmtLibrary = 845


        'Charting Images
        BtnSave = 849
        ''' <summary>
        ''' The Btn members from BtnSave at 849 through BtnPSA, followed by Cogs and ApptDetail, run
        ''' from 849 to 918 with no gaps before the next jump to 930.
        ''' </summary>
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
        Speedometer = 863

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
        BankCheck = 934
        DashboardSecure = 935
        ICSDITSTransfer16 = 937
        ICSDITSTransfer32 = 938
        EDIFileDownload = 939
        LBAnesModifiers = 961
        DashboardExport = 962
        MultiGroupLocation = 963
        MultiGroupLocationDisabled = 964
        WebCamera = 965
        ApptCancel = 966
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

        Email = 1021
        Phone = 1022
        Talk = 1023
        Voice = 1024

        ''' <summary>
        ''' These members start a separate range at 5000 and end at VaccineBilling, 5007, which is
        ''' the highest value in the enum. The underlying type is Integer, so values far larger
        ''' would still fit.
        ''' </summary>
        VFCReasons = 5000
        VISDocuments = 5001
        CDCSchedule = 5002
        VaccineGroup = 5003
        VaccineLot = 5004
        VaccineRelations = 5005
        VaccineSetUp = 5006
        VaccineBilling = 5007

        'Optik Images
        OptikMdiOptik = 597
        OptikShowInventoryAllocation = 664
        OptikShowInventoryPurchaseAddNew = 683
        OptikShowInventoryPurchaseLookup = 684
        OptikShowAccessories = 650
        OptikShowContax = 655
        OptikShowEyeglass = 660
        ''' <summary>
        ''' Many Optik members reuse numbers already given to other names. OptikShowReports takes
        ''' 358 like ReportsNeutralLee, and OptikEncounter takes 368 like VisitLee. Turning such a
        ''' number back into a name can return either member, so code that needs the Optik name has
        ''' to use the member itself rather than round-trip through the Integer.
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
        OptikEncounter = 368
        ''' <summary>
        ''' OptikDeleteOrder shares 282 with DeleteEnabled, and OptikCancelOrder below shares 211
        ''' with NoDrag, so each pair is equal in any comparison.
        ''' </summary>
        OptikDeleteOrder = 282
        OptikCancelOrder = 211
        OptikCopyOrder = 656
        OptikDispenceOrder = 657
        OptikRemakeOrder = 666
        OptikPrintOrder = 679
        OptikPrintReceipt = 680
        OptikSaveOrder = 688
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
        OptikShowInventoryPrintLabels = 726
        ''' <summary>
        ''' OptikShowTrayNumber has the same value, 649, as OptikTrayNumber, so the two names are
        ''' interchangeable in every comparison and switch.
        ''' </summary>
        OptikShowTrayNumber = 649
        OptikShowLoadInventory = 674
        OptikShowLarkOrderReceived = 676
        ''' <summary>
        ''' OptikShowRemakeAccount shares 682 with OpkRemakeAccountability, and
        ''' OptikShowRemakeReason below shares 686 with OpkRemakeReason.
        ''' </summary>
        OptikShowRemakeAccount = 682
        OptikShowRemakeReason = 686
        OptikShowSaleForecast = 687
        OptikPatientSearch = 159
        OptikPatientEncounter = 658
        OptikDeposit = 343
        OptikVisionWebSendOrder = 168
        OptikVisionWebCheckOrder = 490
        OptikVisionWebShowOrderXML = 128
        OptikDisabledCancelOrder = 740
        ''' <summary>
        ''' This value is derived from OptikDeposit: 343 + 1 gives 344, which is also the value of
        ''' DemandBill1NeutralLee. Changing OptikDeposit moves this member with it, while
        ''' DemandBill1NeutralLee stays at 344.
        ''' </summary>
        OptikDisabledDeposit = OptikDeposit + 1
        OptikFaxSend = 747
        OptikDisabledFaxSend = 754
        OptikDisabledFaxStatus = 755
        OptikHoldOrder = 607
        ''' <summary>
        ''' This value is derived as OptikHoldOrder + 15, that is 607 + 15 = 622. No other member
        ''' here uses 622, although OptikHoldOrder itself shares 607 with ICSBatchFile.
        ''' </summary>
        OptikDisabledHoldOrder = OptikHoldOrder + 15
        OptikHoldOrderApprove = 203
        ''' <summary>
        ''' OptikEnabledEyeglass and OptikDisabledEyeglass both equal 838, the value of
        ''' OptikHoldEyeglass. All three compare equal, so a test such as value =
        ''' IconType.OptikDisabledEyeglass is also True for the other two.
        ''' </summary>
        OptikEnabledEyeglass = 838
        OptikDisabledEyeglass = 838
        OptikOptikSecurity = 233
        ''' <summary>
        ''' OptikCalculatePrice takes the value 819 by referring to RetailPriceFormula, so
        ''' renumbering RetailPriceFormula renumbers this member too.
        ''' </summary>
        OptikCalculatePrice = RetailPriceFormula
        OptikFrameTrace = 986
        OptikFrameTraceDisabled = 987


        'Snapshot toolstrip - added for Anesthesia

        smNextMD = 988
        ''' <summary>
        ''' SnapshotToolBar and Snapshot, at 1010 and 1011, follow LBBHBilling at 1009, and the
        ''' members below continue through 1018. ApptPatientPortalIndIcon then takes 1025. 1019 and
        ''' 1020 have no member, and 1021 to 1024 belong to Email through Voice.
        ''' </summary>
        SnapshotToolBar = 1010
        Snapshot = 1011
        'maintain concurrent services from snapshot:
        AnesConcurServInfoPopup = 1012
        'concurrent audit toolstrip access:
        AnesConcurAudit = 1013
        'concurrent asa audit toolstrip access:
        AnesConcurASA = 1014
        'concurrent audit library:
        AnesConcurLib = 1015

        'Anesthesia print report icons for all toolbars. Enabled and disabled versions
        AnesEnabledPrintRpt = 1016
        ''' <summary>
        ''' AnesDisabledPrintRpt is the value directly after AnesEnabledPrintRpt, 1017 after 1016.
        ''' Nothing derives one from the other, so each must be renumbered separately.
        ''' </summary>
        AnesDisabledPrintRpt = 1017

        'icon to set indicator on/off for patient ident being used in the patient portal application
        PatientPortalIndIcon = 1018

        'Add icon to appointment tool bar
        ApptPatientPortalIndIcon = 1025
        ' Another version's name (010 ReportDesigner): the report graph's chart icon.
        FACE_CHART_16 = BarGraph
    End Enum

    ''' <summary>
    ''' These members have no explicit values, so they take 0, 1 and 2 in declaration order.
    ''' Inserting a member before ResCursor would shift its value, unlike IconType, where every
    ''' number is fixed.
    ''' </summary>
    Public Enum ImageResourceType
        ''' <summary>
        ''' ResBitmap is 0, so it is also the value held by any ImageResourceType variable that was
        ''' never assigned.
        ''' </summary>
        ResBitmap
        ResIcon
        ResCursor
    End Enum

#End Region

End Class
