' Copies the value a user chose for one report filter field from the form's controls into that
' field's DefaultData in macFilterFields, then records it through MMBuildFiltersUsedString with a
' type code. The field's DataType picks which control and helper supply the value. Most branches
' first scan the first miFields labels in lblFilterField for one whose text equals the field's
' CaptionInfo. A match stores the value and returns at once, while no match falls through to store
' the same value from the same source. The result is True except when a date helper returns "0",
' which lets callers stop on an invalid date.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.FilterFields


Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm
	
	''' <summary>
	''' iField indexes macFilterFields and is passed on to the helpers that need the field position.
	''' Values are read straight from form controls, so those controls must already hold the user's
	''' choices before this is called.
	''' </summary>
	Private Function MMUpdateFilterFieldData(ByRef iField As Short) As Boolean 'Field index from cboFilterFields
		
		Dim lListIndex As Integer
		Dim CheckCount As Short
		Dim asdk As UI.MITAREXComboEx.NGComboExItem
		' sReturn collects the comma-joined codes of the multi-select branches and the single date
		' in the type 9 fallback. lListIndex and asdk are the loop variables for those list scans.
		Dim sReturn As String
		
		' Set up front so that every return except the "0" date checks reports success. That
		' includes the early exits, where the type is skipped or has no Case below.
		MMUpdateFilterFieldData = True
		
        ' With empty SQLInfo, only the data types named here go on; any other type exits with
        ' DefaultData untouched and True. Fields whose SQLInfo is set reach the Select whatever
        ' their type. For example, a type 1 date range or a type 12 indicator with empty SQLInfo
        ' is never updated, because 1, 12 and several other handled types are absent from this
        ' list.
        If (macFilterFields(iField).SQLInfo = vbNullString) Then
            If macFilterFields(iField).DataType <> 2 And macFilterFields(iField).DataType <> 5 And macFilterFields(iField).DataType <> 6 And macFilterFields(iField).DataType <> 39 And macFilterFields(iField).DataType <> 10 And macFilterFields(iField).DataType <> 11 And macFilterFields(iField).DataType <> 13 And macFilterFields(iField).DataType <> 19 And macFilterFields(iField).DataType <> 47 And macFilterFields(iField).DataType <> 51 And macFilterFields(iField).DataType <> 50 And macFilterFields(iField).DataType <> 20 And macFilterFields(iField).DataType <> 17 And macFilterFields(iField).DataType <> 22 And macFilterFields(iField).DataType <> 23 And macFilterFields(iField).DataType <> 24 And macFilterFields(iField).DataType <> 25 And macFilterFields(iField).DataType <> 27 And macFilterFields(iField).DataType <> 28 And macFilterFields(iField).DataType <> 32 And macFilterFields(iField).DataType <> 33 And macFilterFields(iField).DataType <> 35 And macFilterFields(iField).DataType <> 36 And macFilterFields(iField).DataType <> 34 And macFilterFields(iField).DataType <> 38 And macFilterFields(iField).DataType <> 40 And macFilterFields(iField).DataType <> 37 And macFilterFields(iField).DataType <> 42 And macFilterFields(iField).DataType <> 43 And macFilterFields(iField).DataType <> 45 And macFilterFields(iField).DataType <> 46 And macFilterFields(iField).DataType <> 53 And macFilterFields(iField).DataType <> 52 And macFilterFields(iField).DataType <> 41 Then Exit Function
        End If
		
		' Types with no Case here, such as 7, 8, 15, 21 or 48, fall through and return True with
		' DefaultData unchanged.
		Select Case macFilterFields(iField).DataType
			' Date range: types 1 and 18 share this branch, and both report to
			' MMBuildFiltersUsedString as type 1.
			Case 1, 18
				Dim sDate As String
				' The caption match is plain string equality on label text. If miFields is 0 the
				' loop does nothing and control goes to the fallback below.
				For CheckCount = 0 To miFields - 1
					If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
						' The matched label's position CheckCount selects which date controls are
						' read, so those controls share the labels' indexing.
						sDate = MMGetFilterDateData(CheckCount, iField)
						'If the user forgot to enter a date, alert them and return
						If sDate = "0" Then
                            ' Only this matched path warns the user; the fallback below returns
                            ' False without any message.
                            mcMisc.ShowMessageBox("An invalid date was entered.  Please enter a valid date and try again.", MsgBoxStyle.Information, "")
                            MMUpdateFilterFieldData = False
							Exit Function
						Else
							' The date is stored only after it passes the "0" check, so a failed
							' entry leaves the previous DefaultData in place.
							macFilterFields(iField).DefaultData = sDate
							MMBuildFiltersUsedString(1, iField)
						End If
						
						'Used by DMI
                        CheckRunFromReportServer(sDate)
						Exit Function
					End If
				Next CheckCount
				' With no matching label, iField - 1 is used as the control index instead; for
				' iField 4 the controls at index 3 are read. A "0" here returns False silently,
				' and CheckRunFromReportServer is not reached.
				sDate = MMGetFilterDateData(iField - 1, iField)
				' check for the validity of the date, otherwise, warn user and exit
				If sDate = "0" Then
					MMUpdateFilterFieldData = False
					Exit Function
				End If
				macFilterFields(iField).DefaultData = sDate
				MMBuildFiltersUsedString(1, iField)
				'Used by DMI
                CheckRunFromReportServer(sDate)
			' From here on, most branches run the same store-and-record twice, once inside the
			' loop and once after it. The caption match only decides whether the function returns
			' early, not what value is stored.
			Case 2
				For CheckCount = 0 To miFields - 1
					If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
						macFilterFields(iField).DefaultData = MMGetTransSourceFilterData
						MMBuildFiltersUsedString(2, iField)
						Exit Function
					End If
				Next CheckCount
				macFilterFields(iField).DefaultData = MMGetTransSourceFilterData
				MMBuildFiltersUsedString(2, iField)
				
			' Types 3, 4, 14, 29, 30 and 31 are all missing from the empty-SQLInfo list above, so
			' these branches run only for fields that carry SQLInfo.
			Case 3
				For CheckCount = 0 To miFields - 1
					If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
						
						macFilterFields(iField).DefaultData = MMGetTransStatusFilterData
                        
						MMBuildFiltersUsedString(3, iField)
						Exit Function
					End If
				Next CheckCount
				macFilterFields(iField).DefaultData = MMGetTransStatusFilterData
				MMBuildFiltersUsedString(3, iField)
				
            ' Types 29, 30 and 31 repeat the same pattern, and each passes its own number as the
            ' type code to MMBuildFiltersUsedString.
            Case 29
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetPrimEncRateBillStatusFilterData()
                        MMBuildFiltersUsedString(29, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetPrimEncRateBillStatusFilterData()
                MMBuildFiltersUsedString(29, iField)

            Case 30
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetSecEncRateBillStatusFilterData()
                        MMBuildFiltersUsedString(30, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetSecEncRateBillStatusFilterData()
                MMBuildFiltersUsedString(30, iField)

            Case 31
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetPayerTypeFilterData()
                        MMBuildFiltersUsedString(31, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetPayerTypeFilterData()
                MMBuildFiltersUsedString(31, iField)

            Case 4
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetChargeAgeFilterData
                        
                        MMBuildFiltersUsedString(4, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetChargeAgeFilterData
                
                MMBuildFiltersUsedString(4, iField)
				
            Case 14 'ProcessNameRange
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetNameRangeFilterData
                        MMBuildFiltersUsedString(14, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetNameRangeFilterData
                MMBuildFiltersUsedString(14, iField)
				
            ' Stores "Y" when the first optUnposted button is checked and "N" for any other state,
            ' so with the second button chosen the value is "N". IIf evaluates both arms, which
            ' has no effect here because both arms are literals.
            Case 5 'charge screen
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        ' combos on charge screen
                        macFilterFields(iField).DefaultData = IIf(optUnposted(0).Checked = True, "Y", "N")
                        MMBuildFiltersUsedString(5, iField)
                        Exit Function
                    End If
                Next CheckCount

                macFilterFields(iField).DefaultData = IIf(optUnposted(0).Checked = True, "Y", "N")
                MMBuildFiltersUsedString(5, iField)

            ' Types 45 and 46 pass the field's own DataType to MMBuildFiltersUsedString rather
            ' than a literal, which yields the same 45 or 46 that the Case matched.
            Case 45 'working items screen
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        macFilterFields(iField).DefaultData = MMGetInProgressFilterData()
                        MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)
                        Exit Function
                    End If
                Next CheckCount

                macFilterFields(iField).DefaultData = MMGetInProgressFilterData()
                MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)

            Case 46 'working items screen
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        macFilterFields(iField).DefaultData = MMGetInProgressStatus()
                        MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetInProgressStatus()
                MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)
            ' Three-way choice from optUnapplied: button 0 maps to "N", button 1 maps to "Y", and
            ' neither checked maps to "O". For example, with button 1 selected the stored value is
            ' "Y". Both 6 and 39 report their own DataType.
            Case 6, 39
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        If optUnapplied.Item(0).Checked = True Then
                            macFilterFields(iField).DefaultData = "N"
                        ElseIf optUnapplied.Item(1).Checked = True Then
                            macFilterFields(iField).DefaultData = "Y"
                        Else
                            macFilterFields(iField).DefaultData = "O"
                        End If
                        MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)
                        Exit Function
                    End If
                Next CheckCount
                If optUnapplied.Item(0).Checked = True Then
                    macFilterFields(iField).DefaultData = "N"
                ElseIf optUnapplied.Item(1).Checked = True Then
                    macFilterFields(iField).DefaultData = "Y"
                Else
                    macFilterFields(iField).DefaultData = "O"
                End If
                MMBuildFiltersUsedString(macFilterFields(iField).DataType, iField)
            Case 40
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        ' Joins column 1 of the current item in cboFromTime and in cboToTime, each
                        ' read at its own ListIndex, with " AND " between them, giving text shaped
                        ' like "from AND to".
                        macFilterFields(iField).DefaultData = mcMisc.MMGetCurrentComboValue(Me.cboFromTime, 1, Me.cboFromTime.ListIndex) & " AND " & mcMisc.MMGetCurrentComboValue(Me.cboToTime, 1, Me.cboToTime.ListIndex)
                        
                        MMBuildFiltersUsedString(40, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = mcMisc.MMGetCurrentComboValue(Me.cboFromTime, 1, Me.cboFromTime.ListIndex) & " AND " & mcMisc.MMGetCurrentComboValue(Me.cboToTime, 1, Me.cboToTime.ListIndex)
                MMBuildFiltersUsedString(40, iField)
            ' Single date: same flow as the date range branch but through
            ' MMGetFilterSingleDateData. The matched path returns right after storing the value
            ' and does not call CheckRunFromReportServer.
            Case 9
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        Dim sDate As String
                        
                        sDate = MMGetFilterSingleDateData(CheckCount, iField)
                        ' If the user forgot to enter a date, alert them and return
                        If sDate = "0" Then
                            mcMisc.ShowMessageBox("An invalid date was entered.  Please enter a valid date and try again.", MsgBoxStyle.Information, "")
                            MMUpdateFilterFieldData = False
                            Exit Function
                        Else
                            macFilterFields(iField).DefaultData = sDate
                            MMBuildFiltersUsedString(9, iField)
                            Exit Function
                        End If
                    End If
                Next CheckCount
                ' As in the date-range case, a "0" result here returns False without showing a message.
                sReturn = MMGetFilterSingleDateData(iField - 1, iField)  'Case of special field - like in the Accession report - Year and Month of TRG_DOS or entrydate
                If sReturn = "0" Then
                    MMUpdateFilterFieldData = False
                    Exit Function
                End If
                macFilterFields(iField).DefaultData = sReturn
                MMBuildFiltersUsedString(9, iField)
            Case 10 'Bad Debt Amount
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        ' CStr turns MMGetBadDebtFilterData's result into text before it is
                        ' stored, in both the matched path and the fallback.
                        macFilterFields(iField).DefaultData = CStr(MMGetBadDebtFilterData)
                        MMBuildFiltersUsedString(10, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(MMGetBadDebtFilterData)
                MMBuildFiltersUsedString(10, iField)
            ' Type 22 has no fallback, so if no label matches, DefaultData is left as it was. A
            ' caption without "Task" (a binary, case-sensitive InStr) stores the quoted SQL
            ' literal 'Y' or 'N' taken from chkIndicator.
            Case 22
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        If (InStr(1, macFilterFields(iField).CaptionInfo, "Task", 0) = 0) Then
                            If chkIndicator.CheckState = System.Windows.Forms.CheckState.Checked Then
                                macFilterFields(iField).DefaultData = "'Y'"
                            Else
                                macFilterFields(iField).DefaultData = "'N'"
                            End If
                        Else
                            ' For a Task caption, a checked box clears DefaultData, while an
                            ' unchecked box stores a fragment that compares against today's
                            ' database date in YYYYMMDD form or accepts a blank or null
                            ' expiration_date. The fragment ends with a ")" it does not open, so
                            ' the text it is joined to must supply the opening parenthesis. Only
                            ' the checked path here calls MMBuildFiltersUsedString.
                            If chkIndicator.CheckState = System.Windows.Forms.CheckState.Checked Then
                                macFilterFields(iField).DefaultData = vbNullString
                                MMBuildFiltersUsedString(22, iField)
                            Else
                                macFilterFields(iField).DefaultData = " > '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' or " & mcODBC.GetDBIsBlankOrNull("expiration_date") & ")"
                            End If
                        End If
                        ' Exit For leaves the Select, and the function returns True.
                        Exit For
                    End If

                Next CheckCount
            ' Types 11 and 28 each read column 1 of the current item of their own aging combo.
            ' CStr keeps DefaultData a string whatever the combo helper returns.
            Case 11
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboAgingDates, 1, cboAgingDates.ListIndex))
                        MMBuildFiltersUsedString(11, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboAgingDates, 1, cboAgingDates.ListIndex))
                MMBuildFiltersUsedString(11, iField)
            Case 28
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboAgingDatesInvoice, 1, cboAgingDatesInvoice.ListIndex))
                        MMBuildFiltersUsedString(28, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboAgingDatesInvoice, 1, cboAgingDatesInvoice.ListIndex))
                MMBuildFiltersUsedString(28, iField)
            ' Indicator fields. iIndicatorSelected counts labels whose text is one of the
            ' indicator captions. The count is checked before the caption match, so the matched
            ' label counts too. For labels showing mmConfirmed, a non-indicator caption and
            ' mmDeleted, with a field captioned mmDeleted, the count is 1 at index 0, still 1 at
            ' index 1 and 2 at index 2. MMGetIndicatorFilterData then receives 2 as the
            ' indicator's position.
            Case 12, 16, 44
                Dim iIndicatorSelected As Short
                iIndicatorSelected = 0
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = mmConfirmed Or lblFilterField(CheckCount).Text = mmDeleted Or lblFilterField(CheckCount).Text = mmRescheduled Or lblFilterField(CheckCount).Text = mmRetained Or lblFilterField(CheckCount).Text = mmVoidCharges Or lblFilterField(CheckCount).Text = mmRecallActivePlan Or lblFilterField(CheckCount).Text = mmOutsourceCharges Or lblFilterField(CheckCount).Text = mmWaitlistInterimAppt Or lblFilterField(CheckCount).Text = mmWaitlistFinalAppt Or lblFilterField(CheckCount).Text = mmExpiredPatients Or lblFilterField(CheckCount).Text = mmLinkedAppt Or lblFilterField(CheckCount).Text = mmCaseMgmt Or lblFilterField(CheckCount).Text = mmQualEnc Or lblFilterField(CheckCount).Text = mmBookedInNextMD Then
                        iIndicatorSelected = iIndicatorSelected + 1
                    End If
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(MMGetIndicatorFilterData(iIndicatorSelected, iField, macFilterFields(iField).SQLInfo, macFilterFields(iField).CaptionInfo))
                        MMBuildFiltersUsedString(12, iField)
                        Exit Function
                    End If
                Next CheckCount
                ' Without a match, iField - 1 replaces the counted position. All three types, 12,
                ' 16 and 44, report as type 12.
                macFilterFields(iField).DefaultData = CStr(MMGetIndicatorFilterData(iField - 1, iField, macFilterFields(iField).SQLInfo, macFilterFields(iField).CaptionInfo))
                MMBuildFiltersUsedString(12, iField)
            ' Multi-select status list: each selected item other than "All" has its TagVariant
            ' parsed with StringParse on tab, and the results are joined with commas. If two
            ' selected items yield A and C, sReturn becomes "A,C," and the trailing comma is cut
            ' to give "A,C". With nothing selected, sReturn stays empty and DefaultData keeps its
            ' previous value.
            Case 13, 19, 34, 37, 41
                sReturn = vbNullString
                If Not cboApptStatus.CtlText = vbNullString Then
                    For CheckCount = 0 To miFields - 1
                        If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                            For lListIndex = 0 To cboApptStatus.ListItems.Count - 1
                                If cboApptStatus.ListItems.Item(lListIndex).Text <> "All" Then
                                    If cboApptStatus.ListItems.Item(lListIndex).Selected = True Then
                                        sReturn = sReturn & mcMisc.StringParse(CStr(cboApptStatus.ListItems.Item(lListIndex).TagVariant), vbTab, 1, 1) & ","
                                        ' MMBuildFiltersUsedString runs once per selected item,
                                        ' always with type 13, even for types 19, 34, 37 and 41.
                                        MMBuildFiltersUsedString(13, iField)
                                    End If
                                End If
                            Next lListIndex
                            If Len(sReturn) > 0 Then
                                macFilterFields(iField).DefaultData = Strings.Left(sReturn, Len(sReturn) - 1)
                            End If
                            Exit Function
                        End If
                    Next CheckCount
                End If
                ' Empty combo text, or no label matching the caption, stores the literal "none"
                ' instead of a code list.
                macFilterFields(iField).DefaultData = "none"
			
            ' Type 49 is absent from the empty-SQLInfo list, so only fields with SQLInfo reach
            ' this branch.
            Case 49
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(MMSecurityItemFilterData())
                        MMBuildFiltersUsedString(49, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(MMSecurityItemFilterData())
                MMBuildFiltersUsedString(49, iField)
                
            ' Types 17, 20, 23, 24, 25 and 27 follow the matched-then-fallback pattern, each
            ' storing its helper's result and reporting its own number.
            Case 17 'Significant Event
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then

                        macFilterFields(iField).DefaultData = CStr(MMEventSourceFilterData)
                        MMBuildFiltersUsedString(17, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(MMEventSourceFilterData)
                MMBuildFiltersUsedString(17, iField)

            Case 20 'Eligibility
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetEligRefTypeFilterData

                        MMBuildFiltersUsedString(20, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetEligRefTypeFilterData
                MMBuildFiltersUsedString(20, iField)
            ' Type 50 uses the same MMGetEligRefTypeFilterData helper as type 20 and differs only
            ' in the type code it reports.
            Case 50 'Referred from/Referred to
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetEligRefTypeFilterData

                        MMBuildFiltersUsedString(50, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetEligRefTypeFilterData
                MMBuildFiltersUsedString(50, iField)
            ' Type 26 is absent from the empty-SQLInfo list, so it runs only for fields whose
            ' SQLInfo is set.
            Case 26 'referral - statement processing
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetStatementFilterData
                        MMBuildFiltersUsedString(26, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetStatementFilterData
                MMBuildFiltersUsedString(26, iField)
            Case 23 'Auth Requests screen
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetRequestStatusFilterData
                        MMBuildFiltersUsedString(23, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetRequestStatusFilterData
                MMBuildFiltersUsedString(23, iField)
            Case 24 'COB 
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetCOBFilterData
                        MMBuildFiltersUsedString(24, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetCOBFilterData
                MMBuildFiltersUsedString(24, iField)
            Case 25 'Media Type
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        macFilterFields(iField).DefaultData = CStr(MMGetMediaTypeFilterData)
                        MMBuildFiltersUsedString(25, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(MMGetMediaTypeFilterData)
                MMBuildFiltersUsedString(25, iField)
            Case 27 'Primary Insurance
                For CheckCount = 0 To miFields - 1
                    If (lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo) Then
                        macFilterFields(iField).DefaultData = CStr(MMGetPrimaryEmpFilterData)
                        MMBuildFiltersUsedString(27, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(MMGetPrimaryEmpFilterData)
                MMBuildFiltersUsedString(27, iField)
            ' Types 32, 33, 52 and 53 have no fallback after the loop, so without a matching label
            ' DefaultData stays unchanged. Each reads column 1 of the current item of its own
            ' claim status combo.
            Case 32
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboClaimStatusCatDesc, 1, cboClaimStatusCatDesc.ListIndex))
                        MMBuildFiltersUsedString(32, iField)
                        Exit For
                    End If
                Next CheckCount
            Case 33
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboClaimStatusCodeDesc, 1, cboClaimStatusCodeDesc.ListIndex))
                        MMBuildFiltersUsedString(33, iField)
                        Exit For
                    End If
                Next CheckCount
            Case 52
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboClaimStatusCode, 1, cboClaimStatusCode.ListIndex))
                        MMBuildFiltersUsedString(52, iField)
                        Exit For
                    End If
                Next CheckCount
            Case 53
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboClaimStatusCategoryCode, 1, cboClaimStatusCategoryCode.ListIndex))
                        ' Type 53 reports to MMBuildFiltersUsedString as type 52, the same code as
                        ' the branch above.
                        MMBuildFiltersUsedString(52, iField)
                        Exit For
                    End If
                Next CheckCount
			' Provider list: same comma-joined code list and "none" rule as the status branch, but
			' it iterates the combo's SelectedItems directly, so no "All" item is skipped.
			' MMBuildFiltersUsedString runs once per selected item with type 35.
			Case 35
				sReturn = vbNullString
                If Not cboProvPrefName.CtlText = vbNullString Then
                    For CheckCount = 0 To miFields - 1
                        If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                            For Each asdk In cboProvPrefName.SelectedItems
                                sReturn = sReturn & mcMisc.StringParse(CStr(asdk.TagVariant), vbTab, 1, 1) & ","
                                MMBuildFiltersUsedString(35, iField)
                            Next
                            asdk = Nothing
                            If Len(sReturn) > 0 Then
                                macFilterFields(iField).DefaultData = Strings.Left(sReturn, Len(sReturn) - 1)
                            End If
                            Exit Function
                        End If
                    Next CheckCount
                End If
				macFilterFields(iField).DefaultData = "none"
            ' Stores the trimmed text of txtEncounterDays with no numeric check here; an empty box
            ' stores an empty string.
            Case 36
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = Trim(txtEncounterDays.Text)
                        MMBuildFiltersUsedString(36, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = Trim(txtEncounterDays.Text)
                MMBuildFiltersUsedString(36, iField)

            ' MMGetNumberFilterData receives iField itself, unlike the date branches, which pass a
            ' label or control index.
            Case 38 'number
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = MMGetNumberFilterData(iField)
                        MMBuildFiltersUsedString(38, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = MMGetNumberFilterData(iField)
                MMBuildFiltersUsedString(38, iField)
            ' Types 42, 47 and 51 all read column 1 of the current cboContract item, and all
            ' report as type 42.
            Case 42, 47, 51
                'Contract
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboContract, 1, cboContract.ListIndex))
                        MMBuildFiltersUsedString(42, iField)
                        Exit Function
                    End If
                Next CheckCount
                macFilterFields(iField).DefaultData = CStr(mcMisc.MMGetCurrentComboValue(cboContract, 1, cboContract.ListIndex))
                MMBuildFiltersUsedString(42, iField)
            ' Stores "Y" when chkPatientInsurance is checked and "N" for any other state,
            ' including indeterminate.
            Case 43
                'patient Insurance
                For CheckCount = 0 To miFields - 1
                    If lblFilterField(CheckCount).Text = macFilterFields(iField).CaptionInfo Then
                        If chkPatientInsurance.CheckState = System.Windows.Forms.CheckState.Checked Then
                            macFilterFields(iField).DefaultData = "Y"
                        Else
                            macFilterFields(iField).DefaultData = "N"
                        End If
                        MMBuildFiltersUsedString(43, iField)
                        Exit Function
                    End If
                Next CheckCount
                If chkPatientInsurance.CheckState = System.Windows.Forms.CheckState.Checked Then
                    macFilterFields(iField).DefaultData = "Y"
                Else
                    macFilterFields(iField).DefaultData = "N"
                End If
                MMBuildFiltersUsedString(43, iField)
		End Select
		
	End Function
End Class
