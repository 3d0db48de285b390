' Code-behind for a financial information grid, covering how the form opens, how it saves, and how
' cell values are formatted, checked and linked. CheckFinancialInfoDetails sets meMode by looking
' up the stored record, and cmdOK_Click reads meMode and mbDirty to choose between closing,
' inserting and updating. mRow and mCol are captured in sprInfo_CellEditChange, used by FormatCell
' and then reset to 0. The Change and LeaveCell handlers both call FormatCell, so formatting
' happens once per edit. The Y/N rows are 3, 6, 12 and 16, the percentage rows are 11 and 15, and
' the other rows hold currency.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmFinancialInfo
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Sets meMode to open when a person_payer_fin_info row with msFinancialInfoID exists, and to
    ''' new otherwise. Comparing a String with Nothing treats Nothing as empty, so an empty ID also
    ''' skips the query and gives new.
    ''' </summary>
    Private Sub CheckFinancialInfoDetails()
        Dim vResult As Short, vCols As Short, vRows As Integer
        Dim vFinancialInfoID(,) As String = Nothing

        If msFinancialInfoID <> Nothing Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_payer_fin_info"
                .Columns = "financial_info_id "
                ' Each quote is doubled so the ID stays inside the SQL literal, for example O'B
                ' becomes O''B.
                .Where = "WHERE financial_info_id = '" & Replace(msFinancialInfoID, "'", "''") & "'"
            End With

            ' Only the row count in vRows is used here; the loaded values are not read.
            vResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, vFinancialInfoID, vCols, vRows, Nothing))
        Else
            vRows = 0
        End If

        If vRows > 0 Then
            meMode = InsListMode.ngModeOpen
        Else
            meMode = InsListMode.ngModeNew
        End If
    End Sub
    ''' <summary>
    ''' p is a Static local, so it keeps its value across clicks on this form instance. Once set, it
    ''' turns the next save of an existing record into an insert.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim val As Short
        Dim sPatPrevSelfRun As String
        Dim sPracEncdriven As String
        Static p As Boolean = False

        sPracEncdriven = String.Empty
        sPatPrevSelfRun = String.Empty

        ' An open record with no edits closes without saving. A new record always goes on to
        ' validation, even when nothing has changed.
        If meMode <> InsListMode.ngModeNew AndAlso mbDirty = False Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        If ValidateData() Then
            If meMode = InsListMode.ngModeNew Then
                SQL(SQLCallTypes.ngSQLInsertBenefitInfo)
            Else
                ' Preference values are trimmed and uppercased so that, for example, " y" matches
                ' "Y".
                sPracEncdriven = ((mcODBC.GetPracticePref(PreferenceKeyID.ceriPracEncWorklistWorkflow, False)).ToString()).Trim().ToUpper()
                sPatPrevSelfRun = ((mcODBC.GetPracticePref(PreferenceKeyID.ceriEncPatPrevSelfRun, False)).ToString()).Trim().ToUpper()

                If sPracEncdriven = "Y" And msEncounterID = String.Empty And mbEncounterMode = True And msBenefitInfo <> "Y" Then
                    val = mcMisc.ShowMessageBox("You must create a new Financial Information form that can be associated to an encounter", MsgBoxStyle.Information, "GalraNo")
                    ' Only a return of 1 shows the encounter fields, sets p and keeps the form
                    ' open. Any other return falls through to the close below without saving
                    ' anything.
                    If val = 1 Then
                        grpEncNumber.Visible = True
                        LoadEncFields(msEncounterID, Nothing)
                        p = True
                        Exit Sub
                    End If
                Else
                    ' p was set by an earlier click that asked for a new encounter-linked form, so
                    ' a new row is inserted instead of updating the existing one.
                    If p Then
                        SQL(SQLCallTypes.ngSQLInsertBenefitInfo)
                    Else
                        SQL(SQLCallTypes.ngSQLUpdateBenefitInfo)
                    End If
                End If
            End If

            ' Reached after a save, or after the message branch when its return was not 1.
            mbDirty = False
            Me.Close()
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub sprInfo_BlockSelected(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadBlockArgs) Handles sprInfo.BlockSelected
    End Sub
    ''' <summary>
    ''' Records the edited cell so FormatCell can find it later. When an opened record is edited in
    ''' encounter mode with patient responsibility enabled, the encounter group is shown. The drill
    ''' button is enabled only when the worklist preference is "Y", and that preference is read on
    ''' every call.
    ''' </summary>
    Private Sub sprInfo_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprInfo.CellEditChange
        Dim sPracEncdriven As String = String.Empty

        sPracEncdriven = ((mcODBC.GetPracticePref(PreferenceKeyID.ceriPracEncWorklistWorkflow, False)).ToString()).Trim().ToUpper()

        mCol = col
        mRow = row
        If (mbEncounterMode = True And msBenefitInfo <> "Y") Then
            If mbPatResponsibiltyEnabled = True Then
                If meMode = InsListMode.ngModeOpen Then
                    grpEncNumber.Visible = True
                    If sPracEncdriven = "Y" Then
                        cmdDrill.Enabled = True
                    End If
                End If
            End If
        End If
        ValidateComboCell(row)
    End Sub
    Private Sub txtNotes_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.TextChanged
        mbDirty = True
    End Sub
    ''' <summary>
    ''' Any change marks the form dirty and formats the cell. On the Y/N rows, the first letter
    ''' picks the combo item: y gives 0, n gives 1, anything else gives -1. Empty text leaves the
    ''' current selection alone.
    ''' </summary>
    Private Sub sprInfo_Change(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprInfo.Change
        Dim Value As String = String.Empty
        mbDirty = True
        FormatCell()

        If sprInfo.Row = 3 Or sprInfo.Row = 6 Or sprInfo.Row = 12 Or sprInfo.Row = 16 Then
            sprInfo.GetText(eventArgs.Col, eventArgs.Row, Value)
            If Value <> String.Empty Then
                If CStr(Char.ToLower(Value.Chars(0))) = "y" Then
                    sprInfo.TypeComboBoxCurSel = 0
                ElseIf CStr(Char.ToLower(Value.Chars(0))) = "n" Then
                    sprInfo.TypeComboBoxCurSel = 1
                Else
                    sprInfo.TypeComboBoxCurSel = -1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Matches the typed-letter rule in sprInfo_Change, but acts on the key itself. Enter turns on
    ''' replace mode and sends Shift+Home, which selects back to the start of the cell text.
    ''' </summary>
    Private Sub sprInfo_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprInfo.KeyDownEvent
        If sprInfo.Row = 3 Or sprInfo.Row = 6 Or sprInfo.Row = 12 Or sprInfo.Row = 16 Then
            Select Case eventArgs.KeyCode
                Case Asc("Y"), Asc("y")
                    sprInfo.TypeComboBoxCurSel = 0
                Case Asc("N"), Asc("n")
                    sprInfo.TypeComboBoxCurSel = 1
            End Select
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            sprInfo.EditModeReplace = True
            System.Windows.Forms.SendKeys.Send("+{HOME}")
            sprInfo.EditModeReplace = False
        End If
    End Sub
    ''' <summary>
    ''' Rows below 4, row 16 and a reset mRow of 0 are not reformatted. The one exception is row 1,
    ''' which sets column 2 to TypeHAlign 1, and this branch does not reset mRow.
    ''' </summary>
    Private Sub FormatCell()
        Dim sText As String = String.Empty

        sprInfo.EditModeReplace = True

        If (mRow < 4) Or (mRow = 16) Then
            If mRow = 1 Then
                sprInfo.Col = 2
                sprInfo.Row = 1
                sprInfo.TypeHAlign = 1
            End If

        Else
            sprInfo.GetText(mCol, mRow, sText)
            ' Percentage rows: for example, "12.5" becomes "12.50%". Values of zero or less are
            ' left as typed.
            If mRow = 11 Or mRow = 15 Then
                If IsNumeric(sText) Then
                    If Val(sText) > 0 Then
                        sprInfo.SetText(mCol, mRow, VB6.Format(sText, "###.00") & "%")
                    End If
                End If
            Else
                ' Currency rows: "1234.5" becomes "$1,234.50" and zero becomes "$0.00", while
                ' negative values stay as typed.
                If IsNumeric(sText) Then
                    If Val(Replace(sText, "$", "")) > 0 Then
                        ' The edit length is set before the longer formatted text is written back.
                        sprInfo.TypeEditLen = 21
                        sprInfo.SetText(mCol, mRow, VB6.Format(sText, "$###,###,###.00"))
                    ElseIf Val(Replace(sText, "$", "")) = 0 Then
                        sprInfo.SetText(mCol, mRow, "$0.00")
                    End If
                End If
            End If
            ' Resetting mRow to 0 makes a second FormatCell call for the same edit, for example
            ' from LeaveCell after Change, do nothing.
            mRow = 0
            mCol = 0
        End If
    End Sub
    ''' <summary>
    ''' Formats the cell just left and, for rows below 16, moves the active cell to column 2 of the
    ''' new row. It then checks the percentage rows and applies the links between rows that depend
    ''' on a "No" answer.
    ''' </summary>
    Private Sub sprInfo_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadLeaveCellArgs) Handles sprInfo.LeaveCell
        Dim sText As String = String.Empty
        Call FormatCell()
        If eventArgs.Row < 16 Then
            sprInfo.SetActiveCell(2, eventArgs.newRow)
            sprInfo.Action = 0
        End If
        sprInfo.EditModeReplace = False

        Dim sText1 As String = String.Empty
        Dim sText2 As String = String.Empty
        Dim sText3 As String = String.Empty
        Dim sText4 As String = String.Empty
        Dim sText5 As String = String.Empty
        Dim sText6 As String = String.Empty


        sprInfo.GetText(2, 11, sText1)
        If sText1 <> String.Empty Then
            ' After the "%" is stripped, values from 0 to 100 pass. For example, "150.00%" reads
            ' as 150, so a message is shown and focus returns to row 11.
            If CDbl(Replace(sText1, "%", "")) < 0 Or CDbl(Replace(sText1, "%", "")) > 100 Then
                Call mcMisc.ShowMessageBox("Please enter a value greater than 0 and less than or equal to 100%", MsgBoxStyle.Question, "GalraNo")
                Call sprInfo.SetActiveCell(2, 11)
                Call sprInfo.Focus()
            End If
        End If

        sprInfo.GetText(2, 15, sText2)
        If sText2 <> String.Empty Then
            If CDbl(Replace(sText2, "%", "")) < 0 Or CDbl(Replace(sText2, "%", "")) > 100 Then
                Call mcMisc.ShowMessageBox("Please enter a value greater than 0 and less than or equal to 100%", MsgBoxStyle.Question, "GalraNo")
                Call sprInfo.SetActiveCell(2, 15)
                Call sprInfo.Focus()
            End If
        End If

        sprInfo.EditModeReplace = False

        ' The comparison is exact and case-sensitive. When row 12 is "No", row 15 is cleared,
        ' locked and painted with the form's background colour.
        sprInfo.GetText(2, 12, sText3)
        If sText3 = "No" Then
            With sprInfo
                .Col = 2
                .Row = 15
                .Lock = True
                .BackColor = Me.BackColor
                .SetText(2, 15, String.Empty)
            End With


        End If

        ' When row 6 is "No", rows 7 and 8 are locked and filled with copies of rows 4 and 5.
        sprInfo.GetText(2, 6, sText4)
        If sText4 = "No" Then

            sprInfo.GetText(2, 4, sText5)
            With sprInfo
                .Col = 2
                .Row = 7
                .Lock = True
                .BackColor = Me.BackColor
                .SetText(2, 7, sText5)

            End With

            sprInfo.GetText(2, 5, sText6)

            With sprInfo
                .Col = 2
                .Row = 8
                .Lock = True
                .BackColor = Me.BackColor
                .SetText(2, 8, sText6)

            End With

        End If

        ' The With blocks above moved .Row to 15, 7 or 8, so the row is set back to the row being
        ' entered.
        sprInfo.Row = eventArgs.newRow
    End Sub
    ''' <summary>
    ''' Replaces the shared mcTrans with a new object and, when an ID exists, fills it with a SELECT
    ''' on this record. That object is then passed to MITAREXWhoWhen. With no ID, the viewer gets an
    ''' uninitialised transaction.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim myWhoWhen As MITAREXWhoWhen

        mcTrans = New MITAREXTransType

        If msFinancialInfoID <> Nothing Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_payer_fin_info"
                .Where = "WHERE financial_info_id = '" & Replace(msFinancialInfoID, "'", "''") & "'"
            End With
        End If

        myWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)
        With myWhoWhen
            .TransObject = mcTrans
            .Go()
        End With
        myWhoWhen = Nothing
    End Sub
    Private Sub sprInfo_EditChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sprInfo.EditChange

    End Sub
    ''' <summary>
    ''' Colours the column 1 label of rowNum black for numeric text and red otherwise. It returns
    ''' False only for text that is both non-empty and non-numeric, so empty text returns True even
    ''' though it is marked red.
    ''' </summary>
    Private Function CheckNumericOrEmpty(ByVal sCellValue As String, ByVal rowNum As Integer) As Boolean
        CheckNumericOrEmpty = True
        If (sCellValue = String.Empty) Then
            With sprInfo
                .Col = 1
                .Row = rowNum
                .ForeColor = System.Drawing.Color.Red
            End With
        ElseIf (IsNumeric(sCellValue)) Then
            With sprInfo
                .Col = 1
                .Row = rowNum
                .ForeColor = System.Drawing.Color.Black
            End With

        Else
            With sprInfo
                .Col = 1
                .Row = rowNum
                .ForeColor = System.Drawing.Color.Red
            End With
            CheckNumericOrEmpty = False
        End If
    End Function
End Class
