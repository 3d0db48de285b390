' Loads unposted batch groups and their batches into an in-memory keyed collection, either for the
' session's practice or, when Parent is a MITAREXEntBatchGrouping, for one enterprise grouping on
' a given date. Load runs five queries built by SQL and retries them for about ten seconds until
' their row counts agree. It then walks the batch rows in order, creating a group each time the
' group key changes and attaching each batch to the latest group; Balanced and SubBatchesHaveZeros
' decide each group's Balanced flag. Current is a cursor moved by First, Previous, Next_, Last,
' Load, LoadActiveBatch and Remove. ActiveBatch is filled lazily by LoadActiveBatch, which checks
' the session's batch, reloads the collection and searches it.
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Collections
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Collection of unposted batch groups for the session's practice, or for an enterprise grouping
''' when Parent is a MITAREXEntBatchGrouping. It tracks a current group for navigation and the
''' session's active batch.
''' </summary>
Public Class MITAREXBatchGroups : Implements IEnumerable
	''' <summary>
	''' Raised only by Refresh_Renamed; nothing in this class handles it.
	''' </summary>
	Public Event Refresh()
	''' <summary>
	''' The first read, while the field is Nothing, calls LoadActiveBatch without prompting, which
	''' may clear and reload every group and move Current. If that fails the getter returns Nothing.
	''' The setter stores the value as given.
	''' </summary>
	Public Property ActiveBatch() As MITAREXBatch
		Get
			If mobjActiveBatch Is Nothing Then LoadActiveBatch()
			ActiveBatch = mobjActiveBatch
		End Get
		Set(ByVal Value As MITAREXBatch)
			mobjActiveBatch = Value
		End Set
	End Property
	Public Property Parent() As Object
		Get
			Parent = mobjParent
		End Get
		Set(ByVal Value As Object)
			mobjParent = Value
		End Set
	End Property
	''' <summary>
	''' Returns 0 while the collection is Nothing, because the getter then assigns nothing and the
	''' Short default stands.
	''' </summary>
	Public ReadOnly Property Count() As Short
		Get
			If mcolBatchGroups IsNot Nothing Then Count = mcolBatchGroups.Count
		End Get
	End Property
	''' <summary>
	''' The key's runtime type picks the lookup: Short or Integer is a position, anything else is
	''' turned into text and used as a key. Any lookup error makes the getter return Nothing instead
	''' of raising, and the setter ignores errors.
	''' </summary>
	Default Public Property Item(ByVal vKey As Object) As MITAREXBatchGroup
		Get
			On Error GoTo error_Renamed
			' VarType separates Short from Integer so the matching overload is called. A Long or
			' Double falls to the string branch, so a Long 3 is looked up as the key "3", not as
			' position 3.
			If VarType(vKey) = VariantType.Short Then
				Item = mcolBatchGroups.Item(CShort(vKey))
			ElseIf VarType(vKey) = VariantType.Integer Then 
				Item = mcolBatchGroups.Item(CInt(vKey))
			Else
				Item = mcolBatchGroups.Item(CStr(vKey))
			End If
			
			Exit Property
			
error_Renamed: 
			Item = Nothing
			
		End Get
		Set(ByVal Value As MITAREXBatchGroup)
			On Error GoTo error_Renamed
			If VarType(vKey) = VariantType.Short Then
				mcolBatchGroups.Item(CShort(vKey)) = Value
			ElseIf VarType(vKey) = VariantType.Integer Then 
				mcolBatchGroups.Item(CInt(vKey)) = Value
			Else
				mcolBatchGroups.Item(CStr(vKey)) = Value
			End If
			Exit Property
