' Holds the context a caller gives the notes form before showing it: identifiers for the person,
' encounter, appointment, note, document, page, alert and source, plus seal flags, a mode, a
' charge note and display text. The constructor builds the designer controls first and then stores
' the shared service objects in fields that the rest of the class uses. Most properties are
' write-only, so callers push values in and the form's other code reads the backing fields. DocID,
' PageID, PersonID, ChargeNote and Dirty can also be read back. Every string field starts as
' String.Empty, so a value the caller never sets reads as empty rather than Nothing.
Partial Friend Class frmAMNotes
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' A new transaction-type object is created along with each form instance.
    ''' </summary>
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    ''' <summary>
    ''' The bound 9 gives ten slots, indexed 0 through 9, and each starts as Nothing.
    ''' </summary>
    Private moTrans(9) As Object
    ''' <summary>
    ''' The creation date is kept exactly as the caller passes it through CreateDate; nothing in
    ''' this part parses it.
    ''' </summary>
    Private msCreateDate As String = String.Empty
    Private msPersonID As String = String.Empty
    Private msEncounterID As String = String.Empty
    Private msAppointmentID As String = String.Empty
    Private msNoteID As String = String.Empty
    Private msFolder As String = String.Empty

    ''' <summary>
    ''' These are filled by the AlertID, SourceID and SourceType setters.
    ''' </summary>
    Private msAlertID As String = String.Empty
    Private msSourceID As String = String.Empty
    Private msLinkId As String = String.Empty
    Private msSourceType As String = String.Empty

    Private msChargeNote As String = String.Empty

    '7.2
    Private msDocID As String = String.Empty
    ''' <summary>
    ''' DocID and PageID are the only identifiers here that callers can both set and read.
    ''' </summary>
    Private msPageID As String = String.Empty

    Private msHeaderText As String = String.Empty
    Private msUserDefinedText As String = String.Empty

    'INFX-3260

    'INFX-4076

    '' Constructor
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal eSource As GalraNo.Epm.Components.Misc.SourceApplication)

        '' This call is required by the Windows Form Designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
        ' The service references and the source value are stored only after InitializeComponent,
        ' so the controls exist before any of these fields are set.
        meSource = eSource

    End Sub

    ''' <summary>
    ''' Each seal setter only records its flag; it raises no event and changes no control.
    ''' </summary>
    Public WriteOnly Property AccountNoteSealed() As Boolean
        Set(ByVal value As Boolean)
            mbAccountNoteSealed = value
        End Set
    End Property

    Public WriteOnly Property EncounterNoteSealed() As Boolean
        Set(ByVal value As Boolean)
            mbEncounterNoteSealed = value
        End Set
    End Property

    Public WriteOnly Property QuickNoteSealed() As Boolean
        Set(ByVal value As Boolean)
            mbQuickNoteSealed = value
        End Set
    End Property

    Public WriteOnly Property ICSNoteSealed() As Boolean
        Set(ByVal value As Boolean)
            mbICSNoteSealed = value
        End Set
    End Property

    Public WriteOnly Property ICSDocTypePrintable() As Boolean
        Set(ByVal value As Boolean)
            mbICSDocTypePrintable = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode only stores the value; no control reacts to it here.
    ''' </summary>
    Public WriteOnly Property Mode() As SystemFormsNoteMode
        Set(ByVal eMode As SystemFormsNoteMode)
            meMode = eMode
        End Set
    End Property

    Public WriteOnly Property AlertID() As String
        Set(ByVal sID As String)
            msAlertID = sID
        End Set
    End Property

    Public WriteOnly Property SourceID() As String
        Set(ByVal sID As String)
            msSourceID = sID
        End Set
    End Property

    Public WriteOnly Property SourceType() As String
        Set(ByVal sType As String)
            msSourceType = sType
        End Set
    End Property

    Public WriteOnly Property CreateDate() As String
        Set(ByVal sCreateDate As String)
            msCreateDate = sCreateDate
        End Set
    End Property

    Public WriteOnly Property NoteID() As String
        Set(ByVal sNoteID As String)
            msNoteID = sNoteID
        End Set
    End Property

    'bug 112672 - due to this DocID replace AccID, so that we can use single variable for fetching records
    Public Property DocID() As String
        Get
            ' The getter returns the field by assigning to the property name, an older Visual
            ' Basic way of returning a value.
            DocID = msDocID
        End Get
        Set(ByVal sDocID As String)
            msDocID = sDocID
        End Set
    End Property

    Public Property PageID() As String
        Get
            PageID = msPageID
        End Get
        Set(ByVal sPageID As String)
            msPageID = sPageID
        End Set
    End Property

    Public WriteOnly Property EncID() As String
        Set(ByVal sID As String)
            msEncounterID = sID
        End Set
    End Property

    Public WriteOnly Property ApptID() As String
        Set(ByVal sID As String)
            msAppointmentID = sID
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal sID As String)
            msPersonID = sID
        End Set
    End Property

    Public WriteOnly Property Folder() As String
        Set(ByVal sFolder As String)
            msFolder = sFolder
        End Set
    End Property

    ''' <summary>
    ''' Any object is accepted and stored without a type check.
    ''' </summary>
    Public WriteOnly Property lstHistory() As Object
        Set(ByVal value As Object)
            mclstHistory = value
        End Set
    End Property

    ''' <summary>
    ''' The header and user-defined text are stored unchanged for the form's other code to use.
    ''' </summary>
    Public WriteOnly Property HeaderText() As String
        Set(ByVal sText As String)
            msHeaderText = sText
        End Set
    End Property

    Public WriteOnly Property UserDefinedText() As String
        Set(ByVal sText As String)
            msUserDefinedText = sText
        End Set
    End Property
    Public Property ChargeNote() As String
        Get
            ' ChargeNote can be read back, so the caller can collect the charge note from the
            ' form.
            ChargeNote = msChargeNote
        End Get
        Set(ByVal Value As String)
            msChargeNote = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag is read and written from outside, so a caller can check for unsaved changes or
    ''' clear the flag.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal bDirty As Boolean)
            mbDirty = bDirty
        End Set
    End Property

End Class
