' Members of NGEPMCDBODBCAPI that its other files call and none declares, written from those
' callers: DBLoadArray (the INGEPMCDB select into a (column, row) string array over the odbc32
' statement calls this class already makes), CheckCache (the master-cache loader of GetPref and
' LoadFromCache), the title NAME its messages carry and two ODBC constants.
Imports GalraNo.Epm.Components.App

Partial Public Class NGEPMCDBODBCAPI

    Private Const NAME As String = "NGEPMCDB"
    Private Const SQL_BINARY As Short = -2
    Private Const SQL_ATTR_ASYNC_ENABLE As Short = 4

    ''' <summary>
    ''' Runs the select that cTrans describes and returns its rows in asSQLData(column, row), both
    ''' counted from 1. With GenSQL set only cTrans.Sql is built. Returns -1 on success.
    ''' </summary>
    Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBLoadArray
        Dim iResult As Short
        Dim sSQL As String
        Dim sValue As String = String.Empty

        If cTrans.GenSQL <> 2 Then
            If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
                sSQL = Right(cTrans.Trans, Len(cTrans.Trans) - 3)
            ElseIf Trim(cTrans.Table) <> String.Empty Then
                sSQL = cTrans.Trans & " " & cTrans.Columns & " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
            Else
                sSQL = cTrans.Trans & " " & cTrans.Columns & " " & cTrans.Where & " " & cTrans.OrderBy
            End If
            cTrans.Sql = sSQL
            If cTrans.GenSQL <> 0 Then Return -1
        Else
            sSQL = cTrans.Sql
        End If

        iResult = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
        If iResult <> -1 Then
            ReDim asSQLData(0, 0)
            lNumRows = 0
            Return iResult
        End If

        Dim lRows As New List(Of String())
        Do While GalraNo.Epm.Components.Odbc.SQLFetch(macConstants(meConnectionID).Hstmt) = SQL_SUCCESS
            Dim asRow(iNumCols) As String
            For iCol As Short = 1 To iNumCols
                DBGetData(macConstants(meConnectionID).Hstmt, sValue, iCol, TransTypeFormat.mmFormatText)
                asRow(iCol) = sValue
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

        Return DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
    End Function

    ''' <summary>
    ''' Loads the cache named on first use and again once its refresh interval has passed; -1 when the
    ''' cache is ready.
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
                Dim sCell As String = If(lRows > 0, asData(iCol, 1), String.Empty)
                If iCol <= iFormats AndAlso mcApp.GetFormat(eCacheName, iCol) <> 0 Then
                    avProcessed(iCol) = DBFormat(sCell, mcApp.GetFormat(eCacheName, iCol), True)
                Else
                    avProcessed(iCol) = sCell
                End If
            Next iCol
            mcApp.UpdateProcessedArray(eCacheName, avProcessed)
        End If

        Return -1
    End Function

End Class