error_Renamed: 
		End Set
	End Property
	Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		
		GetEnumerator = mcolBatchGroups.GetEnumerator
		
	End Function
	
	''' <summary>
	''' Read from the shared session object on every access; the practice-mode filters in SQL use
	''' it.
	''' </summary>
	Public ReadOnly Property PracticeID() As Object
		Get
			
			PracticeID = modPass.gcMisc.PracticeID
			
		End Get
	End Property
	''' <summary>
	''' Navigation cursor. First, Previous, Next_ and Last move it as a side effect of being read;
	''' Load points it at the first group and LoadActiveBatch at the group holding the active batch.
	''' </summary>
	Public Property Current() As MITAREXBatchGroup
		Get
			Current = mobjCurrent
		End Get
		Set(ByVal Value As MITAREXBatchGroup)
			mobjCurrent = Value
		End Set
	End Property
	''' <summary>
	''' Reading this moves Current to position 0. Returns Nothing when the collection is empty or
	''' not yet created.
	''' </summary>
	Public ReadOnly Property First() As MITAREXBatchGroup
		Get
			If Not mcolBatchGroups Is Nothing Then
				If Count > 0 Then
					First = mcolBatchGroups.Item(0)
					Current = mcolBatchGroups.Item(0)
				Else
					First = Nothing
				End If
			Else
				First = Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Steps back using Current's BatchGroupNumber as the index, so it depends on numbers matching
	''' positions as Add and Remove keep them. With no Current it starts at First. At number 1 or
	''' below it returns Nothing and leaves Current alone. Example: Current numbered 3 makes Item(2)
	''' the new Current.
	''' </summary>
	Public ReadOnly Property Previous() As MITAREXBatchGroup
		Get
			If Not mcolBatchGroups Is Nothing Then
				If Count > 0 Then
					If Not Current Is Nothing Then
						If CInt(Current.BatchGroupNumber) > 1 Then
							Previous = mcolBatchGroups.Item(CInt(Current.BatchGroupNumber) - 1)
							Current = mcolBatchGroups.Item(CInt(Current.BatchGroupNumber) - 1)
						Else
							Previous = Nothing
						End If
					Else
						Previous = First
						Current = First
					End If
				Else
					Previous = Nothing
				End If
			Else
				Previous = Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Named with a trailing underscore because Next is a reserved word. Mirrors Previous: while
	''' Current's number is below Count it returns Item(number + 1) and moves Current there. With
	''' Count 5 and Current numbered 2, Item(3) becomes Current. When the number equals Count it
	''' returns Nothing.
	''' </summary>
	Public ReadOnly Property Next_() As MITAREXBatchGroup
		Get
			If Not mcolBatchGroups Is Nothing Then
				If Count > 0 Then
					If Not Current Is Nothing Then
						If CInt(Current.BatchGroupNumber) < Count Then
							Next_ = mcolBatchGroups.Item(CInt(Current.BatchGroupNumber) + 1)
							Current = mcolBatchGroups.Item(CInt(Current.BatchGroupNumber) + 1)
						Else
							Next_ = Nothing
						End If
					Else
						Next_ = First
						Current = First
					End If
				Else
					Next_ = Nothing
				End If
			Else
				Next_ = Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Position Count - 1 is the last entry under the zero-based positions First also uses. Reading
	''' it moves Current.
	''' </summary>
	Public ReadOnly Property Last() As MITAREXBatchGroup
		Get
			If Not mcolBatchGroups Is Nothing Then
				If Count > 0 Then
					Last = mcolBatchGroups.Item(Count - 1)
					Current = mcolBatchGroups.Item(Count - 1)
				Else
					Last = Nothing
				End If
			Else
				Last = Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Snapshot of the latest batch_groups timestamp for the practice, taken on each pass of Load's
	''' retry loop. CheckTimeStamp compares a fresh read against it.
	''' </summary>
	Private mobjTimeStamp As MITAREXTransTSType
	''' <summary>
	''' Groups keyed "group date,group number". It is Nothing after Destroy until InstantiateObjects
	''' runs again, so Add and Item need Clear or Load first.
	''' </summary>
	Private mcolBatchGroups As ValueKeyCollection
	''' <summary>
	''' One reusable query description shared by SQL, LoadActiveBatch and the timestamp reads. Each
	''' use calls Init first, so two queries must not be built at the same time.
	''' </summary>
	Private mobjTrans As MITAREXTransType
	Private mobjCurrent As MITAREXBatchGroup
	Private Const mmPostingInProgressFlag As String = "POSTING IN PROGRESS"
	Private Const mmDeletionInProgressFlag As String = "DELETION IN PROGRESS"
	Private mobjActiveBatch As MITAREXBatch
	Private mobjParent As Object
	''' <summary>
	''' Selects which statement SQL builds. Load runs all five.
	''' </summary>
	Private Enum BatchGroupsSqlType
		mmLoadUnpostedBatches = 0
		mmLoadUnpostedBatchGroups
		mmLoadUnpostedBatchBalance
		mmLoadUnpostedTransBalance
		mmLoadSubBatchesHaveZeroRows
	End Enum
	
	''' <summary>
	''' On a new instance Destroy has nothing to release, so this just creates the empty collection
	''' and helper objects.
	''' </summary>
	Sub New()
		
		Clear()
		
	End Sub
	
	''' <summary>
	''' Appends a new group, using the key only when one is given. It numbers the group with the new
	''' Count, so the first group gets "1", matching the numbering Previous and Next_ expect.
	''' </summary>
	Function Add(Optional ByVal sKey As String = "") As MITAREXBatchGroup
		'Adds batch group to collection
		'Returns MITAREXBatchGroup Object
		Dim objBatchGroup As New MITAREXBatchGroup
		On Error GoTo error_Renamed
		
		If Len(sKey) > 0 Then
			mcolBatchGroups.Add(objBatchGroup, sKey)
		Else
			mcolBatchGroups.Add(objBatchGroup)
		End If
		
		' Adding to a collection of 2 makes Count 3, so the group is numbered "3". Load overwrites
		' this with the database group number when that number is numeric.
		objBatchGroup.BatchGroupNumber = CStr(Count)
		
		Add = objBatchGroup
		
' Both the success path and the error path pass through here. Only the local reference is
' released; the caller already holds the returned object.
PROC_EXIT: 
		objBatchGroup = Nothing
		gcMisc.ReRaiseError()
		Exit Function
		
error_Renamed: 
		' 457 is the language's duplicate-key error number. On it, the group already stored under
		' that key is fetched, and Resume Next continues after the failed add, so that existing
		' group is renumbered and returned.
		If Err.Number = 457 Then
			objBatchGroup = mcolBatchGroups.Item(sKey)
			Resume Next
		Else
			gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
		End If
		Add = Nothing
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Does not reset ActiveBatch or Parent; only the groups, the cursor and the helper objects are
	''' replaced.
	''' </summary>
	Sub Clear()
		'Destroys then Instantiates Objects.
		
		Destroy()
		InstantiateObjects()
		
	End Sub
	
	''' <summary>
	''' Calls Destroy on every group before releasing the collection, so groups still referenced
	''' elsewhere are also torn down.
	''' </summary>
	Sub Destroy()
		'Set object references to nothing.
		Dim objBatchGroup As MITAREXBatchGroup
		
		mobjTrans = Nothing
		mobjCurrent = Nothing
		mobjTimeStamp = Nothing
		If Not mcolBatchGroups Is Nothing Then
			For	Each objBatchGroup In mcolBatchGroups
				objBatchGroup.Destroy()
				objBatchGroup = Nothing
			Next objBatchGroup
		End If
		mcolBatchGroups = Nothing
		
	End Sub
	
	''' <summary>
	''' Returns True only when every row has been processed. Integrity messages, a negative counter
	''' and errors leave it False. The optional date is used only by the enterprise filters.
	''' InstantiateObjects keeps existing groups, so calling this on a populated collection adds to
	''' it; LoadActiveBatch calls Clear first for that reason.
	''' </summary>
	Function Load(Optional ByVal sEntBatchGroupingDate As String = Nothing) As Boolean
		'Loads unposted batch group information into the collection
		'Returns True if successful
		On Error GoTo error_Renamed
		
		Dim sBatchGroup As String = String.Empty
		Dim objBatchGroup As MITAREXBatchGroup = Nothing
		Dim objBatch As MITAREXBatch = Nothing
		Dim objEntBatchGrouping As New MITAREXEntBatchGrouping
		Dim bEntBatchGrouping As Boolean
		Dim bEntGrpngStatus As Boolean
		Dim sPrevBatchGroupDate As String = String.Empty
		Dim sPrevBatchGroupNbr As String = String.Empty
		Dim sPrevEntBatchGroupDate As String = String.Empty
		Dim sPrevEntBatchGroupNbr As String = String.Empty
		Dim sPrevEntPracId As String = String.Empty
		Dim bStatus As Boolean
		
		
		Dim asBatchesData(,), asBatchGroupsData(,), asBatchBalanceData(,), asTransBalanceData(,), asSubBatchesHaveZeroData(,) As String
		Dim sEntGrpngDate As Date
		Dim iStatus As Short
		Dim iCols As Short
		Dim lBatchBalanceRowsLoaded, lRowsLoaded, lTransBalanceRowsLoaded As Integer
		Dim lBatchCnt As Integer
		Dim lBatchGroupsRowsLoaded As Integer
		Dim lPrevBatCnt As Integer
		Dim lEnterprisePracCnt As Integer
		Dim lBatchesHaveZeroRowsLoaded As Integer
		
		' Recreates the collection and helpers when a prior Destroy left them Nothing.
		InstantiateObjects()
		
		'Load unposted batches - includes batch group info
		sEntGrpngDate = Now
		'If Loading ENTERPRISE GROUPINGS the value for sEntBatchGroupingDate will be passed in
		Do While DateDiff("s", sEntGrpngDate, Now) <= 10
			' The queries run as separate statements, so changes made between them can leave their
			' row counts unequal. The loop repeats until the group count equals both the
			' batch-balance and transaction-balance counts, for at most about ten seconds after
			' the start, and the checks after the loop report any mismatch that remains.
			iStatus = SQL(BatchGroupsSqlType.mmLoadUnpostedBatches, asBatchesData, iCols, lRowsLoaded, sEntBatchGroupingDate)
			iStatus = SQL(BatchGroupsSqlType.mmLoadUnpostedBatchGroups, asBatchGroupsData, iCols, lBatchGroupsRowsLoaded, sEntBatchGroupingDate)
			iStatus = SQL(BatchGroupsSqlType.mmLoadUnpostedBatchBalance, asBatchBalanceData, iCols, lBatchBalanceRowsLoaded, sEntBatchGroupingDate)
			iStatus = SQL(BatchGroupsSqlType.mmLoadSubBatchesHaveZeroRows, asSubBatchesHaveZeroData, iCols, lBatchesHaveZeroRowsLoaded, sEntBatchGroupingDate)
			
			' The flag is never reset inside the loop, so one False result on any retry blocks the
			' load below.
			If Not objEntBatchGrouping.CheckEntGrpngStat() Then
				'Make sure that there is no unposted practice Batch Group for an INP, BAL Enterprise Batch Group
				'If there are unposted batches the function will return true if Not an ACP
				bEntGrpngStatus = True
			End If
			
			' Taken on every pass, so the stored snapshot comes from the last attempt.
			RefreshTimeStamp(mobjTimeStamp)
			If lBatchGroupsRowsLoaded = lBatchBalanceRowsLoaded Then
				' Runs the transaction totals only once groups and batch balances already agree,
				' since all three counts must match to leave the loop.
				iStatus = SQL(BatchGroupsSqlType.mmLoadUnpostedTransBalance, asTransBalanceData, iCols, lTransBalanceRowsLoaded, sEntBatchGroupingDate)
				If lBatchGroupsRowsLoaded = lTransBalanceRowsLoaded Then
					Exit Do
				End If
			End If
			' Lets the window process messages between retries.
			Application.DoEvents()
		Loop 
		If lBatchGroupsRowsLoaded <> lBatchBalanceRowsLoaded Then
			gcMisc.ShowMessageBox("Database Integrity Issue: There was a problem balancing unposted batch groups to unposted batches.", MsgBoxStyle.Critical, "")
			GoTo PROC_EXIT
		End If
		If lBatchGroupsRowsLoaded <> lTransBalanceRowsLoaded Then
			gcMisc.ShowMessageBox("Database Integrity Issue: There was a problem balancing unposted batch groups to unposted transactions.", MsgBoxStyle.Critical, "")
			GoTo PROC_EXIT
		End If
		
		If bEntGrpngStatus Then
			gcMisc.ShowMessageBox("Database Integrity Issue: There are unposted practice batches associated with completed Enterprise Batch Groupings.  Please contact Technical Support.", MsgBoxStyle.Critical, "")
			GoTo PROC_EXIT
		End If
		
		' When the practice preference reads "Y", Balanced applies its full set of checks;
		' otherwise it checks only the batch count and the batch-versus-transaction totals.
		bStatus = CBool(IIf(modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mcIGE_BATCH_GROUPING_CONFIG_IN_PERCENT, False) = "Y", True, False))
		
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'3rd and 4th indexes are batches and there resp Entrprise Practice ID
		'lBatchGroupsRowsLoaded: Row counter for batch groups has which loaded above
		'lRowsLoaded: batches counter which loaded above
		'lBatchBalanceRowsLoaded: Row counter for batch Balance has
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		For lBatchCnt = 1 To lRowsLoaded
			' Column 18 is the batch's practice_id. Practice-mode filters limit batches to the
			' session practice, so a differing value sends the row to the enterprise branch below.
			' The flag is reset at the end of each iteration.
			If asBatchesData(18, lBatchCnt) <> modPass.gcMisc.PracticeID Then
				bEntBatchGrouping = True
			End If
			' Rows are ordered by group date, group number and then practice, so all batches of a
			' group arrive together, and a change in date or number starts a new group.
			If (sPrevBatchGroupDate <> asBatchesData(1, lBatchCnt) Or sPrevBatchGroupNbr <> asBatchesData(2, lBatchCnt)) And Not bEntBatchGrouping Then
				' lPrevBatCnt equals batches seen minus groups created, so it is negative only if
				' groups outnumber batches. In that case Load discards everything and returns
				' False.
				If lPrevBatCnt < 0 Then
					'There is a possible problem with the number of batches.
					Destroy()
					GoTo PROC_EXIT
				End If
				sPrevBatchGroupDate = asBatchesData(1, lBatchCnt)
				sPrevBatchGroupNbr = asBatchesData(2, lBatchCnt)
				sBatchGroup = sPrevBatchGroupDate & "," & sPrevBatchGroupNbr
				objBatchGroup = Add(sBatchGroup)
				With objBatchGroup
					.Id = sBatchGroup
					.BatchGroupDate = CDate(gcODBC.DBFormat(sPrevBatchGroupDate, TransTypeFormat.mmtGLDate, True))
					' A non-numeric group number marks an auto-adjustment group and keeps the
					' number Add assigned.
					If IsNumeric(sPrevBatchGroupNbr) Then
						.AutoAdjustment = False
						.BatchGroupNumber = CShort(sPrevBatchGroupNbr)
					Else
						.AutoAdjustment = True
					End If
					' The group row is lBatchCnt - lPrevBatCnt. Example: if group A has two
					' batches followed by group B, row 3 starts B with lPrevBatCnt 1, giving group
					' row 2. Balance columns 3 to 5 are summed billed, approved and negated paid
					' amounts, and Val turns blank text into 0.
					.BilledAmount = Val(asBatchBalanceData(3, lBatchCnt - lPrevBatCnt))
					.ApprovedAmount = Val(asBatchBalanceData(4, lBatchCnt - lPrevBatCnt))
					.PaidAmount = Val(asBatchBalanceData(5, lBatchCnt - lPrevBatCnt))
					' Group columns: 7 is the latest transaction timestamp, 3 the description, 10
					' the default tracking text and 14 the batch status.
					.TimeStamp = asBatchGroupsData(7, lBatchCnt - lPrevBatCnt)
					.Description = asBatchGroupsData(3, lBatchCnt - lPrevBatCnt)
					.DefaultTracking = asBatchGroupsData(10, lBatchCnt - lPrevBatCnt)
					.Status = asBatchGroupsData(14, lBatchCnt - lPrevBatCnt)
					' Parent is late-bound, so BatchGroups and MemberPractices are resolved at run
					' time. MemberPractices grows as a comma list; practices "10" then "20" give
					' "10,20".
					If TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						Me.Parent.BatchGroups.Add(.Id)
						.Parent = Me.Parent
						.EntPracticeID = asBatchGroupsData(11, lBatchCnt - lPrevBatCnt)
						If Len(Me.Parent.MemberPractices) > 0 Then
							Me.Parent.MemberPractices = Me.Parent.MemberPractices & "," & .EntPracticeID
						Else
							Me.Parent.MemberPractices = Me.Parent.MemberPractices & .EntPracticeID
						End If
						' Under an enterprise parent both branches adjust both counters, so
						' lEnterprisePracCnt and lPrevBatCnt each stay at batches seen minus
						' groups created across all practices.
						lEnterprisePracCnt = lEnterprisePracCnt - 1
					Else
						' Group columns 12 and 13 hold the enterprise grouping date and number.
						' Only when both are present is the owning grouping loaded and set as
						' Parent. The local variable is replaced by the result, so later rows call
						' LoadSingleEntGrp on the previous result.
						If Len(asBatchGroupsData(12, lBatchCnt - lPrevBatCnt)) > 0 And Len(asBatchGroupsData(13, lBatchCnt - lPrevBatCnt)) > 0 Then
							objEntBatchGrouping = objEntBatchGrouping.LoadSingleEntGrp((asBatchGroupsData(12, lBatchCnt - lPrevBatCnt)), (asBatchGroupsData(13, lBatchCnt - lPrevBatCnt)), False)
							.Parent = objEntBatchGrouping
						End If
					End If
					' The same row index works in all three arrays because their counts matched
					' and they share the group date descending, group number sort. Balanced is
					' only ever set to True here.
					If Balanced(asBatchGroupsData, asBatchBalanceData, asTransBalanceData, lBatchCnt - lPrevBatCnt, bStatus, asSubBatchesHaveZeroData) Then
						objBatchGroup.Balanced = True
					End If
				End With
				' Paired with the increment for each batch below, this keeps the
				' batch-row-to-group-row offset correct.
				If Not bEntBatchGrouping Then lPrevBatCnt = lPrevBatCnt - 1
			End If
			
			' Each batch goes under the most recently created group, keyed "batch date,batch
			' number" from columns 3 and 4.
			If Not objBatchGroup Is Nothing And Not bEntBatchGrouping Then
				sBatchGroup = asBatchesData(3, lBatchCnt) & "," & asBatchesData(4, lBatchCnt)
				objBatch = objBatchGroup.Batches.Add(sBatchGroup)
				With objBatch
					.Id = sBatchGroup
					If IsNumeric(asBatchesData(4, lBatchCnt)) Then .BatchNumber = asBatchesData(4, lBatchCnt)
					.BatchDate = CDate(gcODBC.DBFormat((asBatchesData(3, lBatchCnt)), TransTypeFormat.mmtGLDate, True))
					' Left(..., 19) drops anything beyond the first 19 characters before
					' VB6.Format reshapes the text for CDate. Blank values leave the date unset.
					If Len(asBatchesData(8, lBatchCnt)) > 0 Then .CreateDate = CDate(VB6.Format(Left(asBatchesData(8, lBatchCnt), 19), "mm/dd/yyyy hh:mm:ss"))
					If Len(asBatchesData(7, lBatchCnt)) > 0 Then .DefaultDate = CDate(asBatchesData(7, lBatchCnt))
					.DefaultTracking = asBatchesData(6, lBatchCnt)
					.Description = asBatchesData(5, lBatchCnt)
					If Len(asBatchesData(9, lBatchCnt)) > 0 Then .BatchOwner = CInt(asBatchesData(9, lBatchCnt))
					.ICSBatchID = asBatchesData(16, lBatchCnt)
					If Len(asBatchesData(17, lBatchCnt)) > 0 Then .AdjudicationDate = CDate(VB6.Format(Left(asBatchesData(17, lBatchCnt), 19), "mm/dd/yyyy hh:mm:ss"))
					' Every loaded batch starts as not posted and not being posted.
					.Posted = False
					.PostingInProgress = False
					.Status = asBatchesData(21, lBatchCnt)
					.BilledAmount = Val(asBatchesData(13, lBatchCnt))
					.ApprovedAmount = Val(asBatchesData(14, lBatchCnt))
					.PaidAmount = Val(asBatchesData(15, lBatchCnt))
					.TimeStamp = asBatchesData(12, lBatchCnt)
					' This must follow the group's Balanced check, which has already run when the
					' group was created, so every batch shares its group's flag.
					.Balanced = objBatchGroup.Balanced
					.Parent = objBatchGroup
					If TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.EntPracticeID = asBatchesData(18, lBatchCnt)
						lEnterprisePracCnt = lEnterprisePracCnt + 1
					End If
					' A batch is a PracBatch only when both enterprise date and number (columns 19
					' and 20) are non-empty.
					If Len(asBatchesData(19, lBatchCnt)) > 0 And Len(asBatchesData(20, lBatchCnt)) > 0 Then
						.PracBatch = True
					Else
						.PracBatch = False
					End If
				End With
				lPrevBatCnt = lPrevBatCnt + 1
			End If
			
			' Rows from other practices under an enterprise grouping start a new group when the
			' date, number or practice changes. The key omits the practice, so two practices
			' sharing a date and number resolve to the same key and rely on Add's duplicate-key
			' path.
			If bEntBatchGrouping Then
				If sPrevEntBatchGroupDate <> asBatchesData(1, lBatchCnt) Or sPrevEntBatchGroupNbr <> asBatchesData(2, lBatchCnt) Or sPrevEntPracId <> asBatchesData(18, lBatchCnt) Then
					' Same guard as the practice branch, applied to the enterprise counter.
					If lEnterprisePracCnt < 0 Then
						'There is a possible problem with the number of batches.
						Destroy()
						GoTo PROC_EXIT
					End If
					sPrevEntBatchGroupDate = asBatchesData(1, lBatchCnt)
					sPrevEntBatchGroupNbr = asBatchesData(2, lBatchCnt)
					sBatchGroup = sPrevEntBatchGroupDate & "," & sPrevEntBatchGroupNbr
					objBatchGroup = Add(sBatchGroup)
					With objBatchGroup
						.Id = sBatchGroup
						.BatchGroupDate = CDate(gcODBC.DBFormat(sPrevEntBatchGroupDate, TransTypeFormat.mmtGLDate, True))
						If IsNumeric(sPrevEntBatchGroupNbr) Then
							.AutoAdjustment = False
							.BatchGroupNumber = CShort(sPrevEntBatchGroupNbr)
						Else
							.AutoAdjustment = True
						End If
						' The group row here is lBatchCnt - lEnterprisePracCnt. Example: if the
						' first practice contributes two batches, the next practice's first row is
						' row 3 with counter 1, so it reads group row 2.
						.Status = asBatchGroupsData(14, lBatchCnt - lPrevBatCnt)
						.BilledAmount = Val(asBatchBalanceData(3, lBatchCnt - lEnterprisePracCnt))
						.ApprovedAmount = Val(asBatchBalanceData(4, lBatchCnt - lEnterprisePracCnt))
						.PaidAmount = Val(asBatchBalanceData(5, lBatchCnt - lEnterprisePracCnt))
						.TimeStamp = asBatchGroupsData(7, lBatchCnt - lEnterprisePracCnt)
						.Description = asBatchGroupsData(3, lBatchCnt - lEnterprisePracCnt)
						.DefaultTracking = asBatchGroupsData(10, lBatchCnt - lEnterprisePracCnt)
						If TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
							Me.Parent.BatchGroups.Add(.Id)
							.Parent = Me.Parent
							.EntPracticeID = asBatchGroupsData(11, lBatchCnt - lEnterprisePracCnt)
							If Len(Me.Parent.MemberPractices) > 0 Then
								Me.Parent.MemberPractices = Me.Parent.MemberPractices & "," & .EntPracticeID
							Else
								Me.Parent.MemberPractices = Me.Parent.MemberPractices & .EntPracticeID
							End If
							lPrevBatCnt = lPrevBatCnt - 1
						End If
						If Balanced(asBatchGroupsData, asBatchBalanceData, asTransBalanceData, lBatchCnt - lEnterprisePracCnt, bStatus, asSubBatchesHaveZeroData) Then
							objBatchGroup.Balanced = True
						End If
					End With
					' Remembered so that later rows of the same practice and group attach to this
					' group instead of starting another.
					sPrevEntPracId = asBatchesData(18, lBatchCnt)
					If bEntBatchGrouping Then lEnterprisePracCnt = lEnterprisePracCnt - 1
				End If
				
				' Attaches the batch to the group just created or continued, using the same field
				' mapping as the practice branch.
				If Not objBatchGroup Is Nothing And bEntBatchGrouping Then
					sBatchGroup = asBatchesData(3, lBatchCnt) & "," & asBatchesData(4, lBatchCnt)
					objBatch = objBatchGroup.Batches.Add(sBatchGroup)
					With objBatch
						.Id = sBatchGroup
						If IsNumeric(asBatchesData(4, lBatchCnt)) Then .BatchNumber = asBatchesData(4, lBatchCnt)
						.BatchDate = CDate(gcODBC.DBFormat((asBatchesData(3, lBatchCnt)), TransTypeFormat.mmtGLDate, True))
						If Len(asBatchesData(8, lBatchCnt)) > 0 Then .CreateDate = CDate(VB6.Format(Left(asBatchesData(8, lBatchCnt), 19), "mm/dd/yyyy hh:mm:ss"))
						If Len(asBatchesData(7, lBatchCnt)) > 0 Then .DefaultDate = CDate(asBatchesData(7, lBatchCnt))
						.DefaultTracking = asBatchesData(6, lBatchCnt)
						.Description = asBatchesData(5, lBatchCnt)
						If Len(asBatchesData(9, lBatchCnt)) > 0 Then .BatchOwner = CInt(asBatchesData(9, lBatchCnt))
						.ICSBatchID = asBatchesData(16, lBatchCnt)
						If Len(asBatchesData(17, lBatchCnt)) > 0 Then .AdjudicationDate = CDate(VB6.Format(Left(asBatchesData(17, lBatchCnt), 19), "mm/dd/yyyy hh:mm:ss"))
						.Posted = False
						.PostingInProgress = False
						.Status = asBatchesData(21, lBatchCnt)
						.BilledAmount = Val(asBatchesData(13, lBatchCnt))
						.ApprovedAmount = Val(asBatchesData(14, lBatchCnt))
						.PaidAmount = Val(asBatchesData(15, lBatchCnt))
						.TimeStamp = asBatchesData(12, lBatchCnt)
						.Balanced = objBatchGroup.Balanced
						.Parent = objBatchGroup
						If TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
							.EntPracticeID = asBatchesData(18, lBatchCnt)
							lPrevBatCnt = lPrevBatCnt + 1
						End If
						If Len(asBatchesData(19, lBatchCnt)) > 0 And Len(asBatchesData(20, lBatchCnt)) > 0 Then
							.PracBatch = True
						Else
							.PracBatch = False
						End If
					End With
					lEnterprisePracCnt = lEnterprisePracCnt + 1
				End If
			End If
			
			' Cleared so the next row tests its own practice again.
			bEntBatchGrouping = False
		Next 
		
		' Positions are zero-based, so Item(0) is the first group loaded, which is the newest by
		' group date. Its first batch becomes that group's batch cursor.
		If mcolBatchGroups.Count > 0 Then
			Current = mcolBatchGroups.Item(0)
			If Current.Batches.Count > 0 Then
				Current.Batches.Current = Current.Batches.Item(0)
			End If
		End If
		
		Load = True
		
' Reached on success, on integrity exits and after errors; it releases the row arrays and object
' references held by the locals.
PROC_EXIT: 
		asBatchesData = Nothing
		asBatchGroupsData = Nothing
		asBatchBalanceData = Nothing
		asTransBalanceData = Nothing
		objBatchGroup = Nothing
		objBatch = Nothing
		gcMisc.ReRaiseError()
		Exit Function
		
error_Renamed: 
		' Appends to the shared gsErrorMessage; Load then returns False.
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Raises Refresh for listeners. It never assigns its result, so it returns the default False.
	''' </summary>
	Function Refresh_Renamed() As Boolean
		
		RaiseEvent Refresh()
		
	End Function
	
	''' <summary>
	''' Moves the cursor with Next_ before removing, so Current ends on the group after the old
	''' cursor. A Short is a position and a String is a key; any other type removes nothing but
	''' still returns True. Afterward the later groups are renumbered to close the gap.
	''' </summary>
	Function Remove(ByVal vValue As Object) As Boolean
		'If numeric value = itemization position
		'	Then returns removed element's key
		'If string value = itemization key
		'	Then returns removed element's key
		'Removes batch group and donto current
		Dim iBatchGroup As Short
		Dim iRow As Short
		
		On Error GoTo error_Renamed
		
		If mcolBatchGroups.Count > 0 Then
			Current = Next_
			If VarType(vValue) = VariantType.Short Then
				iBatchGroup = Me.Item(CShort(vValue)).BatchGroupNumber
				mcolBatchGroups.Item(CShort(vValue)).Destroy()
				mcolBatchGroups.Remove(CShort(vValue))
			ElseIf VarType(vValue) = VariantType.String Then 
				iBatchGroup = Me.Item(CStr(vValue)).BatchGroupNumber
				mcolBatchGroups.Item(CStr(vValue)).Destroy()
				mcolBatchGroups.Remove(CStr(vValue))
			End If
			' A zero group number, including the case where nothing was removed, skips
			' renumbering.
			If iBatchGroup Then
				For iRow = iBatchGroup To Count - 1
					Item(iRow).BatchGroupNumber = iRow
				Next 
			End If
		End If
		
		Remove = True
		
PROC_EXIT: 
		gcMisc.ReRaiseError()
		Exit Function
		
error_Renamed: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
		' Errors are reported and the method returns False through PROC_EXIT.
		Remove = False
		Resume PROC_EXIT
		
	End Function
	
	''' <summary>
	''' All arrays are one-based and share row order. Transaction columns are 3 count, 4 amount
	''' total, 5 billed total and 6 approved total, for type 'C' only. Batch-balance columns are 3
	''' billed, 4 approved and 5 negated paid. Group columns are 4 joined-row count, 5 stored item
	''' count and 6 negated paid. Values compare through Val after RTrim, so "10.50 " equals "10.5".
	''' </summary>
	Private Function Balanced(ByVal asBatchGroupsData(,) As String, ByVal asBatchBalanceData(,) As String, ByVal asTransBalanceData(,) As String, ByVal lRow As Integer, ByVal bBatchGroups As Boolean, ByVal asSubBatchesHaveZeroData(,) As String) As Boolean
		
		On Error GoTo error_Renamed
		
		' The full check requires all three batch totals to match the transaction totals, the
		' transaction amount to match the group's paid amount, the transaction count to match the
		' stored item count, a positive row count, and no batch without transactions.
		If bBatchGroups Then
			If Val(RTrim(asTransBalanceData(4, lRow))) = Val(RTrim(asBatchBalanceData(5, lRow))) _
				And Val(RTrim(asTransBalanceData(6, lRow))) = Val(RTrim(asBatchBalanceData(4, lRow))) _
				And Val(RTrim(asTransBalanceData(5, lRow))) = Val(RTrim(asBatchBalanceData(3, lRow))) Then
				If Val(RTrim(asTransBalanceData(4, lRow))) = Val(RTrim(asBatchGroupsData(6, lRow))) Then
					If Val(RTrim(asTransBalanceData(3, lRow))) = Val(RTrim(asBatchGroupsData(5, lRow))) Then
						If Val(RTrim(asBatchGroupsData(4, lRow))) > 0 Then
							' The zero-rows query also returns group date and number, so this
							' match is made per group.
							If Not SubBatchesHaveZeros(asTransBalanceData(1, lRow), asTransBalanceData(2, lRow), asSubBatchesHaveZeroData) Then
								Balanced = True
							End If
						End If
					End If
				End If
			End If
		Else
			' The reduced check needs a positive row count and the three batch-versus-transaction
			' totals to agree.
			If Val(RTrim(asBatchGroupsData(4, lRow))) > 0 Then
				If Val(RTrim(asTransBalanceData(4, lRow))) = Val(RTrim(asBatchBalanceData(5, lRow))) _
					And Val(RTrim(asTransBalanceData(6, lRow))) = Val(RTrim(asBatchBalanceData(4, lRow))) _
					And Val(RTrim(asTransBalanceData(5, lRow))) = Val(RTrim(asBatchBalanceData(3, lRow))) Then
					Balanced = True
				End If
			End If
		End If
		
PROC_EXIT: 
		gcMisc.ReRaiseError()
		Exit Function
		
error_Renamed: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Balanced")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Balanced"
		Resume PROC_EXIT
	End Function
	
	''' <summary>
	''' Creates only the objects that are missing, so calling it again keeps any existing groups.
	''' </summary>
	Private Sub InstantiateObjects()
		'Instantiates all objects
		
		If mcolBatchGroups Is Nothing Then mcolBatchGroups = New ValueKeyCollection
		If mobjTrans Is Nothing Then mobjTrans = New MITAREXTransType
		If mobjTimeStamp Is Nothing Then mobjTimeStamp = New MITAREXTransTSType
		
	End Sub
	
	''' <summary>
	''' Fills the shared mobjTrans and lets DBLoadArray load the result into a one-based array, with
	''' column and row counts returned by reference. Each query uses the practice filter or, under
	''' an enterprise parent, the grouping filter. Both filters keep rows whose batch and group
	''' statuses are both blank or null, or both '05'. Errors are re-raised with this method
	''' appended to the source.
	''' </summary>
	Private Function SQL(ByVal enumSqlType As BatchGroupsSqlType, ByRef asSQLData(,) As String, ByRef iCols As Short, ByRef lRows As Integer, Optional ByVal sEntBatchGroupingDate As String = Nothing) As Short
		'Selects batch group information based on enumSqlType
		'Parameters:
		'   asSQLData(,) As String - Array passed in to be filled with data
		
		Dim iStatus As Short
		
		On Error GoTo error_Renamed
		Select Case enumSqlType
			Case BatchGroupsSqlType.mmLoadUnpostedBatches
				With mobjTrans
					.Init()
					.Trans = "SELECT"
					' Load reads these columns by position 1 to 21, so reordering them shifts
					' every index used there.
					.Columns = "bt.batch_group_date, bt.batch_group_nbr, bt.batch_date, bt.batch_nbr, bt.description, bt.def_tracking_desc_40, bt.def_tran_date, bt.create_timestamp, bt.batch_owner, bt.posted_date, bt.posted_by, bt.row_timestamp, bt.billed_amt, bt.approved_amt, bt.paid_amt, bt.eob_batch_id, bt.def_adjudication_date, bt.practice_id, bt.ent_batch_date, bt.ent_batch_nbr,bt.batch_status"
					.Table = "batch_groups bg (nolock) inner join batches bt (nolock) on bg.batch_group_date = bt.batch_group_date AND bg.batch_group_nbr = bt.batch_group_nbr "
					If Not TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.Where = " WHERE bg.practice_id = '" & SqlText(PracticeID) & "'" & "  AND ((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null) OR (bt.batch_status = '05' and bg.batch_status = '05')) " & "  AND bt.practice_id = '" & SqlText(PracticeID) & "'"
					Else
						.Where = "WHERE bg.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bg.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bg.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'" & "  AND (((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null)) OR ((bt.batch_status = '05' and bg.batch_status = '05'))) " & "   AND bt.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bt.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bt.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'"
					End If
					' Load depends on this order to find each group's batches together and to line
					' up each group with row i of the grouped queries.
					.OrderBy = "ORDER BY bt.batch_group_date DESC, bt.batch_group_nbr, bt.practice_id"
					' Format indexes follow the one-based column list: 7 is the default
					' transaction date, 10 the posted date, 12 the row timestamp and 17 the
					' adjudication date.
					.FormatCol(7) = TransTypeFormat.mmtGLDate
					.FormatCol(10) = TransTypeFormat.mmtGLDate
					.FormatCol(12) = TransTypeFormat.mmtRowTimeStamp
					.FormatCol(17) = TransTypeFormat.mmtGLDate
				End With
				iStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asSQLData, iCols, lRows))
			Case BatchGroupsSqlType.mmLoadUnpostedBatchGroups
				With mobjTrans
					.Init()
					.Trans = "SELECT"
					.Table = "batch_groups bg (nolock) inner join batches bt (nolock) on bg.batch_group_date = bt.batch_group_date AND bg.batch_group_nbr = bt.batch_group_nbr left join transactions tr (nolock) on bt.practice_id = tr.practice_id AND bt.batch_date = tr.batch_date AND bt.batch_nbr = tr.batch_nbr"
					' COUNT(*) counts joined batch and transaction rows, so a batch with no
					' transactions still adds 1. MAX(tr.row_timestamp) becomes the group's
					' TimeStamp.
					.Columns = "bg.batch_group_date, bg.batch_group_nbr, bg.description, COUNT(*), bg.batch_items_cnt, bg.batch_group_paid_amt*-1, MAX(tr.row_timestamp), bg.posted_by, bg.posted_date, bg.def_tracking_desc_40, bg.practice_id, bg.ent_batch_date, bg.ent_batch_nbr, bt.batch_status"
					If Not TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.Where = " WHERE bg.practice_id = '" & SqlText(PracticeID) & "'" & "  AND ((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null) OR (bt.batch_status = '05' and bg.batch_status = '05')) " & "  AND bt.practice_id = '" & SqlText(PracticeID) & "'"
					Else
						.Where = "WHERE bg.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bg.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bg.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'" & "  AND (((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null))  OR ((bt.batch_status = '05' and bg.batch_status = '05'))) " & "  AND bt.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bt.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bt.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'"
					End If
					' The GROUP BY clause is supplied through OrderBy so it follows the WHERE
					' clause in the statement.
					.OrderBy = "GROUP BY bg.batch_group_date, bg.batch_group_nbr, bg.description, bg.batch_items_cnt, bg.batch_group_paid_amt, bg.posted_by, bg.posted_date, bg.def_tracking_desc_40, bg.practice_id, bg.ent_batch_date, bg.ent_batch_nbr,bt.batch_status ORDER BY bg.batch_group_date DESC, bg.batch_group_nbr"
				End With
				iStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asSQLData, iCols, lRows))
			Case BatchGroupsSqlType.mmLoadUnpostedBatchBalance
				With mobjTrans
					.Init()
					.Trans = "SELECT"
					' Paid is negated here and in the group query, so Balanced compares both
					' against the raw transaction amount total.
					.Columns = "bt.batch_group_date, bt.batch_group_nbr, SUM(bt.billed_amt), SUM(bt.approved_amt),SUM(bt.paid_amt)*-1, COUNT(bt.batch_date), MAX(bt.row_timestamp)"
					.Table = "batch_groups bg (nolock) inner join batches bt (nolock) on bg.batch_group_date = bt.batch_group_date AND bg.batch_group_nbr = bt.batch_group_nbr "
					If Not TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.Where = " WHERE bg.practice_id = '" & SqlText(PracticeID) & "'" & "  AND ((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null) OR (bt.batch_status = '05' and bg.batch_status = '05')) " & "  AND bt.practice_id = '" & SqlText(PracticeID) & "'"
					Else
						.Where = "WHERE bg.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bg.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bg.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'" & "  AND (((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null))  OR ((bt.batch_status = '05' and bg.batch_status = '05'))) " & "  AND bt.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bt.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bt.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'"
					End If
					.OrderBy = "GROUP BY bt.batch_group_date, bt.batch_group_nbr, bt.practice_id ORDER BY bt.batch_group_date DESC, bt.batch_group_nbr"
				End With
				iStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asSQLData, iCols, lRows))
			' Returns one row for each batch that has no transactions at all, labelled with its
			' group date and number.
			Case BatchGroupsSqlType.mmLoadSubBatchesHaveZeroRows
				With mobjTrans
					.Init()
					.Trans = "Select"
					.Columns = "bt.batch_group_date, bt.batch_group_nbr"
					.Table = "batch_groups bg (nolock) inner join batches bt (nolock) on bg.batch_group_date = bt.batch_group_date AND bg.batch_group_nbr = bt.batch_group_nbr "
					.Table &= "left join transactions tr (nolock) on bt.practice_id = tr.practice_id and bt.batch_date = tr.batch_date and bt.batch_nbr = tr.batch_nbr"
					If Not TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.Where = " WHERE bg.practice_id = '" & SqlText(PracticeID) & "'" & "  AND ((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null) OR (bt.batch_status = '05' and bg.batch_status = '05')) " & "  AND bt.practice_id = '" & SqlText(PracticeID) & "'"
					Else
						.Where = "WHERE bg.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bg.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bg.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'" & "  AND (((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null))  OR ((bt.batch_status = '05' and bg.batch_status = '05'))) " & "  AND bt.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bt.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bt.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'"
					End If
					' Under the left join, a batch with no transactions has a null tr.batch_nbr,
					' which COUNT ignores, so only those batches give zero.
					.OrderBy = "group by bt.batch_group_date, bt.batch_group_nbr, bt.batch_date, bt.batch_nbr, bt.practice_id" & _
								" having count(tr.batch_nbr) = 0" & _
								" order by bt.batch_group_date desc, bt.batch_group_nbr"
				End With
				iStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asSQLData, iCols, lRows))
			Case BatchGroupsSqlType.mmLoadUnpostedTransBalance
				With mobjTrans
					.Init()
					.Trans = "Select"
					' ISNULL turns the sums for a group with no matching transactions into 0.00,
					' so Val compares them as zero.
					.Columns = "bt.batch_group_date, bt.batch_group_nbr, COUNT(*), ISNULL(SUM(tr.tran_amt), 0.00),ISNULL(SUM(tr.billed_amt),0.00), ISNULL(SUM(tr.approved_amt),0.00)"
					.Table = "batch_groups bg (nolock) inner join batches bt (nolock) on bg.batch_group_date = bt.batch_group_date AND bg.batch_group_nbr = bt.batch_group_nbr "
					' Only type 'C' transactions join, so the totals and count cover that type
					' alone.
					.Table &= "left join transactions tr (nolock) on bt.practice_id = tr.practice_id AND bt.batch_date = tr.batch_date AND bt.batch_nbr = tr.batch_nbr AND tr.type = 'C'"
					If Not TypeOf Me.Parent Is MITAREXEntBatchGrouping Then
						.Where = " WHERE bg.practice_id = '" & SqlText(PracticeID) & "'" & "  AND ((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null) OR (bt.batch_status = '05' and bg.batch_status = '05')) " & "  AND bt.practice_id = '" & SqlText(PracticeID) & "'"
					Else
						.Where = "WHERE bg.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bg.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bg.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'" & "  AND (((bt.batch_status = '' or bt.batch_status is null) " & "  AND (bg.batch_status = '' or bg.batch_status is null)) " & "   OR ((bt.batch_status = '05' and bg.batch_status = '05'))) AND bt.enterprise_id = '" & SqlText(modPass.gcMisc.EnterpriseID) & "'" & " AND bt.ent_batch_nbr = '" & SqlText(Me.Parent.EntBatchGrpNbr) & "'" & "AND bt.ent_batch_date = '" & SqlText(sEntBatchGroupingDate) & "'"
					End If
					.OrderBy = "GROUP BY bt.batch_group_date, bt.batch_group_nbr, bt.practice_id ORDER BY bt.batch_group_date DESC, bt.batch_group_nbr"
				End With
				iStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asSQLData, iCols, lRows))
		End Select
		
PROC_EXIT: 
		gcMisc.ReRaiseError()
		Exit Function
		
error_Renamed: 
		'Reraise error to calling procedure
		Err.Raise(Err.Number, Err.Source & ":" & TypeName(Me) & ".SQL", Err.Description)
		GoTo PROC_EXIT
		
	End Function
	
	''' <summary>
	''' Linear scan from row 1 to the array's upper bound that stops at the first match. Stored
	''' values are right-trimmed; the arguments are compared as passed.
	''' </summary>
	Private Function SubBatchesHaveZeros(ByVal BatchDate As String, ByVal BatchNbr As String, ByVal asSubBatchesHaveZeroData(,) As String) As Boolean
		Dim iRow As Short
		SubBatchesHaveZeros = False
		For iRow = 1 To UBound(asSubBatchesHaveZeroData, 2)
			If BatchDate = RTrim(asSubBatchesHaveZeroData(1, iRow)) And BatchNbr = RTrim(asSubBatchesHaveZeroData(2, iRow)) Then
				SubBatchesHaveZeros = True
				Exit For
			End If
		Next 
	End Function
	
	''' <summary>
	''' Nothing and DBNull become an empty literal; for example it's becomes it''s.
	''' </summary>
	Private Function SqlText(ByVal vValue As Object) As String
		'Doubles single quotes so a value can be placed inside a quoted SQL literal
		If vValue Is Nothing OrElse IsDBNull(vValue) Then Return ""
		Return Replace(CStr(vValue), "'", "''")
	End Function
	
	''' <summary>
	''' Returns True only when the session batch is set for this practice, is not being posted or
	''' deleted, and is found after a fresh Load. On success ActiveBatch, Current and that group's
	''' batch cursor all point at it. The final "no longer valid" message appears even when bPrompt
	''' is False.
	''' </summary>
	Function LoadActiveBatch(Optional ByVal bPrompt As Boolean = False) As Boolean
		'After loading this will set the Active Batch Object
		'Return True if successful
		
		Dim sBatchGroup As String = String.Empty
		Dim objBatchGroup As MITAREXBatchGroup = Nothing
		Dim asActiveTrans(,) As String = Nothing
		Dim iStatus As Short
		Dim lRows As Integer
		
		Dim bLoaded As Boolean = False
		
		On Error GoTo error_Renamed
		
		' Trim on both sides lets padded practice IDs compare equal.
		If Len(modBusinessModel.gsActiveBatchDate) = 0 Or Len(modBusinessModel.gsActiveBatchNbr) = 0 Or Trim(modBusinessModel.gsActiveBatchPracID) <> Trim(modPass.gcMisc.PracticeID) Then
			If bPrompt Then gcMisc.ShowMessageBox("An active transaction batch has not been set for this session.   Please select an active transaction batch for this session setting.", MsgBoxStyle.Exclamation, "")
			GoTo PROC_EXIT
		End If
		
		sBatchGroup = modBusinessModel.gsActiveBatchDate & "," & modBusinessModel.gsActiveBatchNbr
		
		'Check to see if active batch has not been deleted
		'Check to see if active batch is Not being posted
		With mobjTrans
			.Init()
			' The whole statement is held in Trans. Any returned row means the batch matches the
			' status, deletion or posted-date conditions, and it is refused.
			.Trans = "SELECT 1" & _
			" FROM batches b WHERE b.practice_id = '" & SqlText(modPass.gcMisc.PracticeID) & _
			"' AND b.batch_nbr = '" & SqlText(modBusinessModel.gsActiveBatchNbr) & _
			"' AND b.batch_date = '" & SqlText(modBusinessModel.gsActiveBatchDate) & _
			"' AND (((b.batch_status  = '02' OR b.delete_ind ='Y')) OR  ((b.batch_status = '01' OR (" & modPass.gcODBC.GetDBIsNotBlankOrNull("b.posted_date") & "))))"
		End With
		
		' Only the row count is checked here.
		iStatus = gcMisc.Process(modPass.gcODBC.DBLoadArray(mobjTrans, asActiveTrans, 0, lRows))
		
		If lRows > 0 Then
			If bPrompt Then gcMisc.ShowMessageBox("The prior active transaction batch is being posted or deleted by another user.   Please select" & " an active transaction batch for this session setting.", MsgBoxStyle.Exclamation, "")
			GoTo PROC_EXIT
		End If
		
		' Load adds to the existing collection, so stale groups are cleared first.
		If Count > 0 Then
			Clear()
		End If
		
		Load()
		
		' Looks up each group's Batches by the "date,number" key. Leaving early keeps
		' objBatchGroup on the owning group; otherwise the loop variable is cleared each time.
		For Each objBatchGroup In mcolBatchGroups
			mobjActiveBatch = objBatchGroup.Batches(sBatchGroup)
			If Not mobjActiveBatch Is Nothing Then Exit For
			objBatchGroup = Nothing
		Next objBatchGroup
		
		If Not mobjActiveBatch Is Nothing Then
			' Sets the owning group's batch cursor before that group becomes Current.
			objBatchGroup.Batches.Current = mobjActiveBatch
		Else
			gcMisc.ShowMessageBox("Current session setting's active transaction batch is no longer valid transaction entry.   Please" & " reselect a session setting's active transaction batch.", MsgBoxStyle.Exclamation, "")
			GoTo PROC_EXIT
		End If
		
		Current = objBatchGroup
		
		bLoaded = True
		
