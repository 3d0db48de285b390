' Keeps the per-slot filters and refresh markers of the shared matCache array, and copies column
' subsets of cached tables out to callers. InitWhere must run after mcMisc holds the practice,
' user and enterprise IDs: it writes each slot's sWhere (and, for two location slots, sTable) from
' those IDs and sets every slot it touches to mmInitTimestamp with a zero timer. ResetCache later
' returns chosen groups of slots to that same timestamp and timer, leaving their filters alone.
' The Load methods read a slot's iLastRows and asRaw grid and keep the rows a mode selects. They
' hand back a compacted 1-based array whose second bound is the match count, or (0, 0) when
' nothing matches.
Imports GalraNo.Epm.Components.Misc
Imports System.Runtime.InteropServices
Imports System.Security

Partial Public Class MITAREXApp

#Region "initialization"
	''' <summary>
	''' The filters embed the IDs as they are at call time, so they keep the old IDs after a
	''' practice or user change until this runs again. Every slot set here also gets mmInitTimestamp
	''' and lLastTimer 0, the same pair ResetCache restores.
	''' </summary>
	Public Sub InitWhere()
		'==================================================================
		' sets where to limit database selects to appropriate rows.
		'==================================================================

		'properties and methods removed from EP5Main need to set lastPacticeId and user here
		msPracticeID = mcMisc.PracticeID
		' These copies go into class fields, but every filter below reads mcMisc directly rather
		' than msPracticeID or msUserID.
		msUserID = mcMisc.User


		' matCache is indexed by members of both CacheNameEnum and PrefCacheID, so both enums
		' address slots in one array. The thirteen slots from here down to the custom filters all
		' get the same practice_id filter.
		With matCache(CacheNameEnum.ngCacheNamePracticePrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracOldPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		With matCache(PrefCacheID.mmCacheIDPracNonRevFilters)
				.sLastTimestamp = mmInitTimestamp
				.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		With matCache(PrefCacheID.mmCacheIDPracRevFilters)
				.sLastTimestamp = mmInitTimestamp
				.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracDoctorPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		With matCache(PrefCacheID.mmCacheIDPracLocPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		With matCache(PrefCacheID.mmCacheIDPracMAPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		With matCache(PrefCacheID.mmCacheIDPracCompNonDoctorFilters)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracCompNonRevFilters)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracTranCodeFilter)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracESTooltipPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracCustomPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDPracCustomFilters)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
		End With

		' The two user-level slots filter on user_id alone, with no practice condition.
		With matCache(CacheNameEnum.ngCacheNameUserPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where user_id = '" & mcMisc.User & "'"
		End With
		With matCache(PrefCacheID.mmCacheIDUserCompNonRevFilters)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where user_id = '" & mcMisc.User & "'"
		End With

		With matCache(CacheNameEnum.ngCacheNameEnterprise)  'list of all locations
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' This is the only slot filtered by enterprise_id rather than by practice or user.
			.sWhere = "where enterprise_id = '" & mcMisc.EnterpriseID & "'"
		End With

		' Both AS slots combine practice_id and user_id, so a change to either ID leaves their
		' filter stale until InitWhere runs again.
		With matCache(CacheNameEnum.ngCacheNameASPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "' and user_id = '" & mcMisc.User & "'"
		End With
		With matCache(CacheNameEnum.ngCacheNameASTooltipPrefs)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "Where practice_id = '" & mcMisc.PracticeID & "' and user_id = '" & mcMisc.User & "'"
		End With

		With matCache(CacheNameEnum.ngCacheNameRenderingProviders)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' Both rendering-provider slots get this same filter. It names provider_practice_mstr
			' and provider_mstr and equates their provider_id, so the slot's query must list both
			' tables. It keeps attending providers only when neither table's row is marked
			' deleted, and a NULL delete_ind counts as not deleted.
			.sWhere = "where practice_id = '" & mcMisc.PracticeID & "' and attending_ind = 'Y' " _
			 & "and provider_practice_mstr.provider_id = provider_mstr.provider_id " _
			 & "and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') " _
			 & "And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') "
		End With
		With matCache(CacheNameEnum.ngCacheNameRenderingProviders1)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			.sWhere = "where practice_id = '" & mcMisc.PracticeID & "' and attending_ind = 'Y' " _
			 & "and provider_practice_mstr.provider_id = provider_mstr.provider_id " _
			 & "and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') " _
			 & "And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') "
		End With

		With matCache(CacheNameEnum.ngCacheNameLocations)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' The filter uses the aliases l and lpx, so it only works against a table expression
			' that declares them. It keeps locations linked to the practice whose delete_ind is
			' NULL or not "Y".
			.sWhere = "where l.location_id = lpx.location_id " _
			 & " and lpx.practice_id = '" & mcMisc.PracticeID & "' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
		End With

		' The two branches split the query differently: one moves the joins into sTable and keeps
		' sWhere short, the other leaves sTable unassigned and packs joins, extra conditions and a
		' second query into sWhere.
		With matCache(CacheNameEnum.ngCacheNameSchedulingLocations)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			If mcMisc.PracticeID <> vbNullString Then
				' With a practice ID, the left join keeps every location linked to the practice
				' through lpx. User preference columns are filled only where a live preference row
				' exists for this user, so locations without one still appear.
				.sTable = "location_mstr l left join user_location_preferences ulp " _
				 & "on ulp.practice_id = '" & mcMisc.PracticeID & "' " _
				 & "and ulp.location_id = l.location_id and ulp.user_id = " & mcMisc.User & "AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') " _
				 & "join practice_location_xref lpx on lpx.practice_id = '" & mcMisc.PracticeID & "' " _
				 & "AND lpx.location_id = l.location_id "
				.sWhere = "where l.location_schedulable_ind='Y' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
			Else
				' Without a practice ID, the first part of sWhere keeps schedulable locations that
				' have a live preference row for the user. The part after UNION adds the remaining
				' schedulable locations, each given seq_nbr 1.
				.sWhere = "         WHERE   lpx.practice_id = '" & mcMisc.PracticeID & "' "
				.sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
				.sWhere = .sWhere & "AND    lpx.location_id = ulp.location_id "
				.sWhere = .sWhere & "AND    lpx.practice_id = ulp.practice_id "
				.sWhere = .sWhere & "and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
				.sWhere = .sWhere & "and     l.location_schedulable_ind = 'Y' "
				.sWhere = .sWhere & "and     ulp.user_id = " & mcMisc.User & " "
				.sWhere = .sWhere & "AND    (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
				' UNION requires the second select's column count and types to line up with the
				' select list the slot's query is run with, so a column added on one side must be
				' added on the other.
				.sWhere = .sWhere & "UNION "
				.sWhere = .sWhere & "select l.location_name, "
				.sWhere = .sWhere & "       l.location_id, "
				.sWhere = .sWhere & "       1 as 'seq_nbr',l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions "
				.sWhere = .sWhere & "from   location_mstr l,"
				.sWhere = .sWhere & "       practice_location_xref lpx "
				.sWhere = .sWhere & "where  lpx.practice_id = '" & mcMisc.PracticeID & "' "
				.sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
				.sWhere = .sWhere & "and    (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
				.sWhere = .sWhere & "and    l.location_schedulable_ind = 'Y' "
				' The subquery selects the outer l.location_id and tests the outer lpx, so it is
				' evaluated again for each outer row.
				.sWhere = .sWhere & "and    l.location_id not IN (  select l.location_id "
				.sWhere = .sWhere & "                               from    user_location_preferences ulp "
				.sWhere = .sWhere & "                               where   lpx.practice_id = '" & mcMisc.PracticeID & "' "
				.sWhere = .sWhere & "                               AND     lpx.practice_id = ulp.practice_id "
				.sWhere = .sWhere & "                               and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
				.sWhere = .sWhere & "                               AND     (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
				.sWhere = .sWhere & "                               and     l.location_schedulable_ind = 'Y' "
				.sWhere = .sWhere & "                               and     ulp.user_id = " & mcMisc.User & ")"
			End If
		End With

		With matCache(CacheNameEnum.ngCacheNamePreferredLocations)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' This filter names l, lpx and ulp together and requires a live ulp row for this user
			' and practice at the same location, so it matches nothing for a user without such
			' rows.
			.sWhere = "where l.location_id = lpx.location_id and ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.practice_id = lpx.practice_id and " _
				 & "(l.delete_ind IS NULL OR l.delete_ind <> 'Y') and " _
				 & "(ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.user_id = '" & mcMisc.User & "' and ulp.location_id = l.location_id ) " _
				 & "AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y')"
		End With

		With matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations)
			.sLastTimestamp = mmInitTimestamp
			.lLastTimer = 0
			' This slot is built like the scheduling-locations slot, but the inner join drops
			' locations with no preference row for the user. The branch without a practice ID also
			' stops before any UNION, so only preferred rows remain.
			If mcMisc.PracticeID <> vbNullString Then
				.sTable = "location_mstr l inner join user_location_preferences ulp " _
				 & "on ulp.practice_id = '" & mcMisc.PracticeID & "' " _
				 & "and ulp.location_id = l.location_id and ulp.user_id = " & mcMisc.User & "AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') " _
				 & "join practice_location_xref lpx on lpx.practice_id = '" & mcMisc.PracticeID & "' " _
				 & "AND lpx.location_id = l.location_id "
				.sWhere = "where l.location_schedulable_ind='Y' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
			Else
				.sWhere = "         WHERE   lpx.practice_id = '" & mcMisc.PracticeID & "' "
				.sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
				.sWhere = .sWhere & "AND    lpx.location_id = ulp.location_id "
				.sWhere = .sWhere & "AND    lpx.practice_id = ulp.practice_id "
				.sWhere = .sWhere & "and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
				.sWhere = .sWhere & "and     l.location_schedulable_ind = 'Y' "
				.sWhere = .sWhere & "and     ulp.user_id = " & mcMisc.User & " "
				.sWhere = .sWhere & "AND    (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
			End If
		End With

	End Sub'InitWhere
#End Region

	''' <summary>
	''' Each case returns a group of slots to mmInitTimestamp and a zero timer, the pair InitWhere
	''' gives them, while sWhere and sTable keep what InitWhere wrote. An ID with no matching case
	''' changes nothing, and eCacheID is never assigned despite being ByRef.
	''' </summary>
	Public Sub ResetCache(ByRef eCacheID As PrefCacheID)
		'==================================================================
		' called by Load, Add, Update, Delete to reset initial timestamp of the cache arrays
		' either when changes are made to the database tables or
		' when table data is passed from another machine in a different timezone
		'==================================================================
		Select Case eCacheID
			' The practice master case resets all thirteen practice_id-filtered slots that
			' InitWhere sets up, so a change to one practice table refreshes them together.
			Case PrefCacheID.mmCacheIDPracMstrPrefs
				With matCache(CacheNameEnum.ngCacheNamePracticePrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracOldPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracNonRevFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracRevFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracDoctorPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracLocPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracMAPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracCompNonDoctorFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracCompNonRevFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracTranCodeFilter)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracESTooltipPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracCustomPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDPracCustomFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			' Both user_id-filtered slots reset together, matching the pair InitWhere gives a
			' user-only filter.
			Case PrefCacheID.mmCacheIDUserPrefs
				With matCache(CacheNameEnum.ngCacheNameUserPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(PrefCacheID.mmCacheIDUserCompNonRevFilters)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			Case PrefCacheID.mmCacheIDASPrefs
				With matCache(CacheNameEnum.ngCacheNameASPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
			' This ID resets the AS tooltip slot, which InitWhere fills as mmCacheIDUserESTooltipPrefs.
			Case PrefCacheID.mmCacheIDASTooltipPrefs
				With matCache(CacheNameEnum.ngCacheNameASTooltipPrefs)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			' InitWhere gives this slot no filter or marker, but it is the slot LoadTranCodeMstr
			' reads, so resetting it here is the only marker change shown for it.
			Case PrefCacheID.mmCacheIDTranCodeMstr
				With matCache(CacheNameEnum.ngCacheNameTranCodeMstr)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			' Both rendering-provider slots reset together because they share one filter from
			' InitWhere.
			Case PrefCacheID.mmCacheIDAttendingProviders
				With matCache(CacheNameEnum.ngCacheNameRenderingProviders)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With
				With matCache(CacheNameEnum.ngCacheNameRenderingProviders1)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			Case PrefCacheID.mmCacheIDLocations
				With matCache(CacheNameEnum.ngCacheNameLocations)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			Case PrefCacheID.mmCacheIDSchedulingLocations
				With matCache(CacheNameEnum.ngCacheNameSchedulingLocations)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			Case PrefCacheID.mmCacheIDPreferredLocations
				With matCache(CacheNameEnum.ngCacheNamePreferredLocations)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			Case PrefCacheID.mmCacheIDPreferredSchedulingLocations
				With matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

			' The enterprise slot is reset on its own, apart from the practice and user groups.
			Case PrefCacheID.mmCacheIDEnterprise
				With matCache(CacheNameEnum.ngCacheNameEnterprise)
					.sLastTimestamp = mmInitTimestamp
					.lLastTimer = 0
				End With

		End Select

	End Sub 'ResetCache

	''' <summary>
	''' Copies chosen columns of chosen rows from the tran code slot's asRaw grid into asCacheData,
	''' which is replaced on every call. Rows and columns are 1-based, and index 0 on both axes
	''' stays empty. The array is first sized to all cache rows, filled from row 1 with matches
	''' only, then trimmed, so 10 cache rows with 3 matches go from (2, 10) to (2, 3).
	''' </summary>
	Public Sub LoadTranCodeMstr(ByRef asCacheData(,) As String _
					, ByRef eCacheMode As CacheMode _
					, ByRef sParm1 As String _
					, ByRef sParm2 As String _
					, Optional ByRef sParm3 As String = "")
		'==================================================================
		'retrieve a subset from the user defined tran_code_mstr cache
		'
		'==================================================================
		Dim iColumns As Short
		' Short counters cap the loops and the returned row count at 32767.
		Dim i As Short
		Dim iTableRows As Short
		Dim iRow As Short

		iTableRows = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).iLastRows 'the cache array itself contains all rows in tran_code_mstr
		iRow = 0
		' With no cached rows, or a mode with no case below, iRow stays 0 and the tail hands back
		' (0, 0).
		If iTableRows > 0 Then
			Select Case eCacheMode
				' Mode 0 copies every row, including rows whose column 7 is "Y", which every other
				' mode skips. Its output holds raw column 1 and then raw column 4.
				Case CacheMode.mmCacheModeTranCodeMstr0 'list of trans codes (Adjustment modal)

					iColumns = 2
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						iRow = iRow + 1
						asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
						asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
					Next i

				Case CacheMode.mmCacheModeTranCodeMstr1 'list of trans codes by proc/adj/timely/misc (Activity Log case, tran code modal)

					iColumns = 2
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						' When sParm3 is "P", a row must also lack "Y" in column 12. Any other
						' sParm3 skips that test and applies only the column 2, 3 and 7 checks.
						If sParm3 = "P" Then
							If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) = sParm1 _
								And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
								And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" _
								And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(12, i) <> "Y" Then 'ignore inactive tran_cd and allow Credit balancing, payment, and transfer transaction types in patient selection
								iRow = iRow + 1
								asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
								asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
							End If
						Else
							If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) = sParm1 _
								And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
								And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" Then    'ignore inactive tran_cd
								iRow = iRow + 1
								asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
								asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
							End If
						End If
					Next i

				' The output columns take raw columns 1, 4, 5, 6, 8, 12, 10 and 15 in that order,
				' so callers index by output position, not raw position.
				Case CacheMode.mmCacheModeTranCodeMstr2 'whole masters w/ specific trancode type (Adjustment transfer case)

					iColumns = 8
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) = sParm1 _
							And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
							And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" Then 'ignore inactive tran_cd
							iRow = iRow + 1
							asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
							asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
							asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i)
							asCacheData(4, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(6, i)
							asCacheData(5, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(8, i)
							asCacheData(6, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(12, i)
							asCacheData(7, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(10, i)
							asCacheData(8, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(15, i)
						End If
					Next i

				' Modes 3 and 4 invert the first test: they keep rows whose column 2 differs from
				' sParm1 while column 3 equals sParm2. For example, with sParm1 "A" and sParm2
				' "X", a row with column 2 "B", column 3 "X" and column 7 "N" is kept, while one
				' with column 2 "A" is dropped.
				Case CacheMode.mmCacheModeTranCodeMstr3 'reverse trancode type, 'X' status__lists ' X' status trans (reverse and delete)

					iColumns = 14
					ReDim asCacheData(iColumns, iTableRows) 'bug 1938
					For i = 1 To iTableRows
						If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) <> sParm1 _
							And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
							And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" _
						Then 'bug 1938 ;1761 bug 1948
							iRow = iRow + 1
							' The fourteen output columns take raw columns 1, 4, 2, 5, 6, 8, 9,
							' 10, 11, 12, 10, 13, 14 and 15 in order, so raw column 10 appears at
							' both output 8 and output 11.
							asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
							asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
							asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i)
							asCacheData(4, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i)
							asCacheData(5, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(6, i)
							asCacheData(6, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(8, i)
							asCacheData(7, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(9, i)
							asCacheData(8, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(10, i)
							asCacheData(9, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(11, i)
							asCacheData(10, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(12, i)
							asCacheData(11, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(10, i)
							asCacheData(12, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(13, i)
							asCacheData(13, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(14, i)
							asCacheData(14, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(15, i)
						End If
					Next i

				' Mode 4 uses mode 3's filter but returns only raw columns 1, 4 and 2.
				Case CacheMode.mmCacheModeTranCodeMstr4 'inverse trancode type, 'X' status__lists ' X' status trans (reverse)

					iColumns = 3
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) <> sParm1 _
								 And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
								 And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" Then 'ignore inactive tran_cd
							iRow = iRow + 1
							asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
							asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
							asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i)
						End If
					Next i

				' Mode 5 adds an exact match of column 8 against sParm3, so sParm3 takes part in
				' the filter here even though it is optional.
				Case CacheMode.mmCacheModeTranCodeMstr5 'eligible pay modal

					iColumns = 2
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(2, i) = sParm1 _
								 And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm2 _
								 And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" _
								 And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(8, i) = sParm3 Then 'bug 1259;ignore inactive tran_cd
							iRow = iRow + 1
							asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
							asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
						End If
					Next i

				' Mode 6 matches on columns 3 and 5 instead of 2 and 3, and also on column 6 when
				' sParm3 is not vbNullString. The output layout shifts with it: with sParm3,
				' outputs 4 and 5 take raw 6 and 8; without it, output 4 takes raw 8 and output 5
				' is left empty.
				Case CacheMode.mmCacheModeTranCodeMstr6 'user defined transcodes being displayed in encounter

					iColumns = 5
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						If sParm3 <> vbNullString Then
							If sParm3 <> vbNullString Then
								If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm1 _
							  And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i) = sParm2 _
							  And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(6, i) = sParm3 _
							  And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" Then   'ignore inactive tran_cd
									iRow = iRow + 1
									asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
									asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
									asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i)
									asCacheData(4, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(6, i)
									asCacheData(5, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(8, i)
								End If
							End If
						Else
							If matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(3, i) = sParm1 _
					And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i) = sParm2 _
					And matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(7, i) <> "Y" Then    'ignore inactive tran_cd
								iRow = iRow + 1
								asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(1, i)
								asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(4, i)
								asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(5, i)
								asCacheData(4, iRow) = matCache(CacheNameEnum.ngCacheNameTranCodeMstr).asRaw(8, i)
							End If
						End If
					Next i
			End Select
		End If
		' ReDim Preserve can only change the last dimension, which is why rows sit on the second
		' index; the column count stays as the mode chose it.
		If iRow > 0 Then
			ReDim Preserve asCacheData(iColumns, iRow)
		Else 'force the caller's UBound to 0
			ReDim asCacheData(0, 0)
		End If

	End Sub 'LoadTranCodeMstr

	''' <summary>
	''' Uses the same copy-and-trim pattern as LoadTranCodeMstr but with no row filter. Mode 0 reads
	''' the first rendering-provider slot and mode 1 the second, and each copies raw columns 1 and 2
	''' of every row. Any other mode leaves iRow at 0 and yields (0, 0).
	''' </summary>
	Public Sub LoadRenderingProviders(ByRef asCacheData(,) As String _
					, ByRef eCacheMode As CacheMode)
		Dim iColumns As Short
		Dim i As Short
		Dim iTableRows As Short
		Dim iRow As Short

		iRow = 0
		Select Case eCacheMode
			Case CacheMode.mmCacheModeAttendingProviders0 'list of alpha presorted attending providers
				' The row count is read inside each case because the two modes read different
				' slots.
				iTableRows = matCache(CacheNameEnum.ngCacheNameRenderingProviders).iLastRows
				If iTableRows > 0 Then
					iColumns = 2
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						iRow = iRow + 1
						asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameRenderingProviders).asRaw(1, i)
						asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameRenderingProviders).asRaw(2, i)
					Next i
				End If

			Case CacheMode.mmCacheModeAttendingProviders1 'list of alpha presorted attending providers
				iTableRows = matCache(CacheNameEnum.ngCacheNameRenderingProviders1).iLastRows
				If iTableRows > 0 Then
					iColumns = 3
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						iRow = iRow + 1
						asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameRenderingProviders1).asRaw(1, i)
						asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameRenderingProviders1).asRaw(2, i)
					Next i
				End If

		End Select

		If iRow > 0 Then
			ReDim Preserve asCacheData(iColumns, iRow)
		Else 'force the caller's UBound to 0
			ReDim asCacheData(0, 0)
		End If
	End Sub 'LoadRenderingProviders

	''' <summary>
	''' Handles only the Locations0 mode, copying raw columns 1 to 3 of every row in the locations
	''' slot, whose filter InitWhere ties to the current practice. Every other mode, or an empty
	''' slot, yields (0, 0).
	''' </summary>
	Public Sub LoadLocations(ByRef asCacheData(,) As String _
					, ByRef eCacheMode As CacheMode)
		Dim iColumns As Short
		Dim i As Short
		Dim iTableRows As Short
		Dim iRow As Short

		iTableRows = matCache(CacheNameEnum.ngCacheNameLocations).iLastRows
		iRow = 0
		If iTableRows > 0 Then
			Select Case eCacheMode
				Case CacheMode.mmCacheModeLocations0 'name/id for every location except sending only
					iColumns = 3
					ReDim asCacheData(iColumns, iTableRows)
					For i = 1 To iTableRows
						iRow = iRow + 1
						asCacheData(1, iRow) = matCache(CacheNameEnum.ngCacheNameLocations).asRaw(1, i)
						asCacheData(2, iRow) = matCache(CacheNameEnum.ngCacheNameLocations).asRaw(2, i)
						asCacheData(3, iRow) = matCache(CacheNameEnum.ngCacheNameLocations).asRaw(3, i)
					Next i
			End Select
		End If

		' As in the other loaders, UBound(asCacheData, 2) ends up equal to the number of rows
		' copied, and 0 when none were.
		If iRow > 0 Then
			ReDim Preserve asCacheData(iColumns, iRow)
		Else 'force the caller's UBound to 0
			ReDim asCacheData(0, 0)
		End If

	End Sub 'LoadLocations


End Class 'MITAREXApp
