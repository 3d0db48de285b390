Imports System.Data.Odbc
Imports Galrano.Shared.MedNecAPI

' The medical-necessity check (012) on policies that the test writes for its own location (db/420): a code whose
' policy lists no diagnosis, and two codes checked together; a failed connect and a check after a disconnect.
Public Class MedNecPolicyLookupTests
    Implements IDisposable

    Private Const Location As String = "T812"
    Private ReadOnly mcn As New OdbcConnection("DSN=Interface58UD2;UID=testuser;PWD=<password>")

    Public Sub New()
        mcn.Open()
        CleanUp()
        Exec("INSERT INTO zendavo_mn_locations (location, part, description, contractvendor) VALUES (?, 'B', 'Test carrier', 'Vendor')", Location)
        ' 99213 (policy 9812) covers 401.9; 99215 (policy 9813) covers 250.00; 99214 (policy 9814) lists no diagnosis.
        Exec("INSERT INTO zendavo_mn_cpt4policies (cpt4, location, part, iindex) VALUES ('99213', ?, 'B', 9812)", Location)
        Exec("INSERT INTO zendavo_mn_cpt4policies (cpt4, location, part, iindex) VALUES ('99215', ?, 'B', 9813)", Location)
        Exec("INSERT INTO zendavo_mn_cpt4policies (cpt4, location, part, iindex) VALUES ('99214', ?, 'B', 9814)", Location)
        Exec("INSERT INTO zendavo_mn_icd9policies (iindex, icd9, location, part) VALUES (9812, '4019', ?, 'B')", Location)
        Exec("INSERT INTO zendavo_mn_icd9policies (iindex, icd9, location, part) VALUES (9813, '25000', ?, 'B')", Location)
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
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanUp()
        mcn.Dispose()
    End Sub

    ' A code whose policy lists no diagnosis at all cannot be confirmed, whatever diagnosis is sent.
    <Fact>
    Public Sub CodeWhosePolicyListsNoDiagnosisCannotBeConfirmed()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim oOut As MMCS_MN_OUT = Nothing
        Dim eResult = oMN.MNQuickCheck(Location, MMCS_MN.eMNPart.ePartB, oOut, "99214", "401.9")
        oMN.MNODBCDisconnect()

        Assert.Equal(MMCS_MN.eMNReturnCode.eNoConfirm, eResult)
    End Sub

    ' Each code is checked against its own policies: 401.9 is covered by 99213's policy, not by 99215's.
    <Fact>
    Public Sub EachCodeIsCheckedAgainstItsOwnPolicies()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        Dim oIn As New MMCS_MN_IN()
        oIn.MNLocation = Location
        oIn.MNMCPart = MMCS_MN.eMNPart.ePartB
        oIn.MNCPT4 = "99213,99215"
        oIn.MNICD9 = "401.9"
        Dim oOut As MMCS_MN_OUT = oMN.MNCheck(oIn)
        oMN.MNODBCDisconnect()

        Assert.Equal(MMCS_MN.eMNReturnCode.eFail, oOut.MNPass)
    End Sub

    ' A connect that fails says why.
    <Fact>
    Public Sub FailedConnectGivesItsReason()
        Dim oMN As New MMCS_MN()
        Assert.False(oMN.MNODBCConnect("T812NoSuchDsn", "testuser", "<password>"))
        Assert.NotEqual(0, oMN.MNErrorCount())
        Assert.False(String.IsNullOrWhiteSpace(oMN.MNErrorLast().Replace("0 - ", "")))
    End Sub

    ' After a disconnect a check reports that no database is open.
    <Fact>
    Public Sub CheckAfterDisconnectReportsNoDatabase()
        Dim oMN As New MMCS_MN()
        Assert.True(oMN.MNODBCConnect("Interface58UD2", "testuser", "<password>"))
        oMN.MNODBCDisconnect()
        Dim oOut As MMCS_MN_OUT = Nothing
        Assert.Equal(MMCS_MN.eMNReturnCode.eFail, oMN.MNQuickCheck(Location, MMCS_MN.eMNPart.ePartB, oOut, "99213", "401.9"))
        Assert.Contains("The database is not open", oMN.MNErrorAll())
    End Sub

End Class
