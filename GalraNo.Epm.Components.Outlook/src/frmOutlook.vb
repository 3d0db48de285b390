''' <summary>
''' Lets the user pick a practice resource and a day span, then pulls Outlook appointments and tasks
''' into the system through the appointment and task loader classes. On load, a database query fills
''' the resource list and a parallel array that holds each resource's ID and email profile. The
''' schedule list stores a day count in each item's tag, and the last span saved in the config file
''' is restored. The load button connects to Outlook, reusing any application or namespace passed in
''' through the write-only properties, hands both objects to the loaders, and then drops them. A
''' later load therefore creates fresh Outlook objects, and exit saves the chosen day count back to
''' the config file.
''' </summary>
Friend Class frmOutlook
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Private msResourceID As String = String.Empty
	'=========================================================
	'Local Variables
	'=========================================================

	Private masResources(,) As String
	''' <summary>
	''' One transaction object serves every query here; Init resets it before each use.
	''' </summary>
	Private mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
	Private mobjApp As Microsoft.Office.Interop.Outlook.Application
	Private mobjMAPI As Microsoft.Office.Interop.Outlook.NameSpace
	''' <summary>
	''' Frees the unmanaged icon handle that Bitmap.GetHicon creates, since Icon.FromHandle does not
	''' take ownership of it.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	''You can pass an outlook name space (project) to the form.
	Public WriteOnly Property OutlookNameSpace() As Microsoft.Office.Interop.Outlook.NameSpace
		Set(ByVal value As Microsoft.Office.Interop.Outlook.NameSpace)
			mobjMAPI = value
		End Set
	End Property

	''You can pass an outlook application to the form
	Public WriteOnly Property OutlookApplication() As Microsoft.Office.Interop.Outlook.Application
		Set(ByVal value As Microsoft.Office.Interop.Outlook.Application)
			mobjApp = value
		End Set
	End Property


	Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
		MyBase.New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		mcMisc = oMisc
		mcODBC = oODBC
	End Sub

	''' <summary>
	''' Reads the day count from the selected schedule item's tag, for example 7 for "One Week". The
	''' result stays 1 when the parsed text is empty.
	''' </summary>
	Private Function GetNumDays() As Short
		Dim sTemp As String = String.Empty
		GetNumDays = 1
		With cboSchedule
			sTemp = mcMisc.StringParse(CStr(.ListItems(.ListIndex).TagVariant), vbTab, 1, 1)
			' In VB, comparing a string with Nothing treats Nothing as an empty string, so this
			' also catches an empty tag.
			If sTemp <> Nothing Then
				GetNumDays = CShort(sTemp)
			End If
		End With
	End Function

	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		On Error GoTo ErrorHandler
		Dim shNumDays As Short
		shNumDays = GetNumDays()
		GalraNo.Epm.Utilities.IniHelper.WriteNgConfigString("OUTLOOK", "NumDays", Str(shNumDays))
		Me.Close()
		Exit Sub

ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdExit_Click")
	End Sub

	Private Sub cmdLoadData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadData.Click
		Dim oAppts As MITAREXAppointments
		Dim oTasks As MITAREXTasks
		Dim shNumDays As Short
		Dim s As String = String.Empty
		On Error GoTo ErrorHandler
		Cursor.Current = Cursors.WaitCursor
		oAppts = New MITAREXAppointments(mcMisc, mcODBC)
		oTasks = New MITAREXTasks(mcMisc, mcODBC)
		cmdLoadData.Enabled = False
		cmdExit.Enabled = False
		' s is never assigned, so LogoffFromOutlook later only releases the references and never
		' calls Logoff.
		LoginToOutlook(s)
		' LoginToOutlook reports its own errors and returns, so either object may still be Nothing
		' at this point.
		If (Not (mobjApp Is Nothing)) And (Not (mobjMAPI Is Nothing)) Then
			shNumDays = GetNumDays()
			'Get Appointments
			With oAppts
				.OutlookApplication = mobjApp
				.OutlookNameSpace = mobjMAPI
				.NumberOfDays = CStr(shNumDays)
				' The combo index is zero-based but resource rows start at 1, so the third item
				' (ListIndex 2) reads column 3.
				.ResourceID = masResources(1, Me.cboResource.ListIndex + 1)
				.LoadAppts(chkDeleteApptsInd.CheckState, Me.chkDeleteHistory.CheckState)
			End With
			'Get User Tasks
			With oTasks
				.OutlookApplication = mobjApp
				.OutlookNameSpace = mobjMAPI
				.LoadTasks()
			End With
		End If
