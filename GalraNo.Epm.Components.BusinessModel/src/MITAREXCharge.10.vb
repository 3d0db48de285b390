' Puts a charge's members back to the values held in its Properties collection when the charge
' reports itself dirty. For charges that sit under an encounter, it also rebuilds the charge's
' diagnosis list from a saved copy. Only properties that Dirty reports as changed are copied back,
' each chosen by a Select Case on the property name. Location, provider and place-of-service IDs
' also refresh their display names through gcODBC.DBGetCodeFileDesc. Every exit, normal or failed,
' passes through one cleanup block that calls gcMisc.ReRaiseError.
Imports VALNENIX.Audit
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.FinancialTransaction

Partial Public Class MITAREXCharge

    'Member variables

    Public Overloads Sub UndoChanges()

        ' Any runtime error jumps straight to ErrorHandler and does not resume, for example a
        ' Value that cannot convert to its member's type or a failed name lookup. Properties later
        ' in the loop then keep their current values, and the diagnosis list is not rebuilt.
        On Error GoTo ErrorHandler

        ' Both loop variables are declared at method scope so that ExitHandler can release them
        ' whether or not the loops finished.
        Dim lobjDiagnosis As MITAREXDiagnosis
        Dim lobjProperty As MITAREXProperty

        ' Dirty is asked first with an empty name and then with each property's name. When this
        ' first check is False, nothing is restored, and that includes the diagnoses.
        If Dirty("") Then
            ' The loop walks the entries in the collection's own order, not in the order of the
            ' Case list. Entries whose name matches no Case are ignored because there is no Case
            ' Else.
            For Each lobjProperty In Properties
                If Dirty(lobjProperty.Name) Then
                    ' For example, if only Amount and RenderingID are dirty, Amount takes its
                    ' stored Value, and RenderingID takes its stored Value and then reloads
                    ' RenderingName. Every other member keeps its current value.
                    Select Case lobjProperty.Name
                        Case "AlternateCPT4"
                            AlternateCPT4 = lobjProperty.Value
                        Case "Amount"
                            Amount = lobjProperty.Value
                        Case "BeginServiceDate"
                            BeginServiceDate = lobjProperty.Value
                        Case "LocationID"
                            LocationID = lobjProperty.Value
                            ' The name lookup runs after the ID is assigned, so it reads the
                            ' restored ID. IIf evaluates both arguments, so the lookup call is
                            ' made even for an empty ID. In that case its result is discarded and
                            ' LocationName becomes Nothing.
                            LocationName = IIf(LocationID <> vbNullString, gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name,location_id", LocationID, 0, Nothing), Nothing)
                        Case "ClosingDate"
                            ClosingDate = lobjProperty.Value
                        Case "COB1Amount"
                            COB1Amount = lobjProperty.Value
                        Case "COB2Amount"
                            COB2Amount = lobjProperty.Value
                        Case "COB3Amount"
                            COB3Amount = lobjProperty.Value
                        Case "CPT4"
                            CPT4 = lobjProperty.Value
                        Case "CPT4Modifier1"
                            CPT4Modifier1 = lobjProperty.Value
                        Case "CPT4Modifier2"
                            CPT4Modifier2 = lobjProperty.Value
                        Case "CPT4Modifier3"
                            CPT4Modifier3 = lobjProperty.Value
                        Case "CPT4Modifier4"
                            CPT4Modifier4 = lobjProperty.Value
                        Case "CustomDunningMsg"
                            CustomDunningMsg = lobjProperty.Value
                        Case "BatchPostDunningMsgID"
                            BatchPostDunningMsgID = lobjProperty.Value
                        Case "Description1"
                            Description1 = lobjProperty.Value
                        Case "Description2"
                            Description2 = lobjProperty.Value
                        Case "EndServiceDate"
                            EndServiceDate = lobjProperty.Value
                        ' The entry keys "ID" and "EnterpriseID" feed the members Id and
                        ' EnterpriseId. The Case strings, not the member names, must match the
                        ' entry names.
                        Case "ID"
                            Id = lobjProperty.Value
                        Case "Index"
                            Index = lobjProperty.Value
                        Case "LinkID"
                            LinkID = lobjProperty.Value
                        Case "MidLevelID"
                            MidLevelID = lobjProperty.Value
                            ' MidLevelName, ReferringName and RenderingName all follow the same
                            ' pattern against mf_provider_mstr. Each is reloaded from its restored
                            ' ID, or set to Nothing when that ID is empty.
                            MidLevelName = IIf(MidLevelID <> vbNullString, gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", MidLevelID, 0, Nothing), Nothing)
                        Case "ReferringID"
                            ReferringID = lobjProperty.Value
                            ReferringName = IIf(ReferringID <> vbNullString, gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", ReferringID, 0, Nothing), Nothing)
                        Case "Narrative"
                            Narrative = lobjProperty.Value
                        Case "Note"
                            Note = lobjProperty.Value
                        Case "PatientAmount"
                            PatientAmount = lobjProperty.Value
                        Case "PatientBalIncDate"
                            PatientBalIncDate = lobjProperty.Value
                        Case "PracticeID"
                            PracticeID = lobjProperty.Value
                        Case "PriceOverride"
                            PriceOverride = lobjProperty.Value
                        Case "ProcClaimCOB1"
                            ProcClaimCOB1 = lobjProperty.Value
                        Case "ProcClaimCOB2"
                            ProcClaimCOB2 = lobjProperty.Value
                        Case "ProcClaimCOB3"
                            ProcClaimCOB3 = lobjProperty.Value
                        Case "Quantity"
                            Quantity = lobjProperty.Value
                        Case "RenderingID"
                            RenderingID = lobjProperty.Value
                            RenderingName = IIf(RenderingID <> vbNullString, gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", RenderingID, 0, Nothing), Nothing)
                        Case "RevenueCode"
                            RevenueCode = lobjProperty.Value
                        Case "PlaceOfServiceCode"
                            PlaceOfServiceCode = lobjProperty.Value
                            ' Unlike the other lookups, this one passes a single code-table name
                            ' rather than the comma-separated table, description column and key
                            ' column.
                            PlaceOfService = IIf(PlaceOfServiceCode <> vbNullString, gcODBC.DBGetCodeFileDesc("ct_place_serv", PlaceOfServiceCode, 0, Nothing), Nothing)
                        Case "ServiceType"
                            ServiceType = lobjProperty.Value
                        Case "SIM"
                            SIM = lobjProperty.Value
                        Case "SIMDescription"
                            SIMDescription = lobjProperty.Value
                        Case "SIMLibaryID"
                            SIMLibraryID = lobjProperty.Value
                        Case "Status"
                            Status = lobjProperty.Value
                        Case "UnitPrice"
                            UnitPrice = lobjProperty.Value
                        Case "ZeroBalanceDate"
                            ZeroBalanceDate = lobjProperty.Value
                        Case "CreditDate"
                            CreditDate = lobjProperty.Value
                        Case "RevenueCodeDescription"
                            RevenueCodeDescription = lobjProperty.Value
                        Case "OccurrenceCode"
                            OccurrenceCode = lobjProperty.Value
                        Case "ValueCode"
                            ValueCode = lobjProperty.Value
                        Case "Tooth"
                            Tooth = lobjProperty.Value
                        Case "Surface"
                            Surface = lobjProperty.Value
                        Case "SurfaceDescription"
                            SurfaceDescription = lobjProperty.Value
                        Case "Quadrant"
                            Quadrant = lobjProperty.Value
                        Case "EDRSurfaceDescriptor"
                            EDRSurfaceDescriptor = lobjProperty.Value
                        Case "IsSupernumerary"
                            IsSupernumerary = lobjProperty.Value
                        Case "IsDefective"
                            IsDefective = lobjProperty.Value
                        Case "NotApplicableDate"
                            NotApplicableDate = lobjProperty.Value
                        Case "ApprovedDate"
                            ApprovedDate = lobjProperty.Value
                        Case "IsDental"
                            IsDental = lobjProperty.Value
                        Case "StartTime"
                            StartTime = lobjProperty.Value
                        Case "StopTime"
                            StopTime = lobjProperty.Value
                        Case "StmtAgingDate"
                            StmtAgingDate = lobjProperty.Value
                        Case "TotalTime"
                            TotalTime = lobjProperty.Value
                        Case "BaseUnit"
                            BaseUnit = lobjProperty.Value
                        Case "AltCode"
                            AltCode = lobjProperty.Value
                        Case "EnterpriseID"
                            EnterpriseId = lobjProperty.Value
                        Case "EMRUniqID"
                            EMRUniqID = lobjProperty.Value
                        Case "LineItemCtl"
                            LineItemCtl = lobjProperty.Value
                        Case "AnesthesiaUnit"
                            AnesthesiaUnit = lobjProperty.Value
                        Case "RxOnFileInd"
                            RxOnFileInd = lobjProperty.Value
                        Case "ParentTaxLinkID"
                            ParentTaxLinkID = lobjProperty.Value
                        Case "NationalDrugCode"
                            NationalDrugCode = lobjProperty.Value
                        Case "UserDefined1Amt"
                            UserDefined1Amt = lobjProperty.Value
                        Case "UserDefined2Amt"
                            UserDefined2Amt = lobjProperty.Value
                        Case "UserDefined1UnitPrice"
                            UserDefined1UnitPrice = lobjProperty.Value
                        Case "UserDefined2UnitPrice"
                            UserDefined2UnitPrice = lobjProperty.Value
                        Case "UserDefined1PriceOverride"
                            UserDefined1PriceOverride = lobjProperty.Value
                        Case "UserDefined2PriceOverride"
                            UserDefined2PriceOverride = lobjProperty.Value
                        Case "AnesthesiaModifierUnit"
                            AnesthesiaModifierUnit = lobjProperty.Value
                        Case "AnesthesiaTimeBasedUnit"
                            AnesthesiaTimeBasedUnit = lobjProperty.Value
                    End Select
                End If 'If Dirty(lobjProperty.Name) Then
            Next

            'UPGRADE_NOTE: Object lobjProperty may not be destroyed until it is garbage collected.
            lobjProperty = Nothing

            'Remove all charge level diagnosis from the collection when there is no line item
            If Not Parent Is Nothing Then
                ' Only a parent of type MITAREXEncounter triggers the rebuild. A charge with no
                ' parent, or with another parent type, keeps its Diagnoses as they are.
                If TypeOf Parent Is MITAREXEncounter Then
                    ' Clearing first means the list ends up holding only the entries from
                    ' mobjSaveDiagnoses, with no leftovers from the edit.
                    Diagnoses.Clear()
                    For Each lobjDiagnosis In mobjSaveDiagnoses
                        ' Entries are added back in the order mobjSaveDiagnoses enumerates them.
                        ' The saved object is the fourth argument, and the fixed Nothing, False,
                        ' False and -1 are passed unchanged for every entry.
                        Diagnoses.Add(Nothing, False, False, lobjDiagnosis, -1)
                    Next
                    'UPGRADE_NOTE: Object lobjDiagnosis may not be destroyed until it is garbage collected.
                    lobjDiagnosis = Nothing
                End If
            End If
        End If ' If Dirty() Then

' Control reaches ExitHandler in two ways: by falling through after a normal run, or by the GoTo
' from ErrorHandler.
ExitHandler:
        'UPGRADE_NOTE: Object lobjProperty may not be destroyed until it is garbage collected.
        lobjProperty = Nothing
        'UPGRADE_NOTE: Object lobjDiagnosis may not be destroyed until it is garbage collected.
        lobjDiagnosis = Nothing
        ' gcMisc.ReRaiseError is called on every exit, not just after an error. On the error path,
        ' Err still holds the error here, because leaving the handler with GoTo does not clear it
        ' the way Resume would.
        gcMisc.ReRaiseError()
        ' Exit Sub keeps the normal path from falling into ErrorHandler, which would otherwise log
        ' an error that never happened.
        Exit Sub

ErrorHandler:
        ' TypeName(Me) gives the runtime type name, so the reported source follows the actual
        ' object's type.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        ' Appends a line such as "<description>:  MITAREXCharge.UndoChanges" to any earlier message
        ' instead of replacing it.
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".UndoChanges"
        ' Returning with GoTo sends both paths through the same cleanup and ReRaiseError call, so
        ' there is only one exit sequence to maintain.
        GoTo ExitHandler

    End Sub

End Class
