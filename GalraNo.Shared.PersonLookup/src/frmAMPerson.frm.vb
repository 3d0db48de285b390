' Two context-menu handlers for the person maintenance form: one acts on the external ID list and
' one on the employer list. Each builds a popup menu, shows it, branches on the 1-based index of
' the chosen item, and then falls through to a CleanUp label that destroys the menu. Both depend
' on form state: msPersonID, the list controls and, for employers, meMode. Adding an employer to a
' person not yet saved first runs validation, a duplicate check and an insert, and moves the form
' into update mode before the employer is added.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared.InclusionExclusionList

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI

Imports GalraNo.NextMD.UI

Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.Licensing.License

Partial Friend Class frmAMPerson
       Inherits NGEPMBaseForm

       'refined menus

       Private Sub ExternalMenu(Optional ByRef oCaller As Object = vbNullString)
           Dim mnuPopup As MITAREXPopupMenuList = New MITAREXPopupMenuList()
           Dim intPopupIndex As Short
           Dim sSystemSel As String
           Dim sExtSel As String
           Dim trnxDelete As MITAREXTransType = New MITAREXTransType()
           Dim colObjects(1) As Object
           Dim pSForms As MITAREXSystemForms = New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

           ' does this exist on the screen?
           If msPersonID = vbNullString Then
               ' With no person ID there is no key for the cross-reference rows, so no menu is
               ' shown and only cleanup runs.
               GoTo CleanUp
           End If

           With mnuPopup
               ' Items take positions in the order they are added, so PopupMenu returns 1 for New,
               ' 2 for Open and 3 for Delete.
               .AddItem("New...", 0, True, True)
               .AddItem("Open...", 0, True)
               .AddItem("Delete...", 0, True)

               ' Open and Delete are explicitly enabled only when the external list has at least
               ' one row to act on.
               If mclstExternal.ListCount > 0 Then
                   .Item(2).Enabled = True
                   .Item(3).Enabled = True
               End If

               ' When a caller is passed, the menu is anchored to cmdMenu item 3 rather than to
               ' the caller object.
               If oCaller Is Nothing Then
                   intPopupIndex = .PopupMenu(2, Nothing)
               Else
                   intPopupIndex = .PopupMenu(2, cmdMenu.Item(3))
               End If

               ' An index below 1 matches no case, so control goes straight to cleanup.
               If intPopupIndex < 1 Then GoTo CleanUp
           End With

           Select Case intPopupIndex
               Case 1
                   With pSForms
                       'adding initpass for security
                       InitPass(pSForms)

                       .DisplayForm = 17
                       .Mode = 1
                       ' The form is keyed by this person and pointed at person_external_xref.
                       ' LoadExternal then reloads the list so the result of the dialog is shown.
                       .KeyID = msPersonID
                       .SourceType = "person_external_xref"
                       .SourceColumn = "external_id"

                       .Go()
                   End With

                   LoadExternal()

               Case 2
                   'add 20120309
                   OpenPersonIntLink()

               Case 3
                   If gcMisc.ShowMessageBox("Confirm delete of this External ID?", MsgBoxStyle.OKCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = vbOK Then

                       ' Column 2 of the selected row supplies the external ID and column 1 the
                       ' system ID. Both are quote-escaped because they are concatenated into the
                       ' WHERE text below.
                       sExtSel = gcODBC.DBCheckSingleQuotes(lstExternal.CellText(lstExternal.ListIndex, 2))
                       sSystemSel = gcODBC.DBCheckSingleQuotes(lstExternal.CellText(lstExternal.ListIndex, 1))

                       With trnxDelete
                           .Init()
                           .Trans = "DELETE"
                           .Columns = Nothing
                           .Table = "person_external_xref"
                           ' Matching on person, external ID and system ID together limits the
                           ' delete to the selected pairing.
                           .Where = "where person_id = '" & msPersonID & "' and external_id = '" & sExtSel & "' and external_system_id = '" & sSystemSel & "'"
                       End With

                       intPopupIndex = gcMisc.Process(gcODBC.DBTransSingle(colObjects, trnxDelete))

                       ' The list is reloaded after the delete so the removed row disappears from
                       ' the screen.
                       LoadExternal()

                   End If

           End Select

CleanUp:
           ' Every path ends here, including the early exits. The menu is destroyed and the object
           ' array is cleared.
           mnuPopup.Destroy()
           mnuPopup = Nothing
           Array.Clear(colObjects, 0, colObjects.Length)
           trnxDelete = Nothing
           pSForms = Nothing

       End Sub

       Private Sub EmployerMenu(Optional ByRef objMenu As Object = vbNullString)
           Dim mnuPopup As MITAREXPopupMenuList = New MITAREXPopupMenuList()
           Dim intPopupIndex As Short
           Dim sCaption As String
           Dim bDupeCheck As Boolean

           ' Any runtime error goes to ErrHandler, which reports it and still reaches CleanUp, so
           ' the menu is destroyed.
           On Error GoTo ErrHandler

           With mnuPopup
               ' New is enabled only when the security check for the access operation passes. The
               ' separator takes position 4, so Make Primary is position 5.
               .AddItem("&New...", 0, True, gcSecurity.CheckOperation(PermPosOperation.ngAccess))
               .AddItem("&Open...", 0, True, True)
               .AddItem("&Delete", 0, True, True)
               .AddItem(.mmSeparator, 0, True, True)

               .AddItem("&Make Primary Employer", 0, True, True)

               'the list is blank, so disable the context menu options
               If mclstEmployers.ListCount <= 0 Then

                   ' Positions 2, 3 and 5 are the items that act on a selected row. The separator
                   ' is left alone.
                   .Item(2).Enabled = False
                   .Item(3).Enabled = False

                   .Item(5).Enabled = False

               End If

               ' Unlike the external menu, this one anchors to the passed object itself.
               If IsNothing(objMenu) Then
                   intPopupIndex = .PopupMenu(2, Nothing)
               Else
                   intPopupIndex = .PopupMenu(2, objMenu)
               End If
           End With

           Select Case intPopupIndex
               Case 1

                   ' An employer needs a saved person. Example: a new person in ngAddPerson with
                   ' an empty msPersonID is validated, checked for duplicates and inserted, then
                   ' switched to ngUpdatePerson before AddEmployer. With an ID already present,
                   ' AddEmployer runs directly.
                   If (meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateApptSched) And msPersonID = vbNullString Then

                       'Insure the entered data is OK
                       If ValidateData(True) Then

                           'Show the wait cursor here.
                           Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                           'Insure it is not already in the database
                           If DuplicatePerson(bDupeCheck) Then
                               Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                               ' pop up the person maintenance do your edit thang thingy
                               ReloadPersonMaint()
                               Cursor.Current = System.Windows.Forms.Cursors.Default

                               ' after completing the program, user may choose to exit the screen by going to the employment section,
                               ' making the add/modify transition within the person maintenance routine did not have a chance to complete
                               GoTo CleanUp

                           ElseIf bDupeCheck Then

                               GoTo CleanUp

                               'The insert failed do not proceed to adding employment
                           ElseIf Not InsertPerson() Then

                               GoTo CleanUp
                           Else

                               'changing the status of the person maintenance form to 
                               If meMode = ModificationMode.ngAddPerson Then
                                   ' Only the two add modes have update counterparts here.
                                   ' ngUpdateRelationship and ngUpdateApptSched keep their mode
                                   ' after the insert.
                                   meMode = ModificationMode.ngUpdatePerson
                               ElseIf meMode = ModificationMode.ngAddPatient Then
                                   meMode = ModificationMode.ngUpdatePatient
                               End If

                               AddEmployer()

                               Cursor.Current = System.Windows.Forms.Cursors.Default
                           End If
                       End If
                   Else
                       AddEmployer()
                   End If

               Case 2

                   OpenEmployer()

               Case 3

                   ' The confirmation text includes column 1 of the selected employer row.
                   sCaption = "Confirm delete of employment at " & mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 1)

                   If gcMisc.ShowMessageBox(sCaption, MsgBoxStyle.OKCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = vbOK Then
                       DeleteEmployer()
                   End If


               Case 5

                   ' Column 2 holds "Y" for the primary employer. A row that is not primary is
                   ' made primary, and GetEmployers then reloads the list to show the change.
                   If mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 2) <> "Y" Then
                       MakePrimary()
                       GetEmployers()
                   Else
                       intPopupIndex = gcMisc.ShowMessageBox("This is already the primary employer.", MsgBoxStyle.Exclamation)
                   End If

           End Select
           ' support performance pt2
           Refresh()
           ' Reached after every Select outcome, including a dismissed menu. The GoTo CleanUp
           ' exits in the add path and errors skip it.
           gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.ngMMStatusMsgClear)

CleanUp:
           mnuPopup.Destroy()
           mnuPopup = Nothing

           ' Stops normal flow from falling through into the error handler.
           Exit Sub

ErrHandler:
           ' The error is reported with the form and method names, then cleanup runs.
           gcMisc.MMErrorMsg(Err, "frmAMPerson", "EmployerMenu")
           GoTo CleanUp
       End Sub

   End Class
