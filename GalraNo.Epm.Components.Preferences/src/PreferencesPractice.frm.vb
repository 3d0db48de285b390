' Handles part of the practice preferences dialog: it loads and saves several option grids and
' list boxes against tables keyed by the current practice, reacts to check box changes, and
' validates the SSN exclusion field. Loads fill the shared mcTrans object and call
' gcOdbc.DBLoadArray. That call returns a two-dimensional string array indexed (column, row) and
' sets the shared miNumCols and mlNumRows fields. Saves build an array of statements in which slot
' 1 deletes the practice's existing rows and later slots insert the current state, all passed to
' DBExecManyTS in one call. The mbLoading flag stops dirty marking and some messages while the
' form fills itself. User edits mark the form or a tab dirty through mbDirty, SetTabDirty or
' mabTabDirty.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.MedNecAPI
Imports GalraNo.Epm.Utilities

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

    'Trans Spread Options table

#Region "Load Slid Fee schd"
    ''' <summary>
    ''' Builds the sliding fee alert grid: it locks column 1 and writes the captions there, then
    ''' shows the check image in column 2 for each alert whose flag in practice_misc is Y.
    ''' </summary>
    Private Sub MMLoadSlidingFeeSpread()
        'Loads the Slid Fee spread

        Dim iR As Short

        Dim iSpds As Short

        Dim asTransFlds(,) As String

        Dim lRetryInd As Short

        'Lock all the cells
        With sprSlidingFeeAlerts
            ' Rows 1 through 32 of the caption column are locked so the labels can't be edited.
            For iR = 1 To 32
                .Col = 1
                .Row = iR

                .Lock = True
            Next iR

            .Col = 1
            .Row = 1

            ' Only cell (1,1) is made bold, because Col and Row point at it at this moment.
            .Font = VB6.FontChangeBold(.Font, True)
            .SetText(1, 1, "Sliding Fee Alerts")
            ' Caption rows 2 to 7 follow the order of the selected columns: row 2 matches
            ' slide_alert_schedule_ind and row 7 matches slide_alert_verify_dt_ind.
            .SetText(1, 2, "Schedule Name")
            .SetText(1, 3, "Percent of Discount")
            .SetText(1, 4, "Family Size")
            .SetText(1, 5, "Family Income")
            .SetText(1, 6, "Minimum Value")
            .SetText(1, 7, "Verify Date")
        End With

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_misc"
            .Columns = "slide_alert_schedule_ind, slide_alert_discount_ind, slide_alert_family_size_ind, "
            .Columns = .Columns & "slide_alert_income_ind, slide_alert_min_value_ind, slide_alert_verify_dt_ind "
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
        End With

        ' The single practice_misc row comes back as asTransFlds(column, 1), with one entry per
        ' selected flag column.
        lRetryInd = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTransFlds, miNumCols, mlNumRows))

        'set the type of the spread to Text box to be able to insert pictures
        With sprSlidingFeeAlerts
            ' Each of rows 1 to 7 in column 2 is first reset to a picture cell with no image, so a
            ' flag that is no longer Y shows as blank.
            For iSpds = 1 To 7
                .Col = 2
                .Row = iSpds
                .CellType = 9
                .TypePictCenter = True
                .TypePictMaintainScale = False
                .TypePictStretch = False
                .TypePictPicture = Nothing
            Next iSpds

            iR = 1
            ' iR walks the selected columns while iSpds walks the grid rows, one apart: grid row 2
            ' reads column 1 and row 7 reads column 6. A flag counts when it trims and uppercases
            ' to Y, so " y" also shows the check.
            For iSpds = 2 To 7
                If UCase(Trim(asTransFlds(iR, 1))) = "Y" Then
                    .Col = 2
                    .Row = iSpds
                    .CellType = 9
                    .TypePictCenter = True
                    .TypePictMaintainScale = False
                    .TypePictStretch = False
                    .TypePictPicture = imgCheck.Image
                End If
                iR = iR + 1
            Next iSpds

            .Row = -1
            .Col = -1
        End With

    End Sub
