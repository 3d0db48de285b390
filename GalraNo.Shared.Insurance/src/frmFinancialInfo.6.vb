' Handles the financial-information dialog for a patient's payer. ValidateData reads the value
' column of the sprInfo grid, colors the labels of required rows and checks the numeric and
' percentage rules, and when every check passes it locks cells that depend on the Yes/No answers.
' The drill button opens a two-item popup: one item picks an encounter through the encounter
' lookup and loads its number and date into the text boxes, and the other removes the encounter
' link from person_payer_fin_info. LoadEncFields and GetBenefitInfo both use the form-level
' mcTrans and replace it on each call. Go shows the form modally.
#Region " Imports "

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI

#End Region

Partial Friend Class frmFinancialInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


#Region " Classwide Variables "

    'person id for the patient
    'person is for the patient (needed if pat rel isn't equal to self)

    '09/26/2005 - required first payer code
    ' id for the 'First Payer' (patient to pay him the most) 

    'mode how we call this popup (new, update)


    ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits

#End Region

#Region " Controls "
#End Region

#Region " SCR 27056/ Validate for Empty Data in required fields"

#Region " SCR 27056/ Validate for Empty Data in required fields"
    '--********************************************************************************
    '-- SCR 27056/ Validate for Empty Data in required fields
    '-- validate for data in controls marked red
    '-- 01/07/2009
    '--********************************************************************************

    Private Function ValidateData() As Boolean
        ' Set only on the last branch, where the 100% coverage check picks between failure and the
        ' locking step.
        Dim blnReturn As Boolean
        Dim strPercentCoverage As String = String.Empty
        Dim strPercentCoverage2 As String = String.Empty
        Dim strAnnualMax As String = String.Empty
        Dim strAnnualOOP As String = String.Empty
        Dim strAnnualBen As String = String.Empty
        Dim strLifetimeBen As String = String.Empty
        Dim strAnnualDed As String = String.Empty
        Dim strAnnualDedFlag As String = String.Empty
        Dim strAnnualDedFlag2 As String = String.Empty
        Dim strDedSatisfied As String = String.Empty
        Dim strHasCoverage As String = String.Empty
        Dim strHasCoverage2 As String = String.Empty
        Dim strDedSatisfied2 As String = String.Empty
        Dim strAnnualDate As String = String.Empty
        Dim strLifeTimeMaxDate As String = String.Empty
        Dim strGuarantor As String = String.Empty
        Dim blnIsNumericOrBlank As Boolean

        'retrieve data from the screen into variables
        sprInfo.GetText(2, 1, strGuarantor)
        ' Values sit in column 2 and their labels in column 1 of the same row, and every cell is
        ' addressed by a fixed row number. Rows 1 through 16 are read except row 2, so moving a
        ' grid row means changing each matching number in this method.
        sprInfo.GetText(2, 16, strAnnualDate)
        sprInfo.GetText(2, 4, strAnnualDed)
        sprInfo.GetText(2, 5, strDedSatisfied)
        sprInfo.GetText(2, 7, strAnnualBen)
        sprInfo.GetText(2, 8, strLifetimeBen)
        sprInfo.GetText(2, 13, strAnnualMax)
        sprInfo.GetText(2, 14, strAnnualOOP)
        sprInfo.GetText(2, 11, strPercentCoverage)
        sprInfo.GetText(2, 15, strPercentCoverage2)
        sprInfo.GetText(2, 3, strAnnualDedFlag)
        sprInfo.GetText(2, 6, strHasCoverage)
        sprInfo.GetText(2, 12, strAnnualDedFlag2)
        sprInfo.GetText(2, 9, strDedSatisfied2)
        sprInfo.GetText(2, 10, strLifeTimeMaxDate)

        ' The labels of the six rows that are always required (3, 6, 12, 1, 16 and 11) are
        ' recolored before any return, so each label is red while its value is empty and black
        ' once it has one.
        If strAnnualDedFlag = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 3
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 3
                .ForeColor = Color.Black
            End With
        End If

        If strHasCoverage = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 6
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 6
                .ForeColor = Color.Black
            End With
        End If

        If strAnnualDedFlag2 = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 12
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 12
                .ForeColor = Color.Black
            End With
        End If

        If strGuarantor = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 1
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 1
                .ForeColor = Color.Black
            End With
        End If

        If strAnnualDate = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 16
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 16
                .ForeColor = Color.Black
            End With
        End If

        If strPercentCoverage = String.Empty Then
            With sprInfo
                .Col = 1
                .Row = 11
                .ForeColor = Color.Red
            End With
        Else
            With sprInfo
                .Col = 1
                .Row = 11
                .ForeColor = Color.Black
            End With
        End If

        'validate for the required data.
        If strAnnualDedFlag = String.Empty Or strHasCoverage = String.Empty Or _
           strAnnualDedFlag2 = String.Empty Or strPercentCoverage = String.Empty Or _
           strGuarantor = String.Empty Or strAnnualDate = String.Empty Then

            mcMisc.ShowMessageBox("Not enough information collected. All fields with Red Labels require an entry", vbExclamation, "GalraNo")
            Return False
        End If

        ' Runs on every call, whatever the row 6 answer. For example "$5,000" becomes "5000" and
        ' Val gives 5000, so it fails against a lifetime value of "$1,000". An empty amount counts
        ' as 0.
        If Val(Replace(Replace(strAnnualBen, "$", ""), ",", "")) > Val(Replace(Replace(strLifetimeBen, "$", ""), ",", "")) Then
            mcMisc.ShowMessageBox("The amount of Annual Benefit Limit cannot be greater than the Lifetime Benefit Amount.", MsgBoxStyle.Question, "GalraNo")
            sprInfo.SetActiveCell(2, 7)
            sprInfo.Focus()
            Return False
        End If

        ' Only recolors the row 15 label. An empty row 15 is rejected further down, where row 12
        ' is Yes and rows 13 to 15 are required.
        If strAnnualDedFlag2 = "Yes" Then
            If strPercentCoverage2 = String.Empty Then
                With sprInfo
                    .Col = 1
                    .Row = 15
                    .ForeColor = Color.Red
                End With
            Else
                With sprInfo
                    .Col = 1
                    .Row = 15
                    .ForeColor = Color.Black
                End With
            End If
        End If

        If strAnnualDedFlag = "Yes" Then
            ' And does not short-circuit, so both CheckNumericOrEmpty calls run. The empty-value
            ' message is shown ahead of the numeric message.
            blnIsNumericOrBlank = CheckNumericOrEmpty(strAnnualDed, 4) And CheckNumericOrEmpty(strDedSatisfied, 5)

            If strAnnualDed = String.Empty Or strDedSatisfied = String.Empty Then
                mcMisc.ShowMessageBox("Not enough information collected. All fields with Red Labels require an entry", vbExclamation, "GalraNo")
                Return False
            End If

            If blnIsNumericOrBlank = False Then
                mcMisc.ShowMessageBox("All fields with Red Labels require a Numeric Value.", vbExclamation, "GalraNo")
                Return False
            End If
        End If

        ' Row 6 set to Yes makes the annual and lifetime benefit rows (7 and 8) required, with the
        ' same checks as rows 4 and 5.
        If strHasCoverage = "Yes" Then
            blnIsNumericOrBlank = CheckNumericOrEmpty(strAnnualBen, 7) And CheckNumericOrEmpty(strLifetimeBen, 8)

            If strAnnualBen = String.Empty Or strLifetimeBen = String.Empty Then
                mcMisc.ShowMessageBox("Not enough information collected. All fields with Red Labels require an entry", vbExclamation, "GalraNo")
                Return False
            End If

            If blnIsNumericOrBlank = False Then
                mcMisc.ShowMessageBox("All fields with Red Labels require a Numeric Value.", vbExclamation, "GalraNo")
                Return False
            End If
        End If

        ' Rows 9 and 10 are required on every call, whatever the Yes/No flags say.
        blnIsNumericOrBlank = CheckNumericOrEmpty(strDedSatisfied2, 9) And CheckNumericOrEmpty(strLifeTimeMaxDate, 10)

        If strDedSatisfied2 = String.Empty Or strLifeTimeMaxDate = String.Empty Then
            mcMisc.ShowMessageBox("Not enough information collected. All fields with Red Labels require an entry", vbExclamation, "GalraNo")
            Return False
        End If

        If blnIsNumericOrBlank = False Then
            mcMisc.ShowMessageBox("All fields with Red Labels require a Numeric Value.", vbExclamation, "GalraNo")
            Return False
        End If

        If strAnnualDedFlag2 = "Yes" Then
            blnIsNumericOrBlank = CheckNumericOrEmpty(strAnnualMax, 13) And CheckNumericOrEmpty(strAnnualOOP, 14)
            ' Row 15 must be filled here, but only rows 13 and 14 go through CheckNumericOrEmpty.
            ' Row 15 is tested by the range check below.
            If strAnnualMax = String.Empty Or strAnnualOOP = String.Empty Or strPercentCoverage2 = String.Empty Then
                mcMisc.ShowMessageBox("Not enough information collected. All fields with Red Labels require an entry", vbExclamation, "GalraNo")
                Return False
            End If

            If blnIsNumericOrBlank = False Then
                mcMisc.ShowMessageBox("All fields with Red Labels require a Numeric Value.", vbExclamation, "GalraNo")
                Return False
            End If
        End If
        ' AndAlso skips the conversion when the cell is empty. With "%" removed, "85%" gives 85
        ' and passes, while "0%" gives 0 and "150%" gives 150, and both fail the range of above 0
        ' up to 100.
        If strPercentCoverage <> String.Empty AndAlso (CDbl(Replace(strPercentCoverage, "%", "")) <= 0 Or CDbl(Replace(strPercentCoverage, "%", "")) > 100) Then
            mcMisc.ShowMessageBox("Please enter a value greater than 0 and less than or equal to 100%", MsgBoxStyle.Question, "GalraNo")
            sprInfo.SetActiveCell(2, 11)
            sprInfo.Focus()

            ' Val reads leading digits and stops at "%". So "0%" gives 0 and the label turns red,
            ' while "150%" gives 150 and the label stays black even though the value was rejected.
            If Val(strPercentCoverage) = 0 Then
                With sprInfo
                    .Col = 1
                    .Row = 11
                    .ForeColor = Color.Red
                End With
            Else
                With sprInfo
                    .Col = 1
                    .Row = 11
                    .ForeColor = Color.Black
                End With
            End If
            Return False
        End If
        ' Same range rule for the second percentage in row 15.
        If strPercentCoverage2 <> String.Empty AndAlso (CDbl(Replace(strPercentCoverage2, "%", "")) <= 0 Or CDbl(Replace(strPercentCoverage2, "%", "")) > 100) Then
            mcMisc.ShowMessageBox("Please enter a value greater than 0 and less than or equal to 100%", MsgBoxStyle.Question, "GalraNo")
            sprInfo.SetActiveCell(2, 15)
            sprInfo.Focus()

            If Val(strPercentCoverage2) = 0 Then
                With sprInfo
                    .Col = 1
                    .Row = 15
                    .ForeColor = Color.Red
                End With
            Else
                With sprInfo
                    .Col = 1
                    .Row = 15
                    .ForeColor = Color.Black
                End With
            End If
            Return False
        End If

        ' Values above 100 were already rejected, so in practice only exactly 100 reaches this
        ' check. For example "100%" with any text in row 13 fails here.
        If Val(strPercentCoverage) >= 100 AndAlso strAnnualMax <> String.Empty Then
            mcMisc.ShowMessageBox("The % of Coverage cannot be 100% or more because there is a value in the Annual Out of Pocket Max. Enter a value less than 100.", MsgBoxStyle.Exclamation, "GalraNo")
            sprInfo.SetActiveCell(2, 11)
            sprInfo.Focus()
            If Val(strPercentCoverage) >= 100 Then
                With sprInfo
                    .Col = 1
                    .Row = 11
                    .ForeColor = Color.Red
                End With
            Else
                With sprInfo
                    .Col = 1
                    .Row = 11
                    .ForeColor = Color.Black
                End With
            End If
            ' Falls through to the Return below instead of returning at once.
            blnReturn = False
        Else

            ' Validation changes the grid here. With row 6 set to No, the row 4 and 5 values are
            ' copied into rows 7 and 8, and those rows are locked and given the form's back color.
            If strHasCoverage = "No" Then
                sprInfo.GetText(2, 4, strAnnualDed)
                With sprInfo
                    .Col = 2
                    .Row = 7
                    .Lock = True
                    .BackColor = BackColor
                    .SetText(2, 7, strAnnualDed)
                End With

                sprInfo.GetText(2, 5, strDedSatisfied)
                With sprInfo
                    .Col = 2
                    .Row = 8
                    .Lock = True
                    .BackColor = BackColor
                    .SetText(2, 8, strDedSatisfied)
                End With
            End If

            ' Row 12 set to No locks row 15 and sets its back color without changing its text.
            If strAnnualDedFlag2 = "No" Then

                sprInfo.GetText(2, 11, strPercentCoverage)
                With sprInfo
                    .Col = 2
                    .Row = 15
                    .Lock = True
                    .BackColor = BackColor
                End With
            End If
            ' True is reached only after all the checks pass and the locking above has run.
            blnReturn = True
        End If
        Return blnReturn
    End Function
