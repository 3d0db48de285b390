' Sets up and runs a modal person lookup dialog. It loads images and button art, applies input
' masks, builds the form icon and the user-defined search field, builds the popup menu, shows the
' form and sets its tab order. Which images, buttons and menu items appear depends on shared state
' read at run time: the search mode in meSearchMode, the MPI mode of gcEMPI, the launch source in
' geSource, and practice preference, licence and security checks. Go is the entry point: it
' positions and shows the form, or in silent custom-chart mode runs the load and OK handlers
' without showing it.
Imports GalraNo.Epm.Base
Imports System.ComponentModel
Imports GalraNo.Epm.Components.App.Config
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Shared.ExternalMpi
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter


    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates in FormUseObjects, because the
    ''' managed Icon wrapper built from that handle does not release it.
    ''' </summary>
    Private Declare Function DestroyIconHandle Lib "user32" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean

    ' Popup menu and sub-menu objects

#Region "FormUseObjects"
    ''' <summary>
    ''' Applies image resources, control masks and the window icon, then fills in the user-defined
    ''' search field and calls FormatForm. Any error jumps to the handler, so every step after the
    ''' failing one is skipped, FormatForm included.
    ''' </summary>
    Private Sub FormUseObjects()

        On Error GoTo UseObjects_Error


        ' Multisite external MPI searches get the interface-style lookup image and the enterprise
        ' chart image, and no button art is set up for cmdOK or cmdAccept. Every other mode uses
        ' the standard images and sets up all ten buttons.
        If meSearchMode = SearchMode.ngSearchExternalMPI And gcEMPI.MPIMode = NGCEMPI.ngMPIMode.MultiSite Then
            With gcMisc
                MITAREXImages.SetupImage(imgLookup, "INTERFACES")
            End With
            MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
            MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
            MITAREXImages.SetupImage(pFolder, "LISTFOLDER")

            MITAREXImages.SetupImage(pEarth, "LISTINTERNETSENT")
            MITAREXImages.SetupImage(pEntChart, "LISTENTERPRISECHART")
            MITAREXImages.SetupImage(pPractice, "LISTPRACTICE")
            MITAREXImages.SetupImage(imgBolt(0), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(1), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(2), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(3), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(4), "Bolt2")
            MITAREXImages.SetupImage(imgKey(0), "KEY")
            MITAREXImages.SetupImage(imgKey(1), "KEY")

            MITAREXImages.SetupCommandButton(cmdNew, "")
            MITAREXImages.SetupCommandButton(cmdClear, "")
            MITAREXImages.SetupCommandButton(cmdClose, "")
            MITAREXImages.SetupCommandButton(cmdFind, "")
            MITAREXImages.SetupCommandButton(cmdArrow, "")
            MITAREXImages.SetupCommandButton(cmdSelf, "")
            MITAREXImages.SetupCommandButton(cmdMenu, "")
            MITAREXImages.SetupCommandButton(cmdOpen, "")
        Else
            With gcMisc
                MITAREXImages.SetupImage(imgLookup, "Rolodex")
            End With
            MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
            MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
            MITAREXImages.SetupImage(pFolder, "LISTFOLDER")

            MITAREXImages.SetupImage(pEarth, "WORLDTINY")

            MITAREXImages.SetupImage(pEntChart, "LISTENTCHART")
            MITAREXImages.SetupImage(pPractice, "LISTPRACTICE")
            MITAREXImages.SetupImage(imgBolt(0), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(1), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(2), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(3), "Bolt2")
            MITAREXImages.SetupImage(imgBolt(4), "Bolt2")
            MITAREXImages.SetupImage(imgKey(0), "KEY")
            MITAREXImages.SetupImage(imgKey(1), "KEY")

            MITAREXImages.SetupCommandButton(cmdNew, "")
            MITAREXImages.SetupCommandButton(cmdClear, "")
            MITAREXImages.SetupCommandButton(cmdClose, "")
            MITAREXImages.SetupCommandButton(cmdOK, "")
            MITAREXImages.SetupCommandButton(cmdFind, "")
            MITAREXImages.SetupCommandButton(cmdArrow, "")
            MITAREXImages.SetupCommandButton(cmdSelf, "")
            MITAREXImages.SetupCommandButton(cmdMenu, "")
            MITAREXImages.SetupCommandButton(cmdAccept, "")
            MITAREXImages.SetupCommandButton(cmdOpen, "")
        End If

        With gcEventsSettings
            ' The practice preference chooses between two SSN mask actions for txtSSN. When no
            ' value is stored, the default False selects OnMask.
            If gcODBC.GetPracticePref(PreferenceKeyID.Person_SSNMask4, False) Then
                .UseObject(txtSSN, EventAction.OnMask4, Nothing)
            Else
                .UseObject(txtSSN, EventAction.OnMask, Nothing)
            End If

            .UseObject(txtHomePhone, EventAction.OnMask2, Nothing)
        End With
        '31913
        With Me.txtL4DSSN
            .Text = Nothing
            ' The ">" shifts the following characters to upper case, and each "A" requires a
            ' letter or digit, so the field takes exactly four alphanumeric characters.
            .Mask = ">AAAA"
            .PromptChar = " "
            ' The prompt character is a space, so refusing the prompt as input stops typed spaces
            ' from counting as filled positions.
            .AllowPromptAsInput = False
        End With


        ' The icon is built from the image loaded just above, so this must follow
        ' MITAREXImages.SetupImage(imgLookup). A non-Bitmap image throws here and jumps to the handler, which
        ' skips the search-field setup and FormatForm.
        Dim hLookupIcon As IntPtr = DirectCast(Me.imgLookup.Image, Bitmap).GetHicon()
        ' The clone is taken before the handle is destroyed on the next line. Swapping these two
        ' steps would clone from a freed handle.
        Me.Icon = DirectCast(System.Drawing.Icon.FromHandle(hLookupIcon).Clone(), System.Drawing.Icon)
        DestroyIconHandle(hLookupIcon)

        ' The caption comes from gcAppHelper and is put on lblLabel(47) even when empty.
        ' InitUDPersonSearch runs only for a non-empty caption, so with no caption the
        ' user-defined search is never initialised.
        msUDSearchField = gcAppHelper.GetUDSearchFieldCaption()

        lblLabel(47).Text = msUDSearchField

        If Len(msUDSearchField) > 0 Then
            InitUDPersonSearch()
        End If

        ' FormatForm is reached only when every step above finished without error.
        FormatForm()

        Exit Sub

UseObjects_Error:
        ' The handler reports through gcMisc.MMErrorMsg and falls through to End Sub without
        ' resuming. The form keeps whatever setup finished before the error.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FormUseObjects")

    End Sub
#End Region

#Region "BuildPopUp"
    ''' <summary>
    ''' Builds mnuPopup by appending items in order, so each item's position depends on which
    ''' earlier blocks ran for the current launch source and search mode.
    ''' </summary>
    Private Sub BuildPopUpMenu()

        With mnuPopup
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)

            ' The three launch sources PortNews, ZFORM and ExtPMM get a Select item in third
            ' place. All other sources get Chart there instead.
            If geSource = SourceApplication.LaunchedFromPortNews Or geSource = SourceApplication.LaunchedFromZFORM Or geSource = SourceApplication.LaunchedFromExtPMM Then
                .AddItem("Se&lect...", 0, True, True, False)
            Else
                .AddItem("&Chart...", 0, True, True, False)
            End If

            ' This condition is the exact complement of the one above. Only sources that got Chart
            ' also get Self, Change Practice, the eligibility and referral items, Statement, View
            ' History and the Patient Portal submenus.
            If geSource <> SourceApplication.LaunchedFromExtPMM And geSource <> SourceApplication.LaunchedFromPortNews And geSource <> SourceApplication.LaunchedFromZFORM Then

                .AddItem(.mmSeparator, 0, True, True, False)
                .AddItem("&Self", 0, True, True, False)

                .AddItem(.mmSeparator, 0, True, True, False)
                .AddItem("&Change Practice", 0, True, True, False)
                ' The third argument is true only when both the eligibility file generation
                ' preference and the Insurance_Node licence hold. The fourth comes from a security
                ' operation check: btnShowEligibility for this item and New Referral,
                ' btnShowEligHist for Referral History.
                .AddItem("&Eligibility Inquiry...", 0, CBool(gcODBC.GetPracticePref(PreferenceKeyID.System_EligiFileGenerationTool, False) And gcLicense.ValidateLicense(Licensing.License.Product.Insurance_Node)), gcSecurity.CheckOperation(PermPosOperation.btnShowEligibility), False)

                .AddItem("New &Referral...", 0, CBool(gcODBC.GetPracticePref(PreferenceKeyID.System_EligiFileGenerationTool, False) And gcLicense.ValidateLicense(Licensing.License.Product.Insurance_Node)), gcSecurity.CheckOperation(PermPosOperation.btnShowEligibility), False)
                .AddItem("Referral &History...", 0, CBool(gcODBC.GetPracticePref(PreferenceKeyID.System_EligiFileGenerationTool, False) And gcLicense.ValidateLicense(Licensing.License.Product.Insurance_Node)), gcSecurity.CheckOperation(PermPosOperation.btnShowEligHist), False)

                .AddItem("S&tatement...", 0, True, True, False)


                .AddItem("&View History", 0, True, True, False)
                '31360
                mnuPatientPortal = .AddMenu("&Patient Portal", 0, True, True, False)
                mnuEnrollment = mnuPatientPortal.AddMenu("&Enrollment", 0, True, True, False)
                With mnuEnrollment
                    .AddItem("&Manage Enrollment", 275, True, True, False)
                    .AddItem("&Lock Patient", 300, True, True, False)
                    .AddItem("&Unlock Patient", 325, True, True, False)
                End With

                mnuOnlineForms = mnuPatientPortal.AddMenu("&Online Forms", 0, True, True, False)
                With mnuOnlineForms
                    .AddItem("&Send Online Form", 375, True, True, False)
                    .AddItem("&Import Online Form", 400, True, True, False)
                    .AddItem("&Revoke Online Form", 425, True, True, False)
                End With
                mnuPatientPortal.AddItem("&Send Message", 350, True, True, False)


            End If

            ' Select All and Deselect All are added for patient sync searches whatever the launch
            ' source, after any source-specific items.
            If meSearchMode = SearchMode.ngSearchPatientSync Then
                .AddItem(.mmSeparator, 0, True, True, False)
                .AddItem("&Select All", 0, True, True, False)
                .AddItem("D&eselect All", 0, True, True, False)
            End If

        End With

    End Sub
#End Region

#Region "GO"
    ''' <summary>
    ''' Brings the main application window forward when its handle is non-zero, and places the form
    ''' for multisite MPI. It then either shows the form modally or, in silent custom-chart mode,
    ''' runs its load and OK handlers directly.
    ''' </summary>
    Public Sub Go()

        On Error GoTo GoExit

        If glMainApphWnd <> 0 Then
            BringWindowToTop(glMainApphWnd)
        End If

        Me.SuspendLayout()

        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.MultiSite Then

            ' A Left of -60000 twips is treated as an unset position and moved to 1000 twips; Top
            ' is handled the same way and moved to 1500 twips. Each move also resets the cursor to
            ' the default.
            If VB6.PixelsToTwipsX(Me.Left) = -60000 Then
                Me.Left = CInt(VB6.TwipsToPixelsX(1000))
                Cursor.Current = Cursors.Default
            End If

            If VB6.PixelsToTwipsY(Me.Top) = -60000 Then
                Me.Top = CInt(VB6.TwipsToPixelsY(1500))
                Cursor.Current = Cursors.Default
            End If

        End If

        Me.ResumeLayout()

        ' In silent mode ShowDialog never runs. The load handler is called by hand because the
        ' Load event fires only when a form is first shown, and cmdOK_Click then works from the
        ' state that load prepared.
        If gbCustomChartSilentMode Then
            ' simulate pressing OK button
            frmPersonLookup_Load(Me, Nothing)
            Me.cmdOK_Click(cmdOK, New EventArgs)
        Else
            Me.ShowDialog()
        End If

        ' Runs after either path finishes. An error before this point skips it, because the
        ' handler goes straight to GoDone.
        If Not gcPlaybook Is Nothing Then
            gcPlaybook.MMUnRegObject(Me)
        End If

