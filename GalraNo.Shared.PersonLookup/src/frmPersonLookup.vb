Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.[Shared].Consent
Imports GalraNo.[Shared].Insurance
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.[Shared].ExternalMpi


Imports GalraNo.[Shared].ImGear
Imports GalraNo.[Shared].ProviderLookup
Imports GalraNo.Epm.Components.Security


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Implements System.Windows.Forms.IMessageFilter

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents txtOrderNbr As System.Windows.Forms.TextBox


	'Constants for Top Level Scoping
	Const ngSystemLevelScoping As Short = 0
	Const ngEnterpriseLevelScoping As Short = 1
	Const ngPracticeLevelScoping As Short = 2

	'Constants for Collapse Upper or Lower Frame
	Const ngCollapsed As Short = 0
	Const ngExpanded As Short = 1

	'Constants for Search Modes
	Const ngSearchByMedRec As Short = 0
	Const ngSearchByPersonNbr As Short = 1
	Const ngSearchByOtherIDNbr As Short = 2

	'Options for popup search results listbox
	Const ngPopNew As Short = 1
	Const ngPopOpen As Short = 2
	Const ngPopChart As Short = 3
	''' <summary>
	''' Separators take a number of their own, and the main options run from 1 to 16 without a gap.
	''' Inserting an item therefore shifts every later value.
	''' </summary>
	Const ngPopSep1 As Short = 4
	Const ngPopSelf As Short = 5
	Const ngPopSep2 As Short = 6
	Const ngPopChangePractice As Short = 7
	Const ngPopElig As Short = 8
	Const ngPopNewReferral As Short = 9
	Const ngPopReferralHist As Short = 10
	Const ngPopStatement As Short = 11
	Const ngPopViewHistory As Short = 12
	Const ngPopEnrollNextMD As Short = 13
	Const ngPopSendMessageNextMD As Short = 14
	Const ngPopSelectAll As Short = 15
	Const ngPopDeselectAll As Short = 16
    ''' <summary>
    ''' These values restart at 1 and overlap ngPopNew to ngPopChart. Each group of three only means
    ''' something when compared with a choice from its own menu list, never with the main popup's
    ''' choice.
    ''' </summary>
    Const ngPopPatientPortalEnrollment As Short = 1
    Const ngPopPatientPortalOnlineForms As Short = 2
    Const ngPopPatientPortalSendMessage As Short = 3
    Const ngPopPatientPortalManageEnrollments As Short = 1
    Const ngPopPatientPortalLockPatient As Short = 2
    Const ngPopPatientPortalUnlockPatient As Short = 3
    Const ngPopPatientPortalSendOnlineForms As Short = 1
    Const ngPopPatientPortalImportOnlineForms As Short = 2
    Const ngPopPatientPortalRevokeOnlineForms As Short = 3
    'Options for Person Action Lists
    Private Const ADD2_INCL_LIST_PATIENTS As Short = 136
    ''' <summary>
    ''' Action list numbers, a separate numbering from the popup options above.
    ''' </summary>
    Private Const INCL_MODIFY_PERSON As Short = 511


	'Column definitions for the listing control
	Private Const ngColImage As Short = 0
	Private Const ngColPersonID As Short = 1
	Private Const ngColPracticeID As Short = 2
	Private Const ngColEnterpriseID As Short = 3
	Private Const ngColFullName As Short = 4
	Private Const ngColPatientPortalInd As Short = 5
	Private Const ngColNickname As Short = 6
	Private Const ngColMaidenName As Short = 7
	Private Const ngColAddress As Short = 8
	Private Const ngColSex As Short = 9
	Private Const ngColBirthDate As Short = 10
	Private Const ngColBirthDateUnformatted As Short = 11
	Private Const ngColSSN As Short = 12
	Private Const ngColPhoneNumber As Short = 13
	Private Const ngColLastEncDt As Short = 14
	Private Const ngColLastEncDtUnformatted As Short = 15
	Private Const ngColPatientID As Short = 16
	Private Const ngColProvider As Short = 17
	Private Const ngColViewByOptional As Short = 18
	Private Const ngColPersonNbr As Short = 19
    Private Const ngColOtherIDNbr As Short = 20
    Private Const ngColEnrollStatus As Short = 21
	'ICS db search columns
	Private Const ngColOpkOrdDate As Short = 22
	Private Const ngColOpkOrdNbr As Short = 23
	Private Const ngColOpkOrdRemake As Short = 24
	Private Const ngColICSCategory As Short = 25
    Private Const ngColICSDocType As Short = 26
	Private Const ngColICSIndexValue As Short = 27
	Private Const ngColICSDocFieldID As Short = 28
	Private Const ngColICSCategoryID As Short = 29
    Private Const ngColICSDocTypeID As Short = 30
	Private Const ngColICSIndexID As Short = 31
	Private Const ngColICSDocField As Short = 32
    Private Const ngColICSDocumentId As Short = 33
	Private Const ngColICSDocNbr As Short = 34
	Private Const ngColICSDocNbrSorted As Short = 35
	Private Const ngColUserPersonFilterPersonID As Short = 36
	'EMPI column
	Private Const ngColEMPIIndex As Short = 37
	Private Const ngColExternalID As Short = 38
	Private Const ngColEMPIConfidence As Short = 39
	Private Const ngColNextMDEnrollment As Short = 40
    Private Const ngColEntChart As Short = 41
	Private Const ngColMedRec As Short = 42
	'Sort columns
    Private Const ngColPersonNbrSort As Short = 43
    Private Const ngColMedRecSort As Short = 44
	Private Const ngColFirstName As Short = 45
	Private Const ngColLastName As Short = 46
	Private Const ngColMiddleName As Short = 47
    Private Const ngColAddress1 As Short = 48
    Private Const ngColAddress2 As Short = 49
    Private Const ngColCity As Short = 50
    Private Const ngColState As Short = 51
    Private Const ngColZip As Short = 52
    ''' <summary>
    ''' These four lack the Col prefix but are listing column positions like the rest. ngExternalId
    ''' at 54 is a different column from ngColExternalID at 38.
    ''' </summary>
    Private Const ngWorkPhone As Short = 53
    Private Const ngExternalId As Short = 54
    Private Const ngHomePhone As Short = 55
    Private Const ngWorkPhoneExt As Short = 56
    Private Const ngColEthnicity As Short = 57
    Private Const ngColLanguage As Short = 58
    Private Const ngColRace As Short = 59
    Private Const ngColMaritalStatus As Short = 60
    Private Const ngColReligion As Short = 61
    Private Const ngColChurch As Short = 62
    Private Const ngColCountry As Short = 63
    Private Const ngColCounty As Short = 64
    Private Const ngColHomePhoneComment As Short = 65
    Private Const ngColSecondPhone As Short = 66
    Private Const ngColSecondPhoneComment As Short = 67
    Private Const ngColMobilePhone As Short = 68
    Private Const ngColMobilePhoneComment As Short = 69
    Private Const ngColWorkPhoneComment As Short = 70
    Private Const ngColEmail As Short = 71
    Private Const ngColAddressType As Short = 72
    Private Const ngColPrefix As Short = 73
    Private Const ngColSuffix As Short = 74

    ' Misc Labels from cPatient
    Private Const ngLblLastName As Short = 0
    Private Const ngLblFirstName As Short = 1
    Private Const ngLblMiddleName As Short = 2
    Private Const ngLblSSN As Short = 4
    Private Const ngLblBirthDate As Short = 5
    Private Const ngLblSex As Short = 6
    Private Const ngLblMedRec As Short = 7
    Private Const ngLblViewBy As Short = 8
    Private Const ngLblRoom As Short = 9
    Private Const ngLblProvider As Short = 10
    Private Const ngLblApptDate As Short = 11
    Private Const ngLblSpecialty As Short = 12
    Private Const ngLblExternalID As Short = 13
    Private Const ngLblExternalType As Short = 14
    Private Const ngLblSearchBy As Short = 16
    Private Const ngLblEncNbr As Short = 17
    Private Const ngLblEnrollStatus As Short = 18
    Private Const ngLblPolicyNbr As Short = 27
    Private Const ngLblDOBSecure As Short = 28
    Private Const ngLblCity As Short = 29
    Private Const ngLblL4DSSN As Short = 32
    Private Const ngLblAddress1 As Short = 46
    Private Const ngLblZip As Short = 44
    Private Const ngLblUDSearch As Short = 47
    Private Const ngLblMothersMaidenName As Short = 48

	'Code Flow Variables
	Private masSQLData() As String 'SQL Array
	Private miNumCols As Short 'Number of columns from the SQL
	Private mlNumRows As Integer 'Number of rows in the listing control
	Private miSortCol As Short 'Column Number currently sorting by
	Private mbColumnPreferencesDirty As Boolean 'True if missing column(s)
	Private mlPrivacyLevel As Integer 'Current privacy level of user.
	Private msPatientShareType As String 'System Patient Share Type
	Private miScopeLevel As Short 'Holds system level scoping
	Private msProvider As String 'Initial Provider ID (banked value for cmdSelf button)
	Private msUDPersonSearch As String 'Holds UD Person ID control values
	Private mbLoading As Boolean 'Lock to keep the form from loading more than once
	Private mbKeyDown As Boolean
	Private msPersonEnterprise As String 'Enterprise to which the person is currently attached
	Private msPersonPractice As String 'Practice to which the person is currently attached
    Private mbL4Lookup As Boolean                          'Is the L4D module enabled
	Private mbDOBSecureLookup As Boolean
    Private mbSecureLookupEnabled As Boolean               'Securuity config setting for LookupSecured
	Private mbSecLookupSysInfoEnabled As Boolean
	Private mbUserHasSecLookupPermission As Boolean
	Private mbSearchNonPersonImages As Boolean 'Is the ImageGear search option enabled
	Private mbDocTypeDirty As Boolean
	Private mbCategoryDirty As Boolean
	Private msCategoryList As String 'categoryNmn name comma separated list
	Private msCategoryListDesc As String 'Category desc comma separated list
	Private msDocTypeList As String
	Private msDocTypeListDesc As String
	Private mbAdd2Incl As Boolean
	Private msAdditionalCaptionText As String 'String to hold additional caption stuff (e.g. Change URN)
	Private msUDSearchField As String
	Private meOriginalSearchMode As SearchMode
	Private mbICSSearchNonPersonImageSelected As Boolean
	Private mbShowDemAlerts As Boolean
	Private mbKeepPLOpenOverride As Boolean
    Private mbOpenPatientFromPatientLookup As Boolean
    Private mbFastPathSearchInitiated As Boolean
    Private masDocTypes() As String
    Private msAdvancedFilterSQL As String
    Private miHavingCount As Short
    Private masCategories() As String
    Private masDocIDS() As String
    Private masDynamicList() As String
    Private masUDPickList() As String
	Private mbAdvancedDirty As Boolean
	Private miEMPIStatus As Integer
    Private mfrmAdvancedSearch As frmAdvancedSearch
    'Variables for Advanced Search
    Private Const ngScannedDateGuid As String = "59EBA669-50B6-4C25-BE2A-C545D36C24F1"
    Private Const ngScannedByGuid As String = "75BDC735-BBF1-4FCA-8CF2-C98D263D790D"
    ''' <summary>
    ''' ngPayerName holds a GUID like its neighbours, not a payer's name.
    ''' </summary>
    Private Const ngPayerName As String = "3124AF79-18A6-452E-8372-9DC1B2BE1875"
    Private Const ngFiledByGuid As String = "89CFF094-8410-4242-B8D2-93BA4DEE0310"
    Private Const ngRenderingProviderGuid As String = "7C902379-BD8D-4707-993E-D41C42F91F3D"
    Private Const ngEncounterIndexTypeId As String = "FB803A80-B918-430E-B984-0B8EC65AB74A"
    Private Const ngOCRLikeSearchID As String = "A4D41620-F503-47B8-84CA-FCC493F27BDE"
    Private Const ngOCRFreeTextID As String = "8BF4313D-8ED7-4E99-B30B-59F4A2B83722"


	'Editable variables
	Private meSearchMode As SearchMode 'Holds search mode constant
	Private mePrevSearchMode As SearchMode 'Holds prev search mode constant after reverting to search results
	'Editable variables
	Private meSearchStatus As LookupSearchStatus 'Holds search results constant
	Private msPersonID As String 'Holds selected record's person id
	Private msPatientPersonID As String 'Holds selected record's Patient person id
	Private msEncID As String 'Holds selected record's encounter ID
	Private miPersonStatus As Short 'Holds 0(new), 1(modify), 2(delete), 3(both)
	Private mbAddModifyPerson As Boolean 'Holds True(Add/Modify) or False(Select Only)
	Private mbAddModifyPatient As Boolean 'Holds True(Add/Modify) or False(Select Only)
	Private mbHideArrow As Boolean 'Holds True(Arrow) or False(No Arrow)
	Private mbSearchOnly As Boolean 'Holds True(Search Only) or False(No)
	Private mbReturnPatientsOnly As Boolean 'Holds True(Return patients only) or False(Not return just patients)
	'Private variables for Ics results
	Private msCategoryId As String
	Private msDocTypeId As String
	Private msIndexValue As String
	Private msDocFieldId As String 'hold the doc field id
	Private msDocumentId As String 'hold the selected inventory image's docid
	Private mbReturnAllResults As Boolean 'Private variable for performing last OPK ICS search
	Private mbNextMDEnabled As Boolean 'Enterprise connected to NextMD.
	Private msEntPatientInd As String 'value of enterprise_patient_ind from tlkpdataservers
	Private mbEntChartInd As Boolean 'Is the Enterprise Chart Used
	Private msDefEntChartInd As String 'ecas default value for dataserver
    Private msExternalID As String 'associated with Enterprise

	'Following( 2 lines) for the UDPersonLookup and EAI integration
	Private mcProviderSearch As MITAREXSearch
	Private mcUDPersonSearch As MITAREXSearch

    Private mnuPatientPortal As MITAREXPopupMenuList

End Class
