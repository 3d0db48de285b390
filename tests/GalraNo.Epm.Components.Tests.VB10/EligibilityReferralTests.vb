Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' Eligibility and referral (100), started as its callers start it: New MITAREXEligRef(...) and one of
' its public methods, in the demo mode the settings file gives (ManagedCareDemoMode=YES). The EPM
' database object (170) and the temp-folder lookup call Windows first and fail here, so each job is
' followed to that point: what it opened, what it reported, and where it stopped.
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

    <Fact>
    Public Sub NewReferralBuildsItsFormAndStopsAtTheWindowsTempFolder()
        Dim oEligRef = NewEligRef()
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() WindowsOpenedBy(Sub() oEligRef.Go()))
        Assert.IsType(Of DllNotFoundException)(ex.InnerException)
        Assert.Contains("Kernel32", ex.InnerException.Message)
    End Sub

    <Fact>
    Public Sub BatchEligibilityReportsTheWindowsTempFolderOnceAndOpensNoForm()
        Dim oEligRef = NewEligRef()
        Dim shown = WindowsOpenedBy(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefEligibility, EligRefSubmitFrom.ngFromAppointment))
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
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
