' Maps a charge object onto a keyed collection of MITAREXProperty entries in two phases, chosen by
' whether the collection is empty. On an empty collection it creates one entry per property name;
' when that collection is the object's own mcolProperties, each entry also gets its position, SQL
' column and TransTypeFormat, otherwise only its name. On a populated collection it writes each
' entry's current value and its database value by position, taking the source ID, source type and
' patient ID from the Parent chain. All arrays are parallel, so one position means the same
' property in every one of them, and the collection's entry order must match the array order.
Imports System
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Partial Public Class MITAREXCharge

#Region "Private Methods"
	''' <summary>
	''' Expected use is one call on an empty collection to create the entries and a later call to
	''' fill them. A Nothing collection does no work and goes straight through the exit path.
	''' </summary>
	Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
		' Short counter shared by every loop below; it always walks 0-based array positions.
		Dim lvCounter As Short
		Dim lcProperty As MITAREXProperty
		' These three stay String.Empty when there is no parent or no patient grandparent, so the
		' person_id, SourceID and SourceType entries then receive empty values.
		Dim lsPatientID As String = String.Empty
		Dim lsParentID As String = String.Empty
		Dim lsParentDBSourceKeyType As String = String.Empty
		' Any run-time error jumps to ErrHandler, including a missing collection item in the value
		' loop or a duplicate key on Add.
		On Error GoTo ErrHandler

		If Not colProperties Is Nothing Then
			' A non-empty collection is assumed to already hold its entries in the array order
			' below, so only values are written.
			If colProperties.Count > 0 Then

				If Me.Parent IsNot Nothing Then

					' An encounter parent supplies its EncounterID as the source ID; any other
					' parent supplies its Id.
					If TypeOf Me.Parent Is MITAREXEncounter Then
						lsParentID = Parent.EncounterID
					Else
						lsParentID = Parent.Id
					End If

					lsParentDBSourceKeyType = Parent.DBSourceKeyType

					' The patient ID comes only from a MITAREXPatient grandparent. An encounter
					' under any other owner leaves it empty.
					If Me.Parent.Parent IsNot Nothing AndAlso TypeOf Me.Parent.Parent Is MITAREXPatient Then
						lsPatientID = Me.Parent.Parent.PersonID
					End If
				End If

				' Raw values in fixed order. Positions 16, 35 and 36 hold the derived patient ID,
				' parent ID and source key type, matching the person_id, SourceID and SourceType
				' names, rather than this object's own properties.
				Dim lasProperties() As Object = {AlternateCPT4, Amount, BeginServiceDate, LocationID, ClosingDate, COB1Amount, COB2Amount, COB3Amount,
				 CPT4, CPT4Modifier1, CPT4Modifier2, CPT4Modifier3, CPT4Modifier4, Description1, _
				 Description2, EndServiceDate, lsPatientID, Id, Index, LinkID, MidLevelID, Narrative, Note, _
				 PatientAmount, PatientBalIncDate, PracticeID, PriceOverride, ProcClaimCOB1, ProcClaimCOB2, _
				 ProcClaimCOB3, Quantity, RenderingID, PlaceOfServiceCode, SIM, SIMLibraryID, lsParentID, lsParentDBSourceKeyType, _
				 Status, UnitPrice, ZeroBalanceDate, ExceptionOrigin, ExternalID,
				 OverrideClosingDate, BatchInfo, OccurrenceCode, ValueCode, Tooth, Surface, SurfaceDescription, _
				 Quadrant, EDRSurfaceDescriptor, IsSupernumerary, IsDefective, NotApplicableDate, _
				 ApprovedDate, IsDental, SIMForm, StartTime, StopTime, TotalTime, BaseUnit, AltCode, _
				 AnesthesiaBillingInd, TransferNonParPatPmtInd, TransferNonParBalInd, _
				 EnterpriseID, EMRUniqID, LineItemCtl, ReferringID, ReferringName, ResubRefNbr, ResubCOB, _
				 StmtAgingDate, CustomDunningMsg, BatchPostDunningMsgID, OptikOrderId, CreditDate,
				 AnesthesiaUnit, RevenueCode, RevenueCodeDescription, UserDefined1Amt, UserDefined2Amt, _
				 RxOnFileInd, ParentTaxLinkID, NationalDrugCode, BHBillingInd, _
				 UserDefined1UnitPrice, UserDefined2UnitPrice, UserDefined1PriceOverride, UserDefined2PriceOverride, SurgicalCPT4Cd, SurgicalCPT4Desc, _
				  ASACrosswalkLibId, ParentMDALinkID, MDAProviderID, AnesthesiaModifierUnit, AnesthesiaTimeBasedUnit, _
					  COB1ResubRefNbr, COB2ResubRefNbr, COB3ResubRefNbr, BasisOfMeasure, DrugUnitCount, NdcEffDate, NdcExpDate, NdcDescription, NdcPrice}
				' Same order as lasProperties, but the date fields, PriceOverride, the
				' ProcClaimCOB flags and the user-defined overrides pass through
				' modBusinessModel.ConvertDB, and Status is swapped for DBStatus, to form the
				' DBValue. A new property must be inserted at the same position in every array in
				' this method.
				Dim lasDBValues() As Object = {AlternateCPT4, Amount, modBusinessModel.ConvertDB(BeginServiceDate), LocationID, modBusinessModel.ConvertDB(ClosingDate), COB1Amount, COB2Amount, COB3Amount, _
				 CPT4, CPT4Modifier1, CPT4Modifier2, CPT4Modifier3, CPT4Modifier4, Description1, _
				 Description2, modBusinessModel.ConvertDB(EndServiceDate), lsPatientID, Id, Index, LinkID, MidLevelID, Narrative, Note, _
				 PatientAmount, modBusinessModel.ConvertDB(PatientBalIncDate), PracticeID, modBusinessModel.ConvertDB(PriceOverride), modBusinessModel.ConvertDB(ProcClaimCOB1), modBusinessModel.ConvertDB(ProcClaimCOB2), _
				 modBusinessModel.ConvertDB(ProcClaimCOB3), Quantity, RenderingID, PlaceOfServiceCode, SIM, SIMLibraryID, lsParentID, lsParentDBSourceKeyType, _
				 DBStatus, UnitPrice, modBusinessModel.ConvertDB(ZeroBalanceDate), ExceptionOrigin, ExternalID,
				 modBusinessModel.ConvertDB(OverrideClosingDate), BatchInfo, OccurrenceCode, ValueCode, Tooth, Surface, SurfaceDescription, _
				 Quadrant, EDRSurfaceDescriptor, IsSupernumerary, IsDefective, NotApplicableDate, _
				 ApprovedDate, IsDental, SIMForm, StartTime, StopTime, TotalTime, BaseUnit, AltCode, _
				 AnesthesiaBillingInd, TransferNonParPatPmtInd, TransferNonParBalInd, _
				 EnterpriseID, EMRUniqID, LineItemCtl, ReferringID, ReferringName, ResubRefNbr, ResubCOB, _
				 StmtAgingDate, CustomDunningMsg, BatchPostDunningMsgID, OptikOrderId, modBusinessModel.ConvertDB(CreditDate), _
				 AnesthesiaUnit, RevenueCode, RevenueCodeDescription, UserDefined1Amt, UserDefined2Amt, _
				 RxOnFileInd, ParentTaxLinkID, NationalDrugCode, BHBillingInd, _
				 UserDefined1UnitPrice, UserDefined2UnitPrice, modBusinessModel.ConvertDB(UserDefined1PriceOverride), modBusinessModel.ConvertDB(UserDefined2PriceOverride), SurgicalCPT4Cd, SurgicalCPT4Desc, _
				  ASACrosswalkLibId, ParentMDALinkID, MDAProviderID, AnesthesiaModifierUnit, AnesthesiaTimeBasedUnit, _
					  COB1ResubRefNbr, COB2ResubRefNbr, COB3ResubRefNbr, BasisOfMeasure, DrugUnitCount, NdcEffDate, NdcExpDate, NdcDescription, NdcPrice}

				' Collection items are 1-based while the arrays are 0-based, hence lvCounter + 1.
				' Position 0 writes AlternateCPT4 into Item(1), and position 2 writes
				' ConvertDB(BeginServiceDate) into Item(3).DBValue. If the collection has fewer
				' entries than the array, Item raises and control goes to ErrHandler.
				For lvCounter = LBound(lasProperties) To UBound(lasProperties)  'Loop through each value in the array
					colProperties.Item(lvCounter + 1).Value = lasProperties(lvCounter)
					colProperties.Item(lvCounter + 1).DBValue = lasDBValues(lvCounter)
				Next lvCounter

			Else 'This branch builds the parent's properties collection

				'Create an array of property names for use below
				Dim lasPropNames() As Object = {"AlternateCPT4", "Amount", "BeginServiceDate", "LocationID", "ClosingDate", "COB1Amount", "COB2Amount", "COB3Amount", _
				 "CPT4", "CPT4Modifier1", "CPT4Modifier2", "CPT4Modifier3", "CPT4Modifier4", "Description1", _
				 "Description2", "EndServiceDate", "person_id", "ID", "Index", "LinkID", "MidLevelID", "Narrative", "Note", _
				 "PatientAmount", "PatientBalIncDate", "PracticeID", "PriceOverride", "ProcClaimCOB1", "ProcClaimCOB2", _
				 "ProcClaimCOB3", "Quantity", "RenderingID", "PlaceOfServiceCode", "SIM", "SIMLibaryID", "SourceID", "SourceType", _
				 "Status", "UnitPrice", "ZeroBalanceDate", "ExceptionOrigin", "ExternalID",
				 "OverrideClosingDate", "BatchInfo", "OccurrenceCode", "ValueCode", "Tooth", "Surface", "SurfaceDescription", _
				 "Quadrant", "EDRSurfaceDescriptor", "IsSupernumerary", "IsDefective", "NotApplicableDate", _
				 "ApprovedDate", "IsDental", "SIMForm", "StartTime", "StopTime", "TotalTime", "BaseUnit", "AltCode", _
				 "AnesthesiaBillingInd", "TransferNonParPatPmtInd", "TransferNonParBalInd", _
				 "EnterpriseID", "EMRUniqID", "LineItemCtl", "ReferringID", "ReferringName", "ResubRefNbr", "ResubCOB", _
				 "StmtAgingDate", "CustomDunningMsg", "BatchPostDunningMsgID", "OptikOrderId", "CreditDate",
				 "AnesthesiaUnit", "RevenueCode", "RevenueCodeDescription", "UserDefined1Amt", "UserDefined2Amt", _
				 "RxOnFileInd", "ParentTaxLinkID", "NationalDrugCode", "BHBillingInd", _
				 "UserDefined1UnitPrice", "UserDefined2UnitPrice", "UserDefined1PriceOverride", "UserDefined2PriceOverride", "SurgicalCPT4Cd", "SurgicalCPT4Desc", _
				  "ASACrosswalkLibId", "ParentMDALinkID", "MDAProviderID", "AnesthesiaModifierUnit", "AnesthesiaTimeBasedUnit", _
				  "COB1ResubRefNbr", "COB2ResubRefNbr", "COB3ResubRefNbr", "BasisOfMeasure", "DrugUnitCount", "NdcEffDate", "NdcExpDate", "NdcDescription", "NdcPrice"}

				'Only add the MITAREXProperty objects to the collection if one of the business objects is NOT adding
				'values (which indicates it is the first one to open an already-created database record.)
				If colProperties IsNot mcolProperties Then
					' Entries created here carry only a name. Index, SQLColumn and SQLColFormat
					' stay unset.
					For lvCounter = LBound(lasPropNames) To UBound(lasPropNames)
						lcProperty = New MITAREXProperty
						lcProperty.Name = lasPropNames(lvCounter)
						' Keying by name lets entries be fetched by property name as well as by
						' position. Adding a name that is already present raises an error, and
						' Collection keys ignore case.
						colProperties.Add(lcProperty, lcProperty.Name)
						lcProperty = Nothing
					Next lvCounter
				Else 'This branch creates the setup of column names in the neverland table for the business class

					' Column names, matched by position to lasPropNames. For example, position 17
					' ("ID") maps to charge_id and position 18 ("Index") maps to seq_nbr.
					Dim lasPropColumns() As Object = {"alt_cpt4_code_id", "amt", "begin_date_of_service", "location_id", "closing_date", "cob1_amt", "cob2_amt", "cob3_amt", _
					 "cpt4_code_id", "modifier_1", "modifier_2", "modifier_3", "modifier_4", "invoice_desc_1", _
					 "invoice_desc_2", "end_date_of_service", "person_id", "charge_id", "seq_nbr", "link_id", "midlevel_id", "narrative", "note", _
					 "pat_amt", "pat_bal_increase_date", "practice_id", "override_ind", "proc_claim_cob1_ind", "proc_claim_cob2_ind", _
					 "proc_claim_cob3_ind", "quantity", "rendering_id", "place_of_service", "service_item_id", "service_item_lib_id", "source_id", "source_type", _
					 "status", "unit_price", "zero_bal_date", "Exception_Origin", "external_id",
					 "override_closing_date", "batch_info", "occur_code", "value_code", "tooth", "surface", "surface_description", _
					 "quadrant", "surface_descriptor", "supernumerary_ind", "defective_ind", "not_applicable_date", _
					 "approval_date", "dental_ind", "form", "start_time", "stop_time", "total_time", "base_unit", "alt_code", _
					 "anesthesia_billing_ind", "transfer_nonpar_patpmt_ind", "transfer_nonpar_bal_ind", _
					 "enterprise_id", "emr_uniq_id", "line_item_ctl", "referring_id", "referring_name", "resubmission_reference_nbr", "resubmission_cob", _
					 "statement_aging_date", "custom_dunning_msg", "batch_post_dunning_msg_id", "optik_order_id", "credit_date",
					 "anesthesia_units", "revenue_code", "revenue_description", "user_defined1_amt", "user_defined2_amt", _
					 "rx_on_file_ind", "parent_tax_link_id", "national_drug_code", "behavioral_billing_ind", _
					 "user_defined1_unit_price", "user_defined2_unit_price", "user_defined1_override_ind", "user_defined2_override_ind", "surgical_proc_code_id", "surgical_proc_desc", _
					  "asa_crosswalk_lib_id", "parent_mda_link_id", "medical_director_id", "modifier_units", "time_based_units", _
					  "cob1_resub_reference_nbr", "cob2_resub_reference_nbr", "cob3_resub_reference_nbr", "basis_of_measure", "national_drug_units", "Ndc_eff_date", "Ndc_exp_date", "Ndc_description", "Ndc_drug_unit_price"}

					Dim lasPropFormats() As Object
					With gcODBC
						' One TransTypeFormat per column in the same order. For example, position
						' 1 (Amount, amt) is ttfMoney, position 16 (person_id) is ttfGuid and
						' position 18 (seq_nbr) is ttfNumeric.
						lasPropFormats = New Object() {TransTypeFormat.ttfNone, TransTypeFormat.ttfMoney, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfMoney, TransTypeFormat.ttfMoney, TransTypeFormat.ttfMoney, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfNumeric, TransTypeFormat.ttfGuid, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfText, _
						 TransTypeFormat.ttfMoney, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNumeric, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfMoney, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNumeric, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNumeric, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfGuid, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNumeric, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfNumeric, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfMoney, TransTypeFormat.ttfMoney, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfMoney, TransTypeFormat.ttfMoney, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, _
						 TransTypeFormat.ttfGuid, TransTypeFormat.ttfGuid, TransTypeFormat.ttfGuid, TransTypeFormat.ttfMoney, TransTypeFormat.ttfMoney, _
						 TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone, TransTypeFormat.ttfNone}
					End With

					'Create the collection of properties from the above arrays, adding one MITAREXProperty object 
					'for each value.
					For lvCounter = LBound(lasPropNames) To UBound(lasPropNames)
						' Each entry is a fresh object, so no state carries over from the previous
						' iteration.
						lcProperty = New MITAREXProperty
						With lcProperty
							.Name = lasPropNames(lvCounter)
							' Index stores the 0-based array position, one less than the entry's
							' place in the 1-based collection that the value loop addresses.
							.Index = lvCounter
							.SQLColumn = lasPropColumns(lvCounter)
							.SQLColFormat = lasPropFormats(lvCounter)
						End With
						' Keyed by name, as in the other creation branch, so both kinds of
						' collection can be looked up the same way.
						colProperties.Add(lcProperty, lcProperty.Name)
						lcProperty = Nothing
					Next lvCounter
				End If

			End If
		End If

' The normal end and the error path both finish here, so ReRaiseError runs in either case.
ExitHandler:
		lcProperty = Nothing
		gcMisc.ReRaiseError()
		Exit Sub

' Reports the error through MMErrorMsg, then appends the description and the
' TypeName.BuildPropertyCollection location to gsErrorMessage on a new line, so successive
' failures accumulate rather than overwrite.
ErrHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "BuildPropertyCollection")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".BuildPropertyCollection"
		' Jumping back to ExitHandler gives the error path the same cleanup as a normal exit.
		GoTo ExitHandler

	End Sub

#End Region


#Region "Define Functions "


#End Region


#Region " Event Handlers "


#End Region


End Class 'NGEPMCcharge
