Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modODBCLayer
	Public Const ngINIFileName As String = "NGConfig.INI"
	Public gsINIFileName As String
	Public gsUser As String 'Needed to accept the app's User ID since, for Clinic Results, the EPMUserID wouldn't reflect the app user
	Public glHenv As Integer
	Public glHdbc As Integer
	Public gsDSN As String
	Public gsDBUser As String
	Public gsDBPassword As String
	Public gbSkipMasters As Boolean

	Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

	Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer

	Public Function InitODBC() As Boolean
		Dim sBuff As New Compatibility.VB6.FixedLengthString(255)
		Dim nResult As Short
		Dim sINIFileName As String = String.Empty
		Dim bInitODBC As Boolean = False

		On Error GoTo ErrorHandler

		'Setting up the environment
		If gsDSN = vbNullString Then
			' A nonzero return is the path length; the text up to the first Chr(0) is the
			' directory.
			If GetWindowsDirectory(sBuff.Value, 144) Then
				sINIFileName = Trim(Left(sBuff.Value, InStr(sBuff.Value, Chr(0)) - 1)) & "\NGConfig.INI"
				' Only the bare file name is kept here; the full path goes to gcMisc.
				gsINIFileName = ngINIFileName
			Else
				gcMisc.ShowMessageBox("Unable to locate " & ngINIFileName & ".", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Encounter Payer")
				Exit Function
			End If
			gcMisc.IniFileName = sINIFileName
		End If

		gcMisc.MessageBoxTitle = "Encounter Payer"
		gcODBC.MMMisc = gcMisc

		Dim bResetHdbc As Boolean

		bResetHdbc = False

		If gsDSN = vbNullString Then
			' Without a DSN, the handles already held in the globals are reused.
			gcODBC.Hdbc = glHdbc
			gcODBC.Henv = glHenv
			nResult = gcODBC.DBInitEnvironment(Nothing, False)
			' Only -1 counts as success; any other result returns False before the INI cache is
			' loaded.
			If nResult <> -1 Then Exit Function
			bInitODBC = True
			gcMisc.LoadMicroMedINICache()

		Else
			nResult = gcODBC.DBInitDSN(gsDSN, gsDBUser, gsDBPassword)
			If nResult <> -1 Then Exit Function
			bInitODBC = True

			nResult = gcODBC.DBRefreshMasters("INIT_CT")
			nResult = gcODBC.DBRefreshMasters("INIT_ML")
			nResult = gcODBC.DBRefreshMasters("CT")
			' Once connected the result stays True; a failed CT refresh only skips the ML refresh
			' and the error log setup.
			If nResult <> -1 Then Return bInitODBC
			nResult = gcODBC.DBRefreshMasters("ML")

			gcMisc.ErrorLogfile = My.Application.Info.DirectoryPath & "\NGODBCError.log"

			If Not nResult = -1 Then Return bInitODBC
		End If

		Return bInitODBC
Exit Function

ErrorHandler:
		' Any runtime error disconnects and releases the database object, and the function returns
		' False.
		ExitApp()

	End Function

	'Cleaning up the code
	'Releasing the memory associated with the different objects which were used
	'Freeing the ODBC environement handles which were created during runtime
	Private Sub ExitApp()
		Dim nRet As Short

		'Disconnecting the database connection
		nRet = gcODBC.DBDisconnect()

		'Releases the database object. Misc stays: VerifyObjects shows its connection message through it.
		gcODBC = Nothing

	End Sub

End Module
