' Builds and shows the patient and account pop-up menus used by several screens, then acts on the
' chosen entry according to which screen (ActiveObjectSource) asked for it. Each patient menu
' lists the active patient, up to five recent patients from gcPreviousPatients and some items
' specific to the calling screen. For chart callers with a configured NextMDServices it also adds
' a Patient Portal submenu, whose items depend on an enrollment query against the database and on
' security permissions. The chosen numeric item ID is either returned to the caller or acted on
' here: opening a person editor, posting an open-chart message through gcPlaybook, setting the
' active patient, or calling the shared NextMDServices object. A hotkey variant builds the same
' menu but shows no popup and picks the highest-numbered recent patient itself, while the account
' menu only returns the choice.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.NextMD


Friend Module modActiveObject

    ''' <summary>
    ''' Shared by both patient-menu functions, so its session is overwritten on every call.
    ''' SetSession is called with user, enterprise and practice before IsNextMDConfigured is read.
    ''' The Import Online Form action calls it again with provider and location added.
    ''' </summary>
    Private WithEvents mobjNextMDServices As New NextMDServices

    Private Const ngPopPatientPortalSendOnlineForms As Short = 1
    Private Const ngPopPatientPortalImportOnlineForms As Short = 2
    Private Const ngPopPatientPortalRevokeOnlineForms As Short = 3
    ''' <summary>
    ''' Decides whether a recent-patient entry is enabled. iItem is the 1-based number shown in the
    ''' menu, so it reads gcPreviousPatients(iItem - 1); for example item 3 checks index 2.
    ''' Appointment and appointment-lookup callers always get True, whatever the chart state. Every
    ''' other source gets True only when that recent patient's chart exists.
    ''' </summary>
    Private Function MMGetEnableForPreviousItem(ByRef iItem As Short, _
        ByRef eSource As ActiveObjectSource) As Boolean

        Dim bReturn As Boolean


        If eSource = ActiveObjectSource.mmAOApptLookupSource _
            Or eSource = ActiveObjectSource.mmAOApptSource Then
            bReturn = True
        Else
            ' Any iItem outside 1 through gcPreviousPatients.Count would index past the list; the
            ' callers only pass numbers up to the current count, capped at 5.
            bReturn = gcPreviousPatients(iItem - 1).ChartExists
        End If

        Return bReturn

    End Function
    ''' <summary>
    ''' Shows the patient pop-up menu next to cButton and handles the selection. Item IDs are fixed:
    ''' 100 is the active patient, 151 to 155 are recent patients at indexes 0 to 4, and 175, 200,
    ''' 225 and 250 are Lookup, Set Active, View Chart and Clear. IDs 275 to 425 are the portal
    ''' actions. For appointment, charge, payment and appointment-lookup sources the chosen ID is
    ''' returned and nothing else happens here. The people, patient, waitlist and chart sources act
    ''' on the choice themselves and return 0. sSelectedPersonID is ByRef and is filled for the
    ''' patient and waitlist sources.
    ''' </summary>
    Public Function MMActiveObjPatientShowMenu(ByRef eSource As ActiveObjectSource, _
        ByRef cButton As Object, ByRef sPersonID As String, _
        ByRef sName As String, _
        Optional ByRef bAllowPatAccess As Boolean = True, _
        Optional ByRef sSelectedPersonID As String = Nothing) As ActiveObjectPopupMenuID

        ' True when the person lookup form should stay open after the person editor is launched;
        ' it is only computed for the people source.
        Dim bKeepPLOpen As Boolean
        Dim bPortalEnabled As Boolean
        Dim mcMenu As New MITAREXPopupMenuList
        Dim lRetval As Short
        Dim mcNextMDMenu As New MITAREXPopupMenuList
        Dim mcPreviouspats As New MITAREXPopupMenuList
        Dim mcNextMDMenuEnrollment As New MITAREXPopupMenuList
        Dim mcNextMDMenuOnlineFormsLocal As New MITAREXPopupMenuList

        ' Runs before On Error GoTo is set, but the function catches its own exceptions and
        ' returns False. A blank sPersonID skips the query, so all portal items that depend on
        ' enrollment start disabled.
        bPortalEnabled = IsPersonEnrolledInNextMD(sPersonID)

        On Error GoTo ErrorHandler

        ' This 0 is the result for every source outside the pass-through group, and also the
        ' result when the error handler runs before any value is assigned.
        MMActiveObjPatientShowMenu = 0

        With mcMenu
            ' The fourth AddItem argument is the enabled flag. Both this entry and the
            ' recent-patients submenu are disabled when the caller passes bAllowPatAccess = False.
            .AddItem("Access Acti&ve Patient", 100, , _
                (gcActivePatient.ActivePatientExists And bAllowPatAccess))
            mcPreviousPats = .addMenu("Access &Previous Patient", 150, , _
                (gcPreviousPatients.Count > 0 And bAllowPatAccess))

            ' Recent patients are listed newest-numbered first, and only the top entry carries the
            ' Ctrl+Shift+F9 label. With a count of 3, the order is "&3)" for index 2 (ID 153, with
            ' hotkey text), then "&2)" for index 1 (152), then "&1)" for index 0 (151).
            Select Case gcPreviousPatients.Count
                Case 0
                    'Do nothing
                Case 1
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 151, , MMGetEnableForPreviousItem(1, eSource))
                Case 2
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 152, , MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                Case 3
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 153, , MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                Case 4
                    mcPreviousPats.AddItem("&4)  " & gcPreviousPatients(3).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 154, , MMGetEnableForPreviousItem(4, eSource))
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName, 153, , _
                        MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                ' With more than five recent patients, only indexes 0 to 4 are shown. Extra
                ' entries in gcPreviousPatients never appear in this menu.
                Case Is > 4
                    mcPreviousPats.AddItem("&5)  " & gcPreviousPatients(4).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 155, , MMGetEnableForPreviousItem(5, eSource))
                    mcPreviousPats.AddItem("&4)  " & gcPreviousPatients(3).PatientName, 154, , _
                        MMGetEnableForPreviousItem(4, eSource))
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName, 153, , _
                        MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
            End Select

            If eSource = ActiveObjectSource.mmAOApptSource Then
                ' In VB, a String compared with <> Nothing is False for both Nothing and "", so
                ' Clear Patient is disabled whenever no person is loaded.
                .AddItem("&Clear Patient", 250, , (sPersonID <> Nothing))
            End If
            If eSource = ActiveObjectSource.mmAOApptSource Then
                ' Lookup is enabled only when the user has the appointment-add permission.
                .AddItem("&Lookup...", 175, , gcSecurity.CheckOperation(PermPosOperation.mmApptAdd))
            End If
            ' Set Active Patient is added for every source but is enabled only when the caller is
            ' not the appointment screen and a person ID is present.
            .AddItem("Set &Active Patient", 200, , _
                ((eSource = ActiveObjectSource.mmAOApptSource) = False And sPersonID <> Nothing))
            If eSource = ActiveObjectSource.mmAOApptSource Then
                ' View Chart is enabled by checking whether a chart exists for the person passed
                ' in, not for the active patient.
                .AddItem("&View Chart...", 225, , gcActivePatient.DoesChartExist(sPersonID))
            End If

            ' The session must be set before IsNextMDConfigured is read on the next line, because
            ' the same service object may still hold values from a previous call.
            mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID)

            If eSource = ActiveObjectSource.mmAOChartSource _
                And mobjNextMDServices.IsNextMDConfigured = True Then
                ' From here to the end of the procedure, On Error Resume Next replaces the
                ' ErrorHandler jump. A failure while building the portal submenu, or in anything
                ' later, including the popup and the dispatch, continues with the next statement
                ' instead of reaching MMErrorMsg.
                On Error Resume Next
                If Err.Number = 0 Then
                    .AddItem(.mmSeparator)
                    mcNextMDMenu = .AddMenu("Patient Portal")

                    ' Enrollment is the first item added to the Patient Portal submenu. Manage
                    ' Enrollment is always enabled, while Lock and Unlock follow the enrollment
                    ' result from IsPersonEnrolledInNextMD.
                    mcNextMDMenuEnrollment = mcNextMDMenu.AddMenu("Enrollment")
                    mcNextMDMenuEnrollment.AddItem("Manage Enrollment", 275)
                    mcNextMDMenuEnrollment.AddItem("Lock Patient", 300, , bPortalEnabled)
                    mcNextMDMenuEnrollment.AddItem("Unlock Patient", 325, , bPortalEnabled)
                    ' The Online Forms submenu itself is enabled only for an enrolled patient. Its
                    ' three items are later enabled or disabled by permission, each on its own.
                    mcNextMDMenuOnlineFormsLocal = mcNextMDMenu.AddMenu("Online Forms", , , bPortalEnabled)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Send Online Form", 375)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Import Online Form", 400)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Revoke Online Form", 425)
                    mcNextMDMenu.AddItem("Send Message", 350, , bPortalEnabled)


                    ' Item 1 of the portal submenu is the Enrollment submenu added first. It is
                    ' forced on here, so Manage Enrollment stays reachable for patients who are
                    ' not enrolled.
                    mcNextMDMenu(1).Enabled = True
                    With gcSecurity
                        ' Items 1 to 3 are Send, Import and Revoke, in the order they were added.
                        ' Each enabled flag is replaced by the user's permission for that
                        ' operation.
                        mcNextMDMenuOnlineFormsLocal.Item(1).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalSendOnlineForm)
                        mcNextMDMenuOnlineFormsLocal.Item(2).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalImportOnlineForm)
                        mcNextMDMenuOnlineFormsLocal.Item(3).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalRevokeOnlineForm)
                    End With

                End If
            End If

            ' set display name
            If .Item(1).Enabled Then
                ' Appends five spaces, the active patient's name in brackets, a tab and the
                ' Ctrl+Shift+F8 label to "Access Active Patient". The name is added only when the
                ' entry is enabled, so a disabled entry keeps its plain text.
                .Item(1).Text = .Item(1).Text & Space(5) & "[" & gcActivePatient.PatientName & "]" & vbTab & "Ctrl+Shift+F8"
            End If

            ' Blocks until the user picks an item or dismisses the menu. The code treats -1 as
            ' dismissal; otherwise the value is the numeric ID given when the item was added.
            lRetval = .PopupMenu(oControl:=cButton)

        End With

        If lRetval = -1 Then
            MMActiveObjPatientShowMenu = ActiveObjectPopupMenuID.mmAOPopNoSelection
        Else
            ' Source decides whether the ID is handed back or acted on here. IDs with no matching
            ' Case, such as 175 or 250 for a source that acts on its own, fall through without any
            ' action.
            Select Case eSource
                Case ActiveObjectSource.mmAOApptSource, ActiveObjectSource.mmAOChargeSource, _
                    ActiveObjectSource.mmAOPaymentSource, ActiveObjectSource.mmAOApptLookupSource
                    ' Only reached when lRetval is not -1, so this branch always returns lRetval
                    ' converted to the menu ID enum.
                    If lRetval = -1 Then
                        MMActiveObjPatientShowMenu = ActiveObjectPopupMenuID.mmAOPopNoSelection
                    Else
                        MMActiveObjPatientShowMenu = lRetval
                    End If

                Case ActiveObjectSource.mmAOPeopleSource
                    ' The lookup form is kept open only when the running application is the EPM
                    ' source. In every other case it is closed before the editor opens, so it does
                    ' not stay behind.
                    bKeepPLOpen = (geSource = SourceApplication.ngSourceEPM)
                    If Not bKeepPLOpen Then
                        If FormLoaded("frmPersonLookup") Then
                            Application.OpenForms("frmPersonLookup").Close()
                        End If
                    End If

                    ' Each recent-patient ID reopens the same update-mode editor for
                    ' gcPreviousPatients(ID - 151), and 100 opens it for the active patient. The
                    ' Using block disposes the form once Go returns.
                    Using frmPerson As New frmAMPerson
                        Select Case lRetval
                            Case 100
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcActivePatient.PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 151
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(0).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 152
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(1).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 153
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(2).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 154
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(3).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 155
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(4).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                        End Select
                    End Using

                Case ActiveObjectSource.mmAOPatientSource
                    If FormLoaded("frmPersonLookup") Then
                        ' The lookup form is moved far off-screen before Close, so it is not
                        ' visible during the close while the chart-open message is being handled.
                        Application.OpenForms("frmPersonLookup").Location = New Point(-9999, -9999)
                        Application.OpenForms("frmPersonLookup").Close()
                    End If

                    Select Case lRetval
                        Case 100
                            ' The open-chart request goes through gcPlaybook.MMPostMessage rather
                            ' than being opened directly. sSelectedPersonID reports the chosen
                            ' person back through the ByRef argument.
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcActivePatient.PersonID)
                            sSelectedPersonID = gcActivePatient.PersonID
                        Case 151
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(0).PersonID)
                            sSelectedPersonID = gcPreviousPatients(0).PersonID
                        Case 152
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(1).PersonID)
                            sSelectedPersonID = gcPreviousPatients(1).PersonID
                        Case 153
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(2).PersonID)
                            sSelectedPersonID = gcPreviousPatients(2).PersonID
                        Case 154
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(3).PersonID)
                            sSelectedPersonID = gcPreviousPatients(3).PersonID
                        Case 155
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(4).PersonID)
                            sSelectedPersonID = gcPreviousPatients(4).PersonID
                    End Select

                ' The waitlist caller gets only the chosen person ID back. No form or message is
                ' triggered, and the function result stays 0.
                Case ActiveObjectSource.mmAOWaitlistSource
                    Select Case lRetval
                        Case 100
                            sSelectedPersonID = gcActivePatient.PersonID
                        Case 151
                            sSelectedPersonID = gcPreviousPatients(0).PersonID
                        Case 152
                            sSelectedPersonID = gcPreviousPatients(1).PersonID
                        Case 153
                            sSelectedPersonID = gcPreviousPatients(2).PersonID
                        Case 154
                            sSelectedPersonID = gcPreviousPatients(3).PersonID
                        Case 155
                            sSelectedPersonID = gcPreviousPatients(4).PersonID
                    End Select

                ' For the chart source, recent-patient IDs open that chart, 200 makes the
                ' passed-in person the active patient, and 275 to 425 call the portal service.
                ' Every portal call except Send Message passes the passed-in sPersonID, not the
                ' active patient.
                Case ActiveObjectSource.mmAOChartSource
                    Select Case lRetval
                        Case 100
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcActivePatient.PersonID)
                        Case 151
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(0).PersonID)
                        Case 152
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(1).PersonID)
                        Case 153
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(2).PersonID)
                        Case 154
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(3).PersonID)
                        Case 155
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(4).PersonID)
                        Case 200
                            gcActivePatient.SetActivePatient(sPersonID, sName)
                        Case 275
                            mobjNextMDServices.Enroll(sPersonID)
                        Case 300
                            mobjNextMDServices.LockAccount(sPersonID)
                        Case 325
                            mobjNextMDServices.UnlockAccount(sPersonID)
                        Case 350
                            mobjNextMDServices.SendMessageWithCurrentPatient()
                        Case 375
                            mobjNextMDServices.ExportTemplate(sPersonID)
                        Case 400
                            ' Import needs a fuller session than the one set when the menu was
                            ' built, so provider and location are added first. ImportTemplate
                            ' takes no person ID.
                            mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID, gcMisc.LastProvider, gcMisc.LocationID)
                            mobjNextMDServices.ImportTemplate()
                        Case 425
                            mobjNextMDServices.RevokeTemplate(sPersonID)
                    End Select
            End Select
        End If

