Imports GalraNo.Epm.Components.BusinessModel

' A claim transaction's service lines (113's MITAREXClaimTransDetails), whose Index is each line's place in the list.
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

End Class
