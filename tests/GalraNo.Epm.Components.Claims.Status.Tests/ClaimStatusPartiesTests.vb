Imports GalraNo.Core
Imports GalraNo.Data

' The 277 import (227) as the claims screen starts it, on the session objects of the EPM start: the file is split by
' its HL levels and each level that carries statuses is converted (028) and stored with the transaction's parties,
' the payer and the receiver of its top levels and the provider of its level 19.
Public Class ClaimStatusPartiesTests
    Implements IDisposable

    Private Const TransactionId As String = "000092270"
    Private ReadOnly m_Local As DatabaseClient
    Private ReadOnly m_Misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
    Private ReadOnly m_ODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()

    Public Sub New()
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.Claims.Status.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Misc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "claimstatus-tests.log")
        m_Misc.EnterpriseID = "92270"
        m_Misc.PracticeID = "9227"
        m_Misc.User = "92270"
        m_ODBC.MMMisc = m_Misc
        Assert.Equal(-1S, m_ODBC.DBInitEnvironment())
    End Sub

    Private Sub Clean()
        For Each sTable As String In {"claim_status_claim_data", "claim_status_claim", "claim_status"}
            m_Local.ExecuteNonQuery("DELETE FROM " & sTable & " WHERE transaction_id = @p0", New SmartParam("@p0", TransactionId))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    ''' <summary>Imports the 277 as the user does: names the file in the import dialog and presses OK; messages are closed.</summary>
    Private Sub Import(ByVal s277 As String)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "c227_" & Guid.NewGuid().ToString("N") & ".277")
        IO.File.WriteAllText(sFile, s277)
        Dim oPlaybook As New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()
        oPlaybook.MMForms = New List(Of Object) From {New ReportReceiver()}
        Dim oStatus As New GalraNo.Epm.Components.Claims.Status.MITAREXClaimStatus(m_Misc, m_ODBC, oPlaybook)
        Dim bPressed As Boolean = False
        Try
            UiDriver.Run(Function()
                             oStatus.Go()
                             Return True
                         End Function,
                         Sub(form)
                             If form.GetType().Name <> "frmImport277u" Then form.Close() : Return
                             If bPressed Then Return
                             bPressed = True
                             UiDriver.Find(Of TextBox)(form, "txtFileName").Text = sFile
                             UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                         End Sub)
        Finally
            IO.File.Delete(sFile)
        End Try
        Assert.True(bPressed)
    End Sub

    ''' <summary>The claim_status rows of the transaction: payer, requester and provider with their ids, and the claims stored under each.</summary>
    Private Function Parties() As List(Of String)
        Dim found As New List(Of String)
        Using reader As New SmartDataReader("SELECT cs.payer, cs.payer_value, cs.requester, cs.requester_value, cs.provider, cs.provider_value, " &
                                            "(SELECT count(*) FROM claim_status_claim c WHERE c.cs_id = cs.cs_id) AS claims " &
                                            "FROM claim_status cs WHERE cs.transaction_id = @p0 ORDER BY 7", m_Local, New SmartParam("@p0", TransactionId))
            While reader.Read()
                found.Add(String.Join("|", Enumerable.Range(0, 7).Select(Function(c) reader.GetString(c))))
            End While
        End Using
        Return found
    End Function

    ' The sample: payer, receiver, provider (level 19, no status of its own) and the subscriber with one claim. The
    ' subscriber's claim is stored with all three parties (the provider level, with no status, only through it).
    <Fact>
    Public Sub ImportStoresThePayerRequesterAndProviderOfTheTransaction()
        Import(ClaimStatusTests.Sample277)
        Assert.Equal(New String() {"ACME HEALTH|12345|FRONT OFFICE|X67890|CITY CLINIC|1234567893|1"}, Parties().ToArray())
    End Sub

    ' A patient below its subscriber (a dependent, HL04 of the subscriber 1) is stored with the parties too, and the
    ' segments of the upper levels other than their names (the receiver's own trace number and status) are not
    ' taken for a claim of each patient.
    <Fact>
    Public Sub ADependentsClaimCarriesTheUpperLevelsNamesOnly()
        Dim s277 As String = ClaimStatusTests.Sample277.
            Replace("HL*2*1*21*1~NM1*41*2*FRONT OFFICE*****46*X67890~", "HL*2*1*21*1~NM1*41*2*FRONT OFFICE*****46*X67890~TRN*1*RCV0001~STC*A1:19*20261130*WQ~").
            Replace("HL*4*3*22*0~NM1*QC*1*DOE*JANE*B***MI*W123456789~", "HL*4*3*22*1~NM1*IL*1*DOE*JOHN****MI*W123456789~HL*5*4*23*0~NM1*QC*1*DOE*JANE*B~")
        Import(s277)
        Assert.Equal(New String() {"ACME HEALTH|12345|FRONT OFFICE|X67890|CITY CLINIC|1234567893|1"}, Parties().ToArray())
        Assert.Equal(New String() {"92275501"}, m_Local.ExecuteSmartValue("SELECT string_agg(ref_trans_trace_nbr, ',') FROM claim_status_claim WHERE transaction_id = @p0",
                                                                         New SmartParam("@p0", TransactionId)).GetString().Split(","c))
    End Sub

End Class
