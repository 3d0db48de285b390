' Modal lookup form that searches billable patient encounters in the current practice, lists them,
' and hands the chosen encounter and person IDs back to the caller. A caller sets Mode (and,
' depending on the mode, PersonID, PayerID, EncounterNbr, ModeParent or SelectMultiple) and calls
' Go, which checks the parameters and shows the dialog. Load then sizes the form, runs SQL("LOAD")
' to learn whether service locations exist, formats the list and, in the preloaded modes, fills
' and locks the search fields. Searches build their WHERE text in SetWhere and run through the
' shared mcTrans/moTrans objects into the listbox, then rows are touched up and sorted by
' encounter number. MMSelect writes the result into EncounterID, PersonID and Status and hides the
' form, so ShowDialog returns while those properties can still be read.
#Region "Option Statements"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.BusinessModel.Insurance
Imports GalraNo.Epm.Components.Images
Imports System.Linq
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral.Components

#End Region
Partial Public Class ModalEncLookup

#Region "Declarations"
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Style codes passed to MMSetupFormStyle: 0 hides the results frame and 1 shows it.
    ''' </summary>
    Const ngCollapsed As Short = 0
    Const ngExpanded As Short = 1

    ''' <summary>
    ''' Shared query descriptor reused by every query in SQL; each use starts with .Init() so
    ''' settings from the previous query do not leak into the next one.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Control slots that DBSetMaxLengths and DBTransSingle bind by index; the code fills slots 1
    ''' to 7, in the same order as the columns named in mcTrans.
    ''' </summary>
    Private moTrans(7) As Object
    Private masSQLData(,) As String
    ''' <summary>
    ''' Column and row counts returned by DBTransMulti. mlNumRows drives the record count label and
    ''' the single-location test in SQL("LOAD").
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private msSortOrder As String

    ''' <summary>
    ''' True when the practice has at most one active location. It is set by SQL("LOAD") and hides
    ''' the location filter and the Location column.
    ''' </summary>
    Private mbNoLocation As Boolean

    ''' <summary>
    ''' EncounterID and PersonID serve as both input and output. PersonID is read by the preload
    ''' queries, and MMSelect overwrites both with the chosen row or rows.
    ''' </summary>
    Private msEncounterID As String
    Private msPersonID As String
    Private msMode As String
    ''' <summary>
    ''' Empty until MMSelect sets it to "SELECTED". Go clears it first, so a caller can tell a close
    ''' from a pick.
    ''' </summary>
    Private msStatus As String
    Private mbSelectMultiple As Boolean
    Private mbAllowAdd As Boolean
    ''' <summary>
    ''' Raised only by Go in ENCOUNTER and MULTISITEID modes when vNoUnload is passed; FormClosing
    ''' reads it.
    ''' </summary>
    Private mbNoUnload As Boolean

    'Added for statement.ini
    Private msEncNbr As String

    ''' <summary>
    ''' Row indexes that were selected at the last non-right-button mouse release. The right-click
    ''' menu reapplies them before it acts.
    ''' </summary>
    Private miSelectedItems() As Integer

    ''' <summary>
    ''' Payer that the in-progress insurance search requires on the encounter's payer.
    ''' </summary>
    Private msPayerID As String

#End Region

#Region "Module Level Declarations"

    'local
    Private mclstListing As New Epm.Components.ListBox.MITAREXListBox

    ''' <summary>
    ''' 1x1 placeholders that exist before Load hands them to SetupImage. MMSortList tells sort
    ''' direction by comparing header pictures with these exact objects.
    ''' </summary>
    Private pSortAsc As Image = New Bitmap(1, 1)
    Private pSortDesc As Image = New Bitmap(1, 1)

    'Added for statement.ini
    Private Const ngPersonID As Short = 0

    Private Const ngSortDate As Short = 1
    Private Const ngCOB As Short = 2
    Private Const ngClaimType As Short = 3

    Private Const ngEncounterID As Short = 4
    Private Const ngEncounterNbr As Short = 5
    Private Const ngSortEncounterNbr As Short = 6
    Private Const ngSiteID As Short = 7
    Private Const ngDate As Short = 8
    Private Const ngPatientName As Short = 9
    Private Const ngLocation As Short = 10
    Private Const ngStatus As Short = 11
    Private Const ngPrimaryPayer As Short = 12
    Private Const ngFinancialClass As Short = 13
    Private Const ngPatientType As Short = 14
    Private Const ngRendering As Short = 15

#End Region

#Region "Object Properties"

    ''' <summary>
    ''' Used by the combo event handlers rather than mcEventSettings from the constructor, so a
    ''' caller must assign it before any combo event fires.
    ''' </summary>
    Public gcEventSettings As Epm.Components.EventSettings.MITAREXEventSettings

    ''' <summary>
    ''' Separator used by MMSelect to join several encounter and person IDs into one string.
    ''' </summary>
    Public Const mmColSep As String = ","


    ''' <summary>
    ''' Holds the ModeParent value that picks which not-exists filter the in-progress insurance
    ''' search adds.
    ''' </summary>
    Private msParent As String

#End Region

#Region "Patient Lookup Constructor"

    ''' <summary>
    ''' Stores the shared service objects. Load and every query call go through these, so
    ''' construction must finish before the form is shown.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, ByVal oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings, ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook, ByVal oSecurity As Epm.Components.Security.MITAREXSecurity, ByVal oLicense As Global.GalraNo.[Shared].Licensing.License.ZENREROLicense, ByVal oSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents)
        MyBase.New()

        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents

    End Sub

#End Region

#Region "Class Specific Code"

