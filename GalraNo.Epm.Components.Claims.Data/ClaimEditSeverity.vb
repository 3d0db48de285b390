''' <summary>
''' Severity of a claim edit. MITAREXClaimMisc.EditSeverity turns each member into the code
''' written with the edit (C, W, T, B, U, R, F, "edit only").
''' </summary>
Public Enum ClaimEditSeverity
    ngCECritical
    ngCEWarning
    ngCETech
    ngCEBuild
    ngCECustom
    ngCERequired
    ngCEInformation
    ngCEEditOnly
End Enum