#End Region
#Region "Go"

    ''' <summary>
    ''' Shows the form modally; the call returns only after the dialog closes.
    ''' </summary>
    Public Sub Go()

        ShowDialog()

    End Sub
#End Region
#Region "Save Report Server Reports"
    ''' <summary>
    ''' Replaces the practice's report_server_reports rows with one row per checked report type.
    ''' When the list is empty it returns before anything is deleted or written.
    ''' </summary>
    Private Sub MMSaveRptSvrRpts()

        Dim iRows As Short
        Dim iRCnt As Short
        Dim iX As Short
        Dim lRetryInd As Short
        Dim lRetval As Short
        Dim sSQL As String
        Dim asSQL() As MITAREXTransTSType

        With mclstRptSvrRpts
            iRows = CShort(.ListCount)
            If iRows < 1 Then

                Exit Sub
            End If

            ' ReDim sets the upper bound to iRows + 1: slot 1 holds the delete and slots 2 through
            ' iRows + 1 leave room for one insert per list item. Slot 0 is not filled.
            ReDim asSQL(iRows + 1)

            ' Every slot from 1 up gets a new object before any Sql is assigned, so the later
            ' assignments always have an object to write to.
            For lRetryInd = 1 To UBound(asSQL)
                asSQL(lRetryInd) = New MITAREXTransTSType
            Next lRetryInd

            ' The delete comes first, so report types that are unchecked now are removed and only
            ' the inserts that follow remain.
            asSQL(1).Sql = "delete from report_server_reports " & "where practice_id = '" & gcMisc.PracticeID & "'"

            iRCnt = 1
            For iX = 0 To iRows - 1
                ' Only checked items advance iRCnt, so the inserts pack into consecutive slots
                ' from 2 on. With three of ten items checked, slots 2 to 4 are used.
                If .Checked(iX) Then
                    iRCnt = iRCnt + 1
                    ' The report type from TextMatrix(iX) and the description from column 2 both
                    ' pass through DBCheckSingleQuotes before being joined into the statement
                    ' text.
                    sSQL = "insert into report_server_reports " & "(practice_id, report_type, description) values " & "('" & gcMisc.PracticeID & "', " & gcOdbc.DBCheckSingleQuotes(.TextMatrix(iX)) & ", " & "'" & gcOdbc.DBCheckSingleQuotes(.TextMatrix(iX, 2)) & "')"
                    asSQL(iRCnt).Sql = sSQL

                    asSQL(iRCnt).Signature = SignatureFormat.SignatureBlankTS
                End If

            Next iX
        End With
        ' All statements go to DBExecManyTS in one call, and its result is passed to
        ' gcMisc.Process.
        lRetval = gcMisc.Process(gcOdbc.DBExecManyTS(asSQL))

    End Sub
#End Region
#Region "Save Charge Sequence Ranges"
    ''' <summary>
    ''' Rewrites practice_chg_hld_tank_seq for the practice from every list row, numbering the rows
    ''' by their position in the list. An empty list returns before anything is deleted.
    ''' </summary>
    Private Sub MMSaveChgSeqRanges()

        Dim iRows As Short
        Dim iRCnt As Short
        Dim iX As Short
        Dim lRetryInd As Short
        Dim lRetval As Short
        Dim sSQL As String
        Dim asSQL() As MITAREXTransTSType

        With mclstChgSeq
            iRows = CShort(.ListCount)
            If iRows < 1 Then

                Exit Sub
            End If

            ' As in the report save, slot 1 is the delete and slots 2 through iRows + 1 hold one
            ' insert per list row.
            ReDim asSQL(iRows + 1)

            For lRetryInd = 1 To UBound(asSQL)
                asSQL(lRetryInd) = New MITAREXTransTSType()
            Next lRetryInd

            asSQL(1).Sql = "delete from practice_chg_hld_tank_seq " & "where practice_id = '" & gcMisc.PracticeID & "'"

            iRCnt = 1
            For iX = 0 To iRows - 1
                ' seq_nbr is taken before iRCnt is increased. List row 0 gets seq_nbr 1 and goes
                ' into slot 2, and row 1 gets 2 and goes into slot 3, so the saved numbering
                ' follows the list order.
                sSQL = "insert into practice_chg_hld_tank_seq " & "(practice_id, cpt4_code_range, seq_nbr) values " & "('" & gcMisc.PracticeID & "', " & "'" & gcOdbc.DBCheckSingleQuotes(.TextMatrix(iX)) & "', " & iRCnt & ")"

                iRCnt = iRCnt + 1
                asSQL(iRCnt).Sql = sSQL


                asSQL(iRCnt).Signature = SignatureFormat.SignatureBlankTS
            Next iX
        End With

        lRetval = gcMisc.Process(gcOdbc.DBExecManyTS(asSQL))

    End Sub
#End Region
#Region "Load Report Server Reports"
    ''' <summary>
    ''' Fills the report type list with ten fixed entries, all unchecked, then checks those whose
    ''' type is stored for the practice in report_server_reports.
    ''' </summary>
    Private Sub MMLoadRptSvrRpts()

        Dim asTransFlds(,) As String
        Dim iCCnt As Short
        Dim iDCnt As Short
        Dim iX As Short
        Dim lReturn As Short
        Dim sDesc As String

        ' The wait cursor stays on through the fill and the query and is reset to the default at
        ' the end.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With mclstRptSvrRpts
            'Line 1
            .AddItem(MITAREXRptSvrType.RPTSVR_GEN, MITAREXListBox._ItemData_Position.ITM_BEGINNING)

            .CellText(0, 2) = "General"
            .Checked(0) = False
            'Line 2
            .AddItem(MITAREXRptSvrType.RPTSVR_AR, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(1, 2) = "Accounts Receivable"
            .Checked(1) = False
            'Line 3
            .AddItem(MITAREXRptSvrType.RPTSVR_AA, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(2, 2) = "Aging Analysis"
            .Checked(2) = False
            'Line 4
            .AddItem(MITAREXRptSvrType.RPTSVR_CO, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(3, 2) = "Collections"
            .Checked(3) = False
            'Line 5
            .AddItem(MITAREXRptSvrType.RPTSVR_SCH, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(4, 2) = "Scheduling"
            .Checked(4) = False
            'Line 6
            .AddItem(MITAREXRptSvrType.RPTSVR_DAILY, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(5, 2) = "Daily"
            .Checked(5) = False
            'Line 7
            .AddItem(MITAREXRptSvrType.RPTSVR_MONTHLY, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(6, 2) = "Monthly"
            .Checked(6) = False
            'Line 8
            .AddItem(MITAREXRptSvrType.RPTSVR_SYS, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(7, 2) = "System"
            .Checked(7) = False
            'Line 9
            .AddItem(MITAREXRptSvrType.RPTSVR_EVENT, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(8, 2) = "Tasks"
            .Checked(8) = False
            .ListIndex = 0
            'Line 10
            .AddItem(MITAREXRptSvrType.RPTSVR_DOCMGMT, MITAREXListBox._ItemData_Position.ITM_BEGINNING)
            .CellText(9, 2) = "Document Management"
            .Checked(9) = False
            .ListIndex = 0

        End With

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "report_server_reports"
            .Columns = "report_type, description"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"

            .OrderBy = "order by report_type"
        End With

        ' The rows come back as asTransFlds(column, row), with report_type in column 1.
        lReturn = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTransFlds, miNumCols, mlNumRows))

        With mclstRptSvrRpts
            iDCnt = .ListCount
            ' Each stored report_type is compared to each entry's text using StrComp's default
            ' binary compare, so case must match exactly. The first match is checked and the inner
            ' search stops. Stored types that match no entry are ignored, and when no rows come
            ' back every entry stays unchecked.
            For iX = 1 To mlNumRows
                sDesc = Trim(asTransFlds(1, iX))
                For iCCnt = 0 To iDCnt - 1
                    If StrComp(.TextMatrix(iCCnt), sDesc) = 0 Then
                        .ListIndex = iCCnt
                        .Checked(iCCnt) = True
                        Exit For
                    End If
                Next iCCnt
            Next iX
            ' After the matches move the selection around, the first entry is selected again.
            .ListIndex = 0
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "Check PatientPayer Specific Fields"


    ''' <summary>
    ''' Asks for confirmation before the practice payer-specific option changes. On No it puts the
    ''' box back; on Yes it records the new state and marks the form dirty.
    ''' </summary>
    Private Sub chkPractPayerSpecInfo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPractPayerSpecInfo.CheckStateChanged
        If mbLoading Then Exit Sub
        ' A miPracPrefInd value of -1 means this handler is restoring the box itself, so the event
        ' is ignored instead of prompting again.
        If (miPracPrefInd = -1) Then
            'do nothing
        Else
            Dim vRet As Integer = 0
            Dim lReturn As Short
            Dim iNumCols As Short
            Dim iNumRows As Integer
            Dim sTransArr(,) As String = Nothing
            Dim cTrans As New MITAREXTransType
            Dim sMsg As String

            If (chkPractPayerSpecInfo.CheckState = System.Windows.Forms.CheckState.Checked) Then
                'enabling
                sMsg = "Enabling this option is database intensive.  Please make sure " & _
                    "that all users are out of this practice before enabling.  Do you " & _
                    "wish to continue?"
            Else
                'disabling

                'find out how many rows will be affected
                With cTrans
                    ' When disabling, the number of practice_payers_person rows for the practice
                    ' is put into the warning, so the user sees how many links would be erased.
                    ' iNumRows is set by DBLoadArray.
                    .Init()
                    .Trans = "select"
                    .Columns = "person_id"
                    .Table = "practice_payers_person"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "'"

                End With

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


                lReturn = gcMisc.Process(gcOdbc.DBLoadArray(cTrans, sTransArr, iNumCols, iNumRows))

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


                sMsg = "Disabling this option will erase all " & iNumRows & _
                    " practice specific patient/payer links and will require " & _
                    "recreation if this option is re-enabled.  Do you wish to continue?"
            End If


            ' DefaultButton2 makes No the default answer.
            vRet = gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Practice Preferences")

            If vRet = MsgBoxResult.No Then
                ' miPracPrefInd holds the last accepted state. It is copied, then set to -1 while
                ' the box is reset, because that reset raises this event again and must hit the
                ' guard above, and then it is restored.
                Dim vState As Object = miPracPrefInd

                miPracPrefInd = -1
                chkPractPayerSpecInfo.CheckState = vState
                miPracPrefInd = vState
            Else
                If Not mbLoading Then
                    mbDirty = True
                End If
                ' The accepted state becomes the value the box is put back to after a later No.
                miPracPrefInd = chkPractPayerSpecInfo.CheckState
            End If
        End If
    End Sub
#End Region
#Region "PopulateTransSpreadControls"
    ''' <summary>
    ''' Sets the three spread option buttons from row lIndex of masTransSpreadOptions. Columns 1 to
    ''' 3 are each compared to their gcTransMisc constant, and a button is on only when its column
    ''' equals that constant.
    ''' </summary>
    Private Sub PopulateTransSpreadControls(ByRef lIndex As Integer)

        optFIFO.Checked = (masTransSpreadOptions(lIndex, 1) = gcTransMisc.mmSpreadFIFO)
        optWgtDist.Checked = (masTransSpreadOptions(lIndex, 2) = gcTransMisc.mmSpreadWeightedDisp)
        OptFIFOPRD.Checked = (masTransSpreadOptions(lIndex, 3) = gcTransMisc.mmSpreadFIFOPRD)

    End Sub
