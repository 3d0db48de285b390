Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Registered COM name, so late-bound callers can create this class by this string rather than
''' by its .NET type.
''' </summary>
<ProgId("ZENREROTask_NET.ZENREROTask")>
Public Class ZENREROTask
    Private Const mmMessage As String = "EMR Report can not be generated!"
    Private Const mmErrorReason As String = "Unknown Error!"
    Private mbDestroyObjects As Boolean
    Private mbDBConnect As Boolean
    Private mbDisconnect As Boolean
    Private msDSN As String
    Private msUID As String
    Private msPWD As String
    Private mbDisplayFilter As Boolean
    Public Reports As ZALRONIXReports

    Private msTaskActionDesc As String

    Private msTaskActionLongDesc As String

    Private msTaskFilterXML As String

    Private mbTaskAutoCreate As Boolean

    Private mbtaskAutoComplete As Boolean

    Private mobjUtility As Utility

    Public WriteOnly Property NGReportMisc() As Epm.Components.Reports.Misc.MITAREXReportMisc
        Set(ByVal Value As Epm.Components.Reports.Misc.MITAREXReportMisc)
            ' Each injected service is held outside this instance. VerifyObjects only creates
            ' services that are still Nothing, so setting these before the first call makes
            ' every method reuse the host's objects.
            gcReportMisc = Value
        End Set
    End Property

    Public WriteOnly Property NGAppHelper() As Epm.Components.AppHelper.MITAREXAppHelper
        Set(ByVal Value As Epm.Components.AppHelper.MITAREXAppHelper)
            gobjAppHelper = Value
        End Set
    End Property

    Public WriteOnly Property NGPlaybook() As Epm.Components.Playbook.MITAREXPlayBook
        Set(ByVal Value As Epm.Components.Playbook.MITAREXPlayBook)
            gobjPlayBook = Value
        End Set
    End Property

    Public WriteOnly Property NGEventsSettings() As Epm.Components.EventSettings.MITAREXEventSettings
        Set(ByVal Value As Epm.Components.EventSettings.MITAREXEventSettings)
            gobjEventsSettings = Value
        End Set
    End Property

    Public WriteOnly Property NGSecurity() As Epm.Components.Security.MITAREXSecurity
        Set(ByVal Value As Epm.Components.Security.MITAREXSecurity)
            gobjSecurity = Value
        End Set
    End Property

    Public WriteOnly Property NGMisc() As Epm.Components.Misc.MITAREXMisc
        Set(ByVal Value As Epm.Components.Misc.MITAREXMisc)
            gobjMisc = Value
        End Set
    End Property

    Public WriteOnly Property NGODBC() As Epm.Components.Odbc.NGEPMCDB
        Set(ByVal Value As Epm.Components.Odbc.NGEPMCDB)
            gobjODBC = Value
        End Set
    End Property
    ''' <summary>
    ''' Integrator wants to show the filer screens, set this to true; otherwise, make it false.
    ''' Filter screen is shown when the AutoCreate is set true and requires additional input.
    ''' </summary>
    Public Property DisplayFilter() As Boolean
        Get
            Return mbDisplayFilter
        End Get
        Set(ByVal Value As Boolean)
            mbDisplayFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' If on, Everything will be done without showing up a surface. If off, surface will be shown up with data.
    ''' </summary>
    Public Property TaskMode() As Boolean
        Get
            Return gbTaskMode
        End Get
        Set(ByVal Value As Boolean)
            gbTaskMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Handle of the parent for associating any form in the editor with the parent
    ''' </summary>
    Public WriteOnly Property MainApphWnd() As Integer
        Set(ByVal Value As Integer)
            ' The Show and filter methods reset this handle to 0 after a successful parameter
            ' check, so a handle set before one of those calls does not survive it.
            glMainApphWnd = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows whether save was cancelled or not
    ''' </summary>
    Public ReadOnly Property CancelSaveReport() As Boolean
        Get
            Return gbCancelSaveReport
        End Get
    End Property

    ''' <summary>
    ''' This will be 2 if the task is completed successfully; 1 if for some strange reason the
    ''' task can not be serviced at this time; and 0 otherwise.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Return giTaskStatus
        End Get
    End Property

    ''' <summary>
    ''' This will provide the name of the task action selected on the filter form when
    ''' the integrator manually invokes the filter.
    ''' </summary>
    Public ReadOnly Property TaskActionDesc() As String
        Get
            Return gsTaskActionDesc
        End Get
    End Property

    ''' <summary>
    ''' This will provide the long description of the task action selected on the filter form when
    ''' the integrator manually invokes the filter.
    ''' </summary>
    Public ReadOnly Property TaskActionLongDesc() As String
        Get
            Return gsTaskActionLongDesc
        End Get
    End Property

    ''' <summary>
    ''' This will provide the filter values selected by the user as an XML when the 
    ''' integrator manually invokes the filter. This XML can be saved in the ep_task table
    ''' against the task record to expedite the subsequent processing of that record.
    ''' </summary>
    Public ReadOnly Property TaskFilterXML() As String
        Get
            Return gsTaskFilterXML
        End Get
    End Property

    ''' <summary>
    ''' This will be true if the user selects the auto-save option for creating this patient
    ''' event. In this condition, there is no need for a filter. The integrator will bypass 
    ''' the filter and do auto-save on successive instances of this process.
    ''' </summary>
    Public ReadOnly Property TaskAutoCreate() As Boolean
        Get
            Return gbTaskAutoCreate
        End Get
    End Property

    ''' <summary>
    ''' The integrator will set this value true if the user has selected the auto-complete
    ''' option for creating this patient event. Setting auto-complete on indicates to the integrator
    ''' that the event can be "completed" (and no futher requests to produce and edit this event are allowed).
    ''' </summary>
    Public ReadOnly Property TaskAutoComplete() As Boolean
        Get
            Return gbTaskAutoComplete
        End Get
    End Property

    Public Sub NewFilter(ByVal lUserID As Integer, ByVal sEnterpriseID As Object, ByVal sPracticeID As String)

        Dim objReportProperties As New Epm.Components.Reports.Properties.MITAREXRptProperties

        ' Errors anywhere below are logged under the source name set in the handler and are
        ' not rethrown, so the caller sees no exception.
        On Error GoTo ErrHandler
        Dim mcXmlSerialize As New ZENREROXmlSerializer

        ' The DLL check runs before the shared services are verified, so a failed check shows
        ' its message without creating or connecting anything.
        If MMDllSet() = False Then
            MsgBox("This screen has received incorrect parameters!")
            Exit Sub
        End If

        If VerifyObjects() = False Then
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(sEnterpriseID, sPracticeID) = True Then
            ' CShort raises an overflow for user ids outside -32768 to 32767, e.g. 40000. The
            ' handler then logs it and no shared value in this block is changed, because this
            ' is the first assignment.
            glUserID = CShort(lUserID)
            gsEnterpriseID = sEnterpriseID
            gsPracticeID = sPracticeID
            ' This method always works at enterprise level, unlike the list and filter
            ' methods, which take it as an argument.
            gbEnterpriseLevel = True
            gcReport = Nothing
            gbPatientAll = True
            glMainApphWnd = 0
        End If

        objReportProperties = Nothing

        mcXmlSerialize = Nothing

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.NewFilter"
        WriteErrorLog(Err, "")
    End Sub


    Public Sub ShowReport(ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String, ByVal ReportTypeID As String, ByVal ReportID As String)
        Dim sErrMsg As String = ""
        On Error GoTo ErrHandler

        If VerifyObjects() = False Then
            Exit Sub
        End If

        ' Len of Nothing is 0, so a null id counts as missing. Both missing ids are reported
        ' in one message, and the enterprise and practice check is then skipped.
        If Len(ReportTypeID) < 1 Or Len(ReportID) < 1 Then
            If Len(ReportTypeID) < 1 Then
                sErrMsg = vbCrLf & "Report Type ID is not provided! "
            End If
            If Len(ReportID) < 1 Then
                sErrMsg = sErrMsg & vbCrLf & "Report ID is not provided! "
            End If
            MsgBox(mmMessage & sErrMsg)
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            ' The shared state is changed only when both enterprise and practice ids are
            ' present. Otherwise the values from the previous call stay in place.
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            gsReportTypeID = mobjUtility.RemoveBraces(ReportTypeID)
            gsReportID = mobjUtility.RemoveBraces(ReportID)
            gcReport = Nothing
            gbPatientAll = True
            glMainApphWnd = 0
        End If

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.ShowReport"
        WriteErrorLog(Err, "")
    End Sub

    Public Sub ShowReportByDescription(ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String, ByVal ReportTypeDescription As String, ByVal ReportDescription As String)
        Dim sErrMsg As String = ""
        On Error GoTo ErrHandler

        If VerifyObjects() = False Then
            Exit Sub
        End If

        If Len(ReportTypeDescription) < 1 Or Len(ReportDescription) < 1 Then
            If Len(ReportTypeDescription) < 1 Then
                sErrMsg = vbCrLf & "Report Type Description is not provided! "
            End If
            If Len(ReportDescription) < 1 Then
                sErrMsg = sErrMsg & vbCrLf & "Report Description is not provided! "
            End If
            MsgBox(mmMessage & sErrMsg)
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            gsReportTypeDesc = ReportTypeDescription
            gsReportDesc = ReportDescription
            gcReport = Nothing
            gbPatientAll = True
            glMainApphWnd = 0
        End If

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.ShowReportByDescription"
        WriteErrorLog(Err, "")
    End Sub

    Public Sub ShowListOfReports(ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String, Optional ByVal EnterpriseReport As Boolean = False)
        On Error GoTo ErrHandler

        If VerifyObjects() = False Then
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            ' EnterpriseReport defaults to False, so callers that omit it get practice-level
            ' reports.
            gbEnterpriseLevel = EnterpriseReport
            gcReport = Nothing
            gbPatientAll = True
            glMainApphWnd = 0
        End If

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.ShowListOfReports"
        WriteErrorLog(Err, "")
    End Sub

    Public Sub ShowReportFilter(ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String, Optional ByVal EnterpriseReport As Boolean = False)
        On Error GoTo ErrHandler

        If VerifyObjects() = False Then
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            gbEnterpriseLevel = EnterpriseReport
            gcReport = Nothing
            gbPatientAll = True
            glMainApphWnd = 0

        End If

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.ShowListOfReports"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' The utility object must exist before ShowReport or LoadReportByID strips the braces from
    ''' ids.
    ''' </summary>
    Public Sub New()
        mobjUtility = New Utility
        mbDBConnect = False
        mbDisconnect = False
    End Sub

    ''' <summary>
    ''' This function will be used for loading the top report object based on the report id 
    ''' passed in.
    ''' </summary>
    ''' <returns>ZALRONIXTopRpt object</returns>
    Public Function LoadReportByID(ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String, ByVal ReportID As String, ByVal ConnString As String) As ZALRONIXTopRpt

        ' If an error occurs, the handler runs and the function ends without a Return, so the
        ' caller gets Nothing.
        On Error GoTo ErrHandler

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            gsReportID = mobjUtility.RemoveBraces(ReportID)
            gcTopReport = Nothing
            gbPatientAll = True
        Else
            Return Nothing
        End If
        ' The connection string and the read run only when the parameter check returns True;
        ' otherwise the function returns Nothing after that check shows its message.
        gsADOConnString = ConnString
        ReadPatientReport(gsReportID)
        Return gcTopReport

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.LoadReportByID"
        WriteErrorLog(Err, "")
    End Function
    ''' <summary>
    ''' This function will be used for loading the top report object passed in as a parameter.
    ''' The report id & the corresponding report object will be loaded into memmory.
    ''' </summary>
    Public Sub LoadBinaryReport(ByRef objTopReport As ZALRONIXTopRpt, ByVal UserID As Integer, ByVal EnterpriseID As String, ByVal PracticeID As String)
        ' The caller's object is stored by reference and is not copied. Later changes through
        ' either reference affect the same report.
        On Error GoTo ErrHandler

        If VerifyObjects() = False Then
            Exit Sub
        End If

        'Checking whether all the parameters are valid
        If CheckParameters(EnterpriseID, PracticeID) = True Then
            glUserID = CShort(UserID)
            gsEnterpriseID = EnterpriseID
            gsPracticeID = PracticeID
            gcTopReport = Nothing
            gcTopReport = objTopReport
            gbPatientAll = True
        End If

        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.LoadBinaryReport"
        WriteErrorLog(Err, "")
    End Sub
    ''' <summary>
    ''' Returns False when the database connection fails or any step raises an error. The
    ''' handler path ends without setting a return value, so it also yields False.
    ''' </summary>
    Private Function VerifyObjects() As Boolean
        On Error GoTo ErrHandler

        Dim bStatus As Boolean = False

        ' The flag is reset on every call, so it records only whether this call created at
        ' least one service.
        mbDestroyObjects = False

        If gobjSysInfo Is Nothing Then
            gobjSysInfo = New SysInfo.ZENREROSysInfo
            mbDestroyObjects = True
        End If

        ' Misc and ODBC are created first because the event settings, app helper and report
        ' misc objects below are built from them. Reordering these blocks would pass Nothing
        ' into those constructors.
        If gobjMisc Is Nothing Then
            gobjMisc = New Epm.Components.Misc.MITAREXMisc
            mbDestroyObjects = True
        End If
        If gobjODBC Is Nothing Then
            ' The connection is opened only when this class creates the ODBC object itself. An
            ' injected ODBC object is used as it stands.
            mbDestroyObjects = True
            gobjODBC = New GalraNo.Epm.Components.Odbc.NGEPMCDB
            mbDisconnect = True
            mbDBConnect = InitODBC(msDSN, msUID, msPWD)
            If mbDBConnect = False Then
                MsgBox("Internal coding error." & vbCrLf & "A valid database connection could not " & "be made.", MsgBoxStyle.Exclamation)
                gobjODBC = Nothing
                Return bStatus
            End If
        End If
        If gobjEventsSettings Is Nothing Then
            gobjEventsSettings = New Epm.Components.EventSettings.MITAREXEventSettings(gobjMisc, gobjODBC)
            mbDestroyObjects = True
        End If
        If gobjPlayBook Is Nothing Then

            gobjPlayBook = New GalraNo.Epm.Components.Playbook.MITAREXPlayBook
            mbDestroyObjects = True

        End If
        If gobjSecurity Is Nothing Then
            gobjSecurity = New Epm.Components.Security.MITAREXSecurity
            mbDestroyObjects = True
        End If

        If gobjAppHelper Is Nothing Then
            gobjAppHelper = New Epm.Components.AppHelper.MITAREXAppHelper
            gobjAppHelper.MMMisc = gobjMisc
            gobjAppHelper.MMODBC = gobjODBC
            mbDestroyObjects = True
        End If
        ' Unlike the services above, creating the transaction type and report misc objects
        ' does not set the destroy flag.
        If gcTrans Is Nothing Then
            gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        End If

        If gcReportMisc Is Nothing Then
            gcReportMisc = New Epm.Components.Reports.Misc.MITAREXReportMisc(gobjMisc, gobjODBC, gobjODBCRS, gobjPlayBook, gobjEventsSettings, gobjSecurity)

        End If

        Return True

