' Sets up part of the appointment preferences form: it fills the custom tooltip list, applies the
' user's saved tooltip order and delay, keeps the day-of-week search checkboxes consistent, and
' converts the default appointment status preference between a comma-separated code string and
' list selections. MMLoadCustomToolTips first adds every available tooltip field as a numbered
' row, then reads as_tooltip_prefs and moves the saved numbers to the top as checked rows.
' SetDefaultStatusPref and BuildDefaultStatusPrefString share msDefApptStatus: the first turns the
' string into selections, the second rebuilds the string from them. The change handlers set
' mbDirty so the form knows there are edits to save.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.ListBox

#Region "Imports..."

#End Region

Partial Friend Class frmApptPref
    Inherits NGEPMBaseForm

#Region "Not Migrated"
#End Region

#Region "Module Level Constants"

#End Region

#Region "Database Transaction Variables"
#End Region

#Region "Module Level Variables"
#End Region

#Region "Custom Tooltips"
#End Region

#Region "Controls"
#End Region

    ''' <summary>
    ''' Builds the tooltip list in two passes: it adds one row per known field number, then reorders
    ''' and checks rows from the single saved preference row for this practice, user and preference
    ''' key.
    ''' </summary>
    Private Sub MMLoadCustomToolTips()
        Dim siCount As Short
        Dim siToolTipPrefs As Short
        Dim siOldPos As Short
        Dim siTooltipOrder As Short
        Dim sCustomTooltipPref As String
        Dim viSQLResults As Object
        Dim choice As Short

        sCustomTooltipPref = String.Empty
        ' With Resume Next, a failing preference lookup, a bad conversion or a database error
        ' skips that statement and loading goes on, so the list can end up partly filled or in
        ' default order.
        On Error Resume Next

        With mclstCustomToolTips
            ' Field numbers 1 to 95 are fixed identifiers: the saved preference stores these
            ' numbers, not the labels, so a new field must take a new number and existing numbers
            ' must keep their meaning.
            For siCount = 1 To 95
                Select Case siCount
                    Case Is = 1
                        sCustomTooltipPref = "Appointment Date"
                    Case Is = 2
                        sCustomTooltipPref = "Appointment Begin Time"
                    Case Is = 3
                        sCustomTooltipPref = "Appointment Event"
                    Case Is = 4
                        sCustomTooltipPref = "Appointment Duration"
                    Case Is = 5
                        sCustomTooltipPref = "Appointment Resources"
                    Case Is = 6
                        sCustomTooltipPref = "Appointment Details"
                    Case Is = 7
                        ' User-defined labels are the practice's own caption plus a fixed suffix,
                        ' so the result is never empty even when the caption is blank, and the row
                        ' is always added.
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Timemgmt_user_defined_text_1, False) & " (Appointment User Defined 1)")
                    Case Is = 8
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Timemgmt_user_defined_text_2, False) & " (Appointment User Defined 2)")
                    Case Is = 9
                        sCustomTooltipPref = "Appointment Confirmed?"
                    Case Is = 10
                        sCustomTooltipPref = "Appointment Kept?"
                    Case Is = 11
                        sCustomTooltipPref = "Appointment Rescheduled History"
                    Case Is = 12
                        sCustomTooltipPref = "Appointment Rendering Physician"
                    Case Is = 13
                        sCustomTooltipPref = "Appointment Referring Physician"
                    Case Is = 14
                        sCustomTooltipPref = "Appointment Created By and Date"
                    Case Is = 15
                        sCustomTooltipPref = "Appointment Modified By and Date"
                    Case Is = 16
                        sCustomTooltipPref = "Account Self-Pay Balance"
                    Case Is = 17
                        sCustomTooltipPref = "Authorization Required?"
                    Case Is = 18
                        sCustomTooltipPref = "Bad Debt?"
                    Case Is = 19
                        sCustomTooltipPref = "RTS Primary Insurance Eligibility Status"
                    Case Is = 20
                        sCustomTooltipPref = "Patient Birth Date"
                    Case Is = 21
                        sCustomTooltipPref = "Patient Address"
                    Case Is = 22
                        sCustomTooltipPref = "Patient City"
                    Case Is = 23
                        sCustomTooltipPref = "Patient State"
                    Case Is = 24
                        sCustomTooltipPref = "Patient Zip Code"
                    Case Is = 25
                        sCustomTooltipPref = "Patient Home Phone"
                    Case Is = 26
                        sCustomTooltipPref = "Patient Day Phone"
                    Case Is = 27
                        sCustomTooltipPref = "Patient Alternate Phone"
                    Case Is = 28
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Patinfo_user_defined_text_1, False) & " (Patient Chart User Defined 1)")
                    Case Is = 29
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Patinfo_user_defined_text_2, False) & " (Patient Chart User Defined 2)")
                    Case Is = 30
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Patinfo_user_defined_text_3, False) & " (Patient Chart User Defined 3)")
                    Case Is = 31
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.Patinfo_user_defined_text_4, False) & " (Patient Chart User Defined 4)")
                    Case Is = 32
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.patient_5th_UDT_pref, False) & " (Patient Chart User Defined 5)")
                    Case Is = 33
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.patient_6th_UDT_pref, False) & " (Patient Chart User Defined 6)")
                    Case Is = 34
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.patient_7th_UDT_pref, False) & " (Patient Chart User Defined 7)")
                    Case Is = 35
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.patient_8th_UDT_pref, False) & " (Patient Chart User Defined 8)")
                    Case Is = 36
                        sCustomTooltipPref = "Race"
                    Case Is = 37
                        sCustomTooltipPref = "Language"
                    Case Is = 38
                        sCustomTooltipPref = "Religion"
                    Case Is = 39
                        sCustomTooltipPref = "Church"
                    Case Is = 40
                        sCustomTooltipPref = "Patient E-Mail Address"
                    Case Is = 41
                        sCustomTooltipPref = "Patient Employer"
                    Case Is = 42
                        sCustomTooltipPref = "Patient Status"
                    Case Is = 43
                        sCustomTooltipPref = "Marital Status"
                    Case Is = 44
                        sCustomTooltipPref = "Patient Primary Care Provider"
                    Case Is = 45
                        sCustomTooltipPref = "Patient Primary Insurance"
                    Case Is = 46
                        sCustomTooltipPref = "Patient Secondary Insurance"
                    Case Is = 47
                        sCustomTooltipPref = "Patient Tertiary Insurance"
                    Case Is = 48
                        ' Field 48 gets a label only while the case description display preference
                        ' is on; otherwise the string stays empty and no row is added for it.
                        If gcOdbc.GetPracticePref(PreferenceKeyID.Case_Description_Display_pref, False) Then sCustomTooltipPref = "Case Description"
                    Case Is = 49
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_1, False) & " (Enterprise Client Defined 1)")
                    Case Is = 50
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_2, False) & " (Enterprise Client Defined 2)")
                    Case Is = 51
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_3, False) & " (Enterprise Client Defined 3)")
                    Case Is = 52
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_4, False) & " (Enterprise Client Defined 4)")
                    Case Is = 53
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_5, False) & " (Enterprise Client Defined 5)")
                    Case Is = 54
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_6, False) & " (Enterprise Client Defined 6)")
                    Case Is = 55
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_7, False) & " (Enterprise Client Defined 7)")
                    Case Is = 56
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_8, False) & " (Enterprise Client Defined 8)")
                    Case Is = 57
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_9, False) & " (Enterprise Client Defined 9)")
                    Case Is = 58
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_10, False) & " (Enterprise Client Defined 10)")
                    Case Is = 59
                        sCustomTooltipPref = "UDS Homeless Status"
                    Case Is = 60
                        sCustomTooltipPref = "UDS Migrant Worker Status"
                    Case Is = 61
                        sCustomTooltipPref = "UDS Language Barrier"
                    Case Is = 62
                        sCustomTooltipPref = "UDS Primary Medical Coverage"
                    Case Is = 63
                        sCustomTooltipPref = "UDS Family Size"
                    Case Is = 64
                        sCustomTooltipPref = "UDS Income"
                    Case Is = 65
                        sCustomTooltipPref = "UDS Family Size & Income Verify Date"
                    Case Is = 66
                        sCustomTooltipPref = "UDS Family Size & Income Effective Date"
                    Case Is = 67
                        sCustomTooltipPref = "UDS Family Size and Income Expiration Date"
                    Case Is = 68
                        sCustomTooltipPref = "UDS Public Housing Primary Care"
                    Case Is = 69
                        sCustomTooltipPref = "UDS School Based Health Center"
                    Case Is = 70
                        sCustomTooltipPref = "Template Category"
                    Case Is = 71
                        sCustomTooltipPref = "Template Location"
                    Case Is = 72
                        sCustomTooltipPref = "Person Number"
                    Case Is = 73
                        sCustomTooltipPref = "Medical Record Number"
                    Case Is = 74
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_3, False) & " (Appointment User Defined 3)")
                    Case Is = 75
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_4, False) & " (Appointment User Defined 4)")
                    Case Is = 76
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_5, False) & " (Appointment User Defined 5)")
                    Case Is = 77
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_6, False) & " (Appointment User Defined 6)")
                    Case Is = 78
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_7, False) & " (Appointment User Defined 7)")
                    Case Is = 79
                        sCustomTooltipPref = Trim(gcOdbc.GetPracticePref(PreferenceKeyID.timemgmt_user_defined_text_8, False) & " (Appointment User Defined 8)")
                    ' Number 80 assigns nothing, so the string is still empty from the reset at
                    ' the end of the previous pass and no row is added for 80.
                    Case Is = 80
                    Case Is = 81
                        sCustomTooltipPref = "Ethnicity"
                    Case Is = 82
                        sCustomTooltipPref = "UDS Consent to Treat"
                    Case Is = 83
                        sCustomTooltipPref = "UDS Tribal Affiliation"
                    Case Is = 84
                        sCustomTooltipPref = "UDS Blood Quantum"
                    Case Is = 85
                        sCustomTooltipPref = "UDS Veteran Status"
                    Case Is = 86
                        sCustomTooltipPref = "UDS IHS Eligibility Status"
                    Case Is = 87
                        sCustomTooltipPref = "UDS Classification/Beneficiary"
                    Case Is = 88
                        sCustomTooltipPref = "UDS Descendancy"
                    Case Is = 89
                        sCustomTooltipPref = "Workflow Status"
                    Case Is = 90
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_11, False) & " (Enterprise Client Defined 11)")
                    Case Is = 91
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_12, False) & " (Enterprise Client Defined 12)")
                    Case Is = 92
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_13, False) & " (Enterprise Client Defined 13)")
                    Case Is = 93
                        sCustomTooltipPref = Trim(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.user_defined_text_14, False) & " (Enterprise Client Defined 14)")
                    Case Is = 94
                        sCustomTooltipPref = "RTS Primary Insurance CoPay Information"
                    Case Is = 95
                        sCustomTooltipPref = "Patient Portal Enrollment Status"
                    Case Else
                        sCustomTooltipPref = vbNullString
                End Select

                ' Each row's text starts with the field number followed by two tabs, so column 0
                ' holds the number that the reorder pass matches against the saved numbers.
                If sCustomTooltipPref <> vbNullString Then
                    .AddItem(siCount & vbTab & vbTab & sCustomTooltipPref, -333)
                End If

                ' The reset is needed because cases 48 and 80 may leave the string unassigned;
                ' without it the previous label would be added again under the new number.
                sCustomTooltipPref = vbNullString
            Next siCount

        End With

        ' Asks for the saved comma-separated field order and the tooltip delay from
        ' as_tooltip_prefs.
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "as_tooltip_prefs"
            .Columns = "preference_order, display_tooltip_delay"
            ' Single quotes in the practice id and preference key are doubled so they stay inside
            ' the SQL literals. The user id is a fixed value in default-preference mode and the
            ' current user otherwise.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & "and user_id = " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " " & "and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"
        End With

        ' DBLoadArray fills masSQLData with the result, indexed by column and then by row, and
        ' sets mlNumRows and miNumCols.
        siOldPos = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        ' The saved settings are used only when exactly one row comes back; with none or with
        ' several, the list keeps its numeric order with nothing checked and the delay field is
        ' not changed.
        If mlNumRows = 1 Then
            ' A trailing comma is added so the last number also ends with a comma and the comma
            ' search treats every entry alike.
            viSQLResults = masSQLData(1, 1) & ","
            choice = 0
            siToolTipPrefs = 0
            ' An empty saved order skips the reordering, but the delay below is still loaded.
            If masSQLData(1, 1) <> vbNullString Then
                Do Until choice = 1
                    ' Worked example: "3,1" becomes "3,1,". The first comma is at position 2, so 3
                    ' is taken and its row goes to slot 0 and is checked. The rest is "1,", so 1
                    ' goes to slot 1. The rest is then empty, InStr returns 0 and the loop ends.
                    choice = InStr(viSQLResults, ",")
                    If choice = 0 Then Exit Do
                    siTooltipOrder = CShort(Strings.Left(viSQLResults, choice - 1))
                    With mclstCustomToolTips
                        For siCount = 0 To 93
                            ' A saved 48 is matched only while the case description preference is
                            ' on, in line with the first pass, which adds row 48 only in that
                            ' case.
                            If siTooltipOrder <> 48 Or (gcOdbc.GetPracticePref(PreferenceKeyID.Case_Description_Display_pref, False) And siTooltipOrder = 48) Then
                                ' Rows are found by the number in column 0, not by position,
                                ' because earlier moves have already shifted the rows.
                                If .TextMatrix(siCount, 0) = CStr(siTooltipOrder) Then
                                    ' The matched row goes to the next free slot at the top, so
                                    ' the checked rows appear in the saved order. A saved number
                                    ' with no matching row moves nothing, but the slot counter
                                    ' still advances.
                                    .MoveItem(siCount, siToolTipPrefs)
                                    .Checked(siToolTipPrefs) = True
                                    Exit For
                                End If
                            End If
                        Next siCount
                        ' The selection is set back to the first row after each saved entry, so
                        ' the list ends with row 0 selected.
                        .ListIndex = 0
                        .Selected(.ListIndex) = True
                    End With
                    siToolTipPrefs = siToolTipPrefs + 1
                    ' Drops the number just handled and its comma, so the next InStr finds the end
                    ' of the next entry.
                    viSQLResults = Mid(viSQLResults, choice + 1)
                Loop
            End If
            ' The second column of the row is display_tooltip_delay, shown in the delay spinner.
            spnCustomToolTipDelay.Text = masSQLData(2, 1)
        End If
        lstCustomToolTips.Selected(0) = True

        ' Restores the normal cursor once the list is filled.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Boxes 0 to 6 are single days and box 7 excludes them: checking any day clears box 7, and
    ''' checking box 7 clears all seven days.
    ''' </summary>
    Private Sub chkSearchDayOfWeek_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSearchDayOfWeek.CheckStateChanged
        Dim iCount As Short
        Dim index As Short = chkSearchDayOfWeek.GetIndex(eventSender)
        If index <= 6 Then
            ' Clearing box 7 from here raises this handler again for index 7, but that call only
            ' acts on a checked state, so it stops there.
            If chkSearchDayOfWeek(index).CheckState = System.Windows.Forms.CheckState.Checked Then chkSearchDayOfWeek(7).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ' Each day cleared in this loop raises the handler for that day, which does nothing
            ' because the day is now unchecked.
            If chkSearchDayOfWeek(7).CheckState = System.Windows.Forms.CheckState.Checked Then
                For iCount = 0 To 6
                    chkSearchDayOfWeek(iCount).CheckState = System.Windows.Forms.CheckState.Unchecked
                Next iCount
            End If
        End If
        ' No mbLoading check here, so a change made while the form is loading also marks it dirty.
        mbDirty = True
    End Sub

    ''' <summary>
    ''' When focus leaves the group with every box unchecked, box 7 is checked so that some choice
    ''' is always stored.
    ''' </summary>
    Private Sub chkSearchDayOfWeek_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSearchDayOfWeek.Leave
        Dim iCount As Short
        Dim index As Short = chkSearchDayOfWeek.GetIndex(eventSender)

        For iCount = 0 To 7
            If chkSearchDayOfWeek(iCount).CheckState = System.Windows.Forms.CheckState.Checked Then Exit Sub
        Next iCount

        'No check boxes are checked.  Shorthand it
        chkSearchDayOfWeek(7).CheckState = System.Windows.Forms.CheckState.Checked
    End Sub

    ''' <summary>
    ''' The mbLoading guard keeps the text set during load from counting as a user edit.
    ''' </summary>
    Private Sub txtUserPrefName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserPrefName.Change
        If Not mbLoading Then mbDirty = True
    End Sub

    ''' <summary>
    ''' Turns msDefApptStatus into selections in cboDefApptStatus. Each code selects a fixed list
    ''' position: 2 is 0, 6 is 1, 4 is 2, 3 is 3 and 5 is 4. Other codes, including an empty entry,
    ''' select nothing. It never clears a selection, so selections made earlier stay.
    ''' </summary>
    Private Sub SetDefaultStatusPref()
        Dim iCount As Integer
        Dim xArrStatus() As String
        ' Example: "2,5" splits into "2" and "5", which select positions 0 and 4.
        xArrStatus = Split(msDefApptStatus, ",")
        For iCount = 0 To UBound(xArrStatus)
            Select Case xArrStatus(iCount)
                Case Is = CStr(2)
                    cboDefApptStatus.Items(0).Selected = True
                Case Is = CStr(3)
                    cboDefApptStatus.Items(3).Selected = True
                Case Is = CStr(4)
                    cboDefApptStatus.Items(2).Selected = True
                Case Is = CStr(5)
                    cboDefApptStatus.Items(4).Selected = True
                Case Is = CStr(6)
                    cboDefApptStatus.Items(1).Selected = True
                Case Else
                    'Do nothing
            End Select
        Next iCount
    End Sub

    ''' <summary>
    ''' Rebuilds msDefApptStatus from the selected status rows by joining each one's TagVariant with
    ''' commas. The string only survives a save and reload if those tags hold the codes that
    ''' SetDefaultStatusPref maps back to positions.
    ''' </summary>
    Private Sub BuildDefaultStatusPrefString()
        Dim iCount As Integer
        ' Starting empty means no selected rows leave an empty string, which the trim below leaves
        ' as it is.
        msDefApptStatus = vbNullString
        With cboDefApptStatus
            For iCount = 0 To .ListCount - 1
                If .Items(iCount).Selected Then
                    msDefApptStatus = msDefApptStatus & .Items(iCount).TagVariant & ","
                End If
            Next iCount
        End With
        'Trim off last comma
        If Not msDefApptStatus = vbNullString Then
            ' Example: tags "2" and "3" give "2,3,"; Mid up to length minus one leaves "2,3".
            msDefApptStatus = Mid(msDefApptStatus, 1, Len(msDefApptStatus) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Any change to this checkbox marks the form dirty, with no loading check.
    ''' </summary>
    Private Sub chkRefreshApptLookup_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRefreshApptLookup.CheckStateChanged
        mbDirty = True
    End Sub

End Class