' The error path jumps here, so ResumeLayout balances the SuspendLayout above when an error came before
' the ResumeLayout that precedes the dialog; after that one, it only lays the form out again.
GoDone:
        Me.ResumeLayout()

        Exit Sub

GoExit:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "GoExit")
        GoTo GoDone

    End Sub
#End Region


#Region "Tab Order"
    ''' <summary>
    ''' If SetToTopTabIndex puts each control ahead of all those placed before it, as its name
    ''' suggests, the list runs from the last tab stop to the first. A control must then be listed
    ''' before, not after, the controls that should come ahead of it.
    ''' </summary>
    Private Sub SetTabOrder()
        ' Handles the basic control tab order

        SetToTopTabIndex(cmdClose)
        SetToTopTabIndex(cmdOpen)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdNew)
        SetToTopTabIndex(cmdSelf)
        SetToTopTabIndex(cmdFind)
        SetToTopTabIndex(cmdClear)

        SetToTopTabIndex(cmdAccept)
        SetToTopTabIndex(lstListing)

        ' Demo
        SetToTopTabIndex(txtMothMaidName)
        SetToTopTabIndex(txtMaritalStatus)
        SetToTopTabIndex(txtReligion)
        SetToTopTabIndex(txtRace)
        SetToTopTabIndex(txtSuffix)
        SetToTopTabIndex(txtPrefix)
        SetToTopTabIndex(txtAge)

        ' Demo 2
        SetToTopTabIndex(txtWorkPhone)
        SetToTopTabIndex(txtCounty)
        SetToTopTabIndex(txtCountry)
        SetToTopTabIndex(txtZip)
        SetToTopTabIndex(txtState)
        SetToTopTabIndex(txtAddr2)
        SetToTopTabIndex(txtAddr1)
        '28845 removed Chart review controls
        SetToTopTabIndex(cmdAdvanced)
        SetToTopTabIndex(txtIcsSearch)
        '33102
        SetToTopTabIndex(chkNonPerson)
        SetToTopTabIndex(txtDocNbr)
        SetToTopTabIndex(cboDocType)
        SetToTopTabIndex(cboCategory)
        SetToTopTabIndex(txtOrdEndDate)
        SetToTopTabIndex(txtOrdStartDate)
        SetToTopTabIndex(cboJobType)
        SetToTopTabIndex(txtOrderNbr)
        SetToTopTabIndex(optOrders(3))
        SetToTopTabIndex(optOrders(2))
        SetToTopTabIndex(optOrders(1))
        SetToTopTabIndex(optOrders(0))

        SetToTopTabIndex(txtUDSearch)
        SetToTopTabIndex(cboEnrollStatus)
        '31913
        SetToTopTabIndex(txtL4DSSN)
        SetToTopTabIndex(txtDOBSecure)
        SetToTopTabIndex(chkRelations)
        SetToTopTabIndex(chkExpired)
        SetToTopTabIndex(txtExternalID)
        SetToTopTabIndex(cboExtType)
        SetToTopTabIndex(txtRoom)
        SetToTopTabIndex(txtApptDate)
        SetToTopTabIndex(txtProvider)
        SetToTopTabIndex(cboSpecialty)
        SetToTopTabIndex(cboLocation)
        SetToTopTabIndex(cboRendering)
        SetToTopTabIndex(cboViewBy)
        SetToTopTabIndex(txtEncounterNbr)
        ' Labels are placed in the sequence too. A WinForms label takes no focus, but its access
        ' key passes focus to the control after it in tab order, so each label's place decides
        ' which field its mnemonic reaches.
        SetToTopTabIndex(lblLabel(17)) 'Order Age
        SetToTopTabIndex(txtPolicyNbr)
        SetToTopTabIndex(txtSiteID)
        SetToTopTabIndex(txtMedRec)
        SetToTopTabIndex(lblLabel(7)) 'Med Rec# Label
        SetToTopTabIndex(cboSearchBy)

        SetToTopTabIndex(txtHomePhone)
        SetToTopTabIndex(lblLabel(25))

        SetToTopTabIndex(cboSex)
        SetToTopTabIndex(txtBirthDate)


        SetToTopTabIndex(txtSSN)
        SetToTopTabIndex(lblLabel(4)) ' SSN label

        SetToTopTabIndex(txtMaidenName)
        SetToTopTabIndex(txtZipCode)
        SetToTopTabIndex(txtAddress1)
        SetToTopTabIndex(txtCity)
        SetToTopTabIndex(txtPrev)

        SetToTopTabIndex(txtMiddle)
        SetToTopTabIndex(txtFirst)

        ' txtLast is placed last. Under the top-placement order described above, it becomes the
        ' first tab stop, followed by txtFirst and txtMiddle.
        SetToTopTabIndex(txtLast)
    End Sub
#End Region

End Class
