Option Strict Off
Option Explicit On


Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB

	' Convert column to a different datatype or format
	'
	' PARAMETERS
	' sColName is the source column to convert
	' sToDatatype is the string value for the datatype to convert to.
	' Available values are: 'varchar', 'char(x)', 'date', 'datetime', 'number',
	' 'integer', 'numeric'
	' sDateFormat is the format to which the date column will be converted.
	'
	' EXAMPLE: (select GetDBConvert("tablea.col_name", "varchar", "YYYYMMDD"))
		Public Function GetDBConvert(ByVal sColName As String, ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String Implements INGEPMCDB.GetDBConvert
        ' On Oracle this stays empty when no branch matches, for example 'timestamp' with no
        ' format, or 'bit'.
        Dim sReturn As String = String.Empty

        ' Lower-casing makes every type test below case-insensitive. The date format is not
        ' lower-cased.
        sToDataType = LCase(sToDataType)

        ' Both 'date' and 'datetime' become 'datetime'. The Oracle tests on the first four letters
        ' still see 'date', so both reach to_date.
        If Left(sToDataType, 4) = "date" Then
            sToDataType = "datetime"
        End If

        If DBMS = DBMSList.ngOracle Then

            ' 'char(x)' matches through its first four letters, so the length is dropped and
            ' Oracle gets plain to_char.
            If (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And sDateFormat <> String.Empty Then

                sReturn = "to_char(" & sColName & ", '" & sDateFormat & "')"

            ElseIf (Left(sToDataType, 7) = "varchar" Or Left(sToDataType, 4) = "char") And sDateFormat = String.Empty Then

                sReturn = "to_char(" & sColName & ")"

            ElseIf Left(sToDataType, 4) = "date" And sDateFormat <> String.Empty Then

                sReturn = "to_date(" & sColName & ", '" & sDateFormat & "')"

            ElseIf Left(sToDataType, 4) = "date" And sDateFormat = String.Empty Then

                ' With no format given, Oracle reads the text as YYYYMMDD, for example '20030506'.
                sReturn = "to_date(" & sColName & ", 'YYYYMMDD')"

            ElseIf Left(sToDataType, 9) = "timestamp" And sDateFormat <> String.Empty Then

                sReturn = "to_timestamp(" & sColName & ", '" & sDateFormat & "')"

            ElseIf Left(sToDataType, 6) = "number" Or Left(sToDataType, 7) = "integer" _
                Or Left(sToDataType, 7) = "numeric" Or Left(sToDataType, 5) = "float" Then

                sReturn = "to_number(" & sColName & ")"

            ElseIf Left(sToDataType, 16) = "uniqueidentifier" Then

                sReturn = "to_char(" & sColName & ")"

            End If

        Else

            ' Only exact names are remapped here. 'integer', 'numeric' and 'varchar' pass to
            ' convert unchanged.
            Select Case sToDataType
                Case "timestamp"
                    sToDataType = "datetime"
                Case "number"
                    sToDataType = "int"
                Case "float"
                    sToDataType = "float"
            End Select

            ' The match is exact and case-sensitive, so 'yyyymmdd' falls to Case Else. 112, 101
            ' and 108 are the SQL Server convert styles yyyymmdd, mm/dd/yyyy and hh:mi:ss.
            Select Case sDateFormat
                Case "YYYYMMDD"
                    sReturn = "convert(" & sToDataType & ", " & sColName & ", 112)"
                Case "MM/DD/YYYY"
                    sReturn = "convert(" & sToDataType & ", " & sColName & ", 101)"
                Case "MM/DD/YYYY HH:MM:SS"
                    ' The column is converted twice, date then time, joined by a space. With
                    ' varchar the result reads like '05/06/2003 14:30:00'.
                    sReturn = "convert(" & sToDataType & ", " & sColName & ", 101)" & " + ' ' + " & "convert(" & sToDataType & ", " & sColName & ", 108)"
                Case Else
                    ' Any other format string is ignored on SQL Server.
                    sReturn = "convert(" & sToDataType & ", " & sColName & ")"
            End Select

        End If

        Return sReturn
    End Function

	' Get date difference between two dates in the specified part (Year, qtr, month...)
	'
		Public Function GetDBDateDiff(ByVal sDatePart As String, ByVal sStartDate As String, ByVal sEndDate As String, Optional ByVal sFormat As String = "") As Object Implements INGEPMCDB.GetDBDateDiff
        On Error GoTo ErrorHandler
		
		' Set first so that an error in the handler path returns an empty string.
		GetDBDateDiff = String.Empty
		If DBMS = DBMSList.ngOracle Then
			' Oracle receives the part as a quoted string literal. SQL Server takes it as a bare
			' keyword such as day.
			sDatePart = "'" & sDatePart & "'"
		End If
		GetDBDateDiff = "datediff(" & sDatePart & "," & sStartDate & "," & sEndDate & ")"
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDateDiff")
	End Function

	' The purpose of this function is to avoid writing sql in FrontPage code. See
	' GetDBSubstring function for more explanation.
	'
	' For Oracle, in "Like" statements like:
	' select count(*) from table where col_name like '%_%'
	' use the following statement instead:
	' select count(*) from table where col_name like '%!_%' escape '!'
	' For SQL, in "Like" statements like:
	' select count(*) from table where col_name like '%_%'
	' use the following statement instead:
	' select count(*) from table where col_name like '%[_]%'
	'
	' PARAMETERS
	' sText is the text to be checked in the SQL statement for underscores and
	' replace it with "!_" or "[_]" to prevent a wildcard from being evaluated
	' instead of a literal underscore.
	' Returns the sText parameter with underscores replaced by "!_" or "[_]".
	' One common use for this function is to replace underscores in the middle of
	' a file name in a sql "Like" statement.
	'
	' EXAMPLES:
	' select 1 from tablea where myfilename like GetDBLikeStmtUnderscoreEscapeChar("api_coder") & "%"
	' would return
	' select 1 from tablea where myfilename like "api[_]coder%" for SQL
	' or
	' select 1 from tablea where myfilename like "api!_coder%" for Oracle
		Public Function GetDBLikeStmtUnderscoreEscapeChar(ByVal sText As String) As String Implements INGEPMCDB.GetDBLikeStmtUnderscoreEscapeChar
        On Error GoTo ErrorHandler
		' The Oracle form only works if the caller appends escape '!' to the LIKE clause. Only
		' underscores are escaped; % is left as a wildcard.
		If DBMS = DBMSList.ngOracle Then
			GetDBLikeStmtUnderscoreEscapeChar = Replace(sText, "_", "!_")
		Else
			GetDBLikeStmtUnderscoreEscapeChar = Replace(sText, "_", "[_]")
		End If
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBLikeStmtUnderscoreEscapeChar")
	End Function

	' In Oracle, when you want to call a function and return a value, you need to
	' select the function in the "FROM DUAL" clause of the select statement:
	' Example: "select MyFunction() from dual"
	' For SQL, you just call the function normally:
	' Example: "select dbo.MyFunction()"
	' The dbo prefix is required in SQL when the function is on a table rather than
	' in a T-sql file. For example in the Framework library.
	'
	' PARAMETERS
	' sFunctionName is the name of the function you want to call
	'
	' RETURNS
	' Oracle -- sFunctionName
	' SQL -- dbo.sFunctionName
    Public Function GetDBFunctionCall(sFunctionName As String) As String Implements INGEPMCDB.GetDBFunctionCall

        ' SQL Server needs the schema prefix to call a scalar function. Oracle takes the bare
        ' name.
        If DBMS = DBMSList.ngOracle Then
            Return sFunctionName
        Else
            Return "dbo." & sFunctionName
        End If

    End Function

	' If the level of detail in sql call needs to be the same throughout the
	' system then use this function to return a string number of rows to be
	' returned from a sql statement -- currently only SQL 6.5 and up have been
	' tested.
	' Oracle -- "ROWNUM <= 15"
	' SQL 6.5 -- "TOP 15"
	' Returns the string value to append to the select statement
	' USAGE:
	' Use this instead of SetRowsLimit.
		Public Function GetDBTopLimit(ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID) As String Implements INGEPMCDB.GetDBTopLimit
		Dim [sTop] As String
		Dim iUserMinSel As Short
		[sTop] = String.Empty
		GetDBTopLimit = String.Empty

        ' The result is the preference plus one. A preference of 15 gives 'TOP 16 ' or 'ROWNUM <=
        ' 16 '. A blank, non-numeric or zero preference gives 1, which means no limit. Values
        ' above 32766 overflow CShort, and this function has no handler.
        iUserMinSel = CShort(Val(GetUserPref(ePref, False)) + 1)
		If iUserMinSel = 1 Then
			[sTop] = String.Empty
		ElseIf DBMS = DBMSList.ngOracle Then 
            ' The Oracle text is a WHERE predicate, while the SQL Server text goes right after
            ' SELECT. The caller must place each accordingly. The trailing space allows direct
            ' concatenation.
            [sTop] = "ROWNUM <= " & CStr(iUserMinSel) & " "
		Else
			[sTop] = "TOP " & CStr(iUserMinSel) & " "
		End If
		GetDBTopLimit = [sTop]
	End Function

	' Get the specified part (Year, qtr, month...) of a date
	'
		Public Function GetDBDatePart(ByVal sDatePart As String, ByVal sDate As String, ByVal sFormat As String) As Object Implements INGEPMCDB.GetDBDatePart
        On Error GoTo ErrorHandler
		GetDBDatePart = String.Empty
		If DBMS = DBMSList.ngOracle Then
			' On Oracle the part is used as a TO_CHAR format mask, so the caller must pass a mask
			' such as 'YYYY'. WEEKDAY maps to 'D'. The Oracle result is text, while DATEPART
			' returns a number.
			Select Case UCase(sDatePart)
				Case "WEEKDAY"
					sDatePart = "D"
			End Select
			sDatePart = "'" & sDatePart & "'"
			GetDBDatePart = "TO_CHAR(" & sDate & ", " & sDatePart & ")"
		Else
			GetDBDatePart = "DATEPART(" & sDatePart & "," & sDate & ")"
		End If
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, "ODBC:", "GetDBDatePart")
	End Function

	' In Oracle, DateAdd isn't a predefined function so these conventions are used:
	' select dateadd("day", 1, to_date("20030506", "YYYYMMDD")) from dual
	' In SQL, the conventions are:
	' select dateadd(day, 1, '20030506')
	'
	' PARAMETERS
	' sDatePart is the date part e.g. 'day', 'year', 'msec'
	' iNum is the number to increment the date by
	' sDate is the date value to increment or one of the following constants
	' stored in FP relative to the SQL database that is being used for this call
	'
	' RETURNS new incremented date in ODBC depenedet manner
	' USAGE
	' Call this when you need to add or subtract to the current GetServerDate.
		Public Function GetDBDateAdd(ByVal sDatePart As String, ByVal iNum As Short, ByVal sDate As String, Optional ByVal sFormat As String = "") As Object Implements INGEPMCDB.GetDBDateAdd
        On Error GoTo ErrorHandler
		
		GetDBDateAdd = String.Empty
		If DBMS = DBMSList.ngOracle Then
			sDatePart = "'" & sDatePart & "'"
			If sFormat = String.Empty Then
				GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
			Else
				' sDate must already be a quoted string expression for to_date. SQL Server ignores
				' sFormat.
				GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			GetDBDateAdd = "dateadd(" & sDatePart & "," & iNum & "," & sDate & ")"
		End If
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDBDateAdd")
	End Function

	' In Oracle, DateAdd isn't a predefined function so these conventions are used:
	' select dateadd("day", t.your_number, to_date("20030506", "YYYYMMDD")) from dual
	' In SQL, the conventions are:
	' select dateadd(day, t.your_number, t.your_date)
	'
	' PARAMETERS
	' sDatePart is the date part e.g. 'day', 'year', 'msec'
	' sColName is the column holding the number to increment the date by
	' sDate is the date value to increment or one of the following constants
	' stored in FP relative to the SQL database that is being used for this call
	'
	' RETURNS new incremented date in ODBC dependent manner
		Public Function GetDBDateAddCol(ByVal sDatePart As String, ByVal sColName As String, ByVal sDate As String, Optional ByVal sFormat As String = "") As Object Implements INGEPMCDB.GetDBDateAddCol
        On Error GoTo ErrorHandler
		
		GetDBDateAddCol = String.Empty
		' Same rules as GetDBDateAdd, but the amount comes from a column instead of a Short.
		If DBMS = DBMSList.ngOracle Then
			sDatePart = "'" & sDatePart & "'"
			If sFormat = String.Empty Then
				GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
			Else
				GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & ", to_date(" & sDate & ",'" & sFormat & "'))"
			End If
		Else
			GetDBDateAddCol = "dateadd(" & sDatePart & "," & sColName & "," & sDate & ")"
		End If
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDBDateAddCol")
	End Function

	' This function calculates and returns the number of users logged on remotely.
	' USAGE
	' Call GetLoggedOnEPMUsersCount to look how many users might be logged on EPM
    Public Function GetLoggedOnEPMUsersCount() As Integer Implements INGEPMCDB.GetLoggedOnEPMUsersCount
        Const MIN_LOGGED_ON_USERS As Integer = 0
        On Error GoTo ErrorHandler

        Dim iUserCount As Integer

        iUserCount = MIN_LOGGED_ON_USERS

        'Could be a remote default database other then a sql server
        'and this count will be inaccurate. This is the best that we can do for now.
        Dim iLoadFlags As Short
        Dim lRecsAffected As Integer
        Dim iResult As Short
        Dim objRs(,) As String = Nothing
        Dim mclsData As New MITAREXTransType

        mclsData.Init()
        mclsData.Trans = "select"
        If DBMS = DBMSList.ngOracle Then
            ' Oracle counts distinct OS user and machine pairs in the current schema's sessions.
            mclsData.Columns = "COUNT(DISTINCT OSUSER||MACHINE)"
            mclsData.Table = "v$session"
            ' Quotes in the database name are doubled so the literal cannot end early.
            mclsData.Where = "WHERE UPPER(schemaname) = UPPER('" & Replace(DBName, "'", "''") & "') "
            mclsData.Where = mclsData.Where & "AND type = 'USER' "
            mclsData.Where = mclsData.Where & "AND UPPER(program) = UPPER('GalraNoEPM.exe') "
        Else
            mclsData.Columns = "COUNT(DISTINCT(hostname))"
            mclsData.Table = "master.dbo.sysprocesses sp, master.dbo.sysdatabases sd"
            mclsData.Where = "WHERE sp.dbid = sd.dbid "
            mclsData.Where = mclsData.Where & "AND sd.name = '" & Replace(DBName, "'", "''") & "' "
            ' SQL Server ignores trailing blanks in <>. This drops 'GalraNo EPM ' as well as the
            ' bare name, even though the LIKE below would accept it.
            mclsData.Where = mclsData.Where & "AND program_name <> 'GalraNo EPM' "
            mclsData.Where = mclsData.Where & "AND program_name LIKE 'GalraNo EPM %' "
        End If

		iResult = DBLoadArray(mclsData, objRs, iLoadFlags, lRecsAffected, Nothing)
		' Only a single result row is read, at 1-based index (1,1). Any other row count leaves the
		' count at zero.
		If lRecsAffected = 1 Then
            iUserCount = CInt(objRs(1, 1))
		End If
        GetLoggedOnEPMUsersCount = iUserCount
CleanUp:
        objRs = Nothing
        mclsData = Nothing
Exit Function
' After the message, cleanup runs and the count returns zero.
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "GetLoggedOnEpmUsersCount")
        GoTo CleanUp
	End Function

	' Returns statement to search for either null or:
	' ""
		Public Function GetDBIsBlankOrNull(ByVal sColumnName As String) As String Implements INGEPMCDB.GetDBIsBlankOrNull
		Dim sReturn As String
		
		' Oracle stores '' as NULL, so IS NULL covers both cases. SQL Server needs ISNULL to catch
		' both. Because of blank padding, it also matches all-space values.
		If DBMS = DBMSList.ngOracle Then
			sReturn = " ( " & sColumnName & " IS NULL ) "
		Else
			sReturn = " ( ISNULL(" & sColumnName & ", '') = '') "
		End If
		GetDBIsBlankOrNull = sReturn
	End Function

	' Returns statement to search for anything but null or:
	' ""
		Public Function GetDBIsNotBlankOrNull(ByVal sColumnName As String) As String Implements INGEPMCDB.GetDBIsNotBlankOrNull
		Dim sReturn As String
		
		' Mirror of GetDBIsBlankOrNull. All-space values count as blank on SQL Server.
		If DBMS = DBMSList.ngOracle Then
			sReturn = "( " & sColumnName & " IS NOT NULL ) "
		Else
			sReturn = "( ISNULL(" & sColumnName & ", '') <> '') "
		End If
		GetDBIsNotBlankOrNull = sReturn
	End Function

	' This function retrieves system info data
	' USAGE
	' Call GetSysInfoValue to look system info data
		Public Function GetSysInfoValue(ByVal sColumn As String) As String Implements INGEPMCDB.GetSysInfoValue
        Dim iLoadFlags As Integer
        Dim lRecsAffected As Long
        On Error GoTo ErrorHandler
		Dim objRs(,) As String
		Dim mclsData As MITAREXTransType
		Dim iResult As Integer
		
		GetSysInfoValue = String.Empty
		objRs = Nothing
		mclsData = New MITAREXTransType
		
		mclsData.Init()
		mclsData.Trans = "select"
		' The column text is inserted as given. No WHERE clause is built, so only the first row of
		' sys_info is used.
		mclsData.Columns = sColumn
		mclsData.Table = "sys_info"
		
		iResult = DBLoadArray(mclsData, objRs, iLoadFlags, lRecsAffected, Nothing)
		
		' No rows, or an error, gives an empty string.
		If lRecsAffected > 0 Then
			GetSysInfoValue = objRs(1, 1)
		Else
			GetSysInfoValue = String.Empty
		End If
