' Drives the insurance form's eligibility/referral and insurance-card popup menus, and the card
' scan, view and delete work behind them, plus a few layout and visibility helpers. The card menu
' sends each choice to NewInsCard, OpenInsCard or DeleteInsCard. Each builds a MITAREXScanner,
' hands it image IDs and files, and after a successful scan or delete reloads the card list
' through SQL. They share the form fields msImage1ID/msImage2ID (stored image IDs) and
' msImage1/msImage2 (local file paths). ShowInsCard refills those fields from a list row and loads
' the files into the two page viewers, so anything that reads them expects it to have run for the
' selected row. The other helpers lay out or show the copay, zip, notes and benefit controls from
' practice settings.
Option Strict Off
Option Explicit On

Imports System.IO
Imports ImageGear
Imports ImageGear.Core
Imports ImageGear.Formats
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ImGear


Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.WhoWhen

Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Eligibility and Referrals"

	''' <summary>
	''' Builds the eligibility menu by position: 1 Open, 2 separator, 3 Resubmit, 4 separator, 5
	''' Eligibility Inquiry, 6 New Referral, 7 Referral History. The Case numbers below and the
	''' .Item indexes depend on this order, so adding or moving an item means renumbering both.
	''' </summary>
	Private Sub ShowEligPopupMenu(ByRef bButton As Boolean)
		Const mConModuleName As String = "ShowEligPopupMenu"

		Dim mvPopupMenu As New MITAREXPopupMenuList     ' Create PopupMenu object

		'UPGRADE WARNING: Dim iX was upgraded to iX_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Dim iX_Renamed As Short
		Dim iChoice As Short
		Dim mvEligReftType As String
		Dim mvPayerName As String
		Dim mvPayerAddr As String
		Dim mvPayerCity As String
		Dim mvPayerState As String
		Dim mvPayerZip As String
        Dim mvPayerID As String
		

		With mvPopupMenu

			.AddItem("&Open...", 0, CBool(mcODBC.GetPracticePref(PreferenceKeyID.claimcommentaryrewriteind, False)), mcSecurity.CheckOperation(PermPosOperation.CanViewEligibilityRefferal))
			.AddItem(.mmSeparator)

			.AddItem("&Resubmit...", 0, CBool(mcODBC.GetPracticePref(PreferenceKeyID.claimcommentaryrewriteind, False)), True)

			' Column 2 of the selected row holds the request type, and it decides whether Resubmit
			' is enabled: "Eligibility" needs EligibilityInquiry, "New Referral" needs
			' AllowAddData, "Historical" needs AllowDeleteData. Any other value leaves the state
			' set by AddItem.
			Select Case mclstElig.TextMatrix(mclstElig.ListIndex, 2)
				Case "Eligibility"
					.Item(3).Enabled = mcSecurity.CheckOperation(PermPosOperation.EligibilityInquiry)
				Case "New Referral"
					.Item(3).Enabled = mcSecurity.CheckOperation(PermPosOperation.AllowAddData)
				Case "Historical"
					.Item(3).Enabled = mcSecurity.CheckOperation(PermPosOperation.AllowDeleteData)
			End Select

            .AddItem(.mmSeparator)

            .AddItem("Eligibility Inquiry...", 0, CBool(mcODBC.GetPracticePref(PreferenceKeyID.claimcommentaryrewriteind, False)), mcSecurity.CheckOperation(PermPosOperation.EligibilityInquiry))
            .AddItem("New Referral...", 0, CBool(mcODBC.GetPracticePref(PreferenceKeyID.claimcommentaryrewriteind, False)), mcSecurity.CheckOperation(PermPosOperation.AllowAddData))
            .AddItem("Referral History...", 0, CBool(mcODBC.GetPracticePref(PreferenceKeyID.claimcommentaryrewriteind, False)), mcSecurity.CheckOperation(PermPosOperation.AllowDeleteData))
            ' Open and Resubmit both act on the selected row, so an empty list disables both,
            ' overriding the type-based setting above.
            If (mclstElig.ListCount <= 0) Then
                .Item(1).Enabled = False
                .Item(3).Enabled = False
            End If
            .Refresh()
        End With

        ' From the button, the popup is anchored to cmdMenu(2); from elsewhere no anchor control
        ' is passed.
        If bButton Then
            iChoice = mvPopupMenu.PopupMenu(1, cmdMenu(2))
        Else
            iChoice = mvPopupMenu.PopupMenu(1)
        End If

        Select Case iChoice
            ' -1 means nothing was chosen, so the list reload below is skipped. The separators (2
            ' and 4) have no case.
            Case -1
                GoTo ProcDone
            Case 1
                ' Open sends column 0 of the selected row to MMShowMCEligRef, after the -1 check
                ' rules out a missing selection.
                iX_Renamed = mclstElig.ListIndex
                If iX_Renamed = -1 Then GoTo ProcDone
                MMShowMCEligRef(mclstElig.TextMatrix(iX_Renamed, 0))
            Case 3
                ' Resubmit reads the stored type, payer ID, name, address, city and state from
                ' columns 12–17 of the selected row. MMCallMCEligRef takes them positionally in
                ' the order type, ID, state, name, address, city, not in column order.
                mvPayerID = mclstElig.TextMatrix(mclstElig.ListIndex, 13)
                mvEligReftType = mclstElig.TextMatrix(mclstElig.ListIndex, 12)
                mvPayerName = mclstElig.TextMatrix(mclstElig.ListIndex, 14)
                mvPayerAddr = mclstElig.TextMatrix(mclstElig.ListIndex, 15)
                mvPayerCity = mclstElig.TextMatrix(mclstElig.ListIndex, 16)
                mvPayerState = mclstElig.TextMatrix(mclstElig.ListIndex, 17)
                MMCallMCEligRef(mvEligReftType, mvPayerID, mvPayerState, mvPayerName, mvPayerAddr, mvPayerCity)
            Case 5
                ' The three new-request items make the same call and differ only in the code: "E"
                ' for Eligibility Inquiry, "N" for New Referral, "H" for Referral History.
                MMCallMCEligRef(msPayerID, msPatientPersonID, "E", msPersonID, Nothing, msPersonPayerID)
            Case 6
                MMCallMCEligRef(msPayerID, msPatientPersonID, "N", msPersonID, Nothing, msPersonPayerID)
            Case 7
                MMCallMCEligRef(msPayerID, msPatientPersonID, "H", msPersonID, Nothing, msPersonPayerID)
        End Select
        ' Every chosen item ends here, but the list is reloaded only when the form has a
        ' person-payer ID to query by.
        If msPersonPayerID <> vbNullString Then
            SQL(SQLCallTypes.ngSQLGetEligRef)
        End If

' Reached on cancel and on every choice, so the menu object is always destroyed.
ProcDone:
        mvPopupMenu.Destroy()
        mvPopupMenu = Nothing

    End Sub

#End Region

#Region "InsuranceCards"

	''' <summary>
	''' Open and Delete are enabled only when the card list has rows. Choices 1–3 map to the three
	''' items, and any other return value does nothing. Delete acts on the current list selection.
	''' </summary>
	Private Sub ShowInsCardsPopupMenu(ByRef bButton As Boolean)
		'UPGRADE WARNING: Dim iX was upgraded to iX_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Const mConModuleName As String = "ShowInsCardsPopupMenu"

		Dim mvPopupMenu As New MITAREXPopupMenuList     ' Create PopupMenu object

		Dim iX_Renamed As Short
		Dim iChoice As Short

		With mvPopupMenu
			.AddItem("New Insurance Card...", 0)
			.AddItem("Open Insurance Card...", 0, True, (mclstInsCards.ListCount > 0))
			.AddItem("Delete Card", 0, True, (mclstInsCards.ListCount > 0))
			.Refresh()
		End With

		If bButton Then
			iChoice = mvPopupMenu.PopupMenu(2, cmdMenu(3))
		Else
			iChoice = mvPopupMenu.PopupMenu(2)
		End If

		Select Case iChoice
			Case 1
				NewInsCard()
			Case 2
				OpenInsCard()
			Case 3
				DeleteInsCard(CShort(mclstInsCards.ListIndex))
		End Select

		mvPopupMenu.Destroy()
		mvPopupMenu = Nothing


	End Sub

    ''' <summary>
    ''' Scans a new card. OK and Cancel stay disabled until ProcDone. Only a Scan result of 1 goes
    ''' on to save. On success, WriteImageToDB returns the new front and back image IDs, and the
    ''' card row is then inserted, the list reloaded, and the card panel shown through LoadInsCard.
    ''' </summary>
    Private Sub NewInsCard()
        Dim cMITAREXScanner As MITAREXScanner

        'UPGRADE WARNING: Dim iResult was upgraded to iResult_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        Dim iResult_Renamed As Short

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusUser, "Loading Scanning Module")
        Cursor.Current = Cursors.WaitCursor

        On Error GoTo ProcError

        cmdOK.Enabled = False
        cmdCancel.Enabled = False

        ' The description is the plan name, " - ", then the database server's time. The two IDs
        ' are cleared first so a failed or cancelled scan leaves no earlier card's IDs behind.
        msImageDesc = txtPlanName.Text & " - " & mcODBC.DBGetDateTime("yyyy-MM-dd hh:mm:ss")
        msImage1ID = vbNullString
        msImage2ID = vbNullString

        cMITAREXScanner = New MITAREXScanner(mcMisc, mcODBC)

        With cMITAREXScanner
            .PatientName = lblPatName.Text
            .Description = msImageDesc
            .ScanningMode = ScanningModes.ngModeInsCard
            .IsDuplexEnabled = True

            mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
            iResult_Renamed = .Scan()

            If iResult_Renamed = 1 Then
                If meMode = InsListMode.ngModeNew Then  'cannot scan in the new ins list mode
                    ' The value for meMode is ngModeNew when the user clicks the card image icon when adding
                    ' a new insurance record; that is, the insurance for the patient in the Edit Screen (the
                    ' secondary, tertiary, etc.) has not yet been saved.  For scanning to work, the desired
                    ' insurance record must be saved in the database in order to have a valid insurance
                    ' record in the tblPersonPayer table.
                    ' If the user has yet to save the insurance record, a message will be displayed prompting
                    ' him/her to save the record or to cancel out of the screen without saving.
                    mbPresaveNewIns = True
                    ' The form's own OK handler is called with mbPresaveNewIns set. If
                    ' msPersonPayerID is still empty afterward, the record was not saved and the
                    ' scan is dropped without writing images.
                    cmdOK_Click(cmdOK, New System.EventArgs())
                    If msPersonPayerID = vbNullString Then GoTo ProcDone
                End If
                ' Takes the description back from the scanner after Scan, so the stored card uses
                ' the scanner's final text.
                msImageDesc = .Description

                If .WriteImageToDB Then
                    msImage1ID = .ImageID1
                    msImage2ID = .ImageID2
                    ' A front image is required. A scan that yields only a back image gets a
                    ' warning, and no card row is inserted.
                    If msImage1ID = vbNullString Then
                        mcMisc.ShowMessageBox("The card front image is empty. Please re-scan the front for the insurance card", MsgBoxStyle.Exclamation, msPayerName & " New Insurance Card")
                    Else
                        SQL(SQLCallTypes.ngSQLInsertInsCard)
                        SQL(SQLCallTypes.ngSQLGetInsCard)
                        LoadInsCard()
                    End If
                End If
            End If
        End With

