''' <summary>
''' The general statements listing that MITAREXGeneralRpts.MMRptGeneralStatements sets up. No part
''' holds its definition (its statements, temp tables and columns are given nowhere), so it stops
''' with an error that the report listing (129 MMRptGeneralStatements) reports, instead of handing
''' the designer an empty or made-up report.
''' </summary>
Module modGeneralStmts

    Public Sub NGSetupGeneralStmts()
        Throw New NotSupportedException("The general statements report definition is not available.")
    End Sub

End Module
