' Lets a caller open one of many dialog forms through a single COM-visible object, fill it with
' input values, and read its results afterwards. The caller first supplies the shared service
' objects, through InitCom or the six-argument constructor. It then sets the write-only input
' properties and sets DisplayForm to one of the Mode* values. Calling Go builds the matching form,
' passes it the services and the stored inputs, and runs it, all between a playbook register and
' unregister call. The Status* and result properties read from the form instance kept for that
' mode. The find-report form is the exception: it stays alive between calls, and its button events
' are raised again as this class's own events.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

''' <summary>
''' The ComClass attribute exposes this class to COM under the three fixed identifiers declared just
''' below, together with its public members and events.
''' </summary>
<ComClass(MITAREXSystemForms.ClassId, MITAREXSystemForms.InterfaceId, MITAREXSystemForms.EventsId)> Public Class MITAREXSystemForms
    ''' <summary>
    ''' COM clients bind by these identifiers, so changing any of them changes the identity that
    ''' registered clients look up.
    ''' </summary>
    Public Const ClassId As String = "6C1498F6-3F7B-46C3-95F0-3B0709188E49"
    Public Const InterfaceId As String = "73594D20-FA07-449F-9238-1299E0F43363"
    Public Const EventsId As String = "1C61B422-7834-407D-8059-D68DB3076516"

    ''' <summary>
    ''' Service objects handed to every form that Go creates. They are set only by InitCom or the
    ''' parameterized constructor. Go dereferences mcPlaybook before doing anything else, so it must
    ''' not be Nothing when Go runs.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcSecurity As MITAREXSecurity
    Private mcPlaybook As MITAREXPlayBook
    Private mcEventSettings As MITAREXEventSettings
    Private meSource As SourceApplication
    Private Const ngEncounter As Short = 1
    Private Const ngAccount As Short = 2
    ''' <summary>
    ''' Set through DisplayForm. Go compares it against the Mode* property values to choose which
    ''' form to open.
    ''' </summary>
    Private myForm As Byte
    ''' <summary>
    ''' Set through Mode and passed unchanged to most forms. The statement late-fee case reads it
    ''' differently: any value above zero opens the late-fee screen, and zero or a negative value
    ''' opens the preference screen.
    ''' </summary>
    Private miMode As Short
    Private msPrevPass As String = String.Empty
    ''' <summary>
    ''' Set through Caption1 and Caption2. Only ModeGraph reads them, using msMisc1 as the patient
    ''' name and msMisc2 as the graph type.
    ''' </summary>
    Private msMisc1 As String = String.Empty
    Private msMisc2 As String = String.Empty
    ''' <summary>
    ''' General-purpose keys whose meaning depends on the mode. For example, msKeyID becomes the
    ''' graph HIN, the provider alias, an encounter or person id for sliding fee, the
    ''' head-of-household id for family info, or the user id for the ERX link.
    ''' </summary>
    Private msKeyID As String = String.Empty
    Private msAltKeyID As String = String.Empty
    Private msAltKeyID2 As String = String.Empty
    Private msDate1 As String = String.Empty
    Private msDate2 As String = String.Empty
    Private msLibraryName As String = String.Empty
    Private msLibraryDesc As String = String.Empty
    Private msChargeNote As String = String.Empty
    Private msCreateDate As String = String.Empty
    Private msPersonID As String = String.Empty
    Private msEncounterID As String = String.Empty
    Private msAppointmentID As String = String.Empty
    Private msNoteID As String = String.Empty
    Private msFolder As String = String.Empty
    Private msAlertID As String = String.Empty
    Private msSourceID As String = String.Empty
    Private msSourceType As String = String.Empty
    Private msSourceColumn As String = String.Empty
    ''' <summary>
    ''' Chooses the branch in ProcessNotes. A value that matches no case opens nothing and leaves
    ''' StatusNotes at 0.
    ''' </summary>
    Private meNoteMode As SystemFormsNoteMode
    ''' <summary>
    ''' Late-bound history list passed to the notes form. Only the charge-note branch and the
    ''' history branch use it.
    ''' </summary>
    Private mclstHistory As Object
    ''' <summary>
    ''' Holds the return value of the notes-form method that ProcessNotes called. It is reset to 0
    ''' at the start of each ProcessNotes run.
    ''' </summary>
    Private miStatusNotes As Short
    Private msSlidingFeeSchedulesID As String = String.Empty
    Private miSlidingFeeMode As Short
    Private mbPracticeMode As Boolean
    Private msPersonFamilyInfoID As String = String.Empty
    Private msCodeType As String = String.Empty
    Private mbDisableFamilyInfo As Boolean
    Private mbDisableSlidingFee As Boolean
    Private msDocID As String = String.Empty
    Private msPageID As String = String.Empty
    Private msHeaderText As String = String.Empty
    Private msUserDefinedText As String = String.Empty
    Private mbEncounterNoteSealed As Boolean
    Private mbQuickNoteSealed As Boolean
    Private mbAccountNoteSealed As Boolean
    Private mbICSNoteSealed As Boolean
    Private mbICSDocTypePrintable As Boolean
    ''' <summary>
    ''' Unlike the string fields above, these copay ids and the sig-event fields start as Nothing,
    ''' not as empty strings.
    ''' </summary>
    Private msPayerID As String
    Private msPersonPayerID As String
    Private msPayerCopayID As String
    Private msPersonPayerCopayID As String
    ''' <summary>
    ''' Chooses the branch in ProcessCoPay. Any other value leaves StatusCoPay at 0.
    ''' </summary>
    Private meCoPayMode As SystemFormsCoPayMode
    Private miStatusCoPay As Integer
    Private msSigEvent As String
    Private msSigEventID As String

    ''' <summary>
    ''' One field per form. Each Go for a mode replaces that mode's previous instance, except the
    ''' find-report form. The result properties below dereference these fields without checking
    ''' them, so each one needs its mode to have run at least once.
    ''' </summary>
    Private mfrmAbout As frmAbout
    Private mfrmAMNotes As frmAMNotes
    Private mfrmAMPatProv As frmAMPatProv
    Private mfrmPatStatusDesignation As frmPatStatusDesignation
    Private mfrmAMSigEvents As frmAMSigEvents
    Private mfrmFamilyInfo As frmFamilyInfo
    Private mfrmFindSpread As frmFindSpread
    Private mfrmCopay As frmCopay
    Private mfrmGraph As frmGraph
    Private mfrmInterfaceLink As frmInterfaceLink
    Private mfrmLDAPLink As frmLDAPLink
    Private mfrmAuthLink As frmAuthLink
    Private mfrmLDAPSetup As frmLDAPSetup
    Private mfrmEPCSSetup As frmEPCSSetup
    Private mfrmNoteDialog As frmNoteDialog
    Private mfrmPracticeClosing As frmPracticeClosing
    Private mfrmSlidingFeeVerification As frmSlidingFeeVerification
    Private mfrmStatementLateFee As frmStatementLateFee
    ''' <summary>
    ''' Only the ModeFindSpread branch updates this flag. It keeps its last value through Go calls
    ''' for any other mode.
    ''' </summary>
    Private mbIsCanceled As Boolean = False
    Private mIsReportSearchCancelled As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses at the end of the class attach when a form
    ''' is assigned and detach when the field is set to Nothing.
    ''' </summary>
    Private WithEvents mfrmFindReport As frmFindReport

    ''' <summary>
    ''' Returns the Boolean flag converted by CStr, which gives "True" or "False".
    ''' </summary>
    Public ReadOnly Property IsCanceled As String
        Get
            Return CStr(mbIsCanceled)
        End Get
    End Property


    Public WriteOnly Property AccountNoteSealed() As Boolean
        Set(ByVal Value As Boolean)
            mbAccountNoteSealed = Value
        End Set
    End Property
    Public WriteOnly Property EncounterNoteSealed() As Boolean
        Set(ByVal Value As Boolean)
            mbEncounterNoteSealed = Value
        End Set
    End Property
    Public WriteOnly Property QuickNoteSealed() As Boolean
        Set(ByVal Value As Boolean)
            mbQuickNoteSealed = Value
        End Set
    End Property
    Public WriteOnly Property ICSNoteSealed() As Boolean
        Set(ByVal Value As Boolean)
            mbICSNoteSealed = Value
        End Set
    End Property
    Public WriteOnly Property ICSDocTypePrintable() As Boolean
        Set(ByVal Value As Boolean)
            mbICSDocTypePrintable = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as Object and passed straight through to the notes form for the charge-note and
    ''' history modes.
    ''' </summary>
    Public WriteOnly Property lstHistory() As Object
        Set(ByVal Value As Object)
            mclstHistory = Value
        End Set
    End Property
    Public WriteOnly Property NoteMode() As SystemFormsNoteMode
        Set(ByVal Value As SystemFormsNoteMode)
            meNoteMode = Value
        End Set
    End Property
    Public WriteOnly Property AlertID() As String
        Set(ByVal Value As String)
            msAlertID = Value
        End Set
    End Property
    Public WriteOnly Property SourceColumn() As String
        Set(ByVal Value As String)
            msSourceColumn = Value
        End Set
    End Property
    Public WriteOnly Property SourceID() As String
        Set(ByVal Value As String)
            msSourceID = Value
        End Set
    End Property
    ''' <summary>
    ''' Read back by Go through Me.SlidingFeeSchedulesID and forwarded to the sliding-fee form.
    ''' </summary>
    Public Property SlidingFeeSchedulesID() As String
        Get
            Return msSlidingFeeSchedulesID
        End Get
        Set(ByVal Value As String)
            msSlidingFeeSchedulesID = Value
        End Set
    End Property
    Public Property PersonFamilyInfoId() As String
        Get
            Return msPersonFamilyInfoID
        End Get
        Set(ByVal Value As String)
            msPersonFamilyInfoID = Value
        End Set
    End Property
    ''' <summary>
    ''' Go compares this against 1. A value of 1 sends KeyID to the sliding-fee form as an encounter
    ''' id, and any other value sends KeyID as a person id.
    ''' </summary>
    Public Property SlidingFeeMode() As Short
        Get
            SlidingFeeMode = miSlidingFeeMode
        End Get
        Set(ByVal Value As Short)
            miSlidingFeeMode = Value
        End Set
    End Property
    Public WriteOnly Property HeaderText() As String
        Set(ByVal Value As String)
            msHeaderText = Value
        End Set
    End Property
    Public WriteOnly Property UserDefinedText() As String
        Set(ByVal Value As String)
            msUserDefinedText = Value
        End Set
    End Property
    Public WriteOnly Property SourceType() As String
        Set(ByVal Value As String)
            msSourceType = Value
        End Set
    End Property
    Public WriteOnly Property CreateDate() As String
        Set(ByVal Value As String)
            msCreateDate = Value
        End Set
    End Property
    Public WriteOnly Property NoteID() As String
        Set(ByVal Value As String)
            msNoteID = Value
        End Set
    End Property
    Public WriteOnly Property EncID() As String
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property
    Public Property DocID() As String
        Get
            Return msDocID
        End Get
        Set(ByVal Value As String)
            msDocID = Value
        End Set
    End Property
    Public Property PageID() As String
        Get
            Return msPageID
        End Get
        Set(ByVal Value As String)
            msPageID = Value
        End Set
    End Property
    Public WriteOnly Property ApptID() As String
        Set(ByVal Value As String)
            msAppointmentID = Value
        End Set
    End Property
    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property
    Public WriteOnly Property Folder() As String
        Set(ByVal Value As String)
            msFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' Read and write, because the charge-note branch writes back the text the notes form returns.
    ''' </summary>
    Public Property ChargeNote() As String
        Get
            ChargeNote = msChargeNote
        End Get
        Set(ByVal Value As String)
            msChargeNote = Value
        End Set
    End Property
    Public WriteOnly Property LibraryName() As String
        Set(ByVal Value As String)
            msLibraryName = Value
        End Set
    End Property
    Public WriteOnly Property LibraryDesc() As String
        Set(ByVal Value As String)
            msLibraryDesc = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads from the last note dialog created by ModeNoteDialog. Before the first such Go, the
    ''' field is Nothing.
    ''' </summary>
    Public ReadOnly Property StatusNoteDialog() As String
        Get
            StatusNoteDialog = mfrmNoteDialog.Status
        End Get
    End Property
    Public ReadOnly Property NoteSubject() As String
        Get
            NoteSubject = mfrmNoteDialog.NoteSubject
        End Get

    End Property
    Public ReadOnly Property FindString() As String
        Get
            FindString = mfrmFindSpread.FindString
        End Get
    End Property


    ''' <summary>
    ''' Reads and writes the find-report form directly, with no Nothing check. It therefore needs
    ''' ModeFindReport Go to have run, and OnEscClicked not to have run since.
    ''' </summary>
    Public Property ReportSearchCount() As Integer
        Get
            ReportSearchCount = mfrmFindReport.SetReportSearchCount
        End Get
        Set(ByVal value As Integer)
            mfrmFindReport.SetReportSearchCount = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike ReportSearchCount, this property tolerates a missing form. The getter returns an
    ''' empty string and the setter is ignored.
    ''' </summary>
    Public Property SearchKeyWord() As String
        Get
            If (Not mfrmFindReport Is Nothing) Then
                SearchKeyWord = mfrmFindReport.FindString
            Else
                SearchKeyWord = String.Empty
            End If

        End Get
        Set(ByVal Value As String)
            If (Not mfrmFindReport Is Nothing) Then
                mfrmFindReport.FindString = Value
            End If
        End Set
    End Property

    'Notify form that search is completed and The Counters and Buttons click[stop, next, previous] should be disabled
    Public Sub OnSearchCompleted()
        ' Passes Nothing as the event argument to the form's stop-button routine, so that routine
        ' is invoked as though Stop had been pressed. This needs the find-report form to exist.
        mfrmFindReport.OnStopButtonClicked(Nothing)
    End Sub

    'Notify form that esc key is pressed and the form should be closed
    Public Sub OnEscClicked()
        ' After Close the field is cleared, so a later ModeFindReport Go creates a new form.
        mfrmFindReport.Close()
        ' Clearing the WithEvents field also detaches the button handlers below from the closed
        ' form.
        mfrmFindReport = Nothing
    End Sub

    ''' <summary>
    ''' Comes from the find-spread form, which only ModeFindSpread creates. SearchMatchCase below
    ''' reads the find-report form instead.
    ''' </summary>
    Public ReadOnly Property MatchCase() As Boolean
        Get
            MatchCase = mfrmFindSpread.MatchCase
        End Get
    End Property

    Public ReadOnly Property SearchMatchCase() As Boolean
        Get
            SearchMatchCase = mfrmFindReport.MatchCase
        End Get
    End Property

    Public ReadOnly Property EditorEnum() As String
        Get
            EditorEnum = mfrmNoteDialog.EditorEnum
        End Get
    End Property

    Public ReadOnly Property TemplatePath() As String
        Get
            TemplatePath = mfrmNoteDialog.TemplatePath
        End Get
    End Property
    Public ReadOnly Property TemplateID() As String
        Get
            TemplateID = mfrmNoteDialog.TemplateID
        End Get
    End Property

    Public ReadOnly Property PracticeLogo() As Boolean
        Get
            PracticeLogo = mfrmNoteDialog.PracticeLogo
        End Get
    End Property

    Public ReadOnly Property PracticeFooter() As Boolean
        Get
            PracticeFooter = mfrmNoteDialog.PracticeFooter
        End Get
    End Property
    Public ReadOnly Property SealNote() As Boolean
        Get
            SealNote = mfrmNoteDialog.SealNote
        End Get
    End Property

    ''' <summary>
    ''' Reads the patient-provider form created by ModePatientProvider.
    ''' </summary>
    Public ReadOnly Property StatusPatProv() As String
        Get
            StatusPatProv = mfrmAMPatProv.Status
        End Get
    End Property

    ''' <summary>
    ''' Holds the result of the last ProcessNotes run. It is 0 when the note mode matched no case.
    ''' </summary>
    Public ReadOnly Property StatusNotes() As Short
        Get
            StatusNotes = miStatusNotes
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the string "3006" when no sliding-fee form has been created, so a caller
    ''' always gets a string.
    ''' </summary>
    Public ReadOnly Property StatusSlidingFee() As String
        Get
            If mfrmSlidingFeeVerification IsNot Nothing Then
                StatusSlidingFee = mfrmSlidingFeeVerification.ReturnCode
            Else
                StatusSlidingFee = CStr(3006)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Uses the same "3006" fallback as StatusSlidingFee, here for when no family-info form exists
    ''' yet.
    ''' </summary>
    Public ReadOnly Property StatusFamilyInfo() As String
        Get
            If mfrmFamilyInfo IsNot Nothing Then
                StatusFamilyInfo = mfrmFamilyInfo.ReturnCode
            Else
                StatusFamilyInfo = CStr(3006)
            End If

        End Get
    End Property
    Public WriteOnly Property KeyID() As String
        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property
    Public WriteOnly Property AltKeyID() As String
        Set(ByVal Value As String)
            msAltKeyID = Value
        End Set
    End Property
    Public WriteOnly Property AltKeyID2() As String
        Set(ByVal Value As String)
            msAltKeyID2 = Value
        End Set
    End Property
    Public WriteOnly Property Date1() As String
        Set(ByVal Value As String)
            msDate1 = Value
        End Set
    End Property
    Public WriteOnly Property Date2() As String
        Set(ByVal Value As String)
            msDate2 = Value
        End Set
    End Property
    Public WriteOnly Property Caption1() As String
        Set(ByVal Value As String)
            msMisc1 = Value
        End Set
    End Property
    Public WriteOnly Property Caption2() As String
        Set(ByVal Value As String)
            msMisc2 = Value
        End Set
    End Property
    'Counter Constants
    Public ReadOnly Property mmCounterPractice() As Short
        Get
            mmCounterPractice = 0
        End Get
    End Property
    Public ReadOnly Property mmCounterNetwork() As Short
        Get
            mmCounterNetwork = 1
        End Get
    End Property
    Public WriteOnly Property PracticeMode() As Boolean
        Set(ByVal Value As Boolean)
            mbPracticeMode = Value
        End Set
    End Property
    Public Property CodeType() As String
        Get
            CodeType = msCodeType
        End Get

        Set(ByVal Value As String)
            msCodeType = Value
        End Set
    End Property
    Public WriteOnly Property Mode() As Short
        Set(ByVal Value As Short)
            miMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Takes one of the Mode* values below. ModeResetCounter (5) and ModeSlidingFeeBatch (21) have
    ''' no case in Go, so passing either one reaches the Case Else message.
    ''' </summary>
    Public WriteOnly Property DisplayForm() As Byte
        Set(ByVal Value As Byte)
            myForm = Value
        End Set
    End Property
    ''' <summary>
    ''' Form selectors compared by Go against myForm. The numbers are not contiguous, for example 1,
    ''' 3, 5, 8, then 10 to 27 with gaps.
    ''' </summary>
    Public ReadOnly Property ModeAbout() As Byte
        Get
            ModeAbout = 1
        End Get
    End Property
    Public ReadOnly Property ModePracticeClosing() As Byte
        Get
            ModePracticeClosing = 3
        End Get
    End Property
    Public ReadOnly Property ModeResetCounter() As Byte
        Get
            ModeResetCounter = 5
        End Get
    End Property
    Public ReadOnly Property ModeGraph() As Byte
        Get
            ModeGraph = 8
        End Get
    End Property
    Public ReadOnly Property ModePatientProvider() As Byte
        Get
            ModePatientProvider = 10
        End Get
    End Property
    Public ReadOnly Property ModeSlidingFeeVerification() As Byte
        Get
            ModeSlidingFeeVerification = 11
        End Get
    End Property
    Public ReadOnly Property ModeNoteDialog() As Byte
        Get
            ModeNoteDialog = 12
        End Get
    End Property
    Public ReadOnly Property ModeSigEventsMaint() As Byte
        Get
            ModeSigEventsMaint = 14
        End Get
    End Property
    Public ReadOnly Property ModeStatementLateFee() As Byte
        Get
            ModeStatementLateFee = 15
        End Get
    End Property
    Public ReadOnly Property ModeNotes() As Byte
        Get
            ModeNotes = 16
        End Get
    End Property
    Public ReadOnly Property ModeIntLink() As Byte
        Get
            ModeIntLink = 17
        End Get
    End Property
    Public ReadOnly Property ModeFamilyInfo() As Byte
        Get
            ModeFamilyInfo = 18
        End Get
    End Property
    Public ReadOnly Property ModeFindSpread() As Byte
        Get
            ModeFindSpread = 19
        End Get
    End Property
    Public ReadOnly Property ModeCoPay() As Byte
        Get
            ModeCoPay = 20
        End Get
    End Property
    Public ReadOnly Property ModeSlidingFeeBatch() As Byte
        Get
            ModeSlidingFeeBatch = 21
        End Get
    End Property
    Public ReadOnly Property ModeLDAPLink() As Byte
        Get
            ModeLDAPLink = 22
        End Get
    End Property
    Public ReadOnly Property ModeERXLink() As Byte
        Get
            ModeERXLink = 23
        End Get
    End Property
    Public ReadOnly Property ModeLDAPSetup() As Byte
        Get
            ModeLDAPSetup = 24
        End Get
    End Property
    Public ReadOnly Property ModeEPCSSetup() As Byte
        Get
            ModeEPCSSetup = 25
        End Get
    End Property
    Public ReadOnly Property ModePatientStatusDesignation() As Byte
        Get
            ModePatientStatusDesignation = 26
        End Get
    End Property
    Public ReadOnly Property ModeFindReport() As Byte
        Get
            ModeFindReport = 27
        End Get
    End Property



    ''' <summary>
    ''' Values a caller can place in Mode. Go forwards miMode as is, so, for example, 3 reaches the
    ''' practice-closing form as the current-closing mode.
    ''' </summary>
    Public ReadOnly Property mmModeNew() As Byte
        Get
            mmModeNew = 1
        End Get
    End Property
    Public ReadOnly Property mmModeOpen() As Byte
        Get
            mmModeOpen = 2
        End Get
    End Property
    Public ReadOnly Property mmModePracClosingCurrent() As Byte
        Get
            mmModePracClosingCurrent = 3
        End Get
    End Property
    Public ReadOnly Property mmModePracClosingOverride() As Byte
        Get
            mmModePracClosingOverride = 4
        End Get
    End Property
    ''' <summary>
    ''' This property and the LateFee* properties below read the late-fee form. They need
    ''' ModeStatementLateFee Go to have run first.
    ''' </summary>
    Public ReadOnly Property StatusStatementLateFee() As String
        Get
            StatusStatementLateFee = mfrmStatementLateFee.Status
        End Get
    End Property

    ''' <summary>
    ''' Reads the interface-link form created by ModeIntLink.
    ''' </summary>
    Public ReadOnly Property StatusIntLink() As String
        Get
            StatusIntLink = mfrmInterfaceLink.Status
        End Get
    End Property

    Public ReadOnly Property LateFeeSIMLibID() As String
        Get
            LateFeeSIMLibID = mfrmStatementLateFee.SIMLibID
        End Get
    End Property

    Public ReadOnly Property LateFeeSIMID() As String
        Get
            LateFeeSIMID = mfrmStatementLateFee.SIMID
        End Get
    End Property

    Public ReadOnly Property LateFeeDays() As Short
        Get
            LateFeeDays = mfrmStatementLateFee.Days
        End Get
    End Property

    Public ReadOnly Property LateFeePercVal() As Double
        Get
            LateFeePercVal = mfrmStatementLateFee.LateFeePercVal
        End Get
    End Property

    ''' <summary>
    ''' Overrides the source value set by InitCom or the constructor. Forms built afterwards receive
    ''' the new value.
    ''' </summary>
    Public WriteOnly Property SourceApp() As SourceApplication
        Set(ByVal Value As SourceApplication)
            meSource = Value
        End Set
    End Property

    Public WriteOnly Property DisableFamilyInfo() As Boolean
        Set(ByVal Value As Boolean)
            mbDisableFamilyInfo = Value
        End Set
    End Property

    Public WriteOnly Property DisableSlidingFee() As Boolean
        Set(ByVal Value As Boolean)
            mbDisableSlidingFee = Value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the shared services for COM clients, which can only create the object through the
    ''' parameterless constructor. Security, playbook and event settings are optional here. Go still
    ''' calls mcPlaybook immediately, though, so a playbook must be provided before Go.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc,
                       ByVal oODBC As NGEPMCDB,
                       Optional ByVal oSecurity As MITAREXSecurity = Nothing,
                       Optional ByVal oPlaybook As MITAREXPlayBook = Nothing,
                       Optional ByVal oEventSettings As MITAREXEventSettings = Nothing,
                       Optional ByVal eSource As SourceApplication = CType(0, SourceApplication))
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
        meSource = eSource
    End Sub

    ''' <summary>
    ''' The parameterless constructor that COM creation uses. It leaves every service field Nothing
    ''' until InitCom is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Sets the same six fields as InitCom for .NET callers, with no optional arguments.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oSecurity As MITAREXSecurity, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal eSource As SourceApplication)
        MyBase.New()

        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
        meSource = eSource
    End Sub

    ''' <summary>
    ''' Selects the ProcessCoPay branch. Set it together with the payer ids that branch reads.
    ''' </summary>
    Public WriteOnly Property CoPayMode() As SystemFormsCoPayMode
        Set(ByVal Value As SystemFormsCoPayMode)
            meCoPayMode = Value
        End Set
    End Property
    Public Property SigEvent() As String
        Get
            SigEvent = msSigEvent
        End Get
        Set(ByVal Value As String)
            msSigEvent = Value
        End Set
    End Property
    Public Property SigEventID() As String
        Get
            SigEventID = msSigEventID
        End Get
        Set(ByVal Value As String)
            msSigEventID = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the return value of the copay-form method called by ProcessCoPay, or 0 when the mode
    ''' matched no case.
    ''' </summary>
    Public ReadOnly Property StatusCoPay() As Short
        Get
            StatusCoPay = miStatusCoPay
        End Get
    End Property

    Public WriteOnly Property PayerId() As String
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property
    Public WriteOnly Property PersonPayerID() As String
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property
    Public WriteOnly Property PayerCoPayID() As String
        Set(ByVal Value As String)
            msPayerCopayID = Value
        End Set
    End Property
    Public WriteOnly Property PersonPayerCoPayID() As String
        Set(ByVal Value As String)
            msPersonPayerCopayID = Value
        End Set
    End Property

    ''' <summary>
    ''' Registers this object with the playbook, opens the form chosen by DisplayForm, and copies
    ''' the stored inputs into it. The registration call sits outside Try, so if it throws,
    ''' MMUnRegMe is never called. Once registration succeeds, the Finally block unregisters even
    ''' when the form throws.
    ''' </summary>
    Public Sub Go()
        mcPlaybook.MMRegObject(Me)
        Try

        'PracticeForm_Load
        Select Case myForm

            Case ModeAbout
                mfrmAbout = New frmAbout(mcMisc, mcODBC, mcSecurity, mcPlaybook)
                With mfrmAbout
                    .Go()
                End With
            Case ModePracticeClosing
                mfrmPracticeClosing = New frmPracticeClosing(mcMisc, mcODBC, mcSecurity, mcPlaybook)
                With mfrmPracticeClosing
                    .Mode = miMode
                    .Go()
                End With
            Case ModeGraph
                mfrmGraph = New frmGraph(mcMisc, mcODBC, mcPlaybook)
                With mfrmGraph
                    ' CInt converts the Caption2 text. Its default empty string, or any
                    ' non-numeric text, raises a conversion error that leaves Go after Finally
                    ' runs.
                    .GraphType = CInt(msMisc2)
                    .HIN = msKeyID
                    .PatientName = msMisc1
                    .Go()
                End With
            Case ModePatientProvider
                mfrmAMPatProv = New frmAMPatProv(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmAMPatProv
                    .Mode = miMode
                    .Alias_Renamed = msKeyID
                    .PersonID = msAltKeyID
                    .Go()
                End With
            Case ModePatientStatusDesignation
                mfrmPatStatusDesignation = New frmPatStatusDesignation(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmPatStatusDesignation
                    .Mode = miMode
                    .Alias_Renamed = msKeyID
                    .PersonID = msAltKeyID
                    .Go()
                End With
            Case ModeSlidingFeeVerification
                mfrmSlidingFeeVerification = New frmSlidingFeeVerification(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)
                With mfrmSlidingFeeVerification
                    .Mode = miMode
                    ' With SlidingFeeMode 1 and KeyID "E1", the form receives EncounterId "E1" and
                    ' the schedule mode. With any other mode and KeyID "P1", AltKeyID "H1", it
                    ' receives PersonID "P1" and HOHPersonID "H1" instead.
                    If Me.SlidingFeeMode = 1 Then
                        .EncounterId = msKeyID
                        .SlidingFeeMode = miSlidingFeeMode
                    Else
                        .PersonID = msKeyID
                        .HOHPersonID = msAltKeyID
                    End If

                    .ExpDate = msDate2
                    .EffDate = msDate1
                    .SlidingFeeSchedulesID = Me.SlidingFeeSchedulesID()
                    .DisableFamilyInfo = mbDisableFamilyInfo
                    .Go()
                End With
            Case ModeFindSpread
                mfrmFindSpread = New frmFindSpread(mcMisc, mcPlaybook)
                With mfrmFindSpread
                    .Go()
                    ' Reads the cancel flag once the form's Go has returned, so IsCanceled
                    ' reflects this search only.
                    mbIsCanceled = .IsCanceled
                End With
            Case ModeFindReport
                ' The find-report form is created only when none exists. A repeated Go with
                ' ModeFindReport does nothing while the form is alive, which keeps its search
                ' state and event hookups. OnEscClicked clears the field so that the next Go
                ' creates a fresh form.
                If mfrmFindReport Is Nothing Then
                    mfrmFindReport = New frmFindReport(mcMisc, mcPlaybook)

                    With mfrmFindReport

                        .Go()
                    End With
                End If

            Case ModeFamilyInfo
                ' The family-info form uses KeyID as the head of household and AltKeyID as the
                ' person. This is the reverse of the patient-provider case, where AltKeyID is the
                ' person.
                mfrmFamilyInfo = New frmFamilyInfo(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)
                With mfrmFamilyInfo
                    .Mode = miMode
                    .HOHPersonID = msKeyID
                    .PersonID = msAltKeyID
                    .PersonFamilyInfoId = msPersonFamilyInfoID
                    .ExpDate = msDate2
                    .EffDate = msDate1
                    .DisableSlidingFee = mbDisableSlidingFee
                    .Go()
                End With
            Case ModeNoteDialog
                mfrmNoteDialog = New frmNoteDialog(mcMisc, mcODBC, mcPlaybook, mcSecurity)
                With mfrmNoteDialog
                    .Go()
                End With
            Case ModeSigEventsMaint
                mfrmAMSigEvents = New frmAMSigEvents(mcMisc, mcODBC, mcSecurity, mcPlaybook)
                With mfrmAMSigEvents
                    .Mode = CType(miMode, SystemFormsSigEventMode)
                    .Go()
                End With
            Case ModeStatementLateFee
                ' This form receives only the misc and database services. It chooses its screen
                ' from the mode argument passed to its Go, not from a Mode property.
                mfrmStatementLateFee = New frmStatementLateFee(mcMisc, mcODBC)
                With mfrmStatementLateFee
                    If miMode > 0 Then
                        'passing parameter as mode then invoke screen for late fee
                        .Go(.mmModeLateFee)
                    Else
                        'passing parameter as mode then invoke screen for statement preference
                        .Go(.mmModePreference)
                    End If
                End With
            Case ModeNotes
                mfrmAMNotes = New frmAMNotes(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)
                ' The PersonID is set here, before ProcessNotes, so that every note branch works
                ' on this one new instance. Some branches then overwrite PersonID with the same
                ' field.
                mfrmAMNotes.PersonID = PersonID
                ProcessNotes()
            Case ModeIntLink
                ' The interface-link and LDAP-link forms take the same set of inputs. AltKeyID and
                ' AltKeyID2 become the external id and external system id, and SourceType becomes
                ' the source table.
                mfrmInterfaceLink = New frmInterfaceLink(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmInterfaceLink
                    .Mode = miMode
                    .KeyID = msKeyID
                    .ExtID = msAltKeyID
                    .ExtSysID = msAltKeyID2
                    .SourceTable = msSourceType
                    .SourceColumn = msSourceColumn
                    .PracticeMode = mbPracticeMode
                    .CodeType = msCodeType
                    .Go()
                End With
            Case ModeLDAPLink
                mfrmLDAPLink = New frmLDAPLink(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmLDAPLink
                    .Mode = miMode
                    .KeyID = msKeyID
                    .ExtID = msAltKeyID
                    .ExtSysID = msAltKeyID2
                    .SourceTable = msSourceType
                    .SourceColumn = msSourceColumn
                    .PracticeMode = mbPracticeMode
                    .CodeType = msCodeType
                    .Go()
                End With
            Case ModeERXLink
                ' Here the three key fields become the user, practice and enterprise ids, not
                ' record keys.
                mfrmAuthLink = New frmAuthLink(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmAuthLink
                    .Mode = miMode
                    .UserID = msKeyID
                    .PracticeID = msAltKeyID
                    .EnterpriseID = msAltKeyID2
                    .PracticeMode = mbPracticeMode
                    .Go()
                End With
            Case ModeLDAPSetup
                mfrmLDAPSetup = New frmLDAPSetup(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmLDAPSetup
                    .Mode = miMode
                    .Go()
                End With
            Case ModeEPCSSetup
                mfrmEPCSSetup = New frmEPCSSetup(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                With mfrmEPCSSetup
                    .Mode = miMode
                    ' Takes its practice and enterprise from the misc service, not from the key
                    ' fields.
                    .PracticeID = mcMisc.PracticeID
                    .EnterpriseID = mcMisc.EnterpriseID
                    .Go()
                End With
            Case ModeCoPay
                ' Delegates to ProcessCoPay, which builds the copay form itself. The result is
                ' then read through StatusCoPay.
                ProcessCoPay()
            Case Else
                ' Reached for any DisplayForm value without a case, including values in the Mode*
                ' list that Go does not handle.
                mcMisc.ShowMessageBox("This screen has received incorrect parameters!", VB.MsgBoxStyle.Exclamation, "")
        End Select
        Finally
        mcPlaybook.MMUnRegMe()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the status, creates a new copay form, and runs one of four entry points chosen by
    ''' CoPayMode. Each entry point returns the status. The new-insurance and open-insurance
    ''' variants work from person-payer ids, and the other two work from the payer id. When no mode
    ''' matches, the form is still created but no method runs, so StatusCoPay stays 0.
    ''' </summary>
    Private Sub ProcessCoPay()
        miStatusCoPay = 0

        mfrmCopay = New frmCopay(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings)
        With mfrmCopay
            Select Case meCoPayMode
                Case SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                    .Mode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                    .PersonPayerID = msPersonPayerID
                    .PayerCoPayID = msPayerCopayID
                    miStatusCoPay = .NewInsMaintCoPay()
                ' The open variants also pass the existing record's copay id and CreateDate. The
                ' new variants pass only the parent ids.
                Case SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                    .Mode = SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
                    .PersonPayerID = msPersonPayerID
                    .PersonPayerCoPayID = msPersonPayerCopayID
                    .PayerCoPayID = msPayerCopayID
                    .CreateDate = msCreateDate
                    miStatusCoPay = .OpenInsMaintCoPay()
                Case SystemFormsCoPayMode.ngSysFormNewPayerCoPay
                    .Mode = SystemFormsCoPayMode.ngSysFormNewPayerCoPay
                    .PayerId = msPayerID
                    miStatusCoPay = .NewPayerCoPay()
                Case SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                    .Mode = SystemFormsCoPayMode.ngSysFormOpenPayerCoPay
                    .PayerId = msPayerID
                    .PayerCoPayID = msPayerCopayID
                    .CreateDate = msCreateDate
                    miStatusCoPay = .OpenPayerCoPay()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' process mode of notes
    ''' new account note
    ''' charge note
    ''' new encounter note
    ''' open alert
    ''' open account note
    ''' open encounter note
    ''' </summary>
    Private Sub ProcessNotes()

        ' Resetting here keeps a status from an earlier call from showing through when the note
        ' mode matches no branch.
        miStatusNotes = 0

        Select Case meNoteMode 'NoteMode
            Case SystemFormsNoteMode.ngSysFormOpenAccountNote 'ngSysFormOpenAccountNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenAccountNote
                    .AccountNoteSealed = mbAccountNoteSealed
                    .NoteID = msNoteID
                    .SourceID = msSourceID
                    .SourceType = msSourceType
                    .CreateDate = msCreateDate

                    miStatusNotes = .OpenAccountNote()
                End With
            Case SystemFormsNoteMode.ngSysFormNewAccountNote 'ngSysFormNewAccountNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewAccountNote
                    .SourceID = msSourceID
                    .SourceType = msSourceType

                    miStatusNotes = .NewAccountNote()
                End With
            Case SystemFormsNoteMode.ngSysFormOpenAlert 'ngSysFormOpenAlert:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenAlert
                    .AlertID = msAlertID
                    .SourceID = msSourceID
                    .SourceType = msSourceType
                    .CreateDate = msCreateDate

                    miStatusNotes = .OpenAlert()
                End With
            Case SystemFormsNoteMode.ngSysFormNewAlert 'ngSysFormNewAlert:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewAlert
                    .SourceID = msSourceID
                    .SourceType = msSourceType
                    .PersonID = PersonID
                    miStatusNotes = .NewAlert()
                End With
            ' A round trip through the notes form: the current ChargeNote text goes in, and after
            ' OpenChargeNote returns, the form's text is copied back so the caller reads the
            ' edited note through ChargeNote.
            Case SystemFormsNoteMode.ngSysFormChargeNote 'ngSysFormChargeNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormChargeNote
                    .lstHistory = mclstHistory
                    .ChargeNote = ChargeNote
                    miStatusNotes = .OpenChargeNote()
                    ChargeNote = .ChargeNote
                End With
            Case SystemFormsNoteMode.ngSysFormOpenChartNote 'ngSysFormOpenChartNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenChartNote
                    .QuickNoteSealed = mbQuickNoteSealed
                    .CreateDate = msCreateDate
                    .EncID = msEncounterID
                    .ApptID = msAppointmentID
                    .PersonID = msPersonID
                    .Folder = msFolder
                    .NoteID = msNoteID
                    miStatusNotes = .OpenChartQuickNote()
                End With
            Case SystemFormsNoteMode.ngSysFormNewChartNote 'ngSysFormNewChartNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewChartNote
                    .EncID = msEncounterID
                    .ApptID = msAppointmentID
                    .PersonID = msPersonID
                    .Folder = msFolder

                    miStatusNotes = .NewChartQuickNote()
                End With
            ' ICS document and page notes reuse the chart quick-note entry points and are told
            ' apart by Mode. The page variants pass no UserDefinedText, and only the open variants
            ' pass the sealed and printable flags.
            Case SystemFormsNoteMode.ngSysFormNewICSDocNote
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewICSDocNote
                    .DocID = msDocID
                    .PageID = msPageID
                    .Folder = msFolder
                    .HeaderText = msHeaderText
                    .UserDefinedText = msUserDefinedText
                    miStatusNotes = .NewChartQuickNote()
                End With
            Case SystemFormsNoteMode.ngSysFormOpenICSDocNote
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenICSDocNote
                    .ICSNoteSealed = mbICSNoteSealed
                    .ICSDocTypePrintable = mbICSDocTypePrintable
                    .DocID = msDocID
                    .PageID = msPageID
                    .Folder = msFolder
                    .NoteID = msNoteID
                    .HeaderText = msHeaderText
                    .UserDefinedText = msUserDefinedText
                    .CreateDate = msCreateDate
                    miStatusNotes = .OpenChartQuickNote()
                End With
            Case SystemFormsNoteMode.ngSysFormOpenICSPageNote
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenICSPageNote
                    .ICSNoteSealed = mbICSNoteSealed
                    .ICSDocTypePrintable = mbICSDocTypePrintable
                    .DocID = msDocID
                    .PageID = msPageID
                    .Folder = msFolder
                    .NoteID = msNoteID
                    .HeaderText = msHeaderText
                    .CreateDate = msCreateDate
                    miStatusNotes = .OpenChartQuickNote()
                End With
            Case SystemFormsNoteMode.ngSysFormNewICSPageNote
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewICSPageNote
                    .DocID = msDocID
                    .PageID = msPageID
                    .Folder = msFolder
                    .HeaderText = msHeaderText
                    miStatusNotes = .NewChartQuickNote()
                End With
            Case SystemFormsNoteMode.ngSysFormNewEncounterNote 'ngSysFormNewEncounterNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormNewEncounterNote
                    .EncID = msEncounterID
                    .PersonID = msPersonID

                    miStatusNotes = .NewEncounterNote()
                End With
            Case SystemFormsNoteMode.ngSysFormOpenEncounterNote 'ngSysFormOpenEncounterNote:
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormOpenEncounterNote
                    .EncounterNoteSealed = mbEncounterNoteSealed
                    .EncID = msEncounterID
                    .PersonID = msPersonID
                    .CreateDate = msCreateDate
                    miStatusNotes = .OpenEncounterNote()
                End With
            Case SystemFormsNoteMode.ngSysFormHistory
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormHistory
                    ' In Visual Basic, comparing a String to Nothing with = is true for both
                    ' Nothing and "". The priority is therefore: a non-empty SigEvent, then a
                    ' non-empty SigEventID, then the history list. For example, SigEvent "" with
                    ' SigEventID "7" sends only the id.
                    If Not msSigEvent = Nothing Then
                        .SigEvent = msSigEvent
                    ElseIf Not msSigEventID = Nothing Then
                        .SigEventID = msSigEventID
                    Else
                        .lstHistory = mclstHistory
                    End If

                    ' Called without parentheses, which Visual Basic accepts for a method with no
                    ' arguments. Its return value becomes StatusNotes as in the other branches.
                    miStatusNotes = .OpenHistory
                End With
            Case SystemFormsNoteMode.ngSysFormMCSNote
                With mfrmAMNotes
                    .Mode = SystemFormsNoteMode.ngSysFormMCSNote
                    .CreateDate = msCreateDate
                    .EncID = msEncounterID
                    .PersonID = msPersonID
                    .Folder = msFolder
                    .NoteID = msNoteID
                    miStatusNotes = .OpenMCSNote
                End With
        End Select

    End Sub

    ''' <summary>
    ''' These events repeat the find-report form's button events to this object's clients, with this
    ''' object as the sender.
    ''' </summary>
    Public Event FindButtonClickedEvent As EventHandler
    Public Event CancelButtonClickedEvent As EventHandler
    Public Event CloseButtonClickedEvent As EventHandler
    Public Event StopButtonClickedEvent As EventHandler

    Public Event NextButtonClickedEvent As EventHandler
    Public Event PreviousButtonClickedEvent As EventHandler


    ''' <summary>
    ''' This handler and the ones after it forward the click only when e.ButtonClicked is true, and
    ''' pass the original argument object on unchanged. The Handles clauses work because
    ''' mfrmFindReport is declared WithEvents.
    ''' </summary>
    Public Sub FindButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.FindButtonClicked
        If e.ButtonClicked Then
            RaiseEvent FindButtonClickedEvent(Me, e)
        End If
    End Sub

    Public Sub CancelButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.CancelButtonClicked
        If e.ButtonClicked Then
            RaiseEvent CancelButtonClickedEvent(Me, e)
        End If
    End Sub

    Public Sub CloseButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.CloseButtonClicked

        If e.ButtonClicked Then
            RaiseEvent CloseButtonClickedEvent(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Also runs when OnSearchCompleted makes the form process a stop, provided the form's
    ''' arguments mark the button as clicked.
    ''' </summary>
    Public Sub StopButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.StopButtonClicked
        If e.ButtonClicked Then
            RaiseEvent StopButtonClickedEvent(Me, e)
        End If
    End Sub
    Public Sub NextButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.NextButtonClicked
        If e.ButtonClicked Then
            RaiseEvent NextButtonClickedEvent(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rule as the other handlers: a false ButtonClicked value raises nothing.
    ''' </summary>
    Public Sub PreviousButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles mfrmFindReport.PreviousButtonClicked
        If e.ButtonClicked Then
            RaiseEvent PreviousButtonClickedEvent(Me, e)
        End If
    End Sub

End Class
