' Wraps a shared add/remove search form: callers set the search inputs through write-only
' properties, then call SearchItems, which checks them, configures a frmSearchAddRemove and runs
' it. The three service objects must arrive first, either through the three-argument constructor
' or through InitCom after the parameterless one, because SearchItems uses them for its error
' messages, the database date and the form's constructor. SearchItems sends the mode, list,
' filter, person, case and extended parameters to the form on every call, then uses the mode to
' pick a caption and any mode-specific values. After Go returns, the form's Status and cancel flag
' are copied back before the form is disposed. The status is returned and the cancel flag is
' exposed through IsCancelClick.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook

Public Class SearchAddRemove
	''' <summary>
	''' Service objects shared with the form; they stay Nothing until the three-argument constructor
	''' or InitCom assigns them.
	''' </summary>
	Private mcMisc As MITAREXMisc
	Private mcODBC As NGEPMCDB
	Private mcPlaybook As MITAREXPlayBook
	''' <summary>
	''' Selects which caption and extra values SearchItems sends; if Mode is never set, this holds
	''' the enum's default value.
	''' </summary>
	Private meMode As AddRemoveSearchMode
	''' <summary>
	''' Result of the latest SearchItems call, reset at the start of each call.
	''' </summary>
	Private meStatus As AddRemoveStatus
	Private mlstPass As ListBox.MITAREXListBox
	''' <summary>
	''' Compared with vbNullString, so an empty string counts as unset, and SearchItems then
	''' replaces it with the database date.
	''' </summary>
	Private msServiceDate As String = String.Empty
	Private msServiceItemLibID As String = String.Empty
    Private msCodeListFile As String = String.Empty
	Private meLibType As LibraryType
	Private msTransType As String = String.Empty
	Private msFilterName As String = String.Empty
	Private msSubGroupingDesc As String = String.Empty
	Private msEventDuration As String = String.Empty
	''' <summary>
	''' Unlike the string fields above, these two have no initializer, so they reach the form as
	''' Nothing unless their setters are called.
	''' </summary>
	Private msSearchPersonID As String
	Private msSearchCaseID As String
    ''' <summary>
    ''' Sent only in the lab modes that set LabSystemID; the favorites mode also compares it with
    ''' 215 to choose its caption.
    ''' </summary>
    Private mlLabSystemID As Long
	Private mchTestType As Char
    ''' <summary>
    ''' Mirrors the form's cancel flag after each search; it keeps its last value until the next
    ''' search finishes.
    ''' </summary>
    Private bIsCancelClick As Boolean = False

    ''' <summary>
    ''' Supplies the service objects after the parameterless constructor; calling it again replaces
    ''' them for later searches.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlaybook)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
    End Sub

    ''' <summary>
    ''' Leaves the service objects unset, so InitCom must be called before SearchItems.
    ''' VaccineCvxToIgnore starts as an empty string rather than Nothing.
    ''' </summary>
    Public Sub New()
        VaccineCvxToIgnore = ""
    End Sub

    ''' <summary>
    ''' Used as the form caption in every subgrouping mode; if it was never set, that caption is
    ''' empty.
    ''' </summary>
    Public WriteOnly Property SubGroupingDesc() As String
		Set(ByVal Value As String)
			msSubGroupingDesc = Value
		End Set
	End Property
	''' <summary>
	''' Sent to the form in every mode. It is sent again in the exception and lab-location modes,
	''' and becomes the caption in the immunization favorites mode.
	''' </summary>
	Public WriteOnly Property FilterName() As String
		Set(ByVal Value As String)
			msFilterName = Value
		End Set
	End Property
	''' <summary>
	''' Sent as the form's TransCodeType only in the report transaction-code mode.
	''' </summary>
	Public WriteOnly Property TransType() As String
		Set(ByVal Value As String)
			msTransType = Value
		End Set
	End Property
	''' <summary>
	''' Required when Mode is ngLibrary: ngLibUndefined there stops the search. It also picks the
	''' caption and the two-letter library code.
	''' </summary>
	Public WriteOnly Property LibType() As LibraryType
		Set(ByVal Value As LibraryType)
			meLibType = Value
		End Set
	End Property
	''' <summary>
	''' Sent only in the two master-list modes.
	''' </summary>
	Public WriteOnly Property CodeListFile() As String
		Set(ByVal Value As String)
			msCodeListFile = Value
		End Set
	End Property
	''' <summary>
	''' Sent in the service-item modes; when it is empty, the database date replaces it and is kept
	''' for later calls.
	''' </summary>
	Public WriteOnly Property ServiceDate() As String
		Set(ByVal Value As String)
			msServiceDate = Value
		End Set
	End Property
	''' <summary>
	''' Required for ngServiceItemsForLib, where an empty value stops the search before any form is
	''' created.
	''' </summary>
	Public WriteOnly Property ServiceItemLibID() As String
		Set(ByVal Value As String)
			msServiceItemLibID = Value
		End Set
	End Property
	''' <summary>
	''' Must be set before SearchItems; ngUndefined makes it show an error and return without
	''' searching.
	''' </summary>
	Public WriteOnly Property Mode() As AddRemoveSearchMode
		Set(ByVal Value As AddRemoveSearchMode)
			meMode = Value
		End Set
	End Property
    ''' <summary>
    ''' Sent only in the resources mode.
    ''' </summary>
    Public WriteOnly Property EventDuration() As String
        Set(ByVal Value As String)
            msEventDuration = Value
        End Set
    End Property
    ''' <summary>
    ''' Sent to the form in every mode, whatever the mode is.
    ''' </summary>
    Public WriteOnly Property ListPass() As ListBox.MITAREXListBox
		Set(ByVal value As ListBox.MITAREXListBox)
			mlstPass = value
		End Set
    End Property
    ''' <summary>
    ''' Sent in the lab component, AOE question, XML category and test favorites modes.
    ''' </summary>
    Public WriteOnly Property LabSystemID() As Long
        Set(ByVal Value As Long)
            mlLabSystemID = Value
        End Set
    End Property
    ''' <summary>
    ''' Sent in the test favorites, payer mapping and compendium test key modes.
    ''' </summary>
    Public WriteOnly Property TestType() As Char
        Set(ByVal Value As Char)
            mchTestType = Value
        End Set
    End Property
    ''' <summary>
    ''' Set from the form's IsCancelClickFrom at the end of each completed search, so it should be
    ''' read after SearchItems returns.
    ''' </summary>
    Public Property IsCancelClick() As Boolean
        Get
            Return bIsCancelClick
        End Get
        Set(ByVal value As Boolean)
            bIsCancelClick = value
        End Set
    End Property
    ''' <summary>
    ''' Checks the mode-specific preconditions, then sets up, runs and disposes one search form per
    ''' call and returns its Status. Each failed check shows an exclamation message and returns
    ''' ngSearchUndefined without creating a form. In that case IsCancelClick keeps the value from
    ''' the previous search.
    ''' </summary>
    Public Function SearchItems() As AddRemoveStatus

        ' Reset first so that an early return reports ngSearchUndefined rather than the result of
        ' an earlier search on this instance.
        meStatus = AddRemoveStatus.ngSearchUndefined

		If meMode = AddRemoveSearchMode.ngUndefined Then
			mcMisc.ShowMessageBox("Internal coding error.  A search mode must be defined in SearchAddRemove.", MsgBoxStyle.Exclamation, "")
			Return meStatus
		End If

		' Both conditions are evaluated because And does not short-circuit. Only
		' ngServiceItemsForLib with an empty or Nothing library ID fails here; other modes pass
		' with any ID.
		If meMode = AddRemoveSearchMode.ngServiceItemsForLib And msServiceItemLibID = vbNullString Then
			mcMisc.ShowMessageBox("Internal coding error.  Please pass in the a valid Service Item Library ID before calling SearchAddRemove.", MsgBoxStyle.Exclamation, "")
			Return meStatus
		End If

		' The library mode needs a known library type; any other mode ignores LibType.
		If meMode = AddRemoveSearchMode.ngLibrary And meLibType = LibraryType.ngLibUndefined Then
			mcMisc.ShowMessageBox("Internal coding error.  Please pass in the a valid Library Type before calling SearchAddRemove.", MsgBoxStyle.Exclamation, "")
			Return meStatus
		End If

		' The Using block disposes the form when the block ends. Status and the cancel flag are
		' therefore read inside it, after Go.
		Using oSearch As New frmSearchAddRemove(mcMisc, mcODBC, mcPlaybook)
			With oSearch
				.ListPass = mlstPass
				.Mode = meMode
				.FilterName = msFilterName
				.SearchPersonID = msSearchPersonID
				.SearchCaseID = msSearchCaseID
				' When ExtendedParameters is Nothing it is not assigned, so the form keeps its own
				' value instead of receiving Nothing.
				If ExtendedParameters IsNot Nothing Then
					.ExtendedParameters = ExtendedParameters
				End If
				' Modes not listed below skip this block and set no caption or extra values. The
				' form still runs with the values already assigned above.
				Select Case meMode
                    Case AddRemoveSearchMode.ngPayers, AddRemoveSearchMode.ngRptPayers, AddRemoveSearchMode.ngRptPracticeAccessPayers, AddRemoveSearchMode.ngRptUDSPrimaryMedCov
                        .FormCaption = "Payers"
                    Case AddRemoveSearchMode.ngRendering, AddRemoveSearchMode.ngRptRendering, AddRemoveSearchMode.ngAllRendering
                        .FormCaption = "Rendering Providers"
                    Case AddRemoveSearchMode.ngPatientStatus
                        .FormCaption = "Patient Status"
                    Case AddRemoveSearchMode.ngServiceItems, AddRemoveSearchMode.ngServiceItemsRpt, AddRemoveSearchMode.ngServiceItemsWithSIMGroups
                        ' Example: if ServiceDate was never set, the first call stores the
                        ' database date formatted with "YYYYMMDD" in the field. A second call on
                        ' the same instance then sends that same date instead of reading it again.
                        If msServiceDate = vbNullString Then msServiceDate = mcODBC.DBGetDateTime("YYYYMMDD")
                        .ServiceDate = msServiceDate
                        .FormCaption = "Service Items"
                    Case AddRemoveSearchMode.ngServiceItemsForLib
                        .ServiceItemLibID = msServiceItemLibID
                        ' Same fallback as the general service-item modes; the library ID was
                        ' already checked to be non-empty before the form was created.
                        If msServiceDate = vbNullString Then msServiceDate = mcODBC.DBGetDateTime("YYYYMMDD")
                        .ServiceDate = msServiceDate
                        .FormCaption = "Service Items"
                    Case AddRemoveSearchMode.ngMasterLists, AddRemoveSearchMode.ngRptMasterLists
                        .FormCaption = "Masters"
                        .CodeListFile = msCodeListFile
                    Case AddRemoveSearchMode.ngContractExceptions
                        .FormCaption = "Contract Exception"
                        .FilterName = msFilterName
                    Case AddRemoveSearchMode.ngContract
                        .FormCaption = "Contract Libraries"
                    Case AddRemoveSearchMode.ngRptPatientRecall
                        .FormCaption = "Patient Plans"
                    Case AddRemoveSearchMode.ngTaskType
                        .FormCaption = "Task Type"
                    Case AddRemoveSearchMode.ngTaskTypeNotHidden
                        .FormCaption = "Task Type"
                    Case AddRemoveSearchMode.ngReasonCodesDetail, AddRemoveSearchMode.ngReasonCodesTrans
                        .FormCaption = "Reason Codes"
                    Case AddRemoveSearchMode.ngTaskPriority
                        .FormCaption = "Task Priority"
                    Case AddRemoveSearchMode.ngLocations, AddRemoveSearchMode.ngValidLocations, AddRemoveSearchMode.ngUserLocations, AddRemoveSearchMode.ngSchedulableLocations, AddRemoveSearchMode.ngPreferredLocations, AddRemoveSearchMode.ngPreferredLocationsOnly
                        .FormCaption = "Locations"
                    Case AddRemoveSearchMode.ngAllLocations
                        .FormCaption = "Locations"
                        ' Only this location mode also sets ShowCheck; the other location modes
                        ' share the caption without it.
                        .ShowCheck = True
                    Case AddRemoveSearchMode.ngSlidingFee
                        .FormCaption = "Sliding Fee Schedules"
                    Case AddRemoveSearchMode.ngSlidingFeeDetail
                        .FormCaption = "Sliding Fee Schedules"
                    Case AddRemoveSearchMode.ngCPT4
                        .FormCaption = "CPT4 Code Search"
                    Case AddRemoveSearchMode.ngFields
                        .FormCaption = "Field Search"
                    Case AddRemoveSearchMode.ngHotKeys
                        .FormCaption = "Hot Key Search"
                    Case AddRemoveSearchMode.ngCPT4Category
                        .FormCaption = "CPT4 Code Search"
                    Case AddRemoveSearchMode.ngTaskAssignedTo
                        .FormCaption = "Group/User Name"
                    Case AddRemoveSearchMode.ngLocationSubgrouping1, AddRemoveSearchMode.ngLocationSubgrouping2, AddRemoveSearchMode.ngProviderSubgrouping1, AddRemoveSearchMode.ngProviderSubgrouping2, AddRemoveSearchMode.ngPayerSubgrouping1, AddRemoveSearchMode.ngPayerSubgrouping2, AddRemoveSearchMode.ngReasonCodeSubgrouping1, AddRemoveSearchMode.ngTaskSubgrouping1, AddRemoveSearchMode.ngTaskSubgrouping2
                        ' The caption comes entirely from the caller, so the nine subgrouping
                        ' modes show whatever SubGroupingDesc was set to.
                        .FormCaption = msSubGroupingDesc
                    Case AddRemoveSearchMode.ngDiagCat
                        .FormCaption = "Diagnosis Category"
                    Case AddRemoveSearchMode.ngDiag
                        .FormCaption = "Diagnosis Codes"
                    Case AddRemoveSearchMode.ngDiagSubGrp1
                        .FormCaption = "Diagnosis Sub Group 1"
                    Case AddRemoveSearchMode.ngDiagSubGrp2
                        .FormCaption = "Diagnosis Sub Group 2"
                    Case AddRemoveSearchMode.ngTaskSourceType
                        .FormCaption = "Task Source Type"
                    Case AddRemoveSearchMode.ngTaskStatus
                        .FormCaption = "Task Status"
                    Case AddRemoveSearchMode.ngTaskApproverActionStatus
                        .FormCaption = "Approval Status"
                    Case AddRemoveSearchMode.ngFinancialClass
                        .FormCaption = "Financial Class"
                    Case AddRemoveSearchMode.ngEncRateFinancialClass
                        .FormCaption = "Enc Rate Financial Class"
                    Case AddRemoveSearchMode.ngPatientType
                        .FormCaption = "Patient Type"
                    Case AddRemoveSearchMode.ngUserName
                        .FormCaption = "User Name"
                    Case AddRemoveSearchMode.ngSIMExceptions
                        .FormCaption = "SIM Exception"
                        .FilterName = msFilterName
                    Case AddRemoveSearchMode.ngSigEventsMsg
                        .FormCaption = "Significant Events Message"
                    Case AddRemoveSearchMode.ngSIM
                        .FormCaption = "Service Items"
                    Case AddRemoveSearchMode.ngRecallPlans
                        .FormCaption = "Recall Plans"
                    Case AddRemoveSearchMode.ngRptReferPhys
                        .FormCaption = "Referring Physicians"
                    Case AddRemoveSearchMode.ngRptSupervisingPhys
                        .FormCaption = "Supervising Physicians"
                    Case AddRemoveSearchMode.ngRptMDAnesProv
                        .FormCaption = "MDA Provider"
                    Case AddRemoveSearchMode.ngRptEncMDAnesProv
                        .FormCaption = "Encounter MDA Provider"
                    Case AddRemoveSearchMode.ngMidLevelPhys, AddRemoveSearchMode.ngRptMidLevelPhys
                        ' If the practice preference is empty or Nothing, the caption is
                        ' "Mid-Level Physicians"; otherwise the preference text is used. IIf
                        ' evaluates both branches, so the preference is read twice.
                        .FormCaption = IIf(String.IsNullOrEmpty(mcODBC.GetPracticePref(App.PreferenceKeyID.MidLevelProviderName, False)), "Mid-Level Physicians", mcODBC.GetPracticePref(App.PreferenceKeyID.MidLevelProviderName, False))
                    Case AddRemoveSearchMode.ngRptPrimaryPhys
                        .FormCaption = "Primary Physicians"
                    Case AddRemoveSearchMode.ngICD9
                        .FormCaption = "ICD Codes"
                    Case AddRemoveSearchMode.ngICD9Category
                        .FormCaption = "ICD Codes"
                    Case AddRemoveSearchMode.ngResources
                        .FormCaption = "Resources"
                        .EventDuration = msEventDuration
                    Case AddRemoveSearchMode.ngEvents
                        .FormCaption = "Events"
                    Case AddRemoveSearchMode.ngCategories
                        .FormCaption = "Categories"
                    Case AddRemoveSearchMode.ngPractices, AddRemoveSearchMode.ngUserPractices
                        .FormCaption = "Practices"
                    Case AddRemoveSearchMode.ngUserEnterprises
                        .FormCaption = "Enterprises"
                    Case AddRemoveSearchMode.ngTransCode
                        .FormCaption = "Transaction Codes"
                    Case AddRemoveSearchMode.ngTransCodePayments
                        .FormCaption = "Transaction Codes - Payments"
                    Case AddRemoveSearchMode.ngTransCodeAdjustments
                        .FormCaption = "Transaction Codes - Adjustments"
                    Case AddRemoveSearchMode.ngTransCodeRefunds
                        .FormCaption = "Transaction Codes - Refunds"
                    Case AddRemoveSearchMode.ngRptTransCode
                        .FormCaption = "Transaction Codes"
                        .TransCodeType = msTransType
                    Case AddRemoveSearchMode.ngLibrary
                        ' Each library type sets a caption and a two-letter LibraryType code
                        ' together. ngLibUndefined cannot reach this point. A type not listed here
                        ' leaves both values unset.
                        Select Case meLibType
                            Case LibraryType.ngLibSIM
                                .FormCaption = "Service Item Libraries"
                                .LibraryType = "SI"
                            Case LibraryType.ngLibClaimEdit
                                .FormCaption = "Claim Edit Libraries"
                                .LibraryType = "CE"
                            Case LibraryType.ngLibDiag
                                .FormCaption = "Diagnoses Code Libraries"
                                .LibraryType = "DG"
                            Case LibraryType.ngLibPOS
                                .FormCaption = "Place of Service Libraries"
                                .LibraryType = "PS"
                            Case LibraryType.ngLibTOS
                                .FormCaption = "Type of Service Libraries"
                                .LibraryType = "TS"
                            Case LibraryType.ngLibReason
                                .FormCaption = "Reasons Libraries"
                                .LibraryType = "RC"
                            Case LibraryType.ngLibSubmitterProf
                                .FormCaption = "Submitter Profile Libraries"
                                .LibraryType = "SU"
                            Case LibraryType.ngLibClaimPrint
                                .FormCaption = "Claim Print Libraries"
                                .LibraryType = "CP"
                            Case LibraryType.ngLibRemitProfile
                                .FormCaption = "Remittance Profile Libraries"
                                .LibraryType = "RP"
                            Case LibraryType.ngSIMPricingTemplate
                                .FormCaption = "SIM Pricing Template Libraries"
                                .LibraryType = "PT"
                        End Select
                    Case AddRemoveSearchMode.ngModifier
                        .FormCaption = "Modifiers"
                    Case AddRemoveSearchMode.ngMedication
                        .FormCaption = "Medications"
                    Case AddRemoveSearchMode.ngLabComponents
                        .FormCaption = "Order Components"
                        .LabSystemID = mlLabSystemID
                    Case AddRemoveSearchMode.ngLabResultSequencing
                        .FormCaption = "Lab Result Sequencing"
                    Case AddRemoveSearchMode.ngAllergyTypes
                        .FormCaption = "Allergy Types"
                    Case AddRemoveSearchMode.ngClaimFormCode
                        .FormCaption = "Claim Forms"
                    Case AddRemoveSearchMode.ngClaimTypeCode
                        .FormCaption = "Claim Types"
                    Case AddRemoveSearchMode.ngClaimTemplateCode
                        .FormCaption = "Claim Forms"
                    Case AddRemoveSearchMode.ngEmployerCode
                        .FormCaption = "Employers"
                    Case AddRemoveSearchMode.ngEmpStatusCode
                        .FormCaption = "Employment Status"
                    Case AddRemoveSearchMode.ngOccupationCode
                        .FormCaption = "Occupation"
                    Case AddRemoveSearchMode.ngDepartment
                        .FormCaption = "Department"
                    Case AddRemoveSearchMode.ngClaimStatusCode
                        .FormCaption = "Claim Status Code"
                    Case AddRemoveSearchMode.ngClaimCategoryCode
                        .FormCaption = "Claim Category Code"
                    Case AddRemoveSearchMode.ngClaimStatusMsg
                        .FormCaption = "Claim Status Message"
                    Case AddRemoveSearchMode.ngProviderSpecialty
                        .FormCaption = "Provider Specialty"
                    Case AddRemoveSearchMode.ngNoteTemplates
                        .FormCaption = "Note Templates"
                    Case AddRemoveSearchMode.ngPatProv
                        .FormCaption = "Patient Providers"
                    Case AddRemoveSearchMode.ngSecurityGroupsSystem
                        .FormCaption = "Group Access"
                    Case AddRemoveSearchMode.ngAutoFlowItems
                        .FormCaption = "AutoFlow Screen/Item Selection"
                    Case AddRemoveSearchMode.ngTaskWorkgroups
                        .FormCaption = "Task Workgroups"
                    Case AddRemoveSearchMode.ngRelatedCases
                        .FormCaption = "Related Cases"
                    Case AddRemoveSearchMode.ngPracticeUsers
                        .FormCaption = "Users"
                    Case AddRemoveSearchMode.ngMarketPlans
                        .FormCaption = "Marketing Plan Type"
                    Case AddRemoveSearchMode.ngCaseContacts
                        .FormCaption = "Case Contacts"
                    Case AddRemoveSearchMode.ngCaseCategory
                        .FormCaption = "Case Type Categories"
                    Case AddRemoveSearchMode.ngICD9ProcCodes
                        .FormCaption = "ICD Procedure Codes"
                    Case AddRemoveSearchMode.ngRevenueCodes
                        .FormCaption = "Revenue Codes"
                    Case AddRemoveSearchMode.ngLabAOEQuestions
                        .FormCaption = "Order AOE Questions"
                        .LabSystemID = mlLabSystemID
                    Case AddRemoveSearchMode.ngLabTestMstr
                        .FormCaption = "Map Lab Code to GalraNo Compendium Code"
                    Case AddRemoveSearchMode.ngLabXMLCategories
                        .FormCaption = "Lab XML Categories"
                        .LabSystemID = mlLabSystemID
                    Case AddRemoveSearchMode.ngLabTestFavorites
                        .LabSystemID = mlLabSystemID
                        .TestType = mchTestType
                        ' Only lab system ID 215 gets the "Master Test Compendium" caption; every
                        ' other ID, including zero when LabSystemID was never set, gets "Order
                        ' Test Favorites".
                        If mlLabSystemID = 215 Then
                            .FormCaption = "Master Test Compendium"
                        Else
                            .FormCaption = "Order Test Favorites"
                        End If
                    Case AddRemoveSearchMode.ngPushProviderTestFavorites
                        .FormCaption = "Map Favorite Tests To Provider"
                    Case AddRemoveSearchMode.ngPracticeTestFavorites
                        .FormCaption = "Order Test Favorites"
                    Case AddRemoveSearchMode.ngLabTestFavoritesSpecialties
                        .FormCaption = "Order Test Favorites"
                    Case AddRemoveSearchMode.ngPayersOrderModule
                        .FormCaption = "Map Payers to Performing Entities"
                        .TestType = mchTestType
                    Case AddRemoveSearchMode.ngCompendiumTestKey
                        .FormCaption = "Map GalraNo Compendium Test Key to Order Test"
                        .TestType = mchTestType
                    Case AddRemoveSearchMode.ngComponentLoincCodes
                        .FormCaption = "Map Loinc Code to Component"

                    ' These report modes set only a caption, written on one line each with a colon
                    ' separator.
                    Case AddRemoveSearchMode.ngRptUDSBloodQuantum : .FormCaption = "Blood Quantum"
                    Case AddRemoveSearchMode.ngRptUDSDescendancy : .FormCaption = "Descendancy"
                    Case AddRemoveSearchMode.ngRptUDSEthnicity : .FormCaption = "Ethnicity"
                    Case AddRemoveSearchMode.ngRptUDSHomelessStatus : .FormCaption = "Homeless Status"
                    Case AddRemoveSearchMode.ngRptUDSIHSEligStatus : .FormCaption = "IHS Eligibility Status"
                    Case AddRemoveSearchMode.ngRptUDSLanguageBarrier : .FormCaption = "Language Barrier"
                    Case AddRemoveSearchMode.ngRptUDSMigrantWorkerStatus : .FormCaption = "Migrant Worker Status"
                    Case AddRemoveSearchMode.ngRptUDSPublicHousePriCare : .FormCaption = "Public Housing Primary Care"
                    Case AddRemoveSearchMode.ngRptUDSRace : .FormCaption = "Race"
                    Case AddRemoveSearchMode.ngRptUDSSchoolBasedHealthCenter : .FormCaption = "School Based Health Center"
                    Case AddRemoveSearchMode.ngRptUDSTribalAffiliation : .FormCaption = "Tribal Affiliation"
                    Case AddRemoveSearchMode.ngRptUDSTribalClassification : .FormCaption = "Tribal Classification"
                    Case AddRemoveSearchMode.ngRptUDSVeteranStatus : .FormCaption = "Veteran Status"
                    Case AddRemoveSearchMode.ngRptZipCode : .FormCaption = "Zip Code"
                    Case AddRemoveSearchMode.ngLabAOEQuestionsTest
                        .FormCaption = "Order AOE Questions"
                        .LabSystemID = mlLabSystemID
                    Case AddRemoveSearchMode.ngOrderTestSIM
                        .FormCaption = "SIM Code Search"
                    Case AddRemoveSearchMode.ngSIMLibrary
                        .FormCaption = "SIM Library Search"
                    Case AddRemoveSearchMode.ngStates
                        .FormCaption = "State Search"
                    Case AddRemoveSearchMode.ngTaskApprovalProfileUsers
                        .FormCaption = "User Search"
                    Case AddRemoveSearchMode.ngRentalSims
                        .FormCaption = "Rental Sims"
                    Case AddRemoveSearchMode.ngProcedureCodes
                        .FormCaption = "Procedure Codes"
                    Case AddRemoveSearchMode.ngServiceItemsSpecimenSIMs
                        .FormCaption = "Specimen SIM Code Search"
                    Case AddRemoveSearchMode.ngRecalculateMessageResult
                        .FormCaption = "Recalc Message"
                    Case AddRemoveSearchMode.ngTaskApprovers
                        .FormCaption = "User / Workgroup"
                    Case AddRemoveSearchMode.ngVaccineGroups
                        .FormCaption = "Vaccine Group Search"
                    Case AddRemoveSearchMode.ngVaccineOrderSIM
                        .FormCaption = "Vaccine SIM Code Search"
                    Case AddRemoveSearchMode.ngPracticeImmVacFavorites
                        ' The caption is taken from FilterName, the same value already sent to the
                        ' form as its filter.
                        .FormCaption = msFilterName
                    Case AddRemoveSearchMode.ngLabPerformingEntities
                        .FormCaption = "Performing Entities"
                    Case AddRemoveSearchMode.ngLinkedVaccines
                        .FormCaption = "Linked Vaccines"
                        ' Both constructors set this to an empty string, so the form gets Nothing
                        ' here only if a caller assigns Nothing.
                        .VaccineCvxToIgnore = VaccineCvxToIgnore
                    Case AddRemoveSearchMode.ngLabLocPerformingEntities
                        .FormCaption = "Performing Entities"
                        .FilterName = msFilterName
                    Case AddRemoveSearchMode.ngMultipleRHIOs
                        .FormCaption = "RHIO Selection"
                    Case AddRemoveSearchMode.ngSIMGroups
                        .FormCaption = "SIM Groups"
                    Case AddRemoveSearchMode.ngCPT4ForVaccineBilling
                        .FormCaption = "CPT4 Codes"
                    Case AddRemoveSearchMode.ngSIMListForVaccineBilling
                        .FormCaption = "Vaccine SIM Code Search"
                    Case AddRemoveSearchMode.ngOrdersModuleAdminSIMSelection
                        .FormCaption = "Vaccine Billing SIM Codes"
                    Case AddRemoveSearchMode.ngRaceOrderSelection
						.FormCaption = "Select Races"
                    Case AddRemoveSearchMode.ngOnlineForms
                        .FormCaption = "Online Forms"
                End Select

                ' Go runs the configured form; the results are read only after it returns.
                .Go()
				meStatus = .Status
                ' The cancel flag is copied separately from Status so callers can check both after
                ' SearchItems returns.
                IsCancelClick = .IsCancelClickFrom
            End With
        End Using

		Return meStatus
	End Function

    ''' <summary>
    ''' Used only in the linked-vaccines mode; both constructors initialize it to an empty string.
    ''' </summary>
    Public Property VaccineCvxToIgnore As String
    ''' <summary>
    ''' Optional; checked for Nothing before it is sent, so leaving it unset lets the form keep its
    ''' own value.
    ''' </summary>
    Public Property ExtendedParameters As Hashtable


    ''' <summary>
    ''' Sent to the form in every mode; if it is not set, the form receives Nothing.
    ''' </summary>
    Public WriteOnly Property SearchPersonID() As String
		Set(ByVal Value As String)
			msSearchPersonID = Value
		End Set
     End Property

     ''' <summary>
     ''' Like SearchPersonID, this is sent in every mode and defaults to Nothing.
     ''' </summary>
     Public WriteOnly Property SearchCaseID As String
         Set(ByVal Value As String)
             msSearchCaseID = Value
         End Set
     End Property

	''' <summary>
	''' Combines the parameterless constructor with InitCom, so SearchItems can be called right
	''' after construction once Mode is set.
	''' </summary>
	Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlaybook)
		mcMisc = oMisc
		mcODBC = oODBC
		mcPlaybook = oPlaybook
		VaccineCvxToIgnore = ""
	End Sub

End Class
