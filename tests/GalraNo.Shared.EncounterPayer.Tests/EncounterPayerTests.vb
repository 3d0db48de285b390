Imports GalraNo.[Shared].CMN
Imports GalraNo.[Shared].EncounterPayer
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The encounter payer (139), started as its callers start it: ZENREROEncounterPayer with the
' caller's helpers handed in (the EPM screens) or with ids only (the patient info bar, 009), and the
' several-encounters dialog as the payer screen opens it, with the session objects of the EPM start on the SQL Server
' stand-in.
Public Class EncounterPayerTests

    ' Runs the call, closing each window it opens; returns the windows' type names in order.
    Private Shared Function WindowsOpenedBy(ByVal [call] As Action) As List(Of String)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name)
                         form.Close()
                     End Sub)
        Return shown
    End Function

    ' Choosing the payers of a new encounter as the EPM screens open it (ZENREROEncounterPayer with the session's
    ' objects): the patient's insurance is listed among the available ones, the user moves it to the encounter and
    ' presses OK, and the encounter's payer row is written (its payer, first in order, the insured person); the
    ' status says the payers were saved.
    <Fact>
    Public Sub InsuranceChosenForTheEncounterIsSavedAsItsPayer()
        Using s As New EpmSession("9364")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9364001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.PersonID = person
                oPayer.EncounterID = encounter
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim available As String = Nothing
                Dim chosen As String = Nothing
                EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If available IsNot Nothing Then Return
                        Dim relations As Object = UiDriver.Find(Of Control)(form, "lstRelations")
                        available = relations.List(1)
                        relations.ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        chosen = CObj(UiDriver.Find(Of Control)(form, "lstPayers")).TextMatrix(0, 2, Nothing)
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub)
                Assert.StartsWith("Test Health Plan" & vbTab & "01/01/1970" & vbTab & "POL1", available)
                Assert.Equal(personPayer, chosen)
                Assert.Equal("3011", oPayer.Status)
                Assert.Equal(LCase(payer) & " 1 " & person, s.Value("SELECT payer_id || ' ' || cob || ' ' || insured_person_id FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayer))
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' The patient info bar's insurance list (009): with ids only, LoadActiveInsurance makes its own session objects
    ' from the INI file and DSN, logs in as the user it was given and fills the carrier array with the patient's
    ' active insurance.
    <Fact>
    Public Sub ActiveInsuranceOfThePatientIsListedForTheInfoBar()
        Using s As New EpmSession("9365")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9365001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oPayer As New ZENREROEncounterPayer()
                oPayer.Clear()
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PersonID = person
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.InitNoEnc
                Dim missing As Object = Nothing
                Dim carriers As String(,) = New String(0, 0) {}
                Dim showInsOnly As Boolean = True
                Dim today As String = Date.Today.ToString("yyyyMMdd")
                Assert.Empty(EpmSession.Messages(Sub() oPayer.LoadActiveInsurance(person, missing, carriers, missing, showInsOnly, today)))
                Assert.Equal(1, carriers.GetUpperBound(1))
                Assert.Equal(New String() {payer, person, personPayer, "Test Health Plan", "Patient"},
                             New String() {carriers(1, 1), carriers(2, 1), carriers(3, 1), carriers(7, 1), carriers(9, 1)})
            Finally
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A certificate of medical necessity for the encounter's payer, as the payer screen's CMN item opens it (205's
    ' NGEPMCMN with the encounter, person payer and person, and the session's objects): the practice's CMN form is
    ' offered, its question listed; the user picks the form, answers Yes, enters the certification date, height and
    ' weight and presses OK, and the CMN and its answer are saved for the encounter and payer.
    <Fact>
    Public Sub CmnOfTheEncounterPayerIsSavedWithItsAnswer()
        Using s As New EpmSession("9366")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim cmn = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9366001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan', 'CI')", payer)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, person_id, insured_person_id) VALUES (@p0, @p1, @p2, 1, @p3, @p4, @p4)", encounter, personPayer, payer, s.PracticeId, person)
                s.Exec("INSERT INTO cmn_mstr (cmn_id, form_nbr, form_name, sim_code, eff_date, exp_date) VALUES (@p0, '484', 'Oxygen', 'E1390', '20000101', '20991231')", cmn)
                s.Exec("INSERT INTO cmn_qa_xref (question_id, cmn_id, question_nbr, description, answer_type, question_order) VALUES (@p0, @p1, '1', 'Is the patient on oxygen?', '1', 1)", Guid.NewGuid().ToString(), cmn)
                GalraNo.Epm.MainApplication.Common.modCommon.gcSecurity = s.Security
                Dim question As String = Nothing
                Dim messages = EpmSession.Messages(
                    Sub()
                        Using oCmn As New NGEPMCMN
                            oCmn.PersonPayerID = personPayer
                            oCmn.EncID = encounter
                            oCmn.PersonID = person
                            oCmn.SelectedInsIndex = 0
                            oCmn.MMMisc = s.Misc
                            oCmn.MMODBC = s.ODBC
                            oCmn.ShowDialog()
                        End Using
                    End Sub,
                    Sub(form)
                        If question IsNot Nothing Then Return
                        Dim forms As Object = UiDriver.Find(Of Control)(form, "cboCMNFormnumber")
                        forms.ListIndex = 0
                        forms.DoClick()
                        Dim questions As Object = UiDriver.Find(Of Control)(form, "sprCmnQuestions")
                        questions.GetText(2, 1, question)
                        questions.SetText(3, 1, "Yes")
                        CObj(UiDriver.Find(Of Control)(form, "txtCertificationDate")).CtlText = "03/04/2024"
                        UiDriver.Find(Of Control)(form, "txtHeight").Text = "64"
                        UiDriver.Find(Of Control)(form, "txtWeight").Text = "150"
                        UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                    End Sub)
                Assert.Empty(messages)
                Assert.Equal("Is the patient on oxygen?", question)
                Assert.Equal("484 E1390 64 150", s.Value("SELECT form_nbr || ' ' || sim_code || ' ' || height || ' ' || weight FROM encounter_payer_cmn WHERE cmn_id = @p0 AND enc_id = @p1 AND person_payer_id = @p2", cmn, encounter, personPayer))
                Assert.Equal("1 Y", s.Value("SELECT question_nbr || ' ' || yes_no FROM encounter_payer_cmn_qa WHERE cmn_id = @p0 AND enc_id = @p1 AND person_payer_id = @p2", cmn, encounter, personPayer))
            Finally
                s.Exec("DELETE FROM encounter_payer_cmn_qa WHERE cmn_id = @p0", cmn)
                s.Exec("DELETE FROM encounter_payer_cmn WHERE cmn_id = @p0", cmn)
                s.Exec("DELETE FROM cmn_qa_xref WHERE cmn_id = @p0", cmn)
                s.Exec("DELETE FROM cmn_mstr WHERE cmn_id = @p0", cmn)
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A lab selection is handed back only once one was stored: before that GetSelectedIns returns
    ' 0 columns and leaves the caller's array alone.
    <Fact>
    Public Sub SelectedInsuranceIsEmptyBeforeALabSelection()
        Dim oPayer As New ZENREROEncounterPayer()
        Dim selected As String(,) = New String(1, 1) {}
        Dim passed = selected
        Assert.Equal(CShort(0), oPayer.GetSelectedIns(selected))
        Assert.Same(passed, selected)
    End Sub

    ' Adding a payer to several self-pay encounters needs the person: without one the dialog
    ' refuses with a message and no encounters are returned.
    <Fact>
    Public Sub SeveralEncountersDialogRefusesAMissingPerson()
        Dim oMisc As New MITAREXMisc()
        Dim oPayer As New ZENREROEncounterPayer(oMisc, New NGEPMCDB(), Nothing, Nothing, Nothing)
        Dim oMulti As MultiEncAddInsurance = Nothing
        Dim shown = WindowsOpenedBy(Sub()
                                        oMulti = New MultiEncAddInsurance()
                                        oMulti.PatName = "Smith, Ann"
                                        oMulti.SelfPayEncIDs = "'E1','E2'"
                                        oMulti.Go()
                                    End Sub)
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
        Assert.Null(oMulti.EncIDs)
    End Sub

End Class