CleanUp:
		objRs = Nothing
		mclsData = Nothing
Exit Function
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSysInfoValue")
		GoTo CleanUp
	End Function

		''' <summary>
		''' The key is the image id followed by the first tab field of the lookup result. Nothing is
		''' returned when no key can be built.
		''' </summary>
		Public Function GetCacheKey(ByVal sImageTable As String, ByVal sKeyColName As String, ByVal sImageId As String) As String Implements INGEPMCDB.GetCacheKey
        Dim sRecord As String
        Dim sField As String
        Dim sReturn As String
		
		sField = String.Empty
        sRecord = String.Empty
        sReturn = String.Empty

        On Error GoTo ErrorHandler

		sRecord = DBGetCodeFileDesc("mf_" & sImageTable & ",row_timestamp," & sKeyColName, sImageId, 0, vbTab)
		' When the lookup returns the id unchanged, no key is built.
		If sRecord = sImageId Then
			GetCacheKey = vbNullString
			Exit Function
		End If
		
        Select Case meDBMS
            Case DBMSList.ngOracle
				' On Oracle, spaces and colons are replaced, so 'a b:c' becomes 'a_b.c' before the
				' first field is taken.
				sRecord = Replace(sRecord, " ", "_")
				sRecord = Replace(sRecord, ":", ".")
                sField = modODBC.String_parse(sRecord, vbTab, 1, 1)
            Case Else
                sField = modODBC.String_parse(sRecord, vbTab, 1, 1)
        End Select

		sReturn = sImageId & sField
		' The handler is switched off so that later failures are not routed to RaiseError.
		On Error GoTo 0
		GetCacheKey = sReturn
