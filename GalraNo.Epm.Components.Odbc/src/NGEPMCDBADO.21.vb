Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Odbc.modODBC
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.FloatingStatus
Imports System.Runtime.Remoting
Imports System.Runtime.InteropServices
Imports GalraNo.Data
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

    Public Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short Implements INGEPMCDB.DBLoadColumns
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                moParent.RemoteDB.DBLoadColumns(iIndex, dtCols)
            Catch oEx As Exception
                CheckRemotingException(oEx)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim oColumn As NGEPMCDBColumns
        Dim oDataRow As DataColumn
        Dim iRet As Short
        Dim nCol As Short
        Dim sColName As String
        Dim sTableName As String

        iRet = -1
        Dim sHstmt As New VB6.FixedLengthString(30)

        If matTableMaxLengths(iIndex).bLoaded AndAlso dtCols Is Nothing Then
            DBLoadColumns = -1
            Exit Function
        End If

        nCol = 30

        sTableName = matTableMaxLengths(iIndex).sName
        'Single thread to ensure we only load once
        System.Threading.Monitor.Enter(mobjLock)
        Try

            If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                macConstants(meConnectionID).Hstmt = 0

                OpenConnection()

                mDbCommand.CommandType = CommandType.Text
                If DBMS = DBMSList.ngOracle Then
                    mDbCommand.CommandText = "select * from " & sTableName & " where rownum <= 1"
                Else
                    mDbCommand.CommandText = "select top 1 * from " & sTableName
                End If

                If mDbReader IsNot Nothing Then
                    mDbReader.Close()
                End If

                Dim sql As SmartDataTable = New SmartDataTable(mDbCommand.CommandText, SetDatabaseClient(Nothing))
                dtCols = sql.DataTable
            End If

            If iRet <> -1 Then
                DBLoadColumns = 0
                Exit Function
            End If

            nCol = 30

            For Each oDataRow In dtCols.Columns
                sColName = oDataRow.ColumnName

                If oDataRow.DataType.Equals(GetType(String)) Then
                    oColumn = New NGEPMCDBColumns
                    oColumn.ColumnLength = oDataRow.MaxLength
                    mcolDBColumns.Add(oColumn, sTableName & "." & sColName)
                End If

            Next oDataRow

            oDataRow = Nothing
            matTableMaxLengths(iIndex).bLoaded = True

            If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                iRet = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadColumns")
            End If

            DBLoadColumns = -1

        Catch oEx As Exception
            Throw oEx

        Finally
            CloseConnection()
            System.Threading.Monitor.Exit(mobjLock)

        End Try
        oColumn = Nothing

    End Function


    Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short Implements INGEPMCDB.DBLoadProcedureParms
        Dim oParm As MITAREXProcedureParm
        Dim iRet As Short
        Dim nParms As Short
        Dim bReturnedRows As Boolean
        Dim nTransParms As Short
        Dim iCachedParmIndex As Short
        Dim oParmIndex As MITAREXIndex
        Dim oParameter As System.Data.Common.DbParameter

        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                moParent.RemoteDB.DBLoadProcedureParms(sProcedureName)
            Catch oEx As Exception
                CheckRemotingException(oEx)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        iRet = -1
        Dim sHstmt As New VB6.FixedLengthString(50)

        'Don't want to mix-up the db columns & procedure-parms
        sProcedureName = LCase(sProcedureName)

        Try
            If mcolCachedProcedureParms.Count > 0 _
                AndAlso mcolCachedProcedureParms.ContainsKey(sProcedureName) Then
                DBLoadProcedureParms = -1
                Exit Function
            End If
        Catch oEx As Exception
            'If error occurs then the cached proc not found
            LogDBError(oEx, Nothing)
            DBLoadProcedureParms = 0
            Exit Function
        End Try

        bReturnedRows = False
        nParms = 50
        'Single thread to ensure we only load once
        System.Threading.Monitor.Enter(mobjLock)

        Try
            macConstants(meConnectionID).Hstmt = 0
            OpenConnection()

            mDbCommand.CommandText = UCase(sProcedureName)
            mDbCommand.CommandType = CommandType.StoredProcedure
            SqlClient.SqlCommandBuilder.DeriveParameters(mDbCommand)
        Catch
            CloseConnection()
            System.Threading.Monitor.Exit(mobjLock)
            Throw
        End Try

        If iRet <> -1 Then
            'no parms
            DBLoadProcedureParms = 0
        Else
            nTransParms = 0
            iCachedParmIndex = mcolCachedProcedureParms.Count

            For Each oParameter In mDbCommand.Parameters
                Dim sParmName As String = oParameter.ParameterName

                If Left(sParmName, 1) = "@" Then sParmName = Right(sParmName, Len(sParmName) - 1)
                If sParmName = "RETURN_VALUE" Then Continue For

                bReturnedRows = True
                nTransParms += 1
                oParm = New MITAREXProcedureParm
                oParm.ParmName = sParmName

                If oParameter.Direction = ParameterDirection.Input Then
                    oParm.ParmDirection = ParmDirection.ngParmDirectionInput
                ElseIf oParameter.Direction = ParameterDirection.InputOutput Then
                    oParm.ParmDirection = ParmDirection.ngParmDirectionInputOutput
                Else
                    oParm.ParmDirection = ParmDirection.ngParmDirectionOutput
                End If

                oParm.ParmSQLDataType = oParameter.DbType
                oParm.ParmLength = oParameter.Size
                oParm.ParmDefault = Not oParameter.IsNullable
                mcolCachedProcedureParms.Add(oParm, sProcedureName & "." & sParmName)

            Next

            oParameter = Nothing

            oParm = New MITAREXProcedureParm
            mcolCachedProcedureParms.Add(oParm, sProcedureName)

            oParmIndex = New MITAREXIndex
            oParmIndex.StartIndex = iCachedParmIndex
            oParmIndex.EndIndex = iCachedParmIndex + nTransParms - 1

            mcolProcedureIndex.Add(oParmIndex, sProcedureName)

            DBLoadProcedureParms = -1

            CloseConnection()

            System.Threading.Monitor.Exit(mobjLock)

            oParm = Nothing
        End If

    End Function

    Private Function DBCheckImageCache(ByVal sImageTimestamp As String,
                                       ByVal bCacheInd As Boolean) As String

        Dim sFileName As String = String.Empty
        Dim sMainFileName As String = String.Empty

        sFileName = CType(DBGetImageCacheFile(sImageTimestamp, bCacheInd), String)

        'Look for the cache version of the file
        On Error GoTo LExit

        If Dir$(sFileName) = String.Empty Then
            sMainFileName = sFileName
            sFileName = CType(DBGetImageCacheFile(sImageTimestamp, Not bCacheInd), String)

            'If it doesn't exist, try to return w/e from the other directory
            'If neither exist, that's OK - we likely haven't downloaded yet
            If Dir$(sFileName) = String.Empty Then
                sFileName = sMainFileName
            End If
        End If

        If FileLen(sFileName) > 0 Then
            Return sFileName
        End If

