Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' Eligibility and referral (100), started as its callers start it: New MITAREXEligRef(...) and one of
' its public methods, in the demo mode the settings file gives (ManagedCareDemoMode=YES). The temp
' folder comes from kernel32's GetTempPath. The referral entry runs on the session objects of the EPM start; the
' batch and response jobs are taken with a database object that never opened, where each reports its failed
' database calls in turn.
Public Class EligibilityReferralTests

    Private Shared Function NewEligRef() As MITAREXEligRef
        Dim oMisc As New MITAREXMisc()
        oMisc.ManagedCareDemoMode = "YES"
        Return New MITAREXEligRef(oMisc, New NGEPMCDB(), New NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                  Nothing, Nothing, Nothing, Nothing)
    End Function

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

    ' The routine that each error message names ("Called By:"), in the order shown; a form the
    ' call opens is answered with OK.
    Private Shared Function ErrorsReportedBy(ByVal [call] As Action) As List(Of String)
        Dim reported As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                         If text Is Nothing Then
                             If reported.Contains(form.Name) Then Exit Sub
                             reported.Add(form.Name)
                             UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                         Else
                             Dim sText = CStr(text.GetValue(form))
                             Dim iAt = sText.IndexOf("Called By:  ")
                             reported.Add(If(iAt < 0, sText, sText.Substring(iAt + 12).Split(" "c, ControlChars.Cr)(0)))
                             form.Close()
                         End If
                     End Sub)
        Return reported
    End Function

    ' A new referral for a patient, as the insurance screens start it (MITAREXEligRef with the session objects of the
    ' EPM start, demo mode): the entry screen opens under the patient's name and offers the patient's insurance with a
    ' payer that the practice sends referrals to.
    <Fact>
    Public Sub NewReferralOffersThePatientsReferralInsurance()
        Using s As New EpmSession("9371")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9371001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id, eligibility_ind, referral_ind) VALUES (@p0, @p1, 'Y', 'Y')", s.PracticeId, payer)
                s.Misc.ManagedCareDemoMode = "YES"
                Dim oEligRef As New MITAREXEligRef(s.Misc, s.ODBC, s.ODBC, s.PlayBook, s.EventSettings, s.Security, s.SigEvents, s.License)
                oEligRef.PersonID = person
                Dim title As String = Nothing
                Dim offered As String = Nothing
                EpmSession.Messages(Sub() oEligRef.Go(),
                    Sub(form)
                        title = form.Text
                        offered = CObj(UiDriver.Find(Of Control)(form, "cboInsurances")).ListItems(1).Text
                        form.Close()
                    End Sub)
                Assert.Equal("New Referral Entry - Payne, Ann", title)
                Assert.Equal("Test Health Plan/Payne, Ann/Self", offered)
            Finally
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' Batch eligibility from the appointments opens its request dialog; OK gathers the patients
    ' through the database object, whose temp table, record read and submission are reported in
    ' turn, and the dialog ends.
    <Fact>
    Public Sub BatchEligibilityOpensItsRequestAndStopsAtTheDatabase()
        Dim oEligRef = NewEligRef()
        Dim reported = ErrorsReportedBy(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefEligibility, EligRefSubmitFrom.ngFromAppointment))
        Assert.Equal(New String() {"frmBatchEligibility", "frmBatchEligibility.CreateRptTempTable", "frmBatchEligibility.GetRecordInformation",
                                   "frmBatchEligibility.SubmitEligibility"}, reported.ToArray())
    End Sub

    <Fact>
    Public Sub ClaimStatusBatchStopsAtTheDatabaseWithoutAWindowOfItsOwn()
        Dim oEligRef = NewEligRef()
        Dim shown = WindowsOpenedBy(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefClaimStatus, EligRefSubmitFrom.ngFromBBP))
        Assert.NotEmpty(shown)
        Assert.All(shown, Sub(name) Assert.Equal("MessageBoxForm", name))
    End Sub

    <Fact>
    Public Sub ShowResponseReportsTheUnreadResponseAndShowsNoResult()
        Dim oEligRef = NewEligRef()
        Dim shown = WindowsOpenedBy(Sub() oEligRef.MMShowXMLResponse("R1", System.IO.Path.GetTempPath(), System.IO.Path.GetTempPath()))
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
    End Sub

End Class
