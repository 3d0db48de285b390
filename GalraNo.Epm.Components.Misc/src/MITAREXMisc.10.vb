Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports GalraNo.Core.Logging

Imports System.Windows.Forms

Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject

	' To supress message boxes during batch processing

	Public Delegate Sub SendStatusInfoEventDelegate(ByVal sender As Object, ByVal e As MITAREXStatusInfo)

	''' <summary>
	''' Row 1 of each sDates column holds an earlier effective date and row 2 its expiration date.
	''' Row 0 is not read. Returns True when nothing conflicts. Otherwise it shows one message for
	''' the first conflict found and returns False. Dates are compared as strings.
	''' </summary>
	Public Function ValidateDateRange(ByRef sBegin As String, ByRef sEnd As String, ByRef sDates As String(,)) As Boolean
		Dim iIndex As Short
		Dim bValidDateRange, bValidIndividualDate As Boolean
		bValidDateRange = True
		bValidIndividualDate = True

		If sEnd <> String.Empty Then
			' This is checked first and returns at once, so an inverted range gets this message
			' alone and the history is not examined. Without an expiration date the check is
			' skipped.
			If sBegin > sEnd Then
				ShowMessageBox("The effective date cannot be greater than the expiration date.", MsgBoxStyle.Exclamation)
				bValidDateRange = False
				Return bValidDateRange
			End If
		End If

		If sDates IsNot Nothing Then
			For iIndex = 0 To UBound(sDates, 2)
				'Effective date range overlapping with previous history
				If sBegin <> String.Empty And sEnd <> String.Empty Then
					' Catches an entered range that encloses an earlier range entirely. Neither
					' entered date falls inside that range, so the two checks below would not
					' catch it.
					If sBegin <= sDates(1, iIndex) And sBegin <= sDates(2, iIndex) And sEnd >= sDates(1, iIndex) And sEnd >= sDates(2, iIndex) Then
						Call ShowMessageBox("The previous effective date, " + sDates(1, iIndex) + ", and expiration date " + sDates(2, iIndex) + " are overlapping with entered date range.", MsgBoxStyle.Exclamation)
						bValidDateRange = False
						' Exit For stops at the first conflict, so only one message is shown even
						' when several earlier ranges overlap.
						Exit For
					End If
				End If

				'Effective date is in between previous hisotry
				If sBegin <> String.Empty Then
					If sBegin >= sDates(1, iIndex) And sBegin <= sDates(2, iIndex) Then
						Call ShowMessageBox("The effective date, " + sBegin + ", is in between the date range " + sDates(1, iIndex) + " and " + sDates(2, iIndex) + ".", MsgBoxStyle.Exclamation)
						bValidDateRange = False
						Exit For
					End If
				End If

				'Expiration date is in between previous hisotry
				If sEnd <> String.Empty Then
					If sEnd >= sDates(1, iIndex) And sEnd <= sDates(2, iIndex) Then
						Call ShowMessageBox("The expiration date, " + sEnd + ", is in between the date range " + sDates(1, iIndex) + " and " + sDates(2, iIndex) + ".", MsgBoxStyle.Exclamation)
						bValidDateRange = False
						Exit For
					End If
				End If
			Next
		End If

		Return bValidDateRange

	End Function

	Public Sub WriteToDebugLogFile(ByVal sStringToWrite As String)

		' Nothing is written unless debug mode is on.
		If IsDebugMode = False Then Exit Sub

		' Any failure below is ignored, so debug logging never raises an error to the caller.
		On Error Resume Next

		Dim msDirectory As String

		'UPGRADE_NOTE: Object clsQueueMsg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		'UPGRADE_NOTE: Object clsLogWriter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Dim clsQueueMsg As QueueMsg
		Dim clsLogWriter As XLogWriter

		' A blank local directory means the application's own directory.
		If Len(Trim(msLocalDirectory)) = 0 Then
			msDirectory = My.Application.Info.DirectoryPath
		Else
			msDirectory = Trim(msLocalDirectory)
		End If
		' The file name is appended directly, so the directory needs a trailing backslash.
		If Right(msDirectory, 1) <> "\" Then
			msDirectory = msDirectory & "\"
		End If

		If String.IsNullOrWhiteSpace(msDirectory) Then
			If (mbSilentMode Or mbSuppressMessageBox) = False Then
				ShowMessageBox("Database Log File Error: A database error was not written to the error log, " & msDirectory & ", possibly due to inadequate security rights. " & sStringToWrite, vbExclamation, String.Empty)
			End If

			Exit Sub
		End If

		' A new writer is created and disposed for each message, so nothing is held between calls.
		clsLogWriter = New XLogWriter(CStr(System.Diagnostics.Process.GetCurrentProcess.GetHashCode), msDirectory & "GalraNoDebugLog.txt", True)

		clsQueueMsg = New QueueMsg(sStringToWrite)
		clsLogWriter.WriteMessage(clsQueueMsg)

		clsLogWriter.Dispose()

		'UPGRADE_NOTE: Object clsLogWriter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		clsLogWriter = Nothing

		'UPGRADE_NOTE: Object clsQueueMsg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		clsQueueMsg = Nothing
	End Sub

	Public Property PrintScreenInProfile As Boolean
		Get
			PrintScreenInProfile = mbPrintScreenInProfile
		End Get
		Set(ByVal value As Boolean)
			mbPrintScreenInProfile = value
		End Set
	End Property

	Public Function WriteToLogFile(ByVal sFileName As String, ByVal sMessage As String) As Short

		On Error Resume Next

		'UPGRADE_NOTE: Object clsQueueMsg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		'UPGRADE_NOTE: Object clsLogWriter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Dim clsQueueMsg As QueueMsg
		Dim clsLogWriter As XLogWriter

		WriteToLogFile = 0

		If String.IsNullOrWhiteSpace(sFileName) Then
			' The silent check matters here: ShowMessageBox in silent mode calls this with
			' msErrorLogfile, so a blank log name returns without calling back into
			' ShowMessageBox.
			If (mbSilentMode Or mbSuppressMessageBox) = False Then
				ShowMessageBox("The filename provided is not valid for logging.", MsgBoxStyle.OkOnly)
			End If

			Exit Function
		End If

		clsQueueMsg = New QueueMsg(sMessage)
		clsLogWriter = New XLogWriter(CStr(System.Diagnostics.Process.GetCurrentProcess.GetHashCode), sFileName, True)
		clsLogWriter.WriteMessage(clsQueueMsg)
		' Returns -1 (True) for every non-blank file name, since Resume Next always carries
		' execution here. It returns 0 only for a blank name.
		WriteToLogFile = -1
		clsLogWriter.Dispose()
		'UPGRADE_NOTE: Object clsLogWriter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		clsLogWriter = Nothing
		'UPGRADE_NOTE: Object clsQueueMsg may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		clsQueueMsg = Nothing
	End Function

	<ComVisible(False)>
	Public Function ShowMessageBox(ByVal sMessage As String, Optional ByVal eMessageBoxStyle As MsgBoxStyle = vbOKOnly, Optional ByVal sTitle As String = "") As Short

		Dim msgBtn As System.Windows.Forms.MessageBoxButtons
		Dim msgDefaultBtn As System.Windows.Forms.MessageBoxDefaultButton
		Dim iDefaultBtn As Integer
		Dim msgIcon As System.Windows.Forms.MessageBoxIcon
		Dim iButtonsOnly, iIconsOnly, iDefaultButtonOnly, iOtherStyles As Integer
		Dim res As System.Windows.Forms.DialogResult
		Dim bClearCutPasteToolBar As Boolean
		Dim iShowMessageBox As Integer
		Dim bSuppressMessage As Boolean

		' Flags are split by mask. For example, Exclamation (48) + YesNo (4) + DefaultButton2
		' (256) = 308 gives buttons 308 And &HF = 4, icon &H30 and default button &H100.
		iShowMessageBox = eMessageBoxStyle

		' This function supports the same flags that are used by the VBA message box
		' Button flags
		iButtonsOnly = (iShowMessageBox And &HF)
		' Icon flags
		iIconsOnly = (iShowMessageBox And &HF0)
		' Default button flags
		iDefaultButtonOnly = (iShowMessageBox And &HF00)
		' A string value is returned regardless of which value was 
		' passed to indicate the button
		iDefaultBtn = (iShowMessageBox And &H3000)
		iOtherStyles = (iShowMessageBox And &HFFC000)

		' Convert the VB buttons to the .Net equivalent
		Select Case iButtonsOnly

			Case 0
				msgBtn = MessageBoxButtons.OK
			Case 1
				msgBtn = MessageBoxButtons.OKCancel
			Case 2
				msgBtn = MessageBoxButtons.AbortRetryIgnore
			Case 3
				msgBtn = MessageBoxButtons.YesNoCancel
			Case 4
				msgBtn = MessageBoxButtons.YesNo
			Case 5
				msgBtn = MessageBoxButtons.RetryCancel
			Case Else
				msgBtn = MessageBoxButtons.OK
		End Select

		' Check the icon flags to convert to the .Net equivalent
		Select Case iIconsOnly

			Case &H10
				msgIcon = MessageBoxIcon.Error '16
			Case &H20
				msgIcon = MessageBoxIcon.Question '32
			Case &H30
				msgIcon = MessageBoxIcon.Exclamation '48
			Case &H40
				msgIcon = MessageBoxIcon.Information '64
			Case Else
				' A missing or unknown icon flag still shows the Information icon.
				msgIcon = MessageBoxIcon.Information
		End Select

		Select Case iDefaultButtonOnly

			Case &H0
				msgDefaultBtn = MessageBoxDefaultButton.Button1 ' Default value
			Case &H100
				msgDefaultBtn = MessageBoxDefaultButton.Button2
			Case &H200
				msgDefaultBtn = MessageBoxDefaultButton.Button3
			' Default-button flags above &H200, such as &H300, fall back to the first button.
			Case Else
				msgDefaultBtn = MessageBoxDefaultButton.Button1
		End Select

		' The title falls back to msMessageBoxTitle, then to "GalraNo".
		If Len(Trim(sTitle)) = 0 Then
			sTitle = msMessageBoxTitle
		End If
		If Len(Trim(sTitle)) = 0 Then
			sTitle = "GalraNo"
		End If

		' When suppressed, the return value is never set, so callers get 0, which matches no
		' MsgBoxResult value.
		If (mbSilentMode Or mbSuppressMessageBox) Then
			' Print message to log file
			sMessage = PracticeID & "; " & PracticeName & "; " & User & "; Version " & Version & "; [Suppressed message box] -> " & Replace(sMessage, vbCrLf, ";")
			' Line breaks were replaced with semicolons so each suppressed message stays on one
			' log line.
			WriteToLogFile(msErrorLogfile, sMessage)
		Else
			' The first open form is passed as owner. With no form open, the box is shown without
			' one.
			If Application.OpenForms.Count > 0 Then
				Dim parentForm As Form = Application.OpenForms(0)
				res = MessageBox.Show(parentForm,
																sMessage,
																sTitle,
															  msgBtn,
															  msgIcon,
															  msgDefaultBtn)
			Else
				res = MessageBox.Show(sMessage,
																sTitle,
															  msgBtn,
															  msgIcon,
															  msgDefaultBtn)
			End If

			' DialogResult and MsgBoxResult share numbering (OK = 1 through No = 7), so each
			' button keeps its value. None and anything else become Ok.
			Select Case res
				Case MsgBoxResult.Ok
					ShowMessageBox = MsgBoxResult.Ok
				Case MsgBoxResult.Cancel
					ShowMessageBox = MsgBoxResult.Cancel
				Case MsgBoxResult.Abort
					ShowMessageBox = MsgBoxResult.Abort
				Case MsgBoxResult.Retry
					ShowMessageBox = MsgBoxResult.Retry
				Case MsgBoxResult.Ignore
					ShowMessageBox = MsgBoxResult.Ignore
				Case MsgBoxResult.Yes
					ShowMessageBox = MsgBoxResult.Yes
				Case MsgBoxResult.No
					ShowMessageBox = MsgBoxResult.No
				Case Else
					ShowMessageBox = MsgBoxResult.Ok
			End Select
		End If

	End Function

	' Will show a message box with buttons, captions, icons and default button of your choice.
	' Default parameters are OK button, Information icon, first button default, and the default caption.
	' EXAMPLE:  The following line of code will display a message box with a yes and no button.  The default button will be the "no" button.  
	' The welcome caption will be in the caption bar.  There is no icon in this message box.
	'   Call MessageBoxShow("Do you really want to quit the application?", "Please answer yes or no", vbYesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
	<ComVisible(False)>
	Public Function MessageBoxShow(ByVal sMessage As String, Optional ByVal sTitle As String = "",
																	Optional ByVal eMessageBoxButtons As MessageBoxButtons = MessageBoxButtons.OK,
																	Optional ByVal eMessageBoxIcon As MessageBoxIcon = MessageBoxIcon.Information,
																	Optional ByVal eMessageBoxDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
																	Optional ByRef cEditToolBarcontrols As Control = Nothing) As Short

		' A title of "0" is treated like a blank one.
		If String.IsNullOrEmpty(sTitle) OrElse sTitle.Equals("0") Then
			sTitle = msMessageBoxTitle
		End If
		If String.IsNullOrEmpty(sTitle) OrElse sTitle.Equals("0") Then
			sTitle = "GalraNo"
		End If

		If (mbSilentMode Or mbSuppressMessageBox) Then
			' Print message to log file
			sMessage = PracticeID & "; " & PracticeName & "; " & User & "; Version " & Version & "; [Suppressed message box] -> " & Replace(sMessage, vbCrLf, ";")
			WriteToLogFile(msErrorLogfile, sMessage)
		Else
			' The toolbar control is hidden only while the box is up, and only on Windows version
			' 6 or later. It is shown again after the box closes.
			If Not IsNothing(cEditToolBarcontrols) AndAlso System.Environment.OSVersion.Version.Major >= 6 Then
				cEditToolBarcontrols.Visible = False
			End If

			MessageBoxShow = MessageBox.Show(sMessage, sTitle, eMessageBoxButtons, eMessageBoxIcon, eMessageBoxDefaultButton)

			If Not IsNothing(cEditToolBarcontrols) AndAlso System.Environment.OSVersion.Version.Major >= 6 Then
				cEditToolBarcontrols.Visible = True
			End If
		End If

	End Function

	Private Function ValidateDate(ByVal dt As String) As Boolean
		Dim dTest As Date
		Dim bDateFormatIsValid As Boolean
		If dt.Equals(String.Empty) = False Then
			Try
				' A null provider means the current culture, whose date separator replaces "/".
				' Two-digit month and day are required, so "1/5/2020" fails.
				dTest = Date.ParseExact(dt, "MM/dd/yyyy", Nothing)
				bDateFormatIsValid = True
			Catch ex As Exception
				bDateFormatIsValid = False
				Return bDateFormatIsValid
			End Try
		Else
			bDateFormatIsValid = False
		End If
		Return bDateFormatIsValid
	End Function


	Public Function NGCustomMessageBox(ByVal sMessage As String, ByVal eMessageBoxIcon As NGMessageBoxIcon, _
									   Optional ByVal sButton1Name As String = "", Optional ByVal sButton2Name As String = "", Optional ByVal sButton3Name As String = "", _
										Optional ByVal sCaption As String = "") As Short

		' CType converts the icon by numeric value, so both icon enums must keep matching numbers.
		Dim msgBox As New NGCustomMessageBox
		Dim iresult As Integer
		'UPGRADE_NOTE: Object NGCustomMessageBox may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		iresult = msgBox.NGMessageBox(sMessage, CType(eMessageBoxIcon, NGCustomMessageBox.MessageBoxIcon), sButton1Name, sButton2Name, sButton3Name, sCaption)
		'UPGRADE_NOTE: Object NGCustomMessageBox may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		msgBox = Nothing
		NGCustomMessageBox = iresult
	End Function

End Class
