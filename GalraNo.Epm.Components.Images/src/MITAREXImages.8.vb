' Declares numeric identifiers for bitmap and cursor images, plus a helper that decides from the
' Windows version whether low-resolution images apply. Each enum member's number is its identity.
' Members without an explicit value take the previous member's value plus one, so their position
' in the list decides their number. Several members share a number, either on purpose or because
' an explicit value repeats one that was already assigned. The helper builds one shared
' system-info object on its first call and reuses it on later calls.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports GalraNo.Shared.SysInfo

Partial Public Class MITAREXImages

#Region "Public constants"

    ''' <summary>
    ''' Image identifiers. A member without "= n" gets the value of the member written just above it
    ''' plus one, so inserting, deleting or moving a line changes every implicit value below it, up
    ''' to the next explicit value. Because some values repeat, converting a number back to a name
    ''' (ToString, Enum.GetName) can return any of the names that share it.
    ''' </summary>
    Public Enum BitmapType

        ''' <summary>
        ''' Anchor for the first run of implicit values. Each following member counts up by one,
        ''' which is what the trailing numeric comments record, for example ListExpired is 102 and
        ''' Check is 114.
        ''' </summary>
        ListLocation = 101
        ListExpired                         '102
        ListRecall                          '103
        ListFuture                          '104
        Therapy                             '105
        Proc                                '106
        Allergy                             '107
        Drug                                '108
        Diag                                '109
        Immun                               '110
        ListWoman                           '111
        WorldTiny                           '112
        Tag                                 '113
        Check                               '114
        ListMan                             '115
        VisitTiny                           '116
        Leaf                                '117
        ListAlert                           '118
        ListHide16                          '119
        LogonSplashA                        '120
        ''' <summary>
        ''' The obsolete member still counts in the sequence. Removing it would drop ListHistory and
        ''' everything after it down by one.
        ''' </summary>
        ListCoManaged                       '121 (OBSOLETE)
        ListHistory                         '122
        ListDollar                          '123
        ListUnapplied                       '124
        ListWaitList                        '125
        ListAppt                            '126
        Up                                  '127
        Down                                '128
        Unchecked                           '129
        FileMissing                         '130
        FileInvalid                         '131
        WindowImage                         '132
        WindowBMP                           '133
        FileGIF                             '134
        FileJPG                             '135
        FileWord                            '136
        FileWordTemplate                    '137
        FileWMF                             '138
        FileLEAD                            '139
        FileText                            '140
        MMEDImages                          '141 'Obsolete MMED images
        Practices                           '142
        Providers                           '143
        Logos                               '144
        PeoplePic                           '145

        ''' <summary>
        ''' Blank lines and comment lines do not affect numbering, so PatPhoto continues at 146.
        ''' </summary>
        PatPhoto            '146
        ListChain           '147
        ListPriorityTitle   '148
        InsCards            '149
        ListEmpty           '150
        PatNotes            '151

        DisclaimerCheckedHiRes '152

        PatName             '153
        ListHighPriority    '154

        FactoryList         '155

        Claim               '156

        Alarm               '157

        Person              '158
        ToDo                '159

        'More Daisy images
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
        'Local splash window in application (contains progress bar and message)
        RptServerSplash
        LogonCancelHigh
        LogonCancelDownHigh
        LogonCancelUpHigh
        LogonSignonHigh
        LogonSignonDownHigh
        LogonSignonUpHigh

        LogonSplashB
        LogonCancel
        LogonCancelDown
        LogonCancelUp
        LogonSignon
        LogonSignonDown
        LogonSignonUp

        AboutA
        AboutB
        AboutCloseA
        AboutCloseB
        ''' <summary>
        ''' Counting on from StopSign through TransToolbarB (172), RptServerSplash (173) and the
        ''' logon and about members gives AboutCloseDownA 191, which matches its comment.
        ''' </summary>
        AboutCloseDownA             '191
        AboutCloseDownB             '192
        AboutCloseUpA               '193
        AboutCloseUpB               '194

        'Toolbar
        TransToolbarA

        ' Siren Button Images
        SirenB
        SirenA

        'About Window
        AboutInfoUpB        '198
        ''' <summary>
        ''' After TransToolbarA (195), SirenB (196), SirenA (197) and AboutInfoUpB (198), this
        ''' member falls at 199.
        ''' </summary>
        ListInactive

        'Wood-D Images
        WoodA = 201       '20100331 WoodA was a 20 pixel bitmap, conflicting with CaseMan's 16 pixel list
        ''' <summary>
        ''' WoodA's explicit 201 restarts the count, so 200 is not assigned by any member of this
        ''' enum. WoodB is 202 and the run continues to LogonEmrLoRes at 216.
        ''' </summary>
        WoodB

        'AnubisR2
        AccountB
        AccountA

        'EnvelopeImages
        ListReadMail
        ListEnvelope
        AfterCare
        Required

        'Trash Can Images
        TrashCan
        CheckMark

        'About Web.com Bitmaps
        AboutWebNormalA
        AboutWebHilightA
        ListHide
        AboutWebNormalB

        MoneySmall
        LogonEmrLoRes
        ''' <summary>
        ''' TaskBackground256 (390) and TaskBackground (392) jump out of the running sequence and
        ''' equal LogonButton3FlyHiRes and LogonButton4RegHiRes further down.
        ''' </summary>
        TaskBackground256 = 390
        TaskBackground = 392
        ''' <summary>
        ''' The count returns to 219 here. The numbers 217 and 218 are taken by MainAppToolbarGreen
        ''' and MainAppToolbarGrey, and 221, which TreeLeaf receives implicitly, is also
        ''' MainAppToolbarOrange.
        ''' </summary>
        Checkers = 219
        LookUp
        TreeLeaf
        TreeExpanded
        TreeExpandable
        ViewBarActive
        [Event]
        AboutWebHilightB
        VitalHeight
        VitalWeight
        VitalPulse
        VitalBP
        VitalTemp
        AboutInfoUpA
        AboutInfoDownB
        MailFolder
        ListBudget
        ListTags
        ViewBarNeutral
        AboutInfoDownA
        MailOpenFolder
        PlanetTiny
        ListDataField
        ListFeeTicket
        ListSystem
        ChargeEntryA
        ChargeEntryB
        ''' <summary>
        ''' Counting from Checkers makes ChargeEntryB 245, so ListData shares that number.
        ''' WhoWhenCloseRegA then continues at 246.
        ''' </summary>
        ListData = 245
        WhoWhenCloseRegA
        WhoWhenCloseRegB
        ListShared
        ListRegistration
        WhoWhenCloseFlyA
        WhoWhenCloseFlyB
        WhoWhenClosePushA
        WhoWhenClosePushB
        LogonEmrHiRes
        ListPersonal

        ''' <summary>
        ''' ListPersonal is 255, so ListOrders is 256.
        ''' </summary>
        ListOrders
        ''' <summary>
        ''' ListProblems and ListResults are written out of numeric order. ListHeadDoc's explicit
        ''' 259 makes ListHeadFlag 260 and AboutEPMA 261.
        ''' </summary>
        ListProblems = 258
        ListResults = 257
        ListHeadDoc = 259
        ListHeadFlag
        AboutEPMA
        ''' <summary>
        ''' AboutEPMB is 265 while AboutInfoA and AboutInfoB, below it, are 263 and 264. Adding an
        ''' implicit member after AboutInfoB would produce 265 again.
        ''' </summary>
        AboutEPMB = 265
        AboutInfoA = 263
        AboutInfoB

        'ICS-EPM Letter Head merge
        LetterHead = 269

        AlertsA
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
        ' Disclaimer window images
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

        'nextmail
        Splash = 328
        SplashLowRes = 329
        ListInternetMail = 330
        ListInternetInbox = 331
        ListInternetTrash = 332
        ListInternetSent = 333
        ListDistributionList = 334
        ListTasks = 335
        ListPatientStatus = 336 'Obsolete statistical list - Consider reusing this value
        'NextMD
        ListNextMDMail = 338
        ListNextMDAppts = 339
        ListNextMDComm = 340
        'NextMD end...

		ListUnappliedAlert = 341
		MainAppToolbar = 342
		''' <summary>
		''' These explicit values fill gaps left in the first part of the enum (217, 218), or repeat
		''' numbers already in use: 221 is TreeLeaf, and 266 is not otherwise assigned nearby.
		''' </summary>
		MainAppToolbarGreen = 217 '*OBSOLETE* Color-Specific
		MainAppToolbarGrey = 218  '*OBSOLETE* Color-Specific
		MainAppToolbarOrange = 221  '*OBSOLETE* Color-Specific
		MainAppToolbarRed = 266  '*OBSOLETE* Color-Specific
        DisclaimerCheckedLoRes = 343

        ''' <summary>
        ''' ListApptMultiResource's 344 follows directly after DisclaimerCheckedLoRes's 343.
        ''' </summary>
        ListApptMultiResource = 344

        'entries 346 - 359
        ListClaims = 346
        ListCollectionLetters = 347
        ListDayTimer = 348
        ListDefaultPrinter = 349
        ListEncounterBills = 350

        '* PLEASE DO NOT USE THIS NUMBER - Assigned to 4.0 Draft Document Bitmap
        ListFormTemplates = 352


        ListInvoices = 353
        ListLabelTemplates = 354
        ListPatientDataSheet = 355
        ListPatientDetailDataSheet = 356
        ListReports = 358
        ListStatements = 359

        FloatingStatusMain = 360

        ListApptReminders = 362

        LogonGalraNoLoRes = 364
        LogonGalraNoHiRes = 366

        LogonButton0RegLoRes = 367
        LogonButton0RegHiRes = 368
        LogonButton0PushLoRes = 369
        LogonButton0PushHiRes = 370
        LogonButton0FlyLoRes = 371
        LogonButton0FlyHiRes = 372
        ''' <summary>
        ''' NewLogonGalraNoHiRes deliberately reuses 372. Here and in the other NewLogon lines
        ''' interleaved with the numbered LogonButton sets, a name resolves to the same number as
        ''' the LogonButton member beside it.
        ''' </summary>
        NewLogonGalraNoHiRes = 372
        LogonButton1RegLoRes = 373
        LogonButton1RegHiRes = 374
        LogonButton1PushLoRes = 375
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
        NewLogonButtonOKFlyHiResWithoutPIN = 387
        LogonButton3PushHiRes = 388
        LogonButton3FlyLoRes = 389
        LogonButton3FlyHiRes = 390
        LogonButton4RegLoRes = 391
        LogonButton4RegHiRes = 392
        LogonButton4PushLoRes = 393
        LogonButton4PushHiRes = 394
        LogonButton4FlyLoRes = 395
        LogonButton4FlyHiRes = 396
        LogonButton5RegLoRes = 397
        LogonButton5RegHiRes = 398
        LogonButton5PushLoRes = 399
        LogonButton5PushHiRes = 400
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

        ''' <summary>
        ''' ListCaseMan's 400 equals LogonButton5PushHiRes, and ListICS resumes at 442, so 441 is
        ''' not assigned here.
        ''' </summary>
        ListCaseMan = 400
        ListICS = 442
        AboutICSA = 443
        AboutICSB = 444

        BlueSquareButtonOn = 445
        BlueSquareButtonOff = 446

        CurrentValueCol = 447

        CategoryImages = 450

        'Logon warning symbol on login screen
        SirenSmall = 451
        EnterpriseChart = 453
        ListEntChart = 454

        'New Logon Screen
        NewLogonMainHiResWithPIN = 455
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

        NewLogonEmrHiResWithPIN = 470

        'Image for Anubis report
        ListERAEOB = 471
        'Bitmaps for the Appt Binder
        ApptBinder = 472

        'Main screen revamp: bitmaps for the dashboard

        PatientBalance = 473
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

        IntrfcGroup = 492

        'Dashboard buttons on main screen
        DashboardButton = 666

        'Notepad related bitmaps
        NotePadWithTitle = 667
        NotePadNoTitle = 668

        'Circle titles on the logon
        NewLogonCircleTitleEPM = 669
        NewLogonCircleTitleEMR = 670
        NewLogonICSHiResWithPIN = 671
        NewLogonICSHiResWithoutPIN = 672
        NewLogonGalraNoWithoutPIN = 673
        NewLogonCircleTitleICS = 674

        AppLauncherCloseReg = 675
        AppLauncherCloseFly = 676

        AboutDash = 677

        'New logon titles for the modules
        NewLoginFileMaint = 678
        NewLoginBBP = 679
        NewLoginOptik = 680
        NewLoginRptSrv = 681
        NewLoginSysAdmin = 682
        NewLoginTempEdit = 683
        NewLoginTempImpExp = 684

        'CTC button on dashboard
        NewLogonCircleTitleDasboard = 685

        NewCloseReg = 686
        NewCloseHover = 687

        'Billing triage in progress screen
        InProgressStatus = 688

        ChargeEntryDiscountsBanner = 689
        ChargeEntryPendingApprovalBanner = 690

        ' Image for the new logon title of EDR
        NewLogonTitleEDR = 691

        AnesConAuditProcessOverride = 692

        ' For checkers, with no check state
        TransparentCheck = 693

        NewLoginNextpenDesktop = 694
        NewLoginNextpenPrint = 695
        EncounterBadDebtZeroBalanceSmall = 696
        MessageBoxQuestionIcon = 697
        SplashScreen = 698

        ' Logon, disclaimer and product logos of the sign-on screens (110)
        BBPManager = 699
        DISCLAIMERFORM = 700
        DISCLAIMERFORM_CANCEL_FLY = 701
        DISCLAIMERFORM_CANCEL_PUSH = 702
        DISCLAIMERFORM_CANCEL_REGULAR = 703
        DISCLAIMERFORM_OK_FLY = 704
        DISCLAIMERFORM_OK_PUSH = 705
        DISCLAIMERFORM_OK_REGULAR = 706
        EnterpriseAdmin = 707
        GalraNoEnterprise = 708
        GalraNoEnterpriseDx = 709
        GalraNoSystemAdmin = 710
        LOGINLOGO = 711
        MobileNG1stEndeavor = 712
        NgfhmDx = 713
        NgfhmMaint = 714
        NgfhmMobil = 715
        TemplateEditor = 716
        bmpButtonImg126Hover = 717
        bmpButtonImg126Reg = 718
        bmpButtonImg127over = 719
        bmpButtonImgExitHover = 720
        bmpButtonImgExitReg = 721
        bmpGalraNo = 722
        bmpGalraNoNoDLL = 723
        bmpGalraNoNoPractice = 724
        bmpGalraNoNoPracticeNoDll = 725
        bmpGalraNoPin = 726
        bmpGalraNoPinNoPractice = 727
        loginlogogalranodx = 728
        loginlogopsr = 729
        loginlogorptsvr = 730
        loginlogoub = 731
    End Enum

    ''' <summary>
    ''' Cursor identifiers follow the same implicit-numbering rule, starting at 101 and running to
    ''' No at 108, so insertion order fixes each value.
    ''' </summary>
    Public Enum CursorType
        DBWait = 101
        DragField
        MoveHand
        PointerWithNo
        CustomAPI
        EligRefer
        UpDown
        No
    End Enum

#End Region

#Region "privates"

    ''' <summary>
    ''' Shared by every caller of UseLowResImage. It stays Nothing until the first call creates it,
    ''' and that instance is reused afterward.
    ''' </summary>
    Private Shared mSysInfo As ZENREROSysInfo

    ''' <summary>
    ''' Creates the system-info object on first use, then compares its Version to "3.51". The result
    ''' is True only when the two strings are equal. Any other Version value, including an
    ''' equivalent number written differently such as "3.510", gives False.
    ''' </summary>
    Private Shared Function UseLowResImage() As Boolean
        If mSysInfo Is Nothing Then
            mSysInfo = New ZENREROSysInfo
        End If

        ' Version is compared as a string with the equals operator. Under Option Strict Off, a
        ' non-string Version would be converted implicitly for this comparison rather than
        ' rejected at compile time.
        Return (mSysInfo.Version = "3.51")  ' Windows Version 
    End Function

#End Region

End Class