#Region "Constants"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Puts the search fields into LOCKED (read-only, disabled colours, no tab stops) or UNLOCKED
    ''' (editable) state. Any other text changes no field but still applies the Add and MultiSelect
    ''' settings at the end.
    ''' </summary>
    Private Sub FormatForm(ByRef sMode As String)

        Dim iLooper As Short

        Select Case UCase(sMode)

            ' Used once a preload has filled the fields from the database, so the user cannot turn
            ' that fixed list into a free search.
            Case "LOCKED"

                'Disable buttons
                cmdFind.Enabled = False
                cmdClear.Enabled = False

                With txtLast
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

                With txtFirst
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

                With txtMiddle
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

                With txtPrev
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

                With txtBirthDate
                    .CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .ReadOnly = True
                    .TabStop = False
                End With

                With txtSSNbr
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

                With cboSex
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .Enabled = False
                    .TabStop = False
                End With

                With cboRendering
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .Enabled = False
                    .TabStop = False
                End With

                With txtFrom
                    .CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .ReadOnly = True
                    .TabStop = False
                End With

                With txtThru
                    .CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .ReadOnly = True
                    .TabStop = False
                End With

                With cboServiceLocation
                    ' With at most one location the combo is emptied and hidden together with its
                    ' caption label, whatever the lock state.
                    If mbNoLocation = True Then
                        'This combo is not used, so hide it
                        .ListIndex = -1
                        .Visible = False
                        .Enabled = False
                        lblLabel(0).Visible = False
                    Else
                        .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                        .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                        .Enabled = False
                        .TabStop = False
                    End If
                End With

                With txtMedRec
                    .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                    .DisplayOnly = True
                    .TabStop = False
                End With

            ' Restores normal colours and editing. Controls hidden by the single-location rule
            ' stay hidden.
            Case "UNLOCKED"

                With txtLast
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With

                With cboRendering
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .Enabled = True
                    .TabStop = True
                End With

                With txtFirst
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With

                With txtMiddle
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With

                With txtPrev
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With

                With txtBirthDate
                    .CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .ReadOnly = False
                    .TabStop = True
                End With

                With txtSSNbr
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With
                ' The current sex selection is captured before Visible and BringToFront run and is
                ' then reassigned, so the choice is kept.
                iLooper = cboSex.ListIndex
                With cboSex
                    .Visible = True
                    .BringToFront()
                    .ListIndex = iLooper
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .Enabled = True
                    .TabStop = True
                End With

                With txtFrom
                    .CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .ReadOnly = False
                    .TabStop = True
                End With

                With txtThru
                    .CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .CtlForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .ReadOnly = False
                    .TabStop = True
                End With

                ' Same capture and reapply for the location choice.
                iLooper = cboServiceLocation.ListIndex
                With cboServiceLocation
                    If mbNoLocation = True Then
                        'This combo is not used, so hide it
                        .ListIndex = -1
                        .Visible = False
                        .Enabled = False
                        lblLabel(0).Visible = False
                    Else
                        .Visible = True
                        .Enabled = True
                        .BringToFront()
                        .ListIndex = iLooper
                        .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                        .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                        .Enabled = True
                        .TabStop = True
                        lblLabel(0).Visible = True
                    End If
                End With

                With txtMedRec
                    .BackColor = Color.FromName(mcMisc.mmEnabledBackground)
                    .ForeColor = Color.FromName(mcMisc.mmEnabledText)
                    .DisplayOnly = False
                    .TabStop = True
                End With

        End Select

        ' Add is enabled only in the appointment and insurance searches, and then only when
        ' mbAllowAdd is set.
        If msMode = mmModeApptSearch Or msMode = mmModeInsuranceSearch Then
            cmdAdd.Enabled = mbAllowAdd
        Else
            cmdAdd.Enabled = False
        End If

        ' Multi-selection follows the flag that Go forces on in BUDGET and STATEMENTS modes.
        lstListing.MultiSelect = mbSelectMultiple

    End Sub

    ''' <summary>
    ''' Sets up the 16-column result list. A width of 0 hides a column that carries data the code
    ''' needs, such as IDs and sort keys.
    ''' </summary>
    Private Sub FormatListBox()

        ' From here on mclstListing is the on-form list, so the later calls through either name
        ' act on one control.
        mclstListing = lstListing

        With mclstListing
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .Columns = 16

            '0) Person ID is not displayed
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = 0
            .ColumnWidth(4) = 0 'Encounter Id
            .ColumnWidth(5) = 65 'Encounter Nbr
            .ColumnWidth(6) = 0 'Sort Encounter Nbr
            ' Site "000" hides the Site column; any other site id shows it at width 33.
            If mcMisc.SiteID = "000" Then
                .ColumnWidth(7) = 0 'Site Id
            Else
                .ColumnWidth(7) = 33 'Site Id 
            End If
            .ColumnWidth(8) = 76 'Enc Date 
            .ColumnWidth(9) = 107 'Pt Name 
            If mbNoLocation = True Then
                .ColumnWidth(10) = 0 'Location
            Else
                .ColumnWidth(10) = 87 'Location
            End If
            .ColumnWidth(11) = 37 'Status
            .ColumnWidth(12) = 141 'Primary Payer
            .ColumnWidth(13) = 80 'Financial Class
            ' Without a location column the Patient Type column is drawn at 80 instead of 115.
            If mbNoLocation = True Then
                .ColumnWidth(14) = 80 'Patient Type
            Else
                .ColumnWidth(14) = 115 'Patient Type
            End If
            .ColumnWidth(15) = 7 'Rendering

            .ColumnText(0) = "person_id"
            .ColumnText(1) = "Sort Date"
            .ColumnText(2) = "cob"
            .ColumnText(3) = "claim type"
            .ColumnText(5) = "Enc Nbr"
            .ColumnText(7) = "Site"
            .ColumnText(8) = "Date"
            .ColumnText(9) = "Patient Name"
            .ColumnText(10) = "Location"
            .ColumnText(11) = "Status"
            .ColumnText(12) = "Payer"
            .ColumnText(13) = "Financial Class"
            .ColumnText(14) = "Patient Type"
            .ColumnText(15) = "Rendering"

            .ColumnStyle(5) = Epm.Components.ListBox.AlignConstants.Right
            .ColumnStyle(4) = CType(256, Long)
            .ColumnStyle(6) = CType(256, Long)

            ' A header click sorts by a hidden key column: Date sorts on column 1, the raw
            ' billable timestamp, and Enc Nbr sorts on column 6, the zero-padded copy filled in by
            ' SQL.
            .SortColumn(8) = 1 'Enc Date
            .SortColumn(5) = 6 'Enc Nbr
            .SetHeader()
            ' Set before the extent is recalculated so the horizontal scroll matches the widths
            ' above.
            .AutoRespond = False
        End With
        mclstListing.RecalcHorizontalExtent()
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Entry point for callers. It clears the previous result, applies the per-mode defaults and
    ''' shows the dialog modally. It shows a message instead of the dialog when Mode is unknown, or
    ''' when a mode that needs PersonID has none. Read EncounterID, PersonID and Status after it
    ''' returns.
    ''' </summary>
    Public Sub Go(Optional ByRef vNoUnload As Object = Nothing)
        Dim iAnswer As Short


        ' Cleared before showing, so a Close without a pick leaves EncounterID and Status empty.
        msEncounterID = vbNullString
        msStatus = vbNullString
        mbNoUnload = False

        Select Case msMode
            Case mmModeApptSearch
                ' These per-mode assignments override whatever the caller set through AllowAdd or
                ' SelectMultiple.
                mbAllowAdd = True
                If msPersonID = vbNullString Then
                    iAnswer = mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation)

                Else
                    ShowDialog()
                End If

            Case mmModeEncounter, mmModeMultiSiteId
                mbAllowAdd = False
                ' Any non-Nothing argument, whatever its value, turns on the owner-closing
                ' handling in FormClosing.
                If IsNothing(vNoUnload) = False Then
                    mbNoUnload = True
                End If
                If FormLoaded(Name) = True Then
                    ' FormLoaded is checked by this form's Name; if a form with that Name is
                    ' already loaded, the wait cursor is reset before showing.
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End If
                ShowDialog()

            Case mmModeBudget
                If msPersonID = vbNullString Then
                    iAnswer = mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation)

                Else
                    mbAllowAdd = False
                    mbSelectMultiple = True
                    ShowDialog()
                End If

            ' STATEMENTS needs no PersonID, because nothing is preloaded and the user searches.
            Case mmModeStatements
                mbAllowAdd = False
                mbSelectMultiple = True
                ShowDialog()

            Case mmModeInsuranceSearch
                mbAllowAdd = True
                If msPersonID = vbNullString Then
                    iAnswer = mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation)

                Else
                    ShowDialog()
                End If

            Case Else

                iAnswer = mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation)

        End Select

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Read by the caller after a pick. With several rows it holds a comma-joined list, for example
    ''' "10,12".
    ''' </summary>
    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    ''' <summary>
    ''' Input that drives the preload queries and DEFAULT_DEMO. After a pick it holds the selected
    ''' rows' person IDs in the same comma-joined form as EncounterID.
    ''' </summary>
    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    'Added for statement.ini
    Public Property EncounterNbr() As String
        Get
            Return msEncNbr
        End Get
        Set(ByVal Value As String)
            msEncNbr = Value
        End Set
    End Property

    Public ReadOnly Property Status() As String
        Get
            Return msStatus
        End Get
    End Property

    Public Property Mode() As String
        Get
            Return msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Mode names compared against Mode in Go, Load, FormatForm, SetWhere and the popup menu.
    ''' Callers should assign these values rather than literals.
    ''' </summary>
    Public ReadOnly Property mmModeApptSearch() As String
        Get
            Return "APPTSEARCH"
        End Get
    End Property

    Public ReadOnly Property mmModeEncounter() As String
        Get
            Return "ENCOUNTER"
        End Get
    End Property

    Public ReadOnly Property mmModeMultiSiteId() As String
        Get
            Return "MULTISITEID"
        End Get
    End Property

    Public ReadOnly Property mmModeBudget() As String
        Get
            Return "BUDGET"
        End Get
    End Property

    Public ReadOnly Property mmModeStatements() As String
        Get
            Return "STATE"
        End Get
    End Property

    ''' <summary>
    ''' Can be overridden: Go forces True for BUDGET and STATEMENTS, and FormClosed resets it to
    ''' False.
    ''' </summary>
    Public WriteOnly Property SelectMultiple() As Boolean
        Set(ByVal Value As Boolean)
            mbSelectMultiple = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be overridden: Go sets it for every mode except STATEMENTS, and FormClosed resets it to
    ''' True.
    ''' </summary>
    Public WriteOnly Property AllowAdd() As Boolean
        Set(ByVal Value As Boolean)
            mbAllowAdd = Value
        End Set
    End Property

    Public ReadOnly Property mmModeInsuranceSearch() As String
        Get
            Return "INSSEARCH"
        End Get
    End Property

    ''' <summary>
    ''' Values for ModeParent. The in-progress insurance search uses them to hide encounters that
    ''' already have financial or benefit rows for the payer.
    ''' </summary>
    Public ReadOnly Property mmParentFinancial() As String
        Get
            Return "FINANCIALINFO"
        End Get
    End Property

    Public ReadOnly Property mmParentBenefit() As String
        Get
            Return "BENEFITINFO"
        End Get
    End Property

    ''' <summary>
    ''' Only the in-progress insurance search reads this. With any other value that query adds
    ''' neither the not-exists filter nor the SetWhere criteria.
    ''' </summary>
    Public Property ModeParent() As String
        Get
            Return msParent
        End Get
        Set(ByVal Value As String)
            msParent = Value
        End Set
    End Property

    Public Property PayerID() As String
        Get
            Return msPayerID
        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

#End Region

#End Region

#Region "Class Specific Code - Screen Formatting"

    ''' <summary>
    ''' Fixes keyboard order: name fields, sex, rendering, SSN, birth date, medical record, date
    ''' range, location, list, then buttons.
    ''' </summary>
    Private Sub SetTabOrder()

        txtLast.TabIndex = 0
        txtFirst.TabIndex = 1
        txtMiddle.TabIndex = 2
        txtPrev.TabIndex = 3
        cboSex.TabIndex = 4
        cboRendering.TabIndex = 5
        ' A label cannot take focus. Placing it just before txtSSNbr lets its '&' mnemonic move
        ' focus to the SSN box.
        lblLabel(13).TabIndex = 6 'Social Sec&urity"
        txtSSNbr.TabIndex = 7
        txtBirthDate.TabIndex = 8
        lblLabel(12).TabIndex = 9 'Medical Record
        txtMedRec.TabIndex = 10
        txtFrom.TabIndex = 11
        txtThru.TabIndex = 12
        cboServiceLocation.TabIndex = 13
        lstListing.TabIndex = 14
        cmdAdd.TabIndex = 15
        cmdClear.TabIndex = 16
        cmdFind.TabIndex = 17
        cmdClose.TabIndex = 18

    End Sub

#Region "Control Events"
    ''' <summary>
    ''' Close-up and leaving the combo are routed here too, so the event setting and the criteria
    ''' re-check run however the value changed.
    ''' </summary>
    Private Sub cboServiceLocation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboServiceLocation.ClickEvent
        gcEventSettings.UseObject(cboServiceLocation, Epm.Components.EventSettings.EventAction.ngEAClickCombo)
        ValidateSearch()
    End Sub

    ''' <summary>
    ''' Reuses the click path so a keyboard or dropdown close behaves like a click.
    ''' </summary>
    Private Sub cboServiceLocation_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboServiceLocation.CloseUp
        cboServiceLocation_ClickEvent(cboServiceLocation, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only the Down arrow reports to the event settings; other keys pass through.
    ''' </summary>
    Private Sub cboServiceLocation_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboServiceLocation.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboServiceLocation, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboServiceLocation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboServiceLocation.Leave
        cboServiceLocation_ClickEvent(cboServiceLocation, New System.EventArgs())
    End Sub


    ''' <summary>
    ''' A sex choice counts as a name-style criterion in ValidateSearch, so it locks the medical
    ''' record and SSN fields.
    ''' </summary>
    Private Sub cboSex_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.ClickEvent
        gcEventSettings.UseObject(cboSex, Epm.Components.EventSettings.EventAction.ngEAClickCombo)
        ValidateSearch()
    End Sub
    Private Sub cboSex_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.CloseUp
        cboSex_ClickEvent(cboSex, New System.EventArgs())
    End Sub
    Private Sub cboSex_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSex.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboSex, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboSex_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSex.Leave
        cboSex_ClickEvent(cboSex, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Both handled modes take no action. Any other mode also does nothing.
    ''' </summary>
    Private Sub MMAddEncounter()

        Select Case msMode

            Case mmModeApptSearch

            Case mmModeInsuranceSearch

        End Select

    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        MMAddEncounter()
    End Sub


    ''' <summary>
    ''' Empties the typed criteria, the list and the count. The service location and rendering
    ''' selections are left as they are.
    ''' </summary>
    Private Sub MMClear()

        CType(txtLast, System.Windows.Forms.MaskedTextBox).Text = vbNullString
        CType(txtFirst, System.Windows.Forms.MaskedTextBox).Text = vbNullString
        CType(txtMiddle, System.Windows.Forms.MaskedTextBox).Text = vbNullString
        CType(txtPrev, System.Windows.Forms.MaskedTextBox).Text = vbNullString
        ' SSN is cleared through RawData, the same value ValidateSearch and SetWhere test.
        txtSSNbr.RawData = vbNullString
        cboSex.ListIndex = -1
        cboSex.CtlText = vbNullString
        txtBirthDate.CtlText = vbNullString
        txtFrom.CtlText = vbNullString
        txtThru.CtlText = vbNullString

        mclstListing.Clear()

        lblNumRecs.Text = CStr(0)
        CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text = vbNullString
        ' Focus is moved only when the box can take it; a locked form keeps DisplayOnly boxes,
        ' which are still enabled.
        If txtLast.Visible And txtLast.Enabled Then
            txtLast.Focus()
        End If
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        MMClear()
    End Sub

    ''' <summary>
    ''' Closing leaves Status empty, which the caller reads as no selection.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows a searching status, runs the free search and then sets the status back to ready. The
    ''' search itself fills the list and count.
    ''' </summary>
    Private Sub MMFindEncounters()

        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusSearching, vbNullString)
        SQL("ENCOUNTERSEARCH")
        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)

    End Sub

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        MMFindEncounters()

    End Sub

    ''' <summary>
    ''' Turns the list selection into output properties and ends the modal dialog. It does nothing
    ''' when no row is current.
    ''' </summary>
    Private Sub MMSelect()
        Dim i As Integer
        Dim sTemp As String = ""
        Dim sTemp2 As String = ""

        If lstListing.ListIndex = -1 Then
            Exit Sub
        End If

        ' One selected row reads the current row. Otherwise every selected row is walked in list
        ' order; rows 1 and 3 with encounters "A" and "C" give "A,C", with their person IDs joined
        ' the same way.
        If mclstListing.SelectCount = 1 Then
            msEncounterID = mclstListing.TextMatrix(mclstListing.ListIndex, ngEncounterID)
            msPersonID = mclstListing.TextMatrix(mclstListing.ListIndex, ngPersonID)
        Else
            For i = 0 To mclstListing.ListCount - 1
                If mclstListing.Selected(i) Then
                    If sTemp = vbNullString Then
                        sTemp = mclstListing.TextMatrix(i, ngEncounterID)
                        sTemp2 = mclstListing.TextMatrix(i, ngPersonID)
                    Else
                        sTemp = sTemp & mmColSep & mclstListing.TextMatrix(i, ngEncounterID)
                        sTemp2 = sTemp2 & mmColSep & mclstListing.TextMatrix(i, ngPersonID)
                    End If
                End If
            Next
            msPersonID = sTemp2
            msEncounterID = sTemp
        End If

        ' Hide rather than Close ends ShowDialog but keeps the instance, so the caller can still
        ' read EncounterID, PersonID and Status.
        msStatus = "SELECTED"
        Me.Hide()

    End Sub