ErrHandler:
        MsgBox("Internal Error: " & Err.Description & ", Error Number: " & Err.Number & "." & vbCrLf & TypeName(Me) & ".VerifyObjects." & vbCrLf & vbCrLf & "Please contact technical support.", MsgBoxStyle.Critical, "GalraNo Report Server")
    End Function

    ''' <summary>
    ''' Shows a message box listing every missing id and returns False. Len of Nothing is 0, so
    ''' null ids count as missing, e.g. an empty EnterpriseID and an empty PracticeID give two
    ''' lines in one message.
    ''' </summary>
    Private Function CheckParameters(ByVal EnterpriseID As String, ByVal PracticeID As String) As Boolean

        Dim sErrMsg As String = ""
        Dim bStatus As Boolean

        If Len(EnterpriseID) < 1 Or Len(PracticeID) < 1 Then
            If Len(EnterpriseID) < 1 Then
                sErrMsg = vbCrLf & "EnterpriseID is not provided! "
            End If
            If Len(PracticeID) < 1 Then
                sErrMsg = sErrMsg & vbCrLf & "PracticeID is not provided! "
            End If

            bStatus = False
            MsgBox(mmMessage & sErrMsg)
        Else
            bStatus = True
        End If

        Return bStatus

    End Function
    ''' <summary>
    ''' Integrator will call this to get the TaskFilterTransTS value.
    ''' </summary>
    Public Sub NGTaskFilterTransTS(ByRef cTaskFilterTransTS() As Epm.Components.Odbc.MITAREXTransTSType)
        ' Hands back a copy of the array, so resizing or replacing entries in the caller's
        ' array leaves the shared array unchanged.
        cTaskFilterTransTS = VB6.CopyArray(gacTransTS)
    End Sub

End Class
