''' <summary>
''' Modal logon dialog. Status is True only after OK, which also writes the chosen ids to
''' UserAccessToken.GSMEnterpriseID and GSMPracticeID.
''' </summary>
Friend Class frmEnterprisePractice
	Inherits System.Windows.Forms.Form

#Region "Constants"
	Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"
#End Region

#Region "Member Variables"
	''' <summary>
	''' Must be set before the form loads, because the fill routines read its EnterpriseID and
	''' PracticeID to pick the default rows.
	''' </summary>
	Private moUserAccessToken As ZENREROUserAccessToken	'Class that represents the users access token and is used to validate a password
	''' <summary>
	''' Inserted verbatim between the parentheses of the enterprise query's IN clause, so it
	''' must already be valid SQL list text.
	''' </summary>
	Private msEnterprises As String = String.Empty '/ comma delimited string of enterprise ids to which a user has access
	''' <summary>
	''' Inserted verbatim into the practice query's IN clause, so the same list-syntax rule
	''' applies.
	''' </summary>
	Private msPractices As String = String.Empty	'/ comma delimited string of practices to which a user has access
	Private mbStatus As Boolean	'/ indicates True if the user selected a valid enterprise and practice for logon
	Private msIniFile As String = String.Empty	'/ User's INI file name
	Private msLastEnterprise As String = String.Empty	'/ Last enterprise selected by the user as read from the user's INI file
	Private msLastPractice As String = String.Empty	'/ Last practice selected by the user as read from the user's INI file
	Private mcolEnterprises As ZENREROEnterprises
	Private mcolPractices As ZENREROPractices
#End Region

#Region "Public Properties"
	Public Property UserAccessToken() As ZENREROUserAccessToken
		Get
			Return moUserAccessToken
		End Get
		Set(ByVal Value As ZENREROUserAccessToken)
			moUserAccessToken = Value
		End Set
	End Property

	Public Property Enterprises() As String
		Get
			Enterprises = msEnterprises
		End Get
		Set(ByVal Value As String)
			msEnterprises = Value
		End Set
	End Property

	Public Property Practices() As String
		Get
			Practices = msPractices
		End Get
		Set(ByVal Value As String)
			msPractices = Value
		End Set
	End Property

	Public Property Status() As Boolean
		Get
			Status = mbStatus
		End Get
		Set(ByVal Value As Boolean)
			mbStatus = Value
		End Set
	End Property
#End Region

