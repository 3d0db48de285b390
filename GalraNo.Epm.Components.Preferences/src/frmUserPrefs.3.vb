' Loads and shows the user's AutoFlow sequence choices per location and the practice's credit-card
' processor details on the preferences form. SetupAutoFlowSpread builds two like grids, one per
' AutoFlow mode ("0" and "1"), each with an "<All Locations>" row, the practice's locations and a
' combo list of sequences. MMLoadAutoFlowInfo calls it first and then fills each grid from the
' saved preferences. LoadCCProcessingData reads the practice's vendor id, shows that vendor's name
' and calls SetPayProcVendorFields to show the matching merchant fields. Every query goes through
' the shared mcTrans, and the queries also share miNumCols and mlNumRows, so each one overwrites
' the counts of the last.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base.MedManage
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities

Partial Friend Class frmUserPrefs
	Inherits Global.GalraNo.Epm.Base.NGEPMBaseForm

	Public WithEvents txtUserETRegKeyID As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents lblUserMerchID As Global.GalraNo.Epm.Components.UI.MITAREXLabel
	Public WithEvents txtCCProcessor As Global.GalraNo.Epm.Components.UI.TextBox

	Private Sub MMLoadAutoFlowInfo()
		Dim lCol As Short
		Dim lRet As Short
		Dim lColLoad As Short
		Dim lLocationsLoaded As Short
		Dim avTemp(,) As String
		
		On Error GoTo L1
		
		' Marks tab 8 as loaded before any query runs, so the flag stays set even if loading
		' fails.
		mabTabLoaded(8) = True
		
		Call SetupAutoFlowSpread()
		
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "user_autoflow_preferences uap, autoflow_sequences asq"
			.Columns = "location_id, description, autoflow_mode"
			' In default-preference mode the rows for user id -97 are read instead of the current
			' user's. Single quotes in the key id are doubled to keep the SQL literal valid.
			.Where = "where uap.autoflow_seq_id = asq.autoflow_seq_id and user_id = " & VB.IIf(mbDefaultUserPrefMode, - 97, gcMisc.User) & " and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"
			.OrderBy = "order by autoflow_mode"
		End With
		lRet = gcOdbc.DBLoadArray(mcTrans, avTemp, miNumCols, mlNumRows)
		lRet = gcMisc.Process(lRet)
		' The grid index matches autoflow_mode: rows whose third column is "0" fill grid 0, and
		' rows with "1" fill grid 1.
		For lCol = 0 To 1
			With sprAutoFlow.Item(lCol)
				For lColLoad = 1 To UBound(avTemp,2)
					' A blank or all-zero location id marks the all-locations preference, which
					' goes to row 1. For example, the row ("", "Standard", "1") puts "Standard" in
					' grid 1, row 1, column 2.
					If (avTemp(1,lColLoad) = "00000000-0000-0000-0000-000000000000" Or avTemp(1,lColLoad) = "") And avTemp(3,lColLoad) = CStr(lCol) Then
						.SetText(2, 1, avTemp(2,lColLoad))
						Exit For
					End If
				Next 
				
				' Location k of masAutoFlowLocations sits in grid row k+1 because row 1 is the
				' all-locations row; only the first matching preference is used.
				For lLocationsLoaded = 1 To UBound(masAutoFlowLocations,2)
					For lColLoad = 1 To UBound(avTemp,2)
						If masAutoFlowLocations(1,lLocationsLoaded) = avTemp(1,lColLoad) And avTemp(3,lColLoad) = CStr(lCol) Then
							.SetText(2, lLocationsLoaded + 1, avTemp(2,lColLoad))
							Exit For
						End If
					Next 
				Next 
				
				.Row = - 1
				.Col = - 1
			End With
		Next 
		
' Reached after normal completion and after L1 reports an error, so the array is erased on both
' paths before exit.
ERROR_HANDLER: 
		Erase avTemp
		Exit Sub
		
