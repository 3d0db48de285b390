Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The insurance screens (060), started as their callers start them: ZENREROInsurance as the person
' lookup (094) and the encounter payer (139) do, with their own helpers handed in, and the encounter
' lookup as the eligibility benefit and financial info screens do. The EPM database object (170) is
' not connected here (its connection waits for the SQL Server stand-in), so each job is followed to the point where it first
' needs the database.
Public Class InsuranceTests

    Private ReadOnly moMisc As New MITAREXMisc()
    Private ReadOnly moODBC As New NGEPMCDB()

    Private Function NewInsurance() As ZENREROInsurance
        Return New ZENREROInsurance(moMisc, moODBC, New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(moMisc, moODBC),
                                    New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                    New GalraNo.Epm.Components.Security.MITAREXSecurity(), Nothing,
                                    New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents())
    End Function

    Private Function NewEncounterLookup() As ModalEncLookup
        Return New ModalEncLookup(moMisc, moODBC, New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(moMisc, moODBC),
                                  New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                  New GalraNo.Epm.Components.Security.MITAREXSecurity(), Nothing,
                                  New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents())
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

    ' Adding a patient's insurance: Go first checks the cached connection of the database object it
    ' was handed; that check fails here, so an error message is the only window and no screen opens.
    ' Status keeps its undefined value.
    <Fact>
    Public Sub InsuranceMaintenanceStopsAtTheConnectionCheckWithoutAScreen()
        Dim oIns = NewInsurance()
        oIns.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceNew
        oIns.PersonID = "P1"
        oIns.PayerID = "Y1"
        Dim shown As List(Of String) = Nothing
        shown = WindowsOpenedBy(Sub() oIns.Go())
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
        Assert.Equal(CShort(ZENREROInsurance.InsuranceMaintenanceStatus.ngInsuranceStatusUndefined), oIns.Status)
    End Sub

    ' Encounter lookup: an insurance search needs the person, and a mode it does not know is
    ' refused; both show only the incorrect-parameters message and select nothing.
    <Fact>
    Public Sub EncounterLookupRefusesAMissingPersonAndAnUnknownMode()
        Dim oLookup = NewEncounterLookup()
        Dim shown = WindowsOpenedBy(Sub()
                                        oLookup.Mode = oLookup.mmModeInsuranceSearch
                                        oLookup.Go()
                                        oLookup.Mode = "NOT A MODE"
                                        oLookup.PersonID = "P1"
                                        oLookup.Go()
                                    End Sub)
        Assert.Equal(New String() {"MessageBoxForm", "MessageBoxForm"}, shown.ToArray())
        Assert.Null(oLookup.Status)
    End Sub

    ' Encounter lookup for a person's insurance: the screen sets itself up (title, SSN mask) and
    ' stops at its first query of the encounters, which needs the database; nothing is selected.
    <Fact>
    Public Sub EncounterLookupSetsUpAndStopsAtTheEncounterQuery()
        Dim oLookup As ModalEncLookup = Nothing
        Assert.ThrowsAny(Of Exception)(Sub() WindowsOpenedBy(Sub()
                                                                  oLookup = NewEncounterLookup()
                                                                  oLookup.Mode = oLookup.mmModeInsuranceSearch
                                                                  oLookup.PersonID = "P1"
                                                                  oLookup.Go()
                                                              End Sub))
        Assert.Equal("Encounter Lookup", oLookup.Text)
        Assert.Null(oLookup.Status)
    End Sub

End Class
