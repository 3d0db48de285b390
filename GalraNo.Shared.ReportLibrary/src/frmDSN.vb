' Lets the user pick an ODBC data source and enter a user ID and password, then hands the choices
' back through read-only properties after the form closes. On load, GetDSNs lists the machine's
' data source names in the combo box after a leading "(None)" entry. OK stores the values only
' when CheckInfo passes, and Cancel clears them, so a caller that reads DSNName after closing gets
' nothing back unless OK succeeded.
Imports VB=Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmDSN
	Inherits System.Windows.Forms.Form
	
	Private Const SQL_SUCCESS As Integer = 0
	Private Const SQL_FETCH_NEXT As Integer = 1
	
	Private mstrDSNName As String
	Private mstrUserID As String
	Private mstrPassword As String
	
    Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal hEnv As Integer, ByVal fDirection As Short, ByVal szDSN As String, ByVal cbDSNMax As Short, ByRef pcbDSN As Short, ByVal szDescription As String, ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
    Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As Integer) As Short
    Private Declare Function SQLFreeEnv Lib "ODBC32.DLL" (ByVal env As Integer) As Short
	
	
	''' <summary>
	''' Entry 0 is always "(None)", which CheckInfo treats as no selection. Any runtime error jumps
	''' to the handler, which logs it and skips selecting an entry.
	''' </summary>
	Private Sub GetDSNs()
		On Error GoTo SHIT_HAPPENS
		
		Dim iRtn As Short
		Dim iDSNLen As Short
		Dim iDescLen As Short
		Dim hEnv As Integer
		Dim strDSN As Compatibility.VB6.FixedLengthString
		Dim sDesc As Compatibility.VB6.FixedLengthString
		Dim MyStr As String
		
		strDSN = New Compatibility.VB6.FixedLengthString(1024)
		
		sDesc = New Compatibility.VB6.FixedLengthString(1024)
		cboDSNList.Items.Add("(None)")
		
		'Allocate the ODBC environment and save the handle.
		iRtn = SQLAllocEnv(hEnv)
		' The loop runs only while each call returns SQL_SUCCESS (0), so any other result from
		' SQLAllocEnv skips the listing and leaves just "(None)".
		If iRtn <> - 1 Then
			
			' Call SQLDataSources until either it fails or ODBC32.DLL returns the SQL_NO_DATA_FOUND constant.
			Do While iRtn = SQL_SUCCESS
				' Both buffers are refilled with 1024 spaces before every call, because the native
				' call writes into them and reports the real name length in iDSNLen.
				strDSN.Value = Space(1024)
				sDesc.Value = Space(1024)
				iRtn = SQLDataSources(hEnv, SQL_FETCH_NEXT, strDSN.Value, 1024, iDSNLen, sDesc.Value, 1024, iDescLen)
				MyStr = VB.Left(strDSN.Value, iDSNLen)
				' Names made only of spaces are not added to the list.
				If MyStr <> Space(iDSNLen) Then
					cboDSNList.Items.Add(MyStr)
				End If
			Loop 
			SQLFreeEnv(hEnv)
			
		End If
		
		' Index 0 selects "(None)", so the user must choose a real data source before OK is
		' accepted.
		cboDSNList.SelectedIndex = 0
		
        Exit Sub

SHIT_HAPPENS: 
        Err.Source = "frmDSN.GetDSNs"
        WriteErrorLog(Err, "")

    End Sub
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		' The fields are cleared so the caller can tell that the dialog was cancelled.
		mstrDSNName = vbNullString
		mstrUserID = vbNullString
		mstrPassword = vbNullString
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		If CheckInfo Then
			mstrDSNName = Compatibility.VB6.GetItemString((cboDSNList), cboDSNList.SelectedIndex)
			mstrUserID = txtUserID.Text
			mstrPassword = txtPassword.Text
			Me.Close()
		End If
		
	End Sub
	
	Private Sub frmDSN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If Len(gsDSN) > 0 Then
			lblDsn.Text = "DSN: " & gsDSN
		Else
			lblDsn.Text = "DSN"
		End If
		
		'UPGRADE_WARNING: Screen has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		CenterForm(Me)
		GetDSNs()
		
	End Sub
	
	Public ReadOnly Property DSNName() As String
		Get
			
			DSNName = mstrDSNName
			
		End Get
	End Property
	
	Public ReadOnly Property UserID() As String
		Get
			
			UserID = mstrUserID
			
		End Get
	End Property
	
	Public ReadOnly Property Password() As String
		Get
			
			Password = mstrPassword
			
		End Get
	End Property
	
	''' <summary>
	''' Checks run in order, so only the first missing item is reported, and the function returns
	''' False unless all three are filled.
	''' </summary>
	Private Function CheckInfo() As Boolean
		
		If cboDSNList.SelectedIndex <= 0 Then
			MsgBox("Please select a DSN!", MsgBoxStyle.Information, "Select DSN")
		ElseIf Len(txtUserID.Text) = 0 Then 
			MsgBox("Please provide User ID!", MsgBoxStyle.Information, "User ID")
		ElseIf Len(txtPassword.Text) = 0 Then 
			MsgBox("Please provide Password!", MsgBoxStyle.Information, "Password")
		Else
			CheckInfo = True
		End If
		
	End Function
	
	Private Sub txtPassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) in the password box acts like clicking OK. The key code is never changed, so
		' Handled is set only for a null character.
		If KeyAscii = 13 Then
			cmdOK_Click(cmdOK, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
