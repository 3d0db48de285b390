' Acts as the outward-facing object of the report library. Most of its write-only properties copy
' caller-supplied settings and service objects into module-level globals in modMain, modSupport
' and modReport, so every instance shares them, and they must be set before the routines that read
' them run. Its own state is small: the report collection, a report database wrapper created on
' first use, and the person-ID flags and list. When SPReportPersonID is set, PersonIDArrayCreate
' gathers person IDs from a result grid, and CreateEMRReportTasks walks the person nodes of the
' first report's XML output to add one to-do task per person through a stored procedure; otherwise
' a single task without a person is added. Other members forward to modPatient, insert
' audit_fax_print rows or write to the audit client.
Imports System.IO
Imports System.Xml
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Bbp.BbpSupport

''' <summary>
''' Marked Serializable, but the write-only properties store nothing in the instance, so only the
''' fields declared below travel with a serialized copy, not the shared globals those properties
''' set.
''' </summary>
<Serializable()> _
Public Class ZALRONIXTopRpt

    ''' <summary>
    ''' Created in the constructor, so Reports is not Nothing unless a caller assigns Nothing;
    ''' CreateEMRReportTasks reads the XMLOutput of its first element.
    ''' </summary>
    Private mcReports As ZALRONIXReports
    Private msTopReportName As String
    Private msReportTypeID As String
    ''' <summary>
    ''' Stays Nothing until ReportDB is first read, which then creates and keeps one instance for
    ''' FindEMRReport, the audit insert and both task routines.
    ''' </summary>
    Private mcReportDB As ZALRONIXReportDB
    ''' <summary>
    ''' Set to a zero-length array by the constructor and replaced as a whole by
    ''' PersonIDArrayCreate; PersonIDArray returns this same array reference.
    ''' </summary>
    Private marrPersonID() As String
    Private mbSPReport As Boolean
    ''' <summary>
    ''' Backs SPReportPersonID, the switch that decides whether person IDs are gathered and whether
    ''' tasks are made per person.
    ''' </summary>
    Private mbSPReportPersonID As Boolean
    Private msSPViewName As String

    Public Property Reports() As ZALRONIXReports
        Get
            Reports = mcReports
        End Get
        Set(ByVal Value As ZALRONIXReports)
            mcReports = Value
        End Set
    End Property

    Public Property TopReportName() As String
        Get
            TopReportName = msTopReportName
        End Get
        Set(ByVal Value As String)
            msTopReportName = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other write-only properties below, this writes a module-level global rather than an
    ''' instance field, so the value is seen by every instance and by the modules that read it.
    ''' CShort narrows the Integer, so a value outside -32768 to 32767 raises an overflow error
    ''' here.
    ''' </summary>
    Public WriteOnly Property UserID() As Integer
        Set(ByVal Value As Integer)
            modSupport.glUserID = CShort(Value)
        End Set
    End Property

    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            modSupport.gsEnterpriseID = Value
        End Set
    End Property

    Public WriteOnly Property PracticeID() As String
        Set(ByVal Value As String)
            modSupport.gsPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property ReportTypeID() As String
        Set(ByVal Value As String)
            modSupport.gsReportTypeID = Value
        End Set
    End Property

    Public WriteOnly Property ReportID() As String
        Set(ByVal Value As String)
            modSupport.gsReportID = Value
        End Set
    End Property

    Public WriteOnly Property ADOConnString() As String
        Set(ByVal Value As String)
            modMain.gsADOConnString = Value
        End Set
    End Property

    Public WriteOnly Property MainAppLoading() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbMainAppLoading = Value
        End Set
    End Property

    Public WriteOnly Property Splitting() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbSplitting = Value
        End Set
    End Property

    Public WriteOnly Property LowRes() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbLowRes = Value
        End Set
    End Property

    Public WriteOnly Property PatientAll() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbPatientAll = Value
        End Set
    End Property

    Public WriteOnly Property INIFileName() As String
        Set(ByVal Value As String)
            modMain.gsINIFileName = Value
        End Set
    End Property

    Public WriteOnly Property MainApphWnd() As Integer
        Set(ByVal Value As Integer)
            modMain.glMainApphWnd = Value
        End Set
    End Property

    ''' <summary>
    ''' The Short is cast to GalraNo.Data.DatabaseType, so it has to hold one of that enum's
    ''' values.
    ''' </summary>
    Public WriteOnly Property DBType() As Short
        Set(ByVal Value As Short)
            modMain.geDBType = CType(Value, GalraNo.Data.DatabaseType)
        End Set
    End Property

    Public WriteOnly Property SkipInclusionExclusion() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbSkipInclusionExclusion = Value
        End Set
    End Property

    Public WriteOnly Property ErrorLogfile() As String
        Set(ByVal Value As String)
            modMain.gsErrorLogfile = Value
        End Set
    End Property

    Public WriteOnly Property ErrorLogDirectory() As String
        Set(ByVal Value As String)
            modMain.gsErrorLogDirectory = Value
        End Set
    End Property

    Public WriteOnly Property SysInfo() As GalraNo.Shared.SysInfo.ZENREROSysInfo
        Set(ByVal Value As GalraNo.Shared.SysInfo.ZENREROSysInfo)
            modMain.gobjSysInfo = Value
        End Set
    End Property

    Public WriteOnly Property License() As GalraNo.Shared.Licensing.License.ZENREROLicense
        Set(ByVal Value As GalraNo.Shared.Licensing.License.ZENREROLicense)
            modMain.gobjLicense = Value
        End Set
    End Property

    Public WriteOnly Property Misc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            modMain.gobjMisc = Value
        End Set
    End Property

    Public WriteOnly Property AppHelper() As GalraNo.Epm.Components.AppHelper.MITAREXAppHelper
        Set(ByVal Value As GalraNo.Epm.Components.AppHelper.MITAREXAppHelper)
            modMain.gobjAppHelper = Value
        End Set
    End Property

    Public WriteOnly Property ODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            modMain.gobjODBC = Value
        End Set
    End Property

    Public WriteOnly Property ODBCRS() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            modMain.gobjODBCRS = Value
        End Set
    End Property

    Public WriteOnly Property PlayBook() As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
        Set(ByVal Value As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
            modMain.gobjPlayBook = Value
        End Set
    End Property

    Public WriteOnly Property EventsSettings() As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
        Set(ByVal Value As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
            modMain.gobjEventsSettings = Value
        End Set
    End Property

    Public WriteOnly Property Security() As GalraNo.Epm.Components.Security.MITAREXSecurity
        Set(ByVal Value As GalraNo.Epm.Components.Security.MITAREXSecurity)
            modMain.gobjSecurity = Value
            If Not modMain.gobjSecurity Is Nothing Then
                ' Overwrites modSupport.glUserID with the security object's user, so whichever of
                ' UserID or Security is set last decides the user ID used in audit rows and tasks.
                ' Setting Security to Nothing leaves the earlier user ID in place.
                modSupport.glUserID = CShort(modMain.gobjSecurity.UserID)
            End If
        End Set
    End Property

    Public WriteOnly Property Trans() As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.MITAREXTransType)
            modReport.gcTrans = Value
        End Set
    End Property

    Public WriteOnly Property DSN() As String
        Set(ByVal Value As String)
            modMain.gsDSN = Value
        End Set
    End Property

    Public WriteOnly Property User() As String
        Set(ByVal Value As String)
            modMain.gsUser = Value
        End Set
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            modMain.gsPassword = Value
        End Set
    End Property

    Public WriteOnly Property CancelSaveReport() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbCancelSaveReport = Value
        End Set
    End Property

    Public WriteOnly Property ReportRun() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbReportRun = Value
        End Set
    End Property

    Public WriteOnly Property ReportModify() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbReportModify = Value
        End Set
    End Property

    Public WriteOnly Property ReportSave() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbReportSave = Value
        End Set
    End Property

    Public WriteOnly Property TaskAutoCreate() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbTaskAutoCreate = Value
        End Set
    End Property

    Public WriteOnly Property TaskAutoComplete() As Boolean
        Set(ByVal Value As Boolean)
            modMain.gbTaskAutoComplete = Value
        End Set
    End Property

    Public WriteOnly Property TaskStatus() As Short
        Set(ByVal Value As Short)
            modMain.giTaskStatus = Value
        End Set
    End Property

    Public WriteOnly Property TaskActionDesc() As String
        Set(ByVal Value As String)
            modMain.gsTaskActionDesc = Value
        End Set
    End Property

    Public WriteOnly Property TaskActionLongDesc() As String
        Set(ByVal Value As String)
            modMain.gsTaskActionLongDesc = Value
        End Set
    End Property

    Public WriteOnly Property TaskFilterXML() As String
        Set(ByVal Value As String)
            modMain.gsTaskFilterXML = Value
        End Set
    End Property

    Public WriteOnly Property EnterpriseLevelReport() As Boolean
        Set(ByVal Value As Boolean)
            modSupport.gbEnterpriseLevel = Value
        End Set
    End Property

    ''' <summary>
    ''' The only global-backed property that can also be read; both accessors work directly on
    ''' modSupport.glNGApplication.
    ''' </summary>
    Public Property GalraNoApplication() As Integer
        Get
            GalraNoApplication = modSupport.glNGApplication
        End Get
        Set(ByVal Value As Integer)
            modSupport.glNGApplication = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' ReDim to -1 makes a zero-length array, so PersonIDArray returns an empty array rather
        ' than Nothing before any person IDs are gathered.
        ReDim marrPersonID(-1)
        mcReports = New ZALRONIXReports
    End Sub

    Public Function ReadPatientReportEMR(ByVal ReportID As String) As Boolean
        ReadPatientReportEMR = modPatient.ReadPatientReport(ReportID)
    End Function

    ''' <summary>
    ''' Both ByRef arguments are passed straight through, so any change modPatient makes to them
    ''' reaches the caller; CheckOperationEMR below works the same way.
    ''' </summary>
    Public Function CheckReportUserAssosiationEMR(ByRef eReportAllow As RepUserAllowed, ByRef sReportID As String) As Boolean
        CheckReportUserAssosiationEMR = modPatient.CheckReportUserAssosiation(eReportAllow, sReportID)
    End Function

    Public Function CheckOperationEMR(ByRef eReportAllow As RepUserAllowed, ByRef sReportID As String) As Boolean
        CheckOperationEMR = modPatient.CheckOperation(eReportAllow, sReportID)
    End Function

    Public Function SavePatientReportEMR(ByVal ReportID As String) As Boolean
        SavePatientReportEMR = modPatient.SavePatientReport(ReportID)
    End Function

    Public Function CheckADOConnectionEMR() As Boolean
        With New Utility
            CheckADOConnectionEMR = .CheckADOConnection("")
        End With
    End Function

    ''' <summary>
    ''' Creates a fresh ZALRONIXReportSQL, has modMain.InitPass hand it the shared references, then
    ''' builds the patient-all report and fills acColumns. Any error is written to the error log and
    ''' swallowed, so the caller gets no signal beyond what acColumns holds.
    ''' </summary>
    Public Sub RptPatientAll(ByRef acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, Optional ByRef bCreateTempTables As Boolean = False)
        On Error GoTo ErrHandler

        Dim cReportSQL As New ZALRONIXReportSQL

        modMain.InitPass(cReportSQL)
        With cReportSQL
            .RptPatientAll(bCreateTempTables)
            .ReportColumns(acColumns)
        End With

