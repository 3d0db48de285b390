''' <summary>
''' Numbering starts at 1, so an unset variable's default of 0 matches no source.
''' </summary>
Public Enum ActiveObjectSource
    mmAOChartSource = 1
    mmAOPatientSource = 2
    mmAOApptSource = 3
    mmAOAcctSource = 4
    mmAOAcctSearchSource = 5
    mmAOChargeSource = 6
    mmAOPaymentSource = 7
    mmAOApptLookupSource = 8
    mmAOPeopleSource = 9
    mmAOWaitlistSource = 10
End Enum

Public Enum ActiveObjectPopupMenuID
    mmAOPopNoSelection = 0
    mmAOPopGetActive = 100
    mmAOPopGetPrev = 150
    mmAOPopGetPrev1 = 151
    ''' <summary>
    ''' GetPrev1 to GetPrev5 equal mmAOPopGetPrev plus 1 to 5. For example, 153 is
    ''' mmAOPopGetPrev + 3.
    ''' </summary>
    mmAOPopGetPrev2 = 152
    mmAOPopGetPrev3 = 153
    mmAOPopGetPrev4 = 154
    mmAOPopGetPrev5 = 155
    mmAOPopASLookup = 175
    mmAOPopSetActive = 200
    mmAOPopASViewChart = 225
    mmAOPopASClear = 250

    mmAONextMDEnroll = 275
    mmAONextMDLock = 300
    mmAONextMDUnlock = 325
    MMAONextMDSendMessage = 350
    mmAONextMDSendOnlineForm = 375
    mmAONextMDImportOnlineForm = 400
    mmAONextMDRevokeOnlineForm = 425
End Enum

''' <summary>
''' Values follow declaration order from 0. Inserting a tab renumbers the tabs after it.
''' </summary>
Public Enum PersonTab
    ngDemographicsTab
    ngStatusTab
    lanroVoDefinedTab
    ngProviderTab
    ngPrivacyTab
    ngEmployerTab
    ngRelationsTab
    ngUDSTab
    ngHistoryTab
    ngExtTab

End Enum

Public Enum PersonErrorCodes
    ngPersonUndefined
    ngPersonDupeKey
    ''' <summary>
    ''' ngPersonNoErrors is 2, not 0. An unset variable holds 0, which is ngPersonUndefined, so
    ''' check success against this member rather than against zero.
    ''' </summary>
    ngPersonNoErrors
    ngPersonSyntaxError
End Enum

Public Enum EMPIReturnTypes

    ''' <summary>
    ''' Values are implicit and start at 0, so an unset variable reads as ngCancel.
    ''' </summary>
    ngCancel
    ngMatch
    ngNoMatch
    ngIgnore

End Enum

''' <summary>
''' Values follow declaration order from 0. Inserting a member shifts every later value.
''' </summary>
Public Enum SearchMode
    ngSearchUndefined
    ngSearchPersons
    ngSearchPatients
    ngSearchRelationship
    ngSearchContact
    ngSearchGuarantor
    ngSearchEmployerGuar
    ngSearchPersonEmployer
    ngSearchChartDetails
    ngSearchEncGuarantor
    ngSearchEmployerEncGuar
    ngSearchApptSched
    ngSearchInsured
    ngSearchEmployer
    ngSearchNewPatient
    ngSearchExternalMPI
    ngSearchWaitlist
    ngSearchPatientSync
    ngSearchForcePatientUpdateFromEMPI
    ngSearchCaseGuarantor
    ngSearchHOH
    ngLoadSupportRole

    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    fSelectOrAddModify = 200001
    ' Another version's name (010 ReportDesigner); no source gives its mode, so a new value.
    EMR_SEARCH = 10001
    ' The EHR refill screens (201): an exact search and a lookup that may update the person; no source gives
    ' their modes, so new values.
    ctSearchExact = 20101
    LookupModeUpdate = 20102
    ' The Rosetta holding tank's name (146) for the patient search.
    Patient = ngSearchPatients
End Enum
Public Enum ViewByDefaultValues
    ngViewByUndefined
    ngViewByAllPatients
    ngViewByReferredBy
    ngViewByProvider
    ngViewByProviderSpecialty
    ngViewByAppointment
    ngViewByProviderAppointment
    ngViewByAppointmentsExpected
    ngViewByPreferredProvider
    ngViewByPrimaryCareProvider
    ngViewByDefaultLocation
    ngViewByReferringProvider
    ngViewByRenderingProvider
    ngViewByRenderingSpecialty
    ngViewByReferringOrganization
    ngViewByRenderingOrganization
    ngViewByLocation
    ngViewByEnteredByProvider
    ngViewByAccount
    ngViewByNotEnrolled
    ' The Rosetta holding tank (146) lists by patient number; no member above stands for it, so a new value.
    PatientNbr = 14601
End Enum
Public Enum EmployerSearchMode
    ngEmployerSearchUndefined
    ngEmployerSearchLookup
    ngEmployerSearchChartGuar
    ngEmployerSearchEncGuar
End Enum

''' <summary>
''' The security note log's events as the person screen declares them (frmAMPerson.6: a list of
''' note events and one event); the screen uses no member of either.
''' </summary>
Public Class ZENRERONextMDAtEventClass
End Class

Public Class ZENREROBaseEventClass
End Class

''' <summary>
''' The status frmAMPerson.8 reads back from the chart form (frmChartDtl.Status) when a chart is
''' created with the person. The chart form sets its Status only to 3006 (cancel) or 3011 (save),
''' so no path sets this value and the save always goes on with the chart statement.
''' </summary>
Public Enum ZENREROPersonErrors
    ngPersonHasRelatedRecords = 9401
End Enum

''' <summary>
''' Return codes of MITAREXMisc.Process (037): -1 is success; 2627, 1 and 9 all come back as 9,
''' the failure code a caller tests for (every other failure raises error 50000 instead).
''' </summary>
Public Enum DevelopmentConstants
    ngReturnFailed = 9
End Enum
