Imports GalraNo.Epm.Components.BusinessModel

' A charge's creator and last editor with their dates (113's MITAREXCharge.RefreshUserDateTime), as a delete reads
' them again before it goes on.
Public Class ChargeUserDateTests

    ' A saved charge created and changed by the session's user ("Test User"): the creator and the signature are the
    ' user's name, and the create and modify dates are the charge's timestamps.
    <Fact>
    Public Sub ChargeShowsWhoCreatedAndChangedItAndWhen()
        Using s As New EpmSession("9788")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, amt, status, seq_nbr, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 100, 'U', 1, @p5, @p6, @p5, @p7)", s.EnterpriseId, s.PracticeId, charge, person, encounter, s.UserId, New DateTime(2024, 3, 4, 9, 30, 0), New DateTime(2024, 3, 5, 10, 15, 0))
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim oCharge As New MITAREXCharge()
                oCharge.Id = charge
                oCharge.RefreshUserDateTime()
                Assert.Equal(New Object() {"Test User", "Test User"}, New Object() {oCharge.Creator, oCharge.Signature})
                Assert.Equal(New DateTime(2024, 3, 4, 9, 30, 0), CDate(oCharge.CreateDate))
                Assert.Equal(New DateTime(2024, 3, 5, 10, 15, 0), CDate(oCharge.ModDate))
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
            End Try
        End Using
    End Sub

End Class
