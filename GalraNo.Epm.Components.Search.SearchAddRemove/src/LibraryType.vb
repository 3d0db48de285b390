''' <summary>
''' 0 is the default of an unset LibraryType, so ngLibUndefined stands for no library chosen.
''' </summary>
Public Enum LibraryType
    ngLibUndefined = 0
    ngLibSIM = 1
    ngLibDiag = 2
    ngLibReason = 3
    ngLibClaimEdit = 4
    ngLibPOS = 5
    ngLibTOS = 6
    ngLibClaimPrint = 7
    ngLibSubmitterProf = 8
    ngLibProviderSpecialty = 9
    ngLibRemitProfile = 10
    ngSIMPricingTemplate = 11
    ' Another version's names (229 ReportsFilter): the library of the tab type (134's ReportTempTbls) that sets each.
    AccountLibrary = ngLibSIM
    CDMLibrary = ngLibRemitProfile
    FinancialClassLibrary = ngLibClaimEdit
    LocationLibrary = ngSIMPricingTemplate
    MedicalRecordLibrary = ngLibClaimPrint
    PayerContractLibrary = ngLibTOS
    ProviderLibrary = ngLibPOS
    SubAccountLibrary = ngLibDiag
    TransportLibrary = ngLibSubmitterProf
    payerlibrary = ngLibReason
End Enum
