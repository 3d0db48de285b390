Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' Real-time eligibility (033): the server object builds a 270 from a patient and payer and hands it
' to the RT client (104). Before it builds the request it stores the request's tracking row through
' the EPM database object (170), which is not connected here (it waits for the SQL Server stand-in): the job stops
' at that row, reports it once, and nothing reaches the RT client.
Public Class InsuranceRtsTests

    <Fact>
    Public Sub EligibilityRequestStopsAtItsTrackingRowHere()
        Dim oServer As New NGEPMCRTTServer(New MITAREXMisc(), New NGEPMCDB(), Nothing)
        Dim oBatchInfo As New MITAREXBatchInfo()
        oBatchInfo.PersonID = "11111111-1111-1111-1111-111111111111"
        oBatchInfo.InsuredPersonID = oBatchInfo.PersonID
        oBatchInfo.PayerID = "22222222-2222-2222-2222-222222222222"
        oBatchInfo.Seg2100B_NM1(3) = "SMITH"
        oBatchInfo.Seg2100B_NM1(4) = "JANE"
        Dim oRTCTrans As New GalraNo.RT.Client.Transaction()
        Dim shown As New List(Of String)
        Dim added As Boolean = UiDriver.Run(Function() oServer.AddEligibilityTransaction(oRTCTrans, oBatchInfo),
                                            Sub(form)
                                                shown.Add(form.GetType().Name)
                                                form.Close()
                                            End Sub)
        Assert.False(added)
        Assert.Equal(0, oRTCTrans.EligibilityRequestBatch.Count)
        Assert.Equal(1, shown.Count)
    End Sub

End Class