' Cleanup runs on normal exit and after an error. Only the recent-patients submenu and the main
' menu are destroyed explicitly here.
MyExit:

        mcPreviousPats.Destroy()
        mcPreviousPats = Nothing
        mcMenu.Destroy()
        mcMenu = Nothing

        ' Prevents falling through into ErrorHandler after normal cleanup.
        Exit Function

ErrorHandler:

        ' Reports the error under this module and routine name, then jumps back to MyExit. The
        ' caller gets whatever result was assigned before the failure, normally 0.
        gcMisc.MMErrorMsg(Err, "modActiveObject", "MMActiveObjPatientShowMenu")

        GoTo MyExit

    End Function

    ''' <summary>
    ''' Shows the account pop-up menu and only returns the choice, without acting on it. IDs follow
    ''' the patient menu: 100 is the active account, 151 to 155 are gcPreviousAccounts indexes 0 to
    ''' 4, and 200 is Set Active Account. A chosen ID is returned only for account, account-search
    ''' and charge sources, and -1 becomes mmAOPopNoSelection. Every other source gets 0. The
    ''' function has no error handler, so failures reach the caller.
    ''' </summary>
    Public Function MMActiveObjAccountShowMenu(ByRef eSource As ActiveObjectSource, _
        ByRef cButton As Object, _
        Optional ByRef sID As String = Nothing) As ActiveObjectPopupMenuID

        Dim mcMenu As New MITAREXPopupMenuList
        Dim lRetval As Short
        Dim mcPreviousAccts As New MITAREXPopupMenuList

        MMActiveObjAccountShowMenu = 0

        With mcMenu
            ' For the charge source, the active-account entry also has to pass
            ' MMEnableAccountMenuItem. Other sources need only an existing active account.
            .AddItem("Access Acti&ve Account", 100, , _
                (gcActiveAccount.ActiveAccountExists _
                And MMEnableAccountMenuItem(eSource, gcActiveAccount)))
            ' Unlike the patient menu, the recent-accounts submenu has no access flag to turn it
            ' off; it is disabled only when the list is empty.
            mcPreviousAccts = .addMenu("Access &Previous Account", 150, , _
                (gcPreviousAccounts.Count > 0))

            ' Uses the same newest-numbered-first layout as the patient menu. For example, with
            ' two recent accounts the order is "&2)" for index 1 (ID 152, with the Ctrl+Shift+F9
            ' label), then "&1)" for index 0 (151).
            Select Case gcPreviousAccounts.Count
                Case 0
                    'Do nothing
                Case 1
                    mcPreviousAccts.AddItem("&1)  " & gcPreviousAccounts(0).AccountName _
                        & vbTab & "Ctrl+Shift+F9", 151, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(0)))
                Case 2
                    mcPreviousAccts.AddItem("&2)  " & gcPreviousAccounts(1).AccountName _
                        & vbTab & "Ctrl+Shift+F9", 152, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(1)))
                    mcPreviousAccts.AddItem("&1)  " & gcPreviousAccounts(0).AccountName, 151, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(0)))
                Case 3
                    mcPreviousAccts.AddItem("&3)  " & gcPreviousAccounts(2).AccountName _
                        & vbTab & "Ctrl+Shift+F9", 153, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(2)))
                    mcPreviousAccts.AddItem("&2)  " & gcPreviousAccounts(1).AccountName, 152, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(1)))
                    mcPreviousAccts.AddItem("&1)  " & gcPreviousAccounts(0).AccountName, 151, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(0)))
                Case 4
                    mcPreviousAccts.AddItem("&4)  " & gcPreviousAccounts(3).AccountName _
                        & vbTab & "Ctrl+Shift+F9", 154, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(3)))
                    mcPreviousAccts.AddItem("&3)  " & gcPreviousAccounts(2).AccountName, 153, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(2)))
                    mcPreviousAccts.AddItem("&2)  " & gcPreviousAccounts(1).AccountName, 152, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(1)))
                    mcPreviousAccts.AddItem("&1)  " & gcPreviousAccounts(0).AccountName, 151, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(0)))
                Case Is > 4
                    ' Only indexes 0 to 4 are shown; more recent accounts in the list do not
                    ' appear here.
                    mcPreviousAccts.AddItem("&5)  " & gcPreviousAccounts(4).AccountName _
                        & vbTab & "Ctrl+Shift+F9", 155, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(4)))
                    mcPreviousAccts.AddItem("&4)  " & gcPreviousAccounts(3).AccountName, 154, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(3)))
                    mcPreviousAccts.AddItem("&3)  " & gcPreviousAccounts(2).AccountName, 153, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(2)))
                    mcPreviousAccts.AddItem("&2)  " & gcPreviousAccounts(1).AccountName, 152, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(1)))
                    mcPreviousAccts.AddItem("&1)  " & gcPreviousAccounts(0).AccountName, 151, , _
                        MMEnableAccountMenuItem(eSource, gcPreviousAccounts(0)))
            End Select

            ' And binds tighter than Or in VB, so this reads as account source Or (charge source
            ' And sID not blank). The account screen therefore enables Set Active Account even
            ' with an empty sID, while the charge screen needs one.
            .AddItem("Set &Active Account", 200, , eSource = ActiveObjectSource.mmAOAcctSource _
                Or eSource = ActiveObjectSource.mmAOChargeSource And sID <> Nothing)
            ' set display name
            If .Item(1).Enabled Then
                ' Appends five spaces, the active account name in brackets and the Ctrl+Shift+F8
                ' label, but only when the entry is enabled.
                .Item(1).Text = .Item(1).Text & Space(5) & "[" & gcActiveAccount.AccountName & "]" & vbTab & "Ctrl+Shift+F8"
            End If

            ' -1 from PopupMenu means the menu was dismissed; any other value is the ID of the
            ' chosen item.
            lRetval = .PopupMenu(oControl:=cButton)

        End With

        ' Sources outside these three still see the popup, but the function leaves its result at 0
        ' whatever was picked.
        Select Case eSource
            Case ActiveObjectSource.mmAOAcctSource, ActiveObjectSource.mmAOAcctSearchSource, ActiveObjectSource.mmAOChargeSource
                If lRetval = -1 Then
                    MMActiveObjAccountShowMenu = ActiveObjectPopupMenuID.mmAOPopNoSelection
                Else
                    MMActiveObjAccountShowMenu = lRetval
                End If
        End Select

        ' Destroys the submenu and the main menu after the choice has been read. Because there is
        ' no error handler, an exception earlier in the function skips this cleanup.
        mcPreviousAccts.Destroy()
        mcPreviousAccts = Nothing
        mcMenu.Destroy()
        mcMenu = Nothing

    End Function


    ''' <summary>
    ''' Decides whether an account entry may be picked. Every source except charge gets True. For
    ''' the charge source the account must exist and its GuarType must be exactly "E". Nothing, or
    ''' any other GuarType, gives False.
    ''' </summary>
    Private Function MMEnableAccountMenuItem(ByRef eSource As ActiveObjectSource, _
            ByRef cPrevAccount As ZENREROActiveObject) As Boolean

        Dim bReturn As Boolean

        ' Starting from True means new sources are allowed by default unless a branch below turns
        ' them off.
        bReturn = True      ' default to true

        If eSource = ActiveObjectSource.mmAOChargeSource Then
            If cPrevAccount Is Nothing Then
                bReturn = False
            Else
                ' This is a case-sensitive exact string match, so "e" or "E " would disable the
                ' item.
                If cPrevAccount.GuarType = "E" Then
                    ' OK
                Else
                    bReturn = False
                End If
            End If
        End If

        Return bReturn

    End Function


    ''' <summary>
    ''' Checks whether the person has a row in ngweb_enrollments with enrollment_status = 3, joined
    ''' to brilelix_practices on nx_practice_id and limited to the current practice ID. It returns
    ''' False for a blank ID, when no rows come back, and on any exception. Both show-menu functions
    ''' use it to enable Lock, Unlock, Online Forms and Send Message.
    ''' </summary>
    Private Function IsPersonEnrolledInNextMD(sPersonID As String) As Boolean
        Dim odbcTransaction As New MITAREXTransType
        Dim resultSet(,) As String = Nothing
        Dim rowsReturned As Integer
        Dim resultCode As Integer
        Dim maxrows As Long

        Try

            IsPersonEnrolledInNextMD = False
            ' VB treats a Nothing String as equal to "", so both blank forms exit before any
            ' query, with the result already False.
            If sPersonID = Nothing Then Exit Function

            With odbcTransaction
                .Init()
                .Trans = "Select"
                ' Only the row's existence matters, so no real column is selected.
                .Columns = "null"
                .Table = "ngweb_enrollments nge, brilelix_practices np"
                ' Single quotes in the person and practice IDs are doubled, so they stay inside
                ' the SQL string literals.
                .Where = "where  person_id = '" & Replace(sPersonID, "'", "''") & "' and enrollment_status = 3 " & _
                    " AND nge.nx_practice_id = np.nx_practice_id AND np.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            End With

            ' The load result is passed through gcMisc.Process. The enrollment decision is then
            ' read from maxrows, which DBLoadArray receives by reference.
            resultCode = gcMisc.Process(gcODBC.DBLoadArray(odbcTransaction, resultSet, rowsReturned, maxrows, Nothing))

            ' True only when maxrows comes back above zero; rowsReturned is not examined.
            If maxrows > 0 Then
                IsPersonEnrolledInNextMD = True
            End If
        Catch ex As Exception
            ' Any exception, whether from building the query or from the database call, is
            ' swallowed here and yields False, so the menu just shows the enrollment-dependent
            ' items disabled.
            IsPersonEnrolledInNextMD = False
        End Try
    End Function


    ''' <summary>
    ''' Hotkey version of MMActiveObjPatientShowMenu with the same item IDs, source handling and
    ''' cleanup. PopupMenu is never called, so no menu is shown. When bHotKeyCall is True and at
    ''' least one recent patient exists, lRetval is set to 150 plus the capped count and dispatched
    ''' directly. For example, three recent patients with the chart source open the chart of
    ''' gcPreviousPatients(2). Otherwise lRetval stays 0, no Case matches, and the result is 0.
    ''' </summary>
    Public Function MMActiveObjPatientShowMenuHK(ByRef eSource As ActiveObjectSource, _
        ByRef cButton As Object, ByRef sPersonID As String, ByRef sName As String, _
        ByRef bHotKeyCall As Boolean, _
        Optional ByRef bAllowPatAccess As Boolean = True, _
        Optional ByRef sSelectedPersonID As String = Nothing) As ActiveObjectPopupMenuID

        Dim bKeepPLOpen As Boolean
        Dim bPortalEnabled As Boolean
        Dim mcMenu As New MITAREXPopupMenuList
        Dim lRetval As Short
        Dim mcNextMDMenu As New MITAREXPopupMenuList
        Dim mcPreviousPats As New MITAREXPopupMenuList
        Dim mcNextMDMenuEnrollment As New MITAREXPopupMenuList
        Dim mcNextMDMenuOnlineFormsLocal As New MITAREXPopupMenuList

        ' Called before On Error GoTo, but exceptions are caught inside the function and turn into
        ' False.
        bPortalEnabled = IsPersonEnrolledInNextMD(sPersonID)

        On Error GoTo ErrorHandler

        ' Returned when lRetval stays 0 or the source acts on the choice itself.
        MMActiveObjPatientShowMenuHK = 0
        With mcMenu
            .AddItem("Access Acti&ve Patient", 100, , _
                (gcActivePatient.ActivePatientExists And bAllowPatAccess))
            ' bAllowPatAccess only sets the enabled flag on menu entries. Because this path shows
            ' no menu, it does not stop the hotkey selection below.
            mcPreviousPats = .addMenu("Access &Previous Patient", 150, , _
                (gcPreviousPatients.Count > 0 And bAllowPatAccess))

            Select Case gcPreviousPatients.Count
                Case 0
                    'Do nothing
                Case 1
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 151, , MMGetEnableForPreviousItem(1, eSource))
                    ' The hotkey choice is the top entry, the one labelled Ctrl+Shift+F9. Its menu
                    ' enabled flag, including the chart-exists check from
                    ' MMGetEnableForPreviousItem, is not consulted before dispatch.
                    If bHotKeyCall Then lRetval = 151
                Case 2
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 152, , MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                    If bHotKeyCall Then lRetval = 152
                Case 3
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 153, , MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                    If bHotKeyCall Then lRetval = 153
                Case 4
                    mcPreviousPats.AddItem("&4)  " & gcPreviousPatients(3).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 154, , MMGetEnableForPreviousItem(4, eSource))
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName, 153, , _
                        MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                    If bHotKeyCall Then lRetval = 154
                Case Is > 4
                    mcPreviousPats.AddItem("&5)  " & gcPreviousPatients(4).PatientName _
                        & vbTab & "Ctrl+Shift+F9", 155, , MMGetEnableForPreviousItem(5, eSource))
                    mcPreviousPats.AddItem("&4)  " & gcPreviousPatients(3).PatientName, 154, , _
                        MMGetEnableForPreviousItem(4, eSource))
                    mcPreviousPats.AddItem("&3)  " & gcPreviousPatients(2).PatientName, 153, , _
                        MMGetEnableForPreviousItem(3, eSource))
                    mcPreviousPats.AddItem("&2)  " & gcPreviousPatients(1).PatientName, 152, , _
                        MMGetEnableForPreviousItem(2, eSource))
                    mcPreviousPats.AddItem("&1)  " & gcPreviousPatients(0).PatientName, 151, , _
                        MMGetEnableForPreviousItem(1, eSource))
                    ' With five or more recent patients the hotkey always picks 155, which is
                    ' gcPreviousPatients(4), because the list is capped at five.
                    If bHotKeyCall Then lRetval = 155
            End Select

            If eSource = ActiveObjectSource.mmAOApptSource Then
                .AddItem("&Clear Patient", 250, , (sPersonID <> Nothing))
            End If
            If eSource = ActiveObjectSource.mmAOApptSource Then
                .AddItem("&Lookup...", 175, , gcSecurity.CheckOperation(PermPosOperation.mmApptAdd))
            End If
            .AddItem("Set &Active Patient", 200, , _
                ((eSource = ActiveObjectSource.mmAOApptSource) = False And sPersonID <> Nothing))
            If eSource = ActiveObjectSource.mmAOApptSource Then
                .AddItem("&View Chart...", 225, , gcActivePatient.DoesChartExist(sPersonID))
            End If

            ' The session is set on every call, even though the portal submenu built below is
            ' never displayed on this path.
            mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID)

            If eSource = ActiveObjectSource.mmAOChartSource _
                And mobjNextMDServices.IsNextMDConfigured = True Then
                ' As in the non-hotkey version, errors from here to the end of the procedure are
                ' skipped over instead of reaching ErrorHandler.
                On Error Resume Next
                If Err.Number = 0 Then
                    .AddItem(.mmSeparator)
                    mcNextMDMenu = .AddMenu("Patient Portal")

                    mcNextMDMenuEnrollment = mcNextMDMenu.AddMenu("Enrollment")
                    mcNextMDMenuEnrollment.AddItem("Manage Enrollment", 275)
                    mcNextMDMenuEnrollment.AddItem("Lock Patient", 300, , bPortalEnabled)
                    mcNextMDMenuEnrollment.AddItem("Unlock Patient", 325, , bPortalEnabled)
                    mcNextMDMenuOnlineFormsLocal = mcNextMDMenu.AddMenu("Online Forms", , , bPortalEnabled)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Send Online Form", 375)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Import Online Form", 400)
                    mcNextMDMenuOnlineFormsLocal.AddItem("Revoke Online Form", 425)
                    mcNextMDMenu.AddItem("Send Message", 350, , bPortalEnabled)


                    mcNextMDMenu(1).Enabled = True
                    With gcSecurity
                        mcNextMDMenuOnlineFormsLocal.Item(1).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalSendOnlineForm)
                        mcNextMDMenuOnlineFormsLocal.Item(2).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalImportOnlineForm)
                        mcNextMDMenuOnlineFormsLocal.Item(3).Enabled = .CheckOperation(PermPosOperation.ngCHOPatientPortalRevokeOnlineForm)
                    End With

                End If
            End If

            ' set display name
            If .Item(1).Enabled Then
                ' Formats the active-patient entry exactly as the popup version does, although
                ' this menu is not displayed.
                .Item(1).Text = .Item(1).Text & Space(5) & "[" & gcActivePatient.PatientName & "]" & vbTab & "Ctrl+Shift+F8"
            End If

        End With

        ' lRetval is never -1 on this path: it is 0 or 151 to 155. So the else branch always runs.
        If lRetval = -1 Then
            MMActiveObjPatientShowMenuHK = ActiveObjectPopupMenuID.mmAOPopNoSelection
        Else
            ' For pass-through sources the hotkey ID, or 0, is returned for the caller to act on.
            ' The other sources act here using the same Case tables as the popup version.
            Select Case eSource
                Case ActiveObjectSource.mmAOApptSource, ActiveObjectSource.mmAOChargeSource, _
                    ActiveObjectSource.mmAOPaymentSource, ActiveObjectSource.mmAOApptLookupSource
                    If lRetval = -1 Then
                        MMActiveObjPatientShowMenuHK = ActiveObjectPopupMenuID.mmAOPopNoSelection
                    Else
                        MMActiveObjPatientShowMenuHK = lRetval
                    End If

                ' Opens the update-mode person editor for the hotkey-chosen recent patient. The
                ' lookup form is first closed unless the running application is the EPM source.
                Case ActiveObjectSource.mmAOPeopleSource
                    bKeepPLOpen = (geSource = SourceApplication.ngSourceEPM)
                    If Not bKeepPLOpen Then
                        If FormLoaded("frmPersonLookup") Then
                            Application.OpenForms("frmPersonLookup").Close()
                        End If
                    End If

                    Using frmPerson As New frmAMPerson
                        Select Case lRetval
                            Case 100
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcActivePatient.PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 151
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(0).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 152
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(1).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 153
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(2).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 154
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(3).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                            Case 155
                                With frmPerson
                                    .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                                    .PersonID = gcPreviousPatients(4).PersonID
                                    .KeepPLOpen = bKeepPLOpen
                                    .Go()
                                End With
                        End Select
                    End Using

                ' The lookup form is moved off-screen and closed. The hotkey-chosen patient's
                ' chart is then requested through gcPlaybook, and the ID is returned in
                ' sSelectedPersonID.
                Case ActiveObjectSource.mmAOPatientSource
                    If FormLoaded("frmPersonLookup") Then
                        Application.OpenForms("frmPersonLookup").Location = New Point(-9999, -9999)
                        Application.OpenForms("frmPersonLookup").Close()
                    End If

                    Select Case lRetval
                        Case 100
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcActivePatient.PersonID)
                            sSelectedPersonID = gcActivePatient.PersonID
                        Case 151
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(0).PersonID)
                            sSelectedPersonID = gcPreviousPatients(0).PersonID
                        Case 152
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(1).PersonID)
                            sSelectedPersonID = gcPreviousPatients(1).PersonID
                        Case 153
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(2).PersonID)
                            sSelectedPersonID = gcPreviousPatients(2).PersonID
                        Case 154
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(3).PersonID)
                            sSelectedPersonID = gcPreviousPatients(3).PersonID
                        Case 155
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(4).PersonID)
                            sSelectedPersonID = gcPreviousPatients(4).PersonID
                    End Select

                ' Waitlist callers receive only sSelectedPersonID; with lRetval 0 it is left
                ' unchanged.
                Case ActiveObjectSource.mmAOWaitlistSource
                    Select Case lRetval
                        Case 100
                            sSelectedPersonID = gcActivePatient.PersonID
                        Case 151
                            sSelectedPersonID = gcPreviousPatients(0).PersonID
                        Case 152
                            sSelectedPersonID = gcPreviousPatients(1).PersonID
                        Case 153
                            sSelectedPersonID = gcPreviousPatients(2).PersonID
                        Case 154
                            sSelectedPersonID = gcPreviousPatients(3).PersonID
                        Case 155
                            sSelectedPersonID = gcPreviousPatients(4).PersonID
                    End Select

                ' Only the recent-patient Cases 151 to 155 can match on this path. The Set Active
                ' and portal Cases need a menu selection, which this function never makes.
                Case ActiveObjectSource.mmAOChartSource
                    Select Case lRetval
                        Case 100
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcActivePatient.PersonID)
                        Case 151
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(0).PersonID)
                        Case 152
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(1).PersonID)
                        Case 153
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(2).PersonID)
                        Case 154
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(3).PersonID)
                        Case 155
                            gcPlaybook.MMPostMessage(QBCalls.mmQBOpenPatientChart, Nothing, gcPreviousPatients(4).PersonID)
                        Case 200
                            gcActivePatient.SetActivePatient(sPersonID, sName)
                        Case 275
                            mobjNextMDServices.Enroll(sPersonID)
                        Case 300
                            mobjNextMDServices.LockAccount(sPersonID)
                        Case 325
                            mobjNextMDServices.UnlockAccount(sPersonID)
                        Case 350
                            mobjNextMDServices.SendMessageWithCurrentPatient()
                        Case 375
                            mobjNextMDServices.ExportTemplate(sPersonID)
                        Case 400
                            mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID, gcMisc.LastProvider, gcMisc.LocationID)
                            mobjNextMDServices.ImportTemplate()
                        Case 425
                            mobjNextMDServices.RevokeTemplate(sPersonID)
                    End Select
            End Select
        End If

' Same cleanup as the popup version; it runs after a normal finish and after ErrorHandler.
MyExit:

        mcPreviousPats.Destroy()
        mcPreviousPats = Nothing
        mcMenu.Destroy()
        mcMenu = Nothing

        Exit Function

ErrorHandler:

        ' Reports through gcMisc.MMErrorMsg and then returns through MyExit, so the two menus are
        ' still destroyed.
        gcMisc.MMErrorMsg(Err, "modActiveObject", "MMActiveObjPatientShowMenu")

        GoTo MyExit

    End Function

End Module
