' Wraps a report filter form: callers set options on this object, call Go to run the form, then
' read the results back. Some properties pass straight through to the form, while others are held
' in fields and only copied onto the form inside Go, so those must be set before Go runs. Go reads
' the definitions flag, the filters used and the report-server flag back from the form once its
' own Go returns. While Go runs, this object is registered with the playbook, and MMProcessMessage
' hands RedoSavedFilters messages to the form.
Option Strict Off
Option Explicit On

Public Class MITAREXReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBase

	'local variable(s) to hold property value(s)
	Private mfrmReportFilter As frmReportFilter 'local copy
	Private mcReportFunctions As GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions

	Dim mlHwnd As Integer ' local copy
	''' <summary>
	''' Only used in Go, to decide whether the exclude filter is hidden.
	''' </summary>
	Dim msReportName As String
    Dim msReportOrigName As String
	Dim mbTotalsOnly As Boolean
	Dim myReportType As Byte
	''' <summary>
	''' Written by the ReportCallBack setter but only reaches the form inside Go; the getter reads
	''' the form instead, so a set value is not read back until Go has run.
	''' </summary>
	Dim mbCallBack As Boolean
    Dim miDBIncrement As Short
	Dim msReportTotal As String
	Dim mbSubTotalCount As Boolean
	Dim msSubTotal As String
	Dim mbDisplayFilter As Boolean
	''' <summary>
	''' Kept apart from the security object handed to the form's constructor; Go passes it to the
	''' form's MMSecurity.
	''' </summary>
	Dim mcMainAppSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
	Dim mcRptProperties As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
	''' <summary>
	''' Stays at its default until Go completes, then holds the form's ReportFilters.
	''' </summary>
	Dim msReportFiltersUsed As String
	''' <summary>
	''' Round-trips through Go: copied to the form before it runs and replaced by the form's value
	''' afterwards.
	''' </summary>
	Dim mbReportDefinitions As Boolean
    Dim miLoadCount As Short
	Dim mbOverrideMaxAgeNbr As Boolean
    Dim mbIsReportSnapshot As Boolean = False
    ''' <summary>
    ''' Overwritten by every successful Go with the form's RunFromReportServer.
    ''' </summary>
    Public gcRunFromReportServer As Boolean = False

	Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oODBCRS As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity)
		mcReportFunctions = New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
		' The parameters are stored in this object's fields. A parameter passed as Nothing keeps
		' the value already set through the MM properties.
		mcMisc = If(oMisc, mcMisc)
		mcODBC = If(oODBC, mcODBC)
		mcODBCRS = If(oODBCRS, mcODBCRS)
		mcPlaybook = If(oPlaybook, mcPlaybook)
		mcEventSettings = If(oEventSettings, mcEventSettings)
		mcSecurity = If(oSecurity, mcSecurity)
		' Replaces any earlier form, which drops values already pushed into it (footer, header,
		' properties, re-memorize), so set those after InitCom.
		mfrmReportFilter = New frmReportFilter(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
	End Sub

    Public Sub New()
        ' Builds neither the form nor the report functions; InitCom must be called before anything
        ' that touches the form.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oODBCRS As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        mcReportFunctions = New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
        ' The form is built from the service fields as they stand after the base constructor.
        mfrmReportFilter = New frmReportFilter(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
    End Sub
	Public WriteOnly Property ReportName() As String
        Set(value As String)
            msReportName = value
        End Set
    End Property

    Public WriteOnly Property IsReportSnapshot() As Boolean
        Set(value As Boolean)
            mbIsReportSnapshot = value
        End Set
    End Property

	Public Property DisplayRptDefinitions() As Boolean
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
		Get
			DisplayFilter = mbDisplayFilter
		End Get
		Set(ByVal Value As Boolean)
			mbDisplayFilter = Value
		End Set
	End Property

	Public WriteOnly Property MMSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
		Set(ByVal Value As GalraNo.Epm.Components.Security.MITAREXSecurity)
			mcMainAppSecurity = Value
		End Set
	End Property

	Public WriteOnly Property ReportFooter() As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
		Set(ByVal Value As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter)
			' Goes straight to the current form, so it is lost if InitCom later replaces the form.
			mfrmReportFilter.ReportFooter = Value
		End Set
	End Property

	Public WriteOnly Property ReportHeader() As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
		Set(ByVal Value As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader)
			mfrmReportFilter.ReportHeader = Value
		End Set
	End Property

	Public ReadOnly Property FilterUpdated() As Boolean
		Get
			' Meaningful only after Go, as it reports the form's own state.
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
		Set(ByVal Value As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
			mfrmReportFilter.ReportProperties = Value
		End Set
	End Property

	Public Property ReportCallBack() As Boolean
		Get
			ReportCallBack = mfrmReportFilter.ReportCallBack
		End Get
		Set(ByVal Value As Boolean)
			mbCallBack = Value
		End Set
	End Property

	Public Property CallerHwnd() As Integer
		Get
			CallerHwnd = mlHwnd
		End Get
		Set(ByVal Value As Integer)
			mlHwnd = Value
		End Set
	End Property

	Public Property OverrideMaxAgeNbr() As Boolean
		Get
			OverrideMaxAgeNbr = mbOverrideMaxAgeNbr
		End Get
		Set(ByVal Value As Boolean)
			mbOverrideMaxAgeNbr = Value
		End Set
	End Property

	Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
		Set(ByVal Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
			' Changes only this object's field; a form already built keeps its earlier service, so
			' call InitCom with Nothing arguments afterwards to rebuild the form with it.
			mcMisc = Value
		End Set
	End Property

	Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
		Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
			mcODBC = Value
		End Set
	End Property

	Public WriteOnly Property MMODBCRS() As GalraNo.Epm.Components.Odbc.NGEPMCDB
		Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
			mcODBCRS = Value
		End Set
	End Property

	Public WriteOnly Property MMPlayBook() As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
		Set(ByVal Value As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
			mcPlaybook = Value
		End Set
	End Property

	Public WriteOnly Property MMEventsSettings() As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
		Set(ByVal Value As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
			mcEventSettings = Value
		End Set
	End Property

    Public Sub GetAddendum(ByRef acAddendum() As Reports.Addendum.MITAREXRptAddendum)
        mfrmReportFilter.GetAddendum(acAddendum)
    End Sub

    Public Sub ReportAddendum(ByRef acAddendum() As Reports.Addendum.MITAREXRptAddendum)
        mfrmReportFilter.ReportAddendum(acAddendum)
    End Sub

	Public Sub SetDefaults()
		mfrmReportFilter.SetDefaults()
	End Sub

    Public Sub ReportTempTables(ByRef cTempTbls() As Reports.TempTables.BelraVo)
        mfrmReportFilter.ReportTempTables(cTempTbls)
    End Sub

    Public Sub ReportColumns(ByRef cColumns() As Reports.Columns.MITAREXReportColumns)
        mfrmReportFilter.ReportColumns(cColumns)
    End Sub

    Public Sub ReorderedReportColumns(ByRef cColumns() As Reports.Columns.MITAREXReportColumns)
        mfrmReportFilter.ReorderedReportColumns(cColumns)
    End Sub

    Public Sub ReportFilterFields(ByRef cColumns() As Reports.FilterFields.MITAREXRptFilterFields)
        mfrmReportFilter.ReportFilterFields(cColumns)
    End Sub

	''' <summary>
	''' Pushes the cached settings into the form, runs it, then copies its results back into this
	''' object's fields.
	''' </summary>
	Public Sub Go()
		Try

			'Enable the report filter stack by registering the object
			mcPlaybook.MMRegObject(Me)

			Try
			With mfrmReportFilter
				.IsReportSnapshot = mbIsReportSnapshot
				' Plain string equality, so only this exact name hides the filter; the Else resets
				' the flag so a value from an earlier Go on the same form is not left set.
				If msReportName = "Eligibility Referral Listing" Then
					.HideExcludeFilter = True
				Else
					.HideExcludeFilter = False
				End If
				.ReportCallBack = mbCallBack
				.DisplayFilter = mbDisplayFilter
				.ReportDefinitions = mbReportDefinitions
				.OverrideMaxAgeNbr = mbOverrideMaxAgeNbr
				.MMSecurity = mcMainAppSecurity
				.Go()
				' Read only after the form's Go returns; if it throws, these fields keep their
				' previous values.
				mbReportDefinitions = .ReportDefinitions
				msReportFiltersUsed = .ReportFilters
				gcRunFromReportServer = .RunFromReportServer
			End With
			Finally
			' Runs even when the form throws, so the playbook registration never outlives the
			' call.
			mcPlaybook.MMUnRegObject(Me)
			End Try

		Catch ex As Exception
			' Exceptions are passed to mcMisc.MMErrorMsg rather than propagated from here.
			mcMisc.MMErrorMsg(ex, "")
		Finally
			' Called on both the success and the error path; whether an error surfaces to the
			' caller depends on mcMisc.
			mcMisc.ReRaiseError()
		End Try

	End Sub

    ''' <summary>
    ''' Only the first extra parameter is used. For example, a call with no extra parameters has
    ''' UBound -1, so vParm is Nothing.
    ''' </summary>
    Public Sub MMProcessMessage(ByRef MsgID As Components.Playbook.QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
        Dim vParm As Object

        If UBound(avParms) >= 0 Then
            vParm = avParms(0)
        Else
            vParm = Nothing
        End If

        Select Case MsgID
            Case Playbook.QBCalls.RedoSavedFilters

                ' The caller object is not forwarded; Nothing goes in its place, and message IDs
                ' other than RedoSavedFilters are ignored.
                mfrmReportFilter.CCOWProcessMessage(MsgID, Nothing, vParm)
        End Select

    End Sub

End Class