' Runs after success and after an error alike, so the buttons are always re-enabled and the
' Outlook references released.
ErrorHandler_Exit:
		cmdLoadData.Enabled = True
		cmdExit.Enabled = True
		LogoffFromOutlook(s)
		oTasks = Nothing
		oAppts = Nothing
		Cursor.Current = Cursors.Default
		Exit Sub

ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdLoadData_Click")
		GoTo ErrorHandler_Exit
	End Sub

	Private Sub frmOutlook_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		mcMisc.SetFormDefaults(Me, True)
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdLoadData, "")
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdExit, "")
		Dim imgTemp As PictureBox = imgFormImage
		GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgTemp, "OUTLOOKDOWNLOAD")
		imgFormImage = imgTemp
		' Cloning the icon lets the temporary wrapper be disposed and the handle destroyed while
		' the form keeps its own copy.
		Dim hIcon As IntPtr = CType(imgFormImage.Image, System.Drawing.Bitmap).GetHicon
		Using oTempIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
			Me.Icon = CType(oTempIcon.Clone(), System.Drawing.Icon)
		End Using
		DestroyIcon(hIcon)
		SetTabOrder()
		' When this changes the state it raises CheckedChanged, which enables and checks the
		' delete-history box.
		chkDeleteApptsInd.CheckState = System.Windows.Forms.CheckState.Checked
		LoadResources()
		LoadSchedule()
		Dim sNumDays As String
		sNumDays = GalraNo.Epm.Utilities.IniHelper.ReadNgConfigString("OUTLOOK", "NumDays", String.Empty)
		' Maps the saved day count back to the positions set in LoadSchedule, so LoadSchedule must
		' run first. A missing or unknown value selects "One Day".
		If sNumDays = "2" Then
			cboSchedule.ListIndex = 1
		ElseIf sNumDays = "7" Then
			cboSchedule.ListIndex = 2
		ElseIf sNumDays = "14" Then
			cboSchedule.ListIndex = 3
		ElseIf sNumDays = "30" Then
			cboSchedule.ListIndex = 4
		ElseIf sNumDays = "180" Then
			cboSchedule.ListIndex = 5
		ElseIf sNumDays = "360" Then
			cboSchedule.ListIndex = 6
		Else
			cboSchedule.ListIndex = 0
		End If
		Me.HelpFile = Misc.HelpFileEnum.GalraNo_EPM
		Me.HelpTopic = Misc.HelpTopicEnum.Load_Schedule
	End Sub

	Private Function Convert(ByRef sString As String) As String
		Convert = sString
		' Both Nothing and an empty string match here and become a single space.
		If sString = Nothing Then
			Convert = " "
		End If

	End Function

	Private Sub LoadSchedule()
		With cboSchedule
			.Clear()
			.Visible = True
			.Sorted = False
			' The ninth argument is the tag that GetNumDays reads. The order of these entries
			' fixes the positions used by frmOutlook_Load.
			.ListItems.Add(-1, Nothing, "One Day", Nothing, Nothing, 0, False, True, 1, Nothing)
			.ListItems.Add(-1, Nothing, "Two Days", Nothing, Nothing, 0, False, True, 2, Nothing)
			.ListItems.Add(-1, Nothing, "One Week", Nothing, Nothing, 0, False, True, 7, Nothing)
			.ListItems.Add(-1, Nothing, "Two Weeks", Nothing, Nothing, 0, False, True, 14, Nothing)
			.ListItems.Add(-1, Nothing, "One Month", Nothing, Nothing, 0, False, True, 30, Nothing)
			.ListItems.Add(-1, Nothing, "Six Months", Nothing, Nothing, 0, False, True, 180, Nothing)
			.ListItems.Add(-1, Nothing, "One Year", Nothing, Nothing, 0, False, True, 360, Nothing)
		End With
	End Sub

	Private Sub LoadResources()
		Dim shLoadOption As Short
		Dim iCount As Integer
		On Error GoTo ErrorHandler
		Dim asTemp(,) As String = Nothing
		Dim i As Short
		Dim shRetCode As Short
		With mcTrans
			.Init()
			.Trans = "SELECT"
			' Resources without a user sequence get 9999, so they sort after the user's preferred
			' ones, and ties are ordered by description.
			.Columns = "r.resource_id, r.description, isnull(urp.seq_nbr, 9999), um.email_profile "
			' Single quotes are doubled so the user and practice values stay inside their SQL
			' literals.
			.Table = "resources r left join user_resource_preferences urp on r.practice_id = urp.practice_id and r.resource_id = urp.resource_id and urp.user_id = '" & Replace(CStr(mcMisc.User), "'", "''") & "' left join user_mstr um on r.user_id = um.user_id "
			.Where = "Where r.practice_id = '" & Replace(CStr(mcMisc.PracticeID), "'", "''") & "'  and isnull(r.delete_ind,'') <> 'Y'"
			' With this preference on, only resources listed in the user's own preferences are
			' returned.
			If CBool(mcODBC.GetASPref(GalraNo.Epm.Components.App.PreferenceKeyID.mmASPreferredResourcesInd, False)) Then
				.Where = .Where & " and r.resource_id in (select urp2.resource_id from user_resource_preferences urp2 where urp2.practice_id = r.practice_id and urp2.user_id = '" & Replace(CStr(mcMisc.User), "'", "''") & "')"
			End If
			.OrderBy = "order by 3 asc, r.description"
		End With
		' The result is indexed as (column, row), with columns in select order (1 ID, 2
		' description, 4 email profile) and rows numbered from 1 to iCount.
		shRetCode = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTemp, shLoadOption, iCount, Nothing))
		If iCount < 1 Then
			mcMisc.ShowMessageBox("Your user preferences for Appointment Scheduling have not been set up for this practice." & vbCrLf & "Proceeding to Appointment Scheduling Setup.", MsgBoxStyle.Information, "")
		Else
			' Only indices 1 and 2 of the first dimension and 1 to iCount of the second are
			' filled; index 0 of each stays unused.
			ReDim masResources(2, iCount)
			For i = 1 To iCount
				cboResource.AddItem(asTemp(2, i), -1)
				masResources(1, i) = asTemp(1, i)
				masResources(2, i) = asTemp(4, i)
			Next
			' Selecting the first item makes cboResource.ListIndex + 1 point at the first filled
			' row.
			cboResource.ListIndex = 0
		End If
