' Provides the report filter form's text search over the sort options list and over the custom
' filter field labels. It also holds the Exclude/Include radio buttons that lock or unlock the
' status panel and date filtering, the dirty tracking for security items, the test for whether a
' date range should run against the report server, and the enabling of the totals-only check box.
' Both Find and Find Next pairs share msSearchString, msMatchCaseBool and SearchColIndex, so a
' find in one area moves the resume point of the other. Each Find fills these fields from the find
' dialog and enables its Find Next button. Find Next does nothing until a Find has stored text,
' and it disables itself when no later match remains.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.App


Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' Marker text a totals cell holds when no total applies; EnableDisableTotalLinesOnlyCheckBox
    ''' treats it like an empty cell.
    ''' </summary>
    Private Const mmNoTotal As String = "n/a"

#Region "GalraNo Form Interface Objects"

#End Region

#Region "   Find Next Sorting Option Stuff   "
    'clicking cmdFind opens the form to enter the find action
    Private Sub FindSortingOptionText()
        Dim LcSystemFormsForm As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, Nothing, gcODBC.SourceApp)
        On Error GoTo ErrorHandler
        ' Find Next stays disabled until a first match is found, so it cannot resume from an
        ' earlier search.
        CmdFindNextSorting.Enabled = False
        lstSort.Focus()

        With LcSystemFormsForm
            .DisplayForm = .ModeFindSpread
            .Mode = .ModeFindSpread
            .Go()
            ' If the find text is empty or the find is canceled, the method returns and Find Next stays disabled.
            If .FindString = vbNullString Or .IsCanceled Then Exit Sub
            msMatchCaseBool = .MatchCase
            ' The search starts at row 0, so a new find always begins at the top; SearchListRow
            ' gives -1 when nothing matches, which also clears the selection.
            lstSort.ListIndex = lstSort.SearchListRow(0, .FindString, msMatchCaseBool)
            If lstSort.ListIndex > -1 Then
                ' The matched row is kept in SearchColIndex, and CmdFindNextSorting_Click resumes
                ' from the row after it.
                SearchColIndex = CShort(lstSort.ListIndex)
                msSearchString = .FindString
                CmdFindNextSorting.Enabled = True
                CmdFindNextSorting.Focus()
            Else
                mcMisc.ShowMessageBox("Text not found", MsgBoxStyle.Information, "")
            End If
        End With
        LcSystemFormsForm = Nothing
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType().Name, "FindSortingOptionText")

        ' Resume CleanUp clears the pending error and leaves through the end of the method.
        Resume CleanUp
CleanUp:
    End Sub

    'find the next occurance of the string entered in the cmdFind action
    Private Sub CmdFindNextSorting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFindNextSorting.Click
        On Error GoTo ErrorHandler
        If msSearchString = "" Then Exit Sub
        ' Continues one row past the last match; a last hit at row 4 means the search resumes at
        ' row 5.
        lstSort.ListIndex = lstSort.SearchListRow(SearchColIndex + 1, msSearchString, msMatchCaseBool)
        If lstSort.ListIndex > -1 Then
            SearchColIndex = CShort(lstSort.ListIndex)
        ElseIf lstSort.ListIndex = -1 Then
            ' No later row matched, so the search is over and Find Next stays off until a new
            ' Find.
            mcMisc.ShowMessageBox("Search Completed", MsgBoxStyle.Information, "")
            CmdFindNextSorting.Enabled = False
        End If

        Exit Sub
ErrorHandler:

    End Sub
#End Region

#Region "    FindFilter2 Options  "

    Private Sub FindFilter2OptionText()
        Dim LcSystemFormsForm As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, Nothing, gcODBC.SourceApp)
        On Error GoTo ErrorHandler
        CmdFilter2FindNexttext.Enabled = False
        lstSort.Focus()

        Dim idx As Short
        Dim i As Integer
        Dim strCustomField As String

        With LcSystemFormsForm
            .DisplayForm = .ModeFindSpread
            .Mode = .ModeFindSpread
            .Go()
            If .FindString = vbNullString Or .IsCanceled Then Exit Sub

            msMatchCaseBool = .MatchCase

            ' Field numbers run from 1 while the control arrays start at 0, hence the i - 1; blank
            ' labels are skipped.
            For i = 1 To miCustomFields
                If lblCustomField.Item(i - 1).Text <> vbNullString Then
                    strCustomField = lblCustomField.Item(i - 1).Text
                    strCustomField = strCustomField.ToLower
                    ' The stored search text is lowercased, and ProcessFindNextFilter2 reuses it
                    ' for the next match.
                    msSearchString = .FindString.ToLower

                    If msMatchCaseBool Then
                        ' CShort of a Boolean gives -1 for True and 0 for False, so idx <> 0 means
                        ' the whole label equals the search text.
                        idx = CShort(strCustomField.Equals(msSearchString))
                        If idx <> 0 Then
                            ' SearchColIndex holds the 1-based field number, so the next search
                            ' starts at the following field.
                            SearchColIndex = CShort(i)
                            CmdFilter2FindNexttext.Enabled = True
                            cboCustomFilterExp.Item(i - 1).Focus()
                            GoTo CleanUp
                        End If
                    Else
                        ' Without the match-case flag, any occurrence inside the label counts;
                        ' IndexOf returns -1 when the text is absent.
                        idx = CShort(strCustomField.IndexOf(msSearchString))
                        If idx >= 0 Then
                            SearchColIndex = CShort(i)
                            CmdFilter2FindNexttext.Enabled = True
                            cboCustomFilterExp.Item(i - 1).Focus()
                            GoTo CleanUp
                        End If
                    End If
                End If
            Next i

            ' Reached only when the loop ends without jumping to CleanUp, that is, when no label
            ' matched.
            mcMisc.ShowMessageBox("Text not found", MsgBoxStyle.Information, "")
        End With

