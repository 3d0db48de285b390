Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.images

Friend Class frmAMToDo
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Option indexes for priority, matched to the stored codes below: index 0 is stored as A, 1 as
	''' B and 2 as C.
	''' </summary>
	Private Const mmLowPrior As Short = 0
	Private Const mmMedPrior As Short = 1
	Private Const mmHighPrior As Short = 2
	Private Const mmLowValue As String = "A"
	Private Const mmMedValue As String = "B"
	Private Const mmHighValue As String = "C"
	
	''' <summary>
	''' Values for Mode, exposed to callers through ngModeNew, ngModeOpen and ngModeDelete.
	''' </summary>
	Private Const mmNew As Short = 1
	Private Const mmOpen As Short = 2
	Private Const mmDelete As Short = 3
	
	''' <summary>
	''' Selectors passed to SQL to choose which statement it builds.
	''' </summary>
	Private Const mmSQLLoad As Short = 1
	Private Const mmSQLInsert As Short = 2
	Private Const mmSQLUpdate As Short = 3
	Private Const mmSQLSelect As Short = 4
	''' <summary>
	''' Shared transaction descriptor reused by every SQL case; each case calls Init before setting
	''' its table and columns.
	''' </summary>
	Private mcTrans As New Epm.Components.Odbc.MITAREXTransType
	''' <summary>
	''' Slots 1 to 3 hold the subject, details and completed controls, matching the order of the
	''' Columns list; slot 0 is not filled.
	''' </summary>
	Private moTrans(3) As Object
	
	''' <summary>
	''' Set by any edit event; cleared after load and after a save that returns -1.
	''' </summary>
	Private mbDirty As Boolean
	Private myMode As Byte
	Private msToDoID As String = String.Empty
	Private msStartDt As String = String.Empty
	
	Public Property Dirty() As Boolean
		Get
			Return mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property
	
	Public WriteOnly Property StartDt() As String
		Set(ByVal Value As String)
			' Stored as mm/dd/yyyy text and converted to YYYYMMDD for start_date on insert, so it
			' must hold a valid date before a new item is saved.
			msStartDt = VB6.Format(Value, "mm/dd/yyyy")
		End Set
	End Property
	
	Public Property Mode() As Byte
		Get
			Mode = myMode
		End Get
		Set(ByVal Value As Byte)
			myMode = Value
		End Set
	End Property
	
	Public WriteOnly Property ToDoID() As String
		Set(ByVal Value As String)
			msToDoID = Value
		End Set
	End Property
	
	Public ReadOnly Property ngModeNew() As Byte
		Get
			ngModeNew = mmNew
		End Get
	End Property
	
	Public ReadOnly Property ngModeOpen() As Byte
		Get
			ngModeOpen = mmOpen
		End Get
	End Property
	
	Public ReadOnly Property ngModeDelete() As Byte
		Get
			ngModeDelete = mmDelete
		End Get
	End Property
	
	Private Sub MMDeleteToDoItem()
		Dim tsTrans(1) As Epm.Components.Odbc.MITAREXTransTSType
		ReDim tsTrans(1)
		' Only element 1 is filled; element 0 stays Nothing.
		tsTrans(1) = New Epm.Components.Odbc.MITAREXTransTSType
		With tsTrans(1)
			
			' Single quotes in the user and the ID are doubled before being placed inside the
			' quoted SQL literals.
			.Sql = "Delete from todo_items where user_id = '" & Replace(mcMisc.User, "'", "''") & "' and todo_id = '" & Replace(msToDoID, "'", "''") & "'"
		End With
		Dim iRetval As Short
		iRetval = mcMisc.Process(mcODBC.DBExecManyTS(tsTrans))
		tsTrans = Nothing
	End Sub
	
	Public Sub Go()
		
		If (myMode = ngModeOpen And msToDoID = vbNullString) Or (myMode = ngModeDelete And msToDoID = vbNullString) Then
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
		Else
			If myMode = ngModeNew Or myMode = ngModeOpen Then
				Me.ShowDialog
			Else
				' Any Mode value other than New or Open reaches this branch, which deletes the
				' item without showing the form.
				MMDeleteToDoItem
			End If
		End If
	End Sub
	
	Private Sub chkCompleted_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCompleted.CheckStateChanged
		mbDirty = True
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Hide
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If ValidateData(True) Then
			If myMode = ngModeOpen Then
				' An unchanged existing item closes without writing.
				If mbDirty = False Then
					cmdCancel_Click(cmdCancel, New System.EventArgs())
					Exit Sub
				End If
			End If
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			
			' mbDirty is forced True so that only a save returning -1 clears it; if it is still
			' True afterwards, the save failed and the form stays open.
			mbDirty = True
			If myMode = ngModeNew Then
				SQL(mmSQLInsert)
			Else
				
				SQL(mmSQLUpdate)
			End If
			If mbDirty Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
			' After a successful save, a refresh message is posted before the dialog hides.
			mcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.mmWRRefreshToDoList, Me)
			Me.Hide
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End If
	End Sub
	
	Private Sub frmAMToDo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		SetTabOrder
		
		mcMisc.SetFormDefaults(Me)
		GalraNo.Epm.Components.images.MITAREXImages.SetupCommandButton(cmdOK)
		GalraNo.Epm.Components.images.MITAREXImages.SetupCommandButton(cmdCancel)
		' Defaults the due date to the database's current date; in Open mode the select below may
		' overwrite it.
		txtDate.Text = mcODBC.DBGetDateTime("MM/DD/YYYY")
		' Runs first so the subject and details boxes get their column lengths before any text is
		' set.
		SQL(mmSQLLoad)
		If myMode = ngModeOpen Then
			SQL(mmSQLSelect)
			Me.Text = "Edit To Do Item"
		Else
			Me.Text = "Add To Do Item"
		End If
		ValidateData(False)
		' Filling the controls above fires the change handlers, so the flag is reset here to start
		' clean.
		mbDirty = False
		mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub frmAMToDo_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		
		Dim resp As Short
		Try
			' Yes runs the OK path, and if that save fails mbDirty stays True and closing is
			' cancelled; No closes without saving, and Cancel keeps the form open.
			If mbDirty Then
				resp = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "")
				
				Select Case resp
					Case MsgBoxResult.Cancel
						Cancel = True
						Exit Sub
					Case MsgBoxResult.No
						Exit Sub
					Case Else
						cmdOK_Click(cmdOK, New System.EventArgs())
						If mbDirty Then
							Cancel = True
							Exit Sub
						End If
				End Select
				
			End If
		Catch ex As System.Exception
            Throw ex
		Finally
			' Cancel is copied back in Finally so that every exit path, including Exit Sub,
			' applies it.
			eventArgs.Cancel = Cancel
		End Try
	End Sub
	
	Private Sub frmAMToDo_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		' Releases the control references held in moTrans.
		System.Array.Clear(moTrans, 0, moTrans.Length)
	End Sub
	
	''' <summary>
	''' Stores the misc, database and playbook services used by the other methods.
	''' </summary>
	Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook)
		MyBase.New()
		
		InitializeComponent()
		mcMisc = oMisc
		mcODBC = oODBC
		mcPlaybook = oPlaybook
	End Sub
	
	Private Sub SetTabOrder()
		SetToTopTabIndex(cmdCancel)
		SetToTopTabIndex(cmdOK)
		SetToTopTabIndex(chkCompleted)
		SetToTopTabIndex(optPriority(2))
		SetToTopTabIndex(optPriority(1))
		SetToTopTabIndex(optPriority(0))
		SetToTopTabIndex(txtDetails)
		SetToTopTabIndex(txtDate)
		SetToTopTabIndex(txtSubject)
	End Sub
	
	''' <summary>
	''' Builds one statement on mcTrans and runs it with DBTransSingle. Controls are bound through
	''' moTrans for Columns, and values through mcTrans.Vars for VarColumns, both indexed from 1 in
	''' the order listed.
	''' </summary>
	Private Sub SQL(ByRef iMode As Short)
		Dim sDate As String
		
		Dim iRetVal As Short
		Select Case iMode
			Case mmSQLLoad
				
				With mcTrans
					.Init()
					.Table = "todo_items"
					.Columns = "subject, description"
				End With
				moTrans(1) = txtSubject
				moTrans(2) = txtDetails
				iRetVal = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
				
			Case mmSQLInsert
				
				With mcTrans
					.Init()
					.Trans = "insert"
					.Table = "todo_items"
					.VarColumns = "user_id, todo_id, priority, due_date, start_date, completed_date"
					.Columns = "subject, description, completed_ind"
					.Signature = Epm.Components.Odbc.SignatureFormat.mmSigFull
				End With
				moTrans(1) = txtSubject
				moTrans(2) = txtDetails
				moTrans(3) = chkCompleted
				mcTrans.Vars(1) = mcMisc.User
				' A fresh GUID becomes the item's ID and is kept in msToDoID.
				msToDoID = mcODBC.CreateGUID
				mcTrans.Vars(2) = msToDoID
				' If no priority option is checked, Vars(3) is left as Init set it.
				If optPriority(0).Checked Then
					mcTrans.Vars(3) = "A"
				ElseIf optPriority(1).Checked Then 
					mcTrans.Vars(3) = "B"
				ElseIf optPriority(2).Checked Then 
					mcTrans.Vars(3) = "C"
				End If
				
				If IsDate(txtDate.Text) Then
					' The date is rebuilt as YYYYMMDD from the year given by CDate and the
					' two-digit month and day, so MM/DD/YYYY text yields its year, month and day
					' joined.
					sDate = CStr(Year(CDate(txtDate.Text))) & VB6.Format(txtDate.Text, "mm") & VB6.Format(txtDate.Text, "dd")
					mcTrans.Vars(4) = sDate
				Else
					' A date that IsDate rejects is saved as an empty value rather than raising an
					' error.
					mcTrans.Vars(4) = vbNullString
				End If
				mcTrans.Vars(5) = CStr(Year(CDate(msStartDt))) & VB6.Format(msStartDt, "mm") & VB6.Format(msStartDt, "dd")
				If chkCompleted.CheckState = System.Windows.Forms.CheckState.Checked Then
					' The completed date is the database's date at save time, not a value the user
					' entered.
					mcTrans.Vars(6) = mcODBC.DBGetDateTime("YYYYMMDD")
				Else
					mcTrans.Vars(6) = vbNullString
				End If
				
				iRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
				If iRetVal = -1 Then mbDirty = False
				
			Case mmSQLUpdate
				
				With mcTrans
					.Init()
					.Trans = "update"
					.Table = "todo_items"
					.VarColumns = "priority, due_date, completed_date"
					.Columns = "subject, description, completed_ind"
					.Signature = Epm.Components.Odbc.SignatureFormat.mmSigFull
				End With
				moTrans(1) = txtSubject
				moTrans(2) = txtDetails
				moTrans(3) = chkCompleted
				If optPriority(0).Checked Then
					mcTrans.Vars(1) = "A"
				ElseIf optPriority(1).Checked Then 
					mcTrans.Vars(1) = "B"
				ElseIf optPriority(2).Checked Then 
					mcTrans.Vars(1) = "C"
				End If
				
				If IsDate(txtDate.Text) Then
					sDate = CStr(Year(CDate(txtDate.Text))) & VB6.Format(txtDate.Text, "mm") & VB6.Format(txtDate.Text, "dd")
					mcTrans.Vars(2) = sDate
				Else
					mcTrans.Vars(2) = vbNullString
				End If
				If chkCompleted.CheckState = System.Windows.Forms.CheckState.Checked Then
					mcTrans.Vars(3) = mcODBC.DBGetDateTime("YYYYMMDD")
				Else
					mcTrans.Vars(3) = vbNullString
				End If
				' The row is matched by both the current user and the ID.
				mcTrans.Where = "where user_id = '" & Replace(mcMisc.User, "'", "''") & "' and todo_id = '" & Replace(msToDoID, "'", "''") & "'"
				iRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
				If iRetVal = -1 Then mbDirty = False
				
			Case mmSQLSelect
				
				With mcTrans
					.Init()
					.Trans = "select"
					.Table = "todo_items"
					.Columns = "subject, description, completed_ind"
					.VarColumns = "priority, due_date"
					.Where = "where user_id = '" & Replace(mcMisc.User, "'", "''") & "' and todo_id = '" & Replace(msToDoID, "'", "''") & "'"
				End With
				moTrans(1) = txtSubject
				moTrans(2) = txtDetails
				moTrans(3) = chkCompleted
				iRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
				
				Dim sAns As String
				' Priority codes are compared trimmed and upper-cased; an unknown code leaves
				' every option as it was.
				sAns = UCase(Trim(mcTrans.Vars(1)))
				If sAns = mmLowValue Then
					optPriority(0).Checked = True
				ElseIf sAns = mmMedValue Then 
					optPriority(1).Checked = True
				ElseIf sAns = mmHighValue Then 
					optPriority(2).Checked = True
				End If
				
				sDate = Trim(mcTrans.Vars(2))
				
				If Len(sDate) > 0 Then
					' Stored YYYYMMDD text is split back into MM/DD/YYYY: characters 5 and 6 give
					' the month, the last two the day and the first four the year. An empty value
					' keeps the default date.
					txtDate.Text = Mid(sDate, 5, 2) & "/" & Strings.Right(sDate, 2) & "/" & Strings.Left(sDate, 4)
				End If
				
		End Select
	End Sub
	
	''' <summary>
	''' Only the subject is checked, paired with its label in one-based arrays; the result comes
	''' from ValidateForm with bFlag passed through, which is True on OK and False on load.
	''' </summary>
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
		Dim ctlColl(1) As Object
		Dim lblColl(1) As Object
		ctlColl(1) = txtSubject
		lblColl(1) = lblSubject
		ValidateData = mcMisc.ValidateForm(ctlColl, lblColl, bFlag)
		System.Array.Clear(ctlColl, 0, ctlColl.Length)
		System.Array.Clear(lblColl, 0, lblColl.Length)
	End Function
	
	
	Private Sub optPriority_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPriority.CheckedChanged
		' Only the newly checked option marks the form dirty, so a priority switch counts once
		' even though the unchecked option also raises the event.
		If eventSender.Checked Then
			Dim Index As Short = optPriority.GetIndex(eventSender)
			mbDirty = True
		End If
	End Sub
	
	Private Sub txtDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDate.Change
		mbDirty = True
	End Sub
	
	Private Sub txtDetails_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDetails.TextChanged
		mbDirty = True
	End Sub
	
	Private Sub txtSubject_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSubject.Change
		mbDirty = True
	End Sub
End Class