ErrorHandler_Exit:
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadResources")
		GoTo ErrorHandler_Exit
	End Sub


	Private Sub frmOutlook_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		masResources = Nothing
		mcTrans = Nothing
		mobjMAPI = Nothing
		mobjApp = Nothing
	End Sub

	Private Sub SetTabOrder()

		SetToTopTabIndex(cmdExit)
		SetToTopTabIndex(cmdLoadData)
		SetToTopTabIndex(chkDeleteHistory)
		SetToTopTabIndex(chkDeleteApptsInd)
		SetToTopTabIndex(cboSchedule)
		SetToTopTabIndex(cboResource)

	End Sub

	Private Sub LoginToOutlook(ByRef sProfileName As String)
		On Error GoTo ErrorHandler
		If mobjApp Is Nothing Then
			mobjApp = New Microsoft.Office.Interop.Outlook.Application
		End If
		If mobjMAPI Is Nothing Then
			mobjMAPI = mobjApp.GetNamespace("MAPI")
		End If
ErrorHandler_Exit:
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoginToOutlook")
		GoTo ErrorHandler_Exit
	End Sub

	''' <summary>
	''' Drops both Outlook references so the next login creates or fetches new ones.
	''' </summary>
	Private Sub LogoffFromOutlook(ByRef sProfileName As String)
		On Error GoTo ErrorHandler
		If mobjMAPI IsNot Nothing Then
			' Logoff is called only when a profile name was given.
			If sProfileName <> Nothing Then
				mobjMAPI.Logoff()
			End If
			mobjMAPI = Nothing
		End If
		If mobjApp IsNot Nothing Then
			mobjApp = Nothing
		End If
ErrorHandler_Exit:
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LogoffFromOutlook")
		GoTo ErrorHandler_Exit
	End Sub

	''' <summary>
	''' Deleting history is allowed only together with deleting appointments. Turning the first
	''' option on also checks the history box, and turning it off clears and disables that box.
	''' </summary>
	Private Sub chkDeleteApptsInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteApptsInd.CheckedChanged
		If chkDeleteApptsInd.CheckState = Windows.Forms.CheckState.Checked Then
			chkDeleteHistory.Enabled = True
			chkDeleteHistory.CheckState = Windows.Forms.CheckState.Checked
		Else
			chkDeleteHistory.CheckState = Windows.Forms.CheckState.Unchecked
			chkDeleteHistory.Enabled = False
		End If
	End Sub

End Class