CleanUp:
        LcSystemFormsForm = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType().Name, "FindFilter2OptionText")

        Resume CleanUp
    End Sub
    Private Sub ProcessFindNextFilter2()
        On Error GoTo ErrorHandler
        If msSearchString = "" Then Exit Sub

        ' With 5 custom fields and a last match at field 3, only fields 4 and 5 are checked.
        Dim iStart As Integer = SearchColIndex + 1
        Dim idx As Short
        Dim strCustomField As String
        Dim i As Integer

        For i = iStart To miCustomFields
            If lblCustomField.Item(i - 1).Text <> vbNullString Then
                strCustomField = lblCustomField.Item(i - 1).Text
                strCustomField = strCustomField.ToLower
                msSearchString = msSearchString.ToLower
                If msMatchCaseBool Then
                    idx = CShort(strCustomField.Equals(msSearchString))
                    If idx <> 0 Then
                        SearchColIndex = CShort(i)
                        cboCustomFilterExp.Item(i - 1).Focus()
                        GoTo CleanUp
                    End If
                Else
                    idx = CShort(strCustomField.IndexOf(msSearchString))
                    If idx >= 0 Then
                        SearchColIndex = CShort(i)
                        cboCustomFilterExp.Item(i - 1).Focus()
                        GoTo CleanUp
                    End If
                End If
            End If
        Next i

        ' A For loop that completes leaves i one past miCustomFields, and if iStart already
        ' exceeds it the loop never runs and i keeps that value; a match jumps to CleanUp, so this
        ' test holds whenever nothing matched.
        If i >= miCustomFields Then
            mcMisc.ShowMessageBox("Search Completed", MsgBoxStyle.Information, "")
            CmdFilter2FindNexttext.Enabled = False
        End If

CleanUp:
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType().Name, "CmdFindNextFilter2_Click")

        Resume CleanUp
    End Sub
    Private Sub CmdFilter2Findtext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFilter2Findtext.Click
        FindFilter2OptionText()
    End Sub
    Private Sub CmdFilter2FindNexttext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFilter2FindNexttext.Click
        Dim i As Integer
        For i = 1 To miCustomFields
            ' Resets the back colour of every filter expression box before moving to the next
            ' match.
            cboCustomFilterExp.Item(i - 1).BackColor = Color.White
        Next i
        ProcessFindNextFilter2()
    End Sub
