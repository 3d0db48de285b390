Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	
	
	''' <summary>
	''' A field with this caption gets a null test instead of a Y/N comparison in
	''' MMGetIndicatorFilterData.
	''' </summary>
	Private Const mmRescheduled As String = "Rescheduled"
	
	
	'Report Functions Object to access SQL objects from Function Library
	
	'Report Properties Object to access properties
	
#Region "Windows Form Designer generated code "
	'UPGRADE_WARNING: Event chkCOB.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkERType.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkEventSource.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkMediaType.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkPayerType.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkSecurityItem.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkRqStatus.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkSource.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event chkStatus.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	'UPGRADE_WARNING: Event optStmt.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	
	'UPGRADE_WARNING: Control MITAREXMaskedTextBox has been upgraded to MITAREXMaskedTextBoxEx. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93DDF3B0-F0E1-43C9-B5AE-FA847E51F61E"'
#End Region
	
	''' <summary>
	''' Builds an IN list from the checked boxes, e.g. boxes 0 and 2 give ('S','T'). A comma goes
	''' before a value only when something already follows the "(", that is, when the length is
	''' above 1. With nothing checked the result is ('') rather than (), which SQL rejects as an IN
	''' list.
	''' </summary>
	Private Function MMSecurityItemFilterData() As Object
		
		Dim sFilterData As String
		Dim sValueCaption As String
		
		'Check each checkbox "SecurityItem Type" filter value to see if is checked
		
		MMSecurityItemFilterData = "('')"
		sFilterData = "("
		If chkSecurityItem(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'S'"
		End If
		If chkSecurityItem(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'D'"
			Else
				sFilterData = sFilterData & "'D'"
			End If
		End If
		If chkSecurityItem(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'T'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					sFilterData = sFilterData & ",'T'"
				Else
					sFilterData = sFilterData & "'T'"
				End If
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMSecurityItemFilterData = sFilterData
		End If
		
	End Function
	
	''' <summary>
	''' Same pattern for codes 1 to 5; only boxes 1 and 4 checked give ('2','5').
	''' </summary>
	Private Function MMEventSourceFilterData() As Object
		
		Dim sFilterData As String
		Dim sValueCaption As String
		
		'Check each checkbox "Event Source" filter value to see if is checked
		
		MMEventSourceFilterData = "('')"
		sFilterData = "("
		If chkEventSource(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'1'"
		End If
		If chkEventSource(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'2'"
			Else
				sFilterData = sFilterData & "'2'"
			End If
		End If
		If chkEventSource(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'3'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					sFilterData = sFilterData & ",'3'"
				Else
					sFilterData = sFilterData & "'3'"
				End If
			End If
		End If
		If chkEventSource(3).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'4'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					sFilterData = sFilterData & ",'4'"
				Else
					sFilterData = sFilterData & "'4'"
				End If
			End If
		End If
		If chkEventSource(4).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'5'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					sFilterData = sFilterData & ",'5'"
				Else
					sFilterData = sFilterData & "'5'"
				End If
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMEventSourceFilterData = sFilterData
		End If
		
	End Function
	
	''' <summary>
	''' Besides returning the account list, this sets msUnappliedTrans and mbInvoices. Both are
	''' reset to "Y" and True on every call, and only the first option turns them to "N" and False,
	''' so read them after calling this. The "('')" default is always replaced, since every branch
	''' sets a list.
	''' </summary>
	Private Function MMGetBadDebtFilterData() As Object
		
		'Ref: PR11823 2005-05-02
		'Get selected bad debt filters, if there are any and return them as a string
		MMGetBadDebtFilterData = "('')"
		msUnappliedTrans = "Y"
		mbInvoices = True
		
		Dim sAccountTypes As String
		
		If optBadDebt(0).Checked = True Then
			sAccountTypes = "('A')"
			msUnappliedTrans = "N"
			mbInvoices = False
		ElseIf optBadDebt(1).Checked = True Then 
			'Bad debt transfer (B), Change to patient liability (H) -STP15399, Bankruptcy (R) and Uncollectible (U)
			sAccountTypes = "('B','H','R','U')"
		ElseIf optBadDebt(2).Checked = True Then 
			'Party (A) and Bad debt accounts (B), patient liability (H), bankruptcy(R) and uncollectible (U)
			sAccountTypes = "('A','B','H','R','U')"
		Else
			'No option selected, use all
			sAccountTypes = "('A','B','H','R','U')"
		End If
		
		MMGetBadDebtFilterData = sAccountTypes
		
	End Function
	
	''' <summary>
	''' iIndex is ByRef and is overwritten with the first button index of its group, so the caller's
	''' variable changes. Group n (1 to 6) becomes button 3*(n-1); group 4 uses buttons 9 and 10.
	''' Any other value falls back to group 1's buttons.
	''' </summary>
	Private Function MMGetIndicatorFilterData(ByRef iIndex As Short, ByRef iFields As Short, ByRef sSQL As String, ByRef sCaption As String) As Object
		
		'Get selected indicator filters, if there are any and return them as a string
		
		Dim sFilter As String
		Dim sReturn As String
		
		MMGetIndicatorFilterData = Nothing
		
		'If there are no valid selections set the value to an empty string
		
		If (InStr(sSQL, "(") = 0) Then
			Exit Function
		End If
		
		sFilter = VB.Right(sSQL, Len(sSQL) - InStr(sSQL, "("))
		
		Select Case iIndex
			Case 1
				iIndex = 0
			Case 2
				iIndex = 3
			Case 3
				iIndex = 6
			Case 4
				iIndex = 9
			Case 5
				iIndex = 12
			Case 6
				iIndex = 15
			Case Else
				iIndex = 0
		End Select
		
		' The rescheduled caption and field data types 16 and 44 get a null test; every other
		' field is compared with a Y or N flag. macFilterFields(iFields) must exist or this line
		' throws.
		If sCaption = mmRescheduled Or macFilterFields(iFields).DataType = 16 Or macFilterFields(iFields).DataType = 44 Then
			If optIndicator(iIndex).Checked Then
				sReturn = " is not null)"
			ElseIf optIndicator(iIndex + 1).Checked Then 
				sReturn = " is null)"
			Else
				sReturn = vbNullString
			End If
		Else
			' Each fragment ends with ")", closing a parenthesis already open in sSQL. With
			' neither button of the group checked the result is vbNullString, so no condition is
			' added.
			If optIndicator(iIndex).Checked Then
				sReturn = " = 'Y')"
			ElseIf optIndicator(iIndex + 1).Checked Then 
				sReturn = " = 'N')"
			Else
				sReturn = vbNullString
			End If
		End If
		
		MMGetIndicatorFilterData = sReturn
		
	End Function
	
	Private Function MMGetChargeAgeFilterData() As String
		
		'Get Min and Max ages for filter
		'Replace 999 value below in sReturn if 9999 is put in DB
		'If the spinners are empty, min=-999, max=largest age value
		Dim sReturn As String
		sReturn = " -999 and " & mcReportFunctions.mmReportMaxAge & " "
		
		' A blank or zero minimum becomes -999 so that ages of 0 fall inside the range. The
		' maximum spinner text is used as typed unless blank, which gives the largest age value:
		' minimum blank and maximum 90 give " -999 and 90 ".
		sReturn = " " & VB.IIf(Val(spnAge(0).CtlText) = 0, "-999", spnAge(0).CtlText) & " and " & VB.IIf(VB.Trim(spnAge(1).CtlText) = "", mcReportFunctions.mmReportMaxAge, spnAge(1).CtlText) & " "
		
		'Return the filter data information for age between "x and y"
		MMGetChargeAgeFilterData = sReturn
		
	End Function
	
	Private Function MMGetNumberFilterData(ByRef iField As Short) As String
		
		'Get the value of the number filters if any and return as a string
		
		Dim sReturn As String
		Dim sLowNbr As String
		Dim sHighNbr As String
		
		'Initial value is a "Fake" impossible combination
		'(A range that cannot be used, "----0 and 0" (0 can never be larger than 0))
		
		sLowNbr = " 0 and 0 "
		
		' person_nbr is compared as 12-character text. VB.Right keeps only the rightmost 12
		' characters, so longer input loses its leading characters. Blank or zero input, as read
		' by Val, becomes the literal of eleven spaces and "0".
		If InStr(1, macFilterFields(iField).SQLInfo, "person_nbr") > 0 Then
			sReturn = " " & VB.IIf(Val(txtNumber(0).Text) = 0, "'           0'", "'" & mcODBC.DBCheckSingleQuotes(VB.Right(mcMisc.PadString(txtNumber(0).Text, " ", 12), 12)) & "'") & " and "
			sReturn = sReturn & VB.IIf(Val(txtNumber(1).Text) = 0, "'           0'", "'" & mcODBC.DBCheckSingleQuotes(VB.Right(mcMisc.PadString(txtNumber(1).Text, " ", 12), 12)) & "'")
		Else
			'Form the return string with the higher and lower values surrounded by quotes
			'Low number must be smaller than high number unless neither are specified as >0
			'Removed replace statements so the filter would return zeros.
			sReturn = " " & MMNumericFilterValue(txtNumber(0).Text) & " and " & MMNumericFilterValue(txtNumber(1).Text) & " "
		End If
		
		MMGetNumberFilterData = sReturn
		
	End Function
	
	''' <summary>
	''' Val reads the leading number and ignores the rest, so "42abc" gives 42 and blank or
	''' non-numeric text gives "0". The "R" format with the invariant culture always writes "." as
	''' the decimal point, so the literal does not depend on the user's regional settings.
	''' </summary>
	Private Function MMNumericFilterValue(ByVal sText As String) As String
		
		'Return the numeric value of the text as an invariant SQL number literal
		Dim dValue As Double = Val(sText)
		If dValue = 0 Then
			Return "0"
		End If
		Return dValue.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
		
	End Function
	
	Private Function MMGetNameRangeFilterData() As String
		
		'Get the value of the name range filter if any and return as a string
		
		Dim lLowValLen As Integer
		Dim lHighValLen As Integer
		Dim sReturn As String
		
		' The fragment begins with the low literal, so it is only valid SQL after a leading
		' comparison. Only the first N characters of a name meet the high bound, where N is the
		' trimmed length of the high value, so "Smi" still takes in "Smith". For example, low "Ab"
		' and high "Smi" give " 'Ab' and left(name,3) <= 'Smi' ". A blank high value gives
		' left(name,0) <= ''. Single quotes are doubled in both values.
		MMGetNameRangeFilterData = " '" & Replace(VB.Trim(txtNameRange(0).Text), "'", "''") & "' and left(name,"
		MMGetNameRangeFilterData = MMGetNameRangeFilterData & Len(VB.Trim(txtNameRange(1).Text))
		MMGetNameRangeFilterData = MMGetNameRangeFilterData & ") <= '" & Replace(VB.Trim(txtNameRange(1).Text), "'", "''") & "' "
		
	End Function
	
	Private Function MMGetRequestStatusFilterData() As String
		
		'Check each checkbox "Request Status" filter value to see if is checked
		'BL-477
		MMGetRequestStatusFilterData = "('')"
		Dim sFilterData As String = "("
		If chkRqStatus(mmPending).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'P'"
		End If
		If chkRqStatus(mmArchived).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'A'"
			Else
				sFilterData = sFilterData & "'A'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetRequestStatusFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetCOBFilterData() As String
		
		'Check each checkbox "Coordination of Benefits" filter value to see if is checked
		'IR-7101
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetCOBFilterData = "('')"
		sFilterData = "("
		If chkCOB(mmPrimary).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'1'"
		End If
		If chkCOB(mmSecondary).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'2'"
			Else
				sFilterData = sFilterData & "'2'"
			End If
		End If
		If chkCOB(mmTertiary).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'3'"
			Else
				sFilterData = sFilterData & "'3'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetCOBFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetMediaTypeFilterData() As String
		
		'Check each checkbox "Media" type filter value to see if is checked
		
		'IR-7680
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetMediaTypeFilterData = "('')"
		sFilterData = "("
		If chkMediaType(mmPaper).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the Enc_media_type = Paper selected by the user matches p as data value
			sFilterData = sFilterData & "'P'"
		End If
		If chkMediaType(mmElectronic).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'IR-7680 this is the Enc_media_type = Electronic selected by the user matches e as data value
				sFilterData = sFilterData & ",'E'"
			Else
				sFilterData = sFilterData & "'E'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetMediaTypeFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetTransSourceFilterData() As String
		
		'Check each checkbox "Trans Source" filter value to see if is checked
		
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetTransSourceFilterData = "('')"
		sFilterData = "("
		If chkSource(mmEncounter).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'V'"
		End If
		If chkSource(mmInvoice).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'I'"
			Else
				sFilterData = sFilterData & "'I'"
			End If
		End If
		If chkSource(mmAccount).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'STP 13241 - added coverage for accounts
				sFilterData = sFilterData & ",'A'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					'STP 13241 - added coverage for accounts
					sFilterData = sFilterData & ",'A'"
				Else
					sFilterData = sFilterData & "'A'"
				End If
			End If
		End If
		If chkSource(mmBudget).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'STP 13301 - added coverage for info transfers
				sFilterData = sFilterData & ",'B'"
			Else
				If VB.Right(sFilterData, 1) = "'" Then
					sFilterData = sFilterData & ",'B'"
				Else
					sFilterData = sFilterData & "'B'"
				End If
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetTransSourceFilterData = sFilterData
		End If
		
	End Function
	
	''' <summary>
	''' Boxes 0 to 4 add A, B, H, R and U in that order, and the in-progress code I, when added,
	''' always comes last.
	''' </summary>
	Private Function MMGetTransStatusFilterData() As String
		
		'Check each checkbox "Trans Status" filter value to see if is checked
		
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetTransStatusFilterData = "('')"
		sFilterData = "("
		If chkStatus(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'A'"
		End If
		If chkStatus(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'B'"
			Else
				sFilterData = sFilterData & "'B'"
			End If
		End If
		If chkStatus(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'H'"
			Else
				sFilterData = sFilterData & "'H'"
			End If
		End If
		If chkStatus(3).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'R'"
			Else
				sFilterData = sFilterData & "'R'"
			End If
		End If
		If chkStatus(4).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'U'"
			Else
				sFilterData = sFilterData & "'U'"
			End If
		End If
		' 'I' is added only when the in-progress panel is shown and its choice includes that
		' status, so a hidden panel never adds it.
		If pnlExcIncludeAll.Visible AndAlso MMIncludeInProgressStatus() Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'I'"
			Else
				sFilterData = sFilterData & "'I'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetTransStatusFilterData = sFilterData
		End If
		
	End Function
	
	''' <summary>
	''' Returns a predicate tail for the in-progress status: "= 'I'" for the first option and "in
	''' ('I')" for Include All. Exclude, or no option checked, gives Nothing.
	''' </summary>
	Private Function MMGetInProgressFilterData() As String
		
		Dim sFilterData As String = Nothing
		Dim sReturnValue As String = Nothing
		
		If optExcIncAll1.Checked Then
			'Detailed Report Will Include This Status
			sReturnValue = "= 'I'"
		ElseIf optExcIncAll2.Checked Then 
			'Exclude It, don't put anything in the Filter
			sReturnValue = Nothing
		ElseIf optExcIncAll3.Checked Then 
			'Include All, Include in Status Filter and Handle Selection in MMgetTransStatusFilterData
			sReturnValue = "in ('I')"
		End If
		
		MMGetInProgressFilterData = sReturnValue
		
	End Function
	
	''' <summary>
	''' For reports whose original name contains "Reason Code By Transaction", the result ends with
	''' a ")" that closes a parenthesis opened before this fragment, and the exclude list also
	''' admits rows whose enc_status is NULL. Include All returns Nothing in both branches, so that
	''' ")" is not returned. In that branch, with no option checked, the result is only ")".
	''' </summary>
	Private Function MMGetInProgressStatus() As String
		Dim sFilterData As String = Nothing
		Dim sReturnValue As String = Nothing
		
		If mcReportProperties.ReportOrigName.Contains("Reason Code By Transaction") Then
			sReturnValue = ")"
			If optExcIncAll1.Checked Then
				'Detailed Report Will Include This Status
				sReturnValue = "('I')" & sReturnValue
			ElseIf optExcIncAll2.Checked Then 
				'Exclude It
				sReturnValue = "('B','U','R','A','H') OR enc_status is NULL " & sReturnValue
			ElseIf optExcIncAll3.Checked Then 
				'Include All, Include in Status Filter and Handle Selection in MMgetTransStatusFilterData
				sReturnValue = Nothing
			End If
		Else
			If optExcIncAll1.Checked Then
				'Detailed Report Will Include This Status
				sReturnValue = "('I')"
			ElseIf optExcIncAll2.Checked Then 
				'Exclude It
				sReturnValue = "('B','U','R','A','H')"
			ElseIf optExcIncAll3.Checked Then 
				'Include All, Include in Status Filter and Handle Selection in MMgetTransStatusFilterData
				sReturnValue = Nothing
			End If
		End If
		
		
		MMGetInProgressStatus = sReturnValue
	End Function
	
	''' <summary>
	''' True for the first and third options, which makes the transaction status list add 'I'. False
	''' for Exclude and when nothing is checked.
	''' </summary>
	Private Function MMIncludeInProgressStatus() As Boolean
		Dim bFilterData As Boolean = False
		Dim bReturnValue As Boolean = False
		
		If optExcIncAll1.Checked Then
			'Detailed Report Will Include This Status
			bReturnValue = True
		ElseIf optExcIncAll2.Checked Then 
			'Exclude It
			bReturnValue = False
		ElseIf optExcIncAll3.Checked Then 
			'Include All, Include in Status Filter and Handle Selection in MMgetTransStatusFilterData
			bReturnValue = True
		End If
		
		MMIncludeInProgressStatus = bReturnValue
		
	End Function
	
	''' <summary>
	''' Boxes 0 to 5 add A, E, N, Y, P and U in that order. The secondary version below follows the
	''' same mapping.
	''' </summary>
	Private Function MMGetPrimEncRateBillStatusFilterData() As String
		
		'Check each checkbox "Encounter Rate Bill Status (pri)" filter value to see if is checked
		'IR-7680
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetPrimEncRateBillStatusFilterData = "('')"
		sFilterData = "("
		If chkPrimEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the pri_rate_bill_status = 'A' selected by the user matches A as the DB value and Not applicable for report
			sFilterData = sFilterData & "'A'"
		End If
		If chkPrimEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'IR-7680 this is the pri_rate_bill_status = 'E' selected by the user matches E as the DB value and Bill Rate is Not Entered Yet
				sFilterData = sFilterData & ",'E'"
			Else
				sFilterData = sFilterData & "'E'"
			End If
		End If
		If chkPrimEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'IR-7680 this is the pri_rate_bill_status = 'N' selected by the user matches N as the DB value and Bill Rate has not been edited by the user
				sFilterData = sFilterData & ",'N'"
			Else
				sFilterData = sFilterData & "'N'"
			End If
		End If
		If chkPrimEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the pri_rate_bill_status = 'Y' selected by the user matches Y as the DB value and Bill Rate has been edited by the user
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'Y'"
			Else
				sFilterData = sFilterData & "'Y'"
			End If
		End If
		If chkPrimEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the pri_rate_bill_status = 'P' selected by the user matches P as the DB value and Pending User Action
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'P'"
			Else
				sFilterData = sFilterData & "'P'"
			End If
		End If
		If chkPrimEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the pri_rate_bill_status = 'U' selected by the user matches U as the DB value and Bill Rate is set to N for Enc_account_Type = 'B' or 'R'
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'U'"
			Else
				sFilterData = sFilterData & "'U'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetPrimEncRateBillStatusFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetSecEncRateBillStatusFilterData() As String
		
		'Check each checkbox "Encounter Rate Bill Status (sec)" filter value to see if is checked
		'IR-7680
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetSecEncRateBillStatusFilterData = "('')"
		sFilterData = "("
		If chkSecEncRateBillStatus(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the sec_rate_bill_status = 'A' selected by the user matches A as the DB value and Not applicable for report
			sFilterData = sFilterData & "'A'"
		End If
		If chkSecEncRateBillStatus(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				'IR-7680 this is the sec_rate_bill_status = 'E' selected by the user matches E as the DB value and Bill Rate is Not Entered Yet
				sFilterData = sFilterData & ",'E'"
			Else
				sFilterData = sFilterData & "'E'"
			End If
		End If
		If chkSecEncRateBillStatus(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the sec_rate_bill_status = 'N' selected by the user matches N as the DB value and Bill Rate has not been edited by the user
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'N'"
			Else
				sFilterData = sFilterData & "'N'"
			End If
		End If
		If chkSecEncRateBillStatus(3).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the sec_rate_bill_status = 'Y' selected by the user matches Y as the DB value and Bill Rate has been edited by the user
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'Y'"
			Else
				sFilterData = sFilterData & "'Y'"
			End If
		End If
		If chkSecEncRateBillStatus(4).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the sec_rate_bill_status = 'P' selected by the user matches P as the DB value and Pending User Action
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'P'"
			Else
				sFilterData = sFilterData & "'P'"
			End If
		End If
		If chkSecEncRateBillStatus(5).CheckState = System.Windows.Forms.CheckState.Checked Then
			'IR-7680 this is the sec_rate_bill_status = 'U' selected by the user matches U as the DB value and Bill Rate is set to N for Enc_account_Type = 'B' or 'R'
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'U'"
			Else
				sFilterData = sFilterData & "'U'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetSecEncRateBillStatusFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetPayerTypeFilterData() As String
		
		'Check each checkbox "Payer Type Filter" filter value to see if is checked
		'IR-9051
		Dim sFilterData As String
		Dim lValLen As Integer
		
		MMGetPayerTypeFilterData = "('')"
		sFilterData = Nothing
		If chkPayerType(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = "('Secondary')"
		End If
		If chkPayerType(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = "('Primary')"
		End If
		' This check must follow the two single checks, since it overrides them. Both boxes give
		' "('')", one box gives that payer's name, and no box leaves Nothing as the result.
		If chkPayerType(1).CheckState = System.Windows.Forms.CheckState.Checked And chkPayerType(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = "('')"
		End If
		
		If sFilterData = "()" Then
		Else
			MMGetPayerTypeFilterData = sFilterData
		End If
		
	End Function
	
	Private Function MMGetStatementFilterData() As String
		
		'Check each checkbox "Statement Status" filter value to see if is checked
		'PR-186
		MMGetStatementFilterData = "('')"
		Dim sFilterData As String = Nothing
		
		' The first option takes both flags. With no option checked the result is Nothing rather
		' than the "('')" default.
		If optStmt(0).Checked Then
			sFilterData = "('N', 'Y')"
		ElseIf optStmt(1).Checked Then 
			sFilterData = "('N')"
		ElseIf optStmt(2).Checked Then 
			sFilterData = "('Y')"
		Else
			sFilterData = Nothing
		End If
		
		MMGetStatementFilterData = sFilterData
		
	End Function
	
	Private Function MMGetEligRefTypeFilterData() As String
		
		'Check each checkbox "Eligibility Referral Type" filter value to see if is checked
		
		MMGetEligRefTypeFilterData = "('')"
		
		'BL-21 added 'C' for Change
		Dim sFilterData As String = "("
		If chkERType(0).CheckState = System.Windows.Forms.CheckState.Checked Then
			sFilterData = sFilterData & "'E'"
		End If
		If chkERType(1).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'N'"
			Else
				sFilterData = sFilterData & "'N'"
			End If
		End If
		If chkERType(2).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'H'"
			Else
				sFilterData = sFilterData & "'H'"
			End If
		End If
		If chkERType(3).CheckState = System.Windows.Forms.CheckState.Checked Then
			If Len(sFilterData) > 1 Then
				sFilterData = sFilterData & ",'C'"
			Else
				sFilterData = sFilterData & "'C'"
			End If
		End If
		
		'Add closing parenthesis
		
		sFilterData = sFilterData & ")"
		
		If sFilterData = "()" Then
		Else
			MMGetEligRefTypeFilterData = sFilterData
		End If
		
	End Function
End Class