#End Region


#End Region


#Region " Control Arrays "

    'PAGE = Combo Box Scroll
    Private Sub sprInfo_ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles sprInfo.ComboSelChange
        ' Further checks for a combo cell are left to ValidateComboCell, which gets the changed
        ' row.
        ValidateComboCell(eventArgs.Row)
    End Sub

#End Region

#Region " Buttons "
    ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
    ' Allows the user to clear an encounter that has been linked to the current record 
    Private Sub cmdDrill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrill.Click
        ' The drill button always passes itself, although the popup below is anchored to cmdDrill
        ' directly.
        ShowPopupMenu(cmdDrill)
    End Sub

    Private Sub ShowPopupMenu(Optional ByRef objMenu As Object = Nothing)

        ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
        Dim nItem As Int16
        Dim oMenu As Epm.Components.PopupMenu.MITAREXPopupMenuList
        ' The items are added in order, so indexes 1 and 2 match the Select Case below.
        oMenu = New Epm.Components.PopupMenu.MITAREXPopupMenuList
        With oMenu
            ' populate oMenu by code


            .AddItem("Open Existing Encounters...", 0, True, True, False)
            .AddItem("Clear Encounter", 0, True, True, False)
            .Item(1).Enabled = True
            ' "Clear Encounter" is enabled only while an encounter number is shown.
            If txtEncounterNbr.Text <> String.Empty Then
                .Item(2).Enabled = True
            Else
                .Item(2).Enabled = False
            End If

            'SCR 26928
            .Refresh()
            ' Returns the index of the chosen item. Values below 1 are ignored below.
            nItem = .PopupMenu(0, cmdDrill)

        End With

        ' 1 opens the encounter lookup and 2 removes the encounter link.
        If nItem >= 1 Then

            With oMenu

                Select Case nItem
                    Case 1
                        Call OpenExistingEncounter()
                    Case 2
                        Call ClearEncounter()
                End Select

            End With

        End If

        ' The menu is destroyed whether or not an item was chosen.
        oMenu.Destroy()
        oMenu = Nothing
    End Sub

    Private Sub OpenExistingEncounter()
        ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
        Using rFrm As New ModalEncLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)

            With rFrm
                ' The search is limited by the patient's person id and the current payer.
                .Mode = .mmModeInsuranceSearch
                .PersonID = msPatientPersonID
                .PayerID = msPayerID
                .ModeParent = .mmParentFinancial
                .Go(Nothing)
                ' Any status other than "SELECTED" closes the lookup and leaves the form as it
                ' was.
                If .Status = "SELECTED" Then
                    msEncounterID = .EncounterID
                    ' msPersonID is overwritten with the person chosen in the lookup.
                    ' LoadEncFields uses it in its person_payer_fin_info check, so it must be set
                    ' before that call.
                    msPersonID = .PersonID
                    .Close()
                Else
                    .Close()
                    Exit Sub
                End If
                ' Runs after Close but still inside the Using block, and passes the stored
                ' encounter id.
                LoadEncFields(msEncounterID)
            End With
        End Using
    End Sub

    Private Sub ClearEncounter()
        ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
        Dim vParams(1) As Object
        Dim nRes As Int16
        Dim oTrans As MITAREXTransType
        oTrans = New MITAREXTransType
        ' Nothing is changed unless the user chooses OK.
        nRes = mcMisc.ShowMessageBox("Confirm delete of the Encounter link to the Patient Responsibility Calculation?", vbQuestion + vbOKCancel, "GalraNo")
        If nRes = MsgBoxResult.Ok Then
            With oTrans
                Init(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                .Trans = "update"
                .Columns = Nothing
                .Table = "person_payer_fin_info"
                ' Single quotes in the id are doubled so it stays inside the SQL literal.
                .Where = "where financial_info_id = '" & Replace(msFinancialInfoID, "'", "''") & "'"
                ' Only enc_id is updated, and it is set to Nothing as text, which removes the link
                ' for this financial-info row.
                .VarColumns = "enc_id"
                .Vars(1) = Nothing
                .VarFormat(1) = TransTypeFormat.mmFormatText
            End With

            ' The boxes below are cleared whatever this result is.
            nRes = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans, Nothing))

            ' Clearing the encounter number raises TextChanged, which sets mbDirty.
            Me.txtEncounterNbr.Text = String.Empty
            Me.txtDate.Text = String.Empty
        End If
    End Sub