#End Region

    Private Sub optExcIncAll1_CheckedChanged(sender As Object, e As EventArgs) Handles optExcIncAll1.CheckedChanged

        ' Skipped while the form is being populated, so loading values does not mark the filter as
        ' changed.
        If mbLoading Then Exit Sub
        ' CheckedChanged fires both for the button losing the check and the one gaining it, so
        ' these flags are set either way; only the checked one acts.
        mbDirty = True
        mbFilter = True

        If optExcIncAll1.Checked Then
            'Exclude All
            'clear and disable all the existing selections on the Status frame based on
            'the Exclude All radio button choice
            If pnlStatus.Visible Then
                ' The five status boxes are cleared and the panel locked only when the panel is
                ' shown; date filtering is turned off in every case.
                chkStatus(0).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkStatus(1).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkStatus(2).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkStatus(3).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkStatus(4).CheckState = System.Windows.Forms.CheckState.Unchecked
                pnlStatus.Enabled = False
            End If
            MMToggleProcessFilterDates(False)
        End If
    End Sub
    Private Sub optExcIncAll2_CheckedChanged(sender As Object, e As EventArgs) Handles optExcIncAll2.CheckedChanged

        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

        If optExcIncAll2.Checked Then
            'Exclude Individual too
            'exclude based on the status criteria and any exclusions on the security tab
            If pnlStatus.Visible Then pnlStatus.Enabled = True
            MMToggleProcessFilterDates(True)
        End If
    End Sub
    Private Sub optExcIncAll3_CheckedChanged(sender As Object, e As EventArgs) Handles optExcIncAll3.CheckedChanged

        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

        If optExcIncAll3.Checked Then
            'Only include individual
            'include based on the status criteria and any selections on the security tab
            If pnlStatus.Visible Then pnlStatus.Enabled = True
            MMToggleProcessFilterDates(True)

        End If

    End Sub
    Private Sub chkSecurityItem_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSecurityItem.CheckStateChanged
        Dim Index As Short = chkSecurityItem.GetIndex(DirectCast(sender, CheckBox))

        ' Changes made while loading do not count as edits.
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True
    End Sub
    Private Sub CheckRunFromReportServer(sData As String)
        ' Only a range of two quoted yyyyMMdd values joined by "and" is handled; text with an
        ' underscore or without "and" leaves mbRunFromReportServer unchanged.
        If sData.Contains("_") Or Not sData.Contains("and") Then
            Return
        End If

        Dim colDateValue1 As DateTime
        Dim colDateValue2 As DateTime

        Dim delim(0) As String
        delim(0) = "and"
        Dim lines = sData.Split(delim, StringSplitOptions.None)

        If lines(0).Length > 0 Then
            ' Quotes are removed and the text trimmed, then characters 0-3, 4-5 and 6-7 give year,
            ' month and day.
            lines(0) = lines(0).Replace("'", "").Trim
            Dim year As Integer = Convert.ToInt32(lines(0).Substring(0, 4))
            Dim month As Integer = Convert.ToInt32(lines(0).Substring(4, 2))
            Dim dateyr As Integer = Convert.ToInt32(lines(0).Substring(6, 2))
            ' The first value is the range start and goes to colDateValue2; an empty part leaves
            ' its date at the DateTime default.
            colDateValue2 = New DateTime(year, month, dateyr)

        End If
        If lines(1).Length > 0 Then
            lines(1) = lines(1).Replace("'", "").Trim
            Dim year As Integer = Convert.ToInt32(lines(1).Substring(0, 4))
            Dim month As Integer = Convert.ToInt32(lines(1).Substring(4, 2))
            Dim dateyr As Integer = Convert.ToInt32(lines(1).Substring(6, 2))
            colDateValue1 = New DateTime(year, month, dateyr)
        End If
        ' Span of the range, end minus start.
        Dim diff = colDateValue1.Subtract(colDateValue2)

        ' A 90-day range with the completed-days preference at 60 passes the first test. The
        ' report server must also be set up with a database name, off-line running must be
        ' enabled, and its server must differ from the main connection's. Nothing here sets the
        ' flag back to False.
        If diff.TotalDays >= lcODBC.GetPracticePref(PreferenceKeyID.RnU_RPT_COMPLETED_DAYS, False) _
            AndAlso mcODBCRS IsNot Nothing AndAlso mcODBCRS.DBName <> vbNullString _
            And lcODBC.GetPracticePref(PreferenceKeyID.REPORT_RUN_OFF_LINE_SQL, False) _
            AndAlso mcODBC.DBServer <> mcODBCRS.DBServer Then
            mbRunFromReportServer = True
        End If

    End Sub
    Private Sub EnableDisableTotalLinesOnlyCheckBox()
        Dim i As Integer
        Dim j As Integer
        Dim enable As Boolean = False
        For i = 0 To mclstTotals.Items.Count - 1
            ' Columns 0 and 1 are not examined; a total exists when a cell has text other than
            ' empty or mmNoTotal and a real picture.
            For j = 2 To mclstTotals.Columns - 1

                If mclstTotals.CellText(i, j) = mmNoTotal OrElse mclstTotals.CellText(i, j) = String.Empty Then
                Else
                    ' A cell whose picture is the list box's null image is skipped even if it has
                    ' text.
                    If TypeOf (mclstTotals.CellPicture(i, j)) Is MITAREXListBox.MITAREXNullImage Then
                        Continue For
                    End If
                    enable = True
                    ' Exit For leaves only the column loop; the row loop keeps scanning, but
                    ' enable cannot turn back to False.
                    Exit For
                End If
                If enable Then
                    Exit For
                End If
            Next j
        Next i
        chkSumOnly.Enabled = enable
        ' Clearing the box when it is disabled keeps a totals-only setting from staying on when no
        ' totals exist.
        If Not enable Then
            chkSumOnly.Checked = False
        End If
    End Sub

End Class