#End Region

#End Region

#Region "Class Events"

    ''' <summary>
    ''' Sets the same defaults that FormClosed restores: Add allowed and single selection.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()

        mbAllowAdd = True
        mbSelectMultiple = False

    End Sub
    ''' <summary>
    ''' Builds the screen and runs the mode's preload. SQL("LOAD") must run before FormatListBox and
    ''' FormatForm, because both read mbNoLocation, which that query sets.
    ''' </summary>
    Private Sub frmModalEncLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        SetTabOrder()

        'Assign default formatting to screen, set preference default for drop downs
        mcMisc.SetFormDefaults(Me, True)


        ' Form size given in twips; at 96 DPI (15 twips per pixel) 5820 x 11400 twips is 388 x 760
        ' pixels. MMSetupFormStyle then recomputes the height.
        Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(5820))
        Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(11400))
        MMSetupFormStyle((ngCollapsed))

        MITAREXImages.SetupCommandButton(cmdClose, "")
        MITAREXImages.SetupImage(imgEncounter, "")
        MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
        MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
        MITAREXImages.SetupImage(imgBolt(0), "Bolt")
        MITAREXImages.SetupImage(imgBolt(1), "Bolt")

        HelpFile = HelpFileEnum.PLAY
        HelpTopic = HelpTopicEnum.DOCTORS_SCREEN
        Text = "Encounter Lookup"

        ' A practice preference picks which event action the SSN box gets.
        If mcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PtePtSearchOptibrHicNoyesno, False) Then
            mcEventSettings.UseObject(txtSSNbr, Epm.Components.EventSettings.EventAction.ngEAUndefined)
        Else
            mcEventSettings.UseObject(txtSSNbr, Epm.Components.EventSettings.EventAction.ngEALoadSSN)
        End If

        msSortOrder = vbNullString

        SQL("LOAD")

        'setup the listbox
        mclstListing.SetDefault(lstListing)

        Call FormatListBox()
        mclstListing.ColumnWidth(0) = 0
        ' Runs after FormatListBox so the clear acts on the on-form list, and sets the count to 0
        ' before any preload.
        MMClear()

        ' Hidden at every load whatever FormatForm later does to its Enabled state.
        cmdAdd.Visible = False

        FormatForm("UNLOCKED")


        Select Case msMode

            Case mmModeApptSearch
                'for appointment scheduler by member
                msSortOrder = "ORDER BY 4 DESC"
                SQL("DEFAULT_PERSON_ID")

                SQL("DEFAULT_DEMO")
                FormatForm("LOCKED")
                If mclstListing.ListCount = 0 Then
                    mcMisc.ShowMessageBox("Patient has no encounters, use add to create one if needed.", MsgBoxStyle.Information)
                End If

            Case mmModeEncounter
                ' Trim(...) > vbNullString is a string comparison; any non-blank ID passes, so a
                ' blank PersonID opens an empty, editable search.
                If Trim(msPersonID) > vbNullString Then
                    SQL("DEFAULT_PERSON_ID")

                    SQL("DEFAULT_DEMO")
                    FormatForm("LOCKED")
                    If mclstListing.ListCount = 0 Then
                        mcMisc.ShowMessageBox("Patient has no encounters.", MsgBoxStyle.Information)
                    End If
                End If

            Case mmModeMultiSiteId
                ' Searches by EncounterNbr across every person in the practice and does not load
                ' demographics. EncounterNbr must be set, because SetWhere reads its Length.
                SQL(mmModeMultiSiteId)
                FormatForm("LOCKED")
                If mclstListing.ListCount = 0 Then
                    mcMisc.ShowMessageBox("Patient has no encounters.", MsgBoxStyle.Information)
                End If

            Case mmModeBudget
                If Trim(msPersonID) > vbNullString Then
                    ' Lists encounters where PersonID is the guarantor, not the patient.
                    SQL("DEFAULT_GUAR")

                    SQL("DEFAULT_DEMO")
                    FormatForm("LOCKED")
                    If mclstListing.ListCount = 0 Then
                        mcMisc.ShowMessageBox("Patient has no encounters.", MsgBoxStyle.Information)
                    End If
                End If

            ' Nothing is preloaded; the form stays unlocked for a free search limited to guarantor
            ' type 'P' in SetWhere.
            Case mmModeStatements

            Case mmModeInsuranceSearch

                ' Needs PayerID as well; no message is shown when nothing matches.
                If msPersonID <> vbNullString Then

                    SQL("DEFAULT_IN_PROGRESS_PERSON_ID")

                    SQL("DEFAULT_DEMO")
                    FormatForm("LOCKED")
                End If

        End Select


        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Handles closing, in particular the owner-closing case when Go set mbNoUnload.
    ''' </summary>
    Private Sub frmModalEncLookup_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' mbNoUnload is raised only by Go in ENCOUNTER and MULTISITEID modes when vNoUnload is
        ' passed.
        If mbNoUnload = True Then
            If UnloadMode = System.Windows.Forms.CloseReason.FormOwnerClosing Then
                eventArgs.Cancel = True
                Me.Hide()
            End If
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Releases the list, images and control references held for queries. It restores the Add and
    ''' selection defaults so a reused instance starts clean.
    ''' </summary>
    Private Sub frmModalEncLookup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        mcTrans = Nothing
        mclstListing = Nothing

        pSortAsc = Nothing
        pSortDesc = Nothing

        ' Clears the control references that DBSetMaxLengths and DBTransSingle were given.
        System.Array.Clear(moTrans, 0, moTrans.Length)

        mbAllowAdd = True
        mbSelectMultiple = False

    End Sub

#End Region

#Region "Shared Code"

#Region "Odbc Methods"

    ''' <summary>
    ''' Runs one named query. LOAD fills field limits and the location combo; the encounter cases
    ''' fill the list; DEFAULT_DEMO fills the search fields for PersonID. An unknown name does
    ''' nothing.
    ''' </summary>
    Private Sub SQL(ByRef sMode As String)
        Dim iAnswer As Short                	'Holds Function return
        Dim i As Short
        Dim sWhere As String

        Select Case sMode

            Case "LOAD"

                'Assign the columns names to moTrans and call DBSetMaxLengths to set the field maxlengths.
                With mcTrans
                    ' Field lengths come from the person table's last and first name columns for
                    ' slots 1 and 2. Slots 3 and 4 get their code lists for sex and rendering.
                    .Init()
                    .Table = "person"
                    .Columns = "last_name,first_name"

                    moTrans(1) = txtLast
                    moTrans(2) = txtFirst
                    moTrans(3) = cboSex
                    .CodeListFile(3) = "ct_sex"
                    moTrans(4) = cboRendering
                    .CodeListFile(4) = "mfATT0"
                    .FormatCol(4) = CType(10000, TransTypeFormat)

                End With
                iAnswer = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    ' Only locations not marked deleted fill the service location combo, in name
                    ' order.
                    .Columns = "location_name, location_id"
                    .Table = "location_mstr"
                    .OrderBy = "order by location_name"
                    .Where = "where (delete_ind IS NULL OR delete_ind <> 'Y')"
                    .FormatCol(0) = CType(10000, TransTypeFormat)
                End With
                iAnswer = mcMisc.Process(mcODBC.DBTransMulti(cboServiceLocation, mcTrans, miNumCols, mlNumRows))
                ' Zero or one active location gives True: the filter and the Location column are
                ' hidden, since choosing cannot narrow the result. Two or more gives False.
                If mlNumRows <= 1 Then
                    mbNoLocation = True
                Else
                    mbNoLocation = False
                End If

            ' Every encounter case shares the same column list, result handling and sort; each
            ' case below only sets the tables and WHERE.
            Case "ENCOUNTERSEARCH", "DEFAULT_PERSON_ID", "DEFAULT_GUAR", mmModeMultiSiteId, "DEFAULT_IN_PROGRESS_PERSON_ID"

                sWhere = sMode
                Select Case sWhere
                    ' Criteria are used in this order: a medical record number alone, else SSN
                    ' alone, else names, dates and combos. ValidateSearch enforces the same order
                    ' on screen.
                    Case "ENCOUNTERSEARCH"

                        'Based on Medical Record No or SSN if populated the query will be unique. Else use other fields in search criteria
                        If CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text > vbNullString Then
                            With mcTrans
                                .Init()
                                ' Only this variant joins the patient table as pt, because the
                                ' medical record number lives there and SetWhere("MedRec") filters
                                ' on pt.
                                .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), patient pt, person per "
                                .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = per.person_id AND pe.billable_ind = 'Y' AND pe.person_id = pt.person_id " & SetWhere("MedRec")
                            End With


                        ElseIf txtSSNbr.RawData <> vbNullString Then
                            With mcTrans
                                .Init()
                                .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), person per "
                                .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = per.person_id AND pe.billable_ind = 'Y'  " & SetWhere("SSN")
                            End With


                        Else
                            With mcTrans
                                .Init()
                                .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), person per "
                                .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = per.person_id AND pe.billable_ind = 'Y'  " & SetWhere("Else")
                            End With

                        End If

                    ' Person ID comes from the caller. SetWhere("Else") still adds any criteria
                    ' typed so far, though on Load those fields are empty.
                    Case "DEFAULT_PERSON_ID"

                        'Use the person_id passed in by the calling procedure by start up surrogate info.
                        With mcTrans
                            .Init()
                            .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), person per "
                            .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = '" & SqlText(msPersonID) & "' AND pe.person_id = per.person_id AND pe.billable_ind = 'Y'  " & SetWhere("Else")
                        End With

                    Case "DEFAULT_GUAR"

                        'Use the guar_id (person_id) passed in by the calling procedure by start up surrogate info.
                        With mcTrans
                            .Init()
                            .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), person per "
                            ' Here per is joined on the guarantor, so the name columns show the
                            ' guarantor's name, not the patient's.
                            .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.guar_id = '" & SqlText(msPersonID) & "' AND pe.guar_id = per.person_id AND pe.billable_ind = 'Y'  " & SetWhere("Else")
                        End With

                    Case mmModeMultiSiteId
                        With mcTrans
                            .Init()
                            .Table = "patient_encounter pe Left Join person_payer pp2 on (pe.cob1_insured_person_id = pp2.person_id and pe.cob1_person_payer_id = pp2.person_payer_id and pe.cob1_payer_id = pp2.payer_id) Left Join payer_mstr pm on (pe.cob1_payer_id = pm.payer_id), person per "
                            ' Results are filtered only by encounter number; any person in the
                            ' practice with that number is listed.
                            .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = per.person_id AND pe.billable_ind = 'Y'  " & SetWhere(mmModeMultiSiteId)
                        End With

                    Case "DEFAULT_IN_PROGRESS_PERSON_ID"

                        With mcTrans
                            .Init()
                            ' Inner joins keep only encounters that carry a payer, and the WHERE
                            ' keeps status 'I' with payer PayerID.
                            .Table = "patient_encounter pe inner join encounter_payer ep on (ep.person_id = pe.person_id and ep.enc_id = pe.enc_id )  inner join person_payer pp2 on (pp2.person_payer_id =ep.Person_payer_id) Left Join payer_mstr pm on (ep.payer_id = pm.payer_id), person per"
                            .Where = "WHERE pe.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and pe.person_id = '" & SqlText(msPersonID) & "' AND pe.person_id = per.person_id AND pe.billable_ind = 'Y'  and pe.enc_status='I' and pp2.payer_id= '" & SqlText(msPayerID) & "'"

                            ' The not-exists text is appended directly after the closing quote of
                            ' the payer test, which is valid SQL. Screen criteria are added only
                            ' in these two branches.
                            If ModeParent = mmParentFinancial Then
                                .Where = .Where & "and not exists (select 1 from person_payer_fin_info ppfi where person_id ='" & SqlText(msPersonID) & "' AND ppfi.enc_id = pe.enc_id  and ppfi.person_payer_id = ep.person_payer_id)" & SetWhere("Else")
                            ElseIf ModeParent = mmParentBenefit Then
                                .Where = .Where & "and not exists (select 1 from person_payer_benefit_info ppbi where person_id ='" & SqlText(msPersonID) & "' AND ppbi.enc_id = pe.enc_id  and ppbi.person_payer_id = ep.person_payer_id)" & SetWhere("Else")
                            End If
                        End With

                End Select

                With mcTrans
                    ' Distinct drops duplicate rows that the payer joins can produce.
                    .Trans = "Select distinct"
                    '	changed to enc_id from patient_financial, column order changed to allign query
                    .Columns = "pe.person_id, pe.billable_timestamp, '', '', pe.enc_id, pe.enc_nbr, pe.enc_nbr, " & _
                                    "pe.site_id, billable_timestamp, first_name, middle_name, last_name, " & _
                                    "location_id, enc_status, pp2.payer_name, pm.financial_class, pe.patient_type_id, pe.rendering_provider_id "
                    ' These format settings target the name expressions, which the ng* constants
                    ' expect to fill the single Patient Name column.
                    .FormatCol(9) = CType(27, TransTypeFormat)
                    .FormatCol(10) = CType(16, TransTypeFormat)

                    ' The code-list indexes 11, 14, 15 and 16 line up with the location, financial
                    ' class, patient type and rendering entries of the column list, so IDs show as
                    ' names.
                    .CodeListFile(11) = "mf_location_mstr,location_name,location_id"
                    .CodeListFile(14) = "ml_fin_class"
                    .CodeListFile(15) = "ml_pat_type"
                    .CodeListFile(16) = "mfATT0"
                    ' Row cap comes from a user preference.
                    .MaxRecords = mcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.FrmAllwEncsC989modifyAhReg4990To300, False)
                End With
                iAnswer = mcMisc.Process(mcODBC.DBTransMulti(lstListing, mcTrans, miNumCols, mlNumRows))

                ' Str puts a leading space before non-negative numbers, for example " 5".
                lblNumRecs.Text = Str(mlNumRows)	  'number of records found, write to screen

                If mlNumRows > 0 Then
                    For i = 0 To mclstListing.ListCount - 1
                        ' Clears any picture left in the first column of each row.
                        mclstListing.CellPicture(i, 0, vbNullString) = Nothing

                        'for statement.ini project; if the role is null (probably an old accounting
                        'supplied statement), set a default value
                        If lstListing.List(i, ngPrimaryPayer).Text = Nothing Then
                            lstListing.List(i, ngPrimaryPayer).Text = "Patient" 'patient is the default role
                        End If

                        ' Zero-fills the hidden sort copy of the encounter number to 12
                        ' characters; FormatListBox routes the Enc Nbr header sort to this column.
                        lstListing.List(i, ngSortEncounterNbr).Text = mcMisc.PadString(lstListing.List(i, ngSortEncounterNbr).Text, "0", 12)
                        If lstListing.List(i, ngFinancialClass).Text = Nothing Then
                            ' An empty financial class falls back to an enterprise preference.
                            lstListing.List(i, ngFinancialClass).Text = mcODBC.GetEnterprisePref(4037, False)
                        End If

                    Next i
                    ' The first search expands the form to show results; later searches leave it
                    ' expanded.
                    If fraEncounters.Visible = False Then
                        MMSetupFormStyle(ngExpanded)
                    End If
                    If lstListing.Visible = True Then
                        lstListing.Focus()
                    End If
                    ' Makes the first row current and selected, so Enter or Select works at once.
                    mclstListing.ListIndex = 0
                    mclstListing.Selected(0) = True
                    ' The reset path sorts by encounter number descending and marks the header,
                    ' clearing the previous marker.
                    Call MMSortList(ngEncounterNbr, True)
                Else
                    If fraEncounters.Visible = False Then
                        MMSetupFormStyle(ngExpanded)
                    End If
                    If lstListing.Visible = True Then
                        lstListing.Focus()
                    End If
                    mclstListing.ListIndex = 0
                    ' With no rows the message label is shown. The list is still expanded and
                    ' sorted so the header marker stays consistent.
                    lblMessage.Visible = True
                    lblMessage.BackColor = Color.White
                    Call MMSortList(ngEncounterNbr, True)
                End If

            ' Fills the search fields for PersonID in two reads. The person row supplies slots 1
            ' to 7 in column order, then the practice's patient row supplies the medical record
            ' number.
            Case "DEFAULT_DEMO"

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "person"
                    .Columns = "last_name,first_name,middle_name,prior_last_name,ssn,sex,date_of_birth"
                    .Where = "where person_id = '" & SqlText(msPersonID) & "'"
                    ' Birth date is the seventh column and gets a date format.
                    .FormatCol(7) = CType(13, TransTypeFormat)

                End With
                moTrans(1) = txtLast
                moTrans(2) = txtFirst
                moTrans(3) = txtMiddle
                moTrans(4) = txtPrev
                moTrans(5) = txtSSNbr
                moTrans(6) = cboSex
                moTrans(7) = txtBirthDate

                iAnswer = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                'SSN is not a unique field for pt identification, use MedicalRecord
                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "patient"
                    .Columns = "med_rec_nbr"
                    .Where = "where person_id = '" & SqlText(msPersonID) & "' and practice_id = '" & SqlText(mcMisc.PracticeID) & "'"
                End With
                ' Only slot 1 is rebound; the query names one column, so slots 2 to 7 from the
                ' previous read are not used.
                moTrans(1) = txtMedRec
                iAnswer = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        End Select

    End Sub

    ''' <summary>
    ''' After the user drags a column, hidden key columns (0 to 3 and 6) and, without locations, the
    ''' Location column are forced back to zero width.
    ''' </summary>
    Private Sub lstListing_ColumnSize() Handles lstListing.ColumnSize
        With mclstListing
            If .ColumnWidth(0) <> 0 Then
                .ColumnWidth(0) = 0
            End If

            If .ColumnWidth(1) <> 0 Then
                .ColumnWidth(1) = 0
            End If

            If .ColumnWidth(2) <> 0 Then
                .ColumnWidth(2) = 0
            End If

            If .ColumnWidth(3) <> 0 Then
                .ColumnWidth(3) = 0
            End If

            If .ColumnWidth(6) <> 0 Then
                .ColumnWidth(6) = 0
            End If

            'Remove this column if not needed
            If mbNoLocation = True Then
                If .ColumnWidth(10) = 0 Then

                Else
                    .ColumnWidth(10) = 0
                End If
            End If

            ' Recalculated after the widths settle so scrolling matches what is visible.
            .RecalcHorizontalExtent()

        End With


    End Sub

    ''' <summary>
    ''' A left click on a column header sorts by that column; clicks in rows do nothing here.
    ''' </summary>
    Private Sub lsListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick

        If Button = 1 Then

            If ColNum < -1 Then
                Exit Sub
            End If

            If AreaType = Epm.Components.ListBox.ListBoxAreaType.constColumn Then
                ' Without a reset flag MMSortList toggles the direction on repeated clicks of the
                ' same header.
                MMSortList(ColNum)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A double-click on row text picks the current row or rows; header or other areas are ignored.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick

        If AreaType <> Epm.Components.ListBox.ListBoxAreaType.constText Then
            Exit Sub
        End If

        If mclstListing.ListIndex < 0 Then
            Exit Sub
        End If

        MMSelect()

    End Sub

    ''' <summary>
    ''' Enter picks the current selection when the list has rows.
    ''' </summary>
    Private Sub lstListing_KeyPress(ByRef KeyAscii As Short) Handles lstListing.KeyPress

        If lstListing.ListCount > 0 And KeyAscii = System.Windows.Forms.Keys.Return Then
            MMSelect()
        End If

    End Sub


    ''' <summary>
    ''' A right-click shows a New/Select menu for the recorded selection. Any other button release
    ''' records which rows are selected. A release outside any row does nothing.
    ''' </summary>
    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstListing.MouseUp

        Dim popuplist As New Epm.Components.PopupMenu.MITAREXPopupMenuList
        Dim iItemsSelected As Integer
        Dim i As Short
        Dim iAnswer As Short

        i = lstListing.HitTest(CInt(X), CInt(Y))

        If i < 0 Then
            Exit Sub
        End If

        If Button = 2 Then
            With popuplist
                mclstListing.Refresh()
                ' If no snapshot exists yet, the current selection is recorded first.
                If miSelectedItems Is Nothing Then
                    ' ReDim(n) makes n + 1 slots. With 3 rows selected there are 4 slots, 0 to 3,
                    ' and the loop below reapplies slots 0 to 2, which are the filled ones.
                    ReDim miSelectedItems(lstListing.SelectCount())
                    For i = 0 To mclstListing.ListCount - 1
                        If mclstListing.Selected(i) Then
                            miSelectedItems(iItemsSelected) = i
                            iItemsSelected = iItemsSelected + 1
                        End If
                    Next
                End If

                For i = 0 To miSelectedItems.Length - 2
                    mclstListing.Selected(miSelectedItems(i)) = True
                Next

                ' Items are numbered from 1: item 1 is New and item 2 is Select, matching the Case
                ' values below.
                .AddItem("&New...", 0, True, True, False)
                .AddItem("&Select", 0, True, True, False)

                ' New is offered only in the appointment search, and only when adding is allowed.
                If msMode = mmModeApptSearch Then
                    .Item(1).Enabled = mbAllowAdd
                Else
                    .Item(1).Enabled = False
                End If
                '  Will unsolicited select events fire from the popup menu
                If mclstListing.ListIndex >= 0 Then
                    iAnswer = .PopupMenu(2, Nothing)
                Else
                    ' With no current row, Select is disabled before the menu opens.
                    .Item(2).Enabled = False
                    iAnswer = .PopupMenu(-1, Nothing)
                End If


                Select Case iAnswer

                    Case 1
                        MMAddEncounter()
                    Case 2
                        MMSelect()

                End Select
            End With

        Else
            ' The old snapshot is dropped and rebuilt from the current selection.
            miSelectedItems = Nothing
            ReDim miSelectedItems(lstListing.SelectCount)
            For i = 0 To mclstListing.ListCount - 1
                If mclstListing.Selected(i) Then
                    miSelectedItems(iItemsSelected) = i
                    iItemsSelected = iItemsSelected + 1
                End If
            Next

        End If

        ' The menu object is destroyed on every path that gets past the hit test, including left
        ' clicks.
        Call popuplist.Destroy()
        popuplist = Nothing

    End Sub

    ''' <summary>
    ''' Birth date, From and Thru re-check the criteria on every change. The name, medical record
    ''' and SSN boxes only do so at length 0 or 1.
    ''' </summary>
    Private Sub txtBirthDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBirthDate.Change
        ValidateSearch()
    End Sub
    Private Sub txtBirthDate_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtBirthDate.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub

    Private Sub txtFirst_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFirst.Change
        ' Checks only when the text crosses between empty and one character. Typing "Sm" checks at
        ' "S" but not at "Sm", and deleting back to empty checks again, which is when the lock
        ' state can change.
        If Len(CType(txtFirst, System.Windows.Forms.MaskedTextBox).Text) <= 1 Then
            ValidateSearch()
        End If
    End Sub
    Private Sub txtFirst_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtFirst.KeyPressEvent

        ' Enter in any criteria box runs the search.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub

    Private Sub txtFrom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Change

        ValidateSearch()

    End Sub
    Private Sub txtLast_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLast.Change
        If Len(CType(txtLast, System.Windows.Forms.MaskedTextBox).Text) <= 1 Then
            ValidateSearch()
        End If
    End Sub
    Private Sub txtLast_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtLast.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub
    Private Sub txtMedRec_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMedRec.Change
        If Len(CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text) <= 1 Then
            ValidateSearch()
        End If
    End Sub
    Private Sub txtMedRec_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMedRec.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub
    Private Sub txtMiddle_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMiddle.Change
        If Len(CType(txtMiddle, System.Windows.Forms.MaskedTextBox).Text) <= 1 Then
            ValidateSearch()
        End If
    End Sub
    Private Sub txtMiddle_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMiddle.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub
    Private Sub txtPrev_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrev.Change
        If Len(CType(txtPrev, System.Windows.Forms.MaskedTextBox).Text) <= 1 Then
            ValidateSearch()
        End If
    End Sub
    Private Sub txtPrev_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPrev.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub

    Private Sub txtSSNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSSNbr.Change
        If Len(txtSSNbr.RawData) <= 1 Then
            ValidateSearch()
        End If
    End Sub

    Private Sub txtSSNbr_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSSNbr.KeyPressEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            MMFindEncounters()
        End If

    End Sub

    Private Sub txtThru_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThru.Change

        ValidateSearch()

    End Sub

    ''' <summary>
    ''' Keeps the search criteria exclusive, in the same order SQL uses them. A medical record
    ''' number locks everything except SSN; an SSN locks everything including the medical record
    ''' box; any other criterion locks medical record and SSN; with nothing entered all fields are
    ''' enabled again.
    ''' </summary>
    Private Sub ValidateSearch()

        If CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text <> vbNullString Then
            txtLast.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtFirst.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtMiddle.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtPrev.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtSSNbr.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtBirthDate.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
            cboSex.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            cboRendering.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            ' Without locations the hidden combo's colour is left alone, though it is still
            ' disabled below.
            If mbNoLocation = False Then
                cboServiceLocation.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            End If
            txtFrom.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtThru.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)

            txtLast.DisplayOnly = True
            txtFirst.DisplayOnly = True
            txtMiddle.DisplayOnly = True
            txtPrev.DisplayOnly = True
            ' SSN is shown in the disabled colour but stays editable, as the existing note says.
            txtSSNbr.DisplayOnly = False			    'Let the user add MedRec and SSN
            txtBirthDate.ReadOnly = True
            cboSex.Enabled = False
            cboRendering.Enabled = False
            cboServiceLocation.Enabled = False
            txtFrom.ReadOnly = True
            txtThru.ReadOnly = True
        ElseIf txtSSNbr.RawData <> vbNullString Then
            txtLast.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtFirst.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtMiddle.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtPrev.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtMedRec.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtBirthDate.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
            cboSex.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            cboRendering.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            If mbNoLocation = False Then
                cboServiceLocation.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            End If
            txtFrom.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtThru.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)

            txtLast.DisplayOnly = True
            txtFirst.DisplayOnly = True
            txtMiddle.DisplayOnly = True
            txtPrev.DisplayOnly = True
            txtMedRec.DisplayOnly = True
            txtBirthDate.ReadOnly = True
            cboSex.Enabled = False
            cboRendering.Enabled = False
            cboServiceLocation.Enabled = False
            txtFrom.ReadOnly = True
            txtThru.ReadOnly = True

        ElseIf CType(txtLast, System.Windows.Forms.MaskedTextBox).Text <> vbNullString Or CType(txtFirst, System.Windows.Forms.MaskedTextBox).Text <> vbNullString Or CType(txtMiddle, System.Windows.Forms.MaskedTextBox).Text <> vbNullString Or CType(txtPrev, System.Windows.Forms.MaskedTextBox).Text <> vbNullString Or txtBirthDate.RawData <> vbNullString Or cboSex.ListIndex > -1 Or txtFrom.RawData <> vbNullString Or txtThru.RawData <> vbNullString Or cboServiceLocation.CtlText <> vbNullString Or cboRendering.CtlText <> vbNullString Then  'Let the user add MedRec and SSN
            txtMedRec.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            txtSSNbr.BackColor = Color.FromName(mcMisc.mmDisabledBackground)

            txtMedRec.DisplayOnly = True
            txtSSNbr.DisplayOnly = True
        Else
            ' This restores every field, including the location combo, even when mbNoLocation hid
            ' it.
            txtLast.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtFirst.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtMiddle.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtPrev.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtMedRec.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtSSNbr.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtBirthDate.CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
            cboSex.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            cboRendering.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            cboServiceLocation.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtFrom.CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
            txtThru.CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)

            txtLast.DisplayOnly = False
            txtFirst.DisplayOnly = False
            txtMiddle.DisplayOnly = False
            txtPrev.DisplayOnly = False
            txtMedRec.DisplayOnly = False
            txtSSNbr.DisplayOnly = False
            txtBirthDate.ReadOnly = False
            cboSex.Enabled = True
            cboRendering.Enabled = True
            cboServiceLocation.Enabled = True
            txtFrom.ReadOnly = False
            txtThru.ReadOnly = False
        End If
    End Sub
