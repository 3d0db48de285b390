' Handles mouse events on the report designer's resize picture box and its two spread grids, and
' turns a double-click on a report row into a drill target. Releasing the left button over
' picResize finishes a column resize, while any other button, or a header mouse move with a
' non-default cursor, cancels it through MMStopColumnResizing; both depend on the shared
' mlResizeCol. A double-click reads key values from the spread, finding each report column in
' macColumns at spread column twice its index. It then opens an EMR person lookup, writes the
' shared active station record on a report server, or passes the keys to MMDrillReportDetail or
' MMDrillDataIntegrityReportDetail, chosen by meRDMode and mcRptProps.DrillType.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Misc

Partial Public Class frmRptDesigner

	Inherits NGEPMBaseForm

	'these are module level variables so that the sub functions can use them....
	'they are also used to mark rows

#Region "Resize Picture Box Events"
	Private Sub picResize_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picResize.MouseUp
		' MouseButtons flags sit in the upper word (Left is &H100000, Right &H200000), so integer
		' division turns them into VB6 button codes: left gives 1, right gives 2. ModifierKeys is
		' shifted down to VB6 shift codes in the same way.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

		If Button = 1 Then 'Left mouse button
			' X is relative to the picture box, so its Left, converted to twips, is added to give
			' the position MMResizeColumn receives in the parent's coordinates; nothing happens
			' unless mlResizeCol is 1 or more.
			If mlResizeCol >= 1 Then MMResizeColumn(X + VB6.PixelsToTwipsX(picResize.Left))
		Else
			'turn off resizing....
			If mlResizeCol >= 1 Then MMStopColumnResizing()
		End If
	End Sub
#End Region

#Region "Spread MouseMove Events"
	'Reset the cursor and we are not moving a column anymore
	Private Sub sprHeader_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprHeader.MouseMoveEvent
		' A non-default cursor over the header ends resizing: the cursor is restored first, then
		' the resize state is cleared.
		If System.Windows.Forms.Cursor.Current.Equals(System.Windows.Forms.Cursors.Default) = False Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			MMStopColumnResizing()

		End If
	End Sub
#End Region