#Region "Public Methods"
	''' <summary>
	''' Blocks until the dialog closes; read Status afterwards to learn whether OK was chosen.
	''' </summary>
	Public Sub Go()
		Me.ShowDialog()
	End Sub
#End Region

#Region "Form Events"
	Private Sub frmEnterprisePractice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		If msIniFile = vbNullString Then
			msIniFile = modUtilityModule.GetIniFileName
		End If
		msLastEnterprise = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)
		msLastPractice = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)
		' Both collections must exist before FillEnterpriseInfo, because setting the
		' enterprise index there can fire SelectedIndexChanged, which clears mcolPractices.
		mcolEnterprises = New ZENREROEnterprises
		mcolPractices = New ZENREROPractices
		Call FillEnterpriseInfo()
		' The practice list may already have been filled through SelectedIndexChanged; this
		' call rebuilds it for the final enterprise selection.
		Call FillPracticeInfo()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim oEnterprise As ZENREROEnterprise
		Dim oPractice As ZENREROPractice
		Dim sPracticeId As String = String.Empty
		Dim sPracticeName As String = String.Empty
		Dim sEnterpriseId As String = String.Empty
		Dim sEnterpriseName As String = String.Empty

		sEnterpriseName = cboEnterprise.Text.Trim
		sPracticeName = cboPractice.Text.Trim

		If sEnterpriseName.Length = 0 Then
			MessageBox.Show("Please select an enterprise.", _
											MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		If sPracticeName.Length = 0 Then
			MessageBox.Show("Please select a practice.", _
											MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If

		'loop through all the practices until you find the match
		For Each oPractice In mcolPractices.Values
			If oPractice.PracticeName.Equals(sPracticeName, StringComparison.CurrentCultureIgnoreCase) Then
				sPracticeId = oPractice.PracticeID
				Exit For
			End If
		Next
		oPractice = Nothing

		'loop through all the enterprises until you find the match
		For Each oEnterprise In mcolEnterprises.Values
			If oEnterprise.EnterpriseName.Equals(sEnterpriseName, StringComparison.CurrentCultureIgnoreCase) Then
				sEnterpriseId = oEnterprise.EnterpriseID
				Exit For
			End If
		Next
		oEnterprise = Nothing

		With moUserAccessToken
			.GSMEnterpriseID = sEnterpriseId
			.GSMPracticeID = sPracticeId
		End With

		' The only place Status becomes True; closing by any other route leaves it False.
		mbStatus = True
		Me.Close()
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		mbStatus = False
		Me.Close()
	End Sub

	Private Sub cboEnterprise_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEnterprise.Click
	End Sub

	Private Sub cboEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEnterprise.SelectedIndexChanged
		' Also fires when FillEnterpriseInfo sets SelectedIndex programmatically, so practices
		' follow every enterprise change.
		Call FillPracticeInfo()
	End Sub
#End Region

#Region "Private Methods"
	Private Sub FillEnterpriseInfo()
		Dim sSql As New System.Text.StringBuilder
		Dim lDefaultIndex As Short, nCount As Short
		Dim sEnterpriseId As String = String.Empty
		Dim sEnterpriseName As String = String.Empty
		Dim aParams As New Generic.List(Of Data.SmartParam)
		Try
			If msIniFile = vbNullString Then
				msIniFile = modUtilityModule.GetIniFileName
			End If
			msLastEnterprise = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)
			msLastPractice = Epm.Utilities.IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)
			' Both start at -1: nCount becomes the zero-based combo index of the row just
			' added, and -1 as lDefaultIndex means no preselection.
			nCount = -1
			lDefaultIndex = -1
			sSql.Append("SELECT enterprise_id, enterprise_name ")
			sSql.Append("FROM enterprise ")
			sSql.Append("WHERE delete_ind = 'N' ")
			sSql.Append("AND enterprise_id IN (")
			sSql.Append(msEnterprises)
			sSql.Append(")")
			sSql.Append("ORDER BY enterprise_name ")
			Using oDb = UserSecurityDBClient.GetDatabaseClient
				Using rec As New Data.SmartDataReader(sSql.ToString(), oDb, aParams.ToArray)
					While rec.Read()
						' Blank names are skipped before nCount moves, which keeps nCount
						' equal to the combo index of each added item.
						If rec("enterprise_name").GetString().Trim.Length > 0 Then
							nCount += 1
							sEnterpriseId = rec("enterprise_id").GetString().Trim
							sEnterpriseName = rec("enterprise_name").GetString().Trim
							cboEnterprise.Items.Add(sEnterpriseName)
							' Dictionary.Add throws on a repeated enterprise id, and the empty
							' Finally lets that exception propagate.
							mcolEnterprises.Add(sEnterpriseId, New ZENREROEnterprise(sEnterpriseId, sEnterpriseName))
							'This will be used to set the initial index to either the enterpriseid the user logged in with, 
							'or the last enterprise they performed work with before closing the application.
							'This index is set when the form load is complete.
							'This functionality was added per CR 6642, each time a user logs in, they have to re-select an enterprise/prgramA
							If sEnterpriseId = moUserAccessToken.EnterpriseID OrElse _
									sEnterpriseId = msLastEnterprise Then
								' A later matching row overwrites an earlier one. With rows
								' ordered by name, if the token's enterprise is row 0 and the
								' INI's last enterprise is row 2, index 2 is selected.
								lDefaultIndex = nCount
							End If
						End If
					End While
				End Using
			End Using
			nCount = -1
			' A single entry is always selected, even without a match. Otherwise -1 leaves
			' nothing selected and the user must choose.
			If cboEnterprise.Items.Count = 1 Then
				cboEnterprise.SelectedIndex = 0
			Else
				cboEnterprise.SelectedIndex = lDefaultIndex
			End If
		Finally
		End Try
	End Sub

	Private Sub FillPracticeInfo()
		Dim sSql As New System.Text.StringBuilder
		Dim bFound As Boolean
		Dim lDefaultIndex As Short, nCount As Short
		Dim oEnterprise As ZENREROEnterprise
		Dim sEnterpriseId As String = String.Empty
		Dim sEnterpriseName As String = String.Empty
		Dim sPracticeId As String = String.Empty
		Dim sPracticeName As String = String.Empty
		Dim aParams As New Generic.List(Of Data.SmartParam)
		Try
			cboPractice.Items.Clear()
			mcolPractices.Clear()

			' With no enterprise selected, the practice list stays empty.
			If cboEnterprise.SelectedIndex = -1 Then
				Exit Sub
			End If
			sEnterpriseName = cboEnterprise.Text

			'locate the associated id for the selected enterprise
			bFound = False
			For Each oEnterprise In mcolEnterprises.Values
				' Case-sensitive trimmed comparison, unlike the case-insensitive match in
				' cmdOK_Click. bFound keeps the first match.
				If Trim(oEnterprise.EnterpriseName) = Trim(sEnterpriseName) And Not (bFound) Then
					sEnterpriseId = oEnterprise.EnterpriseID
					bFound = True
				End If
			Next
			oEnterprise = Nothing
			nCount = -1
			lDefaultIndex = -1

			aParams.Add(New Data.SmartParam("@enterprise_id", sEnterpriseId, ParameterDirection.Input))

			sSql.Append("SELECT practice_name, practice_id ")
			sSql.Append("FROM practice ")
			sSql.Append("WHERE enterprise_id = @enterprise_id ")
			sSql.Append("AND delete_ind = 'N' ")
			sSql.Append("AND practice_id IN (")
			sSql.Append(msPractices)
			sSql.Append(") ")
			sSql.Append("ORDER BY practice_name ")
			Using oDb = UserSecurityDBClient.GetDatabaseClient
				Using rec As New Data.SmartDataReader(sSql.ToString(), oDb, aParams.ToArray)
					While rec.Read()
						If rec("practice_name").GetString().Trim.Length > 0 Then
							nCount += 1
							sPracticeId = rec("practice_id").GetString().Trim
							sPracticeName = rec("practice_name").GetString().Trim
							cboPractice.Items.Add(sPracticeName)
							mcolPractices.Add(sPracticeId, New ZENREROPractice(sPracticeId, sPracticeName))
							'This will be used to set the initial index to either the practiceid the user logged in with, 
							'or the last practice they performed work with before closing the application.
							'This index is set when the form load is complete.
							'This functionality was added per CR 6642, each time a user logs in, they have to re-select an enterprise/prgramA
							If sPracticeId = moUserAccessToken.PracticeID OrElse _
									sPracticeId = msLastPractice Then
								' As with enterprises, the last matching row wins when both
								' the token's practice and the INI's last practice are listed.
								lDefaultIndex = nCount
							End If
						End If
					End While
				End Using
			End Using

			nCount = -1
			' A single practice is always preselected; otherwise lDefaultIndex, possibly -1,
			' decides.
			If cboPractice.Items.Count = 1 Then
				cboPractice.SelectedIndex = 0
			Else
				cboPractice.SelectedIndex = lDefaultIndex
			End If
		Finally
		End Try
	End Sub
#End Region

End Class
