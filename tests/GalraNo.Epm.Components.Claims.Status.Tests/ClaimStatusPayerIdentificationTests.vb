Imports GalraNo.Core
Imports GalraNo.Data

' The 277 import (227) as the claims screen starts it: one claim_status row per level converted with
' statuses, carrying the payer's identification (its qualifier, definition and id, under PAYER_IDENTIFICATION) and the
' version of the transaction's ST03 (claim_version, under ST) that the converter (028) gives; a provider level with no
' status of its own is stored only with the levels below it.
Public Class ClaimStatusPayerIdentificationTests
    Implements IDisposable

    Private Const TransactionId As String = "000092530"
    ' Two subscribers (patients) with a claim each below one provider.
    Private Shared ReadOnly Sample As String =
        "ISA*00*          *00*          *ZZ*PAYER01        *ZZ*PRACTICE01     *261201*1200*^*00501*" & TransactionId & "*0*P*:~" &
        "GS*HN*PAYER01*PRACTICE01*20261201*1200*5*X*005010X212~" &
        "ST*277*0001*005010X212~" &
        "BHT*0010*08*TR0001*20261201*1200*DG~" &
        "HL*1**20*1~NM1*PR*2*ACME HEALTH*****PI*12345~" &
        "HL*2*1*21*1~NM1*41*2*FRONT OFFICE*****46*X67890~" &
        "HL*3*2*19*1~NM1*1P*2*CITY CLINIC*****XX*1234567893~" &
        "HL*4*3*22*0~NM1*QC*1*DOE*JANE****MI*W953001~TRN*2*95305501~STC*A2:20*20261130*WQ*150.00~" &
        "HL*5*3*22*0~NM1*QC*1*ROE*JOHN****MI*W953002~TRN*2*95305502~STC*A2:20*20261130*WQ*80.00~" &
        "SE*14*0001~GE*1*5~IEA*1*" & TransactionId & "~"
    Private ReadOnly m_Local As DatabaseClient
    Private ReadOnly m_Misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
    Private ReadOnly m_ODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()

    Public Sub New()
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.Claims.Status.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Misc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "claimstatus-tests.log")
        m_Misc.EnterpriseID = "92530"
        m_Misc.PracticeID = "9253"
        m_Misc.User = "92530"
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

    ''' <summary>The transaction's claim_status rows: the payer's name, qualifier, definition and id, the provider, and the trace numbers of the claims stored under each.</summary>
    Private Function Rows() As List(Of String)
        Dim found As New List(Of String)
        Using reader As New SmartDataReader("SELECT cs.payer, cs.payer_qualifier, cs.payer_definition, cs.payer_value, cs.provider, " &
                                            "(SELECT string_agg(c.ref_trans_trace_nbr, ',' ORDER BY c.ref_trans_trace_nbr) FROM claim_status_claim c WHERE c.cs_id = cs.cs_id) AS claims " &
                                            "FROM claim_status cs WHERE cs.transaction_id = @p0 ORDER BY 6", m_Local, New SmartParam("@p0", TransactionId))
            While reader.Read()
                found.Add(String.Join("|", Enumerable.Range(0, 6).Select(Function(c) reader.GetString(c))))
            End While
        End Using
        Return found
    End Function

    ' Two claims below one provider with no status of its own: a row for each claim, each with the payer's
    ' identification, and none for the provider level alone.
    <Fact>
    Public Sub EachClaimIsStoredOnceWithThePayersIdentification()
        Import(Sample)
        Assert.Equal(New String() {"ACME HEALTH|PI|PI|12345|CITY CLINIC|95305501",
                                   "ACME HEALTH|PI|PI|12345|CITY CLINIC|95305502"}, Rows().ToArray())
        ' The version of its ST03 (005010X212, not 4050): "R" on each row.
        Dim versions As New List(Of String)
        Using reader As New SmartDataReader("SELECT claim_version FROM claim_status WHERE transaction_id = @p0", m_Local, New SmartParam("@p0", TransactionId))
            While reader.Read()
                versions.Add(reader.GetString(0))
            End While
        End Using
        Assert.Equal({"R", "R"}, versions)
    End Sub

    ' A provider level with a status of its own (its TRN, a current trace number, and STC) is stored on its own as
    ' well.
    <Fact>
    Public Sub AProviderLevelStatusIsStoredOnItsOwn()
        Import(Sample.Replace("NM1*1P*2*CITY CLINIC*****XX*1234567893~", "NM1*1P*2*CITY CLINIC*****XX*1234567893~TRN*1*95305500~STC*A1:19*20261130*WQ~"))
        Assert.Equal(New String() {"ACME HEALTH|PI|PI|12345|CITY CLINIC|",
                                   "ACME HEALTH|PI|PI|12345|CITY CLINIC|95305501",
                                   "ACME HEALTH|PI|PI|12345|CITY CLINIC|95305502"}, Rows().ToArray())
    End Sub

End Class
