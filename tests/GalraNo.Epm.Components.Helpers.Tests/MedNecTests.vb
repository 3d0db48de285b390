Imports System.Data.Odbc
Imports Galrano.Shared.MedNecAPI

' The medical-necessity check (012) as a caller runs it: its own ODBC connection (DSN Interface58UD2), then a
' quick check of one CPT-4 code against ICD-9 codes, on a policy that the test writes into the medical-necessity
' tables (db/420) for its own location.
Public Class MedNecTests
    Implements IDisposable

    Private Const Location As String = "T012"
    Private ReadOnly mcn As New OdbcConnection("DSN=Interface58UD2;UID=testuser;PWD=<password>")

    Public Sub New()
        mcn.Open()
        CleanUp()
        ' Policy 9012 (Part B) covers 99213 when the diagnosis is 401.9 (kept without its dot, as the check looks it up);
        ' it has one rule parameter.
        Exec("INSERT INTO zendavo_mn_locations (location, part, description, contractvendor) VALUES (?, 'B', 'Test carrier', 'Vendor')", Location)
        Exec("INSERT INTO zendavo_mn_cpt4policies (cpt4, location, part, iindex) VALUES ('99213', ?, 'B', 9012)", Location)
        Exec("INSERT INTO zendavo_mn_icd9policies (iindex, icd9, location, part) VALUES (9012, '4019', ?, 'B')", Location)
        Exec("INSERT INTO zendavo_mn_policies (iindex, location, part, carrier, policy_type, policy, polno, effdate, sex, frequency, age, memo) " &
             "VALUES (9012, ?, 'B', 'Test carrier', 'LCD', 'Office visits', 'L9012', '01/01/2020', NULL, 'once a day', NULL, 'memo')", Location)
        Exec("INSERT INTO zendavo_mn_polparam (iindex, location, part, ruleabbr, rulecontents) VALUES (9012, ?, 'B', 'T012FREQ', '1/day')", Location)
        Exec("INSERT INTO zendavo_mn_codetable (codetype, code, desc50) VALUES ('RuleAbbr', 'T012FREQ', 'Frequency')")
    End Sub

    Private Sub Exec(ByVal sSql As String, ByVal ParamArray values() As Object)
        Using cmd As New OdbcCommand(sSql, mcn)
            For Each v As Object In values
                cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, v)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub CleanUp()
        For Each sTable As String In {"zendavo_mn_locations", "zendavo_mn_cpt4policies", "zendavo_mn_icd9policies", "zendavo_mn_policies", "zendavo_mn_polparam"}
            Exec("DELETE FROM " & sTable & " WHERE location = ?", Location)
        Next
        Exec("DELETE FROM zendavo_mn_codetable WHERE code = 'T012FREQ'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanUp()
        mcn.Dispose()
    End Sub

    ' A diagnosis that the code's policy covers passes, naming the policy and the diagnosis; the policy comes back
    ' with its text and rule parameters.
    <Fact>
    Public Sub QuickCheckPassesACoveredDiagnosisAndGivesItsPolicy()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim oOut As MMCS_MN_OUT = Nothing
        Dim eResult = oMN.MNQuickCheck(Location, MMCS_MN.eMNPart.ePartB, oOut, "99213", "250.00", "401.9")
        oMN.MNODBCDisconnect()

        Assert.Equal(MMCS_MN.eMNReturnCode.ePass, eResult)
        Assert.Equal(9012, oOut.MNPassingPolicyIndex)
        Assert.Equal("401.9", oOut.MNPassingICD9)
        Assert.Equal(1, oOut.MNGetPolicyCount())
        Dim oPolicy As MMCS_MN_Policy = oOut.MNGetPolicy(1)
        Assert.Equal("L9012", oPolicy.MNPolicyNumber)
        Assert.Equal("Office visits", oPolicy.MNPolicyDesc)
        Assert.Equal(1, oPolicy.MNGetPolicyParamCount())
        Assert.StartsWith("T012FREQ" & vbTab & "1/day" & vbTab & "Frequency", oPolicy.MNGetPolicyParam(1))
        Assert.Equal(0, oMN.MNErrorCount())
    End Sub

    ' A diagnosis that the code's policy does not cover fails; a code that no policy names can't be confirmed.
    <Fact>
    Public Sub QuickCheckFailsAnUncoveredDiagnosisAndCannotConfirmAnUnknownCode()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim oOut As MMCS_MN_OUT = Nothing
        Assert.Equal(MMCS_MN.eMNReturnCode.eFail, oMN.MNQuickCheck(Location, MMCS_MN.eMNPart.ePartB, oOut, "99213", "250.00"))
        Assert.Equal(MMCS_MN.eMNReturnCode.eNoConfirm, oMN.MNQuickCheck(Location, MMCS_MN.eMNPart.ePartB, oOut, "99999", "401.9"))
        Assert.Equal("Cannot Confirm - No LRMP Defined.", oOut.MNPassText())
        oMN.MNODBCDisconnect()
    End Sub

    ' The locations that the tables hold, one a line, each field followed by a tab.
    <Fact>
    Public Sub ValidLocationsListTheTablesLocations()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim sLocations As String = oMN.MNListValidLocations()
        oMN.MNODBCDisconnect()

        Assert.Contains(Location & vbTab & "B" & vbTab & "Test carrier" & vbTab & "Vendor" & vbTab, sLocations)
    End Sub

End Class
