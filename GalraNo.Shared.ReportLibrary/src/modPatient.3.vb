' Fills consecutive slots of the shared gacColumns array with fixed column definitions for the
' Procedure, Allergy and Diagnosis sections of a patient report. Each section is filled only when
' the matching tab of gcReport reports itself dirty. Each function starts at the slot after
' iTotalColumns and sets, per slot, a display name, a width, a filter column qualified by a temp
' table name, and a bare report column name. It returns its running index, which can be passed as
' the starting count of the next section. Date and timestamp columns also set a format code, both
' in gcTrans.FormatCol and on the column record at the same index. Filling stops once the index
' passes iStaticColumnNum, and a runtime error is logged and ends the function with the index
' reached so far.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum

Partial Module modPatient
	
	''' <summary>
	''' Defines up to thirteen procedure columns. Example: with iTotalColumns 5 and iStaticColumnNum
	''' 30 it fills slots 6 through 18 and returns 18. With iStaticColumnNum 8 it fills only slots 6
	''' to 8 and returns 9, because the index is incremented before the limit check.
	''' </summary>
	Private Function ProcedureStaticColumns(ByVal iStaticColumnNum As Short, ByVal sProcedureTmpTbl As String, ByVal iTotalColumns As Short) As Short
		' Any runtime error, such as a slot index gacColumns does not hold, jumps to LocalErr.
		' LocalErr logs it and still returns the current iColumn.
		On Error GoTo LocalErr
		
		Dim iColumn As Short
		
		' Numbering continues from the count already assigned by earlier sections. If the tab is
		' not dirty, this value is returned unchanged.
		iColumn = iTotalColumns

        ' The string key must match the tab's key in gcReport.Tabs. A tab that is not dirty adds
        ' no columns at all.
        If gcReport.Tabs.item("Procedure").Dirty() Then

            ' Each block below follows the same pattern: advance one slot, stop if the slot would
            ' pass iStaticColumnNum, otherwise overwrite that slot's definition.
            iColumn = iColumn + 1 '#
            ' The check comes before the With, so gacColumns is never indexed above
            ' iStaticColumnNum from this function.
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " CPT4 Code"
                    ' Keeps a copy of the display name exactly as set here, alongside ColumnName.
                    .OrigColumnName = .ColumnName
                    ' A width of zero or less keeps the column hidden, and negative widths become
                    ' 0. Any positive width is replaced by this section's default, so a stored
                    ' width of 500 becomes 800 here.
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 800
                    End If
                    ' The filter column is qualified with the temp table name, so a table named
                    ' tmp_proc gives tmp_proc.cpt4_code_id. ReportColumnName below stays the bare
                    ' field name.
                    .FilterColumn = sProcedureTmpTbl & ".cpt4_code_id"
                    .ReportColumnName = "cpt4_code_id"
                End With
            Else
                ' Leaving through ExitFunction skips every remaining block, so later procedure
                ' columns are dropped once the limit is hit.
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Procedure"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1400
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".service_item_desc"
                    .ReportColumnName = "service_item_desc"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Date"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".service_date"
                    .ReportColumnName = "service_date"
                    ' Date columns set the same format code in two places: the gcTrans table at
                    ' this index and the column record. Both must therefore use the same slot
                    ' number. Columns in this function without these lines leave FormatCol as the
                    ' slot already had it.
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Date Rslvd"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".date_resolved"
                    .ReportColumnName = "date_resolved"
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Amount"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1000
                    End If
                    ' The amount column sets no format code, unlike the date columns above it.
                    .FilterColumn = sProcedureTmpTbl & ".amount"
                    .ReportColumnName = "amount"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Place"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 405
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".place_of_service"
                    .ReportColumnName = "place_of_service"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Note"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1400
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".note"
                    .ReportColumnName = "note"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Refer Provider"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".referring_provider_name"
                    .ReportColumnName = "referring_provider_name"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Accept Assign"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 360
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".accept_assign_ind"
                    .ReportColumnName = "accept_assign_ind"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Suppress Billing"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 360
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".suppress_billing_ind"
                    .ReportColumnName = "suppress_billing_ind"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Provider"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".provider_description"
                    .ReportColumnName = "provider_description"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Srvc Payer"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".payer_name"
                    .ReportColumnName = "payer_name"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Proc Date Time"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        ' The creation timestamp gets a wider default of 2000 and the date-time
                        ' format instead of the date-only one.
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sProcedureTmpTbl & ".create_timestamp"
                    .ReportColumnName = "create_timestamp"
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.MMFormatDateTime
                    .FormatCol = TransTypeFormat.MMFormatDateTime
                End With
            Else
                GoTo ExitFunction
            End If

        End If
		
		
' This is the single exit point, reached by normal completion, by a limit GoTo, or by Resume after
' an error. In each case the running index is returned.
ExitFunction: 
		ProcedureStaticColumns = iColumn
		Exit Function
		
LocalErr: 
		' Tags the error with this function's name before logging, so the log entry shows where it
		' arose.
		Err.Source = "modPatient.ProcedureStaticColumns"
		WriteErrorLog(Err, "")
		' Resume clears the error state and continues at ExitFunction, so the caller sees no
		' exception, only the index reached.
		Resume ExitFunction
	End Function
	
	
	
	
	''' <summary>
	''' Defines up to seven allergy columns, using the same slot, width and limit rules as the
	''' procedure section. Example: with iTotalColumns 18 and iStaticColumnNum 30 it fills slots 19
	''' to 25 and returns 25.
	''' </summary>
	Private Function AllergyStaticColumns(ByVal iStaticColumnNum As Short, ByVal sAllergyTmpTbl As String, ByVal iTotalColumns As Short) As Short
		On Error GoTo LocalErr
		
		Dim iColumn As Short
		
		' Numbering continues from the caller's count, so allergy slots follow directly after any
		' earlier section's slots.
		iColumn = iTotalColumns

        ' The whole section is skipped unless the Allergy tab is dirty, in which case
        ' iTotalColumns comes back unchanged.
        If gcReport.Tabs.item("Allergy").Dirty() Then

            iColumn = iColumn + 1 '#
            ' A slot above iStaticColumnNum is never written. The index is still incremented, so
            ' the returned value ends one past the limit.
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy"
                    .OrigColumnName = .ColumnName
                    ' Every allergy column uses the same default width of 2000 when visible.
                    ' Columns at zero or a negative width stay at 0.
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    ' The filter column is prefixed by the allergy temp table name, while the
                    ' report column keeps the bare field name.
                    .FilterColumn = sAllergyTmpTbl & ".allergy_description"
                    .ReportColumnName = "allergy_description"
                End With
            Else
                ' Once the limit is passed, no further allergy slots are touched.
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy Type"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".allergy_type"
                    .ReportColumnName = "allergy_type"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Rxn Descr"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".rxn_desc"
                    .ReportColumnName = "rxn_desc"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy Onset"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".date_onset"
                    .ReportColumnName = "date_onset"
                    ' The onset and resolved dates get the date-only format in both gcTrans and
                    ' the column record, under the same index.
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy Reslvd"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".date_resolved"
                    .ReportColumnName = "date_resolved"
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy Comment"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".allergy_comment"
                    .ReportColumnName = "allergy_comment"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Allergy Date Time"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sAllergyTmpTbl & ".create_timestamp"
                    .ReportColumnName = "create_timestamp"
                    ' The creation timestamp uses the date-time format, matching the timestamp
                    ' columns of the other sections.
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.MMFormatDateTime
                    .FormatCol = TransTypeFormat.MMFormatDateTime
                End With
            Else
                GoTo ExitFunction
            End If

        End If
		
		