#End Region

#Region " Shortcut Keys "

#End Region

#Region " Methods "

    Public Shadows Sub Go()

        ' The main window is brought to the top only when its handle is nonzero.
        If glMainApphWnd Then ' set z-order of the parent 
            BringWindowToTop(glMainApphWnd)
        End If

        ' ShowDialog blocks until the form closes.
        Me.ShowDialog()
    End Sub

#End Region

#Region " Events "
    ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
    Private Sub txtEncounterNbr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncounterNbr.TextChanged
        ' Also fires on changes made in code, such as LoadEncFields filling the box or
        ' ClearEncounter emptying it.
        mbDirty = True
    End Sub
#End Region

#Region " Form Initialization / Termination "
    ' SCR#40665 6/20/2008 - Modify Drill in Financial Guarantors form to be similar to form for updating Guarantors on selected visits
    Private Sub LoadEncFields(ByVal asSQLData As String, Optional ByVal meMode As String = Nothing)


        Dim alData(,) As String = Nothing
        Dim nNoOfItem As Int16
        Dim nNoOfRows As Integer
        Dim nResult As Short

        ' The shared mcTrans is replaced even when the method leaves at the empty-id check just
        ' below.
        mcTrans = New MITAREXTransType

        'skip loading cell values for a 'new row' select one more time
        If asSQLData = String.Empty Then Exit Sub

        ' Mode 2 loads the encounter number and date directly, without checking for an existing
        ' link.
        If meMode = 2 Then
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "patient_encounter"
                .Columns = "enc_nbr,billable_timestamp"
                ' Only encounters with enc_status 'I' are returned. The second column is formatted
                ' as a date and time.
                .Where = "WHERE enc_status='I' and enc_id =  '" & Replace(asSQLData, "'", "''") & "'"
                .FormatCol(2) = TransTypeFormat.MMFormatDateTime
            End With

            ' alData is indexed by column and then row, starting at 1: (1,1) holds enc_nbr and
            ' (2,1) holds billable_timestamp.
            nResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alData, nNoOfItem, nNoOfRows, Nothing))

            If nNoOfRows > 0 Then
                Me.txtEncounterNbr.Text = alData(1, 1)
                Me.txtDate.Text = alData(2, 1)
            End If
        Else
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "person_payer_fin_info"
                ' A constant column is selected because only the row count is used.
                .Columns = "1"
                .Where = "Where person_id = '" & Replace(Me.msPersonID, "'", "''") & "' and enc_id = '" & Replace(asSQLData, "'", "''") & "' and payer_id = '" & Replace(Me.msPayerID, "'", "''") & "'"
            End With

            nResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alData, nNoOfItem, nNoOfRows, Nothing))
            'SCR 26928
            If nNoOfRows = 0 Then
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_encounter"
                    .Columns = "enc_nbr,billable_timestamp"
                    .Where = "WHERE enc_status='I' and enc_id = '" & Replace(asSQLData, "'", "''") & "'"
                    .FormatCol(2) = TransTypeFormat.MMFormatDateTime
                End With

                nResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alData, nNoOfItem, nNoOfRows, Nothing))

                If nNoOfRows > 0 Then
                    Me.txtEncounterNbr.Text = alData(1, 1)
                    Me.txtDate.Text = alData(2, 1)
                End If
            End If
        End If
    End Sub
    'SCR 26928
    Public Sub GetBenefitInfo()
        Dim alData(,) As String = Nothing
        Dim nNoOfItem As Int16
        Dim nNoOfRows As Integer
        Dim nResult As Short

        ' mcTrans is replaced before the early exit, the same as in LoadEncFields.
        mcTrans = New MITAREXTransType

        'skip loading cell values for a 'new row' select one more time
        If msFinancialInfoID = String.Empty Then Exit Sub

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "person_payer_fin_info"
            .Columns = "new_benefit"
            ' The financial-info id identifies at most one row here. The first value in the result
            ' is the only one read.
            .Where = "WHERE financial_info_id =  '" & Replace(Me.msFinancialInfoID, "'", "''") & "'"
            .FormatCol(2) = TransTypeFormat.MMFormatDateTime
        End With

        nResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alData, nNoOfItem, nNoOfRows, Nothing))
        ' msBenefitInfo keeps its earlier value when no row is found.
        If nNoOfRows > 0 Then msBenefitInfo = alData(1, 1)
    End Sub

#End Region

End Class
