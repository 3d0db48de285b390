''' <summary>
''' The level a significant event belongs to, as frmAMSigEvents lists them: practice-level events
''' (GL values, voucher variables, auto scripts, approval values), enterprise-level and system-level.
''' </summary>
Public Enum SignificantEventSourceType
    GLOValuesAdmin = 0
    VoucherVariables = 1
    AutoScript = 2
    ApprovalValueAdmin = 3
    EnterpriseLevel = 4
    SystemLevel = 5
End Enum
