' Exposes the report designer as a component: callers supply shared services, report definition
' arrays, header, footer and addendum rows and mode flags through write-only properties and setter
' methods, then call Go. Each Go call creates a new frmRptDesigner and, depending on meRDMode,
' either loads it with the stored SQL, temp tables, columns, filters and text rows and runs it, or
' prepares gcEMRReportGlobal.TopReport and passes the work to the frmRptList built with the
' instance. Many setters write gc* values that are not declared in this class, so their effect
' reaches past this instance. Everything Go reads must be set before it is called; stored arrays
' keep their values between calls, and SetReportHeader, SetReportFooter and SetReportAddendum rows
' accumulate until a whole array is replaced.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.[Shared].Licensing.License

Public Class SydeNia
    Inherits NGEPMBase
    ''' <summary>
    ''' Each Go call creates this form again and hooks ChildFormDisposed to it. The ShowReport, EMR,
    ''' EPM-server and binary modes drive this form; the memorized and system-report modes use
    ''' mfrmRptList instead.
    ''' </summary>
    Private mfrmReportDesigner As frmRptDesigner
    Private mbAutoFlow As Boolean
    Private msButtonType As String = String.Empty
    ''' <summary>
    ''' VB runs instance field initializers after the base constructor, so this list form receives
    ''' the mc* services present at that moment. It is created once per instance and keeps those
    ''' references; later MMMisc or MMODBC assignments do not reach it.
    ''' </summary>
    Private mfrmRptList As New frmRptList(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
    ''' <summary>
    ''' Go passes this to the designer only when UBound is above 0, that is, when the array has at
    ''' least two elements.
    ''' </summary>
    Private macTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' Go reads elements 1 through UBound and never element 0, so an array holding one element adds
    ''' no temp tables.
    ''' </summary>
    Private macTempTbls() As BelraVo
    ''' <summary>
    ''' Every designer mode passes this without a Nothing or length check. SetSnapshotColumns stores
    ''' the caller's array itself, while ReportColumns stores the result of Support.CopyArray.
    ''' </summary>
    Private macColumns() As MITAREXReportColumns
    ''' <summary>
    ''' Uses the same rule as macTransTS: the array is handed over only when UBound is greater than
    ''' 0.
    ''' </summary>
    Private macFilterFields() As MITAREXRptFilterFields
    Private mcTrans As New MITAREXTransType
    Private mcRptProperties As New MITAREXRptProperties
    Private moRptDesignerForm As Object
    Private mayFilterSQLType() As Byte
    ''' <summary>
    ''' Rows run along the second dimension. Slots 1 to 4 of the first dimension hold section, text,
    ''' alignment and filter, and slot 0 stays unused. The initial 0-by-0 array has UBound -1 in
    ''' both dimensions, so Go's header loop does nothing until a row is added.
    ''' </summary>
    Private macHeader(,) As String = New String(-1, -1) {}
    ''' <summary>
    ''' Same row layout as macHeader, but Go reads only slots 1 to 3: section, text and alignment.
    ''' </summary>
    Private macFooter(,) As String = New String(-1, -1) {}
    ''' <summary>
    ''' Slots 1 and 2 hold addendum text and alignment. Go trims the text when it passes it on.
    ''' </summary>
    Private macAddendum(,) As String = New String(-1, -1) {}
    Private msReportName As String = String.Empty
    Private mbEnableMDIExtender As Boolean
    Private msReportTypeID As String
    Private msReportID As String = String.Empty
    Private mbRunReport As Boolean
    Private moBBPReportSettings As NGCBBPReportSettings
    Private mBBPReportTaskSettings As NGCBBPReportTaskSettings
    Private miReportType As Short
    Private msBatchPracID As String = Nothing
    ''' <summary>
    ''' Starts as Nothing. Only the BBP system-report path passes it to MMLoadMemorizedReport, and
    ''' GetMemReportConvMessage returns it as it stands.
    ''' </summary>
    Private msMemRptConvMessage As String = Nothing
    Private moRptDesignerParent As Object
    Private moRptDesigner As frmRptDesigner
    Private moRptGraphParent As Object
    Private moRptMemorizedParent As Object
    ''' <summary>
    ''' Selects Go's branch. Go overwrites it for snapshots (ShowReport) and when a system report
    ''' resolves to an EMR report (ShowEMRReportBBP), so RptDesignerMode can read back a different
    ''' value after Go.
    ''' </summary>
    Private meRDMode As ReportDesignerMode
    ''' <summary>
    ''' Parameters 1 to 5 reach frmRptList's MemSystemReportParm fields only in the system-report
    ''' and daily-charges modes.
    ''' </summary>
    Private msSystemReportParm1 As String = String.Empty
    Private msSystemReportParm2 As String = String.Empty
    Private msSystemReportParm3 As String = String.Empty
    Private msSystemReportParm4 As String = String.Empty
    Private msSystemReportParm5 As String = String.Empty
    Private msSystemReportStrObjParm2() As String = Nothing
    Private mbSystemReportClaimInMem As Boolean
    Private mbSystemReportRunReport As Boolean
    Private mbSystemReportAutoFlow As Boolean
    Private mbSystemReportBoolParm1 As Boolean
    Private moSnapshot As GalraNo.[Shared].ReportSnapshot.NGSnapshot

    ''' <summary>
    ''' When True, Go gives the designer moSnapshot and forces ShowReport mode, whatever mode was
    ''' set.
    ''' </summary>
    Private mbIsSnapshot As Boolean = False

    ''' <summary>
    ''' In the EMR designer modes these become the form's DisplaySave and DisplayFilter. In the
    ''' memorized EMR list modes they are copied to gbReportSave and gbReportModify. In the
    ''' TypeID/ReportID mode mbDisplayFilter is the last argument to LoadMemorizedReportEMR.
    ''' </summary>
    Private mbDisplaySave As Boolean
    Private mbDisplayFilter As Boolean
    Private mbOverrideMaxAgeNbr As Boolean

    ''' <summary>
    ''' Fills the gc* services for an instance built with the parameterless constructor, which sets
    ''' none of them. The transaction helper goes through the NGTransMisc setter into gcTransMisc.
    ''' Unlike the constructors, it leaves gcActiveStations and gcBizModel to their own properties.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, _
                       ByVal oODBCRS As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, _
                       ByVal oEventSettings As MITAREXEventSettings, _
                        ByVal oSecurity As MITAREXSecurity, _
                         ByVal oTransMisc As MITAREXTransMisc, _
                          Optional ByVal oLicense As ZENREROLicense = Nothing)
        gcMisc = oMisc
        gcODBC = oODBC
        gcODBCRS = oODBCRS
        gcEventsSettings = oEventSettings
        gcPlayBook = oPlaybook
        gcSecurity = oSecurity
        gcLicense = oLicense
        NGTransMisc = oTransMisc
    End Sub

    Public Sub New()
        'NG Business Objects no parameter constructor
    End Sub

    ''' <summary>
    ''' Passes the services to NGEPMBase, with Nothing in the seventh position. It also copies them
    ''' into the gc* values that Go and the property setters read.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, _
                   ByVal oODBC As NGEPMCDB, _
                   ByVal oODBCRS As NGEPMCDB, _
                   ByVal oPlaybook As MITAREXPlayBook, _
                   ByVal oEventSettings As MITAREXEventSettings, _
                   ByVal oSecurity As MITAREXSecurity, _
                   ByVal oTransMisc As MITAREXTransMisc, _
                   Optional ByVal oLicense As ZENREROLicense = Nothing, _
                   Optional ByVal oActiveStations As MITAREXActiveStation = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, oLicense)
        gcMisc = oMisc
        gcODBC = oODBC
        gcODBCRS = oODBCRS
        gcPlayBook = oPlaybook
        gcSecurity = oSecurity
        gcLicense = oLicense
        gcActiveStations = oActiveStations
        NGTransMisc = oTransMisc
    End Sub

    ''' <summary>
    ''' Matches the overload above and also stores oBizModel in gcBizModel.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, _
                   ByVal oODBC As NGEPMCDB, _
                   ByVal oODBCRS As NGEPMCDB, _
                   ByVal oPlaybook As MITAREXPlayBook, _
                   ByVal oEventSettings As MITAREXEventSettings, _
                   ByVal oSecurity As MITAREXSecurity, _
                   ByVal oTransMisc As MITAREXTransMisc, _
                   ByVal oBizModel As MITAREXBizModel, _
                   Optional ByVal oLicense As ZENREROLicense = Nothing, _
                   Optional ByVal oActiveStations As MITAREXActiveStation = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, oLicense)
        gcMisc = oMisc
        gcODBC = oODBC
        gcODBCRS = oODBCRS
        gcPlayBook = oPlaybook
        gcSecurity = oSecurity
        gcLicense = oLicense
        gcActiveStations = oActiveStations
        NGTransMisc = oTransMisc
        gcBizModel = oBizModel
    End Sub

    ''' <summary>
    ''' Forwards to modDesigner.MMGetClaimSuccessCount with the table name unchanged; both counts
    ''' come back through the ByRef parameters.
    ''' </summary>
    Public Sub MMRptGetClaimSuccessCount(ByRef iClaimCnt As Integer, _
                                         ByRef iErrorCnt As Integer, _
                                         ByVal sTempClaimErrorTable As String)
        modDesigner.MMGetClaimSuccessCount(iClaimCnt, iErrorCnt, sTempClaimErrorTable)
    End Sub
    ''' <summary>
    ''' Replaces the whole row array, dropping rows added earlier by SetReportHeader. The new array
    ''' must have at least slots 1 to 4 in its first dimension, or Go's header loop indexes past the
    ''' array and throws.
    ''' </summary>
    Public WriteOnly Property Header() As String(,)
        Set(ByVal Value As String(,))
            macHeader = Value
        End Set

    End Property
    ''' <summary>
    ''' Same replacement rule as Header; Go reads slots 1 to 3 of each row.
    ''' </summary>
    Public WriteOnly Property Footer() As String(,)
        Set(ByVal Value As String(,))
            macFooter = Value
        End Set

    End Property
    ''' <summary>
    ''' Same replacement rule; Go reads slots 1 and 2 of each row.
    ''' </summary>
    Public WriteOnly Property Addendum() As String(,)
        Set(ByVal Value As String(,))
            macAddendum = Value
        End Set

    End Property
    Public WriteOnly Property ReportName() As String
        Set(ByVal Value As String)
            msReportName = Value
        End Set

    End Property
    Public WriteOnly Property IsSnapshot() As Boolean
        Set(value As Boolean)
            mbIsSnapshot = value
        End Set
    End Property
    Public WriteOnly Property Snapshot() As GalraNo.[Shared].ReportSnapshot.NGSnapshot
        Set(value As GalraNo.[Shared].ReportSnapshot.NGSnapshot)
            moSnapshot = value
        End Set
    End Property
    Public WriteOnly Property ReportID() As String
        Set(ByVal Value As String)
            msReportID = Value
        End Set

    End Property
    Public WriteOnly Property ReportTypeID() As String
        Set(ByVal Value As String)
            msReportTypeID = Value
        End Set

    End Property
    Public WriteOnly Property RunReport() As Boolean
        Set(ByVal Value As Boolean)
            mbRunReport = Value
        End Set

    End Property
    Public WriteOnly Property BBPReportSettings() As NGCBBPReportSettings
        Set(ByVal Value As NGCBBPReportSettings)
            moBBPReportSettings = Value
        End Set
    End Property
    Public WriteOnly Property BBPReportTaskSettings() As NGCBBPReportTaskSettings
        Set(ByVal Value As NGCBBPReportTaskSettings)
            mBBPReportTaskSettings = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportBoolParm1() As Boolean
        Set(ByVal Value As Boolean)
            mbSystemReportBoolParm1 = Value
        End Set
    End Property
    Public WriteOnly Property BatchPracID() As String
        Set(ByVal Value As String)
            msBatchPracID = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportParm1() As String
        Set(ByVal Value As String)
            msSystemReportParm1 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportParm2() As String
        Set(ByVal Value As String)
            msSystemReportParm2 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportParm3() As String
        Set(ByVal Value As String)
            msSystemReportParm3 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportParm4() As String
        Set(ByVal Value As String)
            msSystemReportParm4 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportParm5() As String
        Set(ByVal Value As String)
            msSystemReportParm5 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportStrObjParm2() As String()
        Set(ByVal Value() As String)
            msSystemReportStrObjParm2 = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportClaimInMem() As Boolean
        Set(ByVal Value As Boolean)
            mbSystemReportClaimInMem = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportRunReport() As Boolean
        Set(ByVal Value As Boolean)
            mbSystemReportRunReport = Value
        End Set
    End Property
    Public WriteOnly Property SystemReportAutoFlow() As Boolean
        Set(ByVal Value As Boolean)
            mbSystemReportAutoFlow = Value
        End Set
    End Property
    ''' <summary>
    ''' The only property here that can be read back. After Go it may show the mode Go switched to
    ''' rather than the mode that was set.
    ''' </summary>
    Public Property RptDesignerMode() As ReportDesignerMode
        Get
            Return meRDMode
        End Get
        Set(ByVal Value As ReportDesignerMode)
            meRDMode = Value
        End Set
    End Property
    Public WriteOnly Property EnableMDIExtender() As Boolean
        Set(ByVal Value As Boolean)
            mbEnableMDIExtender = Value
        End Set
    End Property

    '
    'Set the MDI Parent.
    'This is a bit complicated. Reports calls this version of Report Designer and infinite recusion occurs. To block this from happening,
    ' do not set the mdi parent for Report Designer when BBP is enabled. A business process will set the mdi parent.
    '
    Public WriteOnly Property MDIParent() As Object
        Set(ByVal Value As Object)
            ' Before any services are supplied there is no BBP flag to check, so the value is
            ' kept.
            If gcMisc Is Nothing Then
                goMDIParent = Value
            Else
                If gcMisc.IsBBPEnabled Then
                    goMDIParent = Nothing
                Else
                    goMDIParent = Value
                End If
            End If
        End Set
    End Property
    Public WriteOnly Property LowRes() As Boolean
        Set(ByVal Value As Boolean)
            gbLowRes = Value
        End Set
    End Property
    Public WriteOnly Property AutoFlow() As Boolean
        Set(ByVal Value As Boolean)
            mbAutoFlow = Value
        End Set
    End Property
    Public WriteOnly Property ButtonType() As String
        Set(ByVal Value As String)
            msButtonType = Value
        End Set
    End Property
    Public WriteOnly Property NGSecurity() As MITAREXSecurity
        Set(ByVal Value As MITAREXSecurity)
            gcSecurity = Value
        End Set
    End Property
    ''' <summary>
    ''' MMMisc and MMODBC write the mc* fields, while the other service setters here write gc*
    ''' values. Go reads both families, so the two must describe the same services.
    ''' </summary>
    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal Value As MITAREXMisc)
            mcMisc = Value
        End Set
    End Property
    Public WriteOnly Property MMPlaybook() As MITAREXPlayBook
        Set(ByVal Value As MITAREXPlayBook)
            gcPlayBook = Value
        End Set
    End Property
    Public WriteOnly Property MMODBC() As NGEPMCDB
        Set(ByVal Value As NGEPMCDB)
            mcODBC = Value
        End Set
    End Property
    Public WriteOnly Property MMODBCRS() As NGEPMCDB
        Set(ByVal Value As NGEPMCDB)
            gcODBCRS = Value
        End Set
    End Property
    Public WriteOnly Property NGTransMisc() As MITAREXTransMisc
        Set(ByVal Value As MITAREXTransMisc)
            gcTransMisc = Value
        End Set
    End Property
    Public WriteOnly Property NGBizModel() As MITAREXBizModel
        Set(ByVal Value As MITAREXBizModel)
            gcBizModel = Value
        End Set
    End Property
    Public WriteOnly Property MMEventsSettings() As MITAREXEventSettings
        Set(ByVal Value As MITAREXEventSettings)
            gcEventsSettings = Value
        End Set
    End Property
    ''' <summary>
    ''' Go passes this to the designer form. In the BBP system-report path Go replaces it with the
    ''' list form's MemReportProperties, so a read after Go returns the loaded report's properties.
    ''' </summary>
    Public Property ReportProperties() As MITAREXRptProperties
        Get
            Return mcRptProperties
        End Get
        Set(ByVal Value As MITAREXRptProperties)
            mcRptProperties = Value
        End Set
    End Property
    Public WriteOnly Property NGSigEvents() As MITAREXSigEvents
        Set(ByVal Value As MITAREXSigEvents)
            gcSigEvents = Value
        End Set
    End Property
    Public WriteOnly Property NGActiveStations() As MITAREXActiveStation
        Set(value As MITAREXActiveStation)
            gcActiveStations = value
        End Set
    End Property
    Public WriteOnly Property DisplayFilter() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplayFilter = Value
        End Set
    End Property
    Public WriteOnly Property DisplaySave() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplaySave = Value
        End Set
    End Property
    Public WriteOnly Property EMRReportGlobal() As GalraNo.[Shared].ReportLibrary.ZALRONIXReportGlobal
        Set(ByVal Value As GalraNo.[Shared].ReportLibrary.ZALRONIXReportGlobal)
            gcEMRReportGlobal = Nothing
            gcEMRReportGlobal = Value
        End Set
    End Property
    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            gsPracticeID = Value
        End Set
    End Property
    Public WriteOnly Property PracticeName() As String
        Set(ByVal value As String)
            gsPracticeName = value
        End Set
    End Property
    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            gsEnterpriseID = Value
        End Set
    End Property
    Public WriteOnly Property EnterpriseName() As String
        Set(ByVal value As String)
            gsEnterpriseName = value
        End Set
    End Property
    ''' <summary>
    ''' This method and SetDefaults act on moRptDesigner, not on the form Go creates in
    ''' mfrmReportDesigner.
    ''' </summary>
    Public Sub MMLoadFilterDialog(ByVal bCallback As Boolean)
        moRptDesigner.MMLoadFilterDialog(bCallback)
    End Sub
    Public Sub SetDefaults()
        moRptDesigner.SetDefaults()
    End Sub
    Public WriteOnly Property Trans() As MITAREXTransType
        Set(ByVal Value As MITAREXTransType)
            mcTrans = Value
        End Set
    End Property
    Public WriteOnly Property OverrideMaxAgeNbr() As Boolean
        Set(ByVal Value As Boolean)
            mbOverrideMaxAgeNbr = Value
        End Set
    End Property
    Public ReadOnly Property GetMemReportConvMessage() As String
        Get
            Return msMemRptConvMessage
        End Get
    End Property
    ''' <summary>
    ''' Stores the caller's array reference itself, unlike ReportColumns, so later changes the
    ''' caller makes to its elements are seen by Go.
    ''' </summary>
    Public Sub SetSnapshotColumns(ByVal acColumns() As MITAREXReportColumns)
        macColumns = acColumns
    End Sub
    ''' <summary>
    ''' Dispatches on meRDMode. Designer modes configure the new frmRptDesigner from the stored
    ''' arrays and flags, then run or show it. List modes set up gcEMRReportGlobal.TopReport first
    ''' and then call into mfrmRptList. Any exception goes to mcMisc.MMErrorMsgAndReRaise.
    ''' </summary>
    Public Sub Go()
        Dim iRowIdx As Short
        Dim iMax As Integer
        Dim sPriority As String = String.Empty
        Dim bEmptyList As Boolean

        Dim sTaskPriority As String
        Dim oComponent As Windows.Forms.Control
        Dim oForm As Windows.Forms.Form
        Try
            'Create the new form
            mfrmReportDesigner = New frmRptDesigner(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
            ' The snapshot flag is set on every new form, and a snapshot then overrides the mode
            ' chosen by the caller.
            mfrmReportDesigner.IsReportSnapshot = mbIsSnapshot
            If (mbIsSnapshot = True) Then
                mfrmReportDesigner.ReportSnapshot = moSnapshot
                meRDMode = ReportDesignerMode.ngReportDesignerShowReport
            End If
            ' VB's And evaluates both operands. The BBP snapshot choices are copied only when
            ' running silently with BBP report settings supplied.
            If gcMisc.SilentMode And moBBPReportSettings IsNot Nothing Then
                With mfrmReportDesigner
                    .BBPIsSaveSnapshot = moBBPReportSettings.IsSaveSnapshot
                    .BBPSnapshotDescription = moBBPReportSettings.SnapsnapDescription
                End With
            End If

            ' A new designer form is created and hooked on each call; ChildFormDisposed unhooks it
            ' when that form is disposed.
            AddHandler mfrmReportDesigner.Disposed, New EventHandler(AddressOf ChildFormDisposed)

            ' Created here only if no report global was supplied through EMRReportGlobal, so later
            ' steps can rely on TopReport existing.
            If gcEMRReportGlobal Is Nothing Then
                gcEMRReportGlobal = New GalraNo.[Shared].ReportLibrary.ZALRONIXReportGlobal
            End If

            ' Refreshes the shared top report with this instance's mc* services on every call,
            ' before any mode-specific setup.
            gcEMRReportGlobal.TopReport.UpdateEPMGlobals(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
            Select Case meRDMode
                Case ReportDesignerMode.ngReportDesignerShowReport, ReportDesignerMode.ngReportDesignerShowReportEMRSigEvent
                    With mfrmReportDesigner
                        .Trans = mcTrans
                        .ReportProperties = mcRptProperties
                        .RptDesignerMode = meRDMode
                        .SetDefaults()
                        ' Element 0 is skipped. Example: with UBound 3, elements 1, 2 and 3 are
                        ' set, each with False as the fourth argument.
                        If IsNothing(macTempTbls) = False Then
                            iMax = UBound(macTempTbls)
                            If iMax > 0 Then
                                For iRowIdx = 1 To iMax
                                    .SetReportTempTable(macTempTbls(iRowIdx).TempTblName, macTempTbls(iRowIdx).TempTblType,
                                     macTempTbls(iRowIdx).TempTblAll, False, macTempTbls(iRowIdx).TempTblFilterVal,
                                     macTempTbls(iRowIdx).TempTblFilterNotExist)
                                Next
                            End If
                        End If

                        If IsNothing(macTransTS) = False Then
                            iRowIdx = UBound(macTransTS)
                            If iRowIdx > 0 Then
                                .ReportSQL(macTransTS)
                            End If
                        End If
                        ' Filter types and columns are passed even when never set; only the SQL,
                        ' temp table and filter field arrays are checked first.
                        .ReportFilterSQLType(mayFilterSQLType)
                        .ReportColumns(macColumns)
                        If IsNothing(macFilterFields) = False Then
                            iRowIdx = UBound(macFilterFields)
                            If iRowIdx > 0 Then
                                .ReportFilterFields(macFilterFields)
                            End If
                        End If
                        ' Runs from column 0. Example: after two SetReportHeader calls on a new
                        ' instance, UBound is 1 and columns 0 and 1 are sent. If Header was set to
                        ' Nothing first, rows start at column 1 and column 0 is sent with Nothing
                        ' values.
                        For iRowIdx = 0 To UBound(macHeader, 2)
                            .SetReportHeader(macHeader(1, iRowIdx), macHeader(2, iRowIdx), macHeader(3, iRowIdx), macHeader(4, iRowIdx))
                        Next
                        For iRowIdx = 0 To UBound(macFooter, 2)
                            .SetReportFooter(macFooter(1, iRowIdx), macFooter(2, iRowIdx), macFooter(3, iRowIdx))
                        Next
                        For iRowIdx = 0 To UBound(macAddendum, 2)
                            .SetReportAddendum(Trim(macAddendum(1, iRowIdx)), macAddendum(2, iRowIdx))
                        Next
                        ' This mode always passes False to the designer.
                        .EnableMDIExtender = False
                        .AutoFlow = mbAutoFlow
                        .ButtonType = msButtonType
                        .OverrideMaxAgeNbr = mbOverrideMaxAgeNbr
                        .Go(False)
                    End With

                Case ReportDesignerMode.ngReportDesignerShowMemorized
                    With mfrmRptList
                        ' The stored Short is cast to ReportTypes for the list form; this mode
                        ' uses no other stored report data.
                        .MemMemorizedReportType = CType(miReportType, ReportTypes)
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowMemorized
                        .Go()
                    End With
                ' Both modes resolve a memorized report by msReportTypeID and msReportID.
                ' FindEMRReport decides whether the EMR loader or the older memorized loader
                ' handles it.
                Case ReportDesignerMode.ngReportDesignerSystemReport, ReportDesignerMode.ngReportDesignerShowMyDailyCharges
                    mcMisc.WriteToDebugLogFile("   In SydeNia::GO: Case ReportDesignerMode.ngReportDesignerSystemReport, ReportDesignerMode.ngReportDesignerShowMyDailyCharges")
                    'Added this section because the claims set up needs to know whether the report to be loaded is already converted 
                    'to EMR.
                    With gcEMRReportGlobal.TopReport
                        .Misc = mcMisc
                        .ODBC = mcODBC
                        .ODBCRS = mcODBCRS
                        .Security = mcSecurity
                        .PatientAll = True
                        .PracticeID = mcMisc.PracticeID
                        .EnterpriseID = mcMisc.EnterpriseID

                        .CheckADOConnectionEMR()
                        ' The Boolean result is the sole switch between the EMR and non-EMR load
                        ' paths in both branches below.
                        bEmptyList = .FindEMRReport(msReportID)
                        .GetInclExclInfo()
                    End With
                    ' Without BBP settings the list form receives all five parameters, BoolParm1
                    ' and ButtonType, and the loaders run with no BBP settings.
                    If moBBPReportSettings Is Nothing Then
                        With mfrmRptList
                            .MemSystemReportParm1 = msSystemReportParm1
                            .MemSystemReportParm2 = msSystemReportParm2
                            .MemSystemReportParm3 = msSystemReportParm3
                            .MemSystemReportParm4 = msSystemReportParm4
                            .MemSystemReportParm5 = msSystemReportParm5
                            .MemSystemReportBoolParm1 = mbSystemReportBoolParm1
                            .MemSystemReportAutoFlow = mbSystemReportAutoFlow
                            .MemSystemReportClaimInMem = mbSystemReportClaimInMem
                            .ButtonType = msButtonType
                            ' When FindEMRReport returned True, the report goes through
                            ' LoadMemorizedReportEMR and meRDMode becomes ShowEMRReportBBP, so
                            ' RptDesignerMode reports the new mode.
                            If bEmptyList Then
                                .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP
                                meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP
                                .LoadMemorizedReportEMR(msReportTypeID, msReportID, True, True)
                            Else
                                ' Always runs the report (True) here; mbRunReport is used only in
                                ' the BBP branch.
                                .MMLoadMemorizedReport(msReportTypeID, msReportID, True, Nothing, Nothing)
                            End If
                            .BatchPracID = msBatchPracID
                        End With
                    Else
                        ' Unlike the branch above, this one passes neither BoolParm1 nor
                        ' ButtonType, and the loaders receive moBBPReportSettings.
                        With mfrmRptList
                            .MemSystemReportParm1 = msSystemReportParm1
                            .MemSystemReportParm2 = msSystemReportParm2
                            .MemSystemReportParm3 = msSystemReportParm3
                            .MemSystemReportParm4 = msSystemReportParm4
                            .MemSystemReportParm5 = msSystemReportParm5
                            .MemSystemReportAutoFlow = mbSystemReportAutoFlow
                            .MemSystemReportClaimInMem = mbSystemReportClaimInMem
                            If bEmptyList Then
                                .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP
                                meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP
                                gcMisc.WriteToDebugLogFile("   In SydeNia::Go: BEFORE .LoadMemorizedReportEMR(msReportTypeID, msReportID, True, False, moBBPReportSettings)...")
                                .LoadMemorizedReportEMR(msReportTypeID, msReportID, True, False, moBBPReportSettings)
                                gcMisc.WriteToDebugLogFile("   In SydeNia::Go: BACK FROM .LoadMemorizedReportEMR(msReportTypeID, msReportID, True, False, moBBPReportSettings)...")
                                ' EMR report tasks are created only when running silently and the
                                ' task type ID matches the literal compared below.
                                If mcMisc.SilentMode Then
                                    If mBBPReportTaskSettings.TaskTypeID = "00000000-0000-0000-0000-000000000000" Then
                                        With mBBPReportTaskSettings
                                            'Cannot save the default
                                            sTaskPriority = mBBPReportTaskSettings.TaskPriority
                                            sPriority = mBBPReportTaskSettings.TaskPriority
                                            Select Case sPriority
                                                Case "1"
                                                    sPriority = "3"
                                                Case "3"
                                                    sPriority = "1"
                                            End Select
                                            mBBPReportTaskSettings.TaskPriority = sPriority
                                        End With
                                        gcEMRReportGlobal.TopReport.CreateEMRReportTasks(mBBPReportTaskSettings)
                                        ' Restores the caller's priority so mBBPReportTaskSettings
                                        ' leaves Go as it came in.
                                        mBBPReportTaskSettings.TaskPriority = sTaskPriority
                                    End If
                                End If
                            Else
                                ' Here mbRunReport decides whether the report runs, and
                                ' msMemRptConvMessage goes along so GetMemReportConvMessage can
                                ' return it.
                                .MMLoadMemorizedReport(msReportTypeID, msReportID, mbRunReport, moBBPReportSettings, msMemRptConvMessage)
                            End If
                            .BatchPracID = msBatchPracID
                            ' Copies the loaded report's properties back into this instance; see
                            ' ReportProperties.
                            mcRptProperties = .MemReportProperties
                        End With
                    End If
                    mcMisc.WriteToDebugLogFile("   In modClaims::ProcessClaim: AFTER frmReportList.MMLoadMemorizedReport sReportTypeID, sReportID")
                Case ReportDesignerMode.ngReportDesignerShowReportEMR
                    With mfrmReportDesigner
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowReportEMR
                        .Trans = mcTrans
                        .ReportProperties = mcRptProperties
                        .SetDefaults()
                        If IsNothing(macTransTS) = False Then
                            iRowIdx = UBound(macTransTS)
                            If iRowIdx > 0 Then
                                .ReportSQL(macTransTS)
                            End If
                        End If
                        .ReportFilterSQLType(mayFilterSQLType)

                        .ReportColumns(macColumns)
                        .DisplayFilter = mbDisplayFilter
                        .DisplaySave = mbDisplaySave

                        ' If the user cancels the filter dialog, Go returns at once and the form
                        ' is never shown.
                        .MMLoadFilterDialog(True)
                        If .ReportFilterCanceled Then
                            Exit Sub
                        End If

                        ' A report server shows the form modelessly, and only when not silent.
                        ' Otherwise the form is hidden and shown modally, so Go does not return
                        ' until it closes.
                        If gcMisc.IsReportServer = True Then
                            If Not mcMisc.SilentMode Then
                                .Show()
                            End If
                        Else
                            .Visible = False    'Keep it hidden for the ShowDialog() call.
                            .ShowDialog()       'Wait for 'ShowDialog()' return when a user clicks the close box.
                        End If
                    End With

                Case ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer
                    If gcMisc.IsReportServer Then
                        With mcRptProperties
                            ' Fixed report properties are written here, before the designer reads
                            ' ReportProperties below.
                            .ReportName = "Patient"
                            .ReportType = 7
                            .ReportPreFilter = False
                        End With
                        ' Replaces the TopReport refreshed at the start of Go. This mode therefore
                        ' starts from one new report stored under key 0, which also becomes
                        ' GlobalReport.
                        gcEMRReportGlobal.TopReport = New GalraNo.[Shared].ReportLibrary.ZALRONIXTopRpt()
                        gcEMRReportGlobal.TopReport.Reports.Add(0, "")
                        gcEMRReportGlobal.GlobalReport = gcEMRReportGlobal.TopReport.Reports.Item(0)

                        With gcEMRReportGlobal.TopReport
                            .Misc = gcMisc
                            .ODBC = gcODBC
                            .ODBCRS = gcODBCRS
                            .Security = gcSecurity
                            .PatientAll = True
                            .PracticeID = gcMisc.PracticeID
                            .EnterpriseID = gcMisc.EnterpriseID
                            .EnterpriseLevelReport = False
                            .CheckADOConnectionEMR()
                            ' The columns must already be stored through ReportColumns or
                            ' SetSnapshotColumns, because the patient report is built from them
                            ' here.
                            .RptPatientAll(macColumns, False)
                            .GetInclExclInfo()
                            .SyncGlobalReport()
                        End With
                    End If

                    With mfrmReportDesigner
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer
                        .Trans = mcTrans
                        .ReportProperties = mcRptProperties
                        .SetDefaults()
                        If IsNothing(macTransTS) = False Then
                            iRowIdx = UBound(macTransTS)
                            If iRowIdx > 0 Then
                                .ReportSQL(macTransTS)
                            End If
                        End If
                        .ReportFilterSQLType(mayFilterSQLType)

                        .ReportColumns(macColumns)
                        .DisplayFilter = mbDisplayFilter
                        .DisplaySave = mbDisplaySave

                        .MMLoadFilterDialog(True)
                        If .ReportFilterCanceled Then
                            Exit Sub
                        End If

                        ' Reparents the designer window under the MdiClient among the controls of
                        ' the first open form. This needs at least one open form; with none,
                        ' OpenForms(0) throws and the catch block handles it.
                        If gcMisc.IsReportServer = True Then
                            'Find the MDI client of the first open form.
                            If Not mcMisc.SilentMode Then
                                oForm = Windows.Forms.Application.OpenForms(0)

                                For Each oComponent In oForm.Controls
                                    If TypeOf (oComponent) Is System.Windows.Forms.MdiClient Then
                                        SetParent(.Handle.ToInt32, oComponent.Handle.ToInt32)
                                    End If
                                Next
                            End If

                            ' The form is placed far to the left of the visible area; in
                            ' non-silent runs it is then made visible there.
                            .Left = -9999
                            If Not mcMisc.SilentMode Then
                                GalraNo.Epm.Components.UI.Utilities.LockWindowUpdateSafe(.Handle.ToInt32)
                                .Visible = True
                            End If
                        End If


                    End With
                ' Unlike the XML and TypeID/ReportID modes, this one sets up the top report
                ' whether or not this is a report server.
                Case ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer
                    With gcEMRReportGlobal.TopReport
                        .Misc = gcMisc
                        .ODBC = gcODBC
                        .ODBCRS = gcODBCRS
                        .Security = gcSecurity
                        .PatientAll = True
                        .PracticeID = gcMisc.PracticeID
                        .EnterpriseID = gcMisc.EnterpriseID
                        .CheckADOConnectionEMR()
                        .GetInclExclInfo()
                    End With

                    ' The list form reads these gb* flags, not the display fields, so they are
                    ' copied before Go is called on it.
                    gbReportModify = mbDisplayFilter
                    gbReportSave = mbDisplaySave
                    With mfrmRptList
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer
                        .Go()
                    End With

                ' The form is switched to ShowReportEMR but marked SaveFileReport. Go neither
                ' checks ReportFilterCanceled nor shows the form in this mode.
                Case ReportDesignerMode.ngReportDesignerBinaryReportEMR
                    With mfrmReportDesigner
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowReportEMR
                        .Trans = mcTrans
                        .ReportProperties = mcRptProperties
                        .SetDefaults()
                        If IsNothing(macTransTS) = False Then
                            iRowIdx = UBound(macTransTS)
                            If iRowIdx > 0 Then
                                .ReportSQL(macTransTS)
                            End If
                        End If
                        .ReportFilterSQLType(mayFilterSQLType)

                        .ReportColumns(macColumns)
                        .DisplayFilter = mbDisplayFilter
                        .DisplaySave = mbDisplaySave
                        .SaveFileReport = True
                        .MMLoadFilterDialog(True)
                    End With
                Case ReportDesignerMode.ngReportDesignerShowMemorizedEMR
                    gbReportModify = mbDisplayFilter
                    gbReportSave = mbDisplaySave
                    With mfrmRptList
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR
                        .Go()
                    End With

                ' The top report's services are refreshed only on a report server; on other hosts
                ' the list form uses the top report as it already is.
                Case ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML
                    If gcMisc.IsReportServer Then
                        With gcEMRReportGlobal.TopReport
                            .Misc = gcMisc
                            .ODBC = gcODBC
                            .ODBCRS = gcODBCRS
                            .Security = gcSecurity
                            .PatientAll = True
                            .PracticeID = gcMisc.PracticeID
                            .EnterpriseID = gcMisc.EnterpriseID
                            .CheckADOConnectionEMR()
                        End With
                    End If
                    gbReportModify = mbDisplayFilter
                    gbReportSave = mbDisplaySave
                    With mfrmRptList
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML
                        .Go()
                    End With

                Case ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID
                    If gcMisc.IsReportServer Then
                        With gcEMRReportGlobal.TopReport
                            .Misc = gcMisc
                            .ODBC = gcODBC
                            .ODBCRS = gcODBCRS
                            .Security = gcSecurity
                            .PatientAll = True
                            .PracticeID = gcMisc.PracticeID
                            .EnterpriseID = gcMisc.EnterpriseID
                            .CheckADOConnectionEMR()
                        End With
                    End If

                    With mfrmRptList
                        .RptDesignerMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID
                        ' False goes in as the third argument, and mbDisplayFilter decides the
                        ' fourth.
                        .LoadMemorizedReportEMR(msReportTypeID, msReportID, False, mbDisplayFilter)
                    End With
                Case Else
                    ' Values with no case, including ShowEMRReportBBP passed in directly, end here
                    ' with a message and no form.
                    mcMisc.ShowMessageBox("Report designer called with invalid mode.", vbExclamation, "")
            End Select

        Catch ex As Exception
            mcMisc.MMErrorMsgAndReRaise(ex)
        End Try
    End Sub
    Public Sub SetReportTempTable(ByVal acTempTbls() As BelraVo)
        ' Keeps the array returned by Support.CopyArray rather than the caller's array object. The
        ' other array setters below work the same way.
        macTempTbls = Support.CopyArray(acTempTbls)
    End Sub
    Public Sub ReportSQL(ByVal acReportSQL() As MITAREXTransTSType)
        macTransTS = Support.CopyArray(acReportSQL)
    End Sub
    Public Sub ReportFilterSQLType(ByVal ayFilterSQLType() As Byte)
        'ayFilterSQLType(1)=DB_CHAR
        'ayFilterSQLType(2)=DB_NUMERIC
        'ayFilterSQLType(3)=DB_DATE
        mayFilterSQLType = Support.CopyArray(ayFilterSQLType)
    End Sub
    Public Sub ReportColumns(ByVal acColumns() As MITAREXReportColumns)
        macColumns = Support.CopyArray(acColumns)
    End Sub
    Public Sub ReportFilterFields(ByVal acFilterFields() As MITAREXRptFilterFields)
        macFilterFields = Support.CopyArray(acFilterFields)
    End Sub
    ' The listings (129) that give no alignment take the one the others pass: 1 (centred) for a header
    ' line, 0 for a footer line.
    Public Sub SetReportHeader(ByVal iSection As Short, ByVal sValue As String, Optional ByVal yAlign As Byte = 1, Optional ByVal sFilter As String = Nothing)
        Dim iFirst As Short
        ' A new instance's 0-by-0 array gives UBound -1, so the first row goes to column 0. After
        ' Header is set to Nothing the first row goes to column 1. Each later call appends at
        ' UBound + 1.
        If macHeader Is Nothing Then
            iFirst = 1
        Else
            iFirst = UBound(macHeader, 2) + 1
        End If
        ' Preserve keeps earlier rows while the second dimension grows by one; the first dimension
        ' stays at 0 to 4.
        ReDim Preserve macHeader(4, iFirst)
        macHeader(1, iFirst) = CStr(iSection)
        macHeader(2, iFirst) = sValue
        ' The Byte alignment is stored as its string form, for example 1 becomes "1". The designer
        ' converts it back when Go passes the row on.
        macHeader(3, iFirst) = yAlign
        macHeader(4, iFirst) = sFilter
    End Sub
    Public Sub SetReportFooter(ByVal iSection As Short, ByVal sValue As String, Optional ByVal yAlign As Byte = 0)
        Dim iFirst As Short

        If macFooter Is Nothing Then
            iFirst = 1
        Else
            iFirst = UBound(macFooter, 2) + 1
        End If
        ' Rows are sized like header rows, but only slots 1 to 3 are filled, which are the slots
        ' Go reads.
        ReDim Preserve macFooter(4, iFirst)

        macFooter(1, iFirst) = CStr(iSection)
        macFooter(2, iFirst) = sValue
        macFooter(3, iFirst) = yAlign

    End Sub
    Public Sub SetReportAddendum(ByVal sText As String, ByVal yAlign As Byte)
        Dim iFirst As Short

        If macAddendum Is Nothing Then
            iFirst = 1
        Else
            iFirst = UBound(macAddendum, 2) + 1
        End If
        ' The first dimension here is 0 to 2, matching the two slots Go passes for each addendum
        ' row.
        ReDim Preserve macAddendum(2, iFirst)

        macAddendum(1, iFirst) = sText
        macAddendum(2, iFirst) = yAlign
    End Sub
    Public Sub ValueAction(ByRef oForm As Form)
        Dim oMatchingWin As NGEPMWindows
        oMatchingWin = GetMatchingWindowData(oForm)
    End Sub
    ''' <summary>
    ''' Runs once per designer form: it opens a placeholder MDI child and unhooks itself. Any
    ''' exception is swallowed, so a failure here never reaches the code that disposed the form.
    ''' </summary>
    Private Sub ChildFormDisposed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            'Add a new child form to EPMForms and show it. This will create two MDI children. When the EPM form is closed,
            'this Form1 sub called. Then this new form is destroyed. This allows the EPM Form to be unload (button = X) and the
            'application stays up.
            Using oForm As New System.Windows.Forms.Form
                ' The placeholder joins goMDIParent, which MDIParent leaves as Nothing when BBP is
                ' enabled.
                oForm.MdiParent = goMDIParent
                oForm.Size = New System.Drawing.Size(1, 1)
                oForm.BackColor = System.Drawing.SystemColors.AppWorkspace
                oForm.FormBorderStyle = FormBorderStyle.None
                ' The 1x1 borderless form is shown, then disposed when the Using block ends.
                oForm.Show()
            End Using
            ' Unhooks this handler from the current mfrmReportDesigner; the next Go hooks the new
            ' form again.
            RemoveHandler mfrmReportDesigner.Disposed, AddressOf ChildFormDisposed
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Go has a case for every value except ShowEMRReportBBP (9), which Go only assigns as the
    ''' resulting mode of a system report. Passing 9 in reaches Case Else.
    ''' </summary>
    Public Enum ReportDesignerMode
        ngReportDesignerShowReport = 0
        ngReportDesignerShowMemorized = 1
        ngReportDesignerSystemReport = 2
        ' Another version's name (129): a memorized report run by its report ID and type, as a system report.
        ReportRunPlaybook = ngReportDesignerSystemReport
        ngReportDesignerShowReportEMR = 3
        ngReportDesignerShowMemorizedEMR = 4
        ngReportDesignerBinaryReportEMR = 5
        ngReportDesignerShowMemorizedEMRTypeIDReportID = 6 'Used by SIS to view a report
        ngReportDesignerShowMemorizedEMRXML = 7   'Used to load XML into the sub report.
        ngReportDesignerShowEMRReportFromEPMServer = 8 'Swing client calls the report server to generate a report
        ngReportDesignerShowEMRReportBBP = 9
        ngReportDesignerShowReportEMRSigEvent = 10      '10. Create Significant Events but do NOT open them
        ngReportDesignerShowMemorizedEMRFromEPMServer = 11
        ngReportDesignerShowMyDailyCharges = 12
    End Enum
    ' Another version's names of the designer's codes (declared by no part). The temp table types are 134
    ' ReportTempTbls; the three report types have no source and take unused Byte values (only uniqueness
    ' matters).
    Public Enum NGEPMFilterType As Byte
        ngefLocation = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmLocationTempTbl
        ngefPrefLocation = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmPrefLocationsTempTbl
    End Enum
    ''' <summary>
    ''' Each member is defined from NGEPMFilterType, so the two enums always hold the same Byte
    ''' values and convert to each other without translation.
    ''' </summary>
    Public Enum EPMFilterType As Byte
        ngefLocation = NGEPMFilterType.ngefLocation
        ngefPrefLocation = NGEPMFilterType.ngefPrefLocation
    End Enum
    Public Enum RptTempTblType As Byte
        ''' <summary>
        ''' Takes its value from ReportTempTbls.mmCustomTempTbl, so it converts to and from that
        ''' library enum without a lookup.
        ''' </summary>
        RptUserTbl = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmCustomTempTbl
    End Enum
    Public Enum ReportType As Byte
        ngReportTypeEncounterMaster = 240
        ngReportTypeJobDetailSummary = 241
        ngReportTypeClaimsTracking = 242
    End Enum
End Class
