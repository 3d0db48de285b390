' Builds the report filter form. The constructor hands its collaborators to the base form, creates
' the designer controls, groups the indexed controls into arrays, and binds the four list boxes to
' the designer's list controls. mbLoading is True for the whole of construction and is reset only
' after the list boxes are initialized. The form starts at a manual position far to the left of
' the screen.
#Region "Namespaces"
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
#End Region


Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

#Region "Member Variables"

    ''' <summary>
    ''' Both images start as 1x1 bitmaps.
    ''' </summary>
    Private pCheck As Image = New Bitmap(1, 1)
    Private pHide As Image = New Bitmap(1, 1)
    ''' <summary>
    ''' The constructor replaces these four list box instances with the designer's lstColumns,
    ''' lstSort, lstTotals and lstPractice before calling Init on them.
    ''' </summary>
    Private mclstColumns As MITAREXListBox = New MITAREXListBox
    Private mclstSort As MITAREXListBox = New MITAREXListBox
    Private mclstTotals As MITAREXListBox = New MITAREXListBox
    Private mclstPractices As MITAREXListBox = New MITAREXListBox
    Private mcReportFunctions As MITAREXReportFunctions = New MITAREXReportFunctions
    Private mcHeader As MITAREXReportHeader = New MITAREXReportHeader
    Private mcFooter As MITAREXReportFooter = New MITAREXReportFooter
    Private WithEvents mtmrLstClick As New Timer
    Private mobjUtility As New Utility

#End Region

#Region "Properties"

    ''' <summary>
    ''' Reads and writes mbReportDefinitions, a field declared in another part of the class.
    ''' </summary>
    Public Property DisplayRptDefinitions() As Boolean
        Get
            Return mbReportDefinitions
        End Get
        Set(ByVal Value As Boolean)
            mbReportDefinitions = Value
        End Set
    End Property

#End Region

    Public WithEvents groupLImmVFC As GroupBox
    Public WithEvents lblLImmVFCIndicator As Label
    Public WithEvents lblLImmVFCReasons As Label
    Public WithEvents cmdLImmVFCReasonsClear As Button
    Public WithEvents cboLImmVFCReasons As ComboBox
    Public WithEvents cmdLImmVFCReasons As Button
    Public WithEvents cboLImmLotNum As ComboBox

    ''' <summary>
    ''' Only oMisc and oODBC are required; the other collaborators default to Nothing and go to the
    ''' base form as given.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        mbLoading = True
        InitializeComponent()
        ' Must follow InitializeComponent, because InitControls reads designer fields such as
        ' _cmdDemote_0 that exist only after it runs.
        InitControls()
        SetControlsProperties()
        ' Built from the base class's mcMisc through mcSecurity fields.
        mcReportMisc = New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        tabFilter.SizeMode = TabSizeMode.FillToRight
        ' The fields are reassigned before Init runs, so Init sets up the designer's list boxes
        ' and not the instances created at declaration.
        mclstColumns = lstColumns
        mclstSort = lstSort
        mclstTotals = lstTotals
        mclstPractices = lstPractice
        mclstColumns.Init(oMisc, oODBC)
        mclstSort.Init(oMisc, oODBC)
        mclstTotals.Init(oMisc, oODBC)
        mclstPractices.Init(oMisc, oODBC)
        ' Manual start position makes the Left value below take effect instead of a computed start
        ' position.
        Me.StartPosition = FormStartPosition.Manual
        Me.Left = -9999
        mbLoading = False
    End Sub

    Private Sub InitControls()
        ' Any failing step is skipped silently and the remaining assignments still run, so a
        ' missing designer control leaves a gap in its array without raising an error.
        On Error Resume Next
        cboCustomFilterExp = New MITAREXComboExArray()
        cmdDemote = New MITAREXFpBtnArray()
        cmdPromote = New MITAREXFpBtnArray()
        txtCustomBool = New MITAREXMaskedTextBoxExArray()
        txtCustomChar = New MITAREXMaskedTextBoxExArray()
        txtCustomDate = New MITAREXDateComboArray()
        txtCustomDecimal = New MITAREXMaskedTextBoxExArray()
        txtCustomInt = New MITAREXMaskedNumericBoxExArray()
        txtCustomMoney = New MITAREXMaskedCurrencyBoxExArray()
        vseTab = New MITAREXTabPageArray()
        vseDiagnosisTab = New MITAREXTabPageArray()
        vseProcedureTab = New MITAREXTabPageArray()
        vseMedicationsTab = New MITAREXTabPageArray()
        cboCustomFilterExp.SetIndex(_cboCustomFilterExp_0, 0)
        cmdDemote.SetIndex(_cmdDemote_0, 0)
        cmdDemote.SetIndex(_cmdDemote_1, 1)
        cmdPromote.SetIndex(_cmdPromote_0, 0)
        cmdPromote.SetIndex(_cmdPromote_1, 1)
        txtCustomBool.SetIndex(_txtCustomBool_0, 0)
        txtCustomChar.SetIndex(_txtCustomChar_0, 0)
        txtCustomDate.SetIndex(_txtCustomDate_0, 0)
        txtCustomDecimal.SetIndex(_txtCustomDecimal_0, 0)
        txtCustomInt.SetIndex(_txtCustomInt_0, 0)
        txtCustomMoney.SetIndex(_txtCustomMoney_0, 0)
        tabFilter.DoNotFocusFirstControl = True
        ' The main tab array maps _vseTab_0 through _vseTab_16 to indices 0 to 16, which is 17
        ' pages.
        vseTab.SetIndex(_vseTab_0, 0)
        vseTab.SetIndex(_vseTab_1, 1)
        vseTab.SetIndex(_vseTab_2, 2)
        vseTab.SetIndex(_vseTab_3, 3)
        vseTab.SetIndex(_vseTab_4, 4)
        vseTab.SetIndex(_vseTab_5, 5)
        vseTab.SetIndex(_vseTab_6, 6)
        vseTab.SetIndex(_vseTab_7, 7)
        vseTab.SetIndex(_vseTab_8, 8)
        vseTab.SetIndex(_vseTab_9, 9)
        vseTab.SetIndex(_vseTab_10, 10)
        vseTab.SetIndex(_vseTab_11, 11)
        vseTab.SetIndex(_vseTab_12, 12)
        vseTab.SetIndex(_vseTab_13, 13)
        vseTab.SetIndex(_vseTab_14, 14)
        vseTab.SetIndex(_vseTab_15, 15)
        vseTab.SetIndex(_vseTab_16, 16)
        ' Each sub-tab array restarts at index 0 while the designer numbering continues. For
        ' example, _vseSubTab_2 is index 0 of vseProcedureTab and _vseSubTab_4 is index 0 of
        ' vseMedicationsTab.
        vseDiagnosisTab.SetIndex(_vseSubTab_0, 0)
        vseDiagnosisTab.SetIndex(_vseSubTab_1, 1)
        tabDiagnosisTab.DoNotFocusFirstControl = True
        vseProcedureTab.SetIndex(_vseSubTab_2, 0)
        vseProcedureTab.SetIndex(_vseSubTab_3, 1)
        tabProcedureTab.DoNotFocusFirstControl = True
        vseMedicationsTab.SetIndex(_vseSubTab_4, 0)
        vseMedicationsTab.SetIndex(_vseSubTab_5, 1)
        tabMedicationsTab.DoNotFocusFirstControl = True
    End Sub
End Class
