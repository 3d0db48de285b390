''' <summary>
''' Permission positions (security_items.perm_pos) of the operations that the interface programs
''' check on the user's token with OperationAllowed.
''' </summary>
Public Class UserOperations
    Public Enum Primary
        ngRUN_ROSETTA_MANAGEMENT_CONSOLE = 1501
        ngAUDIT_SETUP_MAINT = 1502
        ngLOG_ENCRYPTION_MAINT = 1503
    End Enum
End Class