LExit:
        Return String.Empty

    End Function

    'Build a filename, given constants - used across routines in this class
    Private Function DBGetImageCacheFile(ByVal sImageTimestamp As String,
                                           Optional ByVal bCacheInd As Boolean = False,
                                           Optional ByVal bAddExtension As Boolean = True)

        If bCacheInd Then
            If bAddExtension Then
                Return UCase$(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp & ".SAV")
            Else
                Return UCase$(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp)
            End If
        Else
            If bAddExtension Then
                Return UCase$(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp & ".SAV")
            Else
                Return UCase$(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp)
            End If
        End If

    End Function

    'Build mutli-select sql from combobox list columns - exposed in dbase base class
    Public Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String Implements INGEPMCDB.DBBuildMultiSelectSQL
        'Returns formatted SQL for Multi-Select lists to ensure user's input values
        '   are properly flagged

        Dim s As String = String.Empty
        Dim sCtrl As String = String.Empty
        Dim bFound As Boolean = False
        Dim iItem As Short
        Dim sSQL As String
        Dim oItem As MITAREXComboEx.NGComboExItem

        'Find the checked values from the list
        s = sColumn & " IN ("
        'UPGRADE_WARNING: Couldn't resolve default property of object oCtrl.X. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sCtrl = UCase(TypeName(oCtrl)).Replace("MITAREX", "NGEPMC")


        If sCtrl = "SSCOMBOBOXEX" OrElse sCtrl = "AXSSCOMBOBOXEX" OrElse sCtrl = "NGEPMCCOMBOEX" Then

            For iItem = 0 To oCtrl.ListItems.Count - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object oCtrl.ListItems.Item(iItem). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If oCtrl.ListItems.Item(iItem).Text <> "All" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object oCtrl.ListItems.Item().Selected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If oCtrl.ListItems.Item(iItem).Selected Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object oCtrl.ListItems.Item().TagVariant. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If String_parse(CStr(oCtrl.ListItems.Item(iItem).TagVariant), Chr(9), iKeyColumn, iKeyColumn) <> "SELF" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object oCtrl.ListItems.Item().TagVariant. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            s = s & "'" & Replace(String_parse(CStr(oCtrl.ListItems.Item(iItem).TagVariant), Chr(9), iKeyColumn, iKeyColumn), "'", "''") & "',"
                        End If
                        bFound = True
                    End If 'Selected
                End If 'All
            Next
        End If

        If Not bFound Then
            sSQL = CType(oCtrl, MITAREXComboEx).Text.Trim()
            'No combo item is selected
            For Each oItem In CType(oCtrl, MITAREXComboEx).ListItems

                If oItem.Text.ToString().Trim().Contains(sSQL) Then
                    If String_parse(CStr(oItem.TagVariant), Chr(9), iKeyColumn, iKeyColumn) <> "SELF" AndAlso
                       String_parse(CStr(oItem.TagVariant), Chr(9), iKeyColumn, iKeyColumn) <> Nothing Then
                        s = s & "'" & Replace(String_parse(CStr(oItem.TagVariant), Chr(9), iKeyColumn, iKeyColumn), "'", "''") & "',"
                    End If
                    bFound = True
                End If
            Next
        End If

        If Right(s, 1) <> "," Then bFound = False
        s = Left(s, Len(s) - 1) & ")"

        'Did we find a value?
        If Not bFound Then
            s = vbNullString
        End If

        DBBuildMultiSelectSQL = s

    End Function

    Public Function EncryptPassword(ByVal sUncryptPassword As String, ByVal sKey As String) As String Implements INGEPMCDB.EncryptPassword

        Dim bf As New GalraNo.Shared.Crypto.Blowfish

        EncryptPassword = bf.EncryptString(sUncryptPassword, sKey)

        bf = Nothing

    End Function

    Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String Implements INGEPMCDB.DecryptPassword

        Dim bf As New GalraNo.Shared.Crypto.Blowfish

        DecryptPassword = bf.DecryptString(sEncryptPassword, sKey)

        bf = Nothing

    End Function

    Public Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short Implements INGEPMCDB.DBBatchInsert

        Dim tTSTypes(1) As MITAREXTransTSType
        Dim sRows(,) As String
        Dim oTrans As New MITAREXTransType

        Dim iCount As Short
        Dim iRows As Short
        Dim iInputFileNumber As Short
        Dim iBatchCounter As Short
        Dim iTotalRows As Integer
        Dim iCols As Integer
        Dim iMousePointer As Integer
        Dim bEOF As Boolean

        Dim sRecord As String = String.Empty
        Dim sBatchValues As String = String.Empty
        Dim sBatchInsertSQL As String = String.Empty
        Dim sValues As String = String.Empty
        Dim sSingleRow As String = String.Empty

        On Error Resume Next

        Call DBMousePointer(True, iMousePointer)

        sRows = Nothing

        tTSTypes(1) = New MITAREXTransTSType

        If bTruncateTable Then
            tTSTypes(1).Sql = "DELETE FROM " & sBatchInsertTable
            DBBatchInsert = DBExecManyTS(tTSTypes, False, False)
        End If

        iInputFileNumber = FreeFile()
        FileOpen(iInputFileNumber, sBatchInsertFile, OpenMode.Input)

        If Err().Number = 0 AndAlso (Not bTruncateTable OrElse DBBatchInsert = -1) Then
            'Read the first record
            sRecord = LineInput(iInputFileNumber)

            If EOF(iInputFileNumber) And sRecord = String.Empty Then
                DBBatchInsert = 0
            Else
                iTotalRows = 0
                DBBatchInsert = -1
                bEOF = False
            End If

            While (DBBatchInsert = -1) And (Not bEOF)
                sBatchValues = ""

                For iBatchCounter = 1 To CInt(sBatchInsertBatchSize)
                    If sRecord <> String.Empty Then
                        sBatchInsertSQL = ""
                        sValues = ""


                        For iCount = 1 To ParseCount(sBatchInsertColumns, ",")
                            Select Case (CDbl(CDbl(String_parse(sBatchInsertFormats, ",", iCount, iCount)) Mod 100))
                                Case 0
                                    sBatchInsertSQL = sBatchInsertSQL & String_parse(sBatchInsertColumns, ",", iCount, iCount) & ","

                                    'not transformed, this must have been XE-enabled
                                    If CLng(CDbl(String_parse(sBatchInsertFormats, ",", iCount, iCount))) \ 100 = 1 Then
                                        sValues = sValues & "'" & RTrim(DBCheckSingleQuotes(String_parse(sRecord, sDelimiter, iCount, iCount))) & "',"
                                    Else
                                        sValues = sValues & "'" & RTrim(String_parse(sRecord, sDelimiter, iCount, iCount)) & "',"
                                    End If

                                Case 1   'Stored Procedure Parameters
                                    sBatchInsertSQL = sBatchInsertSQL & String_parse(sBatchInsertColumns, ",", iCount, iCount) & ","
                                    sSingleRow = String_parse(sRecord, sDelimiter, iCount, iCount)
                                    If sSingleRow = "" Then sSingleRow = ngStoredProcedureNullParm
                                    sValues = sValues & sSingleRow & ","

                                Case 2   'Binary Data
                                    sBatchInsertSQL = sBatchInsertSQL & String_parse(sBatchInsertColumns, ",", iCount, iCount) & ","
                                    sSingleRow = String_parse(sRecord, sDelimiter, iCount, iCount)
                                    If sSingleRow = "" Then sSingleRow = ngStoredProcedureNullParm
                                    sValues = sValues & "0x" & sSingleRow & ","

                                Case -1   'Ignore these values

                            End Select
                        Next iCount

                        sBatchInsertSQL = Left$(sBatchInsertSQL, Len(sBatchInsertSQL) - 1)
                        sValues = Left$(sValues, Len(sValues) - 1)

                        sBatchValues = sBatchValues & "INSERT INTO " & sBatchInsertTable & " (" & sBatchInsertSQL & ") VALUES (" & sValues & ")" & vbNewLine
                        iTotalRows = iTotalRows + 1

                    End If

                    If sBatchValues <> vbNullString Then
                        ReDim tTSTypes(1)
                        tTSTypes(1) = New MITAREXTransTSType

                        tTSTypes(1).Sql = sBatchValues
                        DBBatchInsert = mcMisc.Process(DBExecManyTS(tTSTypes, False, False))
                        sBatchValues = ""

                    End If
                    If EOF(iInputFileNumber) Then
                        bEOF = True
                        Exit For
                    End If

                    sRecord = LineInput(iInputFileNumber)

                Next iBatchCounter
            End While

            FileClose(iInputFileNumber)

            If (DBBatchInsert = -1) AndAlso bTruncateTable Then
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = sBatchInsertTable
                    .Columns = "count(*)"
                End With
                DBBatchInsert = DBLoadArray(oTrans, sRows, iRows, iCols, Nothing)
                'check for number of inserted rows because commit can fail 
                If DBBatchInsert = -1 Then
                    If CDbl((iTotalRows)) <> CDbl(Trim$(sRows(1, 1))) Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        mcMisc.ShowMessageBox("Error: The number of inserted rows (" & Trim$(sRows(1, 1)) & ") does not match with number of records in the supplied file (" & Trim$(CStr(iTotalRows)) & ")." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                    End If
                End If
            End If
        End If

        oTrans = Nothing
        Erase tTSTypes
        tTSTypes = Nothing
        Erase sRows
        sRows = Nothing

        On Error GoTo 0
        Call DBMousePointer(False, iMousePointer)

    End Function

    Private Function GetSQLLogDirectory() As String
        'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.LocalDirectory. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If mcMisc.LocalDirectory = vbNullString Then
            GetSQLLogDirectory = "C:\GalraNoEPM\"
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.LocalDirectory. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Right(mcMisc.LocalDirectory, 1) = "\" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.LocalDirectory. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GetSQLLogDirectory = mcMisc.LocalDirectory
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.LocalDirectory. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GetSQLLogDirectory = mcMisc.LocalDirectory & "\"
            End If
        End If

    End Function

    Private Function GetShortName(ByVal sLongName As String) As String
        Dim sShortName As New VB6.FixedLengthString(255)

        Call GetShortPathName(sLongName, sShortName.Value, 255)

        GetShortName = Left(sShortName.Value, InStr(1, sShortName.Value, Chr(0)) - 1)

    End Function
End Class