#End Region

#Region "Contracts Spread Popup Menu"
    ''' <summary>
    ''' Shows a two-item popup menu for a contract edit cell; both choices act only when the click
    ''' was in column 9.
    ''' </summary>
    Private Sub MMContractEditsShowPopupMenu(ByRef lCol As Integer, ByRef lRow As Integer)
        Dim oPopupMenu As New MITAREXPopupMenuList
        Dim iRetVal As Short
        Dim objContractCode As Object

        With oPopupMenu
            .AddItem("&Clear")
            .AddItem("&Open...")
        End With

        With sprContractEdits
            .Col = lCol
            .Row = lRow
            objContractCode = .Text
        End With

        With oPopupMenu
            ' The menu item at index 1 is enabled only when the clicked cell has text, since Len
            ' of an empty cell is 0.
            .Item(1).Enabled = Len(objContractCode) > 0
            .Refresh()
        End With

        iRetVal = oPopupMenu.PopupMenu
        ' A return below 1 means no choice was made, so nothing runs.
        If iRetVal >= 1 Then

            Select Case iRetVal
                Case 1
                    Select Case lCol
                        Case 9
                            MMClearContractEditRoles(lRow)
                    End Select

                Case 2
                    Select Case lCol
                        Case 9
                            MMGetContractEditRoles(lCol, lRow)
                    End Select

            End Select
        End If

        ' The menu is destroyed after every outcome, including when no choice was made.
        oPopupMenu.Destroy()
        oPopupMenu = Nothing

    End Sub
