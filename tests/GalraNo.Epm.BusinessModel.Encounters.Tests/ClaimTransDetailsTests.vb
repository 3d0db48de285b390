Imports GalraNo.Epm.Components.BusinessModel

' A claim transaction's service lines (113's MITAREXClaimTransDetails): their Index is each line's place in the list,
' and a save writes them all again.
Public Class ClaimTransDetailsTests

    ' Three lines, the first removed: the two left are numbered 1 and 2 again.
    <Fact>
    Public Sub LinesLeftAfterARemovalAreNumberedAgain()
        Using s As New EpmSession("9789")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim details As New MITAREXClaimTransDetails()
            details.Add("A")
            details.Add("B")
            details.Add("C")
            Dim removed As Boolean
            EpmSession.Messages(Sub() removed = details.Remove("A"))
            Assert.True(removed)
            Assert.Equal(New Short() {1S, 2S}, New Short() {details.Item("B").Index, details.Item("C").Index})
        End Using
    End Sub

    ' A saved claim transaction of two lines, one of them changed: its lines are deleted and written again, the
    ' unchanged line with the changed one.
    <Fact>
    Public Sub SavingOneChangedLineWritesTheUnchangedLineAgain()
        Using s As New EpmSession("9855")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim claim As New MITAREXClaimTransaction()
            claim.ClaimTransId = Guid.NewGuid().ToString().ToUpper()
            claim.TransID = Guid.NewGuid().ToString().ToUpper()
            claim.PracticeID = s.PracticeId
            For Each code In {"99213", "99214"}
                Dim oDetail As MITAREXClaimTransDetail = claim.Details.Add(code)
                oDetail.ClaimTransId = claim.ClaimTransId
                oDetail.TransID = claim.TransID
                oDetail.ChargeID = Guid.NewGuid().ToString().ToUpper()
                oDetail.HCPCSProcedureCode = code
                oDetail.BilledAmount = 100D
            Next
            claim.SetCheckPoint()
            claim.Details.Item("99214").BilledAmount = 80D
            Dim built As Boolean
            Dim statements() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
            EpmSession.Messages(Sub() built = claim.Process(False))
            claim.SQLTS(statements)
            Assert.True(built)
            Dim written As New List(Of String)
            For Each statement In statements
                If statement IsNot Nothing AndAlso statement.Sql.StartsWith("insert into claim_trans_detail") Then written.Add(statement.Sql)
            Next
            Assert.Equal(2, written.Count)
            Assert.Contains("'99213'", written(0))
        End Using
    End Sub

End Class