Exit Function
ErrorHandler: 
		' Unlike the other methods here, errors are raised to the caller rather than shown.
		modODBC.RaiseError(Err)

	End Function

	' This function is used to compare a column value to a string. It handles the
	' special case of checking empty string against null and null against null
	' which Oracle will in some instances (where field empty string is evalutes to
	' null).
	' PARAMETERS
	' sField is the name of the column or table.column.
	' sValue is the value to test against the column value.
	'
	' RETURNS a string to embed in the where clause of a sql statement.
	' oracle example:
	' can be called as:
	' "where " & GetDBFieldIsStringOrNull("tablea.fielda", CStr("")) to test for
	' null and empty string and rowids will be returned for those cases only
	' e.g. sql
	' "select rowid from tablea where tablea.fielda is null"
	' note that part of the where clause returned will also be used in conjunction
	' with other criteria where sValue is not null or empty string.
	' can also be called as:
	' "where " & GetDBFieldIsStringOrNull("tablea.fielda", "xyz") and rowids will
	' be returned for all cases where fielda = "xyz"
	' e.g. sql
	' "select rowid from tablea where tablea.fielda = 'xyz'"
	' other dbms: sField = 'sValue' if sValue != CStr("")
	' sField is null, '' if sValue = CStr("")
		Public Function GetDBFieldIsStringOrNull(ByVal sField As String, ByVal sValue As String) As String Implements INGEPMCDB.GetDBFieldIsStringOrNull
        If DBMS = DBMSList.ngOracle Then
            ' In VB, "" equals vbNullString, so both empty and Nothing values test for NULL.
            If sValue = vbNullString Then
                GetDBFieldIsStringOrNull = sField & " IS NULL "
            Else
                GetDBFieldIsStringOrNull = sField & " = '" & Replace(sValue, "'", "''") & "' "
            End If
        Else
            ' With an empty sValue this matches both NULL and '' on SQL Server.
            GetDBFieldIsStringOrNull = "isnull(" & sField & ",'')" & " = '" & Replace(sValue, "'", "''") & "' "
        End If

    End Function

    Private Structure BindParmType
        Public ayParm() As Byte
    End Structure

    Private Enum ConnectionType As Integer
        ngConnectionPrimary = 0
        ngConnectionImages = 1
    End Enum

    Private Enum ImageStorageType As Integer
        ngImageStorageSameDSN = 0
        ngImageStorageAlternateDSN = 1
        ngImageStorageUNC = 2
    End Enum

    Private Structure MasterIndexType
        Public sName As String
        Public iStart As Short
        Public iEnd As Short
    End Structure

    Private Structure TableMaxLengthsType
        Public sName As String
        Public bLoaded As Boolean
    End Structure
End Class
