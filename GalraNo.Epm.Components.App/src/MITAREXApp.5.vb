' Holds a catalogue of cached tables in matCache, one CacheType per slot. The slot is the numeric
' value of a CacheNameEnum member, or of a PrefCacheID member for the timestamp pair. Each slot
' holds four query strings, a field-by-row string grid, display format codes, an array of
' processed values, a key index and timer bookkeeping. Writers size a slot's grid with
' ReDimRawData or replace it with UpdateRawArray, set cells with UpdateRawData, record the row
' count with UpdateLastRows and hand over processed values with UpdateProcessedArray. The three
' location loaders then copy a grid into a caller's array, so iLastRows must not exceed the grid's
' row bound when a loader runs.
Partial Public Class MITAREXApp

#Region " Cache Structure Types "
	' CacheStructure
	Structure CacheType
		''' <summary>
		''' sTable, sColumns, sWhere and sOrderBy are only stored and handed back unchanged by
		''' GetTable, GetColumns, GetWhere and GetOrderBy. None of the methods below composes or
		''' parses them, so whatever fills them decides their format.
		''' </summary>
		Dim sTable As String
		Dim sColumns As String
		Dim sWhere As String
		Dim sOrderBy As String
		''' <summary>
		''' Written and read only through UpdateLastTimestamp and GetLastTimestamp. Those two index
		''' matCache by a PrefCacheID rather than a CacheNameEnum, so the slot whose timestamp
		''' changes is the one whose number equals the PrefCacheID's value.
		''' </summary>
		Dim sLastTimestamp As String
		''' <summary>
		''' Number of grid rows the location loaders walk: they read asRaw(field, 1) to asRaw(field,
		''' iLastRows). It must therefore be no larger than UBound(asRaw, 2). A value of 0 or less
		''' makes each loader return a (0, 0) array. Being Short, it holds at most 32767.
		''' </summary>
		Dim iLastRows As Short
		''' <summary>
		''' Set by UpdateLastTimer and read by GetLastTimer, together with iTimerInc through
		''' UpdateTimerInc and GetTimerInc. No method below compares or advances either value, so
		''' their unit and meaning come from the callers.
		''' </summary>
		Dim lLastTimer As Integer
		''' <summary>
		''' Read one entry at a time by GetFormat, with no bounds check. Callers loop no further
		''' than GetFormatUBound, which reports this array's upper bound.
		''' </summary>
		Dim aiFormat() As Short
		''' <summary>
		''' Laid out as (field, row) and used from index 1 in both dimensions. ReDimRawData sizes it
		''' as (fields, rows), UpdateRawArray copies only indexes 1 and up, and the loaders read
		''' fields 1 to 8 of rows 1 to iLastRows. Row 0 and column 0 exist but are left Nothing when
		''' the grid is filled through UpdateRawArray.
		''' </summary>
		Dim asRaw(,) As String
		''' <summary>
		''' Replaced as a whole by UpdateProcessedArray, which keeps the caller's array reference.
		''' It is read by plain index in GetProcessedData, which gives Nothing only for an index
		''' above the upper bound.
		''' </summary>
		Dim avProcessed() As Object 		' First level (1) is RAW column (NO display formatting - WITHOUT descriptions). (0) is empty array (2>) is PROCESSED data
		''' <summary>
		''' Returned unchanged by GetBase; none of the methods below assigns it.
		''' </summary>
		Dim iBase As Short				' Security Group Base - defines whether the table's parent is User or Group
		'-- Additional fields ------------------------------
		Dim iTimerInc As Short
		''' <summary>
		''' Declared as a PrefCacheID but handed out by GetCacheID as a Short, so the enum value is
		''' narrowed on the way out.
		''' </summary>
		Dim iCacheID As PrefCacheID
		''' <summary>
		''' The 0 and 1 of the note are the values CacheTypeEnum gives mmCacheTypeArray and
		''' mmCacheTypeSingle, since that enum sets no explicit numbers. GetCacheType returns the
		''' stored Short as it is.
		''' </summary>
		Dim iCacheType As Short			' 0 or CacheTypeArray Stores data in array; 1 or CacheTypeSingle used to store Security Group specific properties
		'-- Index block (collection of fields) --------------
		Dim iKeyCount As Short			' KEYS used to search specific VALUE
		''' <summary>
		''' Each entry pairs a key with iStart and iEnd. GetCacheIndex reads only sKey and returns
		''' the entry's position, not its iStart or iEnd.
		''' </summary>
		Dim atCacheIndex() As CacheIndexType
	End Structure

	''' <summary>
	''' Private codes whose numbers coincide with FormatTypes members: 5 is FormatTypes.Phone, 53
	''' MultiLineChar, 9 VendorNumber and 67 CurrencyShowZero. 18 has no FormatTypes counterpart.
	''' Members of the two enums compare equal only after both are converted to integers.
	''' </summary>
	Private Enum FormatCopy
		mmFormatPhone = 5
		mmFormatFullAddress = 18
		mmFormatLongText = 53
		mmFormatInt = 9
		mmFormatNullToZero = 67
	End Enum

	' CacheIndexStructure
	Structure CacheIndexType
		''' <summary>
		''' Compared with = in GetCacheIndex, so matching follows the Option Compare setting in
		''' effect: case-sensitive under Binary, the VB default.
		''' </summary>
		Dim sKey As String		' Value which is used to access specific property, ex. "HOME SECURITY GROUP"
		Dim iStart As Short
		Dim iEnd As Short
	End Structure

#End Region

#Region "Cache Methods"

	''' <summary>
	''' Copies the ngCacheNamePreferredLocations slot into asCacheData as (field, entry): fields 1
	''' to 3 of cached row r become rows 1 to 3 of output column r. With iLastRows = 2 the result is
	''' asCacheData(3, 2), where asCacheData(1, 1) = asRaw(1, 1) and asCacheData(3, 2) = asRaw(3,
	''' 2), and index 0 in both dimensions stays Nothing. Whatever asCacheData held before is
	''' discarded, because it is re-dimensioned without Preserve.
	''' </summary>
	Public Sub LoadPreferredLocations(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
		Dim iColCount As Short, iRowCount As Short
		Dim iMaxCol As Short, lRow As Short
		' Reading the count first means a slot with no rows skips the Select entirely and falls to
		' the (0, 0) branch below, without touching asRaw.
		iMaxCol = matCache(CacheNameEnum.ngCacheNamePreferredLocations).iLastRows
		iColCount = 0
		If iMaxCol > 0 Then
			' Only the matching mode fills anything; any other eCacheMode leaves iColCount at 0,
			' so the caller gets a (0, 0) array rather than an error. ngLoadPreferredLocations
			' shares value 11 with this case and is accepted the same way. eCacheMode is ByRef but
			' only read.
			Select Case eCacheMode
				Case CacheMode.mmCacheModePreferredLocations
					' Fields per output column, which becomes the first upper bound of
					' asCacheData.
					iRowCount = 3
					ReDim asCacheData(iRowCount, iMaxCol)

					For lRow = 1 To iMaxCol

						' iColCount advances in step with lRow, so after the loop it equals
						' iMaxCol. The final ReDim sizes to this counter, which keeps the output
						' matched to the columns actually written.
						iColCount = iColCount + 1
						' asRaw must have at least three fields and at least iLastRows rows,
						' otherwise these reads throw IndexOutOfRangeException partway through,
						' leaving asCacheData half filled.
						asCacheData(1, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredLocations).asRaw(1, lRow)
						asCacheData(2, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredLocations).asRaw(2, lRow)
						asCacheData(3, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredLocations).asRaw(3, lRow)
					Next lRow

			End Select
		End If

		' ReDim Preserve may change only the last dimension, which here is the column dimension,
		' so every field survives. With iColCount equal to iMaxCol the shape stays the same as the
		' earlier ReDim.
		If iColCount > 0 Then
			ReDim Preserve asCacheData(iRowCount, iColCount)
		Else
			' A (0, 0) array has a single element at index 0 and UBound 0 in both dimensions.
			' Callers that loop from 1 to UBound therefore see no entries. It also replaces
			' whatever asCacheData held on entry.
			ReDim asCacheData(0, 0)
		End If

	End Sub

	''' <summary>
	''' Same pattern as LoadPreferredLocations but for the ngCacheNameSchedulingLocations slot, with
	''' ten output fields of which rows 1 to 7 are filled. Cached fields 1, 2, 4, 5, 6, 7 and 8 go
	''' to output rows 1 to 7, so cached field 3 is skipped: asCacheData(3, c) is asRaw(4, c) and
	''' asCacheData(7, c) is asRaw(8, c). Output rows 8 to 10 and index 0 stay Nothing, and
	''' UBound(asCacheData, 1) is 10.
	''' </summary>
	Public Sub LoadSchedulingLocations(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
		Dim iColCount As Short, iRowCount As Short
		Dim iMaxCol As Short, lRow As Short
		iMaxCol = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).iLastRows
		iColCount = 0
		If iMaxCol > 0 Then
			Select Case eCacheMode
				' ngLoadSchedulingLocations and SchedulingLocations carry the same value, 10, and
				' are accepted here as well.
				Case CacheMode.mmCacheModeSchedulingLocations
					iRowCount = 10
					ReDim asCacheData(iRowCount, iMaxCol)

					For lRow = 1 To iMaxCol

						iColCount = iColCount + 1
						asCacheData(1, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(1, lRow)
						asCacheData(2, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(2, lRow)
						' The source field jumps from 2 to 4 here, so every cached row must have
						' at least eight fields or the read throws.
						asCacheData(3, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(4, lRow)
						asCacheData(4, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(5, lRow)
						asCacheData(5, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(6, lRow)
						asCacheData(6, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(7, lRow)
						asCacheData(7, iColCount) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(8, lRow)
					Next lRow

			End Select
		End If

		' Only the column dimension is trimmed, so the ten-field first dimension survives even
		' though rows 8 to 10 are empty.
		If iColCount > 0 Then
			ReDim Preserve asCacheData(iRowCount, iColCount)
		Else
			' Reached when the slot has no rows or eCacheMode is anything other than value 10.
			ReDim asCacheData(0, 0)
		End If

	End Sub

	''' <summary>
	''' Uses the same field mapping as LoadSchedulingLocations (cached 1, 2 and 4 to 8 into output
	''' rows 1 to 7 of ten), read from the ngCacheNamePreferredSchedulingLocations slot. It is
	''' accepted only for mode value 12, which ngLoadPreferredSchedulingLocations also carries. With
	''' iLastRows = 3 the caller receives asCacheData(10, 3).
	''' </summary>
	Public Sub LoadPreferredSchedulingLocations(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
		Dim iColCount As Short, iRowCount As Short
		Dim iMaxCol As Short, lRow As Short
		' The count is this slot's own and is not checked against UBound(asRaw, 2), so a count
		' larger than the grid throws inside the loop.
		iMaxCol = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).iLastRows
		iColCount = 0
		If iMaxCol > 0 Then
			Select Case eCacheMode
				Case CacheMode.mmCacheModePreferredSchedulingLocations
					iRowCount = 10
					ReDim asCacheData(iRowCount, iMaxCol)

					For lRow = 1 To iMaxCol

						iColCount = iColCount + 1
						asCacheData(1, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(1, lRow)
						asCacheData(2, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(2, lRow)
						' Cached field 3 is skipped here too, so output row 3 holds cached field
						' 4.
						asCacheData(3, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(4, lRow)
						asCacheData(4, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(5, lRow)
						asCacheData(5, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(6, lRow)
						asCacheData(6, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(7, lRow)
						asCacheData(7, iColCount) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(8, lRow)
					Next lRow

			End Select
		End If

		' As in the other loaders, only the column dimension is trimmed and the ten fields are
		' kept.
		If iColCount > 0 Then
			ReDim Preserve asCacheData(iRowCount, iColCount)
		Else
			' An empty slot or a mode other than value 12 returns the single-element (0, 0) array.
			ReDim asCacheData(0, 0)
		End If

	End Sub

	''' <summary>
	''' Linear search of tCache.atCacheIndex from 1 to iKeyCount for the first entry whose sKey
	''' equals sKey. It returns that position, or 0 when nothing matches. With keys ("A", "B", "B")
	''' and sKey "B" the result is 2, because Exit For stops at the first hit. With iKeyCount 0 the
	''' loop body never runs and the result is 0. Both arguments are ByRef but only read.
	''' </summary>
	Private Function GetCacheIndex(ByRef tCache As CacheType, ByRef sKey As String) As Short
		Dim iIndex As Short
		Dim iInd As Short
		' 0 means not found and cannot clash with a real position, because the search starts at 1.
		iIndex = 0
		For iInd = 1 To tCache.iKeyCount
			If tCache.atCacheIndex(iInd).sKey = sKey Then
				iIndex = iInd
				Exit For
			End If
		Next iInd
		GetCacheIndex = iIndex
	End Function

	''' <summary>
	''' Replaces the slot's grid with a copy of asRaw that has the same upper bounds. Elements are
	''' copied one by one, so later writes to the caller's array do not reach the cache. Only
	''' indexes 1 and up are copied, so row 0 and column 0 are Nothing even if asRaw had values
	''' there. asRaw must be a dimensioned two-dimensional array. iLastRows is left alone, so
	''' callers set it through UpdateLastRows.
	''' </summary>
	Public Sub UpdateRawArray(ByRef eCacheName As CacheNameEnum, ByRef asRaw(,) As String)
		Dim iRow As Short, iCol As Short
		' ReDim without Preserve drops the old grid before the copy starts, so an exception during
		' the copy leaves a partly filled grid.
		ReDim matCache(eCacheName).asRaw(UBound(asRaw, 1), UBound(asRaw, 2))
		For iRow = 1 To UBound(asRaw, 1)
			For iCol = 1 To UBound(asRaw, 2)
				matCache(eCacheName).asRaw(iRow, iCol) = asRaw(iRow, iCol)
			Next iCol
		Next iRow

	End Sub

	''' <summary>
	''' Allocates an empty grid of iCols fields by lRow rows, indexes 0 to each bound, discarding
	''' every cached value. UpdateRawData then fills individual cells. The row bound is an Integer
	''' here, while iLastRows, which the loaders use as the row count, is a Short.
	''' </summary>
	Public Sub ReDimRawData(ByRef eCacheName As CacheNameEnum, ByRef iCols As Short, ByRef lRow As Integer)
		ReDim matCache(eCacheName).asRaw(iCols, lRow)

	End Sub

	''' <summary>
	''' Replaces a cache's display values, indexed like GetProcessedData (by preference number). The
	''' database layer fills them when it loads a single-row cache.
	''' </summary>
	Public Sub UpdateProcessedArray(ByRef eCacheName As CacheNameEnum, ByRef avProcessed() As Object)
		' Keeps the caller's array reference rather than a copy, unlike UpdateRawArray, so later
		' changes the caller makes to that array show up through GetProcessedData. Passing Nothing
		' leaves the slot without an array, and GetProcessedData's UBound then throws.
		matCache(eCacheName).avProcessed = avProcessed
	End Sub

	''' <summary>
	''' Returns avProcessed(lPref) directly, with only the upper bound guarded. For an array whose
	''' upper bound is 10, lPref 10 gives the stored value and 11 gives Nothing. A negative lPref
	''' throws IndexOutOfRangeException.
	''' </summary>
	Public Function GetProcessedData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer) As Object
		' A key past the cache's columns (one that other versions' callers name and this catalogue lacks) is unset.
		If lPref > UBound(matCache(eCacheName).avProcessed) Then Return Nothing
		GetProcessedData = matCache(eCacheName).avProcessed(lPref)
	End Function

	''' <summary>
	''' Reads one grid cell, returned as Object though it holds a String or Nothing. Only the field
	''' index is checked. For a grid sized (8, 5), lPref 9 gives Nothing, while lPref 3 with lRow 6
	''' throws IndexOutOfRangeException.
	''' </summary>
	Public Function GetRawData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer, ByRef lRow As Integer) As Object
		' First index is the field (preference), second is the row, matching the layout built by
		' ReDimRawData. A key past the cache's columns is unset, as in GetProcessedData.
		If lPref > UBound(matCache(eCacheName).asRaw, 1) Then Return Nothing
		GetRawData = matCache(eCacheName).asRaw(lPref, lRow)
	End Function

	''' <summary>
	''' Writes one cell with no bounds check. The grid must already cover (lPref, lRow) through
	''' ReDimRawData or UpdateRawArray, and a slot whose grid was never allocated raises
	''' NullReferenceException.
	''' </summary>
	Public Sub UpdateRawData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer, ByRef lRow As Integer, ByRef sValue As String)
		matCache(eCacheName).asRaw(lPref, lRow) = sValue
	End Sub

	''' <summary>
	''' This getter and the ones after it index matCache by the enum's numeric value and return a
	''' single field unchanged. They do not check that the slot was ever filled, so an untouched
	''' slot yields the field's default: 0 for numbers, Nothing for strings.
	''' </summary>
	Public Function GetBase(ByRef eCacheName As CacheNameEnum) As Short
		GetBase = matCache(eCacheName).iBase
	End Function

	Public Function GetTable(ByRef eCacheName As CacheNameEnum) As String
		GetTable = matCache(eCacheName).sTable
	End Function
	Public Function GetColumns(ByRef eCacheName As CacheNameEnum) As String
		GetColumns = matCache(eCacheName).sColumns
	End Function
	Public Function GetWhere(ByRef eCacheName As CacheNameEnum) As String
		GetWhere = matCache(eCacheName).sWhere
	End Function
	Public Function GetOrderBy(ByRef eCacheName As CacheNameEnum) As String
		GetOrderBy = matCache(eCacheName).sOrderBy
	End Function
	''' <summary>
	''' iFormat is not checked, so stay within 0 to GetFormatUBound. If aiFormat was never
	''' allocated, this throws NullReferenceException.
	''' </summary>
	Public Function GetFormat(ByRef eCacheName As CacheNameEnum, ByRef iFormat As Short) As Short
		GetFormat = matCache(eCacheName).aiFormat(iFormat)
	End Function
	''' <summary>
	''' UBound of an unallocated aiFormat throws rather than returning -1, so call this only once
	''' the slot's formats are set.
	''' </summary>
	Public Function GetFormatUBound(ByRef eCacheName As CacheNameEnum) As Short
		GetFormatUBound = UBound(matCache(eCacheName).aiFormat)
	End Function
	''' <summary>
	''' Gives back the stored 0 or 1; CacheTypeEnum names which is which.
	''' </summary>
	Public Function GetCacheType(ByRef eCacheName As CacheNameEnum) As Short
		GetCacheType = matCache(eCacheName).iCacheType
	End Function
	''' <summary>
	''' Converts the stored PrefCacheID to Short on return. PrefCacheID members that take
	''' CacheNameEnum numbers go up to 24 and come back unchanged.
	''' </summary>
	Public Function GetCacheID(ByRef eCacheName As CacheNameEnum) As Short
		GetCacheID = matCache(eCacheName).iCacheID
	End Function
	''' <summary>
	''' Stores the value as given, and GetLastTimer returns it as given; no other method reads it.
	''' </summary>
	Public Sub UpdateLastTimer(ByRef eCacheName As CacheNameEnum, ByRef lTimer As Integer)
		matCache(eCacheName).lLastTimer = lTimer
	End Sub
	Public Function GetLastTimer(ByRef eCacheName As CacheNameEnum) As Integer
		GetLastTimer = matCache(eCacheName).lLastTimer
	End Function

	Public Sub UpdateTimerInc(ByRef eCacheName As CacheNameEnum, ByRef iTimerInc As Short)
		matCache(eCacheName).iTimerInc = iTimerInc
	End Sub

	''' <summary>
	''' Widens the stored Short to Integer, so a value written through UpdateTimerInc comes back
	''' with the same number.
	''' </summary>
	Public Function GetTimerInc(ByRef eCacheName As CacheNameEnum) As Integer
		GetTimerInc = matCache(eCacheName).iTimerInc
	End Function

	''' <summary>
	''' Indexes matCache by the PrefCacheID's number, not by a CacheNameEnum. For example,
	''' mmCacheIDUserPrefs (2) writes the slot that CacheNameEnum calls ngCacheNamePracASPrefs (2).
	''' GetLastTimestamp must receive the same ID to read the value back.
	''' </summary>
	Public Sub UpdateLastTimestamp(ByRef ePrefCacheID As PrefCacheID, ByRef sTimestamp As String)
		matCache(ePrefCacheID).sLastTimestamp = sTimestamp
	End Sub

	Public Function GetLastTimestamp(ByRef ePrefCacheID As PrefCacheID) As String
		GetLastTimestamp = matCache(ePrefCacheID).sLastTimestamp
	End Function
	''' <summary>
	''' Sets the row count the location loaders walk. It must be no larger than UBound(asRaw, 2) of
	''' the same slot, or the loaders throw while copying.
	''' </summary>
	Public Sub UpdateLastRows(ByRef eCacheName As CacheNameEnum, ByRef iRows As Short)
		matCache(eCacheName).iLastRows = iRows
	End Sub
	''' <summary>
	''' Returns the count recorded by the last UpdateLastRows call, which is not derived from the
	''' grid itself.
	''' </summary>
	Public Function GetLastRows(ByRef eCacheName As CacheNameEnum) As Short
		GetLastRows = matCache(eCacheName).iLastRows
	End Function

#End Region


End Class

''' <summary>
''' No explicit values, so mmCacheTypeArray is 0 and mmCacheTypeSingle is 1. These are the two
''' values CacheType.iCacheType is described as holding.
''' </summary>
Public Enum CacheTypeEnum
	mmCacheTypeArray
	mmCacheTypeSingle
End Enum

''' <summary>
''' Implicitly numbered from 1, so the first run ends with mmCacheIDPreferredSchedulingLocations at
''' 13. Members set from CacheNameEnum take that enum's number, which often repeats an earlier
''' member: mmCacheIDPracOldPrefs is 1 like mmCacheIDPracMstrPrefs, and mmCacheIDPracNonRevFilters
''' is 2 like mmCacheIDUserPrefs. Equal values cannot be told apart at run time, so Select Case on
''' one also matches the other, and ToString may give either name.
''' </summary>
Public Enum PrefCacheID
	mmCacheIDPracMstrPrefs = 1
	mmCacheIDUserPrefs
	mmCacheIDTranCodeMstr
	mmCacheIDAttendingProviders
	mmCacheIDASPrefs
	mmCacheIDEnterprise
	mmCacheIDLocations
	mmCacheIDPracticePrefs
	mmCacheIDSchedulingLocations
	mmCacheIDASTooltipPrefs
	mmCacheIDPracTaxPrefs
	mmCacheIDPreferredLocations
	mmCacheIDPreferredSchedulingLocations
	' Another version's caches that InitWhere and ResetCache name (matCache slots): here the practice
	' caches of InitApp that are read for the practice, and the user's work list display (user_wl_mgr_display_prefs).
	mmCacheIDPracOldPrefs = CacheNameEnum.ngCacheNamePracBudgetPrefs
	mmCacheIDPracNonRevFilters = CacheNameEnum.ngCacheNamePracASPrefs
	mmCacheIDPracRevFilters = CacheNameEnum.ngCacheNamePracFormsPrefs
	mmCacheIDPracDoctorPrefs = CacheNameEnum.ngCacheNamePracUDPrefs
	mmCacheIDPracLocPrefs = CacheNameEnum.ngCacheNamePracAlertsPrefs
	mmCacheIDPracMAPrefs = CacheNameEnum.ngCacheNamePracTasksPrefs
	mmCacheIDPracCompNonDoctorFilters = CacheNameEnum.ngCacheNamePracDefaultsPrefs
	mmCacheIDPracCompNonRevFilters = CacheNameEnum.ngCacheNamePracMiscPrefs
	mmCacheIDPracTranCodeFilter = CacheNameEnum.ngCacheNamePracMiscPrefs2
	mmCacheIDPracESTooltipPrefs = CacheNameEnum.ngCacheNamePracMiscPrefs3
	mmCacheIDPracCustomPrefs = CacheNameEnum.ngCacheNamePracASPrefs2
	mmCacheIDPracCustomFilters = CacheNameEnum.ngCacheNamePracTaxPrefs
	mmCacheIDUserCompNonRevFilters = CacheNameEnum.ngCacheNameWLMgrDisplayPrefs
	mmCacheIDUserESTooltipPrefs = CacheNameEnum.ngCacheNameASTooltipPrefs
	''' <summary>
	''' Takes 18, the number of the ngCacheNameRenderingProviders1 slot, rather than one past
	''' mmCacheIDAttendingProviders (4).
	''' </summary>
	mmCacheIDAttendingProviders1 = CacheNameEnum.ngCacheNameRenderingProviders1
	' Person lookup (094): names its screens use.
	ngPrefCacheUser = mmCacheIDUserPrefs
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	CACHE_ALL = 200001
	''' <summary>
	''' CACHE_ALL to gePreferences carry explicit values 200001 to 200010, well above every
	''' CacheNameEnum number (0 to 48), so none of them equals a cache slot number.
	''' </summary>
	DOB_CACHE = 200002
	LocationXref = 200003
	Locations = 200004
	PREF_ENTERPRISE = 200005
	Scheduling = 200006
	UserLocPref = 200007
	UserPracticePref = 200008
	UserPref = 200009
	gePreferences = 200010
End Enum

''' <summary>
''' Implicitly numbered from 0. The TranCodeMstr modes are 0 to 6, the two attending-provider modes
''' 7 and 8, and mmCacheModeLocations0 9. The three modes the location loaders accept are 10, 11 and
''' 12. The names after them continue from ngFromCodeType (13) to Tenant (39). Names set equal to
''' earlier members reuse those numbers; for example, Locations, PMLocation_All and ngLoadLocations
''' are all 9.
''' </summary>
Public Enum CacheMode
	mmCacheModeTranCodeMstr0
	mmCacheModeTranCodeMstr1
	mmCacheModeTranCodeMstr2
	mmCacheModeTranCodeMstr3
	mmCacheModeTranCodeMstr4
	mmCacheModeTranCodeMstr5
	mmCacheModeTranCodeMstr6
	mmCacheModeAttendingProviders0
	mmCacheModeAttendingProviders1
	mmCacheModeLocations0
	mmCacheModeSchedulingLocations
	mmCacheModePreferredLocations
	mmCacheModePreferredSchedulingLocations
	' Modes the database layer names that LoadTranCodeMstr and the other loaders do not list.
	ngFromCodeType
	ngTranTSFromCodeType
	ngTranTSNesByCodeType
	ngTrans
	ngTransByCodeType
	ngTransBySelein
	ngTransByStypeAndCodeType
	CachedReferringPhysicians
	EntityAll
	EntityEntity
	EntityMaster
	EntityTransaction
	EpmiAmndPriority
	EpmiBillingOrderPriority
	EpmiLabOrderPriority
	EpmiOrderPriority
	EpmiRenderingProviders
	HL7ImagesPriority
	LocationBySegment1
	LocationBySegment2
	MasterEntity
	MasterEntityByQuery
	PMLocation_Account
	PMLocation_OrderLocations
	PMLocation_Visit
	Practice
	Tenant
	' Other names the database layer uses for the modes above.
	ngLoadLocations = mmCacheModeLocations0
	ngLoadSchedulingLocations = mmCacheModeSchedulingLocations
	''' <summary>
	''' Because this equals mmCacheModePreferredLocations (11), passing it to LoadPreferredLocations
	''' fills the array just as the mm name does. The same holds for the scheduling pair and the
	''' values 10 and 12.
	''' </summary>
	ngLoadPreferredLocations = mmCacheModePreferredLocations
	ngLoadPreferredSchedulingLocations = mmCacheModePreferredSchedulingLocations
	''' <summary>
	''' ngRenderingProviders, RenderingProviders and CachedAttendingPhysicians are all 7, while
	''' ngOrderingProviders is 8, so only the last selects mmCacheModeAttendingProviders1.
	''' </summary>
	ngRenderingProviders = mmCacheModeAttendingProviders0
	ngOrderingProviders = mmCacheModeAttendingProviders1
	Locations = mmCacheModeLocations0
	SchedulingLocations = mmCacheModeSchedulingLocations
	RenderingProviders = mmCacheModeAttendingProviders0
	CachedAttendingPhysicians = mmCacheModeAttendingProviders0
	PMLocation_All = mmCacheModeLocations0
	''' <summary>
	''' AllTeamCodes through AllActiveTeamCodes map in order onto mmCacheModeTranCodeMstr0 to
	''' mmCacheModeTranCodeMstr6, values 0 to 6.
	''' </summary>
	AllTeamCodes = mmCacheModeTranCodeMstr0
	CommonTeamCodes = mmCacheModeTranCodeMstr1
	PatientTeamCodes = mmCacheModeTranCodeMstr2
	CommonTransmitTeamCodes = mmCacheModeTranCodeMstr3
	PatientTransmitTeamCodesbyPriority = mmCacheModeTranCodeMstr4
	AllContracts = mmCacheModeTranCodeMstr5
	AllActiveTeamCodes = mmCacheModeTranCodeMstr6
End Enum

''' <summary>
''' Each member's value is its matCache slot. ngCacheNameUndefined is 0, the named caches run from 1
''' to 25, and the added caches continue from ngSmartClientCache (26) to ngPracWorkflow (48). The
''' aliases below reuse those slots. Writing through ngPracticePrefCache and reading through
''' ngCacheNamePracticePrefs (both 3) therefore touch the same CacheType.
''' </summary>
Public Enum CacheNameEnum
	ngCacheNameUndefined
	ngCacheNamePracBudgetPrefs
	ngCacheNamePracASPrefs
	ngCacheNamePracticePrefs
	ngCacheNamePracFormsPrefs
	ngCacheNamePracUDPrefs
	ngCacheNamePracAlertsPrefs
	ngCacheNamePracTasksPrefs
	ngCacheNamePracDefaultsPrefs
	ngCacheNamePracMiscPrefs
	ngCacheNameUserPrefs
	ngCacheNameASPrefs
	ngCacheNameTranCodeMstr
	ngCacheNameRenderingProviders
	ngCacheNameLocations
	ngCacheNameEnterprise
	ngCacheNamePreferredLocations
	ngCacheNameSchedulingLocations
	ngCacheNameRenderingProviders1
	ngCacheNamePracMiscPrefs2
	ngCacheNameASTooltipPrefs
	ngCacheNameWLMgrDisplayPrefs
	ngCacheNamePracMiscPrefs3
	ngCacheNamePracASPrefs2
	ngCacheNamePracTaxPrefs
	ngCacheNamePreferredSchedulingLocations
	' Caches the database layer names that have no entry in InitApp; each takes the next slot.
	ngSmartClientCache
	ngSmartViewCache
	ngReportCache
	ngCSISCache
	ngOtherPracticeCache
	ngReportObjectCache
	ngSmartPartsPrefCache
	ngIpro4CentralizedConfigCache
	ngWebfolders2PrefCache
	ngPracticePref54Cache
	ngAnalyticsPrefCache
	ngUserAppPrefCache
	ngPracCDSConfig
	ngPracCoding
	ngPracEncounterRules
	ngPracGeneral
	ngPracImgCapture
	ngPracInterop
	ngPracPOS
	ngPracPopups
	ngPracPrinting
	ngPracTemplates
	ngPracWorkflow
	' AppClassInit asks whether InitApp has set the catalogue up by another version's cache name, and
	' CheckValidCache rebuilds "the practice pref cache" by one: here the practice preferences.
	xS_FUNCTIONS = ngCacheNamePracticePrefs
	''' <summary>
	''' Slot 3, shared with xS_FUNCTIONS, ngPracticePrefCache and ngPracPrefCache.
	''' </summary>
	ngSecondaryPracticeCache = ngCacheNamePracticePrefs
	' Other names the database layer uses for the caches above.
	ngPracticePrefCache = ngCacheNamePracticePrefs
	ngPracPrefCache = ngCacheNamePracticePrefs
	ngUserPrefCache = ngCacheNameUserPrefs
	' GetUserPref's user cache of the keys from 7000 up: InitApp's only user cache with that base.
	ngUserPref54Cache = ngCacheNameWLMgrDisplayPrefs
	ngEnterprisePrefCache = ngCacheNameEnterprise
	ngEntPrefCache = ngCacheNameEnterprise
	ngAppointmentSchedulingPrefCache = ngCacheNameASPrefs
	ngApptSchPrefCache = ngCacheNameASPrefs
	ngASToolTipPrefCache = ngCacheNameASTooltipPrefs
	ngApptSchTooltipCache = ngCacheNameASTooltipPrefs
	''' <summary>
	''' ngTransTypeCache and ngTranCodeMstr both resolve to slot 12.
	''' PrefCacheID.mmCacheIDTranCodeMstr is 3, so the two enums do not agree on this cache's
	''' number.
	''' </summary>
	ngTransTypeCache = ngCacheNameTranCodeMstr
	ngTranCodeMstr = ngCacheNameTranCodeMstr
	ngRenderingProviderCache = ngCacheNameRenderingProviders
	ngProviderCache = ngCacheNameRenderingProviders
	''' <summary>
	''' ngProviderCache2 names slot 18 (ngCacheNameRenderingProviders1), while ngProviderCache and
	''' ngRenderingProviderCache name slot 13.
	''' </summary>
	ngProviderCache2 = ngCacheNameRenderingProviders1
	ngLocationCache = ngCacheNameLocations
	ngAppointmentSchedulingStatusLocationCache = ngCacheNameSchedulingLocations
	ngSchedLocation = ngCacheNameSchedulingLocations
	''' <summary>
	''' ngEmployeeLocationCache is slot 16 and ngEmployeeSchedulingStatusLocationCache is slot 25.
	''' These are the slots LoadPreferredLocations and LoadPreferredSchedulingLocations read.
	''' </summary>
	ngEmployeeLocationCache = ngCacheNamePreferredLocations
	ngEmployeeSchedulingStatusLocationCache = ngCacheNamePreferredSchedulingLocations
End Enum

''' <summary>
''' Keys numbered from 4001, nearly all with explicit values. Many later names are set equal to an
''' earlier member and share its number, so ToString of such a value may return any of those names.
''' Lookups see the number, not the name: UD_DEMO1, PATIENT_UD1 and epmReportudDemo1 all mean 4008.
''' </summary>
Public Enum EnterprisePreferenceKeyID
	mmEntMaxChartNotesBytes = 4001
	mmEntExternalIDInd = 4002
	mmEntExternalIDDescription = 4003
	mmEntProviderSubgrouping1 = 4004
	mmEntProviderSubgrouping2 = 4005
	mmEntNYHCRAInd = 4006
	mmEntClinicRateSimSite = 4007
	mmEntDefinedDemo1Caption = 4008
	mmEntDefinedDemo2Caption = 4009
	mmEntDefinedDemo3Caption = 4010
	mmEntDefinedDemo4Caption = 4011
	mmEntDefinedDemo1Required = 4012
	mmEntDefinedDemo2Required = 4013
	mmEntDefinedDemo3Required = 4014
	mmEntDefinedDemo4Required = 4015
	mmEntDefinedDemo1RequiredForChart = 4016
	mmEntDefinedDemo2RequiredForChart = 4017
	mmEntDefinedDemo3RequiredForChart = 4018
	mmEntDefinedDemo4RequiredForChart = 4019
	mmEntPracticePayersInd = 4020
	mmEntPracticeProvidersInd = 4021
	mmEntPracticeFacilityInd = 4022
	mmEntStoredProcPath = 4023
	mmEntStoredProcDisplay = 4024
	mmEntEMRManualChargeProcessing = 4025
	mmEntMNSaveChartNoteInd = 4026
	mmEntArchiveElectronicSendFiles = 4027
	mmEntRVU1 = 4028
	mmEntRVU2 = 4029
	mmEntRVU3 = 4030
	mmEntRVU4 = 4031
	mmEntThirdMilleniumFileInd = 4032
	mmEntArchiveStatments = 4033
	mmEntArchiveERAFiles = 4034
	mmEntLocationSubgrouping1 = 4035
	mmEntLocationSubgrouping2 = 4036
	mmEntSelfPayDescription = 4037
	mmEntExtManualChargeProcessing = 4038
	mmEntPayerSubgrouping1 = 4039
	mmEntPayerSubgrouping2 = 4040
	mmEntArchiveAckFiles = 4041
	mmEntTasksClaimEdits = 4042
	mmEntTasksBillingProcess = 4043
	mmEntImpersonateInd = 4044
	mmEntImpersonateUserName = 4045
	mmEntImpersonateDomain = 4046
	mmEntImpersonatePassword = 4047
	mmEntICSUseCategoryInd = 4048
	mmEntICSMaxSearchResults = 4049
	mmEntICSStoragePath = 4050
	mmEntDefinedDemo5Caption = 4051
	mmEntDefinedDemo6Caption = 4052
	mmEntDefinedDemo7Caption = 4053
	mmEntDefinedDemo8Caption = 4054
	mmEntDefinedDemo9Caption = 4055
	mmEntDefinedDemo10Caption = 4056
	mmEntDefinedDemo5Required = 4057
	mmEntDefinedDemo6Required = 4058
	mmEntDefinedDemo7Required = 4059
	mmEntDefinedDemo8Required = 4060
	mmEntDefinedDemo9Required = 4061
	mmEntDefinedDemo10Required = 4062
	mmEntDefinedDemo5RequiredForChart = 4063
	mmEntDefinedDemo6RequiredForChart = 4064
	mmEntDefinedDemo7RequiredForChart = 4065
	mmEntDefinedDemo8RequiredForChart = 4066
	mmEntDefinedDemo9RequiredForChart = 4067
	mmEntDefinedDemo10RequiredForChart = 4068
	mmEntEntityInd = 4069
	mmEntWriteEPMInfoXMLInd = 4070
	mmEntEncounterRateBillingStatusInd = 4071
	mmEntArchive277Files = 4072
	mmEntICSRemoteScanningInd = 4073
	mmEntDefinedDemographic1Caption = 4074
	mmEntDefinedDemographic2Caption = 4075
	mmEntDefinedDemographic3Caption = 4076
	mmEntDefinedDemographic4Caption = 4077
	mmEntDefinedDemographic1Required = 4078
	mmEntDefinedDemographic2Required = 4079
	mmEntDefinedDemographic3Required = 4080
	mmEntDefinedDemographic4Required = 4081
	mmEntPatientAlerts = 4082
	mmEntICSCompressImage = 4083
	mmEntDisplayUDSFields = 4084
	mmEntInterfaceReorderCharges = 4085
	mmEntUDSHomelessStatusRequired = 4086
	mmEntUDSMigrantWorkerStatusRequired = 4087
	mmEntUDSLanguageBarrierRequired = 4088
	mmEntUDSPrimaryMedicalCoverageRequired = 4089
	mmEntLocationMstrCaption = 4090
	mmEntICSChartAlertInd = 4091
	mmEntRVU5 = 4092
	mmEntRVU6 = 4093
	mmEntRVU7 = 4094
	mmEntRVU8 = 4095
	mmEntICSMaxOCRDocuments = 4096
	mmEntLookupUDDemoNbr = 4097
	mmEntICSMaxScanningServices = 4098
	mmEntICSMaxDPI = 4099
	mmEntEnterpriseChartInd = 4100
	mmEntContractSubgrouping1 = 4101
	mmEntContractSubgrouping2 = 4102
	mmEntUDSPublicHousingPriCareRequired = 4103
	mmEntUDSSchoolBasedHlthCenterRequired = 4104
	mmEntPatientBalanceAlerts = 4105
	mmEntMultipleCoPayInd = 4106
	' Enterprise settings the business model reads (113): posted charges may be held, and the
	' co-pay of a practice's specialty.
	Charge_Posting_Hold_Enabled = 4301
	PREF_PMA_COPAY_SPECIALTY = 4302
	' Card-payment gateway settings of the enterprise (178 PaymentProcessing): which gateways are on,
	' the name each is shown by, and the gateway sign-in. They are the enterprise's card vendors, vendor
	' 1 being Instamed and vendor 2 Transfirst, as a practice's cc_vendor_id numbers them.
	CPPEnableTransfirst = mmEntCCVendor2Ind
	CPPEnableInstamed = mmEntCCVendor1Ind
	CPPTransfirstBrandName = mmEntCCVendor2Name
	CPPInstamedBrandName = mmEntCCVendor1Name
	CPPTransFirstUserName = mmEntCCVendor2Uname
	CPPTransFirstPassword = mmEntCCVendor2Pwd
	''' <summary>
	''' Numbering resumes at 4107 after the 4301 and 4302 entries. A member added here without a
	''' value would take one more than the member above it, so give new keys explicit numbers.
	''' </summary>
	mmEntICSPracticeQuickFile = 4107
	mmEntExternalID = 4108
	mmEntEMPIUrl = 4109
	mmEntReasonCodeSub1 = 4110
	mmEntReasonCodeSub2 = 4111
	mmEntBatchGroupings = 4112
	mmEntRaceRequired = 4113
	mmEntEthnicityRequired = 4114
	mmEntUDSTribalAffiliationRequired = 4115
	mmEntUDSBloodQuantumRequired = 4116
	mmEntUDSVeteranStatusRequired = 4117
	mmEntICSPrintWatermark = 4118
	mmEntICSWatermarkText = 4119
	mmEntICSWaterMarkOrientation = 4120
	mmEntICSWatermarkFontsize = 4121
	mmEntCommunityCodeRequired = 4122
	mmEntCaseManagement = 4123
	mmEntHeadofHousehold = 4124
	mmEntUDSIHSEligibilityStatusRequired = 4125
	mmEntUDSTribalClassificationRequired = 4126
	mmEntUDSDecendancyRequired = 4127
	mmEntUDSFamilyInformationRequired = 4128
	mmEntDefinedDemo11Caption = 4129
	mmEntDefinedDemo12Caption = 4130
	mmEntDefinedDemo13Caption = 4131
	mmEntDefinedDemo14Caption = 4132
	mmEntDefinedDemo11Required = 4133
	mmEntDefinedDemo12Required = 4134
	mmEntDefinedDemo13Required = 4135
	mmEntDefinedDemo14Required = 4136
	mmEntGeneralShowEthnicity = 4137
	mmEntGeneralShowRace = 4138
	mmEntUDSShowEthnicity = 4139
	mmEntUDSShowRace = 4140
	mmEntDefinedDemo11RequiredForChart = 4141
	mmEntDefinedDemo12RequiredForChart = 4142
	mmEntDefinedDemo13RequiredForChart = 4143
	mmEntDefinedDemo14RequiredForChart = 4144
	mmEntCCProcessInd = 4145
	mmEntCCVendor1Ind = 4146
	mmEntCCVendor2Ind = 4147
	mmEntCCVendor1Uname = 4148
	mmEntCCVendor1Pwd = 4149
	mmEntCCVendor2Uname = 4150
	mmEntCCVendor2Pwd = 4151
	mmEntCCVendor1Name = 4152
	mmEntCCVendor2Name = 4153
	mmEntEnableAdvSimMode = 4154
	mmEntDefinedPricing1Name = 4155
	mmEntDefinedPricing2Name = 4156
	mmPricingRegionSelfPayLib = 4157
	mmPricingRegionLib = 4158
	mmEntRentalBillling = 4159
	mmTransBatchCategoryInd = 4160
	mmTransBatchCategory = 4161
	mmEntTaskSubgrouping1 = 4162
	mmEntTaskSubgrouping2 = 4163
	mmEntDiagnosisSubgrouping1 = 4164
	mmEntDiagnosisSubgrouping2 = 4165
	mmEntBirthMothersFullNameInd = 4166
	mmEntUDVendorMatch1 = 4167
	mmEntUDVendorMatch2 = 4168
	mmEntUDVendorMatch3 = 4169
	mmEntUDVendorMatch4 = 4170
	mmEntUDVendorMatch5 = 4171
	mmEntUDVendorMatch6 = 4172
	mmEntUDVendorMatch7 = 4173
	mmEntUDVendorMatch8 = 4174
	mmEntUDVendorMatch9 = 4175
	mmEntUDVendorMatch10 = 4176
	mmUseDefaultLib = 4177
	mmRequireEffLoc = 4178
	USE_SELF_PAY_PREF = 4179
	CLAIM_PAID_INS_DEF = 4180
	' Load of an active station row in any practice of the user (017 ActiveStations).
	ngpUserSpecificPreferences = 4181
	' Search of a contract's service items narrowed to point-of-sale items (216 Search).
	kePrefContractModePointOfSaleFilter = 4182
	' Alerts of the user's own tasks (115 SessionAlerts): the user is passed to the alert lookup.
	mmgluTask = 4183
	' Another version's names for the person's client-defined field captions (143 SignificantEvents).
	PersonUD1 = mmEntDefinedDemo1Caption
	''' <summary>
	''' PersonUD1 to PersonUD4 are 4008 to 4011, PersonUD5 to PersonUD10 are 4051 to 4056, and
	''' PersonUD11 to PersonUD14 are 4129 to 4132, because the caption keys sit in three separate
	''' runs.
	''' </summary>
	PersonUD2 = mmEntDefinedDemo2Caption
	PersonUD3 = mmEntDefinedDemo3Caption
	PersonUD4 = mmEntDefinedDemo4Caption
	PersonUD5 = mmEntDefinedDemo5Caption
	PersonUD6 = mmEntDefinedDemo6Caption
	PersonUD7 = mmEntDefinedDemo7Caption
	PersonUD8 = mmEntDefinedDemo8Caption
	PersonUD9 = mmEntDefinedDemo9Caption
	PersonUD10 = mmEntDefinedDemo10Caption
	PersonUD11 = mmEntDefinedDemo11Caption
	PersonUD12 = mmEntDefinedDemo12Caption
	PersonUD13 = mmEntDefinedDemo13Caption
	PersonUD14 = mmEntDefinedDemo14Caption
	' Another version's name (005 ExternalMpi) for the enterprise's external system.
	Enterprise_ExtSysID = mmEntExternalID
	' Another version's names (166 SystemSetup, 024 AppHelper): the image storage path, the
	' user-defined demographic captions and the one searched on, and the Windows account used
	' for impersonation.
	MIM_CACHEDIRECTORY = mmEntICSStoragePath
	''' <summary>
	''' Shares 4050 with MIM_CACHEDIRECTORY and mmEntICSStoragePath.
	''' </summary>
	eFDMMasterFileLocation = mmEntICSStoragePath
	UD_DEMO1 = mmEntDefinedDemo1Caption
	UD_DEMO2 = mmEntDefinedDemo2Caption
	UD_DEMO3 = mmEntDefinedDemo3Caption
	UD_DEMO4 = mmEntDefinedDemo4Caption
	UD_DEMO5 = mmEntDefinedDemo5Caption
	UD_DEMO6 = mmEntDefinedDemo6Caption
	UD_DEMO7 = mmEntDefinedDemo7Caption
	UD_DEMO8 = mmEntDefinedDemo8Caption
	UD_DEMO9 = mmEntDefinedDemo9Caption
	UD_DEMO10 = mmEntDefinedDemo10Caption
	UD_DEMO11 = mmEntDefinedDemo11Caption
	UD_DEMO12 = mmEntDefinedDemo12Caption
	UD_DEMO13 = mmEntDefinedDemo13Caption
	UD_DEMO14 = mmEntDefinedDemo14Caption
	UD_SEARCH_FIELD = mmEntLookupUDDemoNbr
	''' <summary>
	''' BDW_NTUSER is 4045, BDW_NTPASSWORD 4047 and BDW_NTDOMAIN 4046, so the listing order differs
	''' from the numeric order.
	''' </summary>
	BDW_NTUSER = mmEntImpersonateUserName
	BDW_NTPASSWORD = mmEntImpersonatePassword
	BDW_NTDOMAIN = mmEntImpersonateDomain
	' Search/add/remove lists (144 SearchAddRemove): remove library items of other practices too,
	' search diagnoses through the coding library, and start service-item searches on all items
	' rather than the default SIM library.
	ngeIGNORE_LIBRARY_SECURITY_PRACTICE_LOCK_ID = 4184
	USE_CODING_LIBRARY = 4185
	ServiceItemsSearchDefaultSimLibrary = 4186
	' Alerts may be written for all practices of the enterprise (235 SystemForms alert notes).
	ngAllowAlertsAllPractices = 4187
	' Eligibility and referral (100 EligibilityReferral): benefits set up by payer; the signature choice.
	BenefitsPayerSetup = 9601
	SIGNATURE_SELECTION = 9602
	' Scheduling reports (219 Sql.Scheduling): the provider subgrouping labels, and the enterprise's
	' user-defined demographic fields 2-14.
	PROVIDER_CUSTOM_SUB1_DESC = mmEntProviderSubgrouping1
	PROVIDER_CUSTOM_SUB2_DESC = mmEntProviderSubgrouping2
	''' <summary>
	''' EP_UDdem02 to EP_UDdem14 run from 9741 to 9753, one per field, so field n is 9739 + n. The
	''' run starts at field 2.
	''' </summary>
	EP_UDdem02 = 9741
	EP_UDdem03 = 9742
	EP_UDdem04 = 9743
	EP_UDdem05 = 9744
	EP_UDdem06 = 9745
	EP_UDdem07 = 9746
	EP_UDdem08 = 9747
	EP_UDdem09 = 9748
	EP_UDdem10 = 9749
	EP_UDdem11 = 9750
	EP_UDdem12 = 9751
	EP_UDdem13 = 9752
	EP_UDdem14 = 9753
    ' The payer filter the payer lookup (060 Insurance) reads; no member above stands for it.
    ngPayerFilter = 9801
	' Another version's names (229 ReportsFilter).
	LocationSubGroupingDesc1 = mmEntLocationSubgrouping1
	LocationSubGroupingDesc2 = mmEntLocationSubgrouping2
	LocationSubgrouping1Name = mmEntLocationSubgrouping1
	LocationSubgrouping2Name = mmEntLocationSubgrouping2
	ProviderSubGroupingDesc1 = mmEntProviderSubgrouping1
	ProviderSubGroupingDesc2 = mmEntProviderSubgrouping2
	RenderingSubgrouping1Name = mmEntProviderSubgrouping1
	RenderingSubgrouping2Name = mmEntProviderSubgrouping2
	PayerSubGroupingDesc1 = mmEntPayerSubgrouping1
	PayerSubGroupingDesc2 = mmEntPayerSubgrouping2
	PayerSubgrouping1Name = mmEntPayerSubgrouping1
	PayerSubgrouping2Name = mmEntPayerSubgrouping2
	''' <summary>
	''' Unlike the location, provider and payer names above, which point at existing keys, the
	''' reason-code, task and relationship-label names take new numbers from 9901 to 9918. They
	''' therefore read different entries from mmEntReasonCodeSub1 (4110) or mmEntTaskSubgrouping1
	''' (4162).
	''' </summary>
	ReasonCodeSubGroupingDesc1 = 9901
	ReasonCodeSubGroupingDesc2 = 9902
	ReasonCodeSubgrouping1Name = 9903
	ReasonCodeSubgrouping2Name = 9904
	SharedMtnTaskSubgroupDesc1 = 9905
	SharedMtnTaskSubgroupDesc2 = 9906
	TaskSubgrouping1Name = 9907
	TaskSubgrouping2Name = 9908
	LocationSubgrouping1RelationshipLabelPref = 9909
	LocationSubgrouping2RelationshipLabelPref = 9910
	ProviderSubgrouping1RelationshipLabelPref = 9911
	ProviderSubgrouping2RelationshipLabelPref = 9912
	ReasonCodeSubGrp1RelationshipLabelPref = 9913
	ReasonCodeSubGrp2RelationshipLabelPref = 9914
	PrimaryPayer2SubGrp1RelationshipLabelPref = 9915
	PrimaryPayer2SubGrp2RelationshipLabelPref = 9916
	TaskSubgrouping1RelationshipLabel = 9917
	TaskSubgrouping2RelationshipLabel = 9918
	' Person lookup (094): names its screens use. 170's GetPref reads the cache entry of the last three
	' digits, so these numbers end in 501 up, which no key above ends in (they read as unset).
	ActivateMultipleEthnicitiesForChart = 94501
	''' <summary>
	''' Each carries its own explicit value, 94501 to 94651 in steps of one, so their last three
	''' digits run from 501 to 651.
	''' </summary>
	ActivateMultipleRacesForChart = 94502
	ApDictUsr10Lbl = 94503
	ApDictUsr11Lbl = 94504
	ApDictUsr12Lbl = 94505
	ApDictUsr13Lbl = 94506
	ApDictUsr14Lbl = 94507
	ApDictUsr1Lbl = 94508
	ApDictUsr2Lbl = 94509
	ApDictUsr3Lbl = 94510
	ApDictUsr4Lbl = 94511
	ApDictUsr5Lbl = 94512
	ApDictUsr6Lbl = 94513
	ApDictUsr7Lbl = 94514
	ApDictUsr8Lbl = 94515
	ApDictUsr9Lbl = 94516
	BaseEthnicity = 94517
	BL_ENABLE_SELFPAY = 94518
	CCDSingleMultiCode = 94519
	Church = 94520
	DisplayEthnicityForChartInd = 94521
	DisplayRaceForChartInd = 94522
	eDashboardUseUDS = 94523
	eDashboardViewRace = 94524
	EligibilityRestrictViewPayers = 94525
	EnableDataCollectionFunctionality = 94526
	enarCBD50Required = 94527
	EntPrefDocumentOrganization = 94528
	ENTPREFIDMULTIPLERACES = 94529
	ENTPREFIDRACE = 94530
	EthnicityMode = 94531
	FirstLanguage = 94532
	IncludePrimaryCarePhysician = 94533
	LimitPracIDsOnLookup = 94534
	MULTI_ETHNICITY = 94535
	MULTI_RACE = 94536
	MULTIPLE_RACES_ORDERED_ENABLED = 94537
	MULTIPLE_UDS_RACES_ORDERED_ENABLED = 94538
	MultiRaceMode = 94539
	ngeEnterpriseMDISearchPersonMaxRows = 94540
	ngenterpriseBasedPayerMaster = 94541
	ngMultiPracticeOrganization = 94542
	ObsoleteRaceMultiselectInd = 94543
	ObsoleteRaceUdsMultiselectInd = 94544
	PERSONLU_CHURCH_LABEL = 94545
	PERSONLU_CHURCH_MANDATORY = 94546
	PERSONLU_COMMCODE_LABEL = 94547
	PERSONLU_COMMCODE_MANDATORY = 94548
	PERSONLU_LANG_LABEL = 94549
	PERSONLU_LANG_MANDATORY = 94550
	PERSONLU_MANDATORY_STATE_LICENSE_1 = 94551
	PERSONLU_MANDATORY_STATE_LICENSE_2 = 94552
	PERSONLU_MANDATORY_UD1_FLD = 94553
	PERSONLU_MANDATORY_UD2_FLD = 94554
	PERSONLU_MANDATORY_UD3_FLD = 94555
	PERSONLU_MANDATORY_UD4_FLD = 94556
	PERSONLU_MANDATORY_UD5_FLD = 94557
	PERSONLU_RACE_LABEL = 94558
	PERSONLU_RELIGI_LABEL = 94559
	PERSONLU_RELIGI_MANDATORY = 94560
	PERSONLU_UD10_MANDATORY = 94561
	PERSONLU_UD11_LABEL = 94562
	PERSONLU_UD11_MANDATORY = 94563
	PERSONLU_UD12_LABEL = 94564
	PERSONLU_UD12_MANDATORY = 94565
	PERSONLU_UD13_LABEL = 94566
	PERSONLU_UD13_MANDATORY = 94567
	PERSONLU_UD14_LABEL = 94568
	PERSONLU_UD14_MANDATORY = 94569
	PERSONLU_UD15_MANDATORY = 94570
	PERSONLU_UD1_LABEL = 94571
	PERSONLU_UD1_MANDATORY = 94572
	PERSONLU_UD2_LABEL = 94573
	PERSONLU_UD2_MANDATORY = 94574
	PERSONLU_UD3_LABEL = 94575
	PERSONLU_UD3_MANDATORY = 94576
	PERSONLU_UD4_LABEL = 94577
	PERSONLU_UD4_MANDATORY = 94578
	PERSONLU_UD5_LABEL = 94579
	PERSONLU_UD5_MANDATORY = 94580
	PERSONLU_UD6_LABEL = 94581
	PERSONLU_UD6_LOOKUP = 94582
	PERSONLU_UD6_MANDATORY = 94583
	PERSONLU_UD6_VERBOSE = 94584
	PERSONLU_UD7_LABEL = 94585
	PERSONLU_UD7_MANDATORY = 94586
	PERSONLU_UD8_LABEL = 94587
	PERSONLU_UD8_MANDATORY = 94588
	PERSONLU_UD9_LABEL = 94589
	PERSONLU_UD9_MANDATORY = 94590
	PERSONOTH_UD10_LABEL = 94591
	PERSONOTH_UD8_LABEL = 94592
	PERSONOTH_UD9_LABEL = 94593
	PERSONREL_UD5_LABEL = 94594
	PERSONREL_UD6_LABEL = 94595
	PERSONREL_UD7_LABEL = 94596
	PN_ENABLE_UD_20 = 94597
	PN_ENABLE_UD_21 = 94598
	PN_WANT_ETHNICITY = 94599
	PN_WANT_RACE = 94600
	PSN_ADD_COMM_CODE_MANDATORY = 94601
	PSN_ADD_DESCENDANCY_MANDATORY = 94602
	PSN_ADD_GRD_FAMMEMB_MANDATORY = 94603
	PSN_ADD_HOH_MANDATORY = 94604
	PSN_ADD_IHS_ELIG_STAT_MANDATORY = 94605
	PSN_ADD_MANDATORY_UD7_FLD = 94606
	PSN_ADD_MANDATORY_UD8_FLD = 94607
	PSN_ADD_MANDATORY_UD9_FLD = 94608
	PSN_ADD_PDP_MANDATORY = 94609
	PSN_ADD_TRIBAL_CLASS_MANDATORY = 94610
	Race = 94611
	RELATE_FIELD_1_LABEL = 94612
	RELATE_FIELD_1_MANDATORY = 94613
	RELATE_FIELD_2_LABEL = 94614
	RELATE_FIELD_2_MANDATORY = 94615
	RELATE_FIELD_3_LABEL = 94616
	RELATE_FIELD_3_MANDATORY = 94617
	RELATE_FIELD_4_LABEL = 94618
	RELATE_FIELD_4_MANDATORY = 94619
	Religion = 94620
	REQUIRE_ETHNICITY_VERIFICATION = 94621
	REQUIRE_MULTI_RACE_VERIFICATION = 94622
	SEPARATESTATELICENSE = 94623
	ShowCCDTemplate = 94624
	UDField10Label = 94625
	UDField11Label = 94626
	UDField12Label = 94627
	UDField13Label = 94628
	UDField14Label = 94629
	UDField1Label = 94630
	UDField2Label = 94631
	UDField3Label = 94632
	UDField4Label = 94633
	UDField5Label = 94634
	UDField6Label = 94635
	UDField7Label = 94636
	UDField8Label = 94637
	UDField9Label = 94638
	UDS1Label = 94639
	UDSEthnicity = 94640
	UDSRaceLabel = 94641
	USE_MANDATORY_CHURCH = 94642
	USE_MANDATORY_LANG = 94643
	USE_MANDATORY_RACE = 94644
	USE_MANDATORY_RELIG = 94645
	USEMANDEPCOLL = 94646
	USEMANDEPREL = 94647
	USEMANDOTHER = 94648
	USEMANDRACELANGRELIGUNEM = 94649
	USEMANDREL = 94650
	USEMANDRELATION = 94651
	' Enterprise preferences the encounter payer (139) reads; no key above stands for them.
	SpecialtySpecificCopays = 13901
	APP_USE_GRID_INSURANCE_TYPE = 13902
	PricingRegionLocationAlert = 13903
	' General reports (082 Sql.General): the task subgrouping and user-defined demographic labels
	' under their names there; the others have no key above, so they take 82501 up (ending, as 094's do, where no first key ends).
	TaskSubgrouping1 = mmEntTaskSubgrouping1
	TaskSubgrouping2 = mmEntTaskSubgrouping2
	enTaskSubgrouping1 = mmEntTaskSubgrouping1
	enTaskSubgrouping2 = mmEntTaskSubgrouping2
	UserDefinedDemographics1 = mmEntDefinedDemo1Caption
	UserDefinedDemographics2 = mmEntDefinedDemo2Caption
	UserDefinedDemographics3 = mmEntDefinedDemo3Caption
	UserDefinedDemographics4 = mmEntDefinedDemo4Caption
	UserDefinedDemographics5 = mmEntDefinedDemo5Caption
	UserDefinedDemographics6 = mmEntDefinedDemo6Caption
	UserDefinedDemographics7 = mmEntDefinedDemo7Caption
	UserDefinedDemographics8 = mmEntDefinedDemo8Caption
	UserDefinedDemographics9 = mmEntDefinedDemo9Caption
	UserDefinedDemographics10 = mmEntDefinedDemo10Caption
	UserDefinedDemographics11 = mmEntDefinedDemo11Caption
	UserDefinedDemographics12 = mmEntDefinedDemo12Caption
	UserDefinedDemographics13 = mmEntDefinedDemo13Caption
	UserDefinedDemographics14 = mmEntDefinedDemo14Caption
	EPK_UD_DEMOGRAPHIC_FIELD_1_LABEL = mmEntDefinedDemo1Caption
	EPK_UD_DEMOGRAPHIC_FIELD_2_LABEL = mmEntDefinedDemo2Caption
	EPK_UD_DEMOGRAPHIC_FIELD_3_LABEL = mmEntDefinedDemo3Caption
	EPK_UD_DEMOGRAPHIC_FIELD_4_LABEL = mmEntDefinedDemo4Caption
	EPK_UD_DEMOGRAPHIC_FIELD_5_LABEL = mmEntDefinedDemo5Caption
	EPK_UD_DEMOGRAPHIC_FIELD_6_LABEL = mmEntDefinedDemo6Caption
	EPK_UD_DEMOGRAPHIC_FIELD_7_LABEL = mmEntDefinedDemo7Caption
	EPK_UD_DEMOGRAPHIC_FIELD_8_LABEL = mmEntDefinedDemo8Caption
	EPK_UD_DEMOGRAPHIC_FIELD_9_LABEL = mmEntDefinedDemo9Caption
	EPK_UD_DEMOGRAPHIC_FIELD_10_LABEL = mmEntDefinedDemo10Caption
	EPK_UD_DEMOGRAPHIC_FIELD_11_LABEL = mmEntDefinedDemo11Caption
	EPK_UD_DEMOGRAPHIC_FIELD_12_LABEL = mmEntDefinedDemo12Caption
	EPK_UD_DEMOGRAPHIC_FIELD_13_LABEL = mmEntDefinedDemo13Caption
	EPK_UD_DEMOGRAPHIC_FIELD_14_LABEL = mmEntDefinedDemo14Caption
	''' <summary>
	''' The run goes from PatientInfoEntryUserDef4 (4011) straight to PatientInfoEntryUserDef11
	''' (4129), the eleventh caption key.
	''' </summary>
	PatientInfoEntryUserDef1 = mmEntDefinedDemo1Caption
	PatientInfoEntryUserDef2 = mmEntDefinedDemo2Caption
	PatientInfoEntryUserDef3 = mmEntDefinedDemo3Caption
	PatientInfoEntryUserDef4 = mmEntDefinedDemo4Caption
	PatientInfoEntryUserDef11 = mmEntDefinedDemo11Caption
	PatientInfoEntryUserDef12 = mmEntDefinedDemo12Caption
	PatientInfoEntryUserDef13 = mmEntDefinedDemo13Caption
	PatientInfoEntryUserDef14 = mmEntDefinedDemo14Caption
	''' <summary>
	''' MiCustomCategory2 to MiCustomCategory7 take 82501 to 82506; the run starts at category 2.
	''' </summary>
	MiCustomCategory2 = 82501
	MiCustomCategory3 = 82502
	MiCustomCategory4 = 82503
	MiCustomCategory5 = 82504
	MiCustomCategory6 = 82505
	MiCustomCategory7 = 82506
	CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_1 = 82507
	CLIENT_DEFINED_CAPITATION_SUBGROUPING_DESC_2 = 82508
	EPHomelessDWLabel = 82509
	BackLoadPayerEPM = 82510
	EnterprisePreference_RegionalDefaults_State = 82511
	EnterprisePreference_Reports_UseTempTables = 82512
	' Another version's names (243 Sql.Financial), joined by what each report does with them:
	' the UDS columns shown or hidden, the payers of the practice's master files, the text of rows
	' with no payer, the transaction batch category caption, the pricing captions, the subgrouping
	' labels, and the captions of user-defined demographic fields (the fallback "ud_demoN") and
	' vendor-matching fields ("Vendor Matching UDn").
	useNewPreferencSet = mmEntDisplayUDSFields
	''' <summary>
	''' All eighteen names from useNewPreferencSet to UDS equal mmEntDisplayUDSFields, 4084, so
	''' whichever of them a report passes, the same enterprise entry is read.
	''' </summary>
	epmReportData = mmEntDisplayUDSFields
	epAllowBlankUDSFields = mmEntDisplayUDSFields
	epAdvanceEncounter = mmEntDisplayUDSFields
	UseUdsCodedSets = mmEntDisplayUDSFields
	UseDtlUDS = mmEntDisplayUDSFields
	UseDerbySpyglass = mmEntDisplayUDSFields
	UD_HOMELESS_STATUS_SWITCH = mmEntDisplayUDSFields
	UDS_LABELS_ARE_CHANGED = mmEntDisplayUDSFields
	UDS_ENABLED = mmEntDisplayUDSFields
	UDS_CODING_ENABLED = mmEntDisplayUDSFields
	UDSReporting = mmEntDisplayUDSFields
	Prac_UDS_Version = mmEntDisplayUDSFields
	HOMELESS_STAT_PREF_TAB = mmEntDisplayUDSFields
	DisplayUDSCodes4084 = mmEntDisplayUDSFields
	Allow_Other_Demographics_Tab = mmEntDisplayUDSFields
	intServerRelease = mmEntDisplayUDSFields
	UDS = mmEntDisplayUDSFields
	''' <summary>
	''' The twelve names from here to BASE_PAYER_MASTER_FILE_ON_ENTERPRISE_FILE all equal
	''' mmEntPracticePayersInd, 4020.
	''' </summary>
	epmReportPayerFilter = mmEntPracticePayersInd
	epKeyUsePayerMstrPracticeMstrFilesRelationship = mmEntPracticePayersInd
	epDeactivatePayersAndGrantors = mmEntPracticePayersInd
	ePMMultiClearinghouseInd = mmEntPracticePayersInd
	dtmReleaseDate = mmEntPracticePayersInd
	WoPrLevel = mmEntPracticePayersInd
	SHARED_PAYER = mmEntPracticePayersInd
	SET_UP_DEFAULTS_PAYERS = mmEntPracticePayersInd
	Misc_Enterprise_Pref_UDS_Payers_By_Practice = mmEntPracticePayersInd
	MasterFilesByPractice = mmEntPracticePayersInd
	EMROPTCUST = mmEntPracticePayersInd
	BASE_PAYER_MASTER_FILE_ON_ENTERPRISE_FILE = mmEntPracticePayersInd
	''' <summary>
	''' The nine names from here to Financial_Class_Default all equal mmEntSelfPayDescription, 4037.
	''' </summary>
	NoPayerBucket = mmEntSelfPayDescription
	Misc_Enterprise_Pref_Pat_Resp_Unassigned_Payer_ID = mmEntSelfPayDescription
	epWorkPayerDescriptionPatientPaperclaim = mmEntSelfPayDescription
	PATIENT_PAYER_NAME = mmEntSelfPayDescription
	EmpSelfPayerDesc = mmEntSelfPayDescription
	EPMDebtStatusStmtHdrFinancialClass = mmEntSelfPayDescription
	ACCOUNT_NO_RESPONSIBILITY_CAPTION = mmEntSelfPayDescription
	c_enterprisename = mmEntSelfPayDescription
	Financial_Class_Default = mmEntSelfPayDescription
	''' <summary>
	''' The eight names from here to c_localtransbatchcategory all equal mmTransBatchCategory, 4161,
	''' not mmTransBatchCategoryInd (4160).
	''' </summary>
	Trans_BatchCategory = mmTransBatchCategory
	TransBatchCategory = mmTransBatchCategory
	BatchCategory = mmTransBatchCategory
	EPM_BATCH_CATEGORY = mmTransBatchCategory
	USER_DEFINED_TRANSACTION_BATCH_CATEGORY = mmTransBatchCategory
	epBusinessUnit = mmTransBatchCategory
	ENTERPRISE_PREFERRED_SPECIALTIES = mmTransBatchCategory
	c_localtransbatchcategory = mmTransBatchCategory
	''' <summary>
	''' The rate and pricing names pair 1 with 4155 and 2 with 4156. DefaultUserDefinedPricing14155
	''' and DefaultUserDefinedPricing24156 end in the key they equal.
	''' </summary>
	USER_DEFINED_RATE_1 = mmEntDefinedPricing1Name
	USER_DEFINED_RATE_2 = mmEntDefinedPricing2Name
	EPM_SIM_PRIM_REASON_NO = mmEntDefinedPricing1Name
	EPM_SIM_SEC_REASON_NO = mmEntDefinedPricing2Name
	DefaultUserDefinedPricing14155 = mmEntDefinedPricing1Name
	DefaultUserDefinedPricing24156 = mmEntDefinedPricing2Name
	NXG_PRODUCT_LABEL_PRESET_LOCATION_SUBGRP_1 = mmEntLocationSubgrouping1
	NXG_PRODUCT_LABEL_PRESET_LOCATION_SUBGRP_2 = mmEntLocationSubgrouping2
	NXG_PRODUCT_LABEL_PRESET_PROVIDER_SUBGRP_1 = mmEntProviderSubgrouping1
	NXG_PRODUCT_LABEL_PRESET_PROVIDER_SUBGRP_2 = mmEntProviderSubgrouping2
	NXG_PRODUCT_LABEL_PRESET_PAYER_SUBGRP_1 = mmEntPayerSubgrouping1
	NXG_PRODUCT_LABEL_PRESET_PAYER_SUBGRP_2 = mmEntPayerSubgrouping2
	NXG_PRODUCT_LABEL_PRESET_REASON_CODE_SUBGRP_1 = mmEntReasonCodeSub1
	NXG_PRODUCT_LABEL_PRESET_REASON_CODE_SUBGRP_2 = mmEntReasonCodeSub2
	''' <summary>
	''' CodingGroup1Label to CodingGroup10Label start at the fifth caption. CodingGroup1Label is
	''' 4051, CodingGroup6Label is 4056, and CodingGroup7Label to CodingGroup10Label land on 4129 to
	''' 4132, the captions 11 to 14.
	''' </summary>
	CodingGroup1Label = mmEntDefinedDemo5Caption
	CodingGroup2Label = mmEntDefinedDemo6Caption
	CodingGroup3Label = mmEntDefinedDemo7Caption
	CodingGroup4Label = mmEntDefinedDemo8Caption
	CodingGroup5Label = mmEntDefinedDemo9Caption
	CodingGroup6Label = mmEntDefinedDemo10Caption
	CodingGroup7Label = mmEntDefinedDemo11Caption
	CodingGroup8Label = mmEntDefinedDemo12Caption
	CodingGroup9Label = mmEntDefinedDemo13Caption
	CodingGroup10Label = mmEntDefinedDemo14Caption
	CountyLabel = mmEntDefinedDemo1Caption
	''' <summary>
	''' Each name ends with the key it equals; for example, DefaultUserDefinedDemo54051 is
	''' mmEntDefinedDemo5Caption, 4051.
	''' </summary>
	DefaultUserDefinedDemo14008 = mmEntDefinedDemo1Caption
	DefaultUserDefinedDemo24009 = mmEntDefinedDemo2Caption
	DefaultUserDefinedDemo34010 = mmEntDefinedDemo3Caption
	DefaultUserDefinedDemo44011 = mmEntDefinedDemo4Caption
	DefaultUserDefinedDemo54051 = mmEntDefinedDemo5Caption
	DefaultUserDefinedDemo64052 = mmEntDefinedDemo6Caption
	DefaultUserDefinedDemo74053 = mmEntDefinedDemo7Caption
	DefaultUserDefinedDemo84054 = mmEntDefinedDemo8Caption
	DefaultUserDefinedDemo94055 = mmEntDefinedDemo9Caption
	DefaultUserDefinedDemo104056 = mmEntDefinedDemo10Caption
	ENT_PREF_UD_DEMO_1_PREF_TAB = mmEntDefinedDemo1Caption
	ENT_PREF_UD_DEMO_2_PREF_TAB = mmEntDefinedDemo2Caption
	ENT_PREF_UD_DEMO_3_PREF_TAB = mmEntDefinedDemo3Caption
	ENT_PREF_UD_DEMO_4_PREF_TAB = mmEntDefinedDemo4Caption
	ENT_PREF_UD_DEMO_5_PREF_TAB = mmEntDefinedDemo5Caption
	ENT_PREF_UD_DEMO_6_PREF_TAB = mmEntDefinedDemo6Caption
	ENT_PREF_UD_DEMO_7_PREF_TAB = mmEntDefinedDemo7Caption
	ENT_PREF_UD_DEMO_8_PREF_TAB = mmEntDefinedDemo8Caption
	ENT_PREF_UD_DEMO_9_PREF_TAB = mmEntDefinedDemo9Caption
	ENT_PREF_UD_DEMO_10_PREF_TAB = mmEntDefinedDemo10Caption
	ENT_PREF_UD_DEMO_11_PREF_TAB = mmEntDefinedDemo11Caption
	ENT_PREF_UD_DEMO_12_PREF_TAB = mmEntDefinedDemo12Caption
	ENT_PREF_UD_DEMO_13_PREF_TAB = mmEntDefinedDemo13Caption
	ENT_PREF_UD_DEMO_14_PREF_TAB = mmEntDefinedDemo14Caption
	EPM_USER_DEFINED_DEMO1 = mmEntDefinedDemo1Caption
	EPM_USER_DEFINED_DEMO2 = mmEntDefinedDemo2Caption
	EPM_USER_DEFINED_DEMO3 = mmEntDefinedDemo3Caption
	EPM_USER_DEFINED_DEMO4 = mmEntDefinedDemo4Caption
	EPM_USER_DEFINED_DEMO5 = mmEntDefinedDemo5Caption
	EPM_USER_DEFINED_DEMO6 = mmEntDefinedDemo6Caption
	EPM_USER_DEFINED_DEMO7 = mmEntDefinedDemo7Caption
	EPM_USER_DEFINED_DEMO8 = mmEntDefinedDemo8Caption
	EPM_USER_DEFINED_DEMO9 = mmEntDefinedDemo9Caption
	EPM_USER_DEFINED_DEMO10 = mmEntDefinedDemo10Caption
	''' <summary>
	''' The four PEnc names continue past demo 10 onto captions 11 to 14, 4129 to 4132.
	''' </summary>
	EPM_USER_DEFINED_DEMO_PEnc01 = mmEntDefinedDemo11Caption
	EPM_USER_DEFINED_DEMO_PEnc02 = mmEntDefinedDemo12Caption
	EPM_USER_DEFINED_DEMO_PEnc03 = mmEntDefinedDemo13Caption
	EPM_USER_DEFINED_DEMO_PEnc04 = mmEntDefinedDemo14Caption
	PATIENT_UD1 = mmEntDefinedDemo1Caption
	PATIENT_UD2 = mmEntDefinedDemo2Caption
	PATIENT_UD3 = mmEntDefinedDemo3Caption
	PATIENT_UD4 = mmEntDefinedDemo4Caption
	PATIENT_UD5 = mmEntDefinedDemo5Caption
	PATIENT_UD6 = mmEntDefinedDemo6Caption
	PATIENT_UD7 = mmEntDefinedDemo7Caption
	PATIENT_UD8 = mmEntDefinedDemo8Caption
	PATIENT_UD9 = mmEntDefinedDemo9Caption
	PATIENT_UD10 = mmEntDefinedDemo10Caption
	PATIENT_UD11 = mmEntDefinedDemo11Caption
	PATIENT_UD12 = mmEntDefinedDemo12Caption
	PATIENT_UD13 = mmEntDefinedDemo13Caption
	PATIENT_UD14 = mmEntDefinedDemo14Caption
	PatientUserDefinedLabel1 = mmEntDefinedDemo1Caption
	PatientUserDefinedLabel2 = mmEntDefinedDemo2Caption
	PatientUserDefinedLabel3 = mmEntDefinedDemo3Caption
	PatientUserDefinedLabel4 = mmEntDefinedDemo4Caption
	PatientUserDefinedLabel5 = mmEntDefinedDemo5Caption
	PatientUserDefinedLabel6 = mmEntDefinedDemo6Caption
	PatientUserDefinedLabel7 = mmEntDefinedDemo7Caption
	PatientUserDefinedLabel8 = mmEntDefinedDemo8Caption
	PatientUserDefinedLabel9 = mmEntDefinedDemo9Caption
	PatientUserDefinedLabel10 = mmEntDefinedDemo10Caption
	PatientUserDefinedLabel11 = mmEntDefinedDemo11Caption
	PatientUserDefinedLabel12 = mmEntDefinedDemo12Caption
	PatientUserDefinedLabel13 = mmEntDefinedDemo13Caption
	PatientUserDefinedLabel14 = mmEntDefinedDemo14Caption
	''' <summary>
	''' RefundVendorMatchingUD1 to RefundVendorMatchingUD10 are 4167 to 4176, so field n is 4166 +
	''' n. epNameForUD_DEMOVM and vendor_matching_ud_field follow the same mapping.
	''' </summary>
	RefundVendorMatchingUD1 = mmEntUDVendorMatch1
	RefundVendorMatchingUD2 = mmEntUDVendorMatch2
	RefundVendorMatchingUD3 = mmEntUDVendorMatch3
	RefundVendorMatchingUD4 = mmEntUDVendorMatch4
	RefundVendorMatchingUD5 = mmEntUDVendorMatch5
	RefundVendorMatchingUD6 = mmEntUDVendorMatch6
	RefundVendorMatchingUD7 = mmEntUDVendorMatch7
	RefundVendorMatchingUD8 = mmEntUDVendorMatch8
	RefundVendorMatchingUD9 = mmEntUDVendorMatch9
	RefundVendorMatchingUD10 = mmEntUDVendorMatch10
	''' <summary>
	''' School2Label to School4Label are 4009 to 4011, continuing from CountyLabel at 4008.
	''' </summary>
	School2Label = mmEntDefinedDemo2Caption
	School3Label = mmEntDefinedDemo3Caption
	School4Label = mmEntDefinedDemo4Caption
	UDDemo1 = mmEntDefinedDemo1Caption
	UDDemo2 = mmEntDefinedDemo2Caption
	UDDemo3 = mmEntDefinedDemo3Caption
	UDDemo4 = mmEntDefinedDemo4Caption
	UDDemo5 = mmEntDefinedDemo5Caption
	UDDemo6 = mmEntDefinedDemo6Caption
	UDDemo7 = mmEntDefinedDemo7Caption
	UDDemo8 = mmEntDefinedDemo8Caption
	UDDemo9 = mmEntDefinedDemo9Caption
	UDDemo10 = mmEntDefinedDemo10Caption
	UDDemo11 = mmEntDefinedDemo11Caption
	UDDemo12 = mmEntDefinedDemo12Caption
	UDDemo13 = mmEntDefinedDemo13Caption
	UDDemo14 = mmEntDefinedDemo14Caption
	UDS_DEMO_1 = mmEntDefinedDemo1Caption
	UDS_DEMO_2 = mmEntDefinedDemo2Caption
	UDS_DEMO_3 = mmEntDefinedDemo3Caption
	UDS_DEMO_4 = mmEntDefinedDemo4Caption
	UDS_DEMO_5 = mmEntDefinedDemo5Caption
	UDS_DEMO_6 = mmEntDefinedDemo6Caption
	UDS_DEMO_7 = mmEntDefinedDemo7Caption
	UDS_DEMO_8 = mmEntDefinedDemo8Caption
	UDS_DEMO_9 = mmEntDefinedDemo9Caption
	UDS_DEMO_10 = mmEntDefinedDemo10Caption
	UDS_DEMO_11 = mmEntDefinedDemo11Caption
	UDS_DEMO_12 = mmEntDefinedDemo12Caption
	UDS_DEMO_13 = mmEntDefinedDemo13Caption
	UDS_DEMO_14 = mmEntDefinedDemo14Caption
	UD_DEMO1_DESC = mmEntDefinedDemo1Caption
	UD_DEMO2_DESC = mmEntDefinedDemo2Caption
	UD_DEMO3_DESC = mmEntDefinedDemo3Caption
	UD_DEMO4_DESC = mmEntDefinedDemo4Caption
	UD_DEMO5_DESC = mmEntDefinedDemo5Caption
	UD_DEMO6_DESC = mmEntDefinedDemo6Caption
	UD_DEMO7_DESC = mmEntDefinedDemo7Caption
	UD_DEMO8_DESC = mmEntDefinedDemo8Caption
	UD_DEMO9_DESC = mmEntDefinedDemo9Caption
	UD_DEMO10_DESC = mmEntDefinedDemo10Caption
	UD_DEMO11_DESC = mmEntDefinedDemo11Caption
	UD_DEMO12_DESC = mmEntDefinedDemo12Caption
	UD_DEMO13_DESC = mmEntDefinedDemo13Caption
	UD_DEMO14_DESC = mmEntDefinedDemo14Caption
	UD_DEMO1_LABEL = mmEntDefinedDemo1Caption
	UD_DEMO2_LABEL = mmEntDefinedDemo2Caption
	UD_DEMO3_LABEL = mmEntDefinedDemo3Caption
	UD_DEMO4_LABEL = mmEntDefinedDemo4Caption
	UD_DEMO5_LABEL = mmEntDefinedDemo5Caption
	UD_DEMO6_LABEL = mmEntDefinedDemo6Caption
	UD_DEMO7_LABEL = mmEntDefinedDemo7Caption
	UD_DEMO8_LABEL = mmEntDefinedDemo8Caption
	UD_DEMO9_LABEL = mmEntDefinedDemo9Caption
	UD_DEMO10_LABEL = mmEntDefinedDemo10Caption
	UD_DEMO11_LABEL = mmEntDefinedDemo11Caption
	UD_DEMO12_LABEL = mmEntDefinedDemo12Caption
	UD_DEMO13_LABEL = mmEntDefinedDemo13Caption
	UD_DEMO14_LABEL = mmEntDefinedDemo14Caption
	USER_DEF_DEMO1 = mmEntDefinedDemo1Caption
	USER_DEF_DEMO2 = mmEntDefinedDemo2Caption
	USER_DEF_DEMO3 = mmEntDefinedDemo3Caption
	USER_DEF_DEMO4 = mmEntDefinedDemo4Caption
	USER_DEF_DEMO5 = mmEntDefinedDemo5Caption
	USER_DEF_DEMO6 = mmEntDefinedDemo6Caption
	USER_DEF_DEMO7 = mmEntDefinedDemo7Caption
	USER_DEF_DEMO8 = mmEntDefinedDemo8Caption
	USER_DEF_DEMO9 = mmEntDefinedDemo9Caption
	USER_DEF_DEMO10 = mmEntDefinedDemo10Caption
	USER_DEF_DEMO11 = mmEntDefinedDemo11Caption
	USER_DEF_DEMO12 = mmEntDefinedDemo12Caption
	USER_DEF_DEMO13 = mmEntDefinedDemo13Caption
	USER_DEF_DEMO14 = mmEntDefinedDemo14Caption
	UserDefinedFieldHeading1 = mmEntDefinedDemo1Caption
	UserDefinedFieldHeading2 = mmEntDefinedDemo2Caption
	UserDefinedFieldHeading3 = mmEntDefinedDemo3Caption
	UserDefinedFieldHeading4 = mmEntDefinedDemo4Caption
	UserDefinedFieldHeading5 = mmEntDefinedDemo5Caption
	UserDefinedFieldHeading6 = mmEntDefinedDemo6Caption
	UserDefinedFieldHeading7 = mmEntDefinedDemo7Caption
	UserDefinedFieldHeading8 = mmEntDefinedDemo8Caption
	UserDefinedFieldHeading9 = mmEntDefinedDemo9Caption
	UserDefinedFieldHeading10 = mmEntDefinedDemo10Caption
	UserDefinedFieldHeading11 = mmEntDefinedDemo11Caption
	UserDefinedFieldHeading12 = mmEntDefinedDemo12Caption
	UserDefinedFieldHeading13 = mmEntDefinedDemo13Caption
	UserDefinedFieldHeading14 = mmEntDefinedDemo14Caption
	epNameForUD_DEMO1 = mmEntDefinedDemo1Caption
	epNameForUD_DEMO2 = mmEntDefinedDemo2Caption
	epNameForUD_DEMO3 = mmEntDefinedDemo3Caption
	epNameForUD_DEMO4 = mmEntDefinedDemo4Caption
	epNameForUD_DEMO5 = mmEntDefinedDemo5Caption
	epNameForUD_DEMO6 = mmEntDefinedDemo6Caption
	epNameForUD_DEMO7 = mmEntDefinedDemo7Caption
	epNameForUD_DEMO8 = mmEntDefinedDemo8Caption
	epNameForUD_DEMO9 = mmEntDefinedDemo9Caption
	epNameForUD_DEMO10 = mmEntDefinedDemo10Caption
	epNameForUD_DEMO11 = mmEntDefinedDemo11Caption
	epNameForUD_DEMO12 = mmEntDefinedDemo12Caption
	epNameForUD_DEMO13 = mmEntDefinedDemo13Caption
	epNameForUD_DEMO14 = mmEntDefinedDemo14Caption
	epNameForUD_DEMOVM1 = mmEntUDVendorMatch1
	epNameForUD_DEMOVM2 = mmEntUDVendorMatch2
	epNameForUD_DEMOVM3 = mmEntUDVendorMatch3
	epNameForUD_DEMOVM4 = mmEntUDVendorMatch4
	epNameForUD_DEMOVM5 = mmEntUDVendorMatch5
	epNameForUD_DEMOVM6 = mmEntUDVendorMatch6
	epNameForUD_DEMOVM7 = mmEntUDVendorMatch7
	epNameForUD_DEMOVM8 = mmEntUDVendorMatch8
	epNameForUD_DEMOVM9 = mmEntUDVendorMatch9
	epNameForUD_DEMOVM10 = mmEntUDVendorMatch10
	epmReportudDemo1 = mmEntDefinedDemo1Caption
	epmReportudDemo2 = mmEntDefinedDemo2Caption
	epmReportudDemo3 = mmEntDefinedDemo3Caption
	epmReportudDemo4 = mmEntDefinedDemo4Caption
	epmReportudDemo5 = mmEntDefinedDemo5Caption
	epmReportudDemo6 = mmEntDefinedDemo6Caption
	epmReportudDemo7 = mmEntDefinedDemo7Caption
	epmReportudDemo8 = mmEntDefinedDemo8Caption
	epmReportudDemo9 = mmEntDefinedDemo9Caption
	epmReportudDemo10 = mmEntDefinedDemo10Caption
	epmReportudDemo11 = mmEntDefinedDemo11Caption
	epmReportudDemo12 = mmEntDefinedDemo12Caption
	epmReportudDemo13 = mmEntDefinedDemo13Caption
	epmReportudDemo14 = mmEntDefinedDemo14Caption
	prefEnterEPMUserDemo1 = mmEntDefinedDemo1Caption
	prefEnterEPMUserDemo2 = mmEntDefinedDemo2Caption
	prefEnterEPMUserDemo3 = mmEntDefinedDemo3Caption
	prefEnterEPMUserDemo4 = mmEntDefinedDemo4Caption
	prefEnterEPMUserDemo5 = mmEntDefinedDemo5Caption
	prefEnterEPMUserDemo6 = mmEntDefinedDemo6Caption
	prefEnterEPMUserDemo7 = mmEntDefinedDemo7Caption
	prefEnterEPMUserDemo8 = mmEntDefinedDemo8Caption
	prefEnterEPMUserDemo9 = mmEntDefinedDemo9Caption
	prefEnterEPMUserDemo10 = mmEntDefinedDemo10Caption
	prefEnterEPMUserDemo11 = mmEntDefinedDemo11Caption
	prefEnterEPMUserDemo12 = mmEntDefinedDemo12Caption
	prefEnterEPMUserDemo13 = mmEntDefinedDemo13Caption
	prefEnterEPMUserDemo14 = mmEntDefinedDemo14Caption
	vendor_matching_ud_field1 = mmEntUDVendorMatch1
	vendor_matching_ud_field2 = mmEntUDVendorMatch2
	vendor_matching_ud_field3 = mmEntUDVendorMatch3
	vendor_matching_ud_field4 = mmEntUDVendorMatch4
	vendor_matching_ud_field5 = mmEntUDVendorMatch5
	vendor_matching_ud_field6 = mmEntUDVendorMatch6
	vendor_matching_ud_field7 = mmEntUDVendorMatch7
	vendor_matching_ud_field8 = mmEntUDVendorMatch8
	vendor_matching_ud_field9 = mmEntUDVendorMatch9
	vendor_matching_ud_field10 = mmEntUDVendorMatch10
	' Whether the 1099 line-of-business columns are shown (243 modActDtl); no source gives its number.
	' It only needs to be unique, and as 170 reads an enterprise preference at its number Mod 1000, its
	' remainder is one no key above uses.
	EPM_LOB_1099_ENABLED = 243501
	' Another version's names (243 modEncounterRates): the payers of the practice's master files, and
	' the UDS columns shown or hidden.
	USE_SECURED_PRACTICES_FOR_FILTERS = mmEntPracticePayersInd
	''' <summary>
	''' Shares 4084 with the UDS names above, just as USE_SECURED_PRACTICES_FOR_FILTERS shares 4020
	''' with the practice-payer names.
	''' </summary>
	CONFIG_MULTIPLE_FACILITIES = mmEntDisplayUDSFields
	' 043's statement parameter mappings: the self-pay financial class text.
	FIN_CL_SELF = mmEntSelfPayDescription
	' Enterprise preferences the preference screens (200) read and write; no key above stands for them
	' (numbers ending in 501 up, as 094's: 170 reads the cache entry of the last three digits).
	eSelfPayDesc = mmEntSelfPayDescription
	''' <summary>
	''' 200501 to 200700 are given in order, one per name. The EnterpriseSearch block that follows
	''' restarts at 200501, so each of its names has the same value as a name here; for example,
	''' AddressTypeRequired and ASGenderTab are both 200502. Once converted to a number, the two
	''' cannot be told apart, and Select Case on one matches the other.
	''' </summary>
	ASEmployerTab = 200501
	ASGenderTab = 200502
	ASResEthnicityTab = 200503
	ASResLanguageTab = 200504
	ASResRaceTab = 200505
	CPUMCClientDefined1 = 200506
	CPUMCClientDefined10 = 200507
	CPUMCClientDefined11 = 200508
	CPUMCClientDefined12 = 200509
	CPUMCClientDefined13 = 200510
	CPUMCClientDefined14 = 200511
	CPUMCClientDefined2 = 200512
	CPUMCClientDefined3 = 200513
	CPUMCClientDefined4 = 200514
	CPUMCClientDefined5 = 200515
	CPUMCClientDefined6 = 200516
	CPUMCClientDefined7 = 200517
	CPUMCClientDefined8 = 200518
	CPUMCClientDefined9 = 200519
	CPUMCClientDefinedStatus1 = 200520
	CPUMCClientDefinedStatus10 = 200521
	CPUMCClientDefinedStatus11 = 200522
	CPUMCClientDefinedStatus12 = 200523
	CPUMCClientDefinedStatus13 = 200524
	CPUMCClientDefinedStatus14 = 200525
	CPUMCClientDefinedStatus2 = 200526
	CPUMCClientDefinedStatus3 = 200527
	CPUMCClientDefinedStatus4 = 200528
	CPUMCClientDefinedStatus5 = 200529
	CPUMCClientDefinedStatus6 = 200530
	CPUMCClientDefinedStatus7 = 200531
	CPUMCClientDefinedStatus8 = 200532
	CPUMCClientDefinedStatus9 = 200533
	DEFAULT_CLIENT_PASSWORD = 200534
	EP_PATIENT_INDICATOR_ADMISSION_DATE = 200535
	EP_PATIENT_INDICATOR_CELL_PHONE = 200536
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_1 = 200537
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_2 = 200538
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_3 = 200539
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_4 = 200540
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_5 = 200541
	EP_PATIENT_INDICATOR_CUSTOM_DATA_FIELD_6 = 200542
	EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_1_ENABLED = 200543
	EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_2_ENABLED = 200544
	EP_PATIENT_INDICATOR_CUSTOM_DATA_PICKLIST_3_ENABLED = 200545
	EP_PATIENT_INDICATOR_DIL_USER_CANCEL = 200546
	EP_PATIENT_INDICATOR_DIL_USER_CONFIRM = 200547
	EP_PATIENT_INDICATOR_DIL_USER_DECEASED = 200548
	EP_PATIENT_INDICATOR_DIL_USER_VOICEMAIL_LEFT = 200549
	EP_PATIENT_INDICATOR_DISPOSITION = 200550
	EP_PATIENT_INDICATOR_DOB = 200551
	EP_PATIENT_INDICATOR_FIRST_NAME = 200552
	EP_PATIENT_INDICATOR_HOME_PHONE = 200553
	EP_PATIENT_INDICATOR_INSURANCE = 200554
	EP_PATIENT_INDICATOR_LAST_NAME = 200555
	EP_PATIENT_INDICATOR_MIDDLE_NAME = 200556
	EP_PATIENT_INDICATOR_PACE_ACTIVE_HOLD = 200557
	EP_PATIENT_INDICATOR_PACE_CRITICAL = 200558
	EP_PATIENT_INDICATOR_PACE_INDICATOR_1 = 200559
	EP_PATIENT_INDICATOR_PACE_INDICATOR_2 = 200560
	EP_PATIENT_INDICATOR_PACE_INDICATOR_3 = 200561
	EP_PATIENT_INDICATOR_PACE_INDICATOR_4 = 200562
	EP_PATIENT_INDICATOR_PACE_INDICATOR_5 = 200563
	EP_PATIENT_INDICATOR_PACE_INDICATOR_6 = 200564
	EP_PATIENT_INDICATOR_PACE_INDICATOR_7 = 200565
	EP_PATIENT_INDICATOR_PACE_INDICATOR_8 = 200566
	EP_PATIENT_INDICATOR_PACE_SOFT_WARN = 200567
	EP_PATIENT_INDICATOR_PACE_TOP_10 = 200568
	EP_PATIENT_INDICATOR_PRIMARY_PHONE = 200569
	EP_PATIENT_INDICATOR_RELATIVE_PHONE_1 = 200570
	EP_PATIENT_INDICATOR_RELATIVE_PHONE_1_LABEL = 200571
	EP_PATIENT_INDICATOR_SSNNUM = 200572
	EP_PATIENT_INDICATOR_TREND_DURING_DROP = 200573
	EP_PATIENT_INDICATOR_TYPE = 200574
	EP_PATIENT_PHONE_USETELECOM = 200575
	EP_SCHEDULING_INDICATOR_ADMITTING_PHYSICIAN = 200576
	EP_SCHEDULING_INDICATOR_AMB_ADM_TYPE = 200577
	EP_SCHEDULING_INDICATOR_AMB_STAT_ADM_VISIT = 200578
	EP_SCHEDULING_INDICATOR_AMB_STAT_DISCHARGE_VISIT = 200579
	EP_SCHEDULING_INDICATOR_CHARGE_EVER = 200580
	EP_SCHEDULING_INDICATOR_CHARGE_FACILITY = 200581
	EP_SCHEDULING_INDICATOR_CHARGE_LAST_OCCURRENCE = 200582
	EP_SCHEDULING_INDICATOR_CHARGE_NONE = 200583
	EP_SCHEDULING_INDICATOR_CHARGE_PROFESSIONAL = 200584
	EP_SCHEDULING_INDICATOR_CPT_BODY_SYSTEM = 200585
	EP_SCHEDULING_INDICATOR_CPT_FACTS = 200586
	EP_SCHEDULING_INDICATOR_CPT_SEC_CATS = 200587
	EP_SCHEDULING_INDICATOR_EVALUATION_REASON = 200588
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_1 = 200589
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_2 = 200590
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_3 = 200591
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_4 = 200592
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_5 = 200593
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_6 = 200594
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_7 = 200595
	EP_SCHEDULING_INDICATOR_LOG_FILE_LAST_RECORD_8 = 200596
	EP_SCHEDULING_INDICATOR_NEW_APPT_TYPE = 200597
	EnableClassificationBeneficiary = 200598
	EnablePBCommunityCode = 200599
	EnablePBIHSEligibility = 200600
	EnableUDSDescendancy = 200601
	EnableUDSFamilyInformation = 200602
	EnableUDSVeteranStatus = 200603
	MoveProvisionToDeposit = 200604
	OrderEntry_TaxByLine = 200605
	RequiredUserUdt1 = 200606
	RequiredUserUdt10 = 200607
	RequiredUserUdt11 = 200608
	RequiredUserUdt12 = 200609
	RequiredUserUdt13 = 200610
	RequiredUserUdt14 = 200611
	RequiredUserUdt2 = 200612
	RequiredUserUdt3 = 200613
	RequiredUserUdt4 = 200614
	RequiredUserUdt5 = 200615
	RequiredUserUdt6 = 200616
	RequiredUserUdt7 = 200617
	RequiredUserUdt8 = 200618
	RequiredUserUdt9 = 200619
	ShowClassificationBeneficiary = 200620
	ShowCommunityCode = 200621
	ShowDescendancy = 200622
	ShowEligibilityStatus = 200623
	ShowFamilyInformation = 200624
	ShowHeadOfHousehold = 200625
	ShowUserUdt1 = 200626
	ShowUserUdt10 = 200627
	ShowUserUdt11 = 200628
	ShowUserUdt12 = 200629
	ShowUserUdt13 = 200630
	ShowUserUdt14 = 200631
	ShowUserUdt2 = 200632
	ShowUserUdt3 = 200633
	ShowUserUdt4 = 200634
	ShowUserUdt5 = 200635
	ShowUserUdt6 = 200636
	ShowUserUdt7 = 200637
	ShowUserUdt8 = 200638
	ShowUserUdt9 = 200639
	ShowVeteranStatus = 200640
	StimulusReports_RequireUds_Homeless_Status = 200641
	TransFirstActive = 200642
	TransFirstDisplayName = 200643
	UDSBloodQuantumTab = 200644
	UDSFeatures = 200645
	UDSHomelessStatusTab = 200646
	UDSLangBarrierTab = 200647
	UDSMigrantTab = 200648
	UDSPrimarycoverageTab = 200649
	UDSPublicHousingTab = 200650
	UDSSchoolBasedHealthCenterTab = 200651
	UDSTribalAffiliationTab = 200652
	UDShmls = 200653
	USAePayActive = 200654
	USAePayDisplayName = 200655
	UdsBqs = 200656
	UdsLbs = 200657
	UdsMwS = 200658
	UdsPcs = 200659
	UdsPhPcs = 200660
	UdsShcs = 200661
	UdsTaS = 200662
	UsePIEthnicityControl = 200663
	UsePIRaceControl = 200664
	UseUdsData = 200665
	UserUdt1 = 200666
	UserUdt10 = 200667
	UserUdt11 = 200668
	UserUdt12 = 200669
	UserUdt13 = 200670
	UserUdt14 = 200671
	UserUdt2 = 200672
	UserUdt3 = 200673
	UserUdt4 = 200674
	UserUdt5 = 200675
	UserUdt6 = 200676
	UserUdt7 = 200677
	UserUdt8 = 200678
	UserUdt9 = 200679
	cmbChurch = 200680
	cmbLanguage = 200681
	cmbReligion = 200682
	eNYHCRASurcharge = 200683
	ehr_charge_tank = 200684
	evidors_computing_bmc_enable = 200685
	nForm = 200686
	user_defined_text_1 = 200687
	user_defined_text_10 = 200688
	user_defined_text_11 = 200689
	user_defined_text_12 = 200690
	user_defined_text_13 = 200691
	user_defined_text_14 = 200692
	user_defined_text_2 = 200693
	user_defined_text_3 = 200694
	user_defined_text_4 = 200695
	user_defined_text_5 = 200696
	user_defined_text_6 = 200697
	user_defined_text_7 = 200698
	user_defined_text_8 = 200699
	user_defined_text_9 = 200700
	' The enterprise search keys the practice preferences (200) read as EnterpriseSearch.<key>: EnterpriseSearch names the group, not a key, and each key reads as the member after it.
	EnterpriseSearch = 200501
	AddressTypeRequired = 200502
	AliasMRNRequired = 200503
	BLP1CandidateColumn = 200504
	BLP1CandidateTableID = 200505
	BLP2CandidateColumn = 200506
	BLP2CandidateTableID = 200507
	BLP3CandidateColumn = 200508
	BLP3CandidateTableID = 200509
	BLP4CandidateColumn = 200510
	BLP4CandidateTableID = 200511
	BUP1CandidateColumn = 200512
	BUP1CandidateTableID = 200513
	BUP2CandidateColumn = 200514
	BUP2CandidateTableID = 200515
	BirthDateRequired = 200516
	CellPhoneRequired = 200517
	CityRequired = 200518
	EmailRequired = 200519
	FirstNameRequired = 200520
	HomeAddressRequired = 200521
	HomePhoneRequired = 200522
	IsFirstNameCandidateField = 200523
	LastNameRequired = 200524
	MiddleNameRequired = 200525
	MobileRequired = 200526
	NLP1CandidateColumn = 200527
	NLP1CandidateTableID = 200528
	NLP2CandidateColumn = 200529
	NLP2CandidateTableID = 200530
	NLP3CandidateColumn = 200531
	NLP3CandidateTableID = 200532
	NLP4CandidateColumn = 200533
	NLP4CandidateTableID = 200534
	NormalizedFirstNameCandidateField = 200535
	NormalizedFirstNameCandidateFieldTableID = 200536
	NormalizedGenderCandidateField = 200537
	NormalizedGenderCandidateFieldTableID = 200538
	NormalizedLastNameCandidateField = 200539
	NormalizedLastNameCandidateFieldTableID = 200540
	NormalizedMiddleNameCandidateField = 200541
	NormalizedMiddleNameCandidateFieldTableID = 200542
	OnePointIDRequired = 200543
	SexRequired = 200544
	SocSecNoRequired = 200545
	StateRequired = 200546
	WorkPhoneExtnRequired = 200547
	WorkPhoneRequired = 200548
	''' <summary>
	''' 200549, the same value as EP_PATIENT_INDICATOR_DIL_USER_VOICEMAIL_LEFT.
	''' </summary>
	ZipRequired = 200549
	' Another version's names (010 ReportDesigner): the provider and location subgrouping labels.
	Provider_SubGroup1 = mmEntProviderSubgrouping1
	Provider_SubGroup2 = mmEntProviderSubgrouping2
	Location_SubGroup1 = mmEntLocationSubgrouping1
	Location_SubGroup2 = mmEntLocationSubgrouping2
End Enum

''' <summary>
''' Display formats of cached columns (CacheType.aiFormat). The numbers are the database layer's
''' TransTypeFormat codes, as in FormatCopy.
''' </summary>
Public Enum FormatTypes
	''' <summary>
	''' Phone and PhoneNbr are both 5, ZipCode and Zip both 19, and MultiLineChar and TrimTranNotes
	''' both 53, so each pair is one format code under two names.
	''' </summary>
	Phone = 5
	ZipCode = 19
	''' <summary>
	''' The brackets let a keyword serve as a member name. Boolean is 29 and YNBoolean is 45, two
	''' distinct codes.
	''' </summary>
	[Boolean] = 29
	MultiLineChar = 53
	' Another version's names (243 Sql.Financial) for MITAREXReportColumns.FormatCol: the 170
	' TransTypeFormat codes the other financial report setups set on the same columns.
	Currency = 11
	CurrencyShowZero = 67
	''' <summary>
	''' Integer is 24, not the 9 that FormatCopy calls mmFormatInt and this enum calls VendorNumber.
	''' </summary>
	[Integer] = 24
	Name = 16
	OrdinalNbrWithLZeros = 87
	PhoneNbr = 5
	SSN = 7
	ShortDate = 13
	ShortDateWithSlashes = 39
	' The time columns (170 TransTypeFormat.mmFormatTimeChar4); no setup sets a number on them.
	ShortTime = 14
	TrimTranNotes = 53
	VendorNumber = 9
	YNBoolean = 45
	Zip = 19
	''' <summary>
	''' 75 differs from Zip and ZipCode (19), so Zip5 is a separate format code rather than another
	''' name for those.
	''' </summary>
	Zip5 = 75
End Enum
