Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.TempTables

' The claim report definitions (029) as the report listings (129) take them for the report
' designer (010), built without a session: the session's practice is set (and, for some reports, the
' caller's source table or job practice), an MMRpt method is called, and the temp tables, SQL steps,
' filters, columns and final select are read back as text (the branches each definition takes). A
' definition run on the database through its filter screen is ClaimReportRunTests.
Public Class ClaimReportTests

    Private Shared Function NewClaimRpts(Optional ByVal sPracticeID As String = "0001") As MITAREXClaimRpts
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.PracticeID = sPracticeID
        oMisc.SilentMode = True
        Dim oODBC As New NGEPMCDB()
        oODBC.MMMisc = oMisc
        Return New MITAREXClaimRpts(oMisc, oODBC,
                                    New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                    New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                    New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    Private Shared Function Steps(ByVal oRpts As MITAREXClaimRpts) As MITAREXTransTSType()
        Dim acTransTS() As MITAREXTransTSType = Nothing
        oRpts.TransSQL(acTransTS)
        Return acTransTS
    End Function

    Private Shared Function Tables(ByVal oRpts As MITAREXClaimRpts) As BelraVo()
        Dim acTempTbls() As BelraVo = Nothing
        oRpts.TempTables(acTempTbls)
        Return acTempTbls
    End Function

    Private Shared Function Filters(ByVal oRpts As MITAREXClaimRpts) As MITAREXRptFilterFields()
        Dim acFilterFields() As MITAREXRptFilterFields = Nothing
        oRpts.ReportFilterFields(acFilterFields)
        Return acFilterFields
    End Function

    ' Claim production status: the caller's claim-edit table is read in step 2 and the mode picks
    ' the statuses.
    <Theory>
    <InlineData("NOBATCH", "SET status = 'Claim Pending' WHERE error_cnt = 0 ", "")>
    <InlineData("BATCH", "SET status = 'Self-Pay Encounter Billed' WHERE error_cnt = 0 and error_msg = 'Self-Pay'", "SET status = 'No Claim Produced' WHERE error_cnt = 0 and (substring(error_msg,1,16) = 'Claim suppressed')")>
    Public Sub ClaimProductionStatusCountsErrorsAndSetsTheModesStatuses(ByVal sMode As String, ByVal sStep19 As String, ByVal sStep22 As String)
        Dim oRpts = NewClaimRpts()
        oRpts.MMRptClaimProdStatus("#claim_edits", sMode, False)
        Dim acTS = Steps(oRpts)

        Assert.Contains("FROM #claim_edits t left join person_payer pp", acTS(2).Sql)
        Assert.EndsWith(sStep19, acTS(19).Sql)
        Assert.EndsWith(sStep22, acTS(22).Sql)
        Assert.Equal(sStep22.Length = 0, acTS(22).Sql.Length = 0)
    End Sub

    ' Electronic send: the send table the caller hands in is copied into the report table, and the
    ' report reads it joined to its practice.
    <Fact>
    Public Sub ElectronicSendCopiesTheCallersSendTable()
        Dim oRpts = NewClaimRpts()
        oRpts.TempTable = "#send_claims"
        oRpts.MMRptElectronicSend()
        Dim acTS = Steps(oRpts)
        Dim sTbl As String = Tables(oRpts)(1).TempTblName

        Assert.StartsWith("INSERT INTO " & sTbl & " ", acTS(2).Sql)
        Assert.EndsWith("FROM #send_claims  snd", acTS(2).Sql)
        Assert.StartsWith(sTbl & " INNER JOIN practice p ON (" & sTbl & ".practice_id = p.practice_id)", oRpts.TransType.Table)
    End Sub

    ' Eligibility batch submit: a job's practice limits the transactions read; without one they
    ' are not limited by practice.
    <Theory>
    <InlineData("0002", True)>
    <InlineData("", False)>
    Public Sub EligibilitySubmitIsLimitedToTheJobsPractice(ByVal sJobPracticeId As String, ByVal bLimited As Boolean)
        Dim oRpts = NewClaimRpts()
        oRpts.MMRptEligibilitySubmit(sJobPracticeId)
        Dim sStep2 As String = Steps(oRpts)(2).Sql

        Assert.Contains("FROM elig_ref_transactions ert ", sStep2)
        Assert.Equal(bLimited, sStep2.EndsWith(" and ert.practice_id = '0002'"))
        Assert.DoesNotContain("ert.practice_id = ''", sStep2)
    End Sub

    ' UB-92 payer location: each filter joins the temp table of its own tab type, in step 2; on SQL
    ' Server the payer subgroups are read with the join form of step 24.
    <Fact>
    Public Sub UB92PayerLocationFiltersJoinTheTablesOfTheirTabType()
        Dim oRpts = NewClaimRpts()
        oRpts.MMRptUB92PayerLocationInfo()
        Dim acTbls = Tables(oRpts)
        Dim acFlds = Filters(oRpts)

        Assert.Equal(5, UBound(acFlds))
        For iFld As Integer = 1 To UBound(acFlds)
            Dim sTabType As String = acFlds(iFld).TabType
            Dim cTbl = acTbls.Skip(1).Single(Function(t) CStr(t.TempTblType) = sTabType)
            Assert.Contains(" = " & cTbl.TempTblName & ".", acFlds(iFld).TempTableSQL)
            Assert.Equal(2S, acFlds(iFld).SQLStatement)
        Next
        Assert.Contains(" LEFT OUTER JOIN mstr_lists ml ON ", Steps(oRpts)(24).Sql)
    End Sub

    ' Remittance lists: the 5010 and patient-pay lists format the patient name and the char(8)
    ' service date, in the select and in their columns, as the 4010 list does with its numbers.
    <Theory>
    <InlineData("5010")>
    <InlineData("PatPay")>
    Public Sub RemittanceListsFormatNameAndServiceDateAsThe4010List(ByVal sList As String)
        Dim o4010 = NewClaimRpts()
        o4010.MMRptElectRemitList("ERA")
        Dim i4010Name As Short = o4010.TransType.FormatCol(5)
        Dim i4010Date As Short = o4010.TransType.FormatCol(8)
        Dim ac4010() As MITAREXReportColumns = Nothing
        o4010.ReportColumns(ac4010)

        Dim oList = NewClaimRpts()
        oList.TempTable = "#era"
        If sList = "5010" Then oList.MMRptElectRemit5010List("ERA") Else oList.MMRptElectRemitPatPay("ERA")
        Dim acList() As MITAREXReportColumns = Nothing
        oList.ReportColumns(acList)

        Assert.Equal(i4010Name, CShort(oList.TransType.FormatCol(5)))
        Assert.Equal(i4010Date, CShort(oList.TransType.FormatCol(8)))
        For Each sColumn In {"Pat Name", "Svc Date"}
            Assert.Equal(ac4010.Skip(1).First(Function(c) c.ColumnName = sColumn).FormatCol,
                         acList.Skip(1).First(Function(c) c.ColumnName = sColumn).FormatCol)
        Next
    End Sub

    ' Claim printing library: its indicator columns are formatted as the remittance profile
    ' library formats its own.
    <Fact>
    Public Sub ClaimPrintIndicatorsAreFormattedAsTheRemittanceProfilesIndicators()
        Dim oProfile = NewClaimRpts()
        oProfile.MMRptRemittanceProfile()
        Dim acProfile() As MITAREXReportColumns = Nothing
        oProfile.ReportColumns(acProfile)
        Dim oPrint = NewClaimRpts()
        oPrint.MMRptClaimPrinting()
        Dim acPrint() As MITAREXReportColumns = Nothing
        oPrint.ReportColumns(acPrint)

        Assert.Equal(acProfile.Skip(1).First(Function(c) c.FilterColumn = "rm.trans_desc_batch_ind").FormatCol,
                     acPrint.Skip(1).First(Function(c) c.FilterColumn = "cpm.all_extend_proc_code_ind").FormatCol)
    End Sub

    ' The designer stops a report whose columns lack a positive alias or share one
    ' (frmRptDesigner MMCheckForColumnAlias / MMCheckForDuplicateColumnAlias).
    <Theory>
    <InlineData("ClaimPrinting")>
    <InlineData("ClaimProdStatus")>
    <InlineData("ClaimEdit")>
    <InlineData("ElectRemit5010")>
    <InlineData("ElectRemitPatPay")>
    <InlineData("ClaimStatus4050")>
    <InlineData("UB92PayerLocation")>
    Public Sub EveryColumnHasItsOwnPositiveAlias(ByVal sReport As String)
        Dim oRpts = NewClaimRpts()
        oRpts.TempTable = "#source"
        Select Case sReport
            Case "ClaimPrinting" : oRpts.MMRptClaimPrinting()
            Case "ClaimProdStatus" : oRpts.MMRptClaimProdStatus("#source", "NOBATCH", False)
            Case "ClaimEdit" : oRpts.MMRptClaimEditMstr()
            Case "ElectRemit5010" : oRpts.MMRptElectRemit5010List("ERA")
            Case "ElectRemitPatPay" : oRpts.MMRptElectRemitPatPay("ERA")
            Case "ClaimStatus4050" : oRpts.MMRptClaimStatus4050("277")
            Case "UB92PayerLocation" : oRpts.MMRptUB92PayerLocationInfo()
        End Select
        Dim acCols() As MITAREXReportColumns = Nothing
        oRpts.ReportColumns(acCols)
        Dim aiAlias = acCols.Skip(1).Select(Function(c) c.ColumnAlias).ToList()

        Assert.NotEmpty(aiAlias)
        Assert.All(aiAlias, Sub(i) Assert.True(i > 0))
        Assert.Equal(aiAlias.Count, aiAlias.Distinct().Count())
    End Sub

End Class
