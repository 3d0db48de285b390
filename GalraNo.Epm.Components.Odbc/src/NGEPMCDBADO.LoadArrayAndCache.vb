' Members of NGEPMCDBADO that its other files call and none declares, written from those callers:
' DBLoadArray (the INGEPMCDB select into a (column, row) string array, on the same SQL building and
' statement path as DBLoadArrayDS, with the column formats that take several selected columns joined and
' each column's format applied, and a binary column handed on as the file that DBGetData writes),
' CheckCache (the master-cache loader that GetPref and LoadFromCache use), PracticePrefCache (the
' practice cache of a preference key) and RETURN_GOOD (DBTransText's success code, -1 like DBStartTrans).
Imports GalraNo.Epm.Components.App

Partial Public Class NGEPMCDBADO

    Private Const RETURN_GOOD As Short = -1

    ''' <summary>
    ''' Runs the select (or the stored procedure) that cTrans describes and returns its rows in
    ''' asSQLData(column, row), both counted from 1, each column as its format shows it (FormatCol, as
    ''' FormatBase formats a value read for view); iNumCols and lNumRows give the bounds. With GenSQL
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
                ' A stored procedure's parameters are read from the database first, as DBLoadArrayDS does.
                If Not cTrans.Procedure Is Nothing AndAlso cTrans.Procedure.ProcedureName <> String.Empty Then
                    DBLoadProcedureParms(cTrans.Procedure.ProcedureName)
                End If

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
                    ' The transaction that DBStartTrans began ends here too, so the next statement starts its own.
                    DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
                    ReDim asSQLData(0, 0)
                    lNumRows = 0
                    DBLoadArray = iResult
                    Exit Function
                End If

                ' Rows are gathered first, because the array's last bound is the row count.
                Dim lRows As New List(Of String())
                Dim iSelected As Short = iNumCols
                Dim iVarCols As Short = If(cTrans.GenSQL = 2, 0S, ColumnCount(cTrans.VarColumns))
                iNumCols = JoinedColumnCount(cTrans, iVarCols, iSelected)
                Do While DbDataReaderRead()
                    Dim asSelected(iSelected) As String
                    For iCol As Short = 1 To iSelected
                        If iCol <= iVarCols AndAlso cTrans.VarFormat(iCol) = TransTypeFormat.mmFormatBinaryDirect AndAlso Not mDbReader.IsDBNull(iCol - 1) Then
                            ' A binary column (an image's data) is handed on as DBGetData reads it: the temp file that
                            ' holds its bytes, or the bytes in abBinOut where the caller gives one.
                            DBGetData(lHstmt, asSelected(iCol), iCol, TransTypeFormat.mmFormatBinFilePath, abBinOut)
                        Else
                            asSelected(iCol) = GetString(mDbReader, iCol, iLen)
                        End If
                    Next iCol
                    lRows.Add(JoinColumns(cTrans, iVarCols, asSelected, iNumCols))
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
                ' A subset select (Subset) is read whole in one pass, so that pass is its last.
                If cTrans.Subset Then
                    cTrans.SubsetPass = cTrans.SubsetPass + 1S
                    cTrans.SubsetLast = True
                End If

                iResult = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
                DBLoadArray = iResult

            Catch ex As Exception
                Call LogDBError(ex, Nothing)
                DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
                ReDim asSQLData(0, 0)
                lNumRows = 0
                DBLoadArray = 0
            Finally
                Call DBMousePointer(False, lHstmt)
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Selected columns that one column format takes together, as the callers select them: a name as first, middle
    ''' and last name (mmFormatFullName, mmFormatFirstLastName, mmFormatFullNameLFM), as last and first name
    ''' (mmFormatLastFirstName) or as first and last name (ngName), a time-zoned date or time as the value and its
    ''' zone id (the ...TZ formats), an address line as city, state and zip (mmFormatStateCityZipOriginal) or as
    ''' city, state, zip and country (mmFormatStateCityZip, mmFormatCityStateZipCountry), a zip and its country
    ''' (mmFormatZipCountry), a phone number and its extension (mmFormatPhoneWExt), an address as its two lines, city, state,
    ''' zip and country (mmFormatFullAddressCountry). FormatCol counts the columns of
    ''' Columns, after the VarColumns.
    ''' </summary>
    Private Shared Function FormatSpan(ByVal eFormat As TransTypeFormat) As Short
        If eFormat = TransTypeFormat.ngName Then Return 2
        Select Case eFormat Mod 1000
            Case TransTypeFormat.mmFormatFullAddressCountry
                Return 6
            Case TransTypeFormat.mmFormatStateCityZip, TransTypeFormat.mmFormatCityStateZipCountry
                Return 4
            Case TransTypeFormat.mmFormatFullName, TransTypeFormat.mmFormatFirstLastName, TransTypeFormat.mmFormatFullNameLFM,
                 TransTypeFormat.mmFormatStateCityZipOriginal
                Return 3
            Case TransTypeFormat.mmFormatLastFirstName, TransTypeFormat.mmFormatPhoneWExt, TransTypeFormat.mmFormatAddress1Address2, TransTypeFormat.mmFormatZipCountry, TransTypeFormat.mmFormatDateTimeDateTimeTZ, TransTypeFormat.mmFormatDateTimeDateTime2TZ,
                 TransTypeFormat.mmFormatDateTimeTimeTZ, TransTypeFormat.mmFormatDateTimeDateTimeSSTZ, TransTypeFormat.mmFormatDateTimeDateTime2SSTZ,
                 TransTypeFormat.mmFormatTimeChar4TZ, TransTypeFormat.mmFormatDateTimeShortDateTimeTZ, TransTypeFormat.mmFormatDateTimeShortDateTZ,
                 TransTypeFormat.mmFormatDateTimeShortDateMMDDYYTZ
                Return 2
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>The number of columns in a column list (commas inside parentheses or quotes do not count).</summary>
    Private Shared Function ColumnCount(ByVal sColumns As String) As Short
        If Trim(sColumns) = String.Empty Then Return 0
        Dim iCount As Short = 1, iDepth As Integer = 0, bQuoted As Boolean = False
        For Each c As Char In sColumns
            If c = "'"c Then
                bQuoted = Not bQuoted
            ElseIf Not bQuoted AndAlso c = "("c Then
                iDepth += 1
            ElseIf Not bQuoted AndAlso c = ")"c Then
                iDepth -= 1
            ElseIf Not bQuoted AndAlso iDepth = 0 AndAlso c = ","c Then
                iCount += 1S
            End If
        Next
        Return iCount
    End Function

    Private Shared Function JoinedColumnCount(ByVal cTrans As MITAREXTransType, ByVal iVarCols As Short, ByVal iSelected As Short) As Short
        Dim iCols As Short = iVarCols, iNext As Short = iVarCols + 1S, iFormat As Short = 1
        Do While iNext <= iSelected
            iNext += FormatSpan(cTrans.FormatCol(iFormat))
            iFormat += 1S
            iCols += 1S
        Loop
        Return iCols
    End Function

    ''' <summary>
    ''' One row's columns with each multi-column format's columns joined into one: "First Middle Last" (or "First Last"),
    ''' "Last, First Middle", "Last, First", "City, ST Zip", "Line 1, Line 2, City, ST Zip" and a zip (the country, where
    ''' selected, is not shown), "Phone xExt",
    ''' and a time-zoned value as the value (the zone id is the reference the value was written in); then each column
    ''' past the VarColumns is formatted as FormatBase shows its format.
    ''' </summary>
    Private Shared Function JoinColumns(ByVal cTrans As MITAREXTransType, ByVal iVarCols As Short, ByVal asSelected() As String, ByVal iCols As Short) As String()
        Dim asRow(iCols) As String
        Dim iSel As Short = 1
        For iCol As Short = 1 To iCols
            Dim eFormat As TransTypeFormat = If(iCol > iVarCols, cTrans.FormatCol(iCol - iVarCols), TransTypeFormat.mmFormatText)
            Dim iSpan As Short = If(iCol > iVarCols, FormatSpan(eFormat), 1S)
            Dim asPart(5) As String
            For i As Short = 0 To iSpan - 1S
                asPart(i) = If(iSel + i < asSelected.Length, Trim(asSelected(iSel + i)), String.Empty)
            Next i
            Select Case If(eFormat = TransTypeFormat.ngName, TransTypeFormat.mmFormatFullName, eFormat Mod 1000)
                Case TransTypeFormat.mmFormatFullName, TransTypeFormat.mmFormatFirstLastName
                    asRow(iCol) = Join(asPart.Where(Function(x) x <> String.Empty).ToArray(), " ")
                Case TransTypeFormat.mmFormatFullNameLFM
                    asRow(iCol) = Trim(asPart(2) & ", " & Trim(asPart(0) & " " & asPart(1)))
                Case TransTypeFormat.mmFormatLastFirstName
                    asRow(iCol) = Trim(asPart(0) & ", " & asPart(1))
                Case TransTypeFormat.mmFormatStateCityZip, TransTypeFormat.mmFormatStateCityZipOriginal, TransTypeFormat.mmFormatCityStateZipCountry
                    asRow(iCol) = Trim(asPart(0) & ", " & Trim(asPart(1) & " " & asPart(2)))
                    If asRow(iCol).StartsWith(",") Then asRow(iCol) = Trim(asRow(iCol).Substring(1))
                    If asRow(iCol).EndsWith(",") Then asRow(iCol) = Trim(asRow(iCol).TrimEnd(","c))
                Case TransTypeFormat.mmFormatPhoneWExt
                    asRow(iCol) = If(asPart(1) = String.Empty, asPart(0), asPart(0) & " x" & asPart(1))
                Case TransTypeFormat.mmFormatAddress1Address2
                    asRow(iCol) = Join({asPart(0), asPart(1)}.Where(Function(x) x <> String.Empty).ToArray(), ", ")
                Case TransTypeFormat.mmFormatFullAddressCountry
                    asRow(iCol) = Join({asPart(0), asPart(1), Trim(asPart(2) & ", " & Trim(asPart(3) & " " & asPart(4))).Trim(","c, " "c)}.Where(Function(x) x <> String.Empty).ToArray(), ", ")
                Case Else
                    asRow(iCol) = If(iSpan = 1, asSelected(iSel), asPart(0))
            End Select
            If iSpan > 1 AndAlso asRow(iCol) = "," Then asRow(iCol) = String.Empty
            If iCol > iVarCols AndAlso eFormat Mod 1000 <> 0 Then asRow(iCol) = FormatBase(asRow(iCol), eFormat, True)
            iSel += iSpan
        Next iCol
        Return asRow
    End Function

    ''' <summary>
    ''' The cache of 267's catalogue whose block of a hundred preference keys (its iBase, set by InitApp) holds the
    ''' key; ngCacheNameUndefined when none does.
    ''' </summary>
    Private Function PracticePrefCache(ByVal ePref As PreferenceKeyID) As CacheNameEnum
        For Each eCache As CacheNameEnum In [Enum].GetValues(GetType(CacheNameEnum))
            If mcApp.GetBase(eCache) > 0 AndAlso mcApp.GetBase(eCache) = ePref - ePref Mod 100 Then Return eCache
        Next
        Return CacheNameEnum.ngCacheNameUndefined
    End Function

    ''' <summary>
    ''' Makes sure the cache named holds current rows: on its first use, and again once its refresh
    ''' interval (GetTimerInc, seconds) has passed, it is read from its table with the where clause that
    ''' InitWhere set. A single-row (preference) cache also gets each column's display form (its format, an
    ''' indicator column True or False, a whole-number column a number). Returns -1
    ''' when the cache is ready, else the failing DBLoadArray result (0 with no table).
    ''' </summary>
    Private Function CheckCache(ByVal eCacheName As CacheNameEnum) As Short
        Dim oTran As New MITAREXTransType
        Dim asData(0, 0) As String
        Dim iCols As Short
        Dim lRows As Integer
        Dim lNow As Integer = CInt(DateAndTime.Timer)
        ' InitApp builds the where clauses before the login sets the user: once the user differs, they are built again
        ' (as GetPracticePref does for a changed practice), so every cache reads the signed-in user's rows.
        If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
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
            Dim asColumns() As String = Split(mcApp.GetColumns(eCacheName), ",")
            For iCol As Short = 1 To iCols
                Dim sValue As String = If(lRows > 0, asData(iCol, 1), String.Empty)
                Dim iFormat As Short = If(iCol <= iFormats, mcApp.GetFormat(eCacheName, iCol), 0S)
                ' A Y/N column (format YesNo, or an indicator column *_ind) is a Boolean for the screens, which test it as one.
                If iFormat = 0 AndAlso iCol <= asColumns.Length AndAlso LCase(Trim(asColumns(iCol - 1))).EndsWith("_ind") Then iFormat = TransTypeFormat.mmFormatYesNo
                If iFormat = TransTypeFormat.mmFormatYesNo Then
                    avProcessed(iCol) = (UCase(Trim(sValue)) = "Y")
                ElseIf iFormat = TransTypeFormat.mmFormatInt Then
                    ' A whole-number column (InitApp's format 9: the lookup limits, the appointment increment) is a number
                    ' for the screens, which convert or compare it as one; one that the user or practice has not saved
                    ' (no row, or no value) is 0, which the lookups take as no limit and the screens as their own default.
                    avProcessed(iCol) = CInt(Val(sValue))
                ElseIf iFormat <> 0 Then
                    avProcessed(iCol) = DBFormat(sValue, iFormat, True)
                Else
                    avProcessed(iCol) = sValue
                End If
            Next iCol
            mcApp.UpdateProcessedArray(eCacheName, avProcessed)
        End If

        Return -1
    End Function

End Class
