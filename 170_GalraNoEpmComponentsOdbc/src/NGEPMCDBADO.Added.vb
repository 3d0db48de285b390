' Members of NGEPMCDBADO that its other files call and none declares, written from those callers:
' DBLoadArray (the INGEPMCDB select into a (column, row) string array, on the same SQL building and
' statement path as DBLoadArrayDS), CheckCache (the master-cache loader that GetPref and
' LoadFromCache use) and RETURN_GOOD (DBTransText's success code, -1 like DBStartTrans).
Imports GalraNo.Epm.Components.App

Partial Public Class NGEPMCDBADO

    Private Const RETURN_GOOD As Short = -1

    ''' <summary>
    ''' Runs the select (or the stored procedure) that cTrans describes and returns its rows in
    ''' asSQLData(column, row), both counted from 1; iNumCols and lNumRows give the bounds. With GenSQL
    ''' set only cTrans.Sql is built. Returns -1 on success and 0 on a database error.
    ''' </summary>
    Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBLoadArray
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                Return moParent.RemoteDB.DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, abBinOut)
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim iResult As Short = -1
        Dim lHstmt As Integer
        Dim sSQL As String
        Dim iLen As Integer
        Dim lCount As Integer

        Call DBMousePointer(True, lHstmt)

        SyncLock mobjLock
            Try
                If cTrans.GenSQL <> 2 Then
                    Dim sStartColumn As String = String.Empty
                    If Trim(cTrans.VarColumns) <> String.Empty Then
                        If Trim(cTrans.Columns) = String.Empty Then
                            sStartColumn = Trim(cTrans.VarColumns)
                        Else
                            sStartColumn = Trim(cTrans.VarColumns) & ","
                        End If
                    End If

                    If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
                        sSQL = Right(cTrans.Trans, Len(cTrans.Trans) - 3)
                    ElseIf Trim(cTrans.Table) <> String.Empty Then
                        sSQL = cTrans.Trans & " " & sStartColumn & cTrans.Columns & " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
                    Else
                        sSQL = cTrans.Trans & " " & sStartColumn & cTrans.Columns & " " & cTrans.Where & " " & cTrans.OrderBy
                    End If
                    cTrans.Sql = sSQL

                    If cTrans.GenSQL <> 0 Then
                        DBLoadArray = -1
                        Exit Function
                    End If
                Else
                    sSQL = cTrans.Sql
                End If

                If cTrans.PreCount Then
                    lCount = DBGetCount(cTrans)
                    cTrans.PreCountRows = lCount
                    If lCount = 0 Then
                        ReDim asSQLData(0, 0)
                        lNumRows = 0
                        DBLoadArray = -1
                        Exit Function
                    End If
                End If

                If Not cTrans.Procedure Is Nothing AndAlso cTrans.Procedure.ProcedureName <> String.Empty AndAlso cTrans.Procedure.ParmList = String.Empty Then
                    macConstants(meConnectionID).Hstmt = lHstmt
                    iResult = DBExecStoredProcedure(macConstants(meConnectionID).Hstmt, cTrans.Procedure, True)
                    If Not mDbReader Is Nothing AndAlso Not mDbReader.IsClosed Then iNumCols = mDbReader.FieldCount
                Else
                    If Not cTrans.Procedure Is Nothing AndAlso cTrans.Procedure.ProcedureName <> String.Empty Then
                        sSQL = cTrans.Procedure.ProcedureName & " " & cTrans.Procedure.ParmList
                        cTrans.Sql = sSQL
                    End If
                    iResult = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
                End If

                If iResult <> -1 OrElse mDbReader Is Nothing OrElse mDbReader.IsClosed Then
                    ReDim asSQLData(0, 0)
                    lNumRows = 0
                    DBLoadArray = iResult
                    Exit Function
                End If

                ' Rows are gathered first, because the array's last bound is the row count.
                Dim lRows As New List(Of String())
                Do While DbDataReaderRead()
                    Dim asRow(iNumCols) As String
                    For iCol As Short = 1 To iNumCols
                        asRow(iCol) = GetString(mDbReader, iCol, iLen)
                    Next iCol
                    lRows.Add(asRow)
                    If cTrans.MaxRecords > 0 AndAlso lRows.Count >= cTrans.MaxRecords Then Exit Do
                Loop

                lNumRows = lRows.Count
                ReDim asSQLData(iNumCols, lNumRows)
                For lRow As Integer = 1 To lNumRows
                    For iCol As Short = 1 To iNumCols
                        asSQLData(iCol, lRow) = lRows(lRow - 1)(iCol)
                    Next iCol
                Next lRow
                cTrans.Rows = lNumRows

                iResult = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
                DBLoadArray = iResult

            Catch ex As Exception
                Call LogDBError(ex, Nothing)
                ReDim asSQLData(0, 0)
                lNumRows = 0
                DBLoadArray = 0
            Finally
                Call DBMousePointer(False, lHstmt)
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Makes sure the cache named holds current rows: on its first use, and again once its refresh
    ''' interval (GetTimerInc, seconds) has passed, it is read from its table with the where clause that
    ''' InitWhere set. A single-row (preference) cache also gets each column's display form. Returns -1
    ''' when the cache is ready, else the failing DBLoadArray result (0 with no table).
    ''' </summary>
    Private Function CheckCache(ByVal eCacheName As CacheNameEnum) As Short
        Dim oTran As New MITAREXTransType
        Dim asData(0, 0) As String
        Dim iCols As Short
        Dim lRows As Integer
        Dim lNow As Integer = CInt(DateAndTime.Timer)
        Dim lLast As Integer = mcApp.GetLastTimer(eCacheName)

        If lLast <> 0 AndAlso lNow >= lLast AndAlso lNow - lLast < mcApp.GetTimerInc(eCacheName) Then Return -1
        If String.IsNullOrEmpty(mcApp.GetTable(eCacheName)) Then Return 0

        With oTran
            .Init()
            .Trans = "Select"
            .Table = mcApp.GetTable(eCacheName)
            .Where = mcApp.GetWhere(eCacheName)
            .Columns = mcApp.GetColumns(eCacheName)
            .OrderBy = mcApp.GetOrderBy(eCacheName)
            .DBSys = mcApp.GetCacheType(eCacheName)
        End With

        Dim iRet As Short = DBLoadArray(oTran, asData, iCols, lRows)
        If iRet <> -1 Then Return iRet

        mcApp.UpdateRawArray(eCacheName, asData)
        mcApp.UpdateLastRows(eCacheName, CShort(lRows))
        mcApp.UpdateLastTimer(eCacheName, If(lNow = 0, 1, lNow))

        If mcApp.GetCacheType(eCacheName) = CacheTypeEnum.mmCacheTypeSingle Then
            Dim avProcessed(iCols) As Object
            Dim iFormats As Short = mcApp.GetFormatUBound(eCacheName)
            For iCol As Short = 1 To iCols
                Dim sValue As String = If(lRows > 0, asData(iCol, 1), String.Empty)
                If iCol <= iFormats AndAlso mcApp.GetFormat(eCacheName, iCol) <> 0 Then
                    avProcessed(iCol) = DBFormat(sValue, mcApp.GetFormat(eCacheName, iCol), True)
                Else
                    avProcessed(iCol) = sValue
                End If
            Next iCol
            mcApp.UpdateProcessedArray(eCacheName, avProcessed)
        End If

        Return -1
    End Function

End Class
