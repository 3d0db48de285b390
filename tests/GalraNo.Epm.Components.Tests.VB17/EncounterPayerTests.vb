Imports GalraNo.[Shared].EncounterPayer
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The encounter payer (139), started as its callers start it: ZENREROEncounterPayer with the
' caller's helpers handed in (the EPM screens) or with ids only (the patient info bar, 009), and the
' several-encounters dialog as the payer screen opens it. The EPM database object (170) is not
' connected here (its connection waits for the SQL Server stand-in), so each job is followed to the point where it first needs
' the database.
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

    ' Choosing the payers of a new encounter: the handed-in database object holds no connection, so
    ' Go rebuilds its helpers and stops where the new one's start fails; the connection message is
    ' the only window, no payer screen opens and Status keeps its empty start value.
    <Fact>
    Public Sub EncounterPayersStopAtTheConnectionWithoutAScreen()
        Dim oMisc As New MITAREXMisc()
        Dim oODBC As New NGEPMCDB()
        Dim oPayer As New ZENREROEncounterPayer(oMisc, oODBC,
                                                New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(oMisc, oODBC),
                                                New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                                New GalraNo.Epm.Components.Security.MITAREXSecurity())
        oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
        oPayer.PersonID = "P1"
        oPayer.EncounterID = "E1"
        Dim shown = WindowsOpenedBy(Sub() oPayer.Go())
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
        Assert.Equal(String.Empty, oPayer.Status)
    End Sub

    ' The patient info bar's insurance list: with ids only, LoadActiveInsurance builds its own helpers
    ' and stops at the same connection; the carrier array comes back as it was passed.
    <Fact>
    Public Sub ActiveInsuranceLoadLeavesTheCarriersWithoutAConnection()
        Dim oPayer As New ZENREROEncounterPayer()
        oPayer.Clear()
        oPayer.EnterpriseID = "00001"
        oPayer.PersonID = "P1"
        oPayer.PracticeID = "0001"
        oPayer.User = 1
        oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.InitNoEnc
        Dim personId As String = "P1"
        Dim missing As Object = Nothing
        Dim carriers As String(,) = New String(0, 0) {}
        Dim passed = carriers
        Dim showInsOnly As Boolean = True
        Dim today As String = "20240105"
        Dim shown = WindowsOpenedBy(Sub() oPayer.LoadActiveInsurance(personId, missing, carriers, missing, showInsOnly, today))
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
        Assert.Same(passed, carriers)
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
