Imports GalraNo.[Shared].Insurance

' The payer lookup (060) as the insurance screens open it, for a user who has saved no preferences
' (no epm_user_pref row).
Public Class PayerLookupUnsavedPreferencesTests

    ' The user's payer lookup limit (key 2014, payer_lookup_limit) that the user has not saved is no limit: the name
    ' typed finds the payer, with no error.
    <Fact>
    Public Sub AUserWhoSavedNoPreferencesFindsThePayer()
        Using s As New EpmSession("9532")
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", s.UserId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type, city) VALUES (@p0, 'Quokka Mutual 9532', 'CI', 'Springfield')", payer)
                Dim oIns As New ZENREROInsurance(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security, s.License, s.SigEvents)
                oIns.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsurancePayerLookup
                oIns.EnterpriseID = s.EnterpriseId
                oIns.PracticeID = s.PracticeId
                oIns.User = s.UserId
                oIns.PersonID = Guid.NewGuid().ToString().ToUpper()
                Dim found As String = Nothing
                Dim shown = EpmSession.Messages(Sub() oIns.Go(),
                    Sub(form)
                        If found Is Nothing AndAlso UiDriver.Find(Of Control)(form, "lstListing") IsNot Nothing Then
                            UiDriver.Find(Of Control)(form, "_txtPayer_1").Text = "Quokka Mutual"
                            UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                            Dim lst As Object = UiDriver.Find(Of Control)(form, "lstListing")
                            found = If(lst.ListCount > 0, CStr(lst.List(0)), String.Empty)
                        End If
                        form.Close()
                    End Sub)
                Assert.Empty(shown)
                Assert.Contains(payer & vbTab & "Quokka Mutual 9532", found)
            Finally
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
            End Try
        End Using
    End Sub

End Class
