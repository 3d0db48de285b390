''' <summary>
''' Names the fixed integer codes the preferences component works with: whether an appointment is
''' new or being opened, a product id, which preference set to show, and the ids of the appointment
''' tooltip items. Every member carries an explicit number, so no value depends on the order of
''' declaration. PreferenceMode gives each of its five modes two names that share one number.
''' </summary>
Public Enum AppointmentMode
    mmNewAppt = 1
    mmOpenAppt = 2
End Enum

''' <summary>
''' ngICS is set to 11 explicitly, and it is the only member, so nothing else can move it.
''' </summary>
Public Enum ProductIDType
    ngICS = 11
End Enum

''' <summary>
''' Numbering starts at 1, so an unassigned PreferenceMode variable, which holds 0, matches none of
''' the named modes.
''' </summary>
Public Enum PreferenceMode
    ngPracticePreferences = 1
    ngUserPreferences = 2
    ngEnterprisePreferences = 3
    ngAppointmentPreferences = 4
    ngUserLocationPreferences = 5
    ' The names MITAREXPreferences.Go selects the form by.
    PRACTICE_PREFERENCES = ngPracticePreferences
    ''' <summary>
    ''' Each upper-case name equals its ng- counterpart: USER_PREFERENCES and ngUserPreferences are
    ''' both 2, so comparing against either name matches a value set through the other.
    ''' </summary>
    USER_PREFERENCES = ngUserPreferences
    ENTERPRISE_PREFERENCES = ngEnterprisePreferences
    APPOINTMENT_PREFERENCES = ngAppointmentPreferences
    USERLOCATION_PREFERENCES = ngUserLocationPreferences
End Enum

''' <summary>
''' The appointment tooltip items by the ids MMLoadCustomToolTips gives them (1 to 95, in its order),
''' which the save matches the list's id column against.
''' </summary>
Friend Enum ePrefTTOption
    ''' <summary>
    ''' Ids run from 1 to 95 with no gaps or repeats, but the subjects are interleaved: appointment,
    ''' patient and template items are mixed by number rather than grouped.
    ''' </summary>
    eAppointmentDate = 1
    eAppointmentTime = 2
    eEventDescription = 3
    eEventDuration = 4
    eApptResources = 5
    eApptDetails = 6
    eApptUserDefined1 = 7
    eApptUserDefined2 = 8
    eApptConfirmed = 9
    eApptKept = 10
    eApptResched = 11
    eApptRenderPhys = 12
    eApptReferPhys = 13
    eApptCreatedBy = 14
    eApptModifiedBy = 15
    eSelfPayBalance = 16
    eAuthRequired = 17
    eBadDebtAccount = 18
    eEligAuthAlert = 19
    ePatDOB = 20
    ePatAddress = 21
    ePatCity = 22
    ePatState = 23
    ePatZip = 24
    ePatHomePhone = 25
    ePatDayPhone = 26
    ePatAltPhone = 27
    ePatChartUD1 = 28
    ePatChartUD2 = 29
    ePatChartUD3 = 30
    ePatChartUD4 = 31
    ePatChartUD5 = 32
    ePatChartUD6 = 33
    ePatChartUD7 = 34
    ePatChartUD8 = 35
    ePatRace = 36
    ePatDemoClientDef2 = 37
    ePatDemoClientDef3 = 38
    ePatDemoClientDef4 = 39
    ePatEmailAddress = 40
    ePatEmployer = 41
    ePatStatus = 42
    eMaritalStatus = 43
    ePatPrimaryCareProv = 44
    ePatPrimaryInsurance = 45
    ePatSecondaryInsurance = 46
    ePatTertiaryInsurance = 47
    ePatCase = 48
    ePatClientDefined1 = 49
    ePatClientDefined2 = 50
    ePatClientDefined3 = 51
    ePatClientDefined4 = 52
    ePatClientDefined5 = 53
    ePatClientDefined6 = 54
    ePatClientDefined7 = 55
    ePatClientDefined8 = 56
    ePatClientDefined9 = 57
    ePatClientDefined10 = 58
    ePatHomelessStatus = 59
    ePatMigrantWorkerState = 60
    ePatLanguageBarrier = 61
    ePatPrimaryMedCoverage = 62
    ePatFamilySize = 63
    ePatIncome = 64
    eUDSFamilySizeAndIncomeVerificationDate = 65
    eUDSFamilySizeAndIncomeEffectiveDate = 66
    eUDSFamilySizeAndIncomeExpirationDate = 67
    ePatPrimaryCareProviderProvidesAtPublicHousing = 68
    ePatReceivesSchoolBasedHealthCenterServices = 69
    eTemplateCategory = 70
    eTemplateLocation = 71
    ePersonNbr = 72
    eMedRecNbr = 73
    ''' <summary>
    ''' Appointment user-defined items 3 to 9 take 74 to 80, far from items 1 and 2 at 7 and 8, so
    ''' an item's id can't be inferred from where its name falls in a series.
    ''' </summary>
    eApptUserDefined3 = 74
    eApptUserDefined4 = 75
    eApptUserDefined5 = 76
    eApptUserDefined6 = 77
    eApptUserDefined7 = 78
    eApptUserDefined8 = 79
    eApptUserDefined9 = 80
    eEthnicity = 81
    eUDSConsentToTreat = 82
    eUDSTribalAffiliation = 83
    eUDSBloodQuantum = 84
    eUDSVeteranStatus = 85
    eUDSIHSElSts = 86
    eUDSTribeClass = 87
    eUDSDecendancy = 88
    eWorkflowStatus = 89
    eClientDefined11 = 90
    eClientDefined12 = 91
    eClientDefined13 = 92
    eClientDefined14 = 93
    eEligRefCopay = 94
    eEnrollmentStatus = 95
End Enum
