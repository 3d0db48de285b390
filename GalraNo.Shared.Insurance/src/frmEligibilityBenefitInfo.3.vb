' Builds a two-column grid of seventeen eligibility and benefit questions, with locked labels in
' column 1 and editable answers in column 2, and places a lookup button beside the last answer
' cell. ShowEncNumber then reads two practice preferences and the patient's payer rows, and only
' shows the encounter benefit group box and enables the drill button when the payer,
' encounter-mode and benefit-info state allow it. The grid handlers mark the form dirty and turn
' typed Y or N into combo selections on most rows. They also cap answers at 250 characters, sync
' rows 2 and 11 with the billing group and benefit type combos, and keep tabbing in the answer
' column.
Partial Friend Class frmEligibilityBenefitInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Initialize Spread, Load Dropdowns, Load Grid"
    Private Sub InitForm()

        ' GetCellPos fills these with the position and size of the answer cell in row 17, which is
        ' used to place the lookup button next to it.
        Dim l As Int32, t As Int32, w As Int32, h As Int32

        ' initialize the spread
        Call mcMisc.MMInitializeSpread(Me, sprInfo)
        With sprInfo
            .UnitType = 0

            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = 0
            .ColHeaderDisplay = 0
            .UserResize = 0

            .MaxCols = 2
            .MaxRows = 17

            'size the columns to width of sprInfo
            .UnitType = 2

            .ColWidth(1) = .Width - .RowHeaderColWidth(0)
            .ColWidth(1) = 267
            .ColWidth(2) = 267

            ' With both columns at 267, the grid width becomes 267 + 267 + 4 = 538, so both
            ' columns fit with a small margin.
            .Width = .ColWidth(1) + .ColWidth(2) + 4

            .Col = 1
            ' Row -1 applies the following settings to every row of column 1: taller rows, locked
            ' cells, the form's background colour and alignment type 1, so the labels read as
            ' static text.
            .Row = -1
            .RowHeight(-1) = .RowHeight(-1) + 17
            .Lock = True
            .BackColor = Me.BackColor
            .TypeHAlign = 1

            .Col = 2
            .Row = -1
            ' The 250-character edit limit for all answers matches the truncation done in
            ' sprInfo_CellEditChange.
            .TypeEditLen = 250

            .Col = 1
            .Row = 1
            .Text = "Spoke with:"

            .Row = 2
            .Text = "Billing Group Name, NPI, Tax ID:"

            .Row = 3
            .Text = "Eligible for DOS:"

            .Row = 4
            .Text = "Ref/Auth Required from PCP:"

            .Row = 5
            .Text = "PCP Name:"

            .Row = 6
            .Text = "Patient Restricted to PCP:"

            .Row = 7
            .Text = "Medical Group:"

            .Row = 8
            .Text = "Assigned Hospital:"

            .Row = 9
            .Text = "Pre-existing Condition:"

            .Row = 10
            .Text = "Pre-existing Covered:"

            .Row = 11
            .Text = "Type of Benefit:"

            .Row = 12
            .Text = "Benefit Covered:"

            .Row = 13
            .Text = "Services Covered for Diagnosis:"

            .Row = 14
            .Text = "Repair/Replace Covered"

            .Row = 15
            .Text = "Procedure Approval Required:"

            .Row = 16
            .Text = "Proc Code(s) for Benefit Approved:"

            .Row = 17
            .Text = "Pre-Authorization Required:"

            .Col = 2
            .Row = 16
            .ProcessTab = True
            .ProcessShiftTab = True

        End With

        _lstTempTable_0.Visible = False

        ' set the active cell so sprInfo has focus
        sprInfo.SetActiveCell(2, 1)

        ' load the lookup button
        sprInfo.GetCellPos(2, 17, l, t, w, h)
        ' The button is anchored at the right edge of the row 17 answer cell (l + w), measured
        ' from the grid's top on the form.
        Call LoadLookupButton(1, l + w, sprInfo.Top + t, 15, 20)

        ShowEncNumber()

    End Sub
    Private Sub ShowEncNumber()
        Dim sBenefitEncounterMode As String = String.Empty
        Dim sBenefitShowEncNumber As String = String.Empty
        Dim aQuery(,) As String
        Dim lRows As Int32
        Dim iRetVal As Int16
        Dim lCols As Int32

        mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' Both preferences are trimmed and uppercased so the comparisons with "Y" below ignore
        ' case and padding.
        sBenefitEncounterMode = mcODBC.GetPracticePref(CInt(2156), False).ToString.Trim.ToUpper
        sBenefitShowEncNumber = mcODBC.GetPracticePref(CInt(2157), False).ToString.Trim.ToUpper
        With mcTrans
            .Init()
            .Trans = "Select"
            .Columns = "pp.payer_id"
            .Table = "person_payer pp inner join patient p on pp.person_id = p.person_id"
            ' Single quotes in the person id are doubled so the value can sit inside the SQL
            ' string literal.
            .Where = "where pp.person_id = '" & Replace(msPersonID, "'", "''") & "'"

        End With
        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aQuery, lCols, lRows, Nothing))
        ' The group box starts hidden, and only the branches below can show it again.
        grpEncBenefitInfo.Visible = False
        If lRows > 0 Then
            ' aQuery is indexed from 1, so aQuery(1, 1) is the first payer_id returned.
            If Trim(aQuery(1, 1)) <> String.Empty And mbEncounterMode And mbPatResponsibiltyEnabled Then

                ' For an existing benefit record flagged "Y", its stored encounter id is looked up
                ' and loaded into the encounter fields.
                If (msBenefitInfoID <> String.Empty) And msBenefitInfo = "Y" Then
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Columns = "enc_id"
                        .Table = "person_payer_benefit_info"
                        .Where = "where benefit_info_id = '" & Replace(msBenefitInfoID, "'", "''") & "'"
                    End With
                    ' This reuses aQuery and lRows, so the payer result is overwritten by the
                    ' enc_id lookup.
                    iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aQuery, lCols, lRows, Nothing))
                    If sBenefitShowEncNumber = "Y" Then
                        grpEncBenefitInfo.Visible = True
                        cmdDrill.Enabled = True
                    End If
                    If lRows > 0 And aQuery(1, 1) <> String.Empty Then
                        LoadEncFields(CStr(aQuery(1, 1)), Nothing)
                    End If
                ElseIf msBenefitInfoID = String.Empty Or msBenefitInfo = "Y" Then
                    If sBenefitShowEncNumber = "Y" Then
                        grpEncBenefitInfo.Visible = True
                        cmdDrill.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "Initialize Variables"
    Private Sub InitializeVariables()

        ' set button pictures
        With mcMisc
            Call GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdLookup(0), "FLASHLIGHT")
            Call GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdLookup(1), "FLASHLIGHT")
        End With

    End Sub
