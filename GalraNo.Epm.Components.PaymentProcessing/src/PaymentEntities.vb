''' <summary>
''' Integer code sets for SQL transaction kinds, payment vendors, return results, validation errors,
''' card and ACH statuses, check kinds and account kinds. Members without an explicit value count
''' upward from 0 or from the previous explicit value. An unset variable is therefore 0, which is
''' mmSettled, mmDenied, mmPersonal or mmChecking in those sets.
''' </summary>
Public Enum ETSQLTransTypeConstants
    mmSQLTransTypeNone
    mmSQLTransTypeInsert
    mmSQLTransTypeUpdate
End Enum

Public Enum ETVendorType
    None = 0
    Instamed = 1
    Transfirst = 2
End Enum

Public Enum ETReturnCodeConstants
    mmReturnCodeSuccess = 1
    mmReturnCodeFailure
    mmReturnCodeResume
    mmReturnCodeCancel
    mmReturnCodeKillAction
    mmReturnCodeSuccessWithAutoAdj
    mmReturnCodeFatal
    mmReturnCodeKillActionReloadSource
    mmReturnCodeSuccessWithAutoSlidingFee
    mmReturnCodeSuccessWithAutoPatResp
    ' Another version's names (113 BusinessModel) for success: the transaction may be processed.
    mmEtranTransactionProcess = mmReturnCodeSuccess
    ''' <summary>
    ''' This alias is also 1, like the one above it, so Enum.GetName or ToString on 1 may give any
    ''' of the three success names; compare values, not names.
    ''' </summary>
    gcERCSuccess = mmReturnCodeSuccess
End Enum

Public Enum ETTransactionValidationErrorConstants
    mmTransErrMissingSystemInfo = 1
End Enum

Public Enum ETTFCCStatusCodes
    mmSettled
    mmAuthorized
    mmDeclined
    mmVoided
    mmCanceled
    mmQued
    mmUnkown
    mmNotAuth
    mmDenied
    mmApproved
    mmNone = 13
End Enum

Public Enum ETTFACHStatusCodes
    mmDenied
    mmApproved
    mmTimeout
    mmCancel
End Enum

Public Enum ETCheckType
    mmPersonal
    mmBusiness
End Enum

Public Enum ETAcctType
    mmChecking
    mmSavings
    mmNone
End Enum
