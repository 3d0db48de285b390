Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text

Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

#Region "*********STORED PROCEDURE OVERLOADS*********"


    Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, Optional ByVal bResultSet As Boolean = False) As Short Implements INGEPMCDB.DBExecStoredProcedure
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then Return moParent.RemoteDB.DBExecStoredProcedure(lHstmt, cProcedure, bResultSet)

        Dim cLocalProcedure As MITAREXProcedure
        cLocalProcedure = New MITAREXProcedure
        Dim cParm As MITAREXProcedureParm
        Dim iRetCode As Short
        Dim lNativeError As Integer
        Dim bNotExecuted As Boolean
        Dim iParmCount As Short
        Dim iParmStart As Short
        Dim sSQL As String
        Dim Column As Short
        Dim lParmLength As Short
        Dim lBindLength As Integer
        Dim sParmValue, sParmDefault As String


        For iParmCount = 0 To cProcedure.ParmCount() - 1
            cParm = New MITAREXProcedureParm
            cLocalProcedure.CopyParm(cProcedure.Parm(iParmCount))
        Next iParmCount

        bNotExecuted = False
        cProcedure.InitParms()

        'DEFAULTS
        lParmLength = 255
        If DBMS = DBMSList.ngOracle Then
            lParmLength = 8000
        End If
        iParmStart = mcolProcedureIndex(cProcedure.ProcedureName).StartIndex
        For iParmCount = iParmStart To mcolProcedureIndex(cProcedure.ProcedureName).EndIndex
            cParm = New MITAREXProcedureParm
            cProcedure.CopyParm(mcolCachedProcedureParms(iParmCount))
            cProcedure.Parm(mcolCachedProcedureParms(iParmCount).ParmName).ParmDefault = True
        Next iParmCount


        'MAKE PROCEDURE SCHEMA THE SAME AS THE LOCAL INSTANCE OF IT
        On Error Resume Next
        For iParmCount = 0 To cLocalProcedure.ParmCount() - 1
            cProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmValue = cLocalProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmValue
            If Err.Number = 91 Then
                If bNotExecuted = False Then
                    mcMisc.ShowMessageBox("Invalid parameter name, " & cLocalProcedure.Parm(iParmCount).ParmName & ", or missing stored procedure, " & cProcedure.ProcedureName & ".", vbExclamation, "")
                    bNotExecuted = True
                End If
            End If
            cProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmScale = cLocalProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmScale
            cProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmFormat = cLocalProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmFormat
            cProcedure.Parm(cLocalProcedure.Parm(iParmCount).ParmName).ParmDefault = False

        Next iParmCount
        On Error GoTo 0
        If bNotExecuted Then
            DBExecStoredProcedure = 0
            cLocalProcedure = Nothing
            Exit Function
        End If
        Column = 0
        'CHECK FOR OUTPUT PARAMETERS
        For iParmCount = 0 To cProcedure.ParmCount() - 1
            If (cProcedure.Parm(iParmCount).ParmDefault AndAlso (cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionOutput OrElse cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput)) OrElse cProcedure.Parm(iParmCount).ParmFormat = TransTypeFormat.mmFormatLongText Then
                Column = Column + 1
                cProcedure.Parm(iParmCount).ParmBindColumn = Column
                ReDim Preserve gatBindParms(Column)
                gatBindParms(Column).ayParm = System.Text.Encoding.GetEncoding(1252).GetBytes(Space(lParmLength) & vbNullChar)
                lBindLength = lParmLength
                If cProcedure.Parm(iParmCount).ParmFormat = TransTypeFormat.mmFormatLongText Then
                    gatBindParms(Column).ayParm = System.Text.Encoding.GetEncoding(1252).GetBytes(Space(32000) & vbNullChar)
                    If cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionOutput Or cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                        cProcedure.Parm(iParmCount).ParmDefault = True
                    End If
                End If
            ElseIf cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput OrElse cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionOutput Then
                If String.IsNullOrEmpty(cProcedure.Parm(iParmCount).ParmValue) OrElse cProcedure.Parm(iParmCount).ParmValue = "''" Then

                    Column = Column + 1
                    cProcedure.Parm(iParmCount).ParmBindColumn = Column
                    ReDim Preserve gatBindParms(Column)
                    lBindLength = lParmLength
                    cProcedure.Parm(iParmCount).ParmDefault = True

                    If DBMS = DBMSList.ngSqlServer Then
                        gatBindParms(Column).ayParm = System.Text.Encoding.GetEncoding(1252).GetBytes(Space(lParmLength) & vbNullChar)
                        If cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                            cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionOutput
                        End If
                    Else
                        'Initialize oracle calls to legent length space string to initialize the dest var properly
                        gatBindParms(Column).ayParm = System.Text.Encoding.GetEncoding(1252).GetBytes(" " & New String(Char.Parse(vbNullChar), lParmLength - 1))
                    End If
                ElseIf DBMS = DBMSList.ngOracle AndAlso cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then

                    'Update the bind params and make sure that we aren't including the single quotes
                    Column = Column + 1
                    cProcedure.Parm(iParmCount).ParmBindColumn = Column
                    ReDim Preserve gatBindParms(Column)
                    cProcedure.Parm(iParmCount).ParmDefault = True

                    If Left(cProcedure.Parm(iParmCount).ParmValue, 1) = "'" AndAlso Right(cProcedure.Parm(iParmCount).ParmValue, 1) = "'" Then
                        cProcedure.Parm(iParmCount).ParmValue = Mid(cProcedure.Parm(iParmCount).ParmValue, 2, Len(cProcedure.Parm(iParmCount).ParmValue) - 2)
                    End If

                    lBindLength = Len(cProcedure.Parm(iParmCount).ParmValue) + 1
                    gatBindParms(Column).ayParm = System.Text.Encoding.GetEncoding(1252).GetBytes(cProcedure.Parm(iParmCount).ParmValue & vbNullChar)
                End If
            End If
        Next iParmCount

        'EXECUTE STORED PROCEDURE
        OpenConnection()
        mDbCommand.Parameters.Clear()
        mDbCommand.CommandText = cProcedure.ProcedureName 'Use command object for SPs to be able to extract stuff from the stored parameters, if output. This also does NOT need params sent with the call to the SP.
        mDbCommand.CommandType = CommandType.StoredProcedure

        If cProcedure.ParmCount > 0 Then
            sSQL = "{Call " & cProcedure.ProcedureName & " ("
            For iParmCount = 0 To cProcedure.ParmCount - 1
                If (iParmCount > 0) Then sSQL = sSQL & ","
                Dim nullability As Boolean = False
                With cProcedure.Parm(iParmCount)
                    sParmValue = .ParmValue
                    sParmDefault = .ParmValue
                    Dim sqlParam As DbParameter = New SqlParameter
                    sqlParam.IsNullable = True
                    If DBMS = DBMSList.ngSqlServer Then
                        sqlParam.ParameterName = "@"
                    End If
                    sqlParam.ParameterName &= .ParmName
                    sqlParam.DbType = .ParmSQLDataType
                    If .ParmDirection = ParmDirection.ngParmDirectionInput Then
                        sqlParam.Direction = ParameterDirection.Input
                    ElseIf .ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                        sqlParam.Direction = ParameterDirection.InputOutput
                    Else
                        sqlParam.Direction = ParameterDirection.Output
                    End If


                    'Need to remove single quotes before setting the parameter value
                    If sParmValue.Length > 2 AndAlso sParmValue(0) = "'"c Then

                        sParmValue = sParmValue.Substring(1, sParmValue.Length - 2)
                        sParmValue = sParmValue.Replace("''", "'")

                    ElseIf (String.IsNullOrEmpty(sParmValue)) Then

                        sParmValue = String.Empty
                        .ParmDefault = True
                    ElseIf (sParmValue.Equals("''")) Then
                        sParmValue = String.Empty
                    End If

                    If sParmValue.Equals(ngStoredProcedureNullParm) Then
                        sParmValue = ""
                        nullability = True
                    End If

                    If (sqlParam.DbType = DbType.String OrElse sqlParam.DbType = DbType.AnsiString OrElse
                    sqlParam.DbType = DbType.AnsiStringFixedLength) Then

                        sqlParam.Size = IIf(.ParmLength = 0, lParmLength, .ParmLength)
                        sqlParam.DbType = DbType.String
                        If (sqlParam.Direction = ParameterDirection.Input AndAlso
                            .ParmDefault = True) Then
                            If (moParent.DBMS = DBMSList.ngOracle) Then
                                Continue For
                            Else
                                Continue For
                            End If
                        Else
                            If nullability Then
                                sqlParam.Value = DBNull.Value
                                sqlParam.Size = lParmLength
                            Else
                                sqlParam.Value = sParmValue
                                sqlParam.Size = sParmValue.Length
                            End If
                            If .ParmDirection <> ParmDirection.ngParmDirectionInput Then
                                'Make sure you have a decent param length for output params
                                If .ParmLength > 0 Then
                                    sqlParam.Size = .ParmLength
                                Else
                                    sqlParam.Size = 255
                                End If
                            End If
                        End If

                    Else

                        If (sqlParam.DbType = DbType.Int32) Then
                            sqlParam.Size = 4
                            If (sParmValue.Length > 0) Then
                                sqlParam.Value = CInt(sParmValue)
                            Else
                                If (sqlParam.Direction = ParameterDirection.Input AndAlso
                                    .ParmDefault = True) Then
                                    If (moParent.DBMS = DBMSList.ngOracle) Then
                                        Continue For
                                    Else
                                        Continue For
                                    End If
                                Else
                                    sqlParam.Value = DBNull.Value
                                End If
                            End If

                        ElseIf (sqlParam.DbType = DbType.Boolean) Then
                            If (sParmValue.Length > 0) Then
                                sqlParam.Value = CInt(sParmValue)
                            Else
                                sqlParam.Value = DBNull.Value
                            End If
                        ElseIf sqlParam.DbType = DbType.Guid Then
                            sqlParam.Size = sParmValue.Length
                            If (sParmValue.Length > 0) Then
                                sqlParam.Value = New Guid(sParmValue)
                            Else
                                sqlParam.Value = DBNull.Value
                            End If
                            If (.ParmDirection <> ParmDirection.ngParmDirectionInput) Then
                                sqlParam.Size = 36
                            End If
                        ElseIf (sqlParam.DbType = DbType.DateTime) Then
                            If (sParmValue.Length > 0) Then
                                If (sParmValue.Contains("/")) Then
                                    sqlParam.Value = sParmValue
                                Else
                                    sqlParam.Value = FormatBase(sParmValue, TransTypeFormat.mmFormatDateChar8, True)
                                End If
                            Else
                                sqlParam.Value = DBNull.Value
                            End If
                        Else

                            If (sParmValue.Length > 0) Then

                                sqlParam.Value = sParmValue
                            Else
                                If (sqlParam.Direction = ParameterDirection.Input AndAlso
                                    .ParmDefault = True) Then
                                    If (moParent.DBMS = DBMSList.ngOracle) Then
                                        Continue For
                                    Else
                                        Continue For
                                    End If
                                Else
                                    sqlParam.Value = DBNull.Value
                                End If

                            End If
                            If (.ParmDirection <> ParmDirection.ngParmDirectionInput) Then
                                'Make sure you have a decent param length for output params
                                If .ParmLength > 0 Then
                                    sqlParam.Size = .ParmLength
                                Else
                                    sqlParam.Size = 255 ' default
                                End If
                            End If
                        End If

                    End If

                    ' Add DB parameter to DbCommand.Parameters
                    mDbCommand.Parameters.Add(sqlParam)
                    If (sqlParam.DbType = DbType.Double OrElse sqlParam.DbType = DbType.Decimal) Then
                        mDbCommand.Parameters(mDbCommand.Parameters.Count - 1).Scale = CByte(.ParmScale)
                    End If
                End With
                If cProcedure.Parm(iParmCount).ParmDefault Then
                    If (cProcedure.Parm(iParmCount).ParmDirection = ParmDirection.ngParmDirectionInput) Then
                        sSQL = sSQL & ""
                    Else
                        sSQL = sSQL & "?"
                    End If
                Else
                    sSQL = sSQL & sParmDefault
                End If
            Next iParmCount
            sSQL = sSQL & ")}"
        Else
            If moParent.DBMS = DBMSList.ngOracle Then
                sSQL = "{Call " & cProcedure.ProcedureName & " ()}"
            Else
                sSQL = "{? = Call " & cProcedure.ProcedureName & "}"
            End If
        End If
        cProcedure.Sql = sSQL
        sSQL = cProcedure.ProcedureName
        mDbCommand.CommandType = System.Data.CommandType.StoredProcedure
        On Error Resume Next
        iRetCode = DBExecOne(sSQL, lNativeError, False)
        If Err.Number <> 0 Then
            LogDBError(Nothing, sSQL)
        End If
        If iRetCode = -1 And (Not bResultSet) Then

            mDbReader.Close()
            ProcessProcedureParms(cProcedure)
        End If
        mDbCommand.CommandType = System.Data.CommandType.Text
        mDbCommand.Parameters.Clear()
        DBExecStoredProcedure = iRetCode
        cLocalProcedure = Nothing

    End Function

    Public Sub ProcessProcedureParms(cProcedure As MITAREXProcedure) Implements INGEPMCDB.ProcessProcedureParms

        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            'HIT THE SERVER AND RUN THE REQUEST
            moParent.RemoteDB.ProcessProcedureParms(cProcedure)
            Exit Sub
        End If

        Dim ctr, ctr1 As Short
        For ctr = 0 To mDbCommand.Parameters.Count - 1
            For ctr1 = 0 To cProcedure.ParmCount - 1
                Dim pName As String = mDbCommand.Parameters(ctr).ParameterName
                If pName(0) = "@"c Then
                    pName = pName.Substring(1)
                End If
                If cProcedure.Parm(ctr1).ParmName.Equals(pName, StringComparison.CurrentCultureIgnoreCase) Then Exit For
            Next
            If ctr1 = cProcedure.ParmCount Then Continue For
            With DirectCast(cProcedure.Parm(ctr1), MITAREXProcedureParm)
                'Ignore input parms
                If .ParmDirection <> ParmDirection.ngParmDirectionInput Then
                    .ParmValue = QPTrim(System.Text.Encoding.GetEncoding(1252).GetString(gatBindParms(.ParmBindColumn).ayParm))
                    If mDbCommand.Parameters(ctr).Value.Equals(DBNull.Value) Then
                        If mDbCommand.Parameters(ctr).DbType = DbType.Int32 Then
                            .ParmValue = "0"
                        Else
                            .ParmValue = Nothing
                        End If
                    Else
                        .ParmValue = CStr(mDbCommand.Parameters(ctr).Value)
                    End If
                End If
            End With
        Next ctr

