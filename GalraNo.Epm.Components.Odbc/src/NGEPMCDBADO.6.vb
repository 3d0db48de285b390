Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Threading
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB


    Public Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short Implements INGEPMCDB.DBExecAsync
        Monitor.Enter(mobjLock)
        Try
            Dim iRetCode As Short
            Dim lError As Integer
            Dim iRet As Short
            If Not bInProgress Then
                OpenConnection()
                mDbCommand.CommandText = sSQL
                iRetCode = -1
            Else
                iRetCode = -1
            End If
            If iRetCode = -1 Then
                sSQL = DBCheckSQL(sSQL)
                iRetCode = DBExecDirectAsync(bInProgress, macConstants(meConnectionID).Hstmt, sSQL, "DBExecOneAsync SQlExecDirect sSQL = " & sSQL)
            End If
            If iRetCode = -1 Then
                If InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(sSQL), 6)) > 0 Then
                    lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
                ElseIf Left(UCase(sSQL), 12) = "SELECT COUNT" Then
                    If DbDataReaderRead() Then
                        gsBuff.Value = GetString(mDbReader, 1, lError)
                        If lError < 0 Then
                            lError = 0
                            gsBuff.Value = String.Empty
                        Else
                            lRows = Trim(Left(gsBuff.Value, lError))
                        End If
                    Else
                        iRetCode = 0
                        lRows = 0
                    End If
                End If
            Else
                lRows = 0
            End If
            iRet = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
            Return (iRetCode)
        Finally
            Monitor.Exit(mobjLock)
        End Try
    End Function

    Public Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, _
                                ByVal sSQL As String, ByRef sError As String) As Short Implements INGEPMCDB.DBExecDirectAsync
        Monitor.Enter(mobjLock)
        Try
            OpenConnection()
            mDbCommand.CommandText = sSQL
        Finally
            Monitor.Exit(mobjLock)
        End Try

    End Function

    Public Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short Implements INGEPMCDB.DBExecOne
        If moParent.IsDistributed AndAlso Not (moParent.IsServerSide) Then
            Try
                Return moParent.RemoteDB.DBExecOne(sSQL, lRows, bAllocateStatement)
            Catch e As Exception
                CheckRemotingException(e)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim lError As Integer
        Dim iNumTries As Short
        Dim iRetCode As Short = -1
        Dim iRet As Short
        Dim iLogRet As Short
        Dim i As Integer

        DBMousePointer(True, lError)
        Monitor.Enter(mobjLock)
        Try
            For iNumTries = 1 To 3
                If bAllocateStatement Then
                    macConstants(meConnectionID).Hstmt = i
                Else
                    iRetCode = -1
                End If

                If iRetCode = -1 Then
                    If mDbReader IsNot Nothing Then
                        mDbReader.Close()
                        mDbReader = Nothing
                    End If

                    OpenConnection()
                    mDbCommand.CommandText = sSQL

                    If mDbCommand.CommandType = CommandType.Text Then
                        mDbCommand.Prepare()
                    End If

                    mDbReader = mDbCommand.ExecuteReader()
                    lRows = mDbReader.RecordsAffected

                    If lRows < 0 Then lRows = 0
                    LogDBInfo(Nothing)
                End If

                If (iRetCode = -1) And (InStr(1, "UPDATE,INSERT,DELETE", Left(UCase(String_parse(sSQL, " ", 1, 1)), 6)) > 0) Then
                    lRows = DBRowCount(macConstants(meConnectionID).Hstmt)
                End If

                If bAllocateStatement Then
                    iRet = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBExecOne")
                Else
                    iRet = -1
                End If

                If iRet <> -1 Then iRetCode = iRet
                If iRetCode <> 1205 Then Exit For
            Next iNumTries
        Catch dbEx As SqlException
            msSaveLastSQL = sSQL
            mcMisc.LastSQL = msSaveLastSQL
            mcMisc.LastSQLError = dbEx.Message
            LogDBError(dbEx, Nothing)
            iRetCode = DBDescribeErrorCode(dbEx.Number)

        Catch ex As Exception
            msSaveLastSQL = sSQL
            mcMisc.LastSQL = msSaveLastSQL
            mcMisc.LastSQLError = ex.Message
            mcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.OkOnly, "")
            LogDBError(ex, Nothing)
            iRetCode = 0
        Finally
            If mDbCommand IsNot Nothing Then
                mDbCommand.CommandType = CommandType.Text
            End If

            Monitor.Exit(mobjLock)
        End Try

        If iRetCode = -1 And iNumTries > 1 Then
            iLogRet = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & "DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(iNumTries - 1)) & " failed attempt(s).  sSQL = " & sSQL)
        ElseIf iRetCode <> -1 And iNumTries > 1 Then
            iLogRet = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; " & "DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(iNumTries - 1)) & " failed attempt(s).  SQL = " & sSQL)
        End If

        DBMousePointer(False, lError)
        Return iRetCode
    End Function

    Public Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, ByVal bSwitch As Boolean) As String Implements INGEPMCDB.DBFormat
        Return FormatBase(sItem, iType, bSwitch)
    End Function

    Public Function DBGetCodeFileDesc(ByVal sCodeListFile As String, _
                ByVal sCodeValue As String, _
                ByVal iFormat As Short, _
                Optional ByVal vDelim As Object = Nothing) As String Implements INGEPMCDB.DBGetCodeFileDesc

        Dim lCurLoop As Long
        Dim lRetIdx As Long
        Dim iReturn As Short = -1
        Dim iCols As Short
        Dim bMultiLoc As Boolean
        Dim cTrans As New MITAREXTransType
        Dim sReturnDesc As String
        Dim lError As Integer
        Dim sCode As VB6.FixedLengthString = New VB6.FixedLengthString(2)
        Dim sCodeType As String
        Dim aResults(1, 1) As String
        Dim iRows As Integer
        Dim sAllCodes As String
        sCodeType = String.Empty
        sAllCodes = String.Empty

        sCode.Value = UCase(Left(sCodeListFile, 2))
        sReturnDesc = sCodeValue

        If sCodeValue = String.Empty Then
            Return (sReturnDesc)
        End If

        Select Case sCode.Value
            Case "CT"
                sCodeType = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                lRetIdx = DBGetMasterIndex(sCodeType, "CT")
                If lRetIdx > 0 Then
                    For lCurLoop = matCTIndex(lRetIdx).iStart To matCTIndex(lRetIdx).iEnd
                        If QPTrim(sCodeValue) = QPTrim(CodeTables(3, lCurLoop)) Then
                            sReturnDesc = QPTrim(CodeTables(2, lCurLoop))
                            Exit For
                        End If
                    Next lCurLoop
                End If
                iReturn = -1

            Case "ML"
                sCodeType = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                lRetIdx = DBGetMasterIndex(sCodeType, "ML")

                If sCodeType = "ud_demo1" Or sCodeType = "ud_demo2" Or _
                    sCodeType = "ud_demo3" Or sCodeType = "ud_demo4" Or _
                    sCodeType = "ud_demo5" Or sCodeType = "ud_demo6" Or _
                    sCodeType = "ud_demo7" Or sCodeType = "ud_demo8" Or _
                    sCodeType = "ud_demo9" Or sCodeType = "ud_demo10" Or _
                    sCodeType = "ud_demo11" Or sCodeType = "ud_demo12" Or _
                    sCodeType = "ud_demo13" Or sCodeType = "ud_demo14" Then
                    bMultiLoc = True
                Else
                    bMultiLoc = False
                End If

                If lRetIdx > 0 Then
                    If bMultiLoc Then
                        For lCurLoop = matMLIndex(lRetIdx).iStart To matMLIndex(lRetIdx).iEnd
                            If QPTrim(sCodeValue) = QPTrim(MasterLists(3, lCurLoop)) And _
                                   MasterLists(6, lCurLoop) = mcMisc.EnterpriseID Then
                                sReturnDesc = QPTrim(MasterLists(2, lCurLoop))
                                Exit For
                            End If
                        Next lCurLoop
                    Else
                        For lCurLoop = matMLIndex(lRetIdx).iStart To matMLIndex(lRetIdx).iEnd
                            If QPTrim(sCodeValue) = QPTrim(MasterLists(3, lCurLoop)) Then
                                sReturnDesc = QPTrim(MasterLists(2, lCurLoop))
                                Exit For
                            End If
                        Next lCurLoop
                    End If
                End If
                iReturn = -1
            Case "MF", "PM"
                sCodeType = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)

                cTrans.Trans = "Select"
                cTrans.Table = sCodeType

                iCols = ParseCount(sCodeListFile, ",") - 1
                cTrans.Columns = Trim(String_parse(sCodeListFile, ",", 2, iCols))

                If UCase(sCode.Value) = "MF" Then
                    cTrans.Where = "where " & Trim(String_parse(sCodeListFile, ",", iCols + 1, iCols + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                ElseIf UCase(sCode.Value) = "PM" Then
                    cTrans.Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and " & Trim(String_parse(sCodeListFile, ",", iCols + 1, iCols + 1)) & " = '" & Replace(sCodeValue, "'", "''") & "'"
                End If

                cTrans.FormatCol(1) = iFormat

                iReturn = DBLoadArray(cTrans, aResults, iCols, iRows, Nothing)

                If iCols > 0 And iRows > 0 Then
                    sAllCodes = QPTrim(aResults(1, 1))
                    If Not IsNothing(vDelim) Then
                        For lCurLoop = 2 To iCols
                            sAllCodes = sAllCodes & vDelim & QPTrim(aResults(lCurLoop, 1))
                        Next
                    End If
                    sReturnDesc = sAllCodes
                End If

        End Select

        cTrans = Nothing

        Return (sReturnDesc)

    End Function

    Public Function DBGetCodeTableAttribute1(ByVal sCodeType As String, ByVal sCodeValue As String) As String Implements INGEPMCDB.DBGetCodeTableAttribute1
        Dim lCurLoop As Integer
        Dim lRetIdx As Integer
        Dim sRet As String
        sRet = sCodeValue

        If sCodeValue = vbNullString Then

        Else
            lRetIdx = DBGetMasterIndex(sCodeType, "CT")

            If lRetIdx > 0 Then
                For lCurLoop = matCTIndex(lRetIdx).iStart To matCTIndex(lRetIdx).iEnd
                    If QPTrim(sCodeValue) = QPTrim(CodeTables(3, lCurLoop)) Then
                        sRet = QPTrim(CodeTables(5, lCurLoop))
                        Exit For
                    End If
                Next lCurLoop
            End If
        End If
        Return (sRet)

    End Function



End Class
