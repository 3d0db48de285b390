' Wraps a data-search form in a COM-visible class so callers can look up CPT4, ICD9, SIM,
' formulary provider and reason codes. The caller supplies the shared helper, database and
' playbook objects through a constructor or InitCom, and these are handed to the form. PracticeID
' and CodeList go straight to the form, while Mode is held here until Go. The Get functions ask
' the form for the chosen code.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
''' <summary>
''' The three ID constants give the COM class, its interface and its event interface fixed
''' identities, so changing them breaks callers bound to the old ones.
''' </summary>
<ComClass(MITAREXSearchCPTICD.ClassId, MITAREXSearchCPTICD.InterfaceId, MITAREXSearchCPTICD.EventsId)> _
Public Class MITAREXSearchCPTICD
    Public Const ClassId As String = "8AD8F375-53FA-4902-B536-9A6A9CF3F894"
    'For Late Binding this is Required.
    Public Const InterfaceId As String = "D54C4595-0474-40cd-9118-6CF69411E824"
    Public Const EventsId As String = "83004234-38F1-483f-AA1C-8DAC36EE3A27"
    'Private Component-wide variables
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcPlaybook As MITAREXPlayBook
    Dim mlGoMode As mmGoModes
    '******************************************************************************
    Private mfrmDataSearch As frmDataSearch
    Private msReasonCodeLibID As String
    Private msInitialValue As String
    '******************************************************************************
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmDataSearch = New frmDataSearch(oMisc, oODBC, oPlaybook)
    End Sub
    ''' <summary>
    ''' Leaves the form unset, so InitCom must run before any property setter, Go or Get function,
    ''' or those members dereference Nothing.
    ''' </summary>
    Sub New()
        MyBase.New()

    End Sub
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmDataSearch = New frmDataSearch(oMisc, oODBC, oPlaybook)
    End Sub
    ''' <summary>
    ''' The reason code library ID and initial value go straight to the form and are not stored in
    ''' msInitialValue.
    ''' </summary>
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal sReasonCodeLibID As String, ByVal sInitialValue As String)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmDataSearch = New frmDataSearch(oMisc, oODBC, oPlaybook, sReasonCodeLibID, sInitialValue)
    End Sub
    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            mfrmDataSearch.PracticeID = Value
        End Set
    End Property
    Public WriteOnly Property Mode() As mmGoModes
        Set(ByVal Value As mmGoModes)
            mlGoMode = Value
        End Set
    End Property
    Public WriteOnly Property CodeList() As CodeListConstants
        Set(ByVal Value As CodeListConstants)
            mfrmDataSearch.CodeList = Value
        End Set
    End Property
    Public Property InitialValue() As String
        Get
            Return msInitialValue
        End Get
        Set(ByVal Value As String)
            msInitialValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Registers this object with the playbook for the duration of the form run, then unregisters
    ''' it.
    ''' </summary>
    Public Sub Go()
        mcPlaybook.MMRegObject(Me)
        ' mlGoMode defaults to 0, which matches no case because the modes start at 6, so calling
        ' Go without setting Mode opens nothing.
        Select Case mlGoMode
            ' SIM mode is in this list, so Go with mmModeGetSIMCode opens the dialog.
            Case mmGoModes.mmModeDataSearchOpen, mmGoModes.mmModeGetCPT4Code, mmGoModes.mmModeGetICD9Code, mmGoModes.mmModeGetSIMCode, mmGoModes.mmModeGetFormularyProvider, mmGoModes.mmModeGetReasonCode
                mfrmDataSearch.Mode = mlGoMode
                mfrmDataSearch.Go()
            Case Else
        End Select
        mcPlaybook.MMUnRegMe()
    End Sub
    ''' <summary>
    ''' sLabel is ByRef so the form can hand back a label alongside the returned code, as in the
    ''' other Get functions.
    ''' </summary>
    Public Function GetCPT4Code(ByRef sLabel As String) As String
        GetCPT4Code = mfrmDataSearch.GetCPT4Code(sLabel)
    End Function
    Public Function GetICD9Code(ByRef sLabel As String) As String
        GetICD9Code = mfrmDataSearch.GetICD9Code(sLabel)
    End Function
    Public Function GetSIMCode(ByRef sLabel As String) As String
        GetSIMCode = mfrmDataSearch.GetSIMCode(sLabel)
    End Function
    Public Function GetFormularyProvider(ByRef sLabel As String) As String
        GetFormularyProvider = mfrmDataSearch.GetFormularyProvider(sLabel)
    End Function
    Public Function GetReasonCode(ByRef sLabel As String) As String
        GetReasonCode = mfrmDataSearch.GetReasonCode(sLabel)
    End Function
    Public Enum CodeListConstants         'frmCodes List of allowable codes to SELECT
        _CodeReset = 0      'Used by some forms... Codes reset to first code in list
        mmICD9
        mmCPT4
        mmSIM               'Select from SIM List
        mmFormularyProvider
        mmReasonCode
    End Enum
    ''' <summary>
    ''' Numbering starts at 6, so these modes run from 6 to 11 and share no values with
    ''' CodeListConstants, which run from 0 to 5.
    ''' </summary>
    Public Enum mmGoModes
        mmModeDataSearchOpen = 6
        mmModeGetCPT4Code
        mmModeGetICD9Code
        mmModeGetSIMCode
        mmModeGetFormularyProvider
        mmModeGetReasonCode
    End Enum
End Class
