' The pay-method, transaction-type and card-vendor codes that NGEPMCETransaction, MITAREXProcessEtran
' and the PaymentProcessing form read. The business model (113) declared them beside its copy of the
' electronic-transaction classes; it references this project, so they live here with the copy built.

Public Enum PayMethods
    mmCreditCard = 0
    mmDebitCard = 1
    mmETCheck = 2
    ' Another version's names (113 BusinessModel): the same card and check methods, and cash, which
    ' the patient-payment defaults of the online payment vendors also map.
    CreditCard = mmCreditCard
    gcePayMethodCreditCard = mmCreditCard
    ElectronicCheck = mmETCheck
    mmPayMethodCheck = mmETCheck
    Check = mmETCheck
    EFT = mmETCheck
    Cash = 3
End Enum

Public Enum ETranTypes
    mmETranTypeSale = 0
    mmETranTypeVoid = 1
    mmEtranTypeCredit = 2
    ' Another version's name (113 BusinessModel).
    gceETTSale = mmETranTypeSale
End Enum

Public Enum ETVendors
    mmVisa = 1
    mmMasterCard = 2
    mmAmericanExpress = 3
    mmDiscover = 4
    mmETVendorVISA = mmVisa
    mmETVendorMC = mmMasterCard
    mmETVendorAMEX = mmAmericanExpress
    mmETVendorDISCOVER = mmDiscover
    ' The online payment vendors whose patient payments get their own default transaction code
    ' (113 BusinessModel).
    Cashnet = 5
    TouchNet = 6
    CardServe = 7
    Planetauth = 8
End Enum

' How the card reached the etran (NGEPMCETransaction.CardEntryMethod), in the vendor contract's
' numbering: swiped without a signature, or typed in.
Public Enum ETCardEntryMethod
    mmSwiped = Vendors.Contracts.CardEntryMethod.SwipedNoSigniture
    mmKeyed = Vendors.Contracts.CardEntryMethod.ManuallyEntered
End Enum

' The status an etran holds after the vendor's reply, in the vendor contract's card-status
' numbering; invalid data is the vendor's validation decline.
Public Enum ETranStatusTypes
    mmSettled = Vendors.Contracts.ETCCStatusCodes.mmSettled
    mmVoided = Vendors.Contracts.ETCCStatusCodes.mmVoided
    mmApproved = Vendors.Contracts.ETCCStatusCodes.mmApproved
    mmInvalidData = Vendors.Contracts.ETCCStatusCodes.MessageVendorValidationDeclineErrorCode
End Enum