PROC_EXIT: 
		objBatchGroup = Nothing
		gcMisc.ReRaiseError()
		' The result is assigned after PROC_EXIT, so error paths return False.
		LoadActiveBatch = bLoaded
		Exit Function
		
error_Renamed: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadActiveBatch")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LoadActiveBatch"
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Returns True when the latest batch_groups timestamp now differs from the snapshot taken
	''' during Load. The comparison is on the timestamp text.
	''' </summary>
	Function CheckTimeStamp() As Boolean
		
		Dim objTS As MITAREXTransTSType
		
		objTS = New MITAREXTransTSType
		RefreshTimeStamp(objTS)
		If mobjTimeStamp.Timestamp <> objTS.Timestamp Then
			CheckTimeStamp = True
		End If
		objTS = Nothing
		
	End Function
	
	''' <summary>
	''' Fills the object passed in, which can be the class snapshot or a temporary object. The
	''' filter always uses the session practice_id, even under an enterprise parent.
	''' </summary>
	Sub RefreshTimeStamp(ByVal objTimeStamp As MITAREXTransTSType)
		'Sets the TimeStamp object to the maximum time stamp value in the database
		
		Dim iStatus As Integer
		
		On Error GoTo error_Renamed
		
		With objTimeStamp
			.Sql = "CHECK"
			.Where = "where practice_id = '" & SqlText(modPass.gcMisc.PracticeID) & "'"
			.Table = "batch_groups"
		End With
		
		iStatus = gcMisc.Process(modPass.gcODBC.DBGetTimeStamp(objTimeStamp, "TSONLY"))
		' An empty result is replaced with the initial timestamp value, so CheckTimeStamp always
		' has a value to compare.
		If Len(objTimeStamp.Timestamp) = 0 Then objTimeStamp.Timestamp = modPass.gcODBC.mmTimestampInit
		
PROC_EXIT: 
		gcMisc.ReRaiseError()
		Exit Sub
		
error_Renamed: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "RefreshTimeStamp")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".RefreshTimeStamp"
		GoTo PROC_EXIT
		
	End Sub
End Class
