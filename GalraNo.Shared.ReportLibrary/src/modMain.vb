' Shared process-wide state for the report server: startup flags, connection settings, the common
' and EPM component objects, the current report objects and task globals. InitPass hands the
' shared components to another object, while WriteErrorLog and WriteSQLLog build a text entry and
' write it to a log file through XLogWriter. Both log methods pick the file inside
' gsErrorLogDirectory when that folder exists, otherwise beside the executable, and delete a file
' over 100000 bytes before writing. WriteSQLLog dereferences gobjODBC, gobjMisc and modReport's
' gacTransTS and gcTrans, so all of these must be set before it is called.
Imports GalraNo.Shared.SysInfo
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.UserSecurity

Module modMain
    ' Main App loading and splitting flags
    Public gbMainAppLoading As Boolean
    Public gbSplitting As Boolean

    Public gbLowRes As Boolean

    Public gbPatientAll As Boolean

    ' ADO connection string from command line
    Public gsADOConnString As String
    ' INI filename
    Public gsINIFileName As String

    ' Handle of main window
    Public glMainApphWnd As Integer

    Public geDBType As GalraNo.Data.DatabaseType

    Public gbSkipInclusionExclusion As Boolean
    Public gcReport As ZALRONIXReport
    Public gcTopReport As ZALRONIXTopRpt

    Enum EMRReportTypes
        PatientTemplate = 1
        PatientAllergy = 2
        PatientProcedure = 3
        PatientMedication = 4
        PatientDiagnosis = 5
        PatientAll = 6
    End Enum

    Enum EMRReportToRun
        Show_Report = 1
        Show_ListOfReports = 2
        Show_ReportFilter = 3
        Show_ReportByDescription = 4
        Show_ReportByID = 5
        Show_BinaryReport = 6
        Show_TaskFilter = 7
    End Enum

    ' Common Componants
    Public gsErrorLogfile As String
    Public gsErrorLogDirectory As String
    Public gobjSysInfo As ZENREROSysInfo
    Public gobjLicense As ZENREROLicense
    Public gobjMisc As MITAREXMisc
    Public gobjAppHelper As MITAREXAppHelper

    ' EPM COMPONENTS
    Public gobjODBC As NGEPMCDB
    Public gobjODBCRS As NGEPMCDB
    Public gobjPlayBook As MITAREXPlayBook        ' playbook COM
    Public gobjEventsSettings As MITAREXEventSettings         ' settings COM
    Public gobjSecurity As MITAREXSecurity
    Public gobjUserSecurity As ZENREROUserAccessToken

    Public gobjTransMisc As Object
    Public gsDSN As String
    Public gsUser As String
    Public gsPassword As String

    ' NGWord Globals
    Public gbCancelSaveReport As Boolean
    Public gbReportRun As Boolean
    Public gbReportModify As Boolean
    Public gbReportSave As Boolean
    Public giTaskStatus As Short
    Public gsTaskActionDesc As String
    Public gsTaskActionLongDesc As String
    Public gsTaskFilterXML As String
    Public gbTaskAutoCreate As Boolean
    Public gbTaskAutoComplete As Boolean
    Public gbUserIsProvider As Boolean

    Public Const DEMOGRAPHICS As String = "demographics template"
    Public Const MEDICAL_RECORDS As String = "medical records template"
    Public Const MRPOPUP_EX As String = "mr extended pop up"
    Public Const MRPOPUP As String = "mr popup"
    Public Const DMPOPUP_EX As String = "dm extended pop up"
    Public Const PATIENT_TABLES As String = "patient tables"
    Public Const PATIENT_ALLERGY As String = "patient_allergy"
    Public Const PATIENT_PROCEDURE As String = "patient_procedure"
    Public Const PATIENT_MEDICATION As String = "patient_medication"
    Public Const PATIENT_DIAGNOSIS As String = "patient_diagnosis"
    Public Const PATIENT_PROBLEMS As String = "patient_problems"
    Public Const PERSON As String = "person"
    Public Const LAB_NOR As String = "lab_nor"
    Public Const ngMsgBoxTitle As String = "GalraNo Report Server"

    ' Passes the common components to the given object
    Sub InitPass(ByRef oTmp As Object)

        ' Resume Next makes a missing property or a failed assignment skip to the next line rather
        ' than abort, so a target lacking some members still gets the rest.
        On Error Resume Next

        With oTmp
            .MMMisc = gobjMisc
            .NGEPMMisc = gobjMisc
            .MMODBC = gobjODBC
            .Odbc = gobjODBC
            .MMPlayBook = gobjPlayBook
            .MMEventsSettings = gobjEventsSettings
            .NGLicense = gobjLicense
            .NGAppHelper = gobjAppHelper
            .NGSecurity = gobjSecurity
        End With

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' The error number and description come from the global Err object and only Source is read
    ''' from objErr, so call this before Err is cleared or reassigned. Parameters is added to the
    ''' entry only when it is non-empty.
    ''' </summary>
    Public Sub WriteErrorLog(ByRef objErr As ErrObject, Optional ByRef Parameters As String = "")
        Dim lNumber As Integer
        Dim sDescription As String
        Dim sSource As String
        Dim msg As String
        Dim logfile As String
        Dim fInfo As IO.FileInfo
        lNumber = Err.Number : sDescription = Err.Description : sSource = objErr.Source

        ' The file name is joined to the folder with no separator, so a setting of C:\Logs\ gives
        ' C:\Logs\RptErrLog.log, while C:\Logs gives C:\LogsRptErrLog.log.
        If Not String.IsNullOrEmpty(gsErrorLogDirectory) AndAlso gsErrorLogDirectory.Length > 0 AndAlso System.IO.Directory.Exists(gsErrorLogDirectory) Then
            logfile = gsErrorLogDirectory & "RptErrLog.log" 'UNC path from registry
        Else
            logfile = My.Application.Info.DirectoryPath & "\RptErrLog.log"
        End If

        Using xLogger As New GalraNo.Core.Logging.XLogWriter(Process.GetCurrentProcess.GetHashCode.ToString, logfile, True)
            Try
                If IO.File.Exists(logfile) Then
                    fInfo = New IO.FileInfo(logfile)
                    ' The size check keeps the log small: once it passes 100000 bytes it is
                    ' removed, and this entry starts a new file.
                    If fInfo.Length > 100000 Then IO.File.Delete(logfile)
                End If
                msg = CStr(Now) & " " & My.Application.Info.AssemblyName & "  Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
                msg = msg & " * Error Source: " & sSource & " * Error#: " & lNumber & " * Error Desc: " & sDescription
                If Parameters.Length > 0 Then msg = msg & " * Parameters: " & Parameters
                Dim msgObj As New GalraNo.Core.Logging.QueueMsg(msg)
                msgObj.dateTime = DateTime.MinValue
                xLogger.WriteMessage(msgObj)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "EHR Reporting")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' As in WriteErrorLog, the description and number come from the global Err object and only the
    ''' source comes from objError.
    ''' </summary>
    Public Sub DisplayError(ByRef objError As ErrObject)
        Dim sMsg As String

        sMsg = "Error Description: " & Err.Description : sMsg = sMsg & vbCrLf & "Error Number: " & Err.Number : sMsg = sMsg & vbCrLf & "Error Source: " & objError.Source
        MsgBox(sMsg, MsgBoxStyle.Information, ngMsgBoxTitle)
    End Sub

    Public Sub WriteSQLLog()
        Dim i As Short
        Dim sLogFileName As String
        Dim fInfo As IO.FileInfo
        Dim lUBound As Short
        Dim sLine As String

        sLogFileName = ""
        ' Unlike WriteErrorLog, this checks for Nothing separately before testing the length, then
        ' falls back to the application folder when no usable directory name was set.
        If Not gsErrorLogDirectory Is Nothing Then
            If (gsErrorLogDirectory.Length > 0 And System.IO.Directory.Exists(gsErrorLogDirectory)) Then
                sLogFileName = gsErrorLogDirectory & "RptSQLLog.log" 'UNC path from registry
            End If
        End If

        If sLogFileName = "" Then
            sLogFileName = My.Application.Info.DirectoryPath & "\RptSQLLog.log"
        End If

        Using xLogger As New GalraNo.Core.Logging.XLogWriter(Process.GetCurrentProcess.GetHashCode.ToString, sLogFileName, True)
            Try
                If IO.File.Exists(sLogFileName) Then
                    fInfo = New IO.FileInfo(sLogFileName)
                    ' Same 100000-byte rollover as the error log, applied to the separate SQL log
                    ' file.
                    If fInfo.Length > 100000 Then IO.File.Delete(sLogFileName)
                End If

                sLine = vbCrLf & "************************************************************************************************** "
                sLine = sLine & vbCrLf & CStr(Now) & " " & My.Application.Info.AssemblyName & "  Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
                ' These lines read members of gobjODBC and gobjMisc directly, so an unset
                ' component raises an exception that the Catch below turns into a message box.
                sLine = sLine & vbCrLf & "Server: " & modMain.gobjODBC.DBServer & " Database: " & modMain.gobjODBC.DBName
                sLine = sLine & vbCrLf & "User: " & modMain.gobjMisc.User & " Practice ID: " & modMain.gobjMisc.PracticeID & " Enterprise ID: " & modMain.gobjMisc.EnterpriseID

                sLine = sLine & vbCrLf

                lUBound = UBound(modReport.gacTransTS)
                ' The DDL header is written only when the array's upper bound is above zero. Index
                ' 0 is never logged because the loop starts at 1.
                If lUBound > 0 Then
                    sLine = sLine & vbCrLf & "<<<<<<<<<<<<<<< DDL SQL >>>>>>>>>>>>>>>>>"
                End If

                ' Entries with empty SQL are skipped but keep their index in the output. With an
                ' upper bound of 3 where only entries 1 and 3 hold SQL, the log shows the header
                ' followed by blocks labelled 1 and 3.
                For i = 1 To UBound(modReport.gacTransTS)
                    If Not String.IsNullOrEmpty(modReport.gacTransTS(i).Sql) AndAlso modReport.gacTransTS(i).Sql.Length > 0 Then
                        sLine = sLine & vbCrLf & CStr(i) & vbCrLf & modReport.gacTransTS(i).Sql
                        sLine = sLine & vbCrLf
                    End If
                Next i

                ' The final statement is rebuilt from gcTrans: SELECT and FROM are prefixed here,
                ' while Where and OrderBy are written exactly as stored, with no keyword added.
                sLine = sLine & vbCrLf & "<<<<<<<<<<<<<<< Final SQL Statement >>>>>>>>>>>>>>>>"
                sLine = sLine & vbCrLf & "SELECT " & modReport.gcTrans.Columns
                sLine = sLine & vbCrLf & "FROM " & modReport.gcTrans.Table
                sLine = sLine & vbCrLf & modReport.gcTrans.Where
                sLine = sLine & vbCrLf & modReport.gcTrans.OrderBy
                sLine = sLine & vbCrLf & "**************************************************************************************************" & vbCrLf

                Dim msgObj As New GalraNo.Core.Logging.QueueMsg(sLine)
                msgObj.dateTime = DateTime.MinValue
                xLogger.WriteMessage(msgObj)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "EHR Reporting")
            End Try
        End Using
    End Sub

End Module
