' Declares the designer-generated half of the partial form class frmAMPerson, which derives from
' NGEPMBaseForm and holds a person's demographic record. Only declarations appear here: controls
' declared WithEvents, numeric field-index constants, layout positions, cached copies of person
' values, dirty flags, and list-box, zip-code and search helper objects. The field-index constants
' take distinct values from 1 to 80 with no repeats, separate from the contact-slot (0 to 5) and
' scoping (0 to 2) numbers. Array and object fields start as Nothing, numeric fields as zero and
' flags as False until other members of the class assign them.
Imports ImageGear.Windows.Forms
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.ProviderLookup
Imports System.ComponentModel
Imports GalraNo.Shared.ExternalMpi
Imports Core = GalraNo.Epm.Base.NGEPMBaseForm
Imports Epm = GalraNo.Epm.Components

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach handlers to these controls with Handles
    ''' clauses, and Friend makes them reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents grpRelationshipInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lstPatStatusDesignation As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents ctlHelpPatientStatusDesignation As GalraNo.Epm.Components.UI.TALBETRAHelp
    Friend WithEvents panelNotificationPref As System.Windows.Forms.Panel
    Friend WithEvents grpImmunizationReg As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Being a class-level field, i keeps its value between method calls instead of starting fresh
    ''' as a local would.
    ''' </summary>
    Private i As Integer
    Private declineId As Integer
    Private CheckStatus As Boolean

#Region "Constants"
    ''' <summary>
    ''' This identifier is kept as a string in GUID layout rather than as a Guid value, so any match
    ''' against it is a text comparison sensitive to case and hyphen placement.
    ''' </summary>
    Private Const ngDeclineToSpecify As String = "11111111-1234-5678-3333-111122223333"
    ''' <summary>
    ''' The trailing space is part of the value, so an exact comparison with trimmed text would not
    ''' match it.
    ''' </summary>
    Private Const ngSetRaceOrder As String = "<<  Click here to set Race Order "

    Private Const ngSystemLevelScoping As Short = 0
    Private Const ngEnterpriseLevelScoping As Short = 1
    Private Const ngPracticeLevelScoping As Short = 2

    ''' <summary>
    ''' General fields use 1 to 50, the UDS block below uses 51 to 69, prefix through cell phone use
    ''' 70 to 73, notification preferences use 74 to 79, and ngMaxPHITrackFieldValue is 80. For
    ''' example, ngPrefix is 70 rather than 51 because 51 already belongs to ngUDSHomelessStatus.
    ''' </summary>
    Private Const ngFirst As Short = 1
    Private Const ngLast As Short = 2
    Private Const ngMiddle As Short = 3
    Private Const ngPrev As Short = 4
    Private Const ngSSNbr As Short = 5
    Private Const ngBirthDate As Short = 6
    Private Const ngSex As Short = 7
    Private Const ngDayPhone As Short = 8
    Private Const ngDayPhoneExt As Short = 9
    Private Const ngEveningPhone_1 As Short = 10
    Private Const ngEveningPhone_2 As Short = 11
    Private Const ngHomePhone As Short = 12
    Private Const ngMedRec As Short = 13
    ''' <summary>
    ''' Each _1/_2 pair takes consecutive values, so the second index is always the first plus one;
    ''' for example, ngCity_1 is 18 and ngCity_2 is 19.
    ''' </summary>
    Private Const ngAddress1_1 As Short = 14
    Private Const ngAddress1_2 As Short = 15
    Private Const ngAddress2_1 As Short = 16
    Private Const ngAddress2_2 As Short = 17
    Private Const ngCity_1 As Short = 18
    Private Const ngCity_2 As Short = 19
    Private Const ngState_1 As Short = 20
    Private Const ngState_2 As Short = 21
    Private Const ngZip_1 As Short = 22
    Private Const ngZip_2 As Short = 23
    Private Const ngCountry_1 As Short = 24
    Private Const ngCountry_2 As Short = 25
    Private Const ngCounty_1 As Short = 26
    Private Const ngCounty_2 As Short = 27
    Private Const ngEmailAddress As Short = 28
    Private Const ngAge As Short = 29
    Private Const ngRace As Short = 30
    Private Const ngPrimaryCare As Short = 31
    Private Const ngLanguage As Short = 32
    Private Const ngReligion As Short = 33
    Private Const ngChurch As Short = 34
    Private Const ngContactPref As Short = 35
    Private Const ngMaritalSts As Short = 36
    Private Const ngStudentSts As Short = 37
    Private Const ngVeteran As Short = 38
    Private Const ngSmoker As Short = 39
    Private Const ngExpired As Short = 40
    Private Const ngExpiredDate As Short = 41
    Private Const ngIntlHomePhone As Short = 42
    Private Const ngIntlWorkPhone As Short = 43
    Private Const ngIntlZip As Short = 44
    Private Const ngNickname As Short = 45
    Private Const ngAltPhone As Short = 46
    Private Const ngAltPhoneExt As Short = 47
    Private Const ngEthnicity As Short = 48
    Private Const ngAddressType As Short = 49
    Private Const ngSecAddressType As Short = 50
    Private Const ngPrefix As Short = 70
    Private Const ngSuffix As Short = 71
    Private Const ngEnterpriseChart As Short = 72
    Private Const ngCellPhonePHI As Short = 73


    ' UDS Specific Fields
    Private Const ngUDSHomelessStatus As Short = 51
    ''' <summary>
    ''' This run continues from ngUDSHomelessStatus at 51 up to 69. ngSelfPayInd (62) and
    ''' ngConsentToTreatInd (63) fall inside it even though they lack the UDS prefix.
    ''' </summary>
    Private Const ngUDSMigrantWorker As Short = 52
    Private Const ngUDSLanguageBarrier As Short = 53
    Private Const ngUDSPrimaryMedCoverage As Short = 54
    Private Const ngUDSPublicHousing As Short = 55
    Private Const ngUDSchoolHealthCtr As Short = 56
    Private Const ngUDSRace As Short = 57
    Private Const ngUDSEthnicity As Short = 58
    Private Const ngUDSTribalAffiliation As Short = 59
    Private Const ngUDSBloodQuantum As Short = 60
    Private Const ngUDSVeteranStatus As Short = 61
    Private Const ngSelfPayInd As Short = 62
    Private Const ngConsentToTreatInd As Short = 63
    Private Const ngUDSIHSEligStatus As Short = 64
    Private Const ngUDSTribalClassification As Short = 65
    Private Const ngUDSDecendancy As Short = 66
    Private Const ngPatientStatus As Short = 67
    Private Const ngPatientStatusChangeRsn As Short = 68
    ''' <summary>
    ''' At 80, ngMaxPHITrackFieldValue already sits above every field index declared in this class,
    ''' including the notification preferences at 74 to 79.
    ''' </summary>
    Private Const ngPrimaryDental As Short = 69

    '   At some point, if PHI tracking for the UDS items is ever
    '   enabled we would need update the value for ngMaxPHITrackFieldValue
    Private Const ngMaxPHITrackFieldValue As Short = 80

    'Notification Preference
    Private Const ngEmailPref As Short = 74
    Private Const ngPhonePref As Short = 75
    Private Const ngPortalPref As Short = 76
    Private Const ngSMSPref As Short = 77
    Private Const ngVoicePref As Short = 78
    Private Const ngOptOutPref As Short = 79

    ''' <summary>
    ''' 2147483647 is 2^31 − 1, the largest .NET Integer and the upper limit of a 32-bit SQL int, so
    ''' it fits the Integer type it is declared with.
    ''' </summary>
    Private Const ngMaxSQLInt As Integer = 2147483647

    ''' <summary>
    ''' The contact slots 0 to 5 are listed in the same order as ngContactTopPos1 to
    ''' ngContactTopPos6, so slot n sits beside position n+1; for example, ngContactEmail (4) lines
    ''' up with ngContactTopPos5 (5505).
    ''' </summary>
    Private Const ngContactHomePhone As Short = 0
    Private Const ngContactDayPhone As Short = 1
    Private Const ngContactAltPhone As Short = 2
    Private Const ngContactSecHomePhone As Short = 3
    Private Const ngContactEmail As Short = 4
    Private Const ngCellPhone As Short = 5
    ''' <summary>
    ''' The positions step by 360 from 4065 to 5505, then by 345 to 5850. All of them stay well
    ''' under Short's maximum of 32767.
    ''' </summary>
    Private Const ngContactTopPos1 As Short = 4065 'Home Phone
    Private Const ngContactTopPos2 As Short = 4425 'Day Phone
    Private Const ngContactTopPos3 As Short = 4785 'Alternate Phone
    Private Const ngContactTopPos4 As Short = 5145 'Secondary Hm Phone
    Private Const ngContactTopPos5 As Short = 5505 'E-Mail
    Private Const ngContactTopPos6 As Short = 5850 'Cell Phone

    ''' <summary>
    ''' These three positions are evenly spaced 375 apart: 6870, 7245 and 7620.
    ''' </summary>
    Private Const imgNotificPrefPos1 As Integer = 6870
    Private Const imgNotificPrefPos2 As Integer = 7245
    Private Const imgNotificPrefPos3 As Integer = 7620

    Private Const ngSearchLeftOffset As Integer = 45
    Private Const ngSearchTopOffset As Integer = 330

