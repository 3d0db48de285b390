' Sets up a search-based add/remove form: the constructor stores the shared component objects,
' links the designer's list boxes to module fields, creates the search object and initializes the
' list boxes against the same shared objects. Most public properties are write-only setters that
' copy a caller's value into a module field, and Status returns meStatus. The search check box
' switches the search object between two match modes and gives focus back to the search text box.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Base

Partial Friend Class frmSearchAddRemove
	Inherits NGEPMBaseForm
#Region "Windows Form Designer generated code "
#End Region
	'
	' Form Input Items
	'
	'
	'
	'===========================================================================
	'
	'===========================================================================
	'
	Public Sub New(oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, oPlaybook As MITAREXPlayBook)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' The shared objects passed in are kept by reference, so this form and its search object
		' use the same instances the caller holds.
		mcMisc = oMisc
		mcODBC = oODBC
		mcPlaybook = oPlaybook
		' These fields point at the designer-created controls themselves, so work done through
		' either name affects the same list box.
		mclstMembers = lstMembers
		mclstAvailable = lstAvailable
		' A fresh list box is created here so mclstPass is never Nothing right after construction;
		' setting ListPass later replaces it.
		mclstPass = New MITAREXListBox
		mcSearch = New GalraNo.Epm.Components.Search.Search.MITAREXSearch(oMisc, oODBC)

		' The Init calls must come after InitializeComponent, because lstAvailable and lstMembers
		' are Nothing until the designer code creates them.
		mclstPass.Init(mcMisc, mcODBC)
		lstAvailable.Init(mcMisc, mcODBC)
		lstMembers.Init(mcMisc, mcODBC)
	End Sub
	'
	' Need to know if we should show check box or not
	'
	Public WriteOnly Property ShowCheck() As Boolean
		Set(ByVal bShowCheck As Boolean)
			mbShowCheck = bShowCheck
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property TransCodeType() As String
		Set(ByVal sTransCodeType As String)
			msTransCodeType = sTransCodeType
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property LibraryType() As String
		Set(ByVal sLibraryType As String)
			msLibraryType = sLibraryType
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property ServiceDate() As String
		Set(ByVal sServiceDate As String)
			msServiceDate = sServiceDate
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property CodeListFile() As String
		Set(ByVal sCodeListFile As String)
			msCodeListFile = sCodeListFile
		End Set
	End Property
	'
	' Windows Security Task access
	'
	Public WriteOnly Property SecurityTask() As Integer
		Set(ByVal lValue As Integer)
			mlSecTask = lValue
		End Set
	End Property
	'
	' Form caption
	'
	Public WriteOnly Property FormCaption() As String
		Set(ByVal sCaption As String)
			msCaption = sCaption
		End Set
	End Property
	'
	' Applicable Listbox
	'
	Public WriteOnly Property ListPass() As GalraNo.Epm.Components.ListBox.MITAREXListBox
		Set(ByVal vListBox As GalraNo.Epm.Components.ListBox.MITAREXListBox)
			' The replacement list box is stored as given; unlike the one made in the constructor,
			' it gets no Init call here.
			mclstPass = vListBox
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property ServiceItemLibID() As String
		Set(ByVal sServiceItemLibID As String)
			msServiceItemLibID = sServiceItemLibID
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property FilterName() As String
		Set(ByVal sFilterName As String)
			msFilterName = sFilterName
		End Set
	End Property
	'
	' FILTER Input Item
	'
	Public WriteOnly Property EventDuration() As String
		Set(ByVal sEventDuration As String)
			msEventDuration = sEventDuration
		End Set
	End Property
	'
	' Return Status
	'
	Public ReadOnly Property Status() As AddRemoveStatus
		Get
			' Returns whatever meStatus currently holds, by assigning to the property name rather
			' than using Return.
			Status = meStatus
		End Get
	End Property
	'
	' Set search mode
	'
	Public WriteOnly Property Mode() As AddRemoveSearchMode
		Set(ByVal lValue As AddRemoveSearchMode)
			meMode = lValue
		End Set
	End Property
	'
	' LabSystemID
	'
	Public WriteOnly Property LabSystemID() As Long
		Set(ByVal lValue As Long)
			mlLabSystemID = lValue
		End Set
	End Property
	'
	' Test Type (i.e. Urine vs. Blood)
	'
	Public WriteOnly Property TestType() As Char
		Set(ByVal vValue As Char)
			mchTestType = vValue
		End Set
	End Property

	Public Property IsCancelClickFrom() As Boolean
		Get
			Return bIsCancelClickForm
		End Get
		Set(ByVal value As Boolean)
			bIsCancelClickForm = value
		End Set
	End Property

	Private _declined As Boolean = False

	' Form Controls
	''' <summary>
	''' Each image starts as its own 1x1 bitmap, so none of them is Nothing.
	''' </summary>
	Private imgDrag As Image = New Bitmap(1, 1)
	Private imgNoDrag As Image = New Bitmap(1, 1)
	Private imgHide As Image = New Bitmap(1, 1)
	Private imgCheck As Image = New Bitmap(1, 1)

    Dim _VaccineCvxToIgnore As String = ""

    Property VaccineCvxToIgnore() As String
        Get
            Return _VaccineCvxToIgnore
        End Get
        Set(ByVal Value As String)
            _VaccineCvxToIgnore = Value
        End Set
    End Property
    Property IscancelOkbt() As Boolean
        Get
            Return _IscancelOkbt
        End Get
        Set(ByVal value As Boolean)
            _IscancelOkbt = value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set pass the Hashtable reference itself, so changes a caller makes to the table are
    ''' seen through this property.
    ''' </summary>
    Property ExtendedParameters() As Hashtable
        Get
            Return _ExtendedParameters
        End Get
        Set(value As Hashtable)
            _ExtendedParameters = value
        End Set
    End Property
    Private Sub chkSearch_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSearch.CheckStateChanged
		' With applies to mcSearch, so the mode constants are read from the same object whose
		' SearchMode is being set.
		With mcSearch
			If chkSearch.CheckState = System.Windows.Forms.CheckState.Checked Then
				.SearchMode = .mmSearchModeAny
			Else
				.SearchMode = .mmSearchModeBegin
			End If
		End With
		' Focus returns to the search box so the user can keep typing after toggling the mode.
		txtSearch.Focus()
	End Sub

End Class
