' Writes the person chosen in this lookup form back onto a patient or encounter record, choosing
' the column from the form's modification mode. Each branch fills the shared mcTrans descriptor
' with an UPDATE on one table. The row is keyed by the current practice and msPatientPersonID, and
' msPersonID is the new value. The descriptor then goes with moTrans to gcODBC.DBTransSingle,
' whose result passes through gcMisc.Process. The encounter branch can also post a message through
' gcPlaybook.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.UI.MITAREXButton
Imports GalraNo.Epm.Components.UI.MITAREXFrame
Imports NQCVB6BaseForm = GalraNo.Epm.Components.UI.MITAREXForm.MITAREXFormVB6
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Shared.Licensing
Imports System.Resources

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Private "

#End Region


#Region " Helpers "

#Region " Relationship functions "
    ''' <summary>
    ''' Runs only the branch matching meMode; any other mode falls through the Select and changes
    ''' nothing.
    ''' </summary>
    Private Sub SetRelationships()

        Dim lRetVal As Short

        Select Case (meMode)

            ' Makes the selected person the patient's guarantor, with guar_type set to "P" next to
            ' guar_id.
            Case ModificationMode.ngUpdateGuarantor
                With mcTrans
                    ' Init runs before any property is set, so each branch begins from a reset
                    ' descriptor.
                    .Init()
                    .Trans = "UPDATE"
                    .Columns = vbNullString
                    .Table = "patient"
                    ' Single quotes are doubled so an ID holding an apostrophe stays inside its
                    ' literal; for example ab'c is written as 'ab''c'.
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
                    ' Column names map in order onto Vars, which starts at index 1: guar_id takes
                    ' Vars(1) and guar_type takes Vars(2).
                    .VarColumns = "guar_id, guar_type"
                    .Vars(1) = msPersonID
                    .Vars(2) = "P"
                End With
                With gcMisc
                    lRetVal = .Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End With

            ' Stores the selected person as the patient's contact in the patient table's
            ' contact_person_id column.
            Case ModificationMode.ngUpdateContact
                'NOTE: This is where we would update the Parent guarantor id
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Columns = vbNullString
                    .Table = "patient" 'DORMANT 1/19/04 Was patient_reference, change to patient so that it will be queued (at dormant, patient_reference not queued)
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
                    .VarColumns = "contact_person_id" 'DORMANT 1/19/04 was ptn_contact_person_id
                    .Vars(1) = msPersonID
                End With
                With gcMisc
                    lRetVal = .Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End With

            Case ModificationMode.ngUpdateHOH
                ' The head-of-household column is written only when the form was opened from the
                ' business form; from any other source this mode does nothing.
                If geSourceForm = SourceCallingForm.ngBusiness Then 'wrapped to see if this is the correct calling form
                    With mcTrans
                        .Init()
                        .Trans = "UPDATE"
                        .Columns = vbNullString
                        .Table = "patient"
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
                        .VarColumns = "head_of_household_id"
                        .Vars(1) = msPersonID
                    End With
                    With gcMisc
                        lRetVal = .Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    End With
                    'DORMANT NOTE: This must be changed to have a separate patient table udx_patient_reference
                    'NOTE: This is where we would update the Parent guarantor id

                End If


            Case ModificationMode.ngUpdateEncounterGuarantor
                With mcTrans
                    ' With no encounter ID there is no row to target, so the Patient_Encounter
                    ' update is skipped.
                    If msEncounterID <> vbNullString Then
                        .Init()
                        .Trans = "UPDATE"
                        .Columns = vbNullString
                        .Table = "Patient_Encounter"
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "' AND enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
                        .VarColumns = "guar_id, guar_type"
                        .Vars(1) = msPersonID
                        .Vars(2) = "P"
                        With gcMisc
                            lRetVal = .Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        End With
                    End If
                    ' The message carrying the person and encounter IDs is posted whenever
                    ' gcPlaybook exists, even when the update above was skipped because the
                    ' encounter ID was empty.
                    If Not gcPlaybook Is Nothing Then
                        'Cannot pass null object in .net
                        gcPlaybook.MMPostMessage(QBCalls.NGP_FLOOR_STATE_SELECTED, Nothing, New Object() {msPersonID, msEncounterID})
                    End If
                End With
        End Select

    End Sub
#End Region

#End Region

End Class