#End Region

#Region "PHI Tracing related fields"
    ''' <summary>
    ''' This dynamic array has no bounds until it is ReDim'd or assigned. Because the field indices
    ''' run up to 80, an upper bound of at least 80 would cover every one of them.
    ''' </summary>
    Private masPHIOriginalValues() As String

#End Region

#Region "Private Member Variables"
    ''' <summary>
    ''' meMode and meModeAppt are tracked separately, and each holds the enum's zero member until
    ''' assigned.
    ''' </summary>
    Private meMode As ModificationMode
    Private meModeAppt As ModificationMode
    ''' <summary>
    ''' String fields start as Nothing, not "". VB's Len and = "" treat Nothing as empty, but
    ''' calling .Length on an unassigned field throws.
    ''' </summary>
    Private msPersonID As String
    Private msPatientPersonID As String
    Private msEncounterID As String
    Private msLocationID As String
    Private msApptID As String

    ''' <summary>
    ''' miStatus is a Short while miEMPIStatus is an Integer, so values copied between them must fit
    ''' the narrower range.
    ''' </summary>
    Private miStatus As Short
    Private miEMPIStatus As Integer
    Private msLastName As String
    Private msFirstName As String
    Private msMiddleName As String
    Private msBirthDate As String
    Private msSSN As String
    Private msSex As String
    Private msAddressLine1 As String
    Private msAddressLine2 As String
    Private msCity As String
    Private msState As String
    Private msZip As String
    Private mbKeepPLOpen As Boolean

    Private msPersonNbr As String
    Private msExternalID As String

    Private msHomePhone As String
    Private msWorkPhone As String
    Private msWorkPhoneExt As String
    Private msMothersMaidenName As String

    Private msEthnicity As String
    Private msRace As String
    ''' <summary>
    ''' msRaceIDs stays Nothing until it is sized, so reading its bounds before assignment throws.
    ''' </summary>
    Private msRaceIDs() As String
    Private msLanguage As String
    Private msReligion As String
    Private msChurch As String
    Private msAddressType As String
    Private msSecAddressType As String
    Private msMaritalStatus As String
    Private msCountry As String
    Private msCounty As String
    Private msPrefix As String
    Private msSuffix As String

    Private msHomePhoneComment As String
    Private msWorkPhoneComment As String
    'ngSecondHomePhoneComment To store secondary home number
    Private msSecondHomePhoneComment As String
    Private msSecondHomePhone As String
    Private msMobilePhone As String
    Private msMobilePhoneComment As String
    Private msEmail As String

    ''' <summary>
    ''' Despite its ms prefix, this field is declared As Integer, so it holds a count rather than
    ''' text.
    ''' </summary>
    Private msNumOfNoticPrefchecked As Integer

    Private mlNumRows As Integer
    Private miNumCols As Short
    Private mbEntChartInd As Boolean
    Private msDefEntChartInd As String
    Private msEntPatientInd As String

    ''' <summary>
    ''' None of the helper objects below is created here; each stays Nothing until assigned, so
    ''' members must set them before calling into them.
    ''' </summary>
    Private mclstEmployers As MITAREXListBox
    Private mclstPatProv As MITAREXListBox
    Private mclstHistoryData As MITAREXListBox
    Private mclstRelations As MITAREXListBox
    Private mclstSupportRoleInfo As MITAREXListBox
    Private mclstExternal As MITAREXListBox

    Private mcZip As MITAREXZipCode
    Private mcZip2 As MITAREXZipCode

    Private mcPrimaryCareSearch As MITAREXSearch
    Private mcPrimaryDentalSearch As MITAREXSearch

    'client defined search objects
    Private mcClientDef1Search As MITAREXSearch
    ''' <summary>
    ''' The fourteen search objects mcClientDef1Search to mcClientDef14Search match by number the
    ''' fourteen string fields msClientDef1 to msClientDef14 declared further down.
    ''' </summary>
    Private mcClientDef2Search As MITAREXSearch
    Private mcClientDef3Search As MITAREXSearch
    Private mcClientDef4Search As MITAREXSearch
    Private mcClientDef5Search As MITAREXSearch
    Private mcClientDef6Search As MITAREXSearch
    Private mcClientDef7Search As MITAREXSearch
    Private mcClientDef8Search As MITAREXSearch
    Private mcClientDef9Search As MITAREXSearch
    Private mcClientDef10Search As MITAREXSearch
    Private mcClientDef11Search As MITAREXSearch
    Private mcClientDef12Search As MITAREXSearch
    Private mcClientDef13Search As MITAREXSearch
    Private mcClientDef14Search As MITAREXSearch

    Private mcUDSPrimaryMedCovSearch As MITAREXSearch


    Private maobjTransTS() As MITAREXTransTSType

    Private moPLInstance As frmPersonLookup
    ''' <summary>
    ''' Because moPMInstance is typed as this same form class, it can reference a second instance of
    ''' frmAMPerson alongside the current one.
    ''' </summary>
    Private moPMInstance As frmAMPerson
    Private mclstSlidingFees As MITAREXListBox
    Private mclstFamilyInfo As MITAREXListBox
    ''' <summary>
    ''' Member access on an Object field is late bound under Option Strict Off and rejected at
    ''' compile time under Option Strict On.
    ''' </summary>
    Private moParam As Object
    Private mclsPatStatusDesignation As GalraNo.Epm.Components.ListBox.MITAREXListBox

    Private msPrimaryCare As String
    Private msPrimaryDental As String
    Private msImage As String
    Private msImageID As String
    Private msPatStatus As String

    Private msClientDef1 As String
    Private msClientDef2 As String
    Private msClientDef3 As String
    Private msClientDef4 As String
    Private msClientDef5 As String
    Private msClientDef6 As String
    Private msClientDef7 As String
    Private msClientDef8 As String
    Private msClientDef9 As String
    Private msClientDef10 As String
    Private msClientDef11 As String
    Private msClientDef12 As String
    Private msClientDef13 As String
    Private msClientDef14 As String

    ''' <summary>
    ''' All dirty and state flags default to False, so a newly constructed form starts in a clean,
    ''' not-loading state.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbAddrDirty As Boolean
    Private mbChartExists As Boolean
    Private mbPrivacyDirty As Boolean
    Private mbHOHDirty As Boolean
    Private mbLoading As Boolean
    Private mbOrigPic As Boolean
    Private mbCancel As Boolean
    ''' <summary>
    ''' In VB.NET both names in this declaration are Integer, because the As clause applies to every
    ''' name in the list.
    ''' </summary>
    Private mlEmpAddrRow4, mlEmpAddrRow5 As Integer
    Private mbPatient As Boolean

    Private mbOrigPHIValuesSaved As Boolean

    Private msRelationAddressUpdateSQL As String
    Private msRelatedPersonIDs As String

    ''' <summary>
    ''' The msOld fields hold a separate set of address and home-phone values, distinct from
    ''' msAddressLine1 and related fields, so both sets can exist side by side.
    ''' </summary>
    Private msOldAddress1 As String
    Private msOldAddress2 As String
    Private msOldCity As String
    Private msOldState As String
    Private msOldZip As String
    Private msOldCountry As String
    Private msOldCounty As String
    Private msOldHomePhone As String


    Private mbSaveMedRecNum As Boolean
    Private msPersonPract As String
    Private msPersonEnt As String
    Private msPractAssoc As String
    Private mbPatPictureFlag As Boolean

    Private mbUDSDirty As Boolean
    Private mbExternalMPIMode As Boolean

    Private miContactIndex As Short
    Private miContactDragSrcIndex As Short
    Private mbContactPhoneGotFocus As Boolean
    Private mbAutoFlow As Boolean
    Private msButtonType As String
    Private miNextFlow As Short
    ''' <summary>
    ''' Both two-dimensional arrays, masFlowActions and masSQLData, are Nothing until ReDim'd, so
    ''' indexing either before sizing raises a NullReferenceException.
    ''' </summary>
    Private masFlowActions(,) As String
    Private mePersonTab As PersonTab

    Private mbIgnoreDupe As Boolean
    Private masSQLData(,) As String
    Private msHOHID As String
    Private mbShowDemAlerts As Boolean  'Are we supposed to show the demographic alerts?
    Private msGuarantorHelpText As String

    Private mbPrevEMPIDupeProb As Boolean
    Private msOverrideDupePersonName As String
    Private mbChartBtnClicked As Boolean
    Private mbEMPIRecord As Boolean

    Private msExternalSystemID As String

    Private msSupportRole As String
    Private msDescription As String
    Private mbCboRaceChanged As Boolean
    Private mbCboUDS5Changed As Boolean
    Private mbCboImmuneHomeLocation As Boolean

    'Added For Multiple Race Order
    Private mbSetRaceOrder As Boolean
    Private msSelectRaceOrderTemp As String
    Private msCboRaceOrderTemp As String

    'Add private variable for search add/remove functionality
    Private cSearchAddRemove As SearchAddRemove
#End Region

#Region "Local constants"

    ''' <summary>
    ''' A Const inside a class with no access modifier is Private, so these tooltip texts are
    ''' visible only within frmAMPerson.
    ''' </summary>
    Const ngEmailToolTipMessage As String = "Patient can receive notifications from the practice via email sent to this email address."
    Const ngPhoneToolTipMessage As String = "Patient can receive notifications from the practice by phone call to this number."
    Const ngSMSToolTipMessage As String = "Patient can receive notifications from the practice via text message sent to this number."
    Const ngVoiceToolTipMessage As String = "Patient can receive voice reminder notifications from the practice sent to this number."
#End Region

#Region "ImGearPageView Declarations"

#End Region

#Region "Web Cam Specify Variables"
    Private mbChartCreated As Boolean
#End Region

End Class
