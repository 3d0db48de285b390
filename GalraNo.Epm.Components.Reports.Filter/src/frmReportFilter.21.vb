' Builds a readable summary of the filters chosen on the report filter form and keeps it in the
' form-level string msReportFilters. MMBuildFiltersUsedString is called once for each filter
' field, with the field's control type and its index into macFilterFields. For that entry it reads
' the caption, the stored DefaultData and the IncludeFilter flag, then the matching form controls,
' and appends one "(Caption): values, " fragment. Once a caption is in the string, later calls for
' it add nothing. Indicator-style filters also move the shared miOptIndicatorCnt base forward, so
' they must be processed in the same order as their option groups on the form.
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Base
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields

Partial Friend Class frmReportFilter

    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Procedures"

#Region " MMBuildFiltersUsedString "

    ''' <summary>
    ''' This routine will build the report's filters used string from the values selected in the report
    ''' filters section.
    ''' </summary>
    ''' <param name="iFilterType">
    ''' The type of filter control.
    ''' </param>
    ''' <param name="iField">
    ''' The index to the filter field to update.
    ''' </param>
    ''' <remarks></remarks>
    Private Sub MMBuildFiltersUsedString(ByRef iFilterType As Short, Optional ByRef iField As Short = 0)

        ' Records whether tab 1 was visible on entry, so the method hides it again at the end only
        ' if the method itself showed it.
        Dim bTabEvnt As Boolean
        ' Start and end dates of a date range in mm/dd/yyyy form, or the placeholder __/__/____
        ' when no date applies.
        Dim sTempData As String
        Dim sTempData2 As String
        ' Loop variable for the multi-select combo branches, which are appointment status and
        ' provider.
        Dim lvItem As MITAREXComboEx.NGComboExItem

        ' Windows Forms reports Visible as False for any control whose container is hidden.
        ' Showing tab 1 while the method runs lets the pnl...Visible tests below read a panel's
        ' own setting when that panel sits on the tab, instead of reading the tab's hidden state.
        bTabEvnt = vseTab(1).Visible
        If bTabEvnt = False Then vseTab(1).Visible = True

        ' Each branch appends at most one entry for the field at index iField, and only when InStr
        ' finds that caption nowhere in msReportFilters. The test is a plain substring search, so
        ' a caption that already occurs inside text added earlier also suppresses the entry. A
        ' filter type with no matching Case adds nothing.
        Select Case iFilterType
            Case 1, 18 'Begin Date, End Date

                ' Both dates blank is recognised in either the masked form or the empty-quotes
                ' form, compared after trimming and upper-casing so spacing and case do not
                ' matter.
                If (UCase$(Trim$(macFilterFields(iField).DefaultData)) = "'__/__/____' AND '__/__/____'") Or (UCase$(Trim$(macFilterFields(iField).DefaultData)) = "'' AND ''") Then
                    'Not using Date so don't build string
                    sTempData = "__/__/____"
                    sTempData2 = "__/__/____"
                Else
                    'Data has been selected
                    sTempData = VB6.Format(VB6.Format(Strings.Right(Strings.Left(macFilterFields(iField).DefaultData, 9), 8), "####/##/##"), "mm/dd/yyyy")
                    ' An open end date leaves the text ending in the masked placeholder, which is
                    ' twelve characters long including its two quotes.
                    If Strings.Right(Trim$(macFilterFields(iField).DefaultData), 12) = "'__/__/____'" Then
                        sTempData2 = "__/__/____"
                    Else
                        ' This mirrors the start-date extraction: Right 9 takes the eight end
                        ' digits plus the closing quote, and Left 8 drops that quote.
                        sTempData2 = VB6.Format(VB6.Format(Strings.Left(Strings.Right(macFilterFields(iField).DefaultData, 9), 8), "####/##/##"), "mm/dd/yyyy")
                    End If
                End If

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    ' With only the start set the entry is "(Caption): start, ", and with both set
                    ' it is "(Caption): start To end, ". When the start is the placeholder nothing
                    ' is appended, whatever the end holds.
                    If sTempData2 = "__/__/____" And sTempData <> "__/__/____" Then
                        ' Every fragment ends with ", ", so msReportFilters carries a trailing
                        ' comma and space after its last entry.
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & sTempData & ", "
                    ElseIf sTempData <> "__/__/____" Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & sTempData & " To " & sTempData2 & ", "
                    End If

                End If

            ' In the source checkboxes, any state other than Unchecked counts as selected,
            ' including Indeterminate. The caption prefix is written before the boxes are
            ' examined, so with no box checked the entry is just "(Caption): " with no trailing
            ' comma. Most checkbox branches below follow the same pattern.
            Case 2

                If pnlSource.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If chkSource(mmEncounter).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Encounter, "
                        End If
                        If chkSource(mmInvoice).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Invoice, "
                        End If
                        If chkSource(mmAccount).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Account, "
                        End If
                        If chkSource(mmBudget).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Budget, "
                        End If

                    End If
                End If

            Case 3

                ' Status labels are tied to fixed positions 0 to 4 of chkStatus, so reordering
                ' that control array changes which label each box produces.
                If pnlStatus.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If chkStatus(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Bad Debt, "
                        End If
                        If chkStatus(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Billed, "
                        End If
                        If chkStatus(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "History, "
                        End If
                        If chkStatus(3).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Rebilled, "
                        End If
                        If chkStatus(4).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Unbilled, "
                        End If

                    End If
                End If

            ' The primary and secondary rate bill status branches write identical labels for
            ' positions 0 to 5 of their own checkbox arrays. Keeping the two summaries consistent
            ' means editing both lists together.
            Case 29

                If pnlPrimEncRateBillStatus.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        If chkPrimEncRateBillStatus(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "ER Appl, "
                        End If
                        If chkPrimEncRateBillStatus(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Exmpt, "
                        End If
                        If chkPrimEncRateBillStatus(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Mult No, "
                        End If
                        If chkPrimEncRateBillStatus(3).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Mult Yes, "
                        End If
                        If chkPrimEncRateBillStatus(4).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Non ER Pay, "
                        End If
                        If chkPrimEncRateBillStatus(5).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Undec, "
                        End If
                    End If
                End If

            Case 30

                If pnlSecEncRateBillStatus.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        If chkSecEncRateBillStatus(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "ER Appl, "
                        End If
                        If chkSecEncRateBillStatus(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Exmpt, "
                        End If
                        If chkSecEncRateBillStatus(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Mult No, "
                        End If
                        If chkSecEncRateBillStatus(3).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Mult Yes, "
                        End If
                        If chkSecEncRateBillStatus(4).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Non ER Pay, "
                        End If
                        If chkSecEncRateBillStatus(5).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Undec, "
                        End If
                    End If
                End If
            Case 31

                ' Only two payer-type boxes are read: position 0 is reported as Primary and
                ' position 1 as Secondary.
                If pnlPayerType.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        If chkPayerType(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Primary, "
                        End If
                        If chkPayerType(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Secondary, "
                        End If
                    End If
                End If

            ' The age range is always written from the texts of the two spin controls, with no
            ' panel or IncludeFilter test. For example, spins showing 18 and 65 give "(Caption):
            ' 18 To 65, ".
            Case 4 'Age Begin, Age End

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & spnAge(0).CtlText & " To " & spnAge(1).CtlText & ", "
                End If

            Case 14 'Name Begin, Name End

                ' Nothing is written for the name range while pnlNameRange is hidden.
                If Me.pnlNameRange.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        ' A blank begin name is shown as "A". If both names are blank, the
                        ' text becomes "(Caption): A, ". A begin name with no end name
                        ' becomes "(Caption): Smith, ".
                        If txtNameRange(0).Text <> vbNullString Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & txtNameRange(0).Text
                        Else
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): A"
                        End If

                        If txtNameRange(1).Text <> vbNullString Then
                            msReportFilters = msReportFilters & " To " & txtNameRange(1).Text & ", "
                        Else
                            msReportFilters = msReportFilters & ", "
                        End If

                    End If

                End If

            ' The unposted choice is treated as two-way. When option 0 is not checked, option 1's
            ' text is written even if option 1 is not checked either.
            Case 5

                If pnlUnposted.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        'Epm Batches
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        'Reports Filter used
                        If optUnposted(0).Checked = True Then
                            msReportFilters = msReportFilters & optUnposted(0).Text & ", "
                        Else
                            msReportFilters = msReportFilters & optUnposted(1).Text & ", "
                        End If

                    End If

                End If

            ' The first checked of options 0 and 1 wins. Otherwise option 2's text is written
            ' without testing whether it is checked.
            Case 6, 39

                If pnlUnapplied.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        'Epm Unapplied
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If optUnapplied(0).Checked Then
                            msReportFilters = msReportFilters & optUnapplied(0).Text & ", "
                        ElseIf optUnapplied(1).Checked Then
                            msReportFilters = msReportFilters & optUnapplied(1).Text & ", "
                        Else
                            msReportFilters = msReportFilters & optUnapplied(2).Text & ", "
                        End If

                    End If

                End If

            ' Unlike the unapplied branch there is no fallback here. If none of the three options
            ' is checked, the entry stays as "(Caption): ".
            Case 45, 46 'contract filter

                If pnlExcIncludeAll.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        'Exclude/Include/All
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        'Reports used
                        If optExcIncAll1.Checked Then
                            msReportFilters = msReportFilters & optExcIncAll1.Text & ", "
                        ElseIf optExcIncAll2.Checked Then
                            msReportFilters = msReportFilters & optExcIncAll2.Text & ", "
                        ElseIf optExcIncAll3.Checked Then
                            msReportFilters = msReportFilters & optExcIncAll3.Text & ", "
                        End If

                    End If

                End If

            ' A single date stored as 'YYYYMMDD' is decoded with the same Left 9 / Right 8 steps
            ' and two-stage Format as the range start, giving "(Caption): MM/DD/YYYY, ". Only the
            ' exact, untrimmed masked value counts as no date, whereas the range branch also
            ' accepts '' AND '' and ignores case and spacing.
            Case 9 'As Of/Pay Thru Date

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    'See if a date selected
                    If macFilterFields(iField).DefaultData = "'__/__/____'" Then
                        'Not using Date so don't build string

                    Else
                        'Data has been selected

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & _
                            VB6.Format(VB6.Format(Strings.Right(Strings.Left(macFilterFields(iField).DefaultData, 9), 8), "####/##/##"), "mm/dd/yyyy") & ", "
                    End If
                End If

            Case 10 'include balance zero
                'not displayed so do not show
            Case 22 'Include Inactive Payers
                ' This entry is written without parentheses, as "Caption: X, ", and only when the
                ' field's IncludeFilter flag is set.
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    If macFilterFields(iField).IncludeFilter Then
                        msReportFilters = msReportFilters & macFilterFields(iField).CaptionInfo & ": X, "
                    End If

                End If

            ' The value is the visible text of cboAgingDates, and the entry exists only when
            ' IncludeFilter is set. Type 28 below does the same with the invoice aging combo.
            Case 11 'Aging As Of Date
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    If macFilterFields(iField).IncludeFilter Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & Me.cboAgingDates.CtlText & ", "
                    End If

                End If

            Case 28 'Aging As Of Date
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    If macFilterFields(iField).IncludeFilter Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & Me.cboAgingDatesInvoice.CtlText & ", "
                    End If

                End If

            ' optIndicator holds consecutive groups of three options, one group for each
            ' indicator-style filter, and miOptIndicatorCnt is the base index of the next group.
            ' The first such filter reads options 0 to 2 and moves the base to 3; the next reads 3
            ' to 5. The text of the first checked option is written. If none is checked no entry
            ' is added, but the base still advances.
            Case 12, 16, 44 'Workqueue, Indicator, Owner

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    If optIndicator((miOptIndicatorCnt + 0)).Checked Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optIndicator((miOptIndicatorCnt + 0)).Text & ", "
                    ElseIf optIndicator((miOptIndicatorCnt + 1)).Checked Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optIndicator((miOptIndicatorCnt + 1)).Text & ", "
                    ElseIf optIndicator((miOptIndicatorCnt + 2)).Checked Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optIndicator((miOptIndicatorCnt + 2)).Text & ", "
                    End If

                    ' The base advances inside the caption test, so a repeated call for the same
                    ' field does not use up another group. The counter only ever increases here,
                    ' so it must point at the first group before the first indicator filter of a
                    ' summary is built.
                    miOptIndicatorCnt = miOptIndicatorCnt + 3

                End If

            ' All of these filter types list the selected items of the same cboApptStatus combo.
            ' IncludeFilter is tested for each item, so when it is off the entry is just
            ' "(Caption): " with no items after it.
            Case 13, 19, 34, 37, 41, 47, 51 'Appt Status CheckList ComboEx

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                    For Each lvItem In cboApptStatus.SelectedItems

                        If macFilterFields(iField).IncludeFilter Then
                            msReportFilters = msReportFilters & lvItem.Text & ", "
                        End If

                    Next lvItem

                    lvItem = Nothing

                End If

            Case 49

                ' The security item boxes are read through the individual _chkSecurityItem_ fields
                ' rather than through an indexed control array.
                If pnlSecurityItem.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If Me._chkSecurityItem_0.CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "System, "
                        End If
                        If Me._chkSecurityItem_1.CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Document, "
                        End If
                        If Me._chkSecurityItem_2.CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Template, "
                        End If

                    End If
                End If

            Case 17

                If pnlEventSourceType.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        ' Event source labels follow positions 0 to 4 of chkEventSource, so the
                        ' array order decides the wording.
                        If chkEventSource(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Account, "
                        End If
                        If chkEventSource(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Chart, "
                        End If
                        If chkEventSource(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Encounter, "
                        End If
                        If chkEventSource(3).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Person, "
                        End If
                        If chkEventSource(4).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "System, "
                        End If

                    End If
                End If

            Case 20

                ' Types 20 and 50 both depend on pnlEligRefType and write the same first three
                ' labels. Type 50 also reads a fourth box, position 3, and reports it as Claim
                ' Status.
                If pnlEligRefType.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If chkERType(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Eligibility, "
                        End If
                        If chkERType(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "New Referral, "
                        End If
                        If chkERType(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Referral History, "
                        End If
                    End If
                End If
            Case 50

                If pnlEligRefType.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        If chkERType(0).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Eligibility, "
                        End If
                        If chkERType(1).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "New Referral, "
                        End If
                        If chkERType(2).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Referral History, "
                        End If
                        If chkERType(3).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Claim Status, "
                        End If

                    End If

                End If

            Case 26 'Prevent Statement

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    ' The text of the first checked of three statement options is written. With
                    ' none checked not even the caption is added, unlike the checkbox branches.
                    If optStmt(0).Checked = True Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optStmt(0).Text & ", "
                    ElseIf optStmt(1).Checked = True Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optStmt(1).Text & ", "
                    ElseIf optStmt(2).Checked = True Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & optStmt(2).Text & ", "
                    End If

                End If

            Case 23 'Request Status

                If pnlRqStatus.Visible = True Then

                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                        ' The request status boxes are addressed through the named indices
                        ' mmPending and mmArchived rather than literal positions.
                        If chkRqStatus(mmPending).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Pending, "
                        End If
                        If chkRqStatus(mmArchived).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Archived, "
                        End If
                    End If
                End If


            Case 24 'primary/secondary/tertiary filter

                If pnlCOB.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        ' Coordination of benefits boxes are addressed through named indices and
                        ' treat Indeterminate as selected.
                        If chkCOB(mmPrimary).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Primary, "
                        End If
                        If chkCOB(mmSecondary).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Secondary, "
                        End If
                        If chkCOB(mmTertiary).CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Tertiary, "
                        End If
                    End If
                End If

            Case 25 'Paper/electronic/both filter

                If pnlMediaType.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        ' Unlike most checkbox branches, media type requires CheckState.Checked,
                        ' so an Indeterminate box is left out of the summary.
                        If chkMediaType(mmPaper).CheckState = CheckState.Checked Then
                            msReportFilters = msReportFilters & "Paper, "
                        End If
                        If chkMediaType(mmElectronic).CheckState = CheckState.Checked Then
                            msReportFilters = msReportFilters & "Electronic, "
                        End If
                    End If
                End If

            Case 27 'Primary Coverage

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    ' The caption is written whether or not IncludeFilter is set. The flag only
                    ' controls whether Yes and No follow, so with it off the entry is "(Caption):
                    ' ".
                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "

                    If macFilterFields(iField).IncludeFilter Then
                        If chkPrimaryYes.CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "Yes, "
                        End If
                        If chkPrimaryNo.CheckState <> CheckState.Unchecked Then
                            msReportFilters = msReportFilters & "No, "
                        End If
                    End If
                End If

            Case 32 'Claim Status Category Code

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    If cboClaimStatusCatDesc.CtlText <> "<none>" And cboClaimStatusCatDesc.CtlText <> vbNullString Then

                        If macFilterFields(iField).IncludeFilter Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & cboClaimStatusCatDesc.CtlText & ", "
                        End If

                    End If

                End If

            Case 33 'Claim Status Code Descriptions

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    If macFilterFields(iField).IncludeFilter Then

                        If cboClaimStatusCodeDesc.CtlText <> "<none>" And cboClaimStatusCodeDesc.CtlText <> vbNullString Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & cboClaimStatusCodeDesc.CtlText & ", "
                        End If

                    End If

                End If

            Case 52 'Claim Status Code

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    If macFilterFields(iField).IncludeFilter Then

                        If cboClaimStatusCode.CtlText <> "<none>" And cboClaimStatusCode.CtlText <> vbNullString Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & cboClaimStatusCode.CtlText & ", "
                        End If

                    End If

                End If

            Case 53 'Claim Status Category Code

                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then

                    If macFilterFields(iField).IncludeFilter Then

                        If cboClaimStatusCategoryCode.CtlText <> "<none>" And cboClaimStatusCategoryCode.CtlText <> vbNullString Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & cboClaimStatusCategoryCode.CtlText & ", "
                        End If

                    End If

                End If

            Case 35 'PROVIDER FILTER
                ' Provider entries list every selected item of cboProvPrefName, with IncludeFilter
                ' tested per item as in the appointment status branch.
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                    For Each lvItem In cboProvPrefName.SelectedItems
                        If macFilterFields(iField).IncludeFilter Then
                            msReportFilters = msReportFilters & lvItem.Text & ", "
                        End If
                    Next lvItem
                    lvItem = Nothing
                End If

            Case 36 'Encounter Days
                ' The day count is trimmed and followed by " Days"; for example, 30 gives
                ' "(Caption): 30 Days, ". The text is not checked for being numeric or empty.
                If pnlEncounterDays.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & Trim(txtEncounterDays.Text) & " Days, "
                    End If
                End If

            Case 38
                ' The raw texts of both txtNumber boxes are used, so blank bounds produce
                ' "(Caption):  To , ".
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & Me.txtNumber(0).Text & " To " & Me.txtNumber(1).Text & ", "
                End If

            Case 40
                ' The time range is always written from the visible texts of the from and to
                ' combos, with no visibility or IncludeFilter test.
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & Me.cboFromTime.CtlText & " To " & Me.cboToTime.CtlText & ", "
                End If

            Case 42 'PAYER CONTRACT FILTER 
                If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                    If cboContract.CtlText <> "<none>" And cboContract.CtlText <> vbNullString Then
                        If macFilterFields(iField).IncludeFilter Then
                            msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): " & cboContract.CtlText & ", "
                        End If
                    End If
                End If

            Case 43
                If pnlPatientInsurance.Visible Then
                    If InStr(1, msReportFilters, macFilterFields(iField).CaptionInfo) = 0 Then
                        msReportFilters = msReportFilters & "(" & macFilterFields(iField).CaptionInfo & "): "
                        ' Only a fully checked box gives Yes. Unchecked and Indeterminate both
                        ' give No.
                        If chkPatientInsurance.CheckState = CheckState.Checked Then
                            msReportFilters = msReportFilters & "Yes, "
                        Else
                            msReportFilters = msReportFilters & "No, "
                        End If
                    End If
                End If

        End Select

        ' This puts tab 1 back to the visibility it had on entry, hiding it only when the method
        ' itself made it visible.
        If bTabEvnt = False Then vseTab(1).Visible = False

    End Sub

#End Region 'MMBuildFiltersUsedString

#End Region 'Procedures

End Class