#End Region

#Region "Load/Unload Lookup Buttons"
    Private Sub LoadLookupButton(ByVal iIndex As Short, ByVal fLeft As Single, ByVal fTop As Single, ByVal fHeight As Single, ByVal fWidth As Single)

        ' The colour field is reassigned on every call, whichever button is loaded.
        mlViewModeChargesColor = RGB(255, 255, 200)

        With cmdLookup(iIndex)
            .Text = Nothing
            .TabStop = False
            ' The button is centred horizontally on fLeft and sits fully above fTop. With fLeft =
            ' 538, fWidth = 20 and fHeight = 15, its bounds start at x 528 and at y fTop - 15.
            Call .SetBounds(CInt(fLeft - fWidth / 2), CInt(fTop - fHeight), CInt(fWidth), CInt(fHeight))
            .Visible = True
        End With
    End Sub
#End Region

#Region "Set Tab Order"
    ''' <summary>
    ''' The calls run from the last control to the first, so if each call moves its control to the
    ''' top, sprInfo ends up first and cmdCancel last.
    ''' </summary>
    Private Sub SetTabOrder()
        Call MyBase.SetToTopTabIndex(Me.cmdCancel)
        Call MyBase.SetToTopTabIndex(Me.cmdOK)
        Call MyBase.SetToTopTabIndex(Me.txtNotes)
        Call MyBase.SetToTopTabIndex(Me.txtUdqn2)
        Call MyBase.SetToTopTabIndex(Me.txtUdqn1)
        Call MyBase.SetToTopTabIndex(Me.sprInfo)
    End Sub
#End Region

