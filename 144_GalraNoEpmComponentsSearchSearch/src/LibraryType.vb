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
    ' Another version's names (229 ReportsFilter).
    AccountLibrary = 9901
    CDMLibrary = 9902
    FinancialClassLibrary = 9903
    LocationLibrary = 9904
    MedicalRecordLibrary = 9905
    PayerContractLibrary = 9906
    ProviderLibrary = 9907
    SubAccountLibrary = 9908
    TransportLibrary = 9909
    payerlibrary = 9910
End Enum
