Option Strict Off
Option Explicit On

Imports GalraNo.Data

Partial Public Class MITAREXCharges

    ''' <summary>
    ''' Fills the encounter's ExtCharges with the charges the external interface left for it in
    ''' ext_charge_holding_tank; a row with an error is pending reconciliation ("R"), the others
    ''' are accepted ("A"). With no rows ExtCharges stays Nothing.
    ''' </summary>
    Private Sub LoadExternalCharges()
        Dim dt As DataTable
        Dim colExt As MITAREXCharges
        Dim objCharge As MITAREXCharge
        Try
            dt = LoadRows("SELECT record_id, ext_system_id, error_desc, payer_id FROM ext_charge_holding_tank WHERE practice_id = @practice_id AND enc_id = @enc_id ORDER BY create_timestamp",
                          New SmartParam("@practice_id", Parent.PracticeID), New SmartParam("@enc_id", New Guid(CStr(Parent.EncounterID))))
            If dt.Rows.Count = 0 Then Exit Sub
            colExt = New MITAREXCharges
            colExt.Parent = Parent
            For Each r As DataRow In dt.Rows
                objCharge = New MITAREXCharge
                objCharge.ExtRecID = r(0) & ""
                objCharge.ExtSystemID = r(1) & ""
                objCharge.EMRStatus = IIf(Len(Trim(r(2) & "")) > 0, "R", "A")
                objCharge.PrimaryPayer = r(3) & ""
                objCharge.PracticeID = Parent.PracticeID
                colExt.Add(gcODBC.CreateGUID(), objCharge, , , , , True)
            Next
            Parent.ExtCharges = colExt
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "LoadExternalCharges")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  " & TypeName(Me) & ".LoadExternalCharges"
        End Try
    End Sub

    ''' <summary>
    ''' Fills the encounter's EMRCharges with the procedures the clinical side left pending for it
    ''' (pending_charge rows and their patient_procedure). With none EMRCharges stays Nothing.
    ''' </summary>
    Private Sub LoadEMRCharges(ByVal objSource As Object)
        Dim dt As DataTable
        Dim colEMR As MITAREXCharges
        Dim objCharge As MITAREXCharge
        Try
            dt = LoadRows("SELECT pp.uniq_id, pp.service_item_lib_id, pp.service_item_id, pp.cpt4_code_id, pp.service_date, pp.provider_id, pp.units, pp.amount, pp.modifier_id_1, pp.place_of_service " &
                          "FROM pending_charge pc JOIN patient_procedure pp ON pp.uniq_id = pc.uniq_id WHERE pc.practice_id = @practice_id AND pc.enc_id = @enc_id",
                          New SmartParam("@practice_id", objSource.PracticeID), New SmartParam("@enc_id", New Guid(CStr(objSource.EncounterID))))
            If dt.Rows.Count = 0 Then Exit Sub
            colEMR = New MITAREXCharges
            colEMR.Parent = objSource
            For Each r As DataRow In dt.Rows
                objCharge = New MITAREXCharge
                objCharge.EMRUniqID = r(0) & ""
                objCharge.SIMLibraryID = r(1) & ""
                objCharge.SIM = r(2) & ""
                objCharge.CPT4 = r(3) & ""
                If Not IsDBNull(r(4)) Then objCharge.BeginServiceDate = CDate(r(4))
                objCharge.RenderingID = r(5) & ""
                objCharge.Quantity = IIf(IsDBNull(r(6)), 1, r(6))
                If Not IsDBNull(r(7)) Then objCharge.Amount = r(7)
                objCharge.PlaceOfServiceCode = r(9) & ""
                objCharge.EMRStatus = "A"
                objCharge.PracticeID = objSource.PracticeID
                colEMR.Add(gcODBC.CreateGUID(), objCharge, , , , , True)
            Next
            objSource.EMRCharges = colEMR
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "LoadEMRCharges")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  " & TypeName(Me) & ".LoadEMRCharges"
        End Try
    End Sub

    ''' <summary>
    ''' An encounter with no saved charges: the charges waiting for it (its EMR charges and its
    ''' accepted external charges) become its defaulted charges.
    ''' </summary>
    Private Sub LoadDefaultCharges()
        Dim colDefault As New MITAREXCharges
        colDefault.Parent = Parent
        For Each colFrom As MITAREXCharges In New MITAREXCharges() {Parent.EMRCharges, Parent.ExtCharges}
            If colFrom Is Nothing Then Continue For
            For Each objCharge As MITAREXCharge In colFrom
                If objCharge.EMRStatus = "R" Then Continue For
                objCharge.DefaultedCharge = True
                colDefault.Add(objCharge.Id, objCharge, , , , , True)
            Next
        Next
        If colDefault.Count > 0 Then Parent.DefaultedCharges = colDefault
    End Sub

    Private Function LoadRows(ByVal sSQL As String, ByVal ParamArray aParms() As SmartParam) As DataTable
        Using oTable As New SmartDataTable(sSQL, gcODBC.GetDataBaseClient(), aParms)
            Return oTable.DataTable.Copy()
        End Using
    End Function

End Class
