Imports GalraNo.Epm.Components.Claims.X12Converter

' The 277 claim-status jobs: the X12 converter (028) and the import dialog (227). Code descriptions
' and every row the import writes go through the EPM database object (part 170), whose code-table
' cache and connection are filled only once a DSN is opened; the connection waits for the SQL
' Server stand-in, so the lookups and inserts stop there (the dialog reports each failure) and the tests
' check what the conversion and the import give without them.
Public Class ClaimStatusTests

    ' One payer, requester, provider and subscriber (the patient) with one claim: a claim-level STC,
    ' the payer's claim number, and one service line with its own STC.
    Friend Const Sample277 As String =
        "ISA*00*          *00*          *ZZ*PAYER01        *ZZ*PRACTICE01     *261201*1200*^*00501*000000005*0*P*:~" &
        "GS*HN*PAYER01*PRACTICE01*20261201*1200*5*X*005010X212~" &
        "ST*277*0001*005010X212~" &
        "BHT*0010*08*TR0001*20261201*1200*DG~" &
        "HL*1**20*1~NM1*PR*2*ACME HEALTH*****PI*12345~" &
        "HL*2*1*21*1~NM1*41*2*FRONT OFFICE*****46*X67890~" &
        "HL*3*2*19*1~NM1*1P*2*CITY CLINIC*****XX*1234567893~" &
        "HL*4*3*22*0~NM1*QC*1*DOE*JANE*B***MI*W123456789~" &
        "TRN*2*ENC000123~" &
        "STC*A2:20*20261130*WQ*150.00~" &
        "REF*1K*PCN998877~" &
        "DTP*472*RD8*20261101-20261101~" &
        "SVC*HC:99213*150.00*0****1~" &
        "STC*A2:20*20261130*WQ~" &
        "SE*15*0001~GE*1*5~IEA*1*000000005~"

    ' The converter reads the 277 segment by segment and gives the claim-status XML: the parties of
    ' the transaction, then per claim its trace number, status category, payer's claim number and
    ' its service line.
    <Fact>
    Public Sub ConverterTurnsA277IntoClaimStatusXml()
        Dim oConverter As New MITAREXConverter(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        Dim xmlDoc As System.Xml.XmlDocument = oConverter.ConvertClaimStatusFile(Sample277)

        Dim oTrans As System.Xml.XmlNode = xmlDoc.SelectSingleNode("RESPONSES/TRANSACTION_INFORMATION")
        Assert.Equal("000000005", oTrans.SelectSingleNode("TRANSACTION_ID").InnerText)
        Assert.Equal("ACME HEALTH", oTrans.SelectSingleNode("PAYER").InnerText)
        Assert.Equal("FRONT OFFICE", oTrans.SelectSingleNode("REQUESTER").InnerText)
        Assert.Equal("CITY CLINIC", oTrans.SelectSingleNode("SERVICE_PROVIDER").InnerText)
        ' NM101 QC: the subscriber is the patient.
        Assert.Equal("JANE B DOE", oTrans.SelectSingleNode("SUBSCRIBER").InnerText)
        Assert.Equal("JANE B DOE", oTrans.SelectSingleNode("PATIENT").InnerText)

        Dim oClaims As System.Xml.XmlNodeList = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION")
        Assert.Equal(1, oClaims.Count)
        Assert.Equal("ENC000123", oClaims(0).SelectSingleNode("REFERENCED_TRANSACTION_TRACE_NUMBER").InnerText)
        Assert.Equal("A2", oClaims(0).SelectSingleNode("HEALTH_CARE_CLAIM_STATUS/CLAIM_STATUS_CAT_CD").InnerText)
        Assert.Equal("PCN998877", oClaims(0).SelectSingleNode("PAYERS_CLAIM_NUMBER").InnerText)
        Dim oLine As System.Xml.XmlNode = oClaims(0).SelectSingleNode("CLAIM_STATUS_LINE_ITEM_INFORMATION")
        Assert.Equal("20261101-20261101", oLine.SelectSingleNode("DATE").InnerText)
        Assert.Equal("HC", oLine.SelectSingleNode("SERVICE_ID/QUALIFIER").InnerText)
        Assert.Equal("A2", oLine.SelectSingleNode("HEALTH_CARE_CLAIM_STATUS/CATEGORY_CODE").InnerText)
    End Sub

    ' Import through the dialog: the user names a 277 file, ticks Display Only and presses OK; the
    ' file is split at its HL levels and each piece converted, the dialog closes, and the claim-status
    ' report is asked for through the playbook: the 277U report, as ST03 holds no 4050.
    <Fact>
    Public Sub ImportDialogReadsA277AndAsksForTheReport()
        Dim sFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "c227_" & Guid.NewGuid().ToString("N") & ".277")
        System.IO.File.WriteAllText(sFile, Sample277)
        Dim oPlaybook As New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()
        Dim oReceiver As New ReportReceiver()
        oPlaybook.MMForms = New List(Of Object) From {oReceiver}
        Dim oStatus As New GalraNo.Epm.Components.Claims.Status.MITAREXClaimStatus(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), oPlaybook)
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
                                 UiDriver.Find(Of CheckBox)(form, "chkDisplayOnly").Checked = True
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             Else
                                 ' The database failures, reported one by one.
                                 form.Close()
                             End If
                         End Sub)
        Finally
            System.IO.File.Delete(sFile)
        End Try
        Assert.True(bPressed)
        Assert.Equal(New Integer() {CInt(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRptClaimStatus)}, oReceiver.Messages.ToArray())
    End Sub

End Class

' Stands where the main window takes the playbook's report requests.
Public Class ReportReceiver
    Public ReadOnly Messages As New List(Of Integer)
    Public Sub MMProcessMessage(ByVal eMsgID As Object, ByVal objCaller As Object, ByVal p0 As Object, ByVal p1 As Object, ByVal p2 As Object)
        Messages.Add(CInt(eMsgID))
    End Sub
End Class