L1: 
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadAutoFlowInfo")
		GoTo ERROR_HANDLER
		
	End Sub
	
	''' <summary>
	''' Index 1 shows the swipe, no-swipe, terminal and store fields; 2 shows the merchant and
	''' registration key fields; any other value hides all twelve controls. The Integer argument is
	''' matched against string cases through implicit conversion under Option Strict Off.
	''' </summary>
	Private Sub SetPayProcVendorFields(ByVal index As Integer)
		Select Case index
			Case "1"
				txtUserETMerchantID.Visible = False
				lblUserMerchID.Visible = False
				txtUserETRegKeyID.Visible = False
				lblUserRegKeyID.Visible = False
				txtUserETSwipeMID.Visible = True
				lblUserSwipeMID.Visible = True
				txtUserETNoSwipeMID.Visible = True
				lblUserNoSwipeMID.Visible = True
				txtUserETTerminalID.Visible = True
				lblUserTerminalID.Visible = True
				txtUserETStoreID.Visible = True
				lblUserStoreID.Visible = True
			Case "2"
				txtUserETMerchantID.Visible = True
				lblUserMerchID.Visible = True
				txtUserETRegKeyID.Visible = True
				lblUserRegKeyID.Visible = True
				txtUserETSwipeMID.Visible = False
				lblUserSwipeMID.Visible = False
				txtUserETNoSwipeMID.Visible = False
				lblUserNoSwipeMID.Visible = False
				txtUserETTerminalID.Visible = False
				lblUserTerminalID.Visible = False
				txtUserETStoreID.Visible = False
				lblUserStoreID.Visible = False
			Case Else
				txtUserETMerchantID.Visible = False
				lblUserMerchID.Visible = False
				txtUserETRegKeyID.Visible = False
				lblUserRegKeyID.Visible = False
				txtUserETSwipeMID.Visible = False
				lblUserSwipeMID.Visible = False
				txtUserETNoSwipeMID.Visible = False
				lblUserNoSwipeMID.Visible = False
				txtUserETTerminalID.Visible = False
				lblUserTerminalID.Visible = False
				txtUserETStoreID.Visible = False
				lblUserStoreID.Visible = False
		End Select
		
	End Sub

	Private Sub LoadCCProcessingData()
		Dim asTemp(,) As String
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim i As Short
		Dim sVendor As String
		Try
			'To get the vendor name
			With mcTrans
				.Init()
				.Trans = "select"
				.Columns = "cc_vendor_id"
				.Table = "practice_misc"
				.Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
			End With
			i = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTemp, iNumCols, lNumRows))
			' The first row, first column holds the vendor id; "1" or "2" picks which
			' enterprise_prefs name column is read.
			sVendor = asTemp(1, 1)

			Select Case sVendor
				Case "1"
					'Get the vendor 1 name.
					Erase asTemp
					With mcTrans
						.Init()
						.Trans = "select"
						.Columns = "cc_vendor_1_name "
						.Table = "enterprise_prefs"
						.Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
					End With
					i = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTemp, iNumCols, lNumRows))
					txtCCProcessor.Text = Trim(asTemp(1, 1))
					SetPayProcVendorFields(1)
				Case "2"
					'Get the vendor 2 name
					Erase asTemp
					With mcTrans
						.Init()
						.Trans = "select"
						.Columns = "cc_vendor_2_name "
						.Table = "enterprise_prefs"
						.Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
					End With
					i = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTemp, iNumCols, lNumRows))
					txtCCProcessor.Text = Trim(asTemp(1, 1))
					SetPayProcVendorFields(2)
				' For any other vendor txtCCProcessor keeps its current text; only the fields are
				' hidden.
				Case Else
					SetPayProcVendorFields(0)
			End Select
		Catch ex As Exception
			gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCCProcessingData")
		End Try
	End Sub

	Private Sub SetupAutoFlowSpread()
		Dim lCol As Integer
		Dim lRow As Short
		Dim sSequences As String
		Dim lRet As Short
		
		On Error GoTo L1
		
		Call gcMisc.MMInitializeSpread(Me, sprAutoFlow.Item(0))
		Call gcMisc.MMInitializeSpread(Me, sprAutoFlow.Item(1))
		
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "practice_location_xref plx,location_mstr lm "
			.Columns = "lm.location_id, location_name"
			.Where = "where lm.location_id = plx.location_id  and plx.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and lm.delete_ind <> 'Y' "
			.OrderBy = "order by location_name"
		End With
		' masAutoFlowLocations holds the id in column 1 and the name in column 2, one location per
		' row, sorted by name.
		lRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masAutoFlowLocations, miNumCols, mlNumRows))
		
		For lCol = 0 To 1
			With sprAutoFlow.Item(lCol)
				.ScrollBars = MITAREXSpread.ScrollBarsConstants.ScrollBarsVertical
				.DisplayColHeaders = True
				.DisplayRowHeaders = False
				.UserResize = MITAREXSpread.UserResizeConstants.UserResizeNone
				' One extra row for "<All Locations>" sits above the locations; row 0 is the
				' header.
				.MaxRows = mlNumRows + 1
				.MaxCols = 2
				.UnitType = 2
				.ColWidth(1) = 200
				' Column 2 takes the rest of the width less 24 units; for example, a width of 600
				' gives 600 - 200 - 24 = 376.
				.ColWidth(2) = (.Width - .ColWidth(1) - 24)
				
				' Do the locations column
				.Col = 1
				.Row = 0
				.Text = "Location"
				.Lock = True
				.Font = VB6.FontChangeBold(.Font, True)
				.Col = 2
				.Row = 0
				.Text = "AutoFlow Sequence"
				.Lock = True
				.Font = VB6.FontChangeBold(.Font, True)
				.Col = 1
				.Row = 1
				.Text = "<All Locations>"
				.Lock = True
				
				For lRow = 2 To mlNumRows + 1
					.Col = 1
					.Row = lRow
					.Text = masAutoFlowLocations(2,lRow - 1)
					.Lock = True
				Next 
				
			End With
		Next 
		
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "autoflow_sequences"
			.Columns = "description, autoflow_seq_id"
			.Where = "where delete_ind <> 'Y'"
			.OrderBy = "order by description"
		End With
		' mlNumRows now counts sequences, not locations. The grid row counts were fixed earlier,
		' so the loop below uses .MaxRows instead.
		lRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, masAutoFlowSequences, miNumCols, mlNumRows))
		
		sSequences = "<none>" & vbTab
		
		For lRow = 1 To mlNumRows
			sSequences = sSequences & masAutoFlowSequences(1,lRow) & vbTab
		Next 
		
		For lCol = 0 To 1
			With sprAutoFlow.Item(lCol)
				For lRow = 1 To .MaxRows
					.Col = 2
					.Row = lRow
					.CellType = 8
					.TypeComboBoxList = sSequences
					.SetText(2, lRow, "<none>")
				Next 
			End With
		Next 
ERROR_HANDLER: 
		Exit Sub
		
L1: 
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SetupAutoFlowSpread")
		GoTo ERROR_HANDLER
	End Sub
End Class