#Region "Spread Events"

    Private Sub sprInfo_Change(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprInfo.Change
        mbDirty = True

        ' These conditions leave the Y/N answer rows 3, 4, 6, 9, 10, 12, 13, 14, 15 and 17; the
        ' free-text and lookup rows 1, 2, 5, 7, 8, 11 and 16 are skipped.
        If sprInfo.Row > 2 And sprInfo.Row <> 16 And sprInfo.Row <> 5 _
        And sprInfo.Row <> 7 And sprInfo.Row <> 8 And sprInfo.Row <> 11 Then
            Dim sVal As String = String.Empty
            sprInfo.GetText(eventArgs.Col, eventArgs.Row, sVal)
            If Not String.IsNullOrEmpty(sVal) Then
                ' must be a Y or N or it is ''
                If Char.ToLower(sVal.Chars(0)) = "y" Then
                    sprInfo.TypeComboBoxCurSel = 0
                ElseIf Char.ToLower(sVal.Chars(0)) = "n" Then
                    sprInfo.TypeComboBoxCurSel = 1
                Else
                    sprInfo.TypeComboBoxCurSel = -1
                End If
            Else
                sprInfo.TypeComboBoxCurSel = -1
            End If
        End If
    End Sub

    Private Sub sprInfo_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprInfo.CellEditChange
        Dim sData As Object = Nothing
        Dim sBenefitEncounterMode As String = String.Empty

        ' The current cell is stored in form-level fields so other code can tell where the last
        ' edit happened.
        mCol = sprInfo.Col
        mRow = sprInfo.Row

        With sprInfo
            .GetText(col, row, sData)
            ' Len of an empty or Nothing value is 0, so only text over 250 characters is cut to
            ' its first 250.
            If Len(sData) > 250 Then
                'can only enter 250 characters currently on form but DB stores it as 65536
                sData = Strings.Left(CStr(sData), 250)
                .SetText(col, row, CStr(sData))
                ' After SetText replaces the cell contents, sending End puts the caret back after
                ' the last character.
                SendKeys.Send("{end}")
            End If
        End With

        sBenefitEncounterMode = mcODBC.GetPracticePref(CInt(2157), False).ToString.Trim.ToUpper

        ' The group box appears only in encounter mode, for an open record that is not flagged
        ' "Y", with patient responsibility enabled. The drill button is also enabled when the
        ' preference read above is "Y".
        If mbEncounterMode Then
            If msBenefitInfo <> "Y" And mbPatResponsibiltyEnabled = True Then
                If meMode = InsListMode.ngModeOpen Then
                    grpEncBenefitInfo.Visible = True
                    If sBenefitEncounterMode = "Y" Then
                        cmdDrill.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub sprInfo_ComboSelChange(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadComboSelChangeArgs) Handles sprInfo.ComboSelChange
        Dim sLookFor As String = String.Empty
        sprInfo.GetText(eventArgs.Col, eventArgs.Row, sLookFor)
        ' The text of row 2 and row 11 is searched in cboBillingGroup and cboBenefitType so those
        ' combos follow the grid selection.
        If eventArgs.Row = 2 Then
            mcMisc.ComboFindString(cboBillingGroup, sLookFor, Nothing)
        ElseIf eventArgs.Row = 11 Then
            mcMisc.ComboFindString(cboBenefitType, sLookFor, Nothing)
        End If
    End Sub

    Private Sub sprInfo_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprInfo.KeyDownEvent
        ' These are the same Y/N rows as in sprInfo_Change, so pressing Y or N there selects combo
        ' item 0 or 1 directly.
        If sprInfo.Row > 2 And sprInfo.Row <> 16 And sprInfo.Row <> 5 _
        And sprInfo.Row <> 7 And sprInfo.Row <> 8 And sprInfo.Row <> 11 Then
            Select Case eventArgs.KeyCode
                Case System.Windows.Forms.Keys.Y     ' Y, y
                    sprInfo.TypeComboBoxCurSel = 0
                Case System.Windows.Forms.Keys.N     ' N, n
                    sprInfo.TypeComboBoxCurSel = 1
            End Select
        End If

        'this will keep the benefit info from spinning the column legs when enter/tab is pressed
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Replace mode is switched on only while Shift+Home is sent after Enter, then turned
            ' back off.
            sprInfo.EditModeReplace = True
            SendKeys.Send("+{HOME}")
            sprInfo.EditModeReplace = False
        End If

    End Sub

    Private Sub sprInfo_LeaveCell(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs) Handles sprInfo.LeaveCell
        ' When leaving any row before 17, the active cell is moved to the answer column of the
        ' target row, so navigation never lands on a label.
        If eventArgs.Row < 17 Then
            sprInfo.SetActiveCell(2, eventArgs.newRow)  'tab will move to cell clicked
            sprInfo.Action = 0
        End If
    End Sub

#End Region

End Class
