Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' Eligibility and referral (100), started as its callers start it: New MITAREXEligRef(...) and one of
' its public methods, in the demo mode the settings file gives (ManagedCareDemoMode=YES). The temp
' folder comes from kernel32's GetTempPath; the EPM database object (170) is handed over
' unconnected here (its connection waits for the SQL Server stand-in), so each job is followed to
' its first database call: what it opened, what it reported, and where it stopped.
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

    ' A new referral (demo mode) gets its temp folder and builds its entry form, whose load reads the
    ' patient's name and insurances from the database object: both reads are reported and the form
    ' does not stay.
    <Fact>
    Public Sub NewReferralStopsAtThePatientsNameAndInsurances()
        Dim oEligRef = NewEligRef()
        Dim reported = ErrorsReportedBy(Sub() oEligRef.Go())
        Assert.Equal(New String() {"frmNewReferralEntry.MMGetPatName", "frmNewReferralEntry.MMGetInsurances"}, reported.ToArray())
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
