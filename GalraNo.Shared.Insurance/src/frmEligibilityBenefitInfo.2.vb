' Partial form class that shows eligibility benefit details for a patient, an insured person and a
' payer, identified by string IDs the caller sets through its properties. On load it reads a
' system flag and a practice preference to decide whether patient responsibility is enabled. It
' then runs its setup and load routines in a fixed order and clears the dirty flags. Closing asks
' to save when the form is dirty, and stays open if the save leaves it dirty. After closing, it
' drops its objects and resets its IDs and mode.
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.Components.UI.MITAREXControl
Imports GalraNo.Epm.Components.UI.MITAREXFpBtn
Imports CoverageFocus = GalraNo.[Shared].Licensing.License.LicenseManager.CoverageFocus
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.BusinessModel.StateCodes
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.[Shared].ImGear

Friend Partial Class frmEligibilityBenefitInfo
	Inherits NGEPMBaseForm

	''' <summary>
	''' Errors are ignored so a failure to register the lookup button does not stop the form;
	''' _cmdLookup_1 takes slot 1 of the cmdLookup array.
	''' </summary>
	Private Sub SetControlArrays()
		On Error Resume Next
		cmdLookup.SetIndex(_cmdLookup_1, 1)
	End Sub

	Public WithEvents sprInfo As MITAREXSpread
	Public WithEvents pnlInfo As MITAREXPanel
	Public WithEvents lblPatientInfo As Label
	Public WithEvents lblContactPhone As Label
	Public WithEvents lblPayerVal As Label
	Public WithEvents lblPayer As Label
	Public WithEvents lblPayerInfo As Label
	Public WithEvents lblInsuredGroupNoVal As Label
	Public WithEvents lblInsuredGroupNo As Label
	Public WithEvents lblInsuredGrpNameVal As Label
	Public WithEvents lblInsuredGrpName As Label
	Public WithEvents lblInsuredHICVal As Label
	Public WithEvents lblInsuredHIC As Label
	Public WithEvents lblRelVal As Label
	Public WithEvents lblRel As Label
	Public WithEvents lblInsuredSexVal As Label
	Public WithEvents lblInsuredSex As Label
	Public WithEvents lblInsuredSSNVal As Label
	Public WithEvents lblInsuredSSN As Label
	Public WithEvents lblInsuredDOBVal As Label
	Public WithEvents lblInsuredDOB As Label
	Public WithEvents lblInsuredVal As Label
	Public WithEvents lblInsured As Label
	Public WithEvents lblInsuredInfo As Label
	Public WithEvents lblPCPVal As Label
	Public WithEvents lblPCP As Label
	Public WithEvents lblSexVal As Label
	Public WithEvents lblSex As Label
	Public WithEvents lblDOBVal As Label
	Public WithEvents lblDOB As Label
	Public WithEvents lblSSNoVal As Label
	Public WithEvents lblSSNo As Label
	Public WithEvents lblNameVal As Label
	Public WithEvents lblName As Label
	Public WithEvents lblContactPhoneVal As Label
	Public WithEvents lblNotes As Label
	Public WithEvents lblUdqn1 As Label
	Public WithEvents cmdCancel As Button
	Public WithEvents cmdOK As Button
	Public WithEvents lblInfo As Label
	Public WithEvents imgBCBS As PictureBox
	Public WithEvents cmdLookup As MITAREXFpBtnArray
    Public WithEvents _cmdLookup_1 As MITAREXFpBtn
    Public WithEvents tmrSearch As Timer
	Public WithEvents lstSearch As MITAREXListBox
	Public WithEvents cboBillingGroup As MITAREXComboEx
	Public WithEvents lstTempTable As MITAREXListBoxArray
    Public WithEvents cboBenefitType As MITAREXComboEx
	Public WithEvents cmdWhoWhen As MITAREXFpBtn
    Public WithEvents lblUdqn2 As Label

	''' <summary>
	''' These ID properties read and write their backing fields directly, and FormClosed blanks most
	''' of those fields.
	''' </summary>
	Public Property BenefitInfoID() As String
		Get
			Return msBenefitInfoID
		End Get
		Set(ByVal Value As String)
			msBenefitInfoID = Value
		End Set
	End Property

	Public Property InsuredPersonID() As String
		Get
			Return msPersonID
		End Get
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property

	Public Property PayerID() As String
		Get
			Return msPayerID
		End Get
		Set(ByVal Value As String)
			msPayerID = Value
		End Set
	End Property

	Public Property PatientPersonID() As String
		Get
			Return msPatientPersonID
		End Get
		Set(ByVal Value As String)
			msPatientPersonID = Value
		End Set
	End Property

	Public Property PersonPayerID() As String
		Get
			Return msPersonPayerID
		End Get
		Set(ByVal Value As String)
			msPersonPayerID = Value
		End Set
	End Property

	''' <summary>
	''' FormClosed resets neither msEncounterID nor mbEncounterMode, so these keep their last
	''' values.
	''' </summary>
	Public Property EncounterID() As String
		Get
			Return msEncounterID
		End Get
		Set(ByVal Value As String)
			msEncounterID = Value
		End Set
	End Property

	Public Property EncounterMode() As Boolean
		Get
			Return mbEncounterMode
		End Get
		Set(ByVal Value As Boolean)
			mbEncounterMode = Value
		End Set
	End Property

	''' <summary>
	''' Reset to vbNullString and ngModeUndefined so no IDs or mode remain once the form has closed.
	''' </summary>
	Private Sub frmEligibilityBenefitInfo_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		mcTrans = Nothing
		moTrans = Nothing
		macTransTS = Nothing
		mclstTempTable0 = Nothing

		msPersonID = vbNullString
		msPatientPersonID = vbNullString
		msPayerID = vbNullString
		msPersonPayerID = vbNullString
		msBenefitInfoID = vbNullString
		msPayerName = vbNullString
		meMode = InsListMode.ngModeUndefined
	End Sub

	Private Sub frmEligibilityBenefitInfo_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' The local Cancel is written back in Finally, so every exit, including the Exit Sub
		' branches, sets eventArgs.Cancel.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Try

			Select Case mbDirty

				Case True
					' The flags combine as 1 Or 2 = 3, the YesNoCancel value, so No closes without
					' saving and Yes falls into Case Else.
					Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")

						Case MsgBoxResult.Cancel
							Cancel = True

							Exit Sub

						Case MsgBoxResult.No
							'nothing

						Case Else
							' Saving runs through the OK handler; if mbDirty is still set
							' afterwards, the save did not finish and the close is cancelled.
							cmdOK_Click(cmdOK, New System.EventArgs())
							If mbDirty Then
								Cancel = True

								Exit Sub

							End If
					End Select
			End Select
		Catch ex As System.Exception
			Throw ex
		Finally
			eventArgs.Cancel = Cancel
		End Try
	End Sub

	Private Sub frmEligibilityBenefitInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Result(,) As String

		Dim lPracticeStatus As Short
		Dim tmpRS As Short
		Dim lRows As Integer
		Dim lBenefitInfoShown As Integer
		Dim TransType As New MITAREXTransType
		Cursor.Current = Cursors.WaitCursor
		' mcPlaybook may be Nothing, so the status message is cleared only when it exists.
		If Not mcPlaybook Is Nothing Then
			mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing) 'Clear message
		End If
		With TransType
			.Init()
			.Trans = "select"
			.Table = "sys_info"
			.Columns = "hide_benefit_info_ind"
		End With

		' Reads hide_benefit_info_ind from sys_info into the 1-based Result array, with lRows
		' returning the row count.
		lPracticeStatus = mcMisc.Process(mcODBC.DBLoadArray(TransType, Result, tmpRS, lRows, Nothing))
		' Benefit info counts as shown only when exactly one row comes back and its value trims to
		' "N". Zero rows, several rows or "Y" all give 0, and OrElse keeps Result(1, 1) from being
		' read unless there is exactly one row.
		If lRows <> 1 OrElse Trim(Result(1, 1)) <> "N" Then
			lBenefitInfoShown = 0
		Else
			lBenefitInfoShown = 1
		End If

		' Patient responsibility needs both shown benefit info and the practice preference.
		' Otherwise the flag is left as it was, not set to False.
		If lBenefitInfoShown <> 0 AndAlso mcODBC.GetPracticePref(PreferenceKeyID.PatientResponsibilityEnabled, False) Then
			mbPatResponsibiltyEnabled = True
		End If
		Call GetBenefitInfo()
		Call InitForm()
		Call InitializeVariables()
		Call FormUseObjects()
		Call MMSetupFilterTables()
		Call CheckBenefitInfoDetails()
		' The SQL load runs after the setup calls above, which prepare the form it fills.
		Call SQL(SQLCallTypes.ngSQLLoadInfo)
		Call SetTabOrder()

		' Cleared after loading so values filled in during load are not treated as user edits and
		' do not trigger the save prompt on close.
		mbDirty = False
		mbDirtyProcCode = False

	End Sub

	Private Sub FormUseObjects()
		mcMisc.SetFormDefaults(Me, True)
		MITAREXImages.SetupImage(imgBCBS, "")
		MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
		MITAREXImages.SetupCommandButton(cmdDrill, "MENU")
		' GetHicon makes an unmanaged icon handle that Icon.FromHandle does not own. The clone
		' becomes the form icon, and the handle is freed in Finally even if cloning throws.
		Dim hIcon As IntPtr = CType(imgBCBS.Image, System.Drawing.Bitmap).GetHicon()
		Try
			Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
				Me.Icon = CType(tmpIcon.Clone(), System.Drawing.Icon)
			End Using
		Finally
			DestroyIcon(hIcon)
		End Try
	End Sub

	''' <summary>
	''' Win32 call used to free the handle that GetHicon created.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
End Class