ExitSub:
        Exit Sub

ErrHandler:
        modMain.WriteErrorLog(Err)
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Forwards to the shared modMain.gcReport, so that global must be set before this is called.
    ''' </summary>
    Public Sub SyncGlobalReport()
        modMain.gcReport.SyncGlobalReport()
    End Sub

    Public Sub GetInclExclInfo()
        Dim sInfo As String
        ' The information text returned through sInfo is discarded; only the Boolean result is
        ' kept, and it replaces whatever SkipInclusionExclusion had set.
        modMain.gbSkipInclusionExclusion = modMainSupport.GetInclusionExclusionInfo(sInfo)
    End Sub

    ''' <summary>
    ''' Looks up the ID in reports_emr and returns True when a row's first column holds a non-empty
    ''' string; with several rows, the last one read decides. An error while reading is logged and
    ''' returns False, because bFound is still False at that point.
    ''' </summary>
    Public Function FindEMRReport(ByRef ReportID As String) As Boolean
        On Error GoTo ErrHandler

        Dim bFound As Boolean
        Dim sSQL As String
        Dim sFoundID As String = ""

        bFound = False
        sSQL = "select * from reports_emr  "
        ' Single quotes in the ID are doubled so the value stays inside the SQL string literal,
        ' e.g. a'b becomes a''b.
        sSQL = sSQL & " where report_id = '" & Replace(ReportID, "'", "''") & "'"

        Using oReader As New GalraNo.Data.SmartDataReader(sSQL, ReportDB.DBClient)
            While oReader.Read()
                sFoundID = oReader(0).GetString()
            End While
        End Using

        ' An empty first column counts as not found, the same as no row at all.
        bFound = sFoundID.Length > 0

