Imports GalraNo.[Shared].Insurance

' Insurance maintenance (060) saving a patient's insurance, started as the person screens start it (ZENREROInsurance
' with the session objects of the EPM start): the save runs 060's person payer procedures (db/470).
Public Class InsuranceMaintenanceSaveTests

    ' A control of the form by its member's name (the tab control keeps some controls out of the form's own list).
    Private Shared Function Member(ByVal form As Form, ByVal name As String) As Control
        Const all As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p = form.GetType().GetProperty(name, all)
        Return CType(If(p IsNot Nothing, p.GetValue(form), form.GetType().GetField(name, all).GetValue(form)), Control)
    End Function

    Private Shared Function Insurance(ByVal s As EpmSession, ByVal mode As ZENREROInsurance.InsuranceMaintenanceMode,
                                      ByVal person As String, ByVal payer As String) As ZENREROInsurance
        Dim oIns As New ZENREROInsurance(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security, s.License, s.SigEvents)
        oIns.Mode = mode
        oIns.EnterpriseID = s.EnterpriseId
        oIns.PracticeID = s.PracticeId
        oIns.User = s.UserId
        oIns.PersonID = person
        oIns.PayerID = payer
        Return oIns
    End Function

    ' Runs the screen: the first time it is open, the policy number is typed and the screen is left by OK or by closing
    ' it (whose question whether to save is answered Yes); a later window is closed.
    Private Shared Sub ChangePolicy(ByVal oIns As ZENREROInsurance, ByVal policy As String, ByVal byClosing As Boolean)
        Dim done As Boolean = False
        EpmSession.Messages(Sub() oIns.Go(),
            Sub(form)
                If done Then
                    form.Close()
                    Return
                End If
                done = True
                Member(form, "txtPolicyNbr").Text = policy
                If byClosing Then form.Close() Else UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
            End Sub, Function(text) If(text = "Do you want to save your changes?", "Yes", Nothing))
    End Sub

    ' A patient's policy changed in insurance maintenance and OK pressed: the new policy number is saved and the
    ' screen reports the save.
    <Fact>
    Public Sub ChangedPolicyIsSavedOnOk()
        Using s As New EpmSession("9541")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9541001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Zebra Mutual 9541', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Zebra Mutual 9541', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify, person, payer)
                oIns.PersonPayerID = personPayer
                ChangePolicy(oIns, "POL2", False)
                Assert.Equal(3011, oIns.Status)
                Assert.Equal("POL2 " & s.UserId, s.Value("SELECT policy_nbr || ' ' || modified_by FROM person_payer WHERE person_payer_id = @p0", personPayer))
            Finally
                s.Exec("DELETE FROM practice_payers_person WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' Closing the screen after a change and answering Yes to saving runs the same save from the form's closing (where
    ' the save stopped with a NullReferenceException while its procedure was missing).
    <Fact>
    Public Sub ChangedPolicyIsSavedWhenTheScreenIsClosed()
        Using s As New EpmSession("9543")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9543001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Zebra Mutual 9543', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Zebra Mutual 9543', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify, person, payer)
                oIns.PersonPayerID = personPayer
                ChangePolicy(oIns, "POL3", True)
                Assert.Equal("POL3", s.Value("SELECT policy_nbr FROM person_payer WHERE person_payer_id = @p0", personPayer))
            Finally
                s.Exec("DELETE FROM practice_payers_person WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' Opens a patient's saved insurance, reads from the screen what read takes and closes it
    ' unsaved.
    Private Shared Function OpenedInsurance(ByVal oIns As ZENREROInsurance, ByVal read As Func(Of Form, String)) As String
        Dim value As String = Nothing
        EpmSession.Messages(Sub() oIns.Go(),
            Sub(form)
                If value Is Nothing Then value = read(form)
                form.Close()
            End Sub, Function(text) If(text = "Do you want to save your changes?", "No", Nothing))
        Return value
    End Function

    ' A patient's insurance with no TPL code of its own shows the payer's TPL code.
    <Fact>
    Public Sub InsuranceWithNoTplCodeShowsThePayersCode()
        Using s As New EpmSession("9545")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9545001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type, tpl_code) VALUES (@p0, 'Zebra Mutual 9545', 'CI', 'TPL9545')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Zebra Mutual 9545', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify, person, payer)
                oIns.PersonPayerID = personPayer
                Assert.Equal("TPL9545", OpenedInsurance(oIns, Function(form) Member(form, "txtTPLcode").Text))
            Finally
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A benefit noted for the insurance lists the services it needs approved for under its procedure codes column
    ' (the field after the procedure approval).
    <Fact>
    Public Sub BenefitListShowsTheBenefitsProcedureCodes()
        Using s As New EpmSession("9546")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim benefit = Guid.NewGuid().ToString().ToUpper()
            Dim library = Guid.NewGuid().ToString()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9546001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Zebra Mutual 9546', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Zebra Mutual 9546', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO person_payer_benefit_info (benefit_info_id, person_payer_id, person_id, payer_id, spoke_with, modified_by) VALUES (@p0, @p1, @p2, @p3, 'Bea', @p4)", benefit, personPayer, person, payer, s.UserId)
                s.Exec("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description) VALUES (CAST(@p0 AS uuid), '9546', 'Knee brace 9546')", library)
                s.Exec("INSERT INTO person_payer_benefit_cpt4 (benefit_info_id, service_item_id, service_item_library_id) VALUES (@p0, '9546', @p1)", benefit, library)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify, person, payer)
                oIns.PersonPayerID = personPayer
                Dim row = OpenedInsurance(oIns, Function(form) CStr(CObj(Member(form, "lstEligibilityBenefit")).List(0)))
                Assert.Equal(New String() {benefit, "Bea", "Knee brace 9546"}, {row.Split(CChar(vbTab))(0), row.Split(CChar(vbTab))(3), row.Split(CChar(vbTab))(18)})
            Finally
                s.Exec("DELETE FROM person_payer_benefit_cpt4 WHERE benefit_info_id = @p0", benefit)
                s.Exec("DELETE FROM service_item_mstr WHERE service_item_lib_id = CAST(@p0 AS uuid)", library)
                s.Exec("DELETE FROM person_payer_benefit_info WHERE benefit_info_id = @p0", benefit)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A new insurance for a Medicare payer (claim and insurance type MB): the screen offers the MSP reason and the
    ' Medigap id that Medicare insurance takes, and OK adds the patient's insurance with them.
    <Fact>
    Public Sub NewMedicareInsuranceIsAddedWithItsMedigapId()
        Using s As New EpmSession("9542")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9542001', @p1, @p2, 'Payne', 'Ann', '19500101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type, ins_type) VALUES (@p0, 'Medicare 9542', 'MB', 'MB')", payer)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceNew, person, payer)
                Dim offered As Boolean() = Nothing
                Dim done As Boolean = False
                EpmSession.Messages(Sub() oIns.Go(),
                    Sub(form)
                        If done Then
                            form.Close()
                            Return
                        End If
                        done = True
                        offered = New Boolean() {Member(form, "cboMSP").Visible, Member(form, "txtMediGap").Visible}
                        Member(form, "txtPolicyNbr").Text = "1EG4TE5MK72"
                        Member(form, "txtMediGap").Text = "MG1"
                        UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                    End Sub)
                Assert.Equal(New Boolean() {True, True}, offered)
                Assert.Equal(3011, oIns.Status)
                Assert.Equal(oIns.PersonPayerID & " 1EG4TE5MK72 MG1 MB",
                             s.Value("SELECT person_payer_id || ' ' || policy_nbr || ' ' || medigap_id_nbr || ' ' || claim_type FROM person_payer WHERE person_id = @p0", person))
            Finally
                s.Exec("DELETE FROM practice_payers_person WHERE person_payer_id IN (SELECT person_payer_id FROM person_payer WHERE person_id = @p0)", person)
                s.Exec("DELETE FROM person_payer WHERE person_id = @p0", person)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A payer of another claim type (commercial) is not offered the Medicare MSP reason nor the Medigap id.
    <Fact>
    Public Sub CommercialInsuranceIsNotOfferedTheMedicareFields()
        Using s As New EpmSession("9544")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9544001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type, ins_type) VALUES (@p0, 'Zebra Mutual 9544', 'CI', 'C1')", payer)
                Dim oIns = Insurance(s, ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceNew, person, payer)
                Dim offered As Boolean() = Nothing
                EpmSession.Messages(Sub() oIns.Go(),
                    Sub(form)
                        If offered Is Nothing Then offered = New Boolean() {Member(form, "cboMSP").Visible, Member(form, "txtMediGap").Visible}
                        form.Close()
                    End Sub, Function(text) If(text = "Do you want to save your changes?", "No", Nothing))
                Assert.Equal(New Boolean() {False, False}, offered)
                Assert.Null(s.Value("SELECT person_payer_id FROM person_payer WHERE person_id = @p0", person))
            Finally
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
