Imports GalraNo.Epm.Components.Insurance.AuthMaint

' The authorisation screens (180) on the EPM database object (170): with the session objects of the EPM start an
' authorisation is saved and listed; with a database object never opened, the screen's own checks still refuse an
' incomplete authorisation before anything is saved.
Public Class AuthorizationTests

    Private Shared Function NewAuthorizations() As MITAREXAuthorizations
        Dim oAuth As New MITAREXAuthorizations(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings())
        oAuth.PersonID = "P1"
        oAuth.InsuredPersonID = "P1"
        oAuth.PayerID = "PAY1"
        oAuth.PersonPayerID = "PP1"
        Return oAuth
    End Function

    Friend Shared Function MessageText(ByVal form As Form) As String
        ' Mono's message box keeps its text in a private field.
        Dim f = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(f Is Nothing, form.Text, CStr(f.GetValue(form)))
    End Function

    ' Adding an authorisation for the patient's insurance as the insurance screens open the maintenance (180's
    ' MITAREXAuthorizations with the session's objects): the dates and number of encounters entered are saved with
    ' the code (dates as the EPM keeps them, yyyymmdd), and the authorisation listing of that insurance shows it
    ' with its dates formatted.
    <Fact>
    Public Sub NewAuthorisationIsSavedAndListed()
        Using s As New EpmSession("9363")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name) VALUES (@p0, '9363001', @p1, @p2, 'Payne', 'Ann')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name) VALUES (@p0, 'Test Health Plan')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1')", personPayer, person, payer)
                Dim oAuth As New MITAREXAuthorizations(s.Misc, s.ODBC, s.PlayBook, s.EventSettings)
                oAuth.PersonID = person
                oAuth.InsuredPersonID = person
                oAuth.PayerID = payer
                oAuth.PersonPayerID = personPayer
                Dim saved As Boolean = False
                EpmSession.Messages(Sub() oAuth.OpenAuthMaintenance("", "A100"),
                    Sub(form)
                        If saved Then Return
                        saved = True
                        CObj(UiDriver.Find(Of Control)(form, "txtEffDate")).CtlText = "01/01/2030"
                        CObj(UiDriver.Find(Of Control)(form, "txtExpDate")).CtlText = "12/31/2030"
                        UiDriver.Find(Of Control)(form, "txtNbrEncounters").Text = "3"
                        UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                    End Sub)
                Assert.Equal("A100 20300101 20301231 3 N", s.Value("SELECT auth_code || ' ' || start_date || ' ' || end_date || ' ' || encounters || ' ' || referral_ind FROM authorizations WHERE person_payer_id = @p0 AND practice_id = @p1", personPayer, s.PracticeId))
                Dim listed As String = Nothing
                EpmSession.Messages(Sub() oAuth.MMMaintainAuthCodes(),
                    Sub(form)
                        listed = CObj(UiDriver.Find(Of Control)(form, "lstListing")).List(0)
                        form.Close()
                    End Sub)
                Assert.StartsWith(vbTab & "01/01/2030" & vbTab & "12/31/2030" & vbTab & "A100", listed.Substring(listed.IndexOf(vbTab)))
            Finally
                s.Exec("DELETE FROM authorizations WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' The authorisations offered for an encounter of the patient's insurance that has no charges yet (180's
    ' MITAREXAuthorizations with the session's objects): of three in force on the encounter's date, the one with
    ' procedure ranges is left out, the one with no number of encounters is not offered, and the one with
    ' encounters left is offered.
    <Fact>
    Public Sub EncounterWithoutChargesIsOfferedTheAuthorisationWithEncountersLeft()
        Using s As New EpmSession("9556")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim auths = New String() {Guid.NewGuid().ToString().ToUpper(), Guid.NewGuid().ToString().ToUpper(), Guid.NewGuid().ToString().ToUpper()}
            Try
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name) VALUES (@p0, 'Test Health Plan')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1')", personPayer, person, payer)
                s.Exec("INSERT INTO patient_encounter (enc_id, practice_id, person_id, billable_ind, billable_timestamp) VALUES (CAST(@p0 AS uuid), @p1, CAST(@p2 AS uuid), 'Y', '2030-06-01')", encounter, s.PracticeId, person)
                s.Exec("INSERT INTO authorizations (auth_code_id, auth_code, practice_id, person_id, insured_person_id, payer_id, person_payer_id, referral_ind, start_date, end_date, encounters) VALUES (@p0, 'A100', @p3, @p4, @p4, @p5, @p6, 'N', '20300101', '20301231', NULL), (@p1, 'A200', @p3, @p4, @p4, @p5, @p6, 'N', '20300101', '20301231', 3), (@p2, 'A300', @p3, @p4, @p4, @p5, @p6, 'N', '20300101', '20301231', NULL)", auths(0), auths(1), auths(2), s.PracticeId, person, payer, personPayer)
                s.Exec("INSERT INTO auth_cpt4 (auth_code_id, practice_id, from_cpt4_code_id, to_cpt4_code_id, number_of_units) VALUES (@p0, @p1, '99201', '99215', 5)", auths(2), s.PracticeId)
                Dim oAuth As New MITAREXAuthorizations(s.Misc, s.ODBC, s.PlayBook, s.EventSettings)
                oAuth.PersonID = person
                oAuth.InsuredPersonID = person
                oAuth.PayerID = payer
                oAuth.PersonPayerID = personPayer
                Dim asCodes(,) As String = Nothing
                Dim iCodes As Integer
                Dim messages = EpmSession.Messages(
                    Sub()
                        oAuth.EncounterID = encounter
                        iCodes = oAuth.MMGetAuthCodes(asCodes)
                    End Sub)
                Assert.Empty(messages)
                Assert.Equal(1, iCodes)
                Assert.Equal("A200", asCodes(1, 1))
            Finally
                s.Exec("DELETE FROM auth_cpt4 WHERE auth_code_id = @p0", auths(2))
                s.Exec("DELETE FROM authorizations WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = CAST(@p0 AS uuid)", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
            End Try
        End Using
    End Sub

    ' Adding a new authorisation: the code comes in filled, and OK without an effective date is
    ' refused by the required-field check (nothing is saved); Cancel then closes the dialog.
    <Fact>
    Public Sub NewAuthorisationWithoutDatesIsRefused()
        Dim oAuth = NewAuthorizations()
        Dim messages As New List(Of String)
        Dim sCode As String = Nothing
        Dim clicked As Boolean = False
        UiDriver.Run(Function()
                         oAuth.OpenAuthMaintenance("", "A100")
                         Return True
                     End Function,
                     Sub(form)
                         If form.Name = "frmAuthMaint" Then
                             sCode = UiDriver.Find(Of Control)(form, "txtAuthCode").Text
                             If Not clicked Then
                                 clicked = True
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             Else
                                 UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                             End If
                         Else
                             messages.Add(MessageText(form))
                             form.Close()
                         End If
                     End Sub)
        Assert.Equal("A100", sCode)
        Assert.Equal(2, messages.Count)
        Assert.Equal("Effective Date must be entered.", messages(1))
    End Sub

End Class