#Region "Where Conditional"

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; ab'c becomes
    ''' ab''c.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the extra WHERE text for one section, with each part starting with AND. The result
    ''' is Nothing when the section adds no criteria; concatenation treats that as empty.
    ''' </summary>
    Private Function SetWhere(ByRef sSection As String) As String
        ' Purpose: Forms specific WHERE conditional
        Dim SearchParse As New Epm.Components.Search.Parse.MITAREXSearchParse
        Dim iLooper As Short
        Dim sConditional As String = Nothing
        Dim mvDestData As Object

        Select Case sSection

            Case "MedRec"
                ' The number typed is passed through PadString with a "0" fill to 12 and the
                ' rightmost 12 characters are kept, so the comparison uses that fixed width.
                If CStr(CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text) <> vbNullString Then
                    sConditional = " and pt.med_rec_nbr = '" & SqlText(Strings.Right(mcMisc.PadString((CType(txtMedRec, System.Windows.Forms.MaskedTextBox).Text), "0", 12), 12)) & "'"
                End If

            Case "SSN"
                If txtSSNbr.RawData <> vbNullString Then
                    sConditional = " and per.ssn = '" & SqlText(txtSSNbr.RawData) & "'"
                End If
            Case mmModeMultiSiteId
                ' EncounterNbr must be assigned before this runs, since Length is read on a
                ' Nothing string would throw.
                If msEncNbr.Length > 0 Then
                    sConditional = " and pe.enc_nbr = '" & SqlText(msEncNbr) & "'"
                End If

            Case "Else"
                ' Pairs each name box with its column: first array holds the typed values, second
                ' the column names, by the same index.
                mvDestData = New Object() {New Object() {txtLast.RawData, txtFirst.RawData, txtMiddle.RawData, txtPrev.RawData}, New Object() {"per.last_name", "per.first_name", "per.middle_name", "per.prior_last_name"}}
                For iLooper = 0 To 3
                    ' Empty boxes are skipped. Each filled one adds " AND " plus the parsed
                    ' condition for its column.
                    If Len(mvDestData(0)(iLooper)) <> 0 Then

                        ' remove a trailing " AND " left by the last operation
                        sConditional = sConditional & " AND " & SearchParse.MMParse(CStr(mvDestData(0)(iLooper)), CStr(mvDestData(1)(iLooper)))
                        ' Because " AND " was just prepended, the text is at least five characters
                        ' long, so the Substring call cannot run past the start.
                        If UCase(sConditional.Substring(sConditional.Length - 5)) = " AND " Then
                            sConditional = sConditional.Substring(0, sConditional.Length - 5)
                        End If
                    End If
                Next iLooper

                If txtBirthDate.RawData <> vbNullString Then
                    ' Birth date matches exactly, in the database date format.
                    sConditional = sConditional & " and per.date_of_birth = '" & mcODBC.DBFormat(txtBirthDate.CtlText, TransTypeFormat.mmDate) & "'"
                End If

                If cboSex.ListIndex() > -1 Then
                    ' Compares against the value in column 1 of the chosen sex entry, not its
                    ' display text.
                    sConditional = sConditional & " and per.sex = '" & mcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex()) & "'"
                End If

                'multi select renderings
                If cboRendering.CtlText <> vbNullString Then
                    ' Rendering and location use multi-select SQL built from the combo's
                    ' selections.
                    sConditional = sConditional & " and " & mcODBC.DBBuildMultiSelectSQL("pe.rendering_provider_id", cboRendering, 1)
                End If
                If mbNoLocation = False Then
                    'Multiselect expansion, replacing previous index logic
                    If cboServiceLocation.CtlText <> vbNullString Then
                        sConditional = sConditional & " and " & mcODBC.DBBuildMultiSelectSQL("pe.location_id", cboServiceLocation, 1)
                    End If
                End If

                If txtFrom.RawData <> vbNullString Then
                    ' From starts at 00:00:00 and Thru ends at 23:59:59, so both bounds include
                    ' whole days; From and Thru on the same date cover that entire day.
                    sConditional = sConditional & " and pe.billable_timestamp >= " & mcODBC.GetDBConvert("'" & mcODBC.DBFormat(txtFrom.CtlText, TransTypeFormat.mmDate) & " 00:00:00'", "timestamp", "YYYYMMDD HH24:MI:SS") & " "
                End If

                If txtThru.RawData <> vbNullString Then
                    sConditional = sConditional & " and pe.billable_timestamp <= " & mcODBC.GetDBConvert("'" & mcODBC.DBFormat(txtThru.CtlText, TransTypeFormat.mmDate) & " 23:59:59'", "timestamp", "YYYYMMDD HH24:MI:SS") & " "
                End If

                If msMode = mmModeStatements Then
                    ' The statements search keeps only encounters with guarantor type 'P'.
                    sConditional = sConditional & " AND pe.guar_type = 'P' "
                End If

        End Select

        SetWhere = sConditional
    End Function

#End Region

#End Region

#End Region

#Region "Support Routines"

    ''' <summary>
    ''' Sorts the list and moves the header arrow. With vReset it always sorts descending on the
    ''' encounter-number sort key; otherwise a header click toggles between ascending and
    ''' descending.
    ''' </summary>
    Private Sub MMSortList(ByRef ColNum As Short, Optional ByRef vReset As Object = Nothing)
        ' Static keeps the last sorted column between calls, so the old header arrow can be
        ' cleared.
        Static m_iSortedColumn As Short

        If IsNothing(vReset) Then
            ' A missing vReset means toggle mode.
            vReset = False
        End If

        lstListing.Refresh()
        If vReset Then
            lstListing.ColumnPicture(m_iSortedColumn) = Nothing
            ' The reset sort always uses the key mapped from the Enc Nbr column (column 6), while
            ' the arrow is drawn on ColNum.
            lstListing.SortDependents(-1, mclstListing.SortColumn(ngEncounterNbr), Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
            lstListing.ColumnPicture(ColNum) = pSortDesc
            m_iSortedColumn = ColNum
        Else
            ' Column 0 is never sorted.
            If ColNum > 0 Then
                ' Direction is read from the header picture. If it is the ascending image the
                ' column flips to descending; otherwise it sorts ascending, including the first
                ' click on a new column.
                If lstListing.ColumnPicture(ColNum) IsNot Nothing AndAlso lstListing.ColumnPicture(ColNum).Equals(pSortAsc) Then
                    lstListing.SortDependents(-1, mclstListing.SortColumn(ColNum), Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                    lstListing.ColumnPicture(ColNum) = pSortDesc
                Else
                    lstListing.ColumnPicture(m_iSortedColumn) = Nothing
                    lstListing.SortDependents(-1, mclstListing.SortColumn(ColNum), Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                    lstListing.ColumnPicture(ColNum) = pSortAsc
                    m_iSortedColumn = ColNum
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out the form for style 0 (results hidden) or 1 (results shown). Buttons are placed 120
    ''' twips (8 px at 96 DPI) below the visible frame and the form height is recomputed from them.
    ''' Any other value shows a message and leaves the layout unchanged.
    ''' </summary>
    Private Sub MMSetupFormStyle(ByRef iStyle As Short)

        Dim iHeight As Integer

        Select Case iStyle
            Case 0

                cmdClear.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraSearch.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraSearch.Height) + 120))
                fraEncounters.Visible = False
                lstListing.TabStop = False

            Case 1
                cmdClear.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraEncounters.Top) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(fraEncounters.Height) + 120))
                fraEncounters.Visible = True
                lstListing.TabStop = True

            Case Else
                mcMisc.ShowMessageBox("Internal formatting error.  Unsupported appt search mode found." & vbCrLf & "Please contact technical support.", MsgBoxStyle.Exclamation)
                Exit Sub
        End Select

        ' All four buttons share the row set by cmdClear.Top.
        iHeight = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(cmdClear.Top))
        cmdFind.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(iHeight))
        cmdClose.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(iHeight))
        cmdAdd.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(iHeight))
        ' Height is the button row plus the button height plus 675 twips (45 px at 96 DPI) for the
        ' form border and margin.
        Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(iHeight + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(cmdClear.Height) + 675))

    End Sub

#End Region

#Region "Event Code"

    ''' <summary>
    ''' Unlike the sex and location combos, no ValidateSearch call is made here, so a rendering
    ''' choice is picked up by the next criteria check from another field.
    ''' </summary>
    Private Sub cboRendering_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.ClickEvent
        gcEventSettings.UseObject(cboRendering, Epm.Components.EventSettings.EventAction.ngEAClickCombo)

    End Sub

    Private Sub cboRendering_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.CloseUp
        cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub

    Private Sub cboRendering_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboRendering.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(cboRendering, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboRendering_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.Leave
        cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub

#End Region

#Region "IModalScreenCCOWCommon"
    ''' <summary>
    ''' Always False: this lookup holds no unsaved changes to report.
    ''' </summary>
    Public Function CCOWDirtyFlag() As Boolean

        CCOWDirtyFlag = False

    End Function

    ''' <summary>
    ''' Always empty: there is no custom message to show.
    ''' </summary>
    Public Function CCOWDefinedMessage() As String

        CCOWDefinedMessage = vbNullString

    End Function
#End Region

End Class
