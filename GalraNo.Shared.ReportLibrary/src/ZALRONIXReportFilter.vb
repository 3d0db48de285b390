Option Strict Off
Option Explicit On

''' <summary>
''' COM hosts create this class by its ProgId string, so renaming it breaks any host that
''' instantiates the wrapper by that name. Most settings are held here and passed to the form only
''' in Go. Header, footer, properties, columns and temp tables go to the form at once.
''' </summary>
<System.Runtime.InteropServices.ProgId("ZALRONIXReportFilter_NET.ZALRONIXReportFilter")> Public Class ZALRONIXReportFilter
	
	Private mlHwnd As Integer
	Private msReportName As String
	Private msReportOrigName As String
	Private mbTotalsOnly As Boolean
	Private myReportType As Byte
	Private mbCallBack As Boolean
	Private miDBIncrement As Short
	Private msReportTotal As String
	Private mbSubTotalCount As Boolean
	Private msSubTotal As String
	Private mbDisplayFilter As Boolean
	Private mbSave As Boolean
	Private mcMainAppSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
	Private mcRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
	Private msReportFiltersUsed As String
	Private mbReportDefinitions As Boolean
	Private miLoadCount As Short
	Private mbXMLOutput As Boolean
    Private mbDisplayRptSave As Boolean 'Change 4 !!
	
	''' <summary>
	''' Built together with this object from whatever modMain holds at that moment. MMMisc, MMODBC
	''' and MMEventsSettings change modMain afterwards, so the form sees those values only if it
	''' reads modMain again.
	''' </summary>
	Private mfrmReportFilter As New frmReportFilter(modMain.gobjMisc, modMain.gobjODBC, modMain.gobjODBCRS, modMain.gobjPlayBook, modMain.gobjEventsSettings, modMain.gobjSecurity)
	
	Friend Property FormReportFilter() As frmReportFilter
		Get
			FormReportFilter = mfrmReportFilter
		End Get
		Set(ByVal Value As frmReportFilter)
			mfrmReportFilter = Value
		End Set
	End Property
	
	
    Public Property DisplayRptDefinitions() As Boolean
        'Change 1.14
        Get
            DisplayRptDefinitions = mbReportDefinitions
        End Get
        Set(ByVal Value As Boolean)
            mbReportDefinitions = Value
        End Set
    End Property

    Public ReadOnly Property ReportFiltersUsed() As String
        Get
            ReportFiltersUsed = msReportFiltersUsed
        End Get
    End Property

    Public Property DisplayFilter() As Boolean
        'Change 1.14
        Get
            DisplayFilter = mbDisplayFilter
        End Get
        Set(ByVal Value As Boolean)
            mbDisplayFilter = Value
        End Set
    End Property

    Public WriteOnly Property MMSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
        'EPM calls this to set the security app object
        Set(ByVal Value As GalraNo.Epm.Components.Security.MITAREXSecurity)
            mcMainAppSecurity = Value
        End Set
    End Property

    Public WriteOnly Property ReportFooter() As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
        'EPM calls this to set the footer info
        Set(ByVal Value As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter)
            ' Goes to the form at once, unlike the flags held until Go, so it may be set before or
            ' after them.
            mfrmReportFilter.ReportFooter = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeader() As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
        'EPM calls this to set the header info
        Set(ByVal Value As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader)
            mfrmReportFilter.ReportHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Read straight from the form, so this and the other form-backed properties below reflect its
    ''' state after the last Go, not anything stored here.
    ''' </summary>
    Public ReadOnly Property FilterUpdated() As Boolean
        'EPM calls this to see if filter has an update
        Get
            FilterUpdated = mfrmReportFilter.FilterUpdated
        End Get
    End Property

    Public ReadOnly Property ReportCancelledAppts() As Boolean
        Get
            ReportCancelledAppts = mfrmReportFilter.ReportCancelledAppts
        End Get
    End Property

    Public Property ReportReMemorize() As Boolean
        Get
            ReportReMemorize = mfrmReportFilter.ReportReMemorize
        End Get
        Set(ByVal Value As Boolean)
            mfrmReportFilter.ReportReMemorize = Value
        End Set
    End Property

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Cancelled = mfrmReportFilter.Cancelled
        End Get
    End Property

    Public WriteOnly Property ReportProperties() As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
        'EPM calls this to set the report properties object
        Set(ByVal Value As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
            mfrmReportFilter.ReportProperties = Value
        End Set
    End Property

    ''' <summary>
    ''' Get reads the form, while Set only stores mbCallBack, which reaches the form in Go. Before
    ''' Go, a read returns the form's value, not the one just set.
    ''' </summary>
    Public Property ReportCallBack() As Boolean
        'EPM calls this to see if report will process filter or call a callback to EPM
        Get
            ReportCallBack = mfrmReportFilter.ReportCallBack
        End Get
        Set(ByVal Value As Boolean)
            mbCallBack = Value
        End Set
    End Property

    Public Property CallerHwnd() As Integer
        'EPM calls this to set the epm hwnd (callback)
        Get
            CallerHwnd = mlHwnd
        End Get
        Set(ByVal Value As Integer)
            mlHwnd = Value
        End Set
    End Property

    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        'EPM calls this to set epm misc object
        Set(ByVal Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            modMain.gobjMisc = Value
        End Set
    End Property

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        'EPM calls this to set the epm odbc call
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            modMain.gobjODBC = Value
        End Set
    End Property

    Public WriteOnly Property MMPlayBook() As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
        'EPM calls this to set the epm playbook object
        Set(ByVal Value As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
        End Set
    End Property

    Public WriteOnly Property MMEventsSettings() As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
        'EPM calls this to set the epm event settings
        Set(ByVal Value As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
            modMain.gobjEventsSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Reaches the form, as SaveFileReport, only when Go runs.
    ''' </summary>
    Public Property SaveReport() As Boolean
        'EPM calls this to save report filter & column width
        Get
            SaveReport = mbSave
        End Get
        Set(ByVal Value As Boolean)
            mbSave = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the shared module object itself, so a change by the caller alters what every later
    ''' caller of Trans sees.
    ''' </summary>
    Public ReadOnly Property Trans() As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Get
            'EPM calls this to retrieve the Trans array just created
            Trans = gcTrans

        End Get
    End Property

    Public ReadOnly Property TransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
        Get
            'Change 1.31
            Dim acTransTS As GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
            'EPM calls this to retrieve the TransTS array just created
            'Copy Transts array
            acTransTS = CType(Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(gacTransTS), GalraNo.Epm.Components.Odbc.MITAREXTransTSType())
            TransTS = acTransTS

        End Get
    End Property

    Public Property XMLOutput() As Boolean
        Get
            XMLOutput = mbXMLOutput
        End Get
        Set(ByVal Value As Boolean)
            mbXMLOutput = Value
        End Set
    End Property
	
	'Change 4 !!
    Public Property DisplayRptSave() As Boolean
        Get
            DisplayRptSave = mbDisplayRptSave
        End Get
        Set(ByVal Value As Boolean)
            mbDisplayRptSave = Value
            ' Also sets a module-wide flag, so the value applies to every instance in the process,
            ' not just this one.
            modMain.gbReportSave = Value
        End Set
    End Property

    Public Sub GetAddendum(ByRef acAddendum() As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum)
        'this retrieves the know filter state after coming back from a callback
        mfrmReportFilter.GetAddendum(acAddendum)
    End Sub

    Public Sub ReportAddendum(ByRef acAddendum() As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum)
        'this retrieves the know filter state after coming back from a callback
        mfrmReportFilter.ReportAddendum(acAddendum)
    End Sub

    Public Sub SetDefaults()
        'EPM calls this to set the filter defaults from the 2nd filter screen
        mfrmReportFilter.setDefaults()
    End Sub

    Public Sub ReportTempTables(ByRef cTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo)
        'EPM calls this to collect the tempate arrays created by the report
        ' called from CallBack class (EPM)
        mfrmReportFilter.reportTempTables(cTempTbls)
    End Sub

    Public Sub ReportColumns(ByRef cColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
        'EPm calls this to set the report columns
        mfrmReportFilter.ReportColumns(cColumns)
    End Sub

    Public Sub ReorderedReportColumns(ByRef cColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
        mfrmReportFilter.ReorderedReportColumns(cColumns)
    End Sub

    Public Sub ReportFilterFields(ByRef cColumns() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields)
        'EPM calls this to set the filter fields
        mfrmReportFilter.ReportFilterFields(cColumns)
    End Sub

    Public Sub Go()

        ' When MMDllSet fails, nothing is pushed to the form and the form's Go does not run, so
        ' the form-backed results keep their earlier state.
        If Not MMDllSet() Then
            MsgBox("This screen has received incorrect parameters!")
        Else
            With mfrmReportFilter
                ' Settings are copied onto the form on every call, so changes made through this
                ' class take effect only at the next Go.
                .SaveFileReport = mbSave 'save the report filter & column width
                .ReportCallBack = mbCallBack 'does report make a call back to EPM
                .DisplayFilter = mbDisplayFilter
                .MMSecurity = mcMainAppSecurity
                .DisplayRptDefinitions = mbReportDefinitions
                .Go()
                ' Read back so that the value the form holds after Go is kept. Without this, the
                ' next Go would overwrite it with the value from before.
                mbReportDefinitions = .DisplayRptDefinitions
            End With
        End If

    End Sub

    Public Sub MMProcessMessage(ByRef MsgID As GalraNo.Epm.Components.Playbook.QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
        'EPM calls this to process a playbook call

    End Sub

    Public Sub ReorderedReportColumnsSet(ByRef cColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
        mfrmReportFilter.ReorderedReportColumnsSet(cColumns)
    End Sub

    Public Sub GetReportTempTables(ByRef cTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo)
        mfrmReportFilter.GetReportTempTables(cTempTbls)
    End Sub

End Class
