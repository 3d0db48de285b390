' Sets the external_id column of the person_external_xref row that matches a person ID and
' msExternalSystemID to an enrollee ID. It fills a MITAREXTransType update request, sends it
' through mcODBC.DBTransSingle and passes the result to mcMisc.Process. Runtime errors go to
' mcMisc.MMErrorMsg, and every path ends at ExitHandler.
Option Strict Off
Imports System.Data
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Partial Public Class NGCEMPI

#Region "DB Calls"
    Public Sub UpdatePatientLink(sPersonID, sEnrolleeID)
        'Enterprise EMPI Update Enrollee ID
        On Error GoTo ErrHandler
        Dim iRet As Short
        Dim vParams()
        Dim perform As MITAREXTransType
        perform = New MITAREXTransType


        ' If either ID is null or empty, the sub exits without a database call or a log entry.
        If String.IsNullOrEmpty(sPersonID) Then
            GoTo ExitHandler
        ElseIf String.IsNullOrEmpty(sEnrolleeID) Then
            GoTo ExitHandler
        End If

        vParams = Nothing

        With perform
            .Init()
            .Trans = "UPDATE"
            .Table = "person_external_xref"
            ' Single quotes are doubled so that each value stays inside its SQL string literal.
            .Where = "WHERE person_id = '" & Replace(CStr(sPersonID), "'", "''") & "' AND external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "'"
            .VarColumns = "external_id"
            .Vars(1) = CStr(sEnrolleeID)
            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.None
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(vParams, perform, Nothing))

        ' A runtime error raised by the call above jumps to ErrHandler, so this log line is
        ' skipped.
        LogEvent([TypeName](Me), "UpdatePatientLink", "Update person_external_xref set external_id to " & sEnrolleeID & " where person_id is " & sPersonID)
ExitHandler:
        vParams = Nothing
        perform = Nothing
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, [TypeName](Me), "UpdatePatientLink")
        GoTo ExitHandler
    End Sub
#End Region

End Class