#End Region
#Region "Contracts Edit Clear roles"
    ''' <summary>
    ''' Empties the result text in column 9 and the stored show-to roles in column 4 of the row,
    ''' then marks the tab dirty.
    ''' </summary>
    Private Sub MMClearContractEditRoles(ByRef lRow As Integer)
        'Clear Contract Edit Roles
        With sprContractEdits
            .Row = lRow
            .Col = 9

            .Text = vbNullString

            .Col = 4
            .Text = vbNullString

        End With
        SetTabDirty(True)
    End Sub
#End Region

#Region "Contracts Spread Edit Roles"
    ''' <summary>
    ''' Opens the role picker for column 9 of a contract edit row. It passes in the roles from
    ''' column 4 and writes the returned roles and result text back only when the dialog ends with
    ''' OK.
    ''' </summary>
    Private Sub MMGetContractEditRoles(ByRef lCol As Integer, ByRef lRow As Integer)
        'Show the frmContractEditRoles form
        Dim frmContEditRoles As frmContractEditRoles
        Dim sResult As String
        Dim objShowToRole As Object

        objShowToRole = Nothing
        If lCol = 9 Then 'Contract Edit roles column
            With sprContractEdits
                .Col = 8
                .Row = lRow

                ' A row whose column 8 shows the check image is skipped. The comparison with
                ' imgCheck.Image uses Object.Equals, so it matches only that same image object.
                If Not .TypePictPicture Is Nothing Then
                    If (.TypePictPicture.Equals(imgCheck.Image) = True) Then
                        Exit Sub
                    End If
                End If
            End With

            frmContEditRoles = New frmContractEditRoles
            With frmContEditRoles
                .FormCaption = "Contract Edit Groups"
                .MsgPanel = "Show this Contract Edit to:"

                ' GetText reads column 4 into the object variable, and CStr turns it into a string
                ' for the form.
                Call sprContractEdits.GetText(4, lRow, objShowToRole)
                .ShowToRoles = CStr(objShowToRole)

                .Go()

                sResult = Trim(.RESULT)
                objShowToRole = .ShowToRoles
                ' The result and roles are read from the form before Status is checked, but they
                ' reach the grid only when Status is OK.
                If .Status = System.Windows.Forms.DialogResult.OK Then
                    With sprContractEdits
                        .SetText(4, lRow, (CStr(objShowToRole)))
                        .SetText(9, lRow, sResult)
                    End With
                End If

            End With
            SetTabDirty(True)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Returns True only when an encounter with this number exists for the practice. In every other
    ''' case it returns False, after a message that names sInterestLevel.
    ''' </summary>
    Private Function ValidateEncounter(ByRef sEncounter As String, ByRef sInterestLevel As String) As Boolean

        Dim lRetval As Short
        Dim asTransFlds(,) As String

        ' A blank number skips the lookup entirely and shows its own message.
        If Not sEncounter = vbNullString Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter"
                .Columns = "person_id"

                .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_nbr = '" & gcOdbc.DBCheckSingleQuotes(sEncounter) & "'"

            End With

            lRetval = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTransFlds, miNumCols, mlNumRows))

            ' Any row count above zero from the lookup counts as found.
            If mlNumRows > 0 Then
                Return True
            Else
                ValidateEncounter = False
                ' While the form is loading, a missing encounter fails without a message; a blank
                ' number shows its message either way.
                If Not mbLoading Then
                    gcMisc.ShowMessageBox("Encounter does not exist. Please enter a valid Encounter number for the " & sInterestLevel & " interest settings.", MsgBoxStyle.Exclamation, "")
                End If
                Exit Function
            End If
        Else
            gcMisc.ShowMessageBox("Encounter number blank. Please enter a valid Encounter number for the " & sInterestLevel & " interest settings.", MsgBoxStyle.Exclamation, "")
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Forces the charge entry alert on when any contract edit row from mlChargeEntryMinRange to
    ''' mlChargeEntryMaxRange shows the check image in column 8.
    ''' </summary>
    Private Sub MMForceAlertForCEEdits()
        'Charge Entry Edits

        Dim bForceCE As Boolean

        Dim lRow As Integer

        With sprContractEdits

            ' An empty grid skips the scan, so the alert is left unlocked.
            If .MaxRows > 0 Then
                For lRow = mlChargeEntryMinRange To mlChargeEntryMaxRange
                    .Col = 8
                    .Row = lRow

                    If Not .TypePictPicture Is Nothing Then
                        If (.TypePictPicture.Equals(imgCheck.Image) = True) Then
                            bForceCE = True
                            Exit For
                        End If
                    End If

                Next lRow
            End If

        End With

        ' When forced, alert 17 is checked and locked, and tab 12 is flagged dirty only if it has
        ' been loaded. Otherwise the box is only unlocked and keeps whatever state it had.
        If bForceCE Then  ' Force on the alert
            chkAlerts(17).CheckState = System.Windows.Forms.CheckState.Checked
            chkAlerts(17).Enabled = False

            If mabTabLoaded(12) Then
                mabTabDirty(12) = True
            End If

        Else
            chkAlerts(17).Enabled = True
        End If

    End Sub
#Region "SetMode"
    ''' <summary>
    ''' Shows the payment processor fields for the selected vendor type and hides the others.
    ''' Because Option Strict is Off, the integer index is compared with each vendor value converted
    ''' to a string.
    ''' </summary>
    Private Sub SetPayProcVendorFields(ByVal index As Integer)
        Select Case index
            ' The NT vendor uses the swipe, no-swipe, terminal and store ID fields with their
            ' labels.
            Case CStr(MITAREXPayProcVendorTypes.PAYVENDOR_NT)
                txtETMerchantID.Visible = False
                _lblLabel_93.Visible = False
                txtETRegKeyID.Visible = False
                _lblLabel_94.Visible = False
                txtETSwipeMID.Visible = True
                lblSwipeMID.Visible = True
                txtETNoSwipeMID.Visible = True
                lblNoSwipeMID.Visible = True
                txtETTerminalID.Visible = True
                lblTerminalID.Visible = True
                txtETStoreID.Visible = True
                lblStoreID.Visible = True
            ' The SA vendor uses only the merchant and registration key fields with labels 93 and
            ' 94.
            Case CStr(MITAREXPayProcVendorTypes.PAYVENDOR_SA)
                txtETMerchantID.Visible = True
                _lblLabel_93.Visible = True
                txtETRegKeyID.Visible = True
                _lblLabel_94.Visible = True
                txtETSwipeMID.Visible = False
                lblSwipeMID.Visible = False
                txtETNoSwipeMID.Visible = False
                lblNoSwipeMID.Visible = False
                txtETTerminalID.Visible = False
                lblTerminalID.Visible = False
                txtETStoreID.Visible = False
                lblStoreID.Visible = False
            ' Any other value hides all twelve controls.
            Case Else
                txtETMerchantID.Visible = False
                _lblLabel_93.Visible = False
                txtETRegKeyID.Visible = False
                _lblLabel_94.Visible = False
                txtETSwipeMID.Visible = False
                lblSwipeMID.Visible = False
                txtETNoSwipeMID.Visible = False
                lblNoSwipeMID.Visible = False
                txtETTerminalID.Visible = False
                lblTerminalID.Visible = False
                txtETStoreID.Visible = False
                lblStoreID.Visible = False
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Checks whether the SSN exclusion text box must be filled, and marks the first tab and its
    ''' list entry as required when the check fails. The Short result holds True (-1) or False (0),
    ''' and bFlag is passed on to gcMisc.ValidateForm.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Short
        'Check all appropriate fields to ensure that data hasn't been
        'incorrectly entered.  If it is incorrectly entered, then notify
        'user.
        Dim sMsg() As Object
        Dim objControl() As Object
        Dim bCheckSSN As Boolean
        Dim imgStatusImage As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
        Dim OriginalnTabText As System.Drawing.Color

        ' Both arrays use index 1 only, pairing the control to test with its message.
        ReDim objControl(1)
        ReDim sMsg(1)

        ' The branches cover loading or not, combined with whether either SSN preference is on.
        ' When the practice requires or protects SSNs, the text box is checked unless Exclude All
        ' is ticked; when the form is not loading, Exclude All must also be enabled for the check
        ' to apply.
        If mbLoading And (gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_SSN_ENTRY_REQUIRED) Or gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_PREC_PROTECTED_SSN)) Then
            If chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                ReDim objControl(1)
                ReDim sMsg(1)
                objControl(UBound(objControl)) = txtExcludeSSN
                sMsg(UBound(sMsg)) = lblInfo.item(18)
                bCheckSSN = True
            End If

        ElseIf mbLoading And _
          (Not gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_SSN_ENTRY_REQUIRED) And _
          Not gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_PREC_PROTECTED_SSN)) Then

        ElseIf Not mbLoading And (gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_SSN_ENTRY_REQUIRED) Or gcOdbc.GetPracticePref(MITAREXPreferences.PREFERENCE_PREC_PROTECTED_SSN)) Then

            If chkExcludeSSNAll.Enabled And _
               chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                ReDim objControl(1)
                ReDim sMsg(1)
                objControl(UBound(objControl)) = txtExcludeSSN
                sMsg(UBound(sMsg)) = lblInfo.item(18)
                bCheckSSN = True
            End If

        Else

            'now is the first time this pref has been set, must check other tabs on
            'that modify it.

            Dim objChartRequire As MITAREXSpread
            Dim objASRequire As MITAREXSpread
            Dim bInspCheck As Boolean
            Dim bCotCheck As Boolean

            ' The last case, not loading with neither preference on, depends on the grids. The
            ' inspections row of the appointment grid, or the COTs row of the chart grid, must be
            ' the current row and hold a picture.
            If sprASRequire.Row = MITAREXPatInfoData.INSPCTNS AndAlso Not sprASRequire.TypePictPicture Is Nothing Then
                bInspCheck = True
            End If
            If sprChartRequire.Row = MITAREXPatInfoData.COTS AndAlso Not sprChartRequire.TypePictPicture Is Nothing Then
                bCotCheck = True
            End If

            If Not mbLoading And (bCotCheck Or bInspCheck) Then

                ' Each grid is then moved to its row and the required column. The SSN box is
                ' required only if that cell holds the check image and Exclude All is unticked.
                objChartRequire = sprChartRequire

                With objChartRequire
                    .Row = MITAREXPatInfoData.COTS
                    .Col = MITAREXPatInfoData.cREQUIRED
                    If Not .TypePictPicture Is Nothing Then
                        If .TypePictPicture.Equals(imgCheck.Image) = True Then
                            If chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                                ReDim objControl(1)
                                ReDim sMsg(1)
                                objControl(UBound(objControl)) = txtExcludeSSN
                                sMsg(UBound(sMsg)) = lblInfo.item(18)
                                bCheckSSN = True
                            End If
                        End If
                    End If
                End With

                objASRequire = sprASRequire
                With objASRequire
                    .Row = MITAREXPatInfoData.INSPCTNS
                    .Col = MITAREXPatInfoData.cREQUIRED
                    If Not .TypePictPicture Is Nothing Then
                        If .TypePictPicture.Equals(imgCheck.Image) = True Then
                            If chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                                ReDim objControl(1)
                                ReDim sMsg(1)
                                objControl(UBound(objControl)) = txtExcludeSSN
                                sMsg(UBound(sMsg)) = lblInfo.item(18)
                                bCheckSSN = True
                            End If
                        End If
                    End If
                End With
            End If
        End If

        ' When there is no field to check, the result is True.
        If bCheckSSN Then
            ValidateData = gcMisc.ValidateForm(objControl, sMsg, bFlag)
        Else
            ValidateData = True
        End If

        ' A failure puts the REQUIREDTAB image on tab 0 and on the ICD_DISPLAY list row and turns
        ' that row's text red; a pass removes the images.
        If ValidateData = False Then
            MITAREXImages.SetupImage(imgStatusImage, "REQUIREDTAB")
            tabPreferences.TabPicture(0) = imgStatusImage
            lstTabs.CellPicture(PFTABS.ICD_DISPLAY, 0) = imgStatusImage
            lstTabs.CellForeColor(PFTABS.ICD_DISPLAY, 0) = System.Drawing.Color.Red
        Else
            tabPreferences.TabPicture(0) = Nothing
            lstTabs.CellPicture(PFTABS.ICD_DISPLAY, 0) = Nothing
            lstTabs.CellForeColor(PFTABS.ICD_DISPLAY, 0) = OriginalnTabText
        End If
        imgStatusImage = Nothing

        ' Both arrays are emptied before returning.
        Array.Clear(objControl, 0, objControl.Length)
        Array.Clear(sMsg, 0, sMsg.Length)

    End Function

    ''' <summary>
    ''' Any box in the array marks the form dirty unless the form is loading. Unchecking box 1, the
    ''' payer-specific fields option, also calls SQL with the practice payers person audit code.
    ''' </summary>
    Private Sub chkSpecialtyBilling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpecialtyBilling.CheckStateChanged
        Dim Index As Short = chkSpecialtyBilling.GetIndex(eventSender)

        If Not mbLoading Then
            mbDirty = True
        End If
        If Index = 1 Then 'for payer specific fields
            If chkSpecialtyBilling(1).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                SQL(MITAREXAuditMaint.AM_PRACT_PAYERS_PERSON)
            End If
        End If
    End Sub
End Class