#Region "Spread Right Click Events"

	Private Sub sprHeader_RightClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprHeader.RightClick
		' A Button value of 2 takes the empty branch and does nothing; any other value passes the
		' clicked cell to MMProcessPopUpMenu.
		If eventArgs.Button = 2 Then
		Else
			MMProcessPopUpMenu(eventArgs.Col, eventArgs.Row, True, True)
		End If

	End Sub

	Private Sub sprReport_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprReport.DblClick
		Dim lColCtr As Int16

		Dim vEncounterId As Object = Nothing
		Dim vCaseID As Object = Nothing
		Dim vAck As Object = Nothing
		Dim vBatchDate As Object = Nothing
		Dim sEMR(5) As String

		Dim sActiveStation As String = String.Empty

		Dim iRow As Int32

		Dim vPerson As Object = Nothing
		Dim vsCol As String = String.Empty
		Dim vSupCol As String = String.Empty
		Dim vCxCol As String = String.Empty
		Dim vSearchValue As Object = Nothing
		Dim cCustomerID As New Collection
		Dim cUniqueID As New Collection
		Dim iCtr As Int16
		Dim iSigCol As Int32
		Dim iPreCol As Int32
		Dim iPostCol As Int32

		' The four EMR report modes open a person lookup instead of a drill report.
		If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
			' In EMR modes the row-header column, the first two rows, totals-only reports and
			' staging EMR reports never drill; the next line also skips reports without
			' SPReportPersonID set.
			If eventArgs.Col = 0 Or eventArgs.Row <= 1 Or mcRptProps.ReportTotalsOnly = True Or gcEMRReportGlobal.TopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.ngrptStagingEMR Then Return
			If gcEMRReportGlobal.TopReport.SPReportPersonID = False Then Return

			iRow = eventArgs.Row
			' Columns are scanned from last to first, and report column lColCtr is read from
			' spread column lColCtr * 2, so report column 3 sits in spread column 6. With Exit For
			' the rightmost patient ID column wins, and vPerson stays Nothing if there is none.
			For lColCtr = miColumns To 1 Step -1
				If macColumns(lColCtr).ColumnType = eColumnType.ngPatientID Then
					sprReport.GetText((lColCtr * 2), iRow, vPerson)
					Exit For
				End If
			Next lColCtr
			' A new license object and person lookup are built on every double-click; the lookup
			' is cleared, scoped to the current enterprise, practice and user, and run in EMR
			' search mode for the patient found above.
			Dim iLicense As New GalraNo.Shared.Licensing.License.ZENREROLicense(gcMisc, gcODBC)
			Dim iPersonLookup As New GalraNo.Shared.PersonLookup.ZENREROPersonLookup(gcMisc, gcODBC, gcEventsSettings, gcPlayBook, gcSecurity, iLicense, New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents(gcMisc, gcODBC))
			With iPersonLookup
				.Clear()
				.EnterpriseID = gcMisc.EnterpriseID
				.PracticeID = gcMisc.PracticeID
				.User = CInt(gcMisc.User)
				.Mode = SearchMode.EMR_SEARCH
				.PersonID = vPerson
				.SourceApp = SourceApplication.DESKTOP
				.Go()
			End With
		Else
			' On a report server the shared active station record is emptied before any exit
			' check, so a double-click that drills nowhere still leaves it with no person or
			' encounter.
			If mcMisc.IsReportServer AndAlso IsNothing(gcActiveStations) = False Then
				With gcActiveStations
					.Delete()
					.PersonID = Nothing
					.EncID = Nothing
					.EncounterDate = Nothing
					.Save()
				End With
			End If

			' Row 0 is skipped here, unlike the EMR branch, which also skips row 1; a DrillType of
			' 0 stops the drill.
			If eventArgs.Col = 0 Or eventArgs.Row = 0 Or mcRptProps.DrillType = 0 Or mcRptProps.ReportTotalsOnly = True Then Exit Sub

			iRow = eventArgs.Row
			' The last spread column holds a per-row marker or key. Structural rows carry one of
			' the mcReportFunctions row markers, and for a detail row the value read here is later
			' passed on as vPerson.
			sprReport.GetText(sprReport.MaxCols, iRow, vPerson)
			Select Case vPerson
				' An empty or Nothing marker is treated like a structural row, so only detail rows
				' go on.
				Case mcReportFunctions.mmPageBreakRow, mcReportFunctions.mmIndentRow, mcReportFunctions.mmSubTotalRow, mcReportFunctions.mmRptTotalRow, mcReportFunctions.mmEndOfReport, mcReportFunctions.mmAddendumRow, Nothing, mcReportFunctions.mmBlankLineRow
					Exit Sub
			End Select

			'Find the drill to acct
			vAck = Nothing
			' As in the scans below, the rightmost matching column wins, and vAck stays Nothing
			' when the report has no account column.
			For lColCtr = miColumns To 1 Step -1
				If macColumns(lColCtr).ColumnType = eColumnType.ngAccount Then
					vAck = Nothing
					sprReport.GetText((lColCtr * 2), iRow, vAck)
					Exit For
				End If
			Next

			'Find out what they clicked on now...
			vEncounterId = Nothing
			' Each drill type fills vEncounterId with its own key, and some also fill vCaseID or
			' the three policy strings; which of these end up non-empty decides the drill call at
			' the end.
			Select Case mcRptProps.DrillType
				Case DrillType.DCOE_PATIENT
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngPatientID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_ENCOUNTER
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngEncounterID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_CASEID
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngCaseID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_BATCH
					' The batch case reads fixed spread columns 8 and 10, which are report columns
					' 4 and 5, instead of searching macColumns, so it depends on that layout.
					sprReport.GetText(8, iRow, vBatchDate)
					vBatchDate = mcODBC.DBFormat(CStr(vBatchDate), TransTypeFormat.ATSDate, False)
					sprReport.GetText(10, iRow, vEncounterId)
					' The key becomes the database-formatted date, a comma and the second value
					' padded to four digits; a value of 7 becomes 0007 after the comma.
					vEncounterId = vBatchDate & "," & VB6.Format(vEncounterId, "0000")
				Case DrillType.DCOE_CASEID_ENCOUNTER, DrillType.DCOE_CASEID_PRICING, DrillType.DCOE_CASEID_CLAIMS
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngCaseID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_ENCTR_INSURED
					' This scan has no Exit For, so it visits every column, and going right to
					' left each variable ends up with the leftmost match. The policy, contract and
					' guarantor column positions are only recorded here; 0 means the column was
					' not found.
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngInsuredID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
						End If
						If macColumns(lColCtr).ColumnType = eColumnType.ngPolicyID Then
							iSigCol = lColCtr * 2
						End If
						If macColumns(lColCtr).ColumnType = eColumnType.ngContractID Then
							iPreCol = lColCtr * 2
						End If
						If macColumns(lColCtr).ColumnType = eColumnType.ngGuarantorID Then
							iPostCol = lColCtr * 2
						End If
					Next
					' A non-empty vsCol later routes the drill to the encounter-level call with
					' all three strings.
					If iSigCol > 0 Then
						sprReport.GetText(iSigCol, iRow, vSearchValue)
						vsCol = CStr(vSearchValue)
					End If
					If iPreCol > 0 Then
						sprReport.GetText(iPreCol, iRow, vSearchValue)
						vSupCol = CStr(vSearchValue)
					End If
					If iPostCol > 0 Then
						sprReport.GetText(iPostCol, iRow, vSearchValue)
						vCxCol = CStr(vSearchValue)
					End If
				Case DrillType.DCOE_PRACTICE_DETAIL
					' Both keys are scanned without Exit For, so the leftmost EMPI and EMPIGDT
					' columns supply them.
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngEMPI Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
						ElseIf macColumns(lColCtr).ColumnType = eColumnType.ngEMPIGDT Then
							sprReport.GetText((lColCtr * 2), iRow, vCaseID)
						End If
					Next
				Case DrillType.DCOE_ACCOUNT_ENC, DrillType.DCOE_ACCOUNT_INFO, DrillType.DCOE_ACCOUNT_CLAIMS, DrillType.DCOE_ACCOUNT_NOTES, DrillType.DCOE_ACCOUNT_HISTORY
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngEMRGDTID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_ICS
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngICSLinkID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_BILLING, DrillType.DCOE_PPS, DrillType.DCOE_BILLING_CLAIMS
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngBillingID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				' Data integrity drills take the report type from the type column and a second key
				' from the rightmost service code or case ID column. They then gather values from
				' every grid row, not just the clicked one.
				Case DrillType.DataIntegrityReports
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngDataIntegrityType Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngServiceCode Or macColumns(lColCtr).ColumnType = eColumnType.ngCaseID Then
							sprReport.GetText((lColCtr * 2), iRow, vCaseID)
							Exit For
						End If
					Next
					If vEncounterId = DataIntegrityReportType.Encounters Then
						' Rows 2 through MaxRows - 1 are visited; with MaxRows of 12, iCtr runs 1
						' to 10 and reads rows 2 to 11. The spread columns are fixed per type:
						' encounters use 10 and 22, charges 14 and 18, appointments and persons
						' only 10.
						For iCtr = 1 To sprReport.MaxRows - 2
							vSearchValue = Nothing
							sprReport.GetText(10, iCtr + 1, vSearchValue)
							' Under Option Strict Off an empty cell compares equal to Nothing, so
							' blank rows are skipped and the two collections stay paired entry for
							' entry.
							If vSearchValue <> Nothing Then
								cCustomerID.Add(vSearchValue)
								sprReport.GetText(22, iCtr + 1, vSearchValue)
								cUniqueID.Add(vSearchValue)
							End If
						Next iCtr
					End If
					If vEncounterId = DataIntegrityReportType.Charges Then
						For iCtr = 1 To sprReport.MaxRows - 2
							vSearchValue = Nothing
							sprReport.GetText(14, iCtr + 1, vSearchValue)
							If vSearchValue <> Nothing Then
								cCustomerID.Add(vSearchValue)
								sprReport.GetText(18, iCtr + 1, vSearchValue)
								cUniqueID.Add(vSearchValue)
							End If
						Next iCtr
					End If
					If vEncounterId = DataIntegrityReportType.Appointments Or vEncounterId = DataIntegrityReportType.Persons Then
						For iCtr = 1 To sprReport.MaxRows - 2
							vSearchValue = Nothing
							sprReport.GetText(10, iCtr + 1, vSearchValue)
							If vSearchValue <> Nothing Then
								cCustomerID.Add(vSearchValue)
							End If
						Next iCtr
					End If
				Case DrillType.DCOE_CLAIMS
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngCaseID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_SIGEVENT
					vEncounterId = Nothing
					For lColCtr = miColumns To 1 Step -1
						' Significant event columns are matched by display name. Because the scan
						' stops at the ID column, only message and detail columns to its right are
						' captured into sEMR.
						If macColumns(lColCtr).ColumnName = "Sig Event ID" Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						ElseIf macColumns(lColCtr).ColumnName = "Sig Msg" Then
							sprReport.GetText((lColCtr * 2), iRow, sEMR(0))
						ElseIf macColumns(lColCtr).ColumnName = "Pre Mod" Then
							sprReport.GetText((lColCtr * 2), iRow, sEMR(1))
						ElseIf macColumns(lColCtr).ColumnName = "Post Mod" Then
							sprReport.GetText((lColCtr * 2), iRow, sEMR(2))
						ElseIf macColumns(lColCtr).ColumnName = "Created By" Then
							sprReport.GetText((lColCtr * 2), iRow, sEMR(3))
						ElseIf macColumns(lColCtr).ColumnName = "Crt Dt" Then
							sprReport.GetText((lColCtr * 2), iRow, sEMR(4))
						End If
					Next lColCtr

					' Without an ID, the five captured texts are joined into one key, each
					' followed by a pipe, as in msg|pre|post|user|date|; a missing column leaves
					' an empty slot between pipes.
					If vEncounterId = Nothing Then
						For lColCtr = 0 To 4
							vEncounterId = vEncounterId & sEMR(lColCtr) & "|"
						Next lColCtr
					End If
					sEMR = Nothing
				Case DrillType.DCOE_CUSTOMER
					For lColCtr = miColumns To 1 Step -1
						If macColumns(lColCtr).ColumnType = eColumnType.ngPreRegID Then
							sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
							Exit For
						End If
					Next
				Case DrillType.DCOE_CLINICAL_ENCOUNTER
					If macColumns(CInt(eventArgs.Col / 2)).ColumnName = "Pat Name" Then
						vPerson = "C"
						For lColCtr = miColumns To 1 Step -1
							If macColumns(lColCtr).ColumnName = "Encounter" Then
								sprReport.GetText((lColCtr * 2), iRow, vCaseID)
								' The Len check on the other key ends the scan once both encounter
								' and person ID have been read, whichever is found first from the
								' right.
								If Len(vEncounterId) Then Exit For
							End If
							If macColumns(lColCtr).ColumnName = "Person ID" Then
								sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
								If Len(vCaseID) Then Exit For
							End If
						Next lColCtr
					ElseIf macColumns(CInt(eventArgs.Col / 2)).ColumnName = "Insured" Then
						vPerson = "I"
						For lColCtr = miColumns To 1 Step -1
							If macColumns(lColCtr).ColumnName = "Encounter" Then
								sprReport.GetText((lColCtr * 2), iRow, vCaseID)
								If Len(vEncounterId) Then Exit For
							End If
							If macColumns(lColCtr).ColumnName = "Insured ID" Then
								sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
								If Len(vCaseID) Then Exit For
							End If
						Next lColCtr
					ElseIf macColumns(CInt(eventArgs.Col / 2)).ColumnName = "Appt Dt" Then
						vPerson = "A"
						For lColCtr = miColumns To 1 Step -1
							If macColumns(lColCtr).ColumnName = "Appt ID" Then
								sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
								Exit For
							End If
						Next
						' An appointment drill with no appointment ID is abandoned.
						If Len(vEncounterId) = 0 Then Exit Sub
					Else
						' For any other clicked column, vEncounterId takes the submit status and
						' vPerson the response ID.
						vPerson = Nothing
						For lColCtr = miColumns To 1 Step -1
							If macColumns(lColCtr).ColumnName = "Submit Status" Then
								sprReport.GetText((lColCtr * 2), iRow, vEncounterId)
								If Len(vPerson) Then Exit For
							End If
							If macColumns(lColCtr).ColumnName = "Response ID" Then
								sprReport.GetText((lColCtr * 2), iRow, vPerson)
								If Len(vEncounterId) Then Exit For
							End If
						Next lColCtr
					End If
			End Select

			' The cursor is reset before either the report server handoff or the drill call.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

			'1/16/03 - Only need if it going to the Desktop

			If mcMisc.IsReportServer Then

				' On a report server no drill form is opened; encounter drills are passed to
				' another application through the active station record instead.
				If mcRptProps.DrillType = DrillType.DCOE_ENCOUNTER Or mcRptProps.DrillType = DrillType.DCOE_SERVICE_ENCOUNTER Then
					If mcRptProps.DrillType = DrillType.DCOE_SERVICE_ENCOUNTER Then
						vEncounterId = "V"
					End If

					' Only the value V writes the record, and the service encounter drill type
					' always sets it. EncID receives vPerson, the row key from the last spread
					' column, and PersonID gets the rightmost patient ID.
					If vEncounterId = "V" AndAlso IsNothing(gcActiveStations) = False Then
						sActiveStation = Nothing
						For lColCtr = miColumns To 1 Step -1
							If macColumns(lColCtr).ColumnType = eColumnType.ngPatientID Then
								sprReport.GetText((lColCtr * 2), iRow, sActiveStation)
								Exit For
							End If
						Next
						With gcActiveStations
							.Delete()
							.PersonID = sActiveStation
							.EncID = vPerson
							.DocumentId = String.Empty
							.EncounterDate = String.Empty
							.Save()
						End With
						' After saving, the maintenance utilities product is brought into focus
						' for this station and user.
						If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
							gcSecurity.BringAppInFocus(Licensing.License.Product.MaintenanceUtilities, mcMisc.StationID, CShort(mcMisc.User))
						End If

					End If

				End If
			Else

				' Data integrity drills pass the gathered column values and the row count. All
				' other drills pick a call by which keys were found, and empty strings count as
				' Nothing in these comparisons.
				If mcRptProps.DrillType = DrillType.DataIntegrityReports Then
					MMDrillDataIntegrityReportDetail(vPerson, vAck, vEncounterId, vCaseID, sprReport.MaxRows, cCustomerID, cUniqueID)
				ElseIf vEncounterId = Nothing And vCaseID = Nothing Then
					'Drill through only happens for a detail line
					MMDrillReportDetail(vPerson, vAck, Nothing, Nothing, Nothing, Nothing, Nothing)
				ElseIf vEncounterId <> Nothing And vCaseID = Nothing And Trim(vsCol) = Nothing Then
					'Drill to an sub report
					MMDrillReportDetail(vPerson, vAck, vEncounterId, Nothing, Nothing, Nothing, Nothing)
				ElseIf vEncounterId <> Nothing And vCaseID = Nothing And Trim(vsCol) <> Nothing Then
					'Drill to an encounter lvl report
					MMDrillReportDetail(vPerson, vAck, vEncounterId, Nothing, vsCol, vSupCol, vCxCol)
				Else
					'Drill to a case level report
					MMDrillReportDetail(vPerson, vAck, vEncounterId, vCaseID, Nothing, Nothing, Nothing)
				End If
			End If
		End If
	End Sub
#End Region
End Class
