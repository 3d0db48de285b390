' Lays out the standard filter tab of the report filter form from the report's filter-field
' definitions in macFilterFields, and seeds each control from that field's DefaultData string.
' When the standard filter is off, the tab page is hidden and nothing else runs. Otherwise the
' filter combos are loaded and hidden, and two counting passes over the definitions decide how
' date fields are shown. A main pass then stacks one label row per field and moves the matching
' panel, combo or checkbox group beside it, rebuilding the form-level counter miFields as the
' running row index. Defaults are decoded by letter tests, exact strings or "low AND high" splits,
' and a runtime error stops the setup and is reported through mcMisc.MMErrorMsg.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.Misc
Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

    ''' <summary>
    ''' Set up the report filter fields from the report's filter field definitions.
    ''' </summary>
    Private Sub MMSetupReportFilterFields()
        ' Set True when the first counting pass finds two distinct date captions, or exactly one
        ' on a ReportType 2 report, and passed to MMFormatFilterDate for every date field.
        Dim bDateDisplayed As Boolean
        ' Set False before the main pass and not changed afterwards in this method, so each type 9
        ' field hands False to MMFormatFilterDate.
        Dim bSingleDateDisplayed As Boolean
        ' Set once a type 2 source field is laid out. It gates the hiding of the Account and
        ' Budget checkboxes after the loop.
        Dim bSourceDisplayed As Boolean
        ' Counts distinct date captions in the first pass, then is zeroed and reused in the main
        ' pass as a running index, so the n-th date field gets index n-1.
        Dim iDateCount As Short
        Dim i As Short
        ' Counted in the second pass like the date count, then zeroed and reused as the zero-based
        ' index of each type 9 field in the main pass.
        Dim iIndicatorCount As Short
        ' Separate running counter for types 12, 16 and 44, giving MMFormatIndicator a zero-based
        ' index for each such field.
        Dim iIndicatorFieldCount As Short
        ' Definitions are read from index 1 up to UBound, so element 0 of macFilterFields is never
        ' read here.
        Dim x As Short
        Dim bDisplayed As Boolean
        ' Holds the current field's DefaultData, the string every case of the second Select
        ' decodes.
        Dim sFillField As String
        ' Keeps the label text of the last type 2 field, which is tested for "CHARGE" after the
        ' loop.
        Dim sFillData As String
        ' Holds the most recently counted caption during the two counting passes. Cases 40 and 38
        ' later overwrite it as scratch for parsed values.
        Dim sFillSource As String
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++   Make sure to also look at   MMSetupReportFilterFieldsForCaptionChange
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        On Error GoTo ErrorHandler

        ' With the standard filter disabled, tab page 1 is hidden and none of the counters or
        ' controls below are touched.
        If MMEnableStandardFilter = False Then
            tabFilter.TabPages(1).Visible = False
            Exit Sub
        End If
        ' miFields is form-level state that the main pass rebuilds from zero as the number of
        ' placed fields, and both zero-index flags start True on each setup.
        iDateCount = 0
        iIndicatorCount = 0
        miFields = 0
        bSourceDisplayed = False
        mbZeroIndexEnabled = True
        mbZeroCustomIndexEnabled = True

        ' ****************************
        ' Initialize filter fields
        ' ****************************

        ' Set visibility of controls
        mcMisc.MMLoadDateCombo(cboFilterDate(0), 1)
        ' Each filter control is loaded and then hidden, so that only the controls claimed by a
        ' field definition in the main pass become visible. A control whose type never appears
        ' stays hidden.
        cboFilterDate(0).Visible = False
        MMLoadSingleDateCombo(cboFilterSingleDate(0), 1)
        cboFilterSingleDate(0).Visible = False
        ' The aging combos serve types 11 and 28, which select their default item from these
        ' lists.
        MMLoadAgingDateCombo()
        MMLoadAgingDateInvoiceCombo()
        cboAgingDates.Visible = False
        cboAgingDatesInvoice.Visible = False
        ' Claim status combos are filled here; types 32, 33 and 52 call their loaders again before
        ' showing the combo.
        MMLoadClaimStatusCodeDescCombo()
        MMLoadClaimStatusCatDescCombo()
        MMLoadClaimStatusCodeCombo()
        MMLoadProvPrefNameCombo()
        ' cboContract and lblUseContract are shared by types 42, 47 and 51, and each of those
        ' loads its own list into cboContract before showing it.
        cboContract.Visible = False
        lblUseContract.Visible = False
        ' cboApptStatus is shared by types 13, 19, 34, 37 and 41; all but 13 replace its list with
        ' their own before it is shown.
        MMLoadApptStatusCombo()
        MMLoadApptTimeCombos()
        cboApptStatus.Visible = False
        cboProvPrefName.Visible = False
        ' Cleared before the first pass. It holds only the single most recent counted caption, not
        ' a list of them.
        sFillSource = vbNullString
        bDateDisplayed = False
        ' ****************************
        ' Loop thru array and set up filter fields
        ' ****************************
        For x = 1 To UBound(macFilterFields)
            ' First pass: counts date fields (types 1 and 18) with distinct captions, stopping at
            ' two. The inner loop compares against sFillSource on every turn, so it repeats one
            ' test miFields times, and a field is skipped only when its caption matches the
            ' caption counted just before it. Example: captions "Service Date", "Service Date",
            ' "Post Date" give a count of 2 and end the pass.
            bDisplayed = True
            For i = 0 To miFields - 1
                If sFillSource = macFilterFields(x).CaptionInfo Then
                    bDisplayed = False
                    Exit For
                End If
            Next i

            ' Fields of other types never change sFillSource or the counters, wherever they sit in
            ' the array.
            If bDisplayed And (macFilterFields(x).DataType = 1 Or macFilterFields(x).DataType = 18) Then
                sFillSource = macFilterFields(x).CaptionInfo
                iDateCount = iDateCount + 1
                miFields = miFields + 1
            End If

            ' Leaves once a second distinct date caption is found, because the test below only
            ' needs to know whether there is more than one.
            If iDateCount > 1 Then Exit For
        Next

        ' And binds tighter than Or, so this reads iDateCount > 1 Or (ReportType = 2 And
        ' iDateCount = 1). Example: one distinct date caption on a ReportType 1 report leaves
        ' bDateDisplayed False, while the same count on a ReportType 2 report sets it True.
        If iDateCount > 1 Or mcReportProperties.ReportType = 2 And iDateCount = 1 Then
            bDateDisplayed = True
        End If

        ' Add indicator items to filter
        iDateCount = 0
        ' miFields is reset so the second pass's duplicate loop starts with nothing to compare.
        miFields = 0
        bSingleDateDisplayed = False

        ' Second pass: counts type 9 indicator fields with distinct captions, using the same
        ' last-caption test as the date pass and stopping at two.
        For x = 1 To UBound(macFilterFields)
            bDisplayed = True
            For i = 0 To miFields - 1
                If sFillSource = macFilterFields(x).CaptionInfo Then
                    bDisplayed = False
                    Exit For
                End If
            Next i

            If bDisplayed And macFilterFields(x).DataType = 9 Then
                sFillSource = macFilterFields(x).CaptionInfo
                iIndicatorCount = iIndicatorCount + 1
                miFields = miFields + 1
            End If

            ' Stops as soon as a second distinct indicator caption is counted.
            If iIndicatorCount > 1 Then Exit For
        Next

        ' All three counters start from zero here because the main pass uses them as running
        ' indexes for the controls it places. The count from the indicator pass is not carried
        ' forward.
        iIndicatorCount = 0
        miFields = 0
        iIndicatorFieldCount = 0

        ' Main pass: every definition whose caption is not already the text of a placed label is
        ' laid out. The duplicate loop reads label indexes 0 to miFields-1 and compares against
        ' the text as displayed, which was set through mcMisc.ClipText.
        For x = 1 To UBound(macFilterFields)
            bDisplayed = True
            For i = 0 To miFields - 1

                If lblFilterField(i).Text = macFilterFields(x).CaptionInfo Then
                    bDisplayed = False
                    Exit For
                End If
            Next i

            ' sFillField takes the field's DefaultData, and every branch below reads its settings
            ' from that string.
            If bDisplayed Then
                sFillField = macFilterFields(x).DefaultData
                ' Types in this list get a label row: the field count grows by one and i becomes
                ' the row's label index. The first labelled field (miFields = 1) reuses the
                ' design-time label 0, and later ones load a new label at index miFields-1. Types
                ' 1, 18, 9, 12, 16, 44, 8 and 21 are not listed and get no label here.
                Select Case macFilterFields(x).DataType
                    Case 2, 3, 4, 5, 6, 10, 11, 13, 14, 17, 19, 20, 22, 23, 24, 25, 26, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 45, 46, _
                        47, 49, 50, 51, 27, 52, 53
                        miFields = miFields + 1
                        ' When the duplicate loop above runs to its end it leaves i one past the
                        ' last index it read, so i must be set here. The second Select positions
                        ' each control from lblFilterField(i).
                        i = 0
                        If miFields > 1 Then
                            ' Loads a new element of the label control array at the next free
                            ' index.
                            lblFilterField.Load(miFields - 1)
                            lblFilterField(miFields - 1).Visible = True
                            lblFilterField(miFields - 1).Height = 13
                            ' Each new label sits 390 twips below the previous label's Top, which
                            ' is 26 pixels at 15 twips per pixel (96 DPI). With label 0 at Top 10,
                            ' later rows land at 36, 62 and so on. Because each step is measured
                            ' from the row before, moving one label shifts every row placed after
                            ' it.
                            lblFilterField(miFields - 1).Top = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(lblFilterField(miFields - 2).Top) + 390)
                            i = miFields - 1
                        End If
                        ' The caption is clipped by mcMisc.ClipText against the label before it is
                        ' shown.
                        lblFilterField(i).Text = mcMisc.ClipText(macFilterFields(x).CaptionInfo, lblFilterField(i))
                End Select
                ' The second Select places the field's own control beside label i and decodes
                ' sFillField into it. Most controls are placed 45 twips above the label's Top,
                ' which is 3 pixels at 96 DPI.
                Select Case macFilterFields(x).DataType
                    Case 1, 18
                        iDateCount = iDateCount + 1
                        miFields = miFields + 1
                        ' Date fields use iDateCount as a zero-based index into cboFilterDate and
                        ' the start and end date text boxes, and pass along the bDateDisplayed
                        ' flag from the first pass. miFields still grows by one for each date
                        ' field.
                        MMFormatFilterDate(x, iDateCount - 1, miFields, bDateDisplayed, cboFilterDate, Nothing, txtFilterStartDate, macFilterFields(x).DataType, txtFilterEndDate)
                    Case 2
                        ' Each source checkbox is checked when its letter appears anywhere in the
                        ' default. Example: "('V','I')" checks Encounter and Invoice and clears
                        ' Account and Budget. sFillData keeps this row's label text for the
                        ' "CHARGE" test after the loop.
                        bSourceDisplayed = True
                        sFillData = lblFilterField(i).Text
                        With pnlSource
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlsource
                        If InStr(sFillField, "V") > 0 Then
                            chkSource(mmEncounter).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSource(mmEncounter).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "I") > 0 Then
                            chkSource(mmInvoice).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSource(mmInvoice).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "A") > 0 Then
                            chkSource(mmAccount).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSource(mmAccount).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "B") > 0 Then
                            chkSource(mmBudget).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSource(mmBudget).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 3
                        ' Status letters A, B, H, R and U map to chkStatus 0 to 4. Types 45 and 46
                        ' later set or clear these same boxes directly by index.
                        With pnlStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlStatus
                        If InStr(sFillField, "A") > 0 Then
                            chkStatus(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkStatus(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "B") > 0 Then
                            chkStatus(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkStatus(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "H") > 0 Then
                            chkStatus(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkStatus(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "R") > 0 Then
                            chkStatus(3).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkStatus(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "U") > 0 Then
                            chkStatus(4).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkStatus(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 29 'primary_enc_rate_bill_status
                        ' Letters A, E, N, Y, P and U map to checkboxes 0 to 5, each
                        ' independently, so "('A','Y')" checks boxes 0 and 3 only.
                        With pnlPrimEncRateBillStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        If InStr(sFillField, "A") > 0 Then
                            chkPrimEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "E") > 0 Then
                            chkPrimEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "N") > 0 Then
                            chkPrimEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "Y") > 0 Then
                            chkPrimEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "P") > 0 Then
                            chkPrimEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "U") > 0 Then
                            chkPrimEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 30 'secondary_enc_rate_bill_status
                        ' Uses the same letter-to-index mapping as type 29, applied to the
                        ' secondary checkboxes.
                        With pnlSecEncRateBillStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        If InStr(sFillField, "A") > 0 Then
                            chkSecEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "E") > 0 Then
                            chkSecEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "N") > 0 Then
                            chkSecEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "Y") > 0 Then
                            chkSecEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "P") > 0 Then
                            chkSecEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "U") > 0 Then
                            chkSecEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 31
                        With pnlPayerType
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlPayerType
                        ' The literal "('')" counts as both letters, so an empty-list default
                        ' checks both payer type boxes.
                        If InStr(sFillField, "P") > 0 Or sFillField = "('')" Then
                            chkPayerType(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPayerType(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "S") > 0 Or sFillField = "('')" Then
                            chkPayerType(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPayerType(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 4
                        With pnlChargeAge
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlchargeage
                        ' Default ages
                        If InStr(UCase(sFillField), "AND") < 1 Then
                            ' With no AND in the default, the age range covers everything from 0
                            ' to mcReportFunctions.mmReportMaxAge.
                            spnAge(0).CtlText = "0"
                            spnAge(1).CtlText = mcReportFunctions.mmReportMaxAge
                        Else
                            ' Splits a "low AND high" default. Example "30 AND 60": AND starts at
                            ' position 4, Left keeps 4-2 = 2 characters ("30"), and Right keeps
                            ' 9-4-3 = 2 characters ("60"). Val turns each side into a number.
                            spnAge(0).CtlText = CStr(Val(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2)))
                            ' A stored lower bound of -999 is shown as 0.
                            If spnAge(0).CtlText = "-999" Then
                                spnAge(0).CtlText = "0"
                            End If
                            spnAge(1).CtlText = CStr(Val(Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3)))
                        End If
                    Case 14
                        With pnlNameRange
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlnamerange
                        If InStr(UCase(sFillField), "AND") < 1 Then
                            ' With no AND in the default, the name range is A to Z.
                            txtNameRange(0).Text = "A"
                            txtNameRange(1).Text = "Z"
                        Else
                            ' Example "'A' AND 'M'": AND starts at position 5, so Left keeps 3
                            ' characters ("'A'"), and removing the quotes and trimming leaves "A".
                            txtNameRange(0).Text = Trim(Replace(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2), "'", ""))
                            If txtNameRange(0).Text = vbNullString Then
                                ' An empty lower bound after quote removal falls back to "A".
                                txtNameRange(0).Text = "A"
                            End If
                            ' The upper bound is cut after the second-to-last quote. For "'A' AND
                            ' 'M'" (length 11), InStrRev searches back from position 10 and finds
                            ' the quote at 9, so Right keeps 11-9-1 = 1 character of "A AND M",
                            ' giving "M".
                            txtNameRange(1).Text = Strings.Right(Trim(Replace(sFillField, "'", "")), (Len(Trim(sFillField)) - InStrRev(Trim(sFillField), "'", Len(Trim(sFillField)) - 1, CompareMethod.Text) - 1))
                        End If
                    Case 5
                        With pnlUnposted
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlunposted
                        ' Y anywhere selects optUnposted(0) and turns the report filter dates off.
                        ' Any other default, including empty, selects option 1 and turns them on.
                        If InStr(sFillField, "Y") > 0 Then
                            optUnposted(0).Checked = True
                            MMToggleReportFilterDates(False)
                        Else
                            optUnposted(1).Checked = True
                            MMToggleReportFilterDates(True)
                        End If
                    Case 45
                        With pnlExcIncludeAll
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlexcincludeall
                        ' The exact "('I')" must be tested first because it also contains 'I',
                        ' which the later branch treats differently. This branch selects
                        ' optExcIncAll3 and enables the status panel.
                        If InStr(sFillField, "('I')") > 0 Then
                            optExcIncAll3.Checked = True
                            pnlStatus.Enabled = True
                            MMToggleProcessFilterDates(True)
                        ElseIf Not sFillField Is Nothing And Not mcReportProperties.ReportMemorized And sFillField = vbNullString Then
                            optExcIncAll2.Checked = True
                            pnlStatus.Enabled = True
                            chkStatus(1).CheckState = System.Windows.Forms.CheckState.Checked
                            chkStatus(3).CheckState = System.Windows.Forms.CheckState.Checked
                            chkStatus(4).CheckState = System.Windows.Forms.CheckState.Checked
                            MMToggleProcessFilterDates(True)
                        ElseIf InStr(sFillField, "'I'") Then
                            optExcIncAll1.Checked = True
                            chkStatus(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                            chkStatus(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                            chkStatus(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                            chkStatus(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                            chkStatus(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                            pnlStatus.Enabled = False
                            MMToggleProcessFilterDates(False)
                        Else
                            ' Any other default selects option 2 and leaves the status boxes as
                            ' type 3 set them.
                            optExcIncAll2.Checked = True
                        End If
                    Case 46
                        With pnlExcIncludeAll
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlexcincludeall
                        ' Type 46 maps its defaults differently from type 45: an empty default
                        ' selects optExcIncAll3, and an exact "('I')" selects optExcIncAll1.
                        If sFillField = vbNullString Then
                            optExcIncAll3.Checked = True
                            MMToggleProcessFilterDates(True)
                        ElseIf InStr(sFillField, "('B','U','R','A','H')") > 0 Then
                            optExcIncAll2.Checked = True
                            MMToggleProcessFilterDates(True)
                        ElseIf InStr(sFillField, "('I')") Then
                            optExcIncAll1.Checked = True
                            MMToggleProcessFilterDates(False)
                        Else
                            optExcIncAll2.Checked = True
                            MMToggleProcessFilterDates(True)
                        End If
                    Case 6, 39    'optional
                        With pnlUnapplied
                            ' The offset here is given directly in pixels: 3 above the label, the
                            ' same as the 45-twip offset used elsewhere at 96 DPI.
                            .Top = lblFilterField(i).Top - 3
                            .Visible = True
                        End With 'pnlunapplied
                        If macFilterFields(x).DataType = 6 Then
                            ' Type 6 shows only two options side by side by moving the first two
                            ' and hiding the third, while type 39 keeps all three.
                            optUnapplied(0).Left = 1
                            optUnapplied(1).Left = 64
                            optUnapplied(2).Visible = False
                        End If
                        ' Y is tested before N, so a default containing both selects option 1. A
                        ' default with neither selects option 2.
                        If InStr(sFillField, "Y") > 0 Then
                            optUnapplied(1).Checked = True
                        ElseIf InStr(sFillField, "N") > 0 Then
                            optUnapplied(0).Checked = True
                        Else
                            optUnapplied(2).Checked = True
                        End If

                    Case 40  ' Time values
                        With pnlApptTime
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlappttime

                        ' An empty default or one without AND clears both time combos rather than
                        ' selecting a time.
                        If InStr(UCase(sFillField), "AND") < 1 Or sFillField = vbNullString Then
                            mcMisc.ComboFindString(cboFromTime, -1, 1)
                            mcMisc.ComboFindString(cboToTime, -1, 1)    'value of -1 resets combo1.ctltext to vbnullstring
                        Else
                            ' Each bound must be exactly four characters. Example "0800 AND 1730":
                            ' AND starts at 6, so Left keeps "0800" and Right keeps 13-6-3 = 4
                            ' characters, "1730". A quoted bound such as "'0800'" is six
                            ' characters and becomes "0000".
                            If Len(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2)) <> 4 Then
                                sFillSource = "0000"
                            Else
                                sFillSource = Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2)
                            End If
                            mcMisc.ComboFindString(cboFromTime, sFillSource, 1)
                            If Len(Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3)) <> 4 Then
                                sFillSource = "0000"
                            Else
                                sFillSource = Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3)
                            End If
                            mcMisc.ComboFindString(cboToTime, sFillSource, 1)
                        End If


                    Case 9 ' Indicator Fields.
                        ' Type 9 fields use iIndicatorCount as their zero-based index into the
                        ' single-date combo and text box, and pass bSingleDateDisplayed, which is
                        ' False here.
                        iIndicatorCount = iIndicatorCount + 1
                        miFields = miFields + 1
                        MMFormatFilterDate(x, iIndicatorCount - 1, miFields, bSingleDateDisplayed, cboFilterSingleDate, Nothing, txtSingleDate, macFilterFields(x).DataType, Nothing)
                    Case 10
                        With pnlBadDebt
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlbaddebt
                        ' A with B selects option 2, A alone selects option 0, and no A selects
                        ' option 1. Example: "('A','B')" selects option 2 and "('N')" selects
                        ' option 1.
                        If InStr(sFillField, "A") > 0 Then
                            If InStr(sFillField, "B") > 0 Then
                                optBadDebt(2).Checked = True
                            Else
                                optBadDebt(0).Checked = True
                            End If
                        ElseIf InStr(sFillField, "A") = 0 Then
                            optBadDebt(1).Checked = True
                        Else
                            optBadDebt(2).Checked = True
                        End If


                    Case 26
                        With pnlStmt
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlstmt
                        ' The exact "('N', 'Y')" is tested first because it contains both letters.
                        ' Without the space, "('N','Y')" falls to the Y test and selects option 2.
                        If sFillField = "('N', 'Y')" Then
                            'apply data object to include
                            optStmt(0).Checked = True
                        ElseIf InStr(sFillField, "Y") > 0 Then
                            optStmt(2).Checked = True
                        ElseIf InStr(sFillField, "N") > 0 Then
                            optStmt(1).Checked = True
                        Else
                            optStmt(0).Checked = True
                        End If


                    Case 11
                        With cboAgingDates
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'cboagingdates
                        ' The aging combo selects the item that mcMisc.ComboFindString finds for
                        ' the default string.
                        mcMisc.ComboFindString(cboAgingDates, sFillField, 1)

                        'AgingDatesInvoice
                    Case 28
                        With cboAgingDatesInvoice
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboAgingDatesInvoice, sFillField, 1)
                    Case 12, 16, 44
                        ' Types 12, 16 and 44 get no label from the first Select. They have their
                        ' own zero-based counter, and MMFormatIndicator receives the raw default.
                        iIndicatorFieldCount = iIndicatorFieldCount + 1
                        miFields = miFields + 1
                        MMFormatIndicator(x, iIndicatorFieldCount - 1, miFields, sFillField)
                    Case 13
                        With cboApptStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'cboapptstatus
                        ' Type 13 first searches the combo for the default and then hands the same
                        ' string to SelectStatusComboItems.
                        mcMisc.ComboFindString(cboApptStatus, sFillField, 1)
                        SelectStatusComboItems(sFillField)
                    Case 37 'ICS Batch Status
                        ' The shared status combo is refilled with this type's list before it is
                        ' positioned, so the items shown depend on which type claims it.
                        MMLoadICSBatchStatusCombo()
                        With cboApptStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboApptStatus, sFillField, 1)
                        SelectStatusComboItems(sFillField)
                    Case 19 'eligibility_and_referral_status 'batch only
                        ' Type 19 refills the shared combo but only calls SelectStatusComboItems,
                        ' without a ComboFindString search.
                        MMLoadEligRefStatusCombo()
                        With cboApptStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        SelectStatusComboItems(sFillField)
                    Case 47
                        'Eligibility and Referral Response - Loop through the Elig Ref Response Status returning a list of Contract's using
                        'Eligibility/Referral Responses as a recipient.
                        MMLoadEligRefRespStatusCombo()
                        ' Multi-select is switched on for types 47 and 51. Type 42 uses the same
                        ' combo without setting it in this method.
                        With cboContract
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                            .MultiSelect = True
                        End With
                        SelectStatusComboItems(sFillField)

                        '''''not strictly a contract but it fit into an unused slot so they decided to abuse it and pretend it isn't
                    Case 51
                        'Eligibility and Referral Response - Loop through the Elig Ref Response Status returning a list of Contract's using
                        'Eligibility/Referral Responses as a recipient.
                        MMLoadEligRefRespStatusCombo()
                        ' Type 51 replaces the caption with fixed text and moves its label 15
                        ' pixels down before the combo is placed, so the combo follows it. Any
                        ' label placed after this one is measured from the moved label and shifts
                        ' too. vseTab(2) is hidden for this type.
                        lblFilterField(i).Text = "Response Status"
                        lblFilterField(i).Top = lblFilterField(i).Top + 15
                        With cboContract
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                            .MultiSelect = True
                        End With
                        SelectStatusComboItems(sFillField)
                        vseTab(2).Visible = False

                    Case 34
                        ' The shared status combo is refilled with the waitlist list, and the
                        ' default is then both searched and passed to SelectStatusComboItems.
                        MMLoadWaitlistStatusCombo()
                        With cboApptStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboApptStatus, sFillField, 1)
                        SelectStatusComboItems(sFillField)
                    Case 23
                        With pnlRqStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With ' pnlRqStatus
                        ' P and A set the pending and archived boxes independently, so "('P','A')"
                        ' checks both.
                        If InStr(sFillField, "P") > 0 Then
                            chkRqStatus(mmPending).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkRqStatus(mmPending).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "A") > 0 Then
                            chkRqStatus(mmArchived).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkRqStatus(mmArchived).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If


                    Case 24 'Carry Order of Benefits
                        With pnlCOB
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlcob
                        ' Digits 1, 2 and 3 anywhere in the default check primary, secondary and
                        ' tertiary independently.
                        If InStr(sFillField, "1") > 0 Then
                            chkCOB(mmPrimary).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkCOB(mmPrimary).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "2") > 0 Then
                            chkCOB(mmSecondary).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkCOB(mmSecondary).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "3") > 0 Then
                            chkCOB(mmTertiary).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkCOB(mmTertiary).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If

                    Case 25
                        With pnlMediaType
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlmediatype
                        ' P checks paper and E checks electronic, each independently of the other.
                        If InStr(sFillField, "P") > 0 Then
                            chkMediaType(mmPaper).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkMediaType(mmPaper).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "E") > 0 Then
                            chkMediaType(mmElectronic).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkMediaType(mmElectronic).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 49 'security_item
                        With pnlSecurityItem
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlsecurityitem
                        ' Letters S, D and T map to chkSecurityItem 0 to 2.
                        If InStr(sFillField, "S") > 0 Then
                            chkSecurityItem(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecurityItem(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "D") > 0 Then
                            chkSecurityItem(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecurityItem(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "T") > 0 Then
                            chkSecurityItem(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkSecurityItem(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If

                    Case 17 'event_source
                        With pnlEventSourceType
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnleventsourcetype
                        ' Digits 1 to 5 map to chkEventSource 0 to 4. Any other digit in the
                        ' default has no effect.
                        If InStr(sFillField, "1") > 0 Then
                            chkEventSource(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkEventSource(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "2") > 0 Then
                            chkEventSource(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkEventSource(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "3") > 0 Then
                            chkEventSource(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkEventSource(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "4") > 0 Then
                            chkEventSource(3).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkEventSource(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "5") > 0 Then
                            chkEventSource(4).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkEventSource(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    ' Type 8 gets no label from the first Select and no control here. Its explicit
                    ' case keeps it out of the Case Else message.
                    Case 8
                        'transaction workflow(), do nothing
                    Case 20
                        With pnlEligRefType
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnleligreftype
                        ' Letters E, N and H map to chkERType 0 to 2. Type 20 leaves chkERType(3)
                        ' as it was, while type 50 below also sets it from C.
                        If InStr(sFillField, "E") > 0 Then
                            chkERType(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "N") > 0 Then
                            chkERType(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "H") > 0 Then
                            chkERType(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Case 50
                        With pnlEligRefType
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnleligreftype
                        If InStr(sFillField, "E") > 0 Then
                            chkERType(0).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "N") > 0 Then
                            chkERType(1).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "H") > 0 Then
                            chkERType(2).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        ' Only type 50 drives the fourth box on the shared panel.
                        If InStr(sFillField, "C") > 0 Then
                            chkERType(3).CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkERType(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If

                    ' Type 21 is also excluded from both the label list and the error message.
                    Case 21 'nothing, abandoned
                    Case 22  ' single Indicator checkbox.
                        With pnlSingleIndicator
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        ' Option Strict Off compares InStr's position with False (0), so the text
                        ' is replaced whenever the caption lacks "Task". A caption that starts
                        ' with "Active Codes" gets its own text next, and that text wins because
                        ' it is applied second.
                        If InStr(1, macFilterFields(x).CaptionInfo, "Task") = False Then
                            chkIndicator.Text = "Associate Transactions to Charges"
                        End If
                        If InStr(1, macFilterFields(x).CaptionInfo, "Active Codes") = 1 Then chkIndicator.Text = "Only Show Active SIM Codes"
                        ' An empty default or exactly "'Y'" checks the box. Any other value, such
                        ' as "'N'", leaves it unchecked.
                        If sFillField = vbNullString Or sFillField = "'Y'" Then
                            chkIndicator.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkIndicator.CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If

                    Case 27 'primary_employer_ind
                        With pnlEmployeeStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'pnlemployeestatus
                        ' Y and N set the two boxes independently.
                        If InStr(sFillField, "Y") > 0 Then
                            chkPrimaryYes.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimaryYes.CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        If InStr(sFillField, "N") > 0 Then
                            chkPrimaryNo.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chkPrimaryNo.CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                        ' The clipped caption is replaced with fixed text for this row.
                        lblFilterField(i).Text = "Primary Employer Ind"

                    Case 32
                        ' The combo is refilled before it is shown, and the default is then
                        ' selected through ComboFindString.
                        MMLoadClaimStatusCatDescCombo()
                        With cboClaimStatusCatDesc
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboClaimStatusCatDesc, sFillField, 1)

                    Case 33
                        MMLoadClaimStatusCodeDescCombo()
                        With cboClaimStatusCodeDesc
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboClaimStatusCodeDesc, sFillField, 1)
                    Case 52
                        MMLoadClaimStatusCodeCombo()
                        With cboClaimStatusCode
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboClaimStatusCode, sFillField, 1)
                    Case 53
                        MMLoadClaimStatusCategoryCodeCombo()
                        With cboClaimStatusCategoryCode
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        mcMisc.ComboFindString(cboClaimStatusCategoryCode, sFillField, 1)

                    Case 35 'revprov_pref_name
                        With cboProvPrefName
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'cboprovprefname
                        ' Items are selected from the default by SelectProvPrefComboItems. No
                        ' ComboFindString search is done for this type.
                        SelectProvPrefComboItems(sFillField)
                    Case 36
                        With pnlEncounterDays
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        ' Only a numeric default is copied; otherwise the text box keeps whatever
                        ' it held.
                        If IsNumeric(sFillField) Then
                            txtEncounterDays.Text = sFillField
                        End If

                    Case 38 '20110304- 6185
                        With pnlNumber
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        If InStr(UCase(sFillField), "AND") < 1 Then
                            ' With no AND in the default, both bounds are shown as 0.
                            txtNumber(0).Text = "0"
                            txtNumber(1).Text = "0"
                        Else
                            ' For person_nbr fields with quoted bounds, each side is kept as text
                            ' minus its first and last character. Example "'00123' AND '00456'":
                            ' AND starts at 9, Left keeps 7 characters and Mid strips the quotes
                            ' to "00123", and Right keeps 19-9-3 = 7 characters for "00456". Val
                            ' would turn "'00123'" into 0.
                            If InStr(1, macFilterFields(x).SQLInfo, "person_nbr") > 0 Then
                                If InStr(1, sFillField, "'") > 0 Then
                                    sFillSource = Trim(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2))
                                    txtNumber(0).Text = Trim(Mid(sFillSource, 2, Len(sFillSource) - 2))
                                    sFillSource = Trim(Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3))
                                    txtNumber(1).Text = Trim(Mid(sFillSource, 2, Len(sFillSource) - 2))

                                Else
                                    ' Unquoted person_nbr bounds go through Val like other number
                                    ' fields.
                                    txtNumber(0).Text = CStr(Val(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2)))
                                    txtNumber(1).Text = CStr(Val(Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3)))
                                End If
                            Else
                                ' Other number fields always use Val, so "10 AND 250" gives 10 and
                                ' 250, and leading zeros are dropped.
                                txtNumber(0).Text = CStr(Val(Strings.Left(sFillField, InStr(UCase(sFillField), "AND") - 2)))
                                txtNumber(1).Text = CStr(Val(Strings.Right(sFillField, (Len(sFillField) - InStr(UCase(sFillField), "AND")) - 3)))
                            End If
                        End If


                    Case 41

                        ' The shared combo is refilled with the provider signature statuses before
                        ' the default is searched and passed to SelectStatusComboItems.
                        MMLoadICSProviderSigStatusCombo()
                        With cboApptStatus
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With 'cboapptstatus
                        mcMisc.ComboFindString(cboApptStatus, sFillField, 1)
                        SelectStatusComboItems(sFillField)

                        ' A default of "none" selects Rejected. A Nothing default compares as empty.
                        If sFillField = "none" Then
                            ' This runs after the search and the list selection, so for a "none"
                            ' default it overrides whatever they chose.
                            cboApptStatus.ListIndex = 2
                            cboApptStatus.CtlText = "Rejected"
                        End If


                    Case 42
                        'Provider Contracts

                        MMLoadContractMstrCombo()

                        ' The contract master list is loaded into the shared combo, and
                        ' lblUseContract is shown 2 pixels below the combo's Top.
                        With cboContract
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        With lblUseContract
                            .Top = cboContract.Top + 2
                            .Visible = True
                        End With 'lblUseContract
                        mcMisc.ComboFindString(cboContract, sFillField, 1)
                    Case 43
                        With pnlPatientInsurance
                            .Top = TwipsToPixelsY(PixelsToTwipsY(lblFilterField(i).Top) - 45)
                            .Visible = True
                        End With
                        ' Only an exact "N" unchecks the box. An empty default leaves it checked.
                        If sFillField = "N" Then
                            chkPatientInsurance.Checked = False
                        Else
                            chkPatientInsurance.Checked = True
                        End If
                    Case Else
                        ' Any type without a case, such as 7 or 48, shows the filter error message
                        ' once per field, and the loop then goes on to the next definition.
                        mcMisc.ShowMessageBox(mmMsgReportFilterError, MsgBoxStyle.Exclamation, "")
                End Select
            End If
        Next x
        ' mbZeroIndexEnabled is set True at the start and not cleared in this method. This branch
        ' therefore runs only when the flag was cleared elsewhere during the field setup, and then
        ' both first-row date boxes are formatted with False.
        If txtFilterEndDate(0).CtlEnabled And Not mbZeroIndexEnabled Then
            MMFormatTextBox(txtFilterEndDate(0), False)
            MMFormatTextBox(txtFilterStartDate(0), False)
        End If

        If bSourceDisplayed Then
            ' An unchecked Account or Budget box is hidden when the report is ReportType 2 or the
            ' source label contains "CHARGE". A checked box always stays visible. Example: label
            ' "Charge Source" with default "('V','I')" hides both boxes.
            If chkSource(mmAccount).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                If mcReportProperties.ReportType = 2 Or InStr(UCase(sFillData), "CHARGE") > 0 Then
                    chkSource(mmAccount).Visible = False
                End If
            End If
            If chkSource(mmBudget).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                If mcReportProperties.ReportType = 2 Or InStr(UCase(sFillData), "CHARGE") > 0 Then
                    chkSource(mmBudget).Visible = False
                End If
            End If

        End If
        ' Exit Sub keeps the normal path out of the error handler.
        Exit Sub
ErrorHandler:
        ' Any runtime error stops the remaining fields from being set up, and controls already
        ' placed stay as they are. The error is reported with the form's type name and this
        ' method's name.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupReportFilterFields")
    End Sub

End Class
