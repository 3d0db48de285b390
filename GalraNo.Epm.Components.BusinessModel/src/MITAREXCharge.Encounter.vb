Option Strict Off
Option Explicit On

Imports GalraNo.Data

Partial Public Class MITAREXCharge

    ''' <summary>
    ''' Removes the diagnosis mappings of this charge (its "C" rows in encounter_diag_mappings)
    ''' when the charge is deleted or voided.
    ''' </summary>
    Private Sub DeleteEncounterDiagnosis()
        Try
            If Len(Trim(Id & "")) = 0 Then Exit Sub
            gcODBC.GetDataBaseClient().ExecuteNonQuery("DELETE FROM encounter_diag_mappings WHERE charge_id = @charge_id AND source_type = 'C'",
                                                      New SmartParam("@charge_id", New Guid(Id)))
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "DeleteEncounterDiagnosis")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  " & TypeName(Me) & ".DeleteEncounterDiagnosis"
        End Try
    End Sub

    ''' <summary>
    ''' True while the charge's encounter is still on file; False (the caller reloads its source)
    ''' when another user has removed it. Invoice charges are not checked.
    ''' </summary>
    Private Function CheckEncounterInvoice() As Boolean
        If Not TypeOf Parent Is MITAREXEncounter Then Return True
        Try
            Return gcODBC.GetDataBaseClient().ExecuteScalar("SELECT COUNT(*) FROM patient_encounter WHERE enc_id = @enc_id",
                                                           New SmartParam("@enc_id", New Guid(CStr(Parent.EncounterID)))) > 0
        Catch ex As Exception
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  " & TypeName(Me) & ".CheckEncounterInvoice"
            Return False
        End Try
    End Function

End Class
