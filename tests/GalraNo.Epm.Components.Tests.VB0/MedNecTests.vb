Imports Galrano.Shared.MedNecAPI

' The medical-necessity check (012) as a caller runs it: its own ODBC connection, then a quick
' check of one CPT-4 code against ICD-9 codes.
Public Class MedNecTests

    ' The check connects, starts its timing (kernel32 GetTickCount) and asks the medical-necessity
    ' tables for the code's policies. No db file creates those tables (zendavo_mn_*) here, so the
    ' first policy query gives no result set and the check stops reading it.
    <Fact>
    Public Sub QuickCheckStopsAtTheMissingPolicyTables()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim oOut As MMCS_MN_OUT = Nothing
        Dim ex = Record.Exception(Sub() oMN.MNQuickCheck("MD", MMCS_MN.eMNPart.ePartB, oOut, "99213", "401.9"))
        oMN.MNODBCDisconnect()
        Assert.IsType(Of NullReferenceException)(ex)
        Assert.Contains("modMN.MNCheck2", ex.StackTrace)
    End Sub

End Class
