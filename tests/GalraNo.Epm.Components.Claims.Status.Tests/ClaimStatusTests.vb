Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Claims.X12Converter

' The 277 claim-status jobs: the X12 converter (028) and the import dialog (227), on the session objects that the
' EPM start makes (misc, and the database object opened from the INI file and DSN NGProd on the SQL Server
' stand-in, EpmDatabase). The test writes its practice 9227, its patient's encounter 5501 with its claim (patient
' control number 92275501) and the code descriptions of the statuses; the 277 is for that claim.
Public Class ClaimStatusTests
    Implements IDisposable

    ' One payer, requester, provider and subscriber (the patient) with one claim: a claim-level STC, the payer's
    ' claim number, and one service line with its own STC.
    Friend Const Sample277 As String =
        "ISA*00*          *00*          *ZZ*PAYER01        *ZZ*PRACTICE01     *261201*1200*^*00501*000092270*0*P*:~" &
        "GS*HN*PAYER01*PRACTICE01*20261201*1200*5*X*005010X212~" &
        "ST*277*0001*005010X212~" &
        "BHT*0010*08*TR0001*20261201*1200*DG~" &
        "HL*1**20*1~NM1*PR*2*ACME HEALTH*****PI*12345~" &
        "HL*2*1*21*1~NM1*41*2*FRONT OFFICE*****46*X67890~" &
        "HL*3*2*19*1~NM1*1P*2*CITY CLINIC*****XX*1234567893~" &
        "HL*4*3*22*0~NM1*QC*1*DOE*JANE*B***MI*W123456789~" &
        "TRN*2*92275501~" &
        "STC*A2:20*20261130*WQ*150.00~" &
        "REF*1K*PCN998877~" &
        "DTP*472*RD8*20261101-20261101~" &
        "SVC*HC:99213*150.00*0****1~" &
        "STC*A2:20*20261130*WQ~" &
        "SE*15*0001~GE*1*5~IEA*1*000092270~"

    Private Const Practice As String = "9227"
    Private Const TransactionId As String = "000092270"
    Private ReadOnly m_Local As DatabaseClient
    Private ReadOnly m_PersonId As Guid = Guid.NewGuid()
    Private ReadOnly m_EncId As Guid = Guid.NewGuid()
    Private ReadOnly m_ClaimId As Guid = Guid.NewGuid()
    Private ReadOnly m_Misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
    Private ReadOnly m_ODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()

    Public Sub New()
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.Claims.Status.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        For Each code As String() In {New String() {"claim_status_cat_code", "A2", "T227 Acknowledged"}, New String() {"claim_status_code", "20", "T227 Accepted for processing"},
                                      New String() {"elig_ref_ps_id_qual", "HC", "T227 HCPCS"}}
            Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (@p0, @p1, @p2, 'N')", code(0), code(1), code(2))
        Next
        Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES ('92270', @p0, 'Claim Status Practice', 'N')", Practice)
        Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name) VALUES (@p0, '92270', @p1, '000000922701', 'Doe', 'Jane', 'B')", m_PersonId.ToString(), Practice)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, person_id, guar_id) VALUES (@p0, @p1, 5501, @p2, @p2)", m_EncId, Practice, m_PersonId)
        Exec("INSERT INTO claims (claim_id, practice_id, enc_id, patient_control_nbr) VALUES (@p0, @p1, @p2, '92275501')", m_ClaimId, Practice, m_EncId)
        Exec("INSERT INTO claim_requests (claim_request_id, claim_id) VALUES (@p0, @p1)", Guid.NewGuid(), m_ClaimId)
        m_Misc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "claimstatus-tests.log")
        m_Misc.EnterpriseID = "92270"
        m_Misc.PracticeID = Practice
        m_Misc.User = "92270"
        m_ODBC.MMMisc = m_Misc
        ' The process reads the code tables again only once 120 seconds have passed since it last looked (another
        ' class's session may have read them before this one's codes were written): that time has passed.
        GetType(GalraNo.Epm.Components.Odbc.NGEPMCDBADO).GetField("mlCTTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
        Assert.Equal(-1S, m_ODBC.DBInitEnvironment())
    End Sub

    Private Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        m_Local.ExecuteNonQuery(sql, values.Select(Function(v, i) New SmartParam("@p" & i, v)).ToArray())
    End Sub

    Private Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As List(Of String)
        Dim found As New List(Of String)
        Using reader As New SmartDataReader(sql, m_Local, values.Select(Function(v, i) New SmartParam("@p" & i, v)).ToArray())
            While reader.Read()
                found.Add(String.Join("|", Enumerable.Range(0, reader.InnerReader.FieldCount).Select(Function(c) reader.GetString(c))))
            End While
        End Using
        Return found
    End Function

    Private Sub Clean()
        Exec("DELETE FROM code_tables WHERE description LIKE 'T227 %'")
        Exec("DELETE FROM notes WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM claim_requests WHERE claim_id IN (SELECT claim_id FROM claims WHERE practice_id = @p0)", Practice)
        Exec("DELETE FROM claims WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM patient_encounter WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM claim_status_claim_data WHERE transaction_id = @p0", TransactionId)
        Exec("DELETE FROM claim_status_claim WHERE transaction_id = @p0", TransactionId)
        Exec("DELETE FROM claim_status WHERE transaction_id = @p0", TransactionId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    ' The converter reads the 277 segment by segment and gives the claim-status XML: the parties of the transaction,
    ' then per claim its trace number, status (with the descriptions of its codes from the code tables), payer's
    ' claim number and its service line.
    <Fact>
    Public Sub ConverterTurnsA277IntoClaimStatusXml()
        Dim oConverter As New MITAREXConverter(m_Misc, m_ODBC)
        Dim xmlDoc As System.Xml.XmlDocument = oConverter.ConvertClaimStatusFile(Sample277)

        Dim oTrans As System.Xml.XmlNode = xmlDoc.SelectSingleNode("RESPONSES/TRANSACTION_INFORMATION")
        Assert.Equal(TransactionId, oTrans.SelectSingleNode("TRANSACTION_ID").InnerText)
        Assert.Equal("ACME HEALTH", oTrans.SelectSingleNode("PAYER").InnerText)
        Assert.Equal("FRONT OFFICE", oTrans.SelectSingleNode("REQUESTER").InnerText)
        Assert.Equal("CITY CLINIC", oTrans.SelectSingleNode("SERVICE_PROVIDER").InnerText)
        ' NM101 QC: the subscriber is the patient.
        Assert.Equal("JANE B DOE", oTrans.SelectSingleNode("SUBSCRIBER").InnerText)
        Assert.Equal("JANE B DOE", oTrans.SelectSingleNode("PATIENT").InnerText)

        Dim oClaims As System.Xml.XmlNodeList = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION")
        Assert.Equal(1, oClaims.Count)
        Assert.Equal("92275501", oClaims(0).SelectSingleNode("REFERENCED_TRANSACTION_TRACE_NUMBER").InnerText)
        Dim oStatus As System.Xml.XmlNode = oClaims(0).SelectSingleNode("HEALTH_CARE_CLAIM_STATUS")
        Assert.Equal("A2", oStatus.SelectSingleNode("CLAIM_STATUS_CAT_CD").InnerText)
        Assert.Equal("T227 Acknowledged", oStatus.SelectSingleNode("CATEGORY_DEFINITION").InnerText)
        Assert.Equal("T227 Accepted for processing", oStatus.SelectSingleNode("DEFINITION").InnerText)
        Assert.Equal("PCN998877", oClaims(0).SelectSingleNode("PAYERS_CLAIM_NUMBER").InnerText)
        Dim oLine As System.Xml.XmlNode = oClaims(0).SelectSingleNode("CLAIM_STATUS_LINE_ITEM_INFORMATION")
        Assert.Equal("20261101-20261101", oLine.SelectSingleNode("DATE").InnerText)
        Assert.Equal("HC", oLine.SelectSingleNode("SERVICE_ID/QUALIFIER").InnerText)
        Assert.Equal("T227 HCPCS", oLine.SelectSingleNode("SERVICE_ID/DEFINITION").InnerText)
        Assert.Equal("A2", oLine.SelectSingleNode("HEALTH_CARE_CLAIM_STATUS/CATEGORY_CODE").InnerText)
    End Sub

    ''' <summary>
    ''' The import as the claims screen starts it: the user names the 277 file, sets Display Only as given and presses
    ''' OK; the messages the import shows are closed. Returns the playbook calls (the report requests).
    ''' </summary>
    Private Function Import(ByVal bDisplayOnly As Boolean, Optional ByVal s277 As String = Sample277) As List(Of Integer)
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "c227_" & Guid.NewGuid().ToString("N") & ".277")
        IO.File.WriteAllText(sFile, s277)
        Dim oPlaybook As New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()
        Dim oReceiver As New ReportReceiver()
        oPlaybook.MMForms = New List(Of Object) From {oReceiver}
        Dim oStatus As New GalraNo.Epm.Components.Claims.Status.MITAREXClaimStatus(m_Misc, m_ODBC, oPlaybook)
        Dim bPressed As Boolean = False
        Try
            UiDriver.Run(Function()
                             oStatus.Go()
                             Return True
                         End Function,
                         Sub(form)
                             If form.GetType().Name = "frmImport277u" Then
                                 If bPressed Then Return
                                 bPressed = True
                                 UiDriver.Find(Of TextBox)(form, "txtFileName").Text = sFile
                                 UiDriver.Find(Of CheckBox)(form, "chkDisplayOnly").Checked = bDisplayOnly
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             Else
                                 form.Close()
                             End If
                         End Sub)
        Finally
            IO.File.Delete(sFile)
        End Try
        Assert.True(bPressed)
        Return oReceiver.Messages
    End Function

    ' The import finds the claim by its patient control number (practice and encounter number), stores the
    ' transaction, the claim's status against its encounter and claim with the codes' descriptions, and the status
    ' on the claim's newest request; the claim-level status becomes a chart note of the patient; then the 277U report
    ' is asked for through the playbook (ST03 holds no 4050).
    <Fact>
    Public Sub ImportStoresTheClaimsStatusAndAsksForTheReport()
        Dim calls = Import(False)

        Assert.Equal(New Integer() {CInt(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRptClaimStatus)}, calls.ToArray())
        Assert.NotEmpty(Rows("SELECT cs_id FROM claim_status WHERE transaction_id = @p0", TransactionId))
        Assert.Equal(New String() {"92275501|Claim Status Practice|" & m_EncId.ToString() & "|PCN998877|" & m_ClaimId.ToString()},
                     Rows("SELECT ref_trans_trace_nbr, practice_name, lower(enc_id), payers_claim_nbr, lower(claim_id) FROM claim_status_claim WHERE transaction_id = @p0", TransactionId).ToArray())
        Assert.Equal(New String() {"A2|20|T227 Acknowledged", "A2|20|T227 Acknowledged"},
                     Rows("SELECT category_code, code, category_def FROM claim_status_claim_data WHERE transaction_id = @p0", TransactionId).ToArray())
        Assert.Equal(New String() {"A2|20"}, Rows("SELECT status_cat_code, status_code FROM claim_requests WHERE claim_id = @p0", m_ClaimId).ToArray())
        Dim notes = Rows("SELECT description, textdata FROM notes WHERE encounter_id = @p0 AND person_id = @p1", m_EncId, m_PersonId)
        Assert.Equal(1, notes.Count)
        Assert.StartsWith("277u Import Status|Patient Name: ", notes(0))
        Assert.Contains("Status Category Code: T227 Acknowledged", notes(0))
    End Sub

    ' Display Only converts the file and asks for the report, but stores no claim status.
    <Fact>
    Public Sub DisplayOnlyStoresNothing()
        Dim calls = Import(True)

        Assert.Equal(New Integer() {CInt(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRptClaimStatus)}, calls.ToArray())
        Assert.Empty(Rows("SELECT cs_id FROM claim_status WHERE transaction_id = @p0", TransactionId))
        Assert.Empty(Rows("SELECT csc_id FROM claim_status_claim WHERE transaction_id = @p0", TransactionId))
    End Sub

    ' The claim's status gives its payment date (STC06) and the claim its medical record number (REF*EA): the claim's
    ' row stores both in their columns.
    <Fact>
    Public Sub ImportStoresTheClaimsPaymentDateAndMedicalRecordNumber()
        Import(False, Sample277.Replace("STC*A2:20*20261130*WQ*150.00~", "STC*A2:20*20261130*WQ*150.00*120.00*20261205*CHK*20261205*CK55~REF*EA*MR4455~"))

        Assert.Equal(New String() {"20261205|MR4455"},
                     Rows("SELECT payment_date, med_rec_id_nbr FROM claim_status_claim WHERE transaction_id = @p0", TransactionId).ToArray())
    End Sub

    ' A queued response (ClaimStatusResponse, as the claim status screen processes it) stores its claim row under the
    ' transaction's own claim_status row.
    <Fact>
    Public Sub ResponseStoresTheClaimUnderItsTransaction()
        Dim sGuid As String = Guid.NewGuid().ToString()
        Dim oResponse As New GalraNo.Epm.Components.Claims.Status.ClaimStatusResponse()
        oResponse.AddClaimStatusInfo(New GalraNo.Epm.Components.Claims.Status.ClaimStatusInfo() With {.X12 = Sample277, .TransactionGuid = sGuid, .PracticeId = Practice, .EncNbr = "5501"})
        UiDriver.Run(Function()
                         oResponse.Process277(m_Misc, m_ODBC, "B227")
                         oResponse.DropTempTables()
                         Return True
                     End Function,
                     Sub(form) form.Close())

        Assert.Equal(New String() {sGuid}, Rows("SELECT cs_id FROM claim_status_claim WHERE transaction_id = @p0", TransactionId).ToArray())
    End Sub

End Class

' Stands where the main window takes the playbook's report requests.
Public Class ReportReceiver
    Public ReadOnly Messages As New List(Of Integer)
    Public Sub MMProcessMessage(ByVal eMsgID As Object, ByVal objCaller As Object, ByVal p0 As Object, ByVal p1 As Object, ByVal p2 As Object)
        Messages.Add(CInt(eMsgID))
    End Sub
End Class