End Sub

#End Region

    Public Function DBDropTempTable(sTableName As String) As Short Implements INGEPMCDB.DBDropTempTable
        Dim iRet As Short = -1
        Dim aTrans(2) As MITAREXTransTSType
        Try
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                'HIT THE SERVER AND RUN THE REQUEST
                moParent.RemoteDB.DBDropTempTable(sTableName)
            End If

            If Not moParent.IsDistributed Then
                'SET THE REMOTE FUNCTION ARRAY BOUNDS AND PROCESS THE REQUEST IN PARENT
                If Not String.IsNullOrEmpty(sTableName) Then
                    'SET THE 1ST TRANS
                    aTrans(0) = New MITAREXTransTSType
                    aTrans(1) = New MITAREXTransTSType

                    If DBMS = DBMSList.ngOracle Then
                        aTrans(0).Sql = "TRUNCATE TABLE " & sTableName
                    End If
                    aTrans(1).Sql = "DROP TABLE " & sTableName

                    mcMisc.Process(DBExecManyTS(aTrans, False, True))
                End If
            End If
            If malTempTables.Contains(sTableName) Then
                malTempTables.Remove(sTableName)
            End If

        Catch ex As Exception
            'Ignore errors in dropping temp tables since it can't hurt to leave them
        Finally
            DBDropTempTable = iRet
            Array.Clear(aTrans, 0, aTrans.Length)
        End Try

    End Function

    Public Function DBDropTempTableNoExec(sTableName As String) As String Implements INGEPMCDB.DBDropTempTableNoExec
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            'HIT THE SERVER AND RUN THE REQUEST
            DBDropTempTableNoExec = moParent.RemoteDB.DBDropTempTableNoExec(sTableName)
            If malTempTables.Contains(sTableName) Then
                malTempTables.Remove(sTableName)
            End If
            Exit Function
        End If
        Dim sSQL As String = String.Empty
        If DBMS = DBMSList.ngOracle Then
            sSQL = "BEGIN EXECUTE IMMEDIATE 'TRUNCATE TABLE " & sTableName & "'; EXECUTE IMMEDIATE 'DROP TABLE " & sTableName & "'; END;"
        Else
            sSQL = "DROP TABLE " & sTableName
        End If
        If malTempTables.Contains(sTableName) Then
            malTempTables.Remove(sTableName)
        End If
        DBDropTempTableNoExec = sSQL
    End Function

    Private Sub CheckRemotingException(ex As Exception)

        If TypeOf ex Is System.Net.Sockets.SocketException Then
            MsgBox("Caught socket exception - changing to 2 Tier mode")
        Else
            Throw ex

        End If

    End Sub

    Public Function DBLoadArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Object
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            'HIT THE SERVER AND RUN THE REQUEST
            Try
                Return moParent.RemoteDB.LoadSPResultsArrayDS(cTrans, asSQLData, iNumCols, lNumRows, String.Empty)
            Catch ex As Exception
                CheckRemotingException(ex)

                ' XCOMMENT THE FOLLOWING LINES AFTER REMOVING NETWORK CABLE TO TEST
                ' MOVING FROM MULTI TO SAME TIER MODE
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim iResult As Short = -1
        Dim lCount As Integer
        Dim lHstmt As Integer
        Dim sSQL As String = String.Empty
        Dim iCol As Short
        Dim asTempSQLData(5) As String
        Dim asTempSQLData2(2, 1) As String
        Dim sOrderBy As String = String.Empty
        Dim sWhere As String = String.Empty
        Dim sFromArray As String = String.Empty
        Dim asTableArray(0) As String
        Dim sFromString As String = String.Empty
        Dim sTableAlias As String = String.Empty

        Call DBMousePointer(True, lHstmt)

        SyncLock mobjLock
            Try

                'BUILD THE SQL STATEMENT

                If cTrans.GenSQL <> 2 AndAlso cTrans.SubsetPass = 0 Then
                    'WE DIDN'T PASS IN THE SQL STATEMENT, BUILD IT
                    Dim sStartColumn As String = String.Empty
                    Dim iStartColumn As Short = 0

                    iStartColumn = iCol
                    If Trim(cTrans.VarColumns) <> String.Empty Then
                        'IF A STARTING SET OF VARIABLE COLUMNS IS PASSED, USE THEM
                        If Trim(cTrans.Columns) = String.Empty Then
                            sStartColumn = Trim(cTrans.VarColumns)
                        Else
                            sStartColumn = Trim(cTrans.VarColumns) & ","
                        End If
                        iCol = 0
                        Do While Trim(String_parse((cTrans.VarColumns), ",", CType(iCol + 1, Short), CType(iCol + 1, Short))) <> String.Empty
                            iCol = iCol + 1
                        Loop
                        iStartColumn = iCol
                    End If

                    If Not cTrans.Procedure Is Nothing Then
                        If cTrans.Procedure.ProcedureName <> String.Empty Then
                            iResult = DBLoadProcedureParms(cTrans.Procedure.ProcedureName)
                        End If
                    End If

                    ' See if we are doing a transaction or querying data
                    If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
                        sSQL = Right(cTrans.Trans, Len(cTrans.Trans) - 3)
                    ElseIf Trim(cTrans.Table) <> String.Empty Then
                        sSQL = cTrans.Trans & " " & sStartColumn & cTrans.Columns & " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
                    Else
                        sSQL = cTrans.Trans & " " & sStartColumn & cTrans.Columns & " " & cTrans.Where & " " & cTrans.OrderBy
                    End If

                    cTrans.Sql = sSQL

                    If cTrans.GenSQL <> 0 Then
                        DBLoadArrayDS = Nothing
                        Exit Function
                    End If

                Else
                    'WE PASSED IN THE SQL STATEMENT, SET IT LOCALLY
                    sSQL = cTrans.Sql
                End If

                'IF NOT A SUBSEQUENT PASS, SET THE RECORD COUNT AND INIT THE SPROC, RETURN NOTHING
                If cTrans.SubsetPass = False Then


                    'SET THE INSERT COUNT AND IF THERE ARE NO RECORDS TO RETURN EXIT,
                    ' BUT INIT THE WHERE UNLESS DOING A SUBSET QUERY
                    lCount = -1
                    If cTrans.PreCount Then
                        lCount = DBGetCount(cTrans)
                        cTrans.PreCountRows = lCount
                    End If

                    If cTrans.Subset = True Then
                        If cTrans.SubsetInc > cTrans.PreCountRows Then
                        Else
                            lCount = cTrans.SubsetInc
                        End If
                    End If

                    If lCount = 0 Then
                        asSQLData = Nothing
                        ReDim asSQLData(0, 0)
                        If cTrans.Subset = True Then cTrans.SubsetLast = True
                        lNumRows = 0
                        DBLoadArrayDS = Nothing
                        Exit Function
                    End If

                    'CHECK FOR A STORED PROCEDURE CALL
                    If Not cTrans.Procedure Is Nothing Then
                        If cTrans.Procedure.ProcedureName <> String.Empty Then
                            If cTrans.Procedure.ParmList <> String.Empty Then
                                'PARMS EXIST, ADD THE PROCEDURE NAME & PARM LIST TO THE SQL
                                sSQL = cTrans.Procedure.ProcedureName & " " & cTrans.Procedure.ParmList
                                cTrans.Sql = sSQL
                                iResult = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
                            ElseIf cTrans.Procedure.ParmList = String.Empty Then
                                'NO PARMS EXIST, EXEC THE STORED PROCEDURE
                                macConstants(meConnectionID).Hstmt = lHstmt
                                If iResult = -1 Then
                                    iResult = DBExecStoredProcedure(macConstants(meConnectionID).Hstmt, cTrans.Procedure, True)
                                End If
                            End If
                        Else
                            iResult = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
                        End If
                    Else
                        iResult = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
                    End If

                    Dim ds As DataSet
                    ds = New DataSet()
                    ds.Load(DirectCast(mDbReader, IDataReader), LoadOption.OverwriteChanges, mDbReader.GetSchemaTable.TableName)
                    Return ds
                End If

            Catch ex As Exception
                Call LogDBError(ex, Nothing)
                iResult = 0
                Return Nothing
            Finally
                Call DBMousePointer(False, lHstmt)
            End Try
        End SyncLock
    End Function

    Private Sub DBInitMaxLengths()

        Dim I As Short
        ReDim matTableMaxLengths(35)
        For I = 1 To 35
            matTableMaxLengths(I).bLoaded = False
        Next I

        matTableMaxLengths(1).sName = "ACCOUNTS"
        matTableMaxLengths(2).sName = "APPOINTMENTS"
        matTableMaxLengths(3).sName = "BATCHES"
        matTableMaxLengths(4).sName = "CHARGES"
        matTableMaxLengths(5).sName = "CATEGORIES"
        matTableMaxLengths(6).sName = "CLAIM_DETAIL"
        matTableMaxLengths(7).sName = "CLAIM_PAYERS"
        matTableMaxLengths(8).sName = "CLAIM_REQUESTS"
        matTableMaxLengths(9).sName = "CLAIMS"
        matTableMaxLengths(10).sName = "CLASSIFICATIONS"
        matTableMaxLengths(11).sName = "CPT4_CODE_MSTR"
        matTableMaxLengths(12).sName = "DIAGNOSIS_CODE_MSTR"
        matTableMaxLengths(13).sName = "EMPLOYER_MSTR"
        matTableMaxLengths(14).sName = "ENCOUNTER_NOTES"
        matTableMaxLengths(15).sName = "ENCOUNTER_PAYERS"
        matTableMaxLengths(16).sName = "EVENTS"
        matTableMaxLengths(17).sName = "ICD9CM_CODE_MSTR"
        matTableMaxLengths(18).sName = "INBOX"
        matTableMaxLengths(19).sName = "NOTES"
        matTableMaxLengths(20).sName = "PATIENT"
        matTableMaxLengths(21).sName = "PATIENT_ENCOUNTER"
        matTableMaxLengths(22).sName = "PAYER_MSTR"
        matTableMaxLengths(23).sName = "PERSON"
        matTableMaxLengths(24).sName = "PERSON_EMPLOYERS"
        matTableMaxLengths(25).sName = "PERSON_PAYER"
        matTableMaxLengths(26).sName = "PROVIDER_MSTR"
        matTableMaxLengths(27).sName = "RESOURCES"
        matTableMaxLengths(28).sName = "SERVICE_ITEM_MSTR"
        matTableMaxLengths(29).sName = "TASK_MSTR"
        matTableMaxLengths(30).sName = "TEMPLATES"
        matTableMaxLengths(31).sName = "TODO_ITEMS"
        matTableMaxLengths(32).sName = "TRANSACTIONS"
        matTableMaxLengths(33).sName = "TRANS_DETAIL"
        matTableMaxLengths(34).sName = "ZIP_MSTR"
    End Sub


End Class