ExitFunction:
        FindEMRReport = bFound
        Exit Function

ErrHandler:
        Err.Source = "ZALRONIXReportEngine.FindEMRReport"
        modMain.WriteErrorLog(Err)
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Replaces six shared service references in one call; unlike the Security property, assigning
    ''' gobjSecurity here does not refresh modSupport.glUserID.
    ''' </summary>
    Public Sub UpdateEPMGlobals(ByVal cMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal cODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal cODBCRS As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal cPlayBook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal cEventsSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal cSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity)
        modMain.gobjMisc = cMisc
        modMain.gobjODBC = cODBC
        modMain.gobjODBCRS = cODBCRS
        modMain.gobjPlayBook = cPlayBook
        modMain.gobjEventsSettings = cEventsSettings
        modMain.gobjSecurity = cSecurity
    End Sub

    ''' <summary>
    ''' Creates the report database wrapper on first read and returns that same instance on later
    ''' reads.
    ''' </summary>
    Public ReadOnly Property ReportDB() As ZALRONIXReportDB
        Get
            If mcReportDB Is Nothing Then
                mcReportDB = New ZALRONIXReportDB
            End If
            ReportDB = mcReportDB
        End Get
    End Property

    ''' <summary>
    ''' Inserts one audit_fax_print row for a print or fax and returns True once the insert has run;
    ''' on any error it logs and returns False. The report name comes from modMain.gcTopReport, the
    ''' shared top report, which is not necessarily this instance.
    ''' </summary>
    Public Function LogRecordTo_Audit_Fax_Print(ByVal FileName As String, ByVal OperationType As String) As Boolean
        On Error GoTo ErrHandler

        Dim oUtility As New Utility
        Dim sSQL As String
        Dim sFileInfo As String
        Dim sDescription As String
        Dim sUniqID As String

        ' A new GUID string gives each audit row its own uniq_id.
        sUniqID = Guid.NewGuid().ToString()

        sDescription = "Report Name: NONE"
        ' With no top report name, the description reads "Report Name: NONE"; gcTopReport itself
        ' must not be Nothing.
        If Not modMain.gcTopReport.TopReportName Is Nothing Then
            sDescription = "Report Name: " & modMain.gcTopReport.TopReportName
        End If

        sFileInfo = "Computer Name: " & My.Computer.Name.ToString()
        ' The path is added only for a non-empty file name, giving e.g. "Computer Name: WS01, File
        ' Path: report.pdf".
        If Len(FileName) > 0 Then
            sFileInfo = sFileInfo & ", File Path: " & FileName
        End If

        ' The description goes through Utility.CheckSingleQuotes, while the other two texts double
        ' their quotes directly; all three end up inside quoted SQL literals.
        sDescription = oUtility.CheckSingleQuotes(sDescription)
        sFileInfo = Replace(sFileInfo, "'", "''")
        OperationType = Replace(OperationType, "'", "''")

        sSQL = "insert into audit_fax_print (enterprise_id,practice_id,uniq_id,user_id,file_name,description,operation_type,audit_timestamp)"
        ' {fn CURRENT_TIMESTAMP()} is the ODBC escape for the current time, so the database
        ' supplies the timestamp rather than this machine's clock.
        sSQL = sSQL & " values('" & modSupport.gsEnterpriseID & "','" & modSupport.gsPracticeID & "','" & sUniqID & "'," & CStr(modSupport.glUserID) & ",'" & sFileInfo & "','" & sDescription & "','" & OperationType & "',{fn CURRENT_TIMESTAMP()})"

        ReportDB.DBClient.ExecuteNonQuery(sSQL)
        LogRecordTo_Audit_Fax_Print = True

ExitFunction:
        Exit Function

ErrHandler:
        LogRecordTo_Audit_Fax_Print = False
        Err.Source = "ZALRONIXReportEngine.LogRecordTo_Audit_Fax_Print"
        modMain.WriteErrorLog(Err)
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Copies the last column of a column-major grid into the person-ID list, one entry per data
    ''' row, skipping index 0 of the row dimension. Example: iNumCols 4 and lNumRows 3 read
    ''' asSQLData(3,1), (3,2) and (3,3) into indexes 0 to 2. Nothing changes when SPReportPersonID
    ''' is False, because that exit bypasses ExitSub.
    ''' </summary>
    Public Sub PersonIDArrayCreate(ByVal asSQLData(,) As String, ByVal iNumCols As Integer, ByVal lNumRows As Long)
        On Error GoTo ErrHandler

        Dim asPersonID(-1) As String
        Dim lRow As Long

        ' Turns the column count into the last column's zero-based index.
        iNumCols = iNumCols - 1

        If Not SPReportPersonID Then
            Exit Sub
        End If

        For lRow = 0 To lNumRows - 1
            ' Grows the array by one element per row; an lNumRows of 0 leaves it empty, so an
            ' empty list is then stored.
            ReDim Preserve asPersonID(CInt(lRow))
            asPersonID(CInt(lRow)) = asSQLData(iNumCols, CInt(lRow + 1))
        Next lRow

ExitSub:
        ' Also runs after an error, so a failure partway through the loop stores the entries
        ' copied so far.
        marrPersonID = asPersonID
        Exit Sub

ErrHandler:
        Err.Source = "ZALRONIXTopRpt.PersonIDArrayCreate"
        ' The error is shown to the user as well as written to the log.
        modMain.DisplayError(Err)
        modMain.WriteErrorLog(Err)
        Resume ExitSub
    End Sub

    Public ReadOnly Property PersonIDArray() As String()
        Get
            PersonIDArray = marrPersonID
        End Get
    End Property

    ''' <summary>
    ''' Without SPReportPersonID, adds one task with no person. Otherwise it parses the first
    ''' report's XMLOutput and adds one task per /Report/results/person node, using the text of that
    ''' node's first child as the person ID. An XML document with no such nodes adds no task.
    ''' </summary>
    Public Function CreateEMRReportTasks(ByVal oBBPReportTaskSettings As NGCBBPReportTaskSettings) As Boolean
        Dim m_node As XmlNode
        Dim m_nodelist As XmlNodeList
        Dim m_xmld As XmlDocument
        Dim strPersonID As String

        If Not SPReportPersonID Then
            CreateEMRToDoListEntry("", oBBPReportTaskSettings)
        Else
            m_xmld = New XmlDocument
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: Me.Reports(0).XMLOutput.ToString = " & Me.Reports(0).XMLOutput.ToString())
            m_xmld.Load(New StringReader(Me.Reports(0).XMLOutput.ToString()))
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: AFTER m_xmld.Load(New StringReader(Me.Reports(0).XMLOutput.ToString))")
            m_nodelist = m_xmld.SelectNodes("/Report/results/person")
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: AFTER m_nodelist = m_xmld.SelectNodes(/Report/results/person)")

            For Each m_node In m_nodelist
                ' Takes the first child by position, not by name, so the person ID must be the
                ' first element under each person node.
                strPersonID = m_node.ChildNodes.Item(0).InnerText
                modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: strPersonID = " & strPersonID)
                modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: BEFORE CreateEMRToDoListEntry(strPersonID, oBBPReportTaskSettings)...")
                CreateEMRToDoListEntry(strPersonID, oBBPReportTaskSettings)
                modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRReportTasks: BACK FROM CreateEMRToDoListEntry(strPersonID, oBBPReportTaskSettings)...")
            Next
        End If
    End Function

    ''' <summary>
    ''' Builds and runs the ng_add_todo_task stored procedure for one task. Recipients are the user
    ''' IDs alone, the workgroup IDs alone, or both joined with the users first. Example: users
    ''' "5,7" become "5;7", workgroups "12, 34" become "G12;G34" through InsertG, and the recipient
    ''' list is "5;7;G12;G34". An empty person ID drops the person parameter and appends a note to
    ''' the details.
    ''' </summary>
    Private Function CreateEMRToDoListEntry(ByVal strPersonID As String, ByVal oBBPReportTaskSettings As NGCBBPReportTaskSettings) As Boolean
        Dim arrParams() As IDataParameter
        Dim iIndex As Short
        Dim oCommand As GalraNo.Data.DBCommand
        Dim sTaskDetails As String
        Dim sTaskPriority As String
        Dim sRecipients As String
        Dim sTaskStartDate As String
        Dim sTaskStatus As String
        Dim sTaskSubject As String
        Dim sTaskTypeID As String
        Dim sTaskWorkgroupList As String
        Dim sUserList As String = ""

        sTaskWorkgroupList = ""
        sTaskSubject = ""
        sTaskDetails = ""
        sTaskTypeID = ""
        sTaskStatus = ""
        sTaskPriority = "1"
        sTaskStartDate = ""
        sRecipients = ""
        iIndex = 0

        modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: BEFORE With oBBPReportTaskSettings...")
        With oBBPReportTaskSettings
            sTaskSubject = .TaskSubject
            sTaskDetails = .TaskDetails
            sTaskTypeID = .TaskTypeID
            sTaskStatus = .TaskStatus
            sTaskPriority = .TaskPriority
            sTaskStartDate = VB6.Format(DateAdd(DateInterval.Day, .StartDateDays, DateTime.Now), "yyyyMMdd")
            sUserList = .AssignedToUserIDs
            sUserList = Replace(sUserList, ",", ";")
            sUserList = Replace(sUserList, "'", String.Empty)
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: sUserList = " & sUserList)
            sTaskWorkgroupList = .AssignedToWorkgroupIDs
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: sTaskWorkgroupList = " & sTaskWorkgroupList)
            ' InsertG must run before commas become semicolons, because it uses the commas to find
            ' where each ID starts.
            sTaskWorkgroupList = InsertG(sTaskWorkgroupList)
            sTaskWorkgroupList = Replace(sTaskWorkgroupList, ",", ";")
            sTaskWorkgroupList = Replace(sTaskWorkgroupList, "'", String.Empty)
        End With
        modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: After With oBBPReportTaskSettings...")

        If Not sUserList Is Nothing AndAlso sUserList.Length > 0 Then
            sRecipients = sUserList
        End If
        If Not sTaskWorkgroupList Is Nothing AndAlso sTaskWorkgroupList.Length > 0 Then
            ' A non-empty workgroup list replaces the user list here; the check below then joins
            ' the two when both are non-empty.
            sRecipients = sTaskWorkgroupList
        End If
        modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: sRecipients = " & sRecipients)

        ' The null checks come before AndAlso, so Length is read only when both strings exist.
        If (Not sUserList Is Nothing And Not sTaskWorkgroupList Is Nothing) AndAlso (sTaskWorkgroupList.Length > 0 And sUserList.Length > 0) Then
            sRecipients = sUserList & ";" & sTaskWorkgroupList
        End If
        modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::CreateEMRToDoListEntry: sRecipients = " & sRecipients)

        ' The procedure name is both passed to CreateCommand and set on CommandText, and the
        ' command runs on the report database's connection.
        oCommand = ReportDB.DBClient.DBDriver.CreateCommand(CommandType.StoredProcedure, Nothing, "ng_add_todo_task")
        oCommand.CommandText = "ng_add_todo_task"
        oCommand.Connection = ReportDB.DBClient.DBConnection

        ' The array holds ten parameters when a person ID is given and nine otherwise, so index 9
        ' exists only in the first case.
        If strPersonID.Length > 0 Then
            ReDim arrParams(9)
        Else
            ReDim arrParams(8)
        End If

        arrParams(0) = oCommand.CreateParameter("pi_enterprise_id", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
        arrParams(0).Value = modSupport.gsEnterpriseID
        arrParams(1) = oCommand.CreateParameter("pi_practice_id", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
        arrParams(1).Value = modSupport.gsPracticeID
        arrParams(2) = oCommand.CreateParameter("pi_user_id", GalraNo.Data.DBCommand.DbDataTypes.Int)
        arrParams(2).Value = modSupport.glUserID
        arrParams(3) = oCommand.CreateParameter("pi_task_priority", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
        arrParams(3).Value = sTaskPriority
        arrParams(4) = oCommand.CreateParameter("pi_task_due_date", GalraNo.Data.DBCommand.DbDataTypes.DateTime)
        ' The due date is the moment the task is created.
        arrParams(4).Value = DateTime.Now
        arrParams(5) = oCommand.CreateParameter("pi_task_subj", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
        arrParams(5).Value = sTaskSubject
        arrParams(6) = oCommand.CreateParameter("pi_task_desc", GalraNo.Data.DBCommand.DbDataTypes.Text)
        If strPersonID.Length > 0 Then
            arrParams(6).Value = sTaskDetails
        Else
            ' Without a person ID, the details get a second line saying that only one task is
            ' generated.
            arrParams(6).Value = sTaskDetails & vbCrLf & "The person_id is not found! Only one task is generated."
        End If
        arrParams(7) = oCommand.CreateParameter("pi_created_by", GalraNo.Data.DBCommand.DbDataTypes.Int)
        arrParams(7).Value = modSupport.glUserID
        arrParams(8) = oCommand.CreateParameter("pi_recip_list", GalraNo.Data.DBCommand.DbDataTypes.Text)
        arrParams(8).Value = sRecipients
        If strPersonID.Length > 0 Then
            arrParams(9) = oCommand.CreateParameter("pi_person_id", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
            arrParams(9).Value = strPersonID
        End If

        ' Adds every built parameter in index order; the bound follows the array length, so the
        ' loop covers nine or ten parameters.
        For iIndex = 0 To CShort(arrParams.Length - 1)
            oCommand.Parameters.Add(arrParams(iIndex))
        Next iIndex

        oCommand.ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' Prefixes each comma-separated workgroup ID with "G" and drops all spaces. Example: "12, 34"
    ''' gives "12,G34" in the loop and "G12,G34" once the leading G is added. An empty input returns
    ''' an empty string with no G, and a Nothing input raises an error at the Length check.
    ''' </summary>
    Private Function InsertG(ByVal strWorkgroup As String) As String
        Dim iIndex As Short
        Dim sResult As String = ""

        If strWorkgroup.Length = 0 Then
            InsertG = sResult
        Else
            For iIndex = 0 To CShort(strWorkgroup.Length - 1)
                Dim sChar As String
                sChar = strWorkgroup.Substring(iIndex, 1)
                If sChar = "," And iIndex < strWorkgroup.Length Then
                    sResult = sResult & strWorkgroup.Substring(iIndex, 1) & "G"
                Else
                    If sChar = " " Then
                        ' Spaces are skipped anywhere in the text, so "1 2" becomes "12".
                        Continue For
                    End If
                    sResult = sResult & strWorkgroup.Substring(iIndex, 1)
                End If
            Next iIndex
            ' Only the first ID gets its G here; the commas have already added it for the rest.
            sResult = "G" & sResult
            InsertG = sResult
        End If
    End Function

    ''' <summary>
    ''' Adds one task for the given person through ng_add_task with fourteen named parameters, but
    ''' only when SPReportPersonID is True and gobjMisc reports silent mode. Otherwise it only
    ''' writes a debug line, or does nothing at all. Unlike CreateEMRToDoListEntry, this routine
    ''' gives workgroup IDs no G prefix.
    ''' </summary>
    Public Sub MMInsertBBPTasks(ByVal strPersonID As String, ByVal oBBPReportTaskSettings As NGCBBPReportTaskSettings)
        Dim arrParams() As IDataParameter
        Dim iIndex As Short
        Dim sTaskDetails As String
        Dim sTaskPriority As String
        Dim sTaskStartDate As String
        Dim sTaskStatus As String
        Dim sTaskSubject As String
        Dim sTaskTypeID As String
        Dim sTaskWorkgroupList As String
        Dim sUserList As String
        Dim sSourceType As String = String.Empty

        If Not SPReportPersonID Then
            modMain.gobjMisc.WriteToDebugLogFile("   In ZALRONIXTopRpt::MMInsertBBPTasks: The task can not be assigned!")
        Else
            Dim oCommand As GalraNo.Data.DBCommand

            With oBBPReportTaskSettings
                sTaskSubject = .TaskSubject
                sTaskDetails = .TaskDetails
                sTaskTypeID = .TaskTypeID
                sTaskStatus = .TaskStatus
                sTaskPriority = .TaskPriority
                ' The start date is today plus StartDateDays, formatted yyyyMMdd; DateAdd rolls an
                ' offset past the month's end into the next month.
                sTaskStartDate = VB6.Format(DateAdd(DateInterval.Day, .StartDateDays, DateTime.Now), "yyyyMMdd")
                sUserList = .AssignedToUserIDs
                sUserList = Replace(sUserList, ",", ";")
                sUserList = Replace(sUserList, "'", String.Empty)
                sTaskWorkgroupList = .AssignedToWorkgroupIDs
                sTaskWorkgroupList = Replace(sTaskWorkgroupList, ",", ";")
                sTaskWorkgroupList = Replace(sTaskWorkgroupList, "'", String.Empty)
            End With

            ReDim arrParams(13)

            If modMain.gobjMisc.SilentMode Then
                oCommand = ReportDB.DBClient.DBDriver.CreateCommand(CommandType.StoredProcedure, Nothing, "ng_add_task")
                oCommand.CommandText = "ng_add_task"
                oCommand.Connection = ReportDB.DBClient.DBConnection

                arrParams(0) = oCommand.CreateParameter("pi_EnterpriseID", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(0).Value = modSupport.gsEnterpriseID
                arrParams(1) = oCommand.CreateParameter("pi_PracticeID", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(1).Value = modSupport.gsPracticeID
                arrParams(2) = oCommand.CreateParameter("pi_Source1ID", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(2).Value = strPersonID
                arrParams(3) = oCommand.CreateParameter("pi_SourceType", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                ' The source type sent is always an empty string.
                arrParams(3).Value = sSourceType
                arrParams(4) = oCommand.CreateParameter("pi_TaskTypeID", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(4).Value = sTaskTypeID
                arrParams(5) = oCommand.CreateParameter("pi_TaskOrigin", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                ' The task origin is the name of the shared modMain.gcReport, not TopReportName.
                arrParams(5).Value = modMain.gcReport.ReportName
                arrParams(6) = oCommand.CreateParameter("pi_CreatedBy", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                ' CreatedBy is the Misc object's user text, not the numeric user ID that the to-do
                ' procedure receives.
                arrParams(6).Value = modMain.gobjMisc.User
                arrParams(7) = oCommand.CreateParameter("pi_Subject", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(7).Value = sTaskSubject
                arrParams(8) = oCommand.CreateParameter("pi_StartDate", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(8).Value = sTaskStartDate
                arrParams(9) = oCommand.CreateParameter("pi_TaskStatus", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(9).Value = sTaskStatus
                arrParams(10) = oCommand.CreateParameter("pi_Priority", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(10).Value = sTaskPriority
                arrParams(11) = oCommand.CreateParameter("pi_TaskDetails", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(11).Value = sTaskDetails
                arrParams(12) = oCommand.CreateParameter("pi_UsersAssignedTo", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(12).Value = sUserList
                arrParams(13) = oCommand.CreateParameter("pi_WorkgroupsAssignedTo", GalraNo.Data.DBCommand.DbDataTypes.VarChar)
                arrParams(13).Value = sTaskWorkgroupList

                For iIndex = 0 To CShort(arrParams.Length - 1)
                    oCommand.Parameters.Add(arrParams(iIndex))
                Next iIndex

                oCommand.ExecuteNonQuery()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The SP properties are plain instance values. SPReportPersonID gates PersonIDArrayCreate,
    ''' CreateEMRReportTasks and MMInsertBBPTasks.
    ''' </summary>
    Public Property SPReport() As Boolean
        Get
            SPReport = mbSPReport
        End Get
        Set(ByVal Value As Boolean)
            mbSPReport = Value
        End Set
    End Property

    Public Property SPReportPersonID() As Boolean
        Get
            SPReportPersonID = mbSPReportPersonID
        End Get
        Set(ByVal Value As Boolean)
            mbSPReportPersonID = Value
        End Set
    End Property

    Public Property SPViewName() As String
        Get
            SPViewName = msSPViewName
        End Get
        Set(ByVal Value As String)
            msSPViewName = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the audit client's context from the shared globals, then records a print of ReportName,
    ''' falling back to TopReportName when that is null or empty. The context user is
    ''' modSupport.glUserID, and modMain.gobjSecurity must be set, since its ProductID is read.
    ''' </summary>
    Public Sub AdvancedAuditingReportPrintedByUser(ByVal intUserId As Integer, ByVal ReportName As String)
        GalraNo.Audit.Client.AuditLog.SetContext(CStr(modMain.gobjSecurity.ProductID), modSupport.gsEnterpriseID, modSupport.gsPracticeID, modSupport.glUserID, modSupport.gsUserName)
        If String.IsNullOrEmpty(ReportName) Then
            ReportName = TopReportName
        End If
        GalraNo.Audit.Client.AuditLog.SystemAudit.ReportPrintedByUser(ReportName, "")
    End Sub

    ''' <summary>
    ''' Uses the same context setup and name fallback as the print audit, but records an export.
    ''' </summary>
    Public Sub AdvancedAuditingReportExportedByUser(ByVal UserId As Integer, ByVal ReportName As String)
        GalraNo.Audit.Client.AuditLog.SetContext(CStr(modMain.gobjSecurity.ProductID), modSupport.gsEnterpriseID, modSupport.gsPracticeID, modSupport.glUserID, modSupport.gsUserName)
        If String.IsNullOrEmpty(ReportName) Then
            ReportName = TopReportName
        End If
        GalraNo.Audit.Client.AuditLog.SystemAudit.ReportExportedByUser(ReportName)
    End Sub

    ''' <summary>
    ''' Uses the same context setup and name fallback as the print audit, but records an import.
    ''' </summary>
    Public Sub AdvancedAuditingReportImportedByUser(ByVal intUserId As Integer, ByVal ReportName As String)
        GalraNo.Audit.Client.AuditLog.SetContext(CStr(modMain.gobjSecurity.ProductID), modSupport.gsEnterpriseID, modSupport.gsPracticeID, modSupport.glUserID, modSupport.gsUserName)
        If String.IsNullOrEmpty(ReportName) Then
            ReportName = TopReportName
        End If
        GalraNo.Audit.Client.AuditLog.SystemAudit.ReportImportedByUser(ReportName)
    End Sub

    Public Sub AdvancedAuditingReportRunByUser(ByVal ReportName As String)
        GalraNo.Audit.Client.AuditLog.SetContext(CStr(modMain.gobjSecurity.ProductID), modSupport.gsEnterpriseID, modSupport.gsPracticeID, modSupport.glUserID, modSupport.gsUserName)
        If String.IsNullOrEmpty(ReportName) Then
            ReportName = TopReportName
        End If
        ' Recorded with an empty report filter array.
        GalraNo.Audit.Client.AuditLog.SystemAudit.ReportRanByUser(ReportName, New GalraNo.Contract.Audit.Common.ReportFilter() {})
    End Sub

    ''' <summary>
    ''' CheckReportUserAssosiationEMR and CheckOperationEMR pass these values, 1 to 3, by reference
    ''' to modPatient; each alias below equals its counterpart, so either name compares equal.
    ''' </summary>
    Public Enum RepUserAllowed As Integer
        RptRun = 1
        RptModify = 2
        RptSave = 3
        ' Another version's names (010 ReportDesigner).
        ngeAllowRpt = RptRun
        ngeModify = RptModify
        ngeSave = RptSave
    End Enum

End Class