' Shared exit for success, early return and errors: buttons and cursor are restored on every path.
ProcDone:
        cMITAREXScanner = Nothing
        cmdOK.Enabled = True
        cmdCancel.Enabled = True
        Cursor.Current = Cursors.Arrow
        Exit Sub

ProcError:
        'UPGRADE WARNING: Dim sProcName was upgraded to sProcName_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        Dim sProcName_Renamed As String
        sProcName_Renamed = "NewInsCard"
        mcMisc.MMErrorMsg(Err, TypeName(Me), sProcName_Renamed)
        GoTo ProcDone

    End Sub
	
	''' <summary>
	''' Opens the selected card in the scanner for viewing or rescanning. If the scanner ends with
	''' neither image file, the stored images are deleted. Otherwise the updated images are written
	''' and the card row is updated. mbImageDirty stays True only when the update is refused.
	''' </summary>
	Private Sub OpenInsCard()
		'UPGRADE WARNING: Dim iResult was upgraded to iResult_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		'UPGRADE WARNING: Dim iIndex was upgraded to iIndex_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Const mConModuleName As String = "ScanCard"

        Dim cMITAREXScanner As MITAREXScanner
        Dim iResult_Renamed As Short
        Dim iIndex_Renamed As Short
        Dim sImage1 As String
        Dim sImage2 As String
        Dim sPath As String = Nothing

        Dim bInUse As Boolean


        If bInUse Then GoTo ProcDone

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusUser, "Loading Scanning Module")
        Cursor.Current = Cursors.WaitCursor
        bInUse = True

        ' If an ID is known but its local file path is empty, the files are fetched again for the
        ' selected row. ShowInsCard also overwrites both IDs from that row.
        If (Len(msImage1ID) > 0 And msImage1 = vbNullString) Or (Len(msImage2ID) > 0 And msImage2 = vbNullString) Then
            mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusUser, "Reading the images from the database")
            ShowInsCard(CShort(mclstInsCards.ListIndex))
            mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
        End If

        On Error GoTo ProcError

        cmdOK.Enabled = False
        cmdCancel.Enabled = False

        ' Column 4 of the card list holds the card description. DeleteInsCard shows the same
        ' column in its confirmation.
        msImageDesc = mclstInsCards.TextMatrix(mclstInsCards.ListIndex, 4)

        ' Second chance: if the cached path no longer exists on disk, DBReadBinary is called again
        ' and returns a fresh local path in sPath, which is trimmed before use.
        If System.IO.File.Exists(msImage1) = False And Len(msImage1ID) > 0 Then
            iResult_Renamed = mcODBC.DBReadBinary(msImage1ID, sPath, False, False, "")
            msImage1 = sPath.Trim()
        End If

        If System.IO.File.Exists(msImage2) = False And Len(msImage2ID) > 0 Then
            iResult_Renamed = mcODBC.DBReadBinary(msImage2ID, sPath, False, False, "")
            msImage2 = sPath.Trim()
        End If

        cMITAREXScanner = New MITAREXScanner(mcMisc, mcODBC)

        With cMITAREXScanner
            .PatientName = lblPatName.Text
            .ImageFile1 = msImage1
            .ImageFile2 = msImage2
            .ImageID1 = msImage1ID
            .ImageID2 = msImage2ID
            .Description = msImageDesc
            .ScanningMode = ScanningModes.ngModeInsCard
            .IsDuplexEnabled = True

            mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
            iResult_Renamed = .Scan()

            ' After the scanner closes, ShowInsCard refreshes the viewers from the stored row. It
            ' also resets msImage1ID/msImage2ID and the local paths to the stored values before
            ' the scan result below is applied.
            If lstInsCards.ListIndex >= 0 Then
                iIndex_Renamed = mclstInsCards.ListIndex
                If iIndex_Renamed = -1 Then Exit Sub
                ShowInsCard(iIndex_Renamed)
            End If

            If iResult_Renamed = 1 Then
                .PersonID = Me.msPersonID
                .InsuranceCardID = mclstInsCards.TextMatrix(mclstInsCards.ListIndex, 0)
                ' Both files empty means the user removed both sides, so the stored images are
                ' deleted. Otherwise they are written, and an ID is cleared for any side left
                ' without a file.
                If .ImageFile1 = vbNullString And .ImageFile2 = vbNullString Then
                    If .DeleteImageFromDB() Then
                        sImage1 = .ImageFile1
                        sImage2 = .ImageFile2
                        msImage1ID = .ImageID1
                        msImage2ID = .ImageID2
                    End If
                Else
                    If .WriteImageToDB Then
                        sImage1 = .ImageFile1
                        sImage2 = .ImageFile2
                        If sImage1 = vbNullString Then
                            msImage1ID = vbNullString
                        Else
                            msImage1ID = .ImageID1
                        End If
                        If sImage2 = vbNullString Then
                            Me.msImage2ID = vbNullString
                        Else
                            msImage2ID = .ImageID2
                        End If
                        msImageDesc = .Description
                    End If
                End If
            End If
        End With

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)

        ' Example: front ID "" and back ID "X" shows the warning, leaves the row unchanged and
        ' keeps mbImageDirty True. Both IDs "" (after a delete) passes the check, so the row is
        ' still updated. lblLabel(38) stays visible while any path or ID remains.
        If iResult_Renamed = 1 Then
            mbImageDirty = True
            If msImage1 <> vbNullString Or msImage1ID <> vbNullString Or msImage2 <> vbNullString Or msImage2ID <> vbNullString Then
                lblLabel(38).Visible = True
            Else
                lblLabel(38).Visible = False
            End If

            If msImage1ID = vbNullString And Not String.IsNullOrEmpty(msImage2ID) Then
                mcMisc.ShowMessageBox("The card front image is empty. Please re-scan the front for the insurance card", MsgBoxStyle.Exclamation, msPayerName & " Update Insurance Card")
            Else
                SQL(SQLCallTypes.ngSQLUpdateInsCard)
                mbImageDirty = False
                SQL(SQLCallTypes.ngSQLGetInsCard)
                mclstInsCards.Update()
            End If
        End If

ProcDone:
        cMITAREXScanner = Nothing
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
        Cursor.Current = Cursors.Default

        cmdOK.Enabled = True
        cmdCancel.Enabled = True

        bInUse = False
        Exit Sub

ProcError:
        ' Error 429 is VB's "ActiveX component can't create object", reported here as a failure to
        ' reach the scanning module. Other errors show their number and description.
        If Err.Number = 429 Then
            mcMisc.ShowMessageBox("Unable to link to out of process scanning module.", MsgBoxStyle.Exclamation, "")
        Else
            mcMisc.ShowMessageBox("Error # " & Err.Number & vbCr & Err.Description, MsgBoxStyle.Exclamation, "")
        End If
        GoTo ProcDone

    End Sub
	
	''' <summary>
	''' Loads the card at list row iIndex into the two viewers. Columns 1 and 2 give the front and
	''' back image IDs. With an empty list, the current IDs are kept. Each ID is read from the
	''' database to a local file, and the file's first page is loaded into the viewer.
	''' </summary>
	Private Sub ShowInsCard(ByRef iIndex As Short)
		Const mConModuleName As String = "ShowInsCard"

        Dim fs As FileStream
        Dim tmpPage As ImGearPage
        Dim sPath As String = Nothing
		
		'UPGRADE WARNING: Dim iResult was upgraded to iResult_Renamed and is now fully qualified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Dim iResult_Renamed As Short

        Try

            ' InitializeDrarivan runs before any viewer page is set.
            InitializeDrarivan()

            ' Verify if the list control has any rows before referencing the first column
            If mclstInsCards.ListCount > 0 Then
                msImage1ID = mclstInsCards.TextMatrix(iIndex, 1)
                msImage2ID = mclstInsCards.TextMatrix(iIndex, 2)
            End If

            If Len(msImage1ID) > 0 Then
                Try
                    iResult_Renamed = mcODBC.DBReadBinary(msImage1ID, sPath, False, False, "")
                Catch
                End Try
                ' A failed front read leaves sPath as Nothing, and VB's Trim turns that into "",
                ' so msImage1 becomes empty.
                msImage1 = Trim(sPath)
            Else
                msImage1 = vbNullString
            End If

            If Len(msImage2ID) > 0 Then
                Try
                    iResult_Renamed = mcODBC.DBReadBinary(msImage2ID, sPath, False, False, "")
                Catch
                    ' Reset on failure so the back image does not reuse the path just returned for
                    ' the front.
                    sPath = Nothing
                End Try
                msImage2 = Trim(sPath)
            Else
                msImage2 = vbNullString
            End If

            ' The front viewer changes only when its file exists; otherwise it keeps its previous
            ' page. The back viewer is cleared instead.
            If Len(msImage1) > 0 And System.IO.File.Exists(msImage1) Then
                fs = New FileStream(msImage1, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' Page index 0 is the first page of the file. The stream is opened read-only with
                ' read sharing and closed right after the load.
                pvInsCard1.Page = ImGearFileFormats.LoadPage(fs, 0)
                fs.Close()
            End If

            If Len(msImage2) > 0 And System.IO.File.Exists(msImage2) Then
                fs = New FileStream(msImage2, FileMode.Open, FileAccess.Read, FileShare.Read)
                pvInsCard2.Page = ImGearFileFormats.LoadPage(fs, 0)
                fs.Close()
            Else
                pvInsCard2.Page = Nothing
            End If

            pnlCard.Refresh()

        Catch ex As Exception
            ' Any failure is reported with the legacy Err object and swallowed, so callers carry
            ' on with whatever fields were set before the error.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "ShowInsCard")

        End Try


	End Sub
	
	''' <summary>
	''' Deletes the card at list row iIndex. Its image IDs are copied into the shared fields before
	''' the confirmation, so they change even if the user cancels. Any answer other than OK exits.
	''' On a successful delete, the list is reordered and then reloaded from the database.
	''' </summary>
	Private Sub DeleteInsCard(ByRef iIndex As Short)
		Const mConModuleName As String = "DeleteInsCard"

		Dim cMITAREXScanner As MITAREXScanner
        Dim iResult As Short

        On Error GoTo ProcError

        msImage1ID = mclstInsCards.TextMatrix(iIndex, 1)
        msImage2ID = mclstInsCards.TextMatrix(iIndex, 2)

        If mcMisc.ShowMessageBox("Confirm delete of the insurance card " & mclstInsCards.TextMatrix(iIndex, 4) & "?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "") <> MsgBoxResult.Ok Then
            GoTo ProcDone

        End If

        Cursor.Current = Cursors.WaitCursor

        cMITAREXScanner = New MITAREXScanner(mcMisc, mcODBC)

        With cMITAREXScanner
            .ScanningMode = ScanningModes.ngModeInsCard
            .PersonPayerID = msPersonPayerID
            ' Column 0 of the card list holds the insurance card ID that identifies the row to
            ' delete.
            .InsuranceCardID = mclstInsCards.TextMatrix(iIndex, 0)
            .ImageID1 = msImage1ID
            .ImageID2 = msImage2ID

            If .DeleteImageFromDB() Then

                ReorderInsCardList()
                SQL(SQLCallTypes.ngSQLGetInsCard)

            End If
        End With

ProcDone:
        cMITAREXScanner = Nothing
        Cursor.Current = Cursors.Arrow
        Exit Sub

ProcError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteInsCard")
        GoTo ProcDone

    End Sub
	
	Private Sub ClipTextLabel()

        ' Only when opened from the schedule: the practice's patient-ID label text is clipped to
        ' fit lblLabel(31), and a colon is appended. An empty or fully clipped label yields ":",
        ' which the next step clears.
        If geSource = Epm.Components.Misc.SourceApplication.ngSchedule Then
            lblLabel(31).Text = CStr(mcMisc.ClipText(CStr(mcODBC.GetPracticePref(PreferenceKeyID.patientidlabel, True)), lblLabel(31))) & ":"

            'after clip the label text for this patient id, if the text is only a colon => clean up this text
            If lblLabel(31).Text = ":" Then lblLabel(31).Text = vbNullString
        End If

    End Sub
	
	''' <summary>
	''' Binds the address controls to the shared zip component. A lookup then fills city, state,
	''' country and county, and focus moves to the contact last name. MMInit runs last, after the
	''' controls, defaults and blank-zip tab index are set.
	''' </summary>
	Private Sub InitZip()
		Const mConModuleName As String = "InitZip"
        With mcZip
            .Zip = txtZip
            .City = txtCity
            .State = cboState
            .Country = cboCountry
            .County = cboCounty
            .NextFocus = txtContact_Last
            .Cancel = cmdCancel
            .AddAreaCode(txtContact_Last)

            .SetDefault()
            .TabIndexBlankZip = txtZip.TabIndex
            .MMInit()
        End With
    End Sub

	''' <summary>
	''' Lays out the copay area in one of two ways. Without a practice-level contract, the contract
	''' frame is hidden, the four check boxes are shown, and the copay and deductible controls are
	''' stacked under txtNote. With one, the frame is shown, and the check boxes and deductible are
	''' hidden. mcODBCSave only holds a reference to mcODBC and releases it at the end.
	''' </summary>
	Private Sub CheckPracticeLevelIns()
		'CloseToTopofContractInfoControls
		Dim aboveToControl As Short
		Dim mcODBCSave As NGEPMCDB
		Const mConModuleName As String = "CheckPracticeLevelIns"

		mcODBCSave = mcODBC

		If mbPractLevelInsContract = False Then
			fraPracticeLevel.Visible = False
			chkNotify.Visible = True
			chkPrecert.Visible = True
			chkReferral.Visible = True
			chkVerify.Visible = True
			' Gaps are 5 between groups and 1 between a label and its field. Example: txtNote.Top
			' 100 and Height 40 give 145, so lblCopayType.Top is 145 and optCopayType(0).Top is
			' 145 + label height + 1.
			aboveToControl = txtNote.Top + txtNote.Height + 5
			lblCopayType.Left = fraActivation.Left
			lblCopayType.Top = aboveToControl
			optCopayType(0).Top = lblCopayType.Top + lblCopayType.Height + 1
			optCopayType(1).Top = optCopayType(0).Top + optCopayType(0).Height + 1
			optCopayType(0).Left = lblCopayType.Left
			optCopayType(1).Left = lblCopayType.Left
			txtCopayPercent.Left = lblCopayType.Left + lblCopayType.Width + 5
			txtCopayPercent.Top = lblCopayType.Top + lblCopayType.Height + 1
			' The copay percent box, amount box and combo share one position, so the deductible is
			' placed one combo width plus 5 to the right of it.
			txtCoPay.Top = txtCopayPercent.Top
			txtCoPay.Left = txtCopayPercent.Left
			cboCopay.Top = txtCopayPercent.Top
			cboCopay.Left = txtCoPay.Left
			lblDeductible.Top = lblCopayType.Top
			lblDeductible.Left = txtCopayPercent.Left + cboCopay.Width + 5
			txtDeductible.Top = lblDeductible.Top + lblDeductible.Height + 1
			txtDeductible.Left = lblDeductible.Left
			lblEncounterCopayAmt.Top = optCopayType(1).Top + optCopayType(1).Height + 5
			lblCopayType.Visible = True
			optCopayType(0).Visible = True
			optCopayType(1).Visible = True
			txtCopayPercent.Visible = True
			txtCoPay.Visible = True
			cboCopay.Visible = True
			lblDeductible.Visible = True
			txtDeductible.Visible = True
		Else
			fraPracticeLevel.Visible = True
			chkNotify.Visible = False
			chkPrecert.Visible = False
			chkReferral.Visible = False
			chkVerify.Visible = False
			txtDeductible.Visible = False
			lblDeductible.Visible = False
			aboveToControl = fraPracticeLevel.Top + fraPracticeLevel.Height + 5
			' In the contract layout, lblCopayType keeps its design-time Left, which the lines
			' below use for the encounter copay column.
			lblEncounterCopayAmt.Top = aboveToControl
		End If

		lblEncounterCopayAmt.Left = lblCopayType.Left
		txtEncounterCopayAmt.Top = lblEncounterCopayAmt.Top + lblEncounterCopayAmt.Height + 1
		cboEncounterCopayAmt.Top = lblEncounterCopayAmt.Top + lblEncounterCopayAmt.Height + 1
		txtEncounterCopayAmt.Left = lblEncounterCopayAmt.Left
		cboEncounterCopayAmt.Left = lblEncounterCopayAmt.Left

		chkCopayExempt.Top = txtEncounterCopayAmt.Top
		chkCopayExempt.Left = txtNote.Left

		mcODBCSave = Nothing

	End Sub
	
	Private Sub CheckEncounterCopay()
		Dim bEnabled As Boolean
		bEnabled = False
		' Shown only when the encounter flag is set and at least one applies: the multiple-copay
		' preference, an amount already typed, or RequirencounterCopay. The conditions use Or, so
		' RequirencounterCopay is called even when an earlier one holds. mbMultiCopay picks the
		' combo over the text box.
		If mbEncounterInd = True Then
			'UPGRADE WARNING: Couldn't resolve default property of object mcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE WARNING: Couldn't resolve default property of object mcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If mcODBC.GetPracticePref(PreferenceKeyID.MultipleCopayInd, False) Or (Len(txtEncounterCopayAmt.Text) > 0) Or RequirencounterCopay() Then
				bEnabled = True
				txtEncounterCopayAmt.Visible = Not mbMultiCopay
				cboEncounterCopayAmt.Visible = mbMultiCopay
				lblEncounterCopayAmt.Visible = True
				chkCopayExempt.Visible = True
			End If
		End If

		' Hiding is not only visual: the typed amount, msEncounterCopayAmt and the exempt flag are
		' all cleared.
		If Not bEnabled Then
			txtEncounterCopayAmt.Text = vbNullString
			txtEncounterCopayAmt.Visible = False
			cboEncounterCopayAmt.Visible = False
			lblEncounterCopayAmt.Visible = False
			msEncounterCopayAmt = vbNullString
			mbEncounterCopayExempt = False
			chkCopayExempt.Visible = False
		End If

	End Sub

	Private Sub LoadInsCard()

		' Concatenating the IDs tests both at once: "" & "" has length 0, so the panel hides.
		' Either ID alone shows the panel and sets the tab 2 picture, which hiding does not reset.
		If Len(msImage1ID & msImage2ID) = 0 Then
			pnlCard.Visible = False
		Else

			pnlCard.Visible = True
			tabIns.TabPicture(2) = pLeafSmall
		End If

	End Sub

    ''' <summary>
    ''' Both help controls get the same display-only notice. Mode and HelpText are set before Go.
    ''' </summary>
    Private Sub LoadNotes()
        ctlHelpEligibility.Visible = True
        ctlHelpFinancial.Visible = True

        ctlHelpEligibility.Mode = 1
        ctlHelpEligibility.HelpText = " Please note that the information entered on this tab is for display purposes only and will not be used by  EPM to process benefit information."
        ctlHelpEligibility.Go()

        ctlHelpFinancial.Mode = 1
        ctlHelpFinancial.HelpText = " Please note that the information entered on this tab is for display purposes only and will not be used by  EPM to process benefit information."
        ctlHelpFinancial.Go()
    End Sub

    ''' <summary>
    ''' Reads hide_benefit_info_ind from sys_info. The result array is 1-based, so the value is at
    ''' (1,1). Only exactly one returned row changes anything: "Y" (after trimming) shows the help
    ''' notes, and any other value makes both benefit lists 50 taller instead.
    ''' </summary>
    Private Sub HideOptions()
		Dim sArray(,) As String 'array to hold query result
		Dim i As Short 'used to do checks on returned data
		Dim iRow As Integer
		Dim mcTransType As MITAREXTransType

		mcTransType = New MITAREXTransType
		mcTransType.Init()
		With mcTransType
			.Trans = "select"
			.Table = "sys_info"
			.Columns = "hide_benefit_info_ind"
		End With
		'UPGRADE WARNING: Array mcODBC.DBLoadArray() result was changed from 0 to (1,1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CDEDF13E-3899-4A91-9AD7-FD560EC30E4F"'
		i = mcMisc.Process(mcODBC.DBLoadArray(mcTransType, sArray, 0, iRow))
		If iRow = 1 Then
			If Trim(sArray(1, 1)) = "Y" Then
				LoadNotes()
			Else
				lstEligibilityBenefit.Height = lstEligibilityBenefit.Height + 50
				lstFinancialInfo.Height = lstFinancialInfo.Height + 50
			End If
		End If
	End Sub
#End Region

End Class
