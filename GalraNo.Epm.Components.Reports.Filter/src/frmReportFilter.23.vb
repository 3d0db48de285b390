' Validates the report filter form before a report runs, and resets the form's filter-field,
' temp-table and column arrays. MMValidateForm checks its rules in a fixed order and stops at the
' first failure: at least one checked column, then at least one checked box in each visible option
' panel, then the name range and the number range. On a failure it brings the relevant tab
' forward, shows a warning and returns False. The name range check relies on
' CheckAlphaNumericString, which uppercases the text it is given.
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.ListBox
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Warning texts shown by MMValidateForm; the source-type message is also used when the event
	''' source panel has nothing checked.
	''' </summary>
	Private Const mmMsgValidateColumns As String = "There must be a minimum of 1 column in the report."
	Private Const mmMsgValidateSource As String = "This report requires a minimum of 1 source type."
	Private Const mmMsgValidataStatus As String = "This report requires a minimum of 1 status selected."
	Private Const mmMsgValidataERType As String = "This report requires a minimum of 1 Inquiry Type."
	Private Const mmMsgValidateNameRange As String = "The name range filter criteria must be alphanumeric."
	Private Const mmMsgValidateRqType As String = "This report requires a minimum of 1 request type selected."
	Private Const mmMsgValidateCOB As String = "This report requires a minimum of 1 COB selected."
	Private Const mmMsgValidateMediaType As String = "This report requires a minimum of 1 media type selected."
	Private Const mmMsgValidataPrimBillRateStatus As String = "This report requires a minimum of 1 primary billing rate status selected."
	Private Const mmMsgValidataSecBillRateStatus As String = "This report requires a minimum of 1 secondary billing rate status selected."
	Private Const mmMsgValidataPayerType As String = "This report requires a minimum of 1 payer type selected."
	
	
	''' <summary>
	''' Returns True only when every rule that applies passes; each panel rule applies only while
	''' that panel is visible.
	''' </summary>
	Private Function MMValidateForm() As Boolean
        Dim mbValidForm As Boolean = True
        ' assume true
        Dim mbValidateForm As Boolean
        Dim bIsVisible As Boolean
        Dim mlNumber, mlNumber2 As Long
		
		'initialize value
		mbValidateForm = False
		
		'RULE 1.0: the form must NOT have an empty columns list
		If mclstColumns.CheckedCount < 1 Then
			' Tab 0 holds the column list, so the user lands on the empty list that caused the
			' warning.
			tabFilter.CurrTab = 0
            mcMisc.ShowMessageBox(mmMsgValidateColumns, MsgBoxStyle.Exclamation, "")
            Return mbValidateForm
		End If
		
		' In WinForms a child control's Visible reads False while its container is hidden, so tab
		' 1 is shown for the checks; otherwise every panel on it would look hidden and its rule
		' would be skipped.
		bIsVisible = vseTab(CShort(1)).Visible
		
		If Not bIsVisible Then
			vseTab(CShort(1)).Visible = True
		End If
		
		' Only Unchecked counts as empty, so an Indeterminate box satisfies the rule; plain And
		' reads every box, which is harmless here.
		If pnlSource.Visible Then
			'RULE 2.0: the form must have at least one source type checkbox checked
			If chkSource(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSource(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSource(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSource(CShort(3)).CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidateSource, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		If pnlRqStatus.Visible Then
			'RULE 2.0: the form must have at least one Request Status checkbox checked
			If chkRqStatus(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkRqStatus(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidateRqType, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		
		If pnlCOB.Visible Then
			'RULE 2.0: the form must have at least one COB checkbox checked
			If chkCOB(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkCOB(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkCOB(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidateCOB, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		If pnlMediaType.Visible Then
			'RULE 2.0: the form must have at least one Media Type checkbox checked
			If chkMediaType(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkMediaType(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidateMediaType, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		' Five event source boxes are checked here, and the message is the shared source-type
		' text.
		If pnlEventSourceType.Visible Then
			'RULE 2.0: the form must have at least one Event Source checkbox checked
			If chkEventSource(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkEventSource(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkEventSource(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked And  _
				chkEventSource(CShort(3)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkEventSource(CShort(4)).CheckState = System.Windows.Forms.CheckState.Unchecked Then 
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidateSource, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		If pnlStatus.Visible Then
			'RULE 3.0: The form must have at least one status selected
            If chkStatus(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkStatus(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkStatus(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkStatus(CShort(3)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkStatus(CShort(4)).CheckState = System.Windows.Forms.CheckState.Unchecked Then
                'If Include/Exclude All filter is visible then
                'a required filter should have at least one item selected
                'but it doesn't, if "All" options is selected
                If pnlExcIncludeAll.Visible AndAlso optExcIncAll1.Checked Then
                    mbValidForm = False
                Else
                    tabFilter.CurrTab = 1
                    mcMisc.ShowMessageBox(mmMsgValidataStatus, MsgBoxStyle.Exclamation, "")
                    Return mbValidateForm
                End If
            End If
		End If
		
		' The primary and secondary billing rate status panels each have six boxes, indexes 0 to
		' 5, and all six must be Unchecked for the rule to fail.
		If pnlPrimEncRateBillStatus.Visible Then
			'RULE 3.0: The form must have at least one status selected
            If chkPrimEncRateBillStatus(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkPrimEncRateBillStatus(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And _
                chkPrimEncRateBillStatus(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkPrimEncRateBillStatus(CShort(3)).CheckState = System.Windows.Forms.CheckState.Unchecked And _
                chkPrimEncRateBillStatus(CShort(4)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkPrimEncRateBillStatus(CShort(5)).CheckState = System.Windows.Forms.CheckState.Unchecked Then
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidataPrimBillRateStatus, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		If pnlSecEncRateBillStatus.Visible Then
			'RULE 3.0: The form must have at least one status selected
            If chkSecEncRateBillStatus(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSecEncRateBillStatus(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And _
                chkSecEncRateBillStatus(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSecEncRateBillStatus(CShort(3)).CheckState = System.Windows.Forms.CheckState.Unchecked And _
                chkSecEncRateBillStatus(CShort(4)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkSecEncRateBillStatus(CShort(5)).CheckState = System.Windows.Forms.CheckState.Unchecked Then
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidataSecBillRateStatus, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		If pnlPayerType.Visible Then
			'RULE 3.0: The form must have at least one payer type selected
			If chkPayerType(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkPayerType(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked Then
				tabFilter.CurrTab = 1
                mcMisc.ShowMessageBox(mmMsgValidataPayerType, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		' Or evaluates both boxes, so both are uppercased even when the first fails; an empty box
		' passes because CheckAlphaNumericString returns True for empty text.
		If pnlNameRange.Visible Then
			'RULE 4.0: The name range filter criteria must be alphanumeric.
            If Not (CheckAlphaNumericString(txtNameRange(CShort(0)).Text)) Or Not (CheckAlphaNumericString(txtNameRange(CShort(1)).Text)) Then
				tabFilter.CurrTab = 1
				mcMisc.ShowMessageBox(mmMsgValidateNameRange, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		
		'RULE 2.0: the form must have at least one event/inquiry type checkbox checked
		If pnlEligRefType.Visible Then
			' Inquiry type rule: three boxes, indexes 0 to 2, at least one of which must not be
			' Unchecked.
			If chkERType(CShort(0)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkERType(CShort(1)).CheckState = System.Windows.Forms.CheckState.Unchecked And chkERType(CShort(2)).CheckState = System.Windows.Forms.CheckState.Unchecked Then
				tabFilter.CurrTab = 1
				mcMisc.ShowMessageBox(mmMsgValidataERType, MsgBoxStyle.Exclamation, "")
                Return mbValidateForm
			End If
		End If
		
		'the number filter must hold numeric values in ascending order
		If pnlNumber.Visible Then
			' IsNumeric is False for empty text, so both number boxes must be filled in; these
			' failures focus the box instead of switching tabs.
			If Not IsNumeric(txtNumber(CShort(0)).Text) Then
				mcMisc.ShowMessageBox("The number filter must be filled in with a numeric value.", MsgBoxStyle.Exclamation, "")
				txtNumber(CShort(0)).Focus()
                Return mbValidateForm
			End If
			
			If Not IsNumeric(txtNumber(CShort(1)).Text) Then
                mcMisc.ShowMessageBox("The number filter must be filled in with a numeric value.", MsgBoxStyle.Exclamation, "")
                txtNumber(CShort(1)).Focus()
                Return mbValidateForm
            End If

            ' Val reads the leading number and CLng rounds to the nearest whole number, with ties
            ' going to the even number: "12.6" gives 13 and "2.5" gives 2.
            mlNumber = CLng(Val(txtNumber(CShort(0)).Text))
            mlNumber2 = CLng(Val(txtNumber(CShort(1)).Text))

            ' Order is enforced only when at least one value is positive: 10 and 5 fails, while 0
            ' and 0, or -5 and -10, pass.
            If mlNumber > 0 Or mlNumber2 > 0 Then
                If mlNumber > mlNumber2 Then
                    mcMisc.ShowMessageBox("The values specified in the number filter are not in ascending order.  The value in the first box must be less than or equal to the value in the second box.", MsgBoxStyle.Exclamation, "")
                    txtNumber(CShort(0)).Focus()
                    Return mbValidateForm
                End If
            End If
        End If

		' Tab 1 is hidden again here, on the path where every check has passed.
		If bIsVisible = False Then
			vseTab(CShort(1)).Visible = False
		End If
		
		mbValidateForm = True
		Return mbValidateForm
	End Function


    ''' <summary>
    ''' Returns True when every character is A to Z or 0 to 9, and also for empty text. Because
    ''' sValue is ByRef and the caller passes a Text property, VB writes the uppercased value back
    ''' into the text box.
    ''' </summary>
    Private Function CheckAlphaNumericString(ByRef sValue As String) As Boolean
        Dim mbReturnValue As Boolean = True
        Dim lPosition As Short

        ' Empty text skips the loop and keeps the True default.
        If Len(sValue) > 0 Then
            sValue = UCase(sValue)
            For lPosition = 1 To Len(sValue)
                ' Mid takes one character at 1-based lPosition, and InStr returns 0 when it is not
                ' in the allowed set: "SMITH J" fails at the space and "O-BRIEN" fails at the
                ' hyphen.
                If InStr(1, "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", VB6.Format(Mid(sValue, lPosition, 1), ">")) = 0 Then
                    mbReturnValue = False
                    ' The first disallowed character decides the result, so the rest are not read.
                    Exit For
                End If
            Next
        End If
        CheckAlphaNumericString = mbReturnValue
    End Function
    ''' <summary>
    ''' Puts the form's working arrays back to one element each (index 0, holding Nothing) and
    ''' clears mbCallBack.
    ''' </summary>
    Public Sub SetDefaults()

        'set the filter fields object
        macFilterFields = Nothing
        ' ReDim (0) builds a new one-element array, so code that indexes element 0 after a reset
        ' still finds a slot.
        ReDim macFilterFields(0)
        'sets the temp table object
        macTempTbls = Nothing
        ReDim macTempTbls(0)
        'set the columns object
        macColumns = Nothing
        ReDim macColumns(0)
        mbCallBack = False
    End Sub
End Class
