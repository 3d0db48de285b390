' Shows the person demographics form modally, gated by view rights unless running in auto flow.
' The form stays registered with the playbook while shown, and a flag lets the error handler undo
' that registration if a failure follows it.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.Insurance
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public Sub Go()
        '-- go to the form...

        Dim bRegistered As Boolean

        On Error GoTo PROC_ERR



        ' Auto flow skips the view-rights check; otherwise lacking rights exits before anything is
        ' registered.
        If gcSecurity.CheckModuleViewAccess(PermPosModule.PersonDemographics) = False And mbAutoFlow = False Then
            gcMisc.ShowMessageBox("You do not have security rights to view person demographics.", MsgBoxStyle.Information, "")
            Exit Sub
        End If


        '-- register the form with the playbook...
        gcPlaybook.MMRegObject(Me)
        bRegistered = True

        '-- set the required private consts for this form...
        If geSource <> SourceApplication.MPI Then mbKeepPLOpen = False

        ' Outside MPI the lookup form is never kept open, so it is moved far off screen rather
        ' than closed.
        If Not mbKeepPLOpen Then
            If FormLoaded("frmPersonLookup") Then
                If Not moPLInstance Is Nothing Then moPLInstance.Left = VB6.TwipsToPixelsX(-60000)
            End If
        End If


        ''bug 44293. call security interface
        If IsNothing(LocationID) = False Then
            ' Without the read operation for this location the form still opens, but read-only.
            If gcSecurity.CheckOperation(PermPosOperation.ReadPatientListView, LocationID) = False Then
                gcMisc.SetReadOnlyForm(Me)
            End If
        End If

        '-- show the form Modally...
        Me.ShowDialog()

        '-- unregister the form with the playbook...
        bRegistered = False
        ' Runs only after the modal dialog closes.
        gcPlaybook.MMUnRegObject(Me)


PROC_EXIT:
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GO")
        ' Unregister only if registration happened and was not already undone.
        If bRegistered Then
            bRegistered = False
            gcPlaybook.MMUnRegObject(Me)
        End If
        GoTo PROC_EXIT
    End Sub

End Class