' Returns the running index, which is one past iStaticColumnNum when the limit cut the section
' short.
ExitFunction: 
		AllergyStaticColumns = iColumn
		Exit Function
		
LocalErr: 
		' The source name identifies this function in the error log written by WriteErrorLog.
		Err.Source = "modPatient.AllergyStaticColumns"
		WriteErrorLog(Err, "")
		Resume ExitFunction
	End Function
	
	
	
	
	''' <summary>
	''' Defines up to ten diagnosis columns with the same slot, width and limit rules. Example: with
	''' iTotalColumns 25 and iStaticColumnNum 30 it fills slots 26 to 30 (ICD Code through Date
	''' Onset) and returns 31. Note and the later columns are left untouched.
	''' </summary>
	Private Function DiagnosisStaticColumns(ByVal iStaticColumnNum As Short, ByVal sDiagnosisTmpTbl As String, ByVal iTotalColumns As Short) As Short
		On Error GoTo LocalErr
		
		Dim iColumn As Short
		
		iColumn = iTotalColumns

        ' Only a dirty Diagnosis tab adds columns; otherwise iTotalColumns is returned as is.
        If gcReport.Tabs.item("Diagnosis").Dirty() Then

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " ICD Code"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        ' Visible diagnosis columns default to 2200 for code, description, note
                        ' and chronic, and to 870 or 1100 for the dates.
                        .ColumnWidth = 2200
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".icd9cm_code_id"
                    .ReportColumnName = "icd9cm_code_id"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Diagnosis Desc"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2200
                    End If
                    ' The filter column joins the diagnosis temp table name and the field name
                    ' with a dot.
                    .FilterColumn = sDiagnosisTmpTbl & ".description"
                    .ReportColumnName = "description"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Diagnosed"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 870
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".date_diagnosed"
                    .ReportColumnName = "date_diagnosed"
                    ' The diagnosed, resolved and onset dates each set the date-only format, both
                    ' in gcTrans and on the column record.
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Resolved"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 870
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".date_resolved"
                    .ReportColumnName = "date_resolved"
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Date Onset"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    ' Date Onset reads date_onset_sympt, not the date_onset field used by the
                    ' allergy section.
                    .FilterColumn = sDiagnosisTmpTbl & ".date_onset_sympt"
                    .ReportColumnName = "date_onset_sympt"
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.mmFormatDate
                    .FormatCol = TransTypeFormat.mmFormatDate
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Note"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2200
                    End If
                    ' The bare report name note is shared with the procedure section. Only the
                    ' temp table prefix in FilterColumn tells them apart.
                    .FilterColumn = sDiagnosisTmpTbl & ".note"
                    .ReportColumnName = "note"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Chronic"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2200
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".chronic_ind"
                    .ReportColumnName = "chronic_ind"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Diagn Svrity"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".severity_description"
                    .ReportColumnName = "severity_description"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Diagn Status"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        ' Severity and status show descriptions rather than codes, both with a
                        ' default width of 1100.
                        .ColumnWidth = 1100
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".status_description"
                    .ReportColumnName = "status_description"
                End With
            Else
                GoTo ExitFunction
            End If

            iColumn = iColumn + 1 '#
            If iColumn <= iStaticColumnNum Then
                With gacColumns(iColumn)
                    .ColumnName = " Diagn Date Time"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = 0
                    Else
                        .ColumnWidth = 2000
                    End If
                    .FilterColumn = sDiagnosisTmpTbl & ".create_timestamp"
                    .ReportColumnName = "create_timestamp"
                    ' The creation timestamp uses the date-time format, set at the same index in
                    ' both places.
                    gcTrans.FormatCol(iColumn) = TransTypeFormat.MMFormatDateTime
                    .FormatCol = TransTypeFormat.MMFormatDateTime
                End With
            Else
                GoTo ExitFunction
            End If
        End If
		
' Reached after the last column, after a limit GoTo, or after an error, and returns the running
' index.
ExitFunction: 
		DiagnosisStaticColumns = iColumn
		Exit Function
		
LocalErr: 
		' The source name is set before WriteErrorLog so the entry names this function. Resume
		' then returns whatever index was reached.
		Err.Source = "modPatient.DiagnosisStaticColumns"
		WriteErrorLog(Err, "")
		Resume ExitFunction
	End Function
	
End Module
