' Handles this person form's lifecycle and its list, timer and text events. FormatTab builds the
' tab strip from per-tab flags. On closing, the form checks permissions, saves changed column
' layouts and asks whether to save pending edits. On close, it releases its list wrappers, images,
' search helpers and fonts. Events from the list boxes and timers of the primary care, dental and
' fourteen client-defined searches are passed to the matching search helper, chosen by
' control-array index. Shared flags tie this together: mbLoading mutes change events during load,
' mbDirty drives the save prompt, and mabColumnPreferencesDirty decides which list layouts are
' saved.
Option Strict Off
Option Explicit On

Imports ImageGear.Formats
Imports ImageGear.Core
Imports ImageGear.Core.Enumerations
Imports ImageGear.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Collections
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Data.DataObjects
Imports GalraNo.Epm.Base.API
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Misc

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Builds the pipe-delimited caption list for tabPerson from the flags in sTabControl, where
    ''' "&amp;" marks each tab's keyboard mnemonic. Only exactly "Y" in elements 1 to 9 adds a tab;
    ''' element 0 is never read, and Demographics is always first. For example, flags 1 and 9 set to
    ''' "Y" give "&amp;Demographics|&amp;Status|Histor&amp;y" and TabsPerPage = 2.
    ''' </summary>
    Private Sub FormatTab(ByVal sTabControl() As String)
        ' Counts only the optional tabs that are switched on, so Demographics is not included in
        ' the value given to TabsPerPage.
        Dim iNumEnabled As Integer
        Dim sTabCaption As String
        sTabCaption = "&Demographics"
        If sTabControl(1) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|&Status"
        End If

        If sTabControl(2) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|Cli&ent Defined"
        End If
        If sTabControl(3) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|&Provider"
        End If
        If sTabControl(4) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|Pri&vacy"
        End If
        If sTabControl(5) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|E&mployer"
        End If
        If sTabControl(6) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|&Relations/Role"
        End If
        If sTabControl(7) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|&UDS"
        End If
        If sTabControl(8) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|E&xt"
        End If
        If sTabControl(9) = "Y" Then
            iNumEnabled = iNumEnabled + 1
            sTabCaption = sTabCaption & "|Histor&y"
        End If
        ' The order of the If blocks above sets the left-to-right order of the tabs.
        tabPerson.Text = sTabCaption
        tabPerson.TabsPerPage = iNumEnabled

    End Sub
    ''' <summary>
    ''' Works on a local copy of the Cancel flag and writes it back to eventArgs in Finally, so
    ''' every Exit Sub path below still applies the decision.
    ''' </summary>
    Private Sub frmAMPerson_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason
        Try

            ' Without update access to the module, the dirty flag is cleared so the save prompt
            ' below is skipped and the form closes without saving.
            If Not gcSecurity.CheckModuleUpdateAccess(CType(555, PermPosModule)) Then
                mbDirty = False
            ElseIf Not IsNothing(LocationID) Then
                ' When a location is set but the operation check fails for it, the edits are
                ' dropped the same way and LocationID is cleared.
                If Not gcSecurity.CheckOperation(CType(889, PermPosOperation), LocationID) Then
                    mbDirty = False
                    LocationID = Nothing
                End If
            End If
            ' Each list's column layout is saved under the form name plus "_IndexN". N matches the
            ' dirty-flag slot set by that list's ColumnSize and ColumnsReordered handlers, for
            ' example slot 3 and "_Index3" for employers.
            If mabColumnPreferencesDirty(1) Then mclstHistoryData.SaveColumnOrder(Name & "_Index1")
            If mabColumnPreferencesDirty(2) Then mclstPatProv.SaveColumnOrder(Name & "_Index2")
            If mabColumnPreferencesDirty(3) Then mclstEmployers.SaveColumnOrder(Name & "_Index3")
            If mabColumnPreferencesDirty(4) Then mclsPatStatusDesignation.SaveColumnOrder(Name & "_Index4")

            'Need to check for data change
            If mbDirty Then
                ' Only the Cancel and No results have their own branch; any other result falls to
                ' Case Else and saves.
                Select Case gcMisc.ShowMessageBox("Do you want to save your changes?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore) Or MsgBoxStyle.Question, "")

                    Case MsgBoxResult.Cancel                'This seems weird but the Cancel flag that is returned is the one
                        'for the the popup box and where we containue to stay on the form
                        miStatus = 3006
                        ' Keeps the form open; miStatus is still set to 3006.
                        Cancel = True
                        Exit Sub

                    Case MsgBoxResult.No                    'Do not save data, close form
                        ' Closes without saving, with miStatus set to 3006.
                        miStatus = 3006
                        Exit Sub


                    Case Else                               'Save data and close form
                        ' Saves through the same path as the OK button. If mbDirty is still True
                        ' afterwards, the save did not finish and the close is cancelled so the
                        ' edits are not lost.
                        cmdOK_Click(cmdOK, New EventArgs())
                        If mbDirty Then Cancel = True

                        Exit Sub
                End Select
            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' The database connection is closed only when the form really closes, the source is
            ' application value 1, and a connection object exists.
            If (Not Cancel) AndAlso (geSource = CType(1, SourceApplication)) AndAlso Not (gcODBC Is Nothing) Then
                gcODBC.DBDisconnect()
            End If
            eventArgs.Cancel = Cancel
        End Try
    End Sub
    ''' <summary>
    ''' Releases what the form holds once it has closed. Before that, if the form runs in auto-flow
    ''' mode, it tells the playbook which flow step comes next.
    ''' </summary>
    Private Sub frmAMPerson_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed

        'clear all variables
        'RELEASE ANY OBJECT REFERENCES MADE BY
        'THIS FORM TO ACHIEVE LOOSE COUPLING
        If mbAutoFlow Then
            mbAutoFlow = False
            ' Message 5058 is posted only for a positive next-flow value. Both flow fields are
            ' reset so the hand-off happens once.
            If miNextFlow > 0 Then gcPlaybook.MMPostMessage(CType(5058, QBCalls), Me, miNextFlow)
            miNextFlow = 0
        End If
        ' Each list wrapper is disposed and then cleared; the controls they wrap are left alone.
        mclstEmployers.Dispose()
        mclstEmployers = Nothing

        mclstPatProv.Dispose()
        mclstPatProv = Nothing
        mclstHistoryData.Dispose()
        mclstHistoryData = Nothing
        pSortAsc.Dispose()
        pSortAsc = Nothing
        pSortDesc.Dispose()
        pSortDesc = Nothing

        mcZip = Nothing
        mcZip2 = Nothing
        mcPrimaryCareSearch = Nothing
        mcPrimaryDentalSearch = Nothing
        mcClientDef1Search = Nothing
        mcClientDef2Search = Nothing
        mcClientDef3Search = Nothing
        mcClientDef4Search = Nothing
        mcClientDef5Search = Nothing
        mcClientDef6Search = Nothing
        mcClientDef7Search = Nothing
        mcClientDef8Search = Nothing
        mcClientDef9Search = Nothing
        mcClientDef10Search = Nothing
        mcClientDef11Search = Nothing
        mcClientDef12Search = Nothing
        mcClientDef13Search = Nothing
        mcClientDef14Search = Nothing


        mcUDSPrimaryMedCovSearch = Nothing

        mcTrans = Nothing
        ' Empties every slot of moTrans but keeps the array object itself.
        System.Array.Clear(moTrans, 0, moTrans.Length)
        mcPrivacyNotice = Nothing
        maobjTransTS = Nothing
        pHide.Dispose()
        pHide = Nothing
        pRequiredImg.Dispose()
        pRequiredImg = Nothing
        moPLInstance = Nothing

        msBirthDate = Nothing
        msLastName = Nothing
        msFirstName = Nothing
        msMiddleName = Nothing
        msSSN = Nothing
        msAddressLine1 = Nothing
        msAddressLine2 = Nothing
        msWorkPhone = Nothing
        msWorkPhoneExt = Nothing
        msHomePhone = Nothing
        msCity = Nothing
        msZip = Nothing
        msSex = Nothing
        msState = Nothing
        msOverrideDupePersonName = Nothing


        mbKeepPLOpen = False
        mclstSlidingFees.Dispose()
        mclstSlidingFees = Nothing
        mclstFamilyInfo.Dispose()
        mclstFamilyInfo = Nothing
        mclstSelectRaceOrder.Dispose()
        mclstSelectRaceOrder = Nothing

        mbShowDemAlerts = Nothing
        mbPrevEMPIDupeProb = False

        ' The page is removed before the background is reset and the control is refreshed, so
        ' igPic stops showing the released image.
        igPic.Page = Nothing
        ResetPatientPictureBackground()
        igPic.Update()

        mclstRelations.Dispose()
        mclstRelations = Nothing
        mclstSupportRoleInfo.Dispose()
        mclstSupportRoleInfo = Nothing

        mclstExternal.Dispose()
        mclstExternal = Nothing

        mclsPatStatusDesignation.Dispose()
        mclsPatStatusDesignation = Nothing

        msMothersMaidenName = Nothing

        ' Called last, after the lists and images above are released.
        DisposeFonts()
    End Sub
    ''' <summary>
    ''' Disposes the Font of each control that exposes a Font property. Only direct children of the
    ''' form are visited; controls inside containers such as tab pages are not.
    ''' </summary>
    Private Sub DisposeFonts()
        Dim ctl As Control
        For Each ctl In Me.Controls
            If Not ctl.GetType.GetProperty("Font") Is Nothing Then
                ctl.Font.Dispose()
            End If
        Next ctl
    End Sub
    ''' <summary>
    ''' Shows the wait cursor while scanning runs and puts back the default cursor afterwards.
    ''' </summary>
    Private Sub igPic_DoubleClick(sender As Object, e As EventArgs) Handles igPic.DoubleClick
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ScanPerson()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs the scanner for this person and loads the result into igPic. Errors jump to CheckError,
    ''' which shows a message and then joins the normal cleanup at Err_Handler.
    ''' </summary>
    Private Sub ScanPerson()
        On Error GoTo CheckError

        Dim lReturnVal As Short
        Dim cScanner As New MITAREXScanner(gcMisc, gcODBC)
        Dim oFileStream As FileStream = Nothing
        ' Create new instance of the Scanner
        InitPass(cScanner)

        With cScanner
            ' The scanner gets the person's name as "Last, First" and the current image path, so
            ' an existing picture file can be reused.
            .PatientName = txtLast.Text & ", " & txtFirst.Text
            .ImageFile1 = msImage
            .ScanningMode = CType(1, ScanningModes)
            .NGSecurity = gcSecurity
            .IsDuplexEnabled = False
            lReturnVal = .Scan()
        End With
        ' Only a return value of 1 updates the picture and marks the form dirty; any other value
        ' leaves both unchanged.
        If lReturnVal = 1 Then
            mbDirty = True
            mbPatPictureFlag = True
            ' An empty image path from the scanner clears the picture and the stored path. The
            ' form is still marked dirty, so the removal is saved.
            If String.IsNullOrEmpty(cScanner.ImageFile1) Then
                igPic.Page = Nothing
                msImage = Nothing
            Else
                ' Loads page 0 from the scanned file with read/write sharing, then closes the
                ' stream before that same file is opened again below.
                oFileStream = New FileStream(cScanner.ImageFile1, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                igPic.Page = ImGearFileFormats.LoadPage(oFileStream, 0)
                oFileStream.Close()
                msImage = cScanner.ImageFile1

                ' FileMode.Create truncates the scanned file. The page just loaded is saved back
                ' over it in saving format 46, so msImage then points to a file in that format.
                oFileStream = New FileStream(msImage, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)
                ImGearFileFormats.SavePage(igPic.Page, oFileStream, 0, CType(0, ImGearSavingModes), CType(46, ImGearSavingFormats))
                oFileStream.Close()
            End If
        End If
        ResetPatientPictureBackground()
        igPic.Update()
' Reached both by falling through after a normal scan and by the GoTo from CheckError. Closing the
' stream again is harmless if it was already closed.
Err_Handler:
        If Not oFileStream Is Nothing Then oFileStream.Close()
        cScanner = Nothing
        Exit Sub

CheckError:
        'There was an error
        If Err.Number = 429 Then
            gcMisc.ShowMessageBox("Unable to link to out of process scanning module.", MsgBoxStyle.Exclamation, "")
        Else
            gcMisc.ShowMessageBox("Error # " & CStr(Err.Number) & vbCr & Err.Description, MsgBoxStyle.Exclamation, "")
        End If

        GoTo Err_Handler
    End Sub
    Private Sub igPic_MouseUp(sender As Object, e As MouseEventArgs) Handles igPic.MouseUp
        If e.Button = MouseButtons.Right Then
            MenuPicture()
        End If
    End Sub
    ''' <summary>
    ''' Resizing or reordering employer columns marks layout slot 3, which FormClosing saves as
    ''' "_Index3".
    ''' </summary>
    Private Sub lstEmployers_ColumnSize() Handles lstEmployers.ColumnSize
        mabColumnPreferencesDirty(3) = True
    End Sub
    Private Sub lstEmployers_ColumnsReordered() Handles lstEmployers.ColumnsReordered
        mabColumnPreferencesDirty(3) = True
    End Sub

    ''' <summary>
    ''' Opens the selected employer in update mode, using the ID from column 0 of the selected row.
    ''' Nothing happens when no row is selected.
    ''' </summary>
    Private Sub lstEmployers_DblClick(sender As Object, e As EventArgs) Handles lstEmployers.DoubleClick

        Dim cfrmEmployer As frmAMEmployer
        Dim iIndex As Short
        If mclstEmployers.ListIndex >= 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            cfrmEmployer = New frmAMEmployer
            With cfrmEmployer
                .Mode = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
                .PersonID = msPersonID
                .EmployerID = mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 0, Nothing)
                .Go()
            End With 'cfrmEmployer
            ' On status 3011 the employer list is reloaded and the selection is restored by
            ' position, not by ID. If the reload changes the row order, a different employer ends
            ' up selected.
            If cfrmEmployer.Status = 3011 Then
                iIndex = mclstEmployers.ListIndex
                GetEmployers()
                mclstEmployers.ListIndex = iIndex
                mclstEmployers.Selected(iIndex) = True
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Button code 2 opens the employer context menu, wherever the pointer is over the list.
    ''' </summary>
    Private Sub lstEmployers_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstEmployers.MouseUp
        If (Button = 2) Then
            EmployerMenu(Nothing)
        End If
    End Sub

    Private Sub lstExternal_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstExternal.ItemDblClick

        ' Only area type 5 with a row selected opens the person's internal link; other areas of
        ' the row are ignored.
        Select Case AreaType
            Case 5
                If lstExternal.ListIndex > -1 Then
                    OpenPersonIntLink()
                End If
        End Select
    End Sub
    Private Sub lstExternal_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstExternal.MouseUp

        ' "And" does not short-circuit, so HitTest runs on every mouse-up. The menu opens only for
        ' button code 2 while the pointer is over a row.
        If Button = 2 And lstExternal.HitTest(x, y) >= 0 Then
            ExternalMenu(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Patient status designation columns use layout slot 4.
    ''' </summary>
    Private Sub lstPatStatusDesignation_ColumnSize() Handles lstPatStatusDesignation.ColumnSize
        mabColumnPreferencesDirty(4) = True
    End Sub
    Private Sub lstPatStatusDesignation_ColumnsReordered() Handles lstPatStatusDesignation.ColumnsReordered
        mabColumnPreferencesDirty(4) = True
    End Sub
    ''' <summary>
    ''' History columns use layout slot 1.
    ''' </summary>
    Private Sub lstHistoryData_ColumnSize() Handles lstHistoryData.ColumnSize
        mabColumnPreferencesDirty(1) = True
    End Sub

    Private Sub lstHistoryData_ColumnsReordered() Handles lstHistoryData.ColumnsReordered
        mabColumnPreferencesDirty(1) = True
    End Sub

    ''' <summary>
    ''' Patient-provider columns use layout slot 2.
    ''' </summary>
    Private Sub lstPatProv_ColumnSize() Handles lstPatProv.ColumnSize
        mabColumnPreferencesDirty(2) = True
    End Sub
    Private Sub lstPatProv_ColumnsReordered() Handles lstPatProv.ColumnsReordered
        mabColumnPreferencesDirty(2) = True
    End Sub

    ''' <summary>
    ''' Only area type 5 with button code 1 edits the clicked provider row; Index is narrowed to
    ''' Short.
    ''' </summary>
    Private Sub lstPatProv_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstPatProv.ItemDblClick
        Select Case AreaType
            Case 5
                If Button = 1 Then
                    EditPatProv(CShort(Index))
                End If
        End Select
    End Sub
    Private Sub lstPatProv_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstPatProv.MouseUp

        If Button = 2 Then
            ' The provider menu needs the pointer over a row; clicks on empty space are ignored.
            If lstPatProv.HitTest(x, y) >= 0 Then
                PatProvMenu(Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the support role in open mode for area type 5 with button code 1.
    ''' </summary>
    Private Sub lstSupportRoleInfo_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstSupportRoleInfo.ItemDblClick

        Select Case AreaType
            Case 5
                If Button = 1 Then
                    LaunchSupportRole(SupportRoleMode.ngOpen)
                End If
        End Select
    End Sub
    Private Sub lstSupportRoleInfo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSupportRoleInfo.MouseUp
        ' Mouse-up on empty list space is ignored before the button is checked.
        If lstSupportRoleInfo.HitTest(x, y) < 0 Then Exit Sub
        If Button = 2 Then
            SupportRoleMenu(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Area type 5 with button code 1 opens the relationship for update.
    ''' </summary>
    Private Sub lstRelations_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstRelations.ItemDblClick
        Select Case AreaType
            Case 5
                If Button = 1 Then
                    UpdateRelationship()
                End If
        End Select

    End Sub
    Private Sub lstRelations_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstRelations.MouseUp
        If lstRelations.HitTest(x, y) < 0 Then Exit Sub
        If Button = 2 Then
            MenuRelationship(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The primary care list and its timer only forward events, so all search behavior lives in
    ''' mcPrimaryCareSearch.
    ''' </summary>
    Private Sub lstSearch_CaretChange(Index As Integer) Handles lstSearch.CaretChange
        mcPrimaryCareSearch.ListBoxItemChange(Index, False)
    End Sub
    Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize

        mcPrimaryCareSearch.ListBoxColumnSize()
    End Sub
    Private Sub lstSearch_ItemClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstSearch.ItemClick
        mcPrimaryCareSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
    End Sub
    Private Sub lstSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseMove
        mcPrimaryCareSearch.ListBoxMouseMove(Button, Shift, x, y)
    End Sub
    Private Sub lstSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseUp
        mcPrimaryCareSearch.ListBoxMouseUp(Button, Shift, x, y)
    End Sub
    ''' <summary>
    ''' The dental list and its timer forward to mcPrimaryDentalSearch in the same way.
    ''' </summary>
    Private Sub lstSearchDental_CaretChange(Index As Integer) Handles lstSearchDental.CaretChange
        mcPrimaryDentalSearch.ListBoxItemChange(Index, False)
    End Sub
    Private Sub lstSearchDental_ColumnSize() Handles lstSearchDental.ColumnSize
        mcPrimaryDentalSearch.ListBoxColumnSize()
    End Sub
    Private Sub lstSearchDental_ItemClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstSearchDental.ItemClick
        mcPrimaryDentalSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
    End Sub
    Private Sub lstSearchDental_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchDental.MouseMove
        mcPrimaryDentalSearch.ListBoxMouseMove(Button, Shift, x, y)
    End Sub
    Private Sub lstSearchDental_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchDental.MouseUp
        mcPrimaryDentalSearch.ListBoxMouseUp(Button, Shift, x, y)
    End Sub
    ''' <summary>
    ''' lstSearchUD is a control array whose index 0 to 13 maps to mcClientDef1Search through
    ''' mcClientDef14Search, so index i goes to helper i + 1. Any other index is ignored, and a
    ''' fifteenth control would need a new Case in each of the handlers below.
    ''' </summary>
    Private Sub lstSearchUD_CaretChange(ByRef Index As Short, i As Integer) Handles lstSearchUD.LBCaretChange

        Select Case Index
            Case 0
                mcClientDef1Search.ListBoxItemChange(i, False)
            Case 1
                mcClientDef2Search.ListBoxItemChange(i, False)
            Case 2
                mcClientDef3Search.ListBoxItemChange(i, False)
            Case 3
                mcClientDef4Search.ListBoxItemChange(i, False)
            Case 4
                mcClientDef5Search.ListBoxItemChange(i, False)
            Case 5
                mcClientDef6Search.ListBoxItemChange(i, False)
            Case 6
                mcClientDef7Search.ListBoxItemChange(i, False)
            Case 7
                mcClientDef8Search.ListBoxItemChange(i, False)
            Case 8
                mcClientDef9Search.ListBoxItemChange(i, False)
            Case 9
                mcClientDef10Search.ListBoxItemChange(i, False)
            Case 10
                mcClientDef11Search.ListBoxItemChange(i, False)
            Case 11
                mcClientDef12Search.ListBoxItemChange(i, False)
            Case 12
                mcClientDef13Search.ListBoxItemChange(i, False)
            Case 13
                mcClientDef14Search.ListBoxItemChange(i, False)

        End Select
    End Sub
    ''' <summary>
    ''' Uses the same index-to-helper mapping as the caret handler above.
    ''' </summary>
    Private Sub lstSearchUD_ColumnSize(ByRef Index As Short) Handles lstSearchUD.LBColumnSize
        Select Case Index
            Case 0
                mcClientDef1Search.ListBoxColumnSize()
            Case 1
                mcClientDef2Search.ListBoxColumnSize()
            Case 2
                mcClientDef3Search.ListBoxColumnSize()
            Case 3
                mcClientDef4Search.ListBoxColumnSize()
            Case 4
                mcClientDef5Search.ListBoxColumnSize()
            Case 5
                mcClientDef6Search.ListBoxColumnSize()
            Case 6
                mcClientDef7Search.ListBoxColumnSize()
            Case 7
                mcClientDef8Search.ListBoxColumnSize()
            Case 8
                mcClientDef9Search.ListBoxColumnSize()
            Case 9
                mcClientDef10Search.ListBoxColumnSize()
            Case 10
                mcClientDef11Search.ListBoxColumnSize()
            Case 11
                mcClientDef12Search.ListBoxColumnSize()
            Case 12
                mcClientDef13Search.ListBoxColumnSize()
            Case 13
                mcClientDef14Search.ListBoxColumnSize()
        End Select
    End Sub
    ''' <summary>
    ''' Passes the click details unchanged to the helper chosen by control-array index.
    ''' </summary>
    Private Sub lstSearchUD_ItemClick(ByRef Index As Short, i As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstSearchUD.LBItemClick


        Select Case Index
            Case 0
                mcClientDef1Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 1
                mcClientDef2Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 2
                mcClientDef3Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 3
                mcClientDef4Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 4
                mcClientDef5Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 5
                mcClientDef6Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 6
                mcClientDef7Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 7
                mcClientDef8Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 8
                mcClientDef9Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 9
                mcClientDef10Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 10
                mcClientDef11Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 11
                mcClientDef12Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 12
                mcClientDef13Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
            Case 13
                mcClientDef14Search.ListBoxItemClick(i, ColNum, AreaType, Button, Shift)
        End Select
    End Sub
    ''' <summary>
    ''' Forwards mouse moves by index, using the same 0 to 13 mapping.
    ''' </summary>
    Private Sub lstSearchUD_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchUD.LBMouseMove
        Select Case Index
            Case 0
                mcClientDef1Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 1
                mcClientDef2Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 2
                mcClientDef3Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 3
                mcClientDef4Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 4
                mcClientDef5Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 5
                mcClientDef6Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 6
                mcClientDef7Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 7
                mcClientDef8Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 8
                mcClientDef9Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 9
                mcClientDef10Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 10
                mcClientDef11Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 11
                mcClientDef12Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 12
                mcClientDef13Search.ListBoxMouseMove(Button, Shift, x, y)
            Case 13
                mcClientDef14Search.ListBoxMouseMove(Button, Shift, x, y)
        End Select
    End Sub
    ''' <summary>
    ''' Forwards mouse-up by index, using the same 0 to 13 mapping.
    ''' </summary>
    Private Sub lstSearchUD_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchUD.LBMouseUp
        Select Case Index
            Case 0
                mcClientDef1Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 1
                mcClientDef2Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 2
                mcClientDef3Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 3
                mcClientDef4Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 4
                mcClientDef5Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 5
                mcClientDef6Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 6
                mcClientDef7Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 7
                mcClientDef8Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 8
                mcClientDef9Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 9
                mcClientDef10Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 10
                mcClientDef11Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 11
                mcClientDef12Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 12
                mcClientDef13Search.ListBoxMouseUp(Button, Shift, x, y)
            Case 13
                mcClientDef14Search.ListBoxMouseUp(Button, Shift, x, y)
        End Select
    End Sub

    ''' <summary>
    ''' Each search timer drives its helper's delayed search step.
    ''' </summary>
    Private Sub tmrSearch_Tick(eventSender As Object, eventArgs As EventArgs) Handles tmrSearch.Tick
        mcPrimaryCareSearch.TimerEvent()
    End Sub
    Private Sub tmrSearchDental_Tick(eventSender As Object, eventArgs As EventArgs) Handles tmrSearchDental.Tick
        mcPrimaryDentalSearch.TimerEvent()
    End Sub
    Private Sub tmrSearchUD_Tick(eventSender As Object, eventArgs As EventArgs) Handles tmrSearchUD.Tick
        ' Finds which timer in the tmrSearchUD array fired, which picks the client-defined helper
        ' by the same 0 to 13 mapping.
        Dim iIndex As Short = tmrSearchUD.GetIndex(eventSender)
        Select Case iIndex
            Case 0
                mcClientDef1Search.TimerEvent()
            Case 1
                mcClientDef2Search.TimerEvent()
            Case 2
                mcClientDef3Search.TimerEvent()
            Case 3
                mcClientDef4Search.TimerEvent()
            Case 4
                mcClientDef5Search.TimerEvent()
            Case 5
                mcClientDef6Search.TimerEvent()
            Case 6
                mcClientDef7Search.TimerEvent()
            Case 7
                mcClientDef8Search.TimerEvent()
            Case 8
                mcClientDef9Search.TimerEvent()
            Case 9
                mcClientDef10Search.TimerEvent()
            Case 10
                mcClientDef11Search.TimerEvent()
            Case 11
                mcClientDef12Search.TimerEvent()
            Case 12
                mcClientDef13Search.TimerEvent()
            Case 13
                mcClientDef14Search.TimerEvent()
        End Select

    End Sub

    Private Sub txtAddress1_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtAddress1.TextChanged
        ' Reads the array index before the loading check. Changes made while the form loads its
        ' data are ignored, so filling the fields does not mark them dirty.
        Dim Index As Short = txtAddress1.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        mbDirty = True
        ' Marks both the form and the address as changed, then capitalizes the first character of
        ' the edited element.
        mbAddrDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress1(Index))
    End Sub
    Private Sub txtAddress2_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtAddress2.TextChanged
        ' Follows the same rules as txtAddress1_TextChanged for the second address line.
        Dim Index As Short = txtAddress2.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        mbDirty = True
        mbAddrDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress2(Index))
    End Sub
    Private Sub txtBirthDate_Change(eventSender As Object, eventArgs As EventArgs) Handles txtBirthDate.Change
        ' FormatAge runs on every user edit of the birth date, but not while the form is loading.
        If mbLoading Then Exit Sub
        FormatAge()
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Besides the general dirty flag, this marks the UDS data as changed.
    ''' </summary>
    Private Sub txtConsentToTreatDate_Change(eventSender As Object, eventArgs As EventArgs) Handles txtConsentToTreatDate.Change
        If mbLoading Then Exit Sub
        mbDirty = True
        mbUDSDirty = True
    End Sub
End Class
