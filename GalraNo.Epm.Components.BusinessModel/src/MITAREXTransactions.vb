' Keeps the transactions of one parent (a batch, an encounter or another source) in two
' collections: a master list of MITAREXBatchTransaction entries that hold only IDs, batch keys and
' positions, and a small set of fully loaded MITAREXTransaction objects. Load queries the IDs
' ordered by batch date, number and item number. ProcessBatchRecords builds the master list from
' them, pairing adjacent rows that share those three keys. GetSingleTransObject then reloads full
' objects for a window around one master position. Navigation works by master position: each step
' discards the loaded set, loads a new window and moves Current. Count and DisplayCount describe
' the master list, while enumeration, Total and ItemSet see only the loaded window.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.BatchUtility
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Odbc.TransactionUtility
Imports GalraNo.Epm.Components.Odbc.BatchTransactionUtility

<System.Reflection.DefaultMember("First")>
Public Class MITAREXTransactions
	Implements System.Collections.IEnumerable

#Region " Class - Declarations "

	''' <summary>
	''' Number of display rows in the master list, where a pair of associated transactions counts as
	''' one row. ProcessBatchRecords and RefreshBatchIndexes recompute it from zero.
	''' </summary>
	Private miDisplayCount As Int16
	''' <summary>
	''' TransID that Load tries to position on. When it is empty, ProcessBatchRecords sets it to the
	''' first row's ID.
	''' </summary>
	Private msCurrentBatchTransID As String
	''' <summary>
	''' Fully loaded transactions keyed by trans ID. GetSingleTransObject destroys and replaces this
	''' set on every navigation step, so references taken from it go stale after the next move.
	''' </summary>
	Private mcolTransactions As GalraNo.Epm.Collections.ValueKeyCollection
	Private mobjCurrent As MITAREXTransaction
	Private mobjTimeStamp As MITAREXTransTSType
	'IN0079872  If the current transaction is changed to new in ts, the new batch does not get updated
	Private mobjParent As Object 'current parent
	''' <summary>
	''' Master list keyed by TransID, in query order. BatchIndex is the 1-based position here, and
	''' it is the value navigation passes to GetSingleTransObject.
	''' </summary>
	Private mcolBatchTransactions As Collection ' The batch items
	''' <summary>
	''' Counts the master list, not the loaded window, and narrows the result to Int16.
	''' </summary>
	Public ReadOnly Property Count() As Int16
		Get
			Return mcolBatchTransactions.Count
		End Get
	End Property

	''' <summary>
	''' Same master count as Count, without the Int16 narrowing.
	''' </summary>
	Public ReadOnly Property Count2() As Integer
		Get
			Return mcolBatchTransactions.Count
		End Get
	End Property

	Public ReadOnly Property DisplayCount() As Int16
		Get
			Return miDisplayCount
		End Get
	End Property

	''' <summary>
	''' Setting Current loads nothing; the navigation properties assign it after they reload the
	''' window.
	''' </summary>
	Public Property Current() As MITAREXTransaction
		Get
			Return mobjCurrent
		End Get
		Set(ByVal vData As MITAREXTransaction)
			mobjCurrent = vData
		End Set
	End Property

	Public ReadOnly Property TimeStamp() As MITAREXTransTSType
		Get
			Return mobjTimeStamp
		End Get
	End Property
#End Region

#Region " Class - Collection Object Methods "

    ''' <summary>
    ''' GetSingleTransObject reloads the window around master position 1 and returns that entry's
    ''' TransID, which is then looked up in the freshly loaded set. Current moves only when
    ''' bSetCurrent is True, and Nothing is returned when the master list is empty.
    ''' </summary>
    Public ReadOnly Property First(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
        Get

            If mcolTransactions Is Nothing = False Then
                If Count > 0 Then
					Dim objTNum As String = GetSingleTransObject(1, Parent(), True)
					First = Item(objTNum)
					If bSetCurrent Then
						Current = Item(objTNum)
					Else
						First = Item(objTNum)
					End If
				Else
                    First = Nothing
                End If
            Else
                First = Nothing
            End If

        End Get
    End Property

	''' <summary>
	''' Items are either MITAREXTransaction or Collection, so callers must test the type of each
	''' entry.
	''' </summary>
	Public ReadOnly Property ItemSet() As Collection
		Get
			' Lookup misses are expected here: a missing key raises error 5, and that is how the
			' loop finds transactions not yet added.
			On Error Resume Next

			Dim objTransactionSet As Collection = New Collection
			Dim colTranSet As Collection
			Dim colTranSetCheck As Collection
			Dim valueCheck As Object
			Dim oTran As MITAREXTransaction

			' Example: loaded A and B are associated with each other. A misses, so the set gets a
			' sub-collection {A, B} keyed by B's Id. When B comes round, its Id is found, so the
			' pair is added once whichever member comes first.
			For Each oTran In mcolTransactions

				valueCheck = objTransactionSet.Item(oTran.Id)

				If Err.Number = 5 Then

					If oTran.AssociatedTransaction Is Nothing Then

						objTransactionSet.Add( oTran, oTran.Id)
                        Err.Clear()
                    Else

						Err.Clear()
						colTranSet = New Collection

						colTranSet.Add( oTran, oTran.Id)
						colTranSet.Add( oTran.AssociatedTransaction, oTran.AssociatedTransaction.Id)
						objTransactionSet.Add( colTranSet, oTran.AssociatedTransaction.Id)
						colTranSet = Nothing

					End If

                ElseIf Err.Number <> 0 Then
					' Any error other than a missing key ends the loop, and the property returns
					' Nothing.
					colTranSetCheck = Nothing
					GoTo proc_error
				End If

			Next oTran


			oTran = Nothing

			' The built set is handed to the return variable before proc_exit clears
			' objTransactionSet. The error path reaches proc_exit with colTranSetCheck still
			' Nothing.
			colTranSetCheck = objTransactionSet

proc_exit:
			colTranSet = Nothing
			valueCheck = Nothing
			objTransactionSet = Nothing

			gcMisc.ReRaiseError()
			Return colTranSetCheck

proc_error:
			gcMisc.MMErrorMsg(Err, TypeName(Me), "ItemSet")
			gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ItemSet"
			GoTo proc_exit

		End Get
	End Property

    ''' <summary>
    ''' Loads the window around the final master entry (position Count) and returns that
    ''' transaction. It returns Nothing on an empty list.
    ''' </summary>
    Public ReadOnly Property Last(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
        Get

            If mcolTransactions Is Nothing = False Then
                If Count > 0 Then
					Dim objTNum As String = GetSingleTransObject(Count, Parent(), True)
					Last = Item(objTNum)
					If bSetCurrent Then
						Me.Current = Item(objTNum)
					Else
						Last = Item(objTNum)
					End If
				Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If

        End Get
    End Property

	''' <summary>
	''' Returns the first member when the last two master entries form a pair, and otherwise returns
	''' the last entry. Both cases reload the window.
	''' </summary>
	Public ReadOnly Property LastPair(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
		Get
			On Error GoTo proc_error

			Dim bSecondTrans As Boolean
			Dim objTemp As MITAREXTransaction = New MITAREXTransaction
			Dim objTempSecond As MITAREXTransaction = New MITAREXTransaction
			Dim objTNum As String = String.Empty

			' Nothing is returned when the list is empty or when either lookup misses in the
			' reloaded window.
			LastPair = Nothing

			If mcolTransactions Is Nothing Then GoTo proc_exit

			If Count > 0 Then
				objTNum = GetSingleTransObject(Count, Parent(), True)
				objTemp = Item(objTNum)
				If objTemp Is Nothing Then GoTo proc_exit
				If Count > 1 Then
					bSecondTrans = True
					objTNum = GetSingleTransObject(Count - 1, Parent(), True)
					objTempSecond = Item(objTNum)
					If objTempSecond Is Nothing Then GoTo proc_exit
					' Example: entries end with X1 and X2, which share batch date, number and item
					' number. X1 is kept and the window stays around Count-1. Otherwise
					' bSecondTrans stays True, and the window is reloaded around Count to return
					' the last entry.
					If objTemp.BatchDate = objTempSecond.BatchDate AndAlso objTemp.BatchNbr = objTempSecond.BatchNbr AndAlso objTemp.BatchItemNbr = objTempSecond.BatchItemNbr Then
                        'We found a case where the first and second in the master collection are the same
                        'and the third one is different
						objTemp = Item(objTNum)
						bSecondTrans = False
					End If
				End If
				If bSecondTrans Then
					objTNum = GetSingleTransObject(Count, Parent(), True)
					objTemp = Item(objTNum)
				End If
				If bSetCurrent Then
                    Me.Current = objTemp
                End If

				LastPair = objTemp
			End If

proc_exit:
            objTemp = Nothing
            objTempSecond = Nothing

            gcMisc.ReRaiseError()
			Exit Property

proc_error:
			gcMisc.MMErrorMsg(Err, TypeName(Me), "LastPair")
			gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LastPair"
			GoTo proc_exit

        End Get
    End Property

	''' <summary>
	''' Enumerates only the loaded window, not the master list.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return mcolTransactions.GetEnumerator
	End Function

	''' <summary>
	''' Moves to master position BatchIndex+1 of Current, reloading the window around it. With no
	''' Current, it goes to the first entry instead.
	''' </summary>
	Private ReadOnly Property Next_(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
		Get

			If mcolTransactions Is Nothing = False Then
				If Count > 0 Then
					If Current Is Nothing = False Then
						' Stops on the last display row. From the first member of a final pair it
						' therefore returns Nothing rather than moving to the second member.
						If Me.Current.DisplayIndex < Me.DisplayCount Then
							If Me.Current.BatchIndex < Me.Count Then
							Dim objTNum As String = GetSingleTransObject(Me.Current.BatchIndex + 1, Parent(), True)
								Next_ = Item(objTNum)
								If bSetCurrent Then
									Me.Current = Item(objTNum)
								Else
									Next_ = Item(objTNum)
								End If
							Else
								Next_ = Nothing
							End If
						Else
							Next_ = Nothing
						End If
					Else
						Next_ = First(True)
						If bSetCurrent Then Me.Current = First()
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
	''' Moves one entry. If the new Current shares the old one's batch date, number and item number,
	''' it is the pair partner, and the property moves once more. Example: on A1 of pair A1/A2
	''' followed by B, the first step lands on A2, the keys match, and the second step lands on B.
	''' </summary>
	Public ReadOnly Property NextPair(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
		Get

			Dim dDate As String = String.Empty
			Dim sBatchNbr As String = String.Empty
			Dim sBatchItem As String = String.Empty

			NextPair = Nothing

			If Me.Current Is Nothing = False Then
				' The keys are captured before moving because Next_ replaces Current. The
				' comparison reads Current, which only changes when bSetCurrent is True.
				dDate = Me.Current.BatchDate
				sBatchNbr = Me.Current.BatchNbr
				sBatchItem = Me.Current.BatchItemNbr
				NextPair = Next_(bSetCurrent)
				If dDate = Me.Current.BatchDate AndAlso sBatchNbr = Me.Current.BatchNbr AndAlso sBatchItem = Me.Current.BatchItemNbr Then
					NextPair = Next_(bSetCurrent)
				End If
			End If

		End Get
	End Property

	''' <summary>
	''' Steps back once, and again only when that step landed on the current item's pair partner.
	''' Example: with C, A1, A2 and Current on A2, the first step reaches A1, the keys match, and
	''' the second step reaches C. From a following B, the first step stops on A2.
	''' </summary>
	Public ReadOnly Property PreviousPair(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
		Get
			Dim dDate As String = String.Empty
			Dim sBatchNbr As String = String.Empty
			Dim sBatchItem As String = String.Empty

			PreviousPair = Nothing

			If Current Is Nothing = False Then
				dDate = Me.Current.BatchDate
				sBatchNbr = Me.Current.BatchNbr
				sBatchItem = Me.Current.BatchItemNbr
				PreviousPair = Previous(bSetCurrent)
				If dDate = Me.Current.BatchDate AndAlso sBatchNbr = Me.Current.BatchNbr AndAlso sBatchItem = Me.Current.BatchItemNbr Then
					PreviousPair = Previous(bSetCurrent)
				End If
			End If

		End Get
	End Property

	''' <summary>
	''' Source object passed to every window reload and assigned to each loaded transaction. Its
	''' runtime type (MITAREXBatch, MITAREXEncounter or other) decides the query shape in Load and
	''' whether details or a timestamp are loaded.
	''' </summary>
	Public Property Parent() As Object
		Get
			Return mobjParent
		End Get
		Set(ByVal Value As Object)
			mobjParent = Value
		End Set
	End Property
	''' <summary>
	''' Returns Nothing when Current sits on the first display row or the first master entry,
	''' mirroring the stop at the last display row in Next_.
	''' </summary>
	Private ReadOnly Property Previous(Optional ByVal bSetCurrent As Boolean = True) As MITAREXTransaction
		Get
			Previous = Nothing

			If mcolTransactions Is Nothing = False Then
				If Count > 0 Then
					If Current Is Nothing = False Then
						If Me.Current.DisplayIndex > 1 Then
							If Me.Current.BatchIndex > 1 Then
							Dim objTNum As String = GetSingleTransObject(Me.Current.BatchIndex - 1, Parent(), True)
								Previous = Item(objTNum)
								If bSetCurrent Then
									Me.Current = Item(objTNum)
								End If
							End If
						End If
					Else
						Previous = First(True)
						If bSetCurrent Then Me.Current = First()
					End If
				End If
			End If

		End Get
	End Property

    ''' <summary>
    ''' Sums DBAmount over the loaded window only. After an optimized reload the window holds at
    ''' most five transactions, so this is not the total of the whole master list.
    ''' </summary>
    Public ReadOnly Property Total() As Decimal
        Get

			Dim objTran As MITAREXTransaction
			Dim temp As Decimal

            If mcolTransactions Is Nothing = False Then

                For Each objTran In mcolTransactions
					temp += objTran.DBAmount
                Next

				objTran = Nothing

			End If
		Total = temp
	End Get
    End Property

	''' <summary>
	''' Short and Integer keys are positions in the loaded collection; any other value is converted
	''' to a string key. A missing key or position returns Nothing because the error is swallowed.
	''' </summary>
	Public Property Item(ByVal vKey As Object) As MITAREXTransaction
		Get
			On Error GoTo proc_exit

			If VarType(vKey) = VariantType.Short Then
				Item = mcolTransactions.Item(CShort(vKey))
			Else
				If VarType(vKey) = VariantType.Integer Then
					Item = mcolTransactions.Item(CInt(vKey))
				Else
					Item = mcolTransactions.Item(CStr(vKey))
				End If
			End If
			Exit Property
proc_exit:
			Exit Property

		End Get
		Set(ByVal Value As MITAREXTransaction)
			' Collection errors are discarded, so a bad key leaves the collection unchanged
			' without notice.
			On Error GoTo proc_error

			If VarType(vKey) = VariantType.Short Then
				mcolTransactions.Item(CShort(vKey)) = Value
			Else
				If VarType(vKey) = VariantType.Integer Then
					mcolTransactions.Item(CInt(vKey)) = Value
				Else
					mcolTransactions.Item(CStr(vKey)) = Value
				End If
			End If
proc_exit:
			Exit Property

proc_error:
			GoTo proc_exit

		End Set
	End Property

	Public Property CurrentBatchTransID() As String
		Get
			CurrentBatchTransID = msCurrentBatchTransID
		End Get
		Set(ByVal Value As String)
			msCurrentBatchTransID = Value
		End Set
	End Property

#End Region

#Region " Class - Handlers - Class Initialize / Terminate "

	Private Sub Class_Initialize_Renamed()

		Clear()

	End Sub
	''' <summary>
	''' Clear runs Destroy and then creates empty collections and a fresh timestamp object, so a new
	''' instance starts with both lists empty.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()

		mcolTransactions = Nothing
		mobjCurrent = Nothing
		mobjTimeStamp = Nothing
		mobjParent = Nothing
		mcolBatchTransactions = Nothing
	End Sub

	''' <summary>
	''' Called by Clear right after Destroy has set these members to Nothing.
	''' </summary>
	Private Sub InstantiateObjects()

		mcolTransactions = New GalraNo.Epm.Collections.ValueKeyCollection
		mcolBatchTransactions = New Collection
		mobjTimeStamp = New MITAREXTransTSType

	End Sub

#End Region

#Region " Class - Methods - Building / Metals - ID Lookup - Object "

	''' <summary>
	''' Adds a blank transaction to the loaded collection under sKey, or under a new GUID when sKey
	''' is empty, then stamps it with Parent and Id. GetSingleTransObject passes bRefreshIndex False
	''' and sets Index itself.
	''' </summary>
	Public Function Add(Optional ByVal sKey As String = "", Optional ByVal vBefore As Object = Nothing, Optional ByVal vAfter As Object = Nothing, Optional ByVal bRefreshIndex As Boolean = True) As MITAREXTransaction
		On Error GoTo proc_error

		Dim objTran As New MITAREXTransaction

		If Len(sKey) = vbEmpty Then sKey = gcODBC.CreateGUID

		If IsNothing(vBefore) = False Then
			mcolTransactions.Add( objTran, sKey)
		ElseIf IsNothing(vAfter) = False Then
			mcolTransactions.Add( objTran, sKey)
		Else
			mcolTransactions.Add( objTran, sKey)
		End If

		If Parent() Is Nothing = False Then
			objTran.Parent = Parent()
		End If

		objTran.Id = sKey

		If bRefreshIndex Then
			RefreshIndexes()
		End If

		Add = objTran

proc_exit:
		objTran = Nothing

		gcMisc.ReRaiseError()
		Exit Function

proc_error:
		' Error 457 means the key is already present. The existing transaction is fetched, and
		' execution resumes after the failed Add, so that object gets its Parent and Id reset and
		' is returned.
		If Err.Number = 457 Then
			objTran = mcolTransactions.Item(sKey)
			Resume Next
		End If

		gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
		Add = Nothing
		GoTo proc_exit

	End Function

	''' <summary>
	''' Leaves both collections and the timestamp as Nothing. Clear must run before the instance is
	''' used again.
	''' </summary>
	Public Sub Destroy()

		Dim objTran As MITAREXTransaction
		Dim objBatchTran As MITAREXBatchTransaction

		mobjParent = Nothing
		mobjCurrent = Nothing

		If mcolTransactions Is Nothing = False Then
			For Each objTran In mcolTransactions
				objTran.Destroy()
				objTran = Nothing
			Next objTran
		End If

		If mcolBatchTransactions Is Nothing = False Then
			For Each objBatchTran In mcolBatchTransactions
				objBatchTran = Nothing
            Next objBatchTran
        End If

		mcolTransactions = Nothing
		mcolBatchTransactions = Nothing
		mobjTimeStamp = Nothing
		objTran = Nothing
		objBatchTran = Nothing
	End Sub

	''' <summary>
	''' Sets Parent to objSource (or keeps the current Parent when none is passed) and builds the
	''' master list from a key-only query. It then loads full objects around the entry chosen from
	''' CurrentBatchTransID. It returns False when the retrieve fails or an error occurs.
	''' </summary>
	Public Function Load(Optional ByVal objSource As Object = Nothing, Optional ByVal bOptimized As Boolean = True) As Boolean
		On Error GoTo proc_error

		Dim lRows As Integer
		Dim asSQLData(,) As String = Nothing
		Dim iRetrieve As Int16
		Dim iProcess As Int16
		Dim intIndex As Integer
		Dim objTransType As MITAREXTransType = New MITAREXTransType

		If objSource Is Nothing = True Then
			objSource = Parent()
		End If
		' Parent is set before querying so that later navigation reloads use the same source.
		Me.Parent = objSource
		With objTransType
			.Init()
			.Columns = "t.trans_id, t.batch_date, t.batch_nbr, t.batch_item_nbr "
			.FormatCol(2) = mmTranskeyFrmtGroup13
			.Trans = "SELECT"

			' Batch parents select every transaction of that practice, batch number (taken from
			' the batch's Index) and batch date.
			If TypeOf objSource Is MITAREXBatch Then
				.Table = "transactions t "

				.Where = "WHERE t.practice_id = '" & Replace(objSource.PracticeID, "'", "''") & "'" & _
						"  AND t.batch_nbr = '" & Replace(objSource.Index, "'", "''") & "'" & _
						"  AND t.batch_date = '" & VB6.Format(objSource.BatchDate, "YYYYMMDD") & "'"

			Else
				' DISTINCT, because the join with trans_detail can return one transaction several
				' times.
				.Trans = .Trans & " DISTINCT"
				' we need to get it from trans_detail table to avoid the deadlock
				' in aitc (on transaction and trans_detlail tables) with create encounter
				.Table = "transactions t, trans_detail td "

				'IN0085016 The previous code uses parents DBSourceKeyType as transaction source type instead of the original source.
				'Fix: Change the where clause to use the value passed from the template collections load function

				.Where = "WHERE td.practice_id = '" & Replace(objSource.PracticeID, "'", "''") & "' "

				'IN0084438
				If TypeOf objSource Is MITAREXEncounter Then
					.Where &= "  AND td.source_id = '" & Replace(objSource.EncounterID, "'", "''") & "' "
				Else
					.Where &= "  AND td.source_id = '" & Replace(objSource.Id, "'", "''") & "' "
				End If
				'IN0085016
				.Where &= "  AND td.source_type = '" & Replace(objSource.DBSourceKeyType, "'", "''") & "'" & _
							"  AND td.practice_id = t.practice_id " & _
							"  AND td.trans_id = t.trans_id "

			End If

			' This order puts the two transactions of a pair next to each other.
			' ProcessBatchRecords and RefreshBatchIndexes rely on that, since they only pair
			' adjacent rows.
			.OrderBy = "ORDER BY batch_date, batch_nbr, batch_item_nbr"

			iRetrieve = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asSQLData, iProcess, lRows, Nothing))
			' On a failed retrieve, Load returns False and the master list is left untouched.
			If iRetrieve <> True Then GoTo proc_exit

			' Returns the master position to start at: the row whose ID equals
			' CurrentBatchTransID, or 1.
			intIndex = ProcessBatchRecords(asSQLData, lRows)
		End With

		If Count > 0 Then
			' bOptimized False loads every master entry instead of the five-entry window.
			Dim sKey As String = GetSingleTransObject(intIndex, objSource, bOptimized)

			RefreshIndexes()

			If mcolTransactions.Count > 0 Then
				' Current becomes the chosen entry, looked up in the window that was just loaded
				' around it.
				Current = Item(sKey)
			End If
		End If

		Load = True

proc_exit:
		objTransType = Nothing

		gcMisc.ReRaiseError()
		Exit Function

proc_error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
		gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
		GoTo proc_exit
		Resume Next

	End Function

    ''' <summary>
    ''' Only Short positions and String keys are looked up; other argument types find nothing. The
    ''' method still returns True when nothing is removed.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean

        On Error GoTo proc_error

        Dim objFound As MITAREXTransaction = Nothing
        Dim sTransID As String = String.Empty

        If mcolTransactions.Count > 0 Then
            If VarType(vValue) = VariantType.Short Then
                objFound = Me.Item(CShort(vValue))
            Else
                If VarType(vValue) = VariantType.String Then
                    objFound = Me.Item(CStr(vValue))
                End If
            End If

            If objFound Is Nothing = False Then

                With objFound

                    Dim iTemp As Int16
                    iTemp = .Index
                    sTransID = .Id

                    mcolTransactions.Remove(.Id)

                    .Destroy()

                End With

                ' The master list is updated after the loaded object goes, so BatchIndex and
                ' display numbering stay in step with the entries that remain.
                RemoveFromMasterBatchList(sTransID)
                RefreshIndexes()

            End If
        End If

        Remove = True
proc_exit:
        objFound = Nothing

        gcMisc.ReRaiseError()
        Exit Function

proc_error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
        GoTo proc_exit

    End Function

	Public Sub Clear()

		Destroy()

		InstantiateObjects()

	End Sub

	''' <summary>
	''' Copies field values from Source onto Target; bSystemInfoOnly skips the amounts, transaction
	''' code and type. Target's reason codes are rebuilt from Source and pointed at Target's Id, so
	''' Target needs its Id set first.
	''' </summary>
	Public Sub Copy(ByVal Source As MITAREXTransaction, ByVal Target As MITAREXTransaction, Optional ByVal bSystemInfoOnly As Boolean = False)
		On Error GoTo proc_error

		Dim objReasonCodeSource As MITAREXReasonCode
		Dim objReasonCodeTarget As MITAREXReasonCode
		Dim objTran As MITAREXTransaction

		' Or evaluates both sides; if either is Nothing, the copy ends quietly.
		If Source Is Nothing Or Target Is Nothing Then GoTo proc_exit

		objTran = Target
		With objTran

			If bSystemInfoOnly = False Then
				.DBAmount = Source.DBAmount
				.Amount = Source.Amount
				.ApprovedAmount = Source.ApprovedAmount

				.TransactionCode = Source.TransactionCode
				.TransactionType = Source.TransactionType
			End If

			.AssociatedSource = Source.AssociatedSource

			.Payer = Source.Payer

			.BadDebt = Source.BadDebt

			.BatchDate = Source.BatchDate
			.BatchItemNbr = Source.BatchItemNbr
			.BatchNbr = Source.BatchNbr
			.BilledAmount = Source.BilledAmount

			.Description = Source.Description
			.PersonID = Source.PersonID
			.InsuredHIN = Source.InsuredHIN

			.LinkID = Source.LinkID

			.NewTransaction = Source.NewTransaction

			.PayerID = Source.PayerID
			.NetworkPayerID = Source.NetworkPayerID
			.AlternatePayer = Source.AlternatePayer
			.AltReqBothPaymentsID = Source.AltReqBothPaymentsID
			.Posted = Source.Posted
			.PostedDate = Source.PostedDate

			.PracticeID = Source.PracticeID
			.ProcessDate = Source.ProcessDate

			.SelfPay = Source.SelfPay
			.SourceID = Source.SourceID
			.SourceType = Source.SourceType
			.SystemGenerated = Source.SystemGenerated

			.Tracking = Source.Tracking
			.TransactionNotes = Source.TransactionNotes
			.TransactionDate = Source.TransactionDate

			.PayerType = Source.PayerType
			.TransferID = Source.TransferID
			.TransferType = Source.TransferType

			.ReasonCodesDisplayOnly = Source.ReasonCodesDisplayOnly
			.ERAPostInd = Source.ERAPostInd
			.ResubRefNbr = Source.ResubRefNbr

			.DiscLevel = Source.DiscLevel
			.DiscPercent = Source.DiscPercent
			.SystemTransType = Source.SystemTransType

			.UtilizedCreditSource = Source.UtilizedCreditSource
			.UtilizedCreditAmount = Source.UtilizedCreditAmount

			'--------------------------------------------------
			'Copy the Reason Codes

			.ReasonCodes.Clear()
			For Each objReasonCodeSource In Source.ReasonCodes
				objReasonCodeTarget = .ReasonCodes.Add("", Nothing)
				.ReasonCodes.Copy(objReasonCodeSource, objReasonCodeTarget)
				objReasonCodeTarget.TransID = .Id
			Next

		End With
proc_exit:
		objTran = Nothing
		objReasonCodeSource = Nothing
		objReasonCodeTarget = Nothing

		gcMisc.ReRaiseError()
		Exit Sub

proc_error:
		' Error 380 (invalid property value) skips only the failing assignment, and copying
		' continues with the next field.
		If Err.Number = 380 Then
			Resume Next
		End If
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Copy")
		GoTo proc_exit

	End Sub

	''' <summary>
	''' Sets Index to each transaction's 1-based position in the loaded collection. BatchIndex and
	''' DisplayIndex come from the master list instead.
	''' </summary>
	Public Sub RefreshIndexes()

		Dim iBatch As Int16
		Dim iBatchTran As Int16
		Dim objTran As MITAREXTransaction = Nothing
		Dim objPrevious As MITAREXTransaction = Nothing

		For Each objTran In mcolTransactions
			iBatchTran = iBatchTran + 1	'Trans index within all trans within batch
			If (objPrevious Is Nothing = True) Then
				iBatch = iBatch + 1				'Trans display index within batch
			Else
				If objPrevious Is objTran = False Then
					iBatch = iBatch + 1		'Trans Display index within the batch
				End If
			End If
			objTran.Index = iBatchTran
			objPrevious = objTran.AssociatedTransaction
		Next

proc_exit:
		objTran = Nothing
		objTran = Nothing
		objPrevious = Nothing

		gcMisc.ReRaiseError()

	End Sub

	''' <summary>
	''' Acts only for a MITAREXBatch parent. It asks the database for the timestamp of that batch's
	''' transactions and stores it in mobjTimeStamp, falling back to gcODBC.mmTimestampInit when
	''' none comes back.
	''' </summary>
	Public Sub RefreshTimeStamp(Optional ByVal bForceTimeStamp As Boolean = False)

		On Error GoTo proc_error

		Dim miProcess As Int16

		If Parent() Is Nothing = True Then Exit Sub

		If TypeOf (Parent()) Is MITAREXBatch = False Then Exit Sub

		If mobjTimeStamp Is Nothing Then
			mobjTimeStamp = New MITAREXTransTSType
		End If

		With mobjTimeStamp
			.Sql = "CHECK"
			' Parent is late-bound here, so it must expose BatchNumber and BatchDate.
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and batch_nbr = '" & Replace(Parent.BatchNumber, "'", "''") & "' and batch_date = '" & ConvertDB(Parent.BatchDate) & "'"
			.Table = "transactions"
		End With

		miProcess = gcMisc.Process(gcODBC.DBGetTimeStamp( mobjTimeStamp, "EXECMANY"))

		If Len(mobjTimeStamp.Timestamp) = vbEmpty Then
			mobjTimeStamp.Timestamp = gcODBC.mmTimestampInit
		End If

proc_exit:

        gcMisc.ReRaiseError()
        Exit Sub

proc_error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "RefreshTimeStamp")
		gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".RefreshTimeStamp"
		GoTo proc_exit

	End Sub

	'--------------------------------------------------

	Private Function GetSingleTransObject(ByVal lCurrentIndex As Integer, ByVal objSource As Object, Optional ByVal bOptimized As Boolean = True) As String
		'instantiate a batch object
		'put the data from the array into the object
		'add the object to the transaction collection object

		Dim asSQLData(,) As String = Nothing
		Dim iInstance As Integer
		Dim iRetrieve As Int16
		Dim iProcess As Int16
		Dim iIndex As Integer
		Dim lTmpIdx As Integer
		Dim lLowNum As Integer
		Dim lHiNum As Integer
		Dim iLoop As Integer
		Dim objPrevTran As MITAREXTransaction = New MITAREXTransaction
		Dim objTransPayer As MITAREXPayer
		Dim objReasonCodes As MITAREXReasonCodes
		Dim objTransType As MITAREXTransType = New MITAREXTransType

		On Error GoTo proc_error

		Dim objTran As MITAREXTransaction
		' Every call first destroys and drops all loaded transactions, so objects from an earlier
		' window must not be used afterwards. The new window is then rebuilt from the master list.
		For Each objTran In mcolTransactions
			objTran.Destroy()
		Next

		mcolTransactions.Clear()
		mcolTransactions = Nothing
		mcolTransactions = New GalraNo.Epm.Collections.ValueKeyCollection

		' The return value is the TransID at lCurrentIndex, read before any loading; callers look
		' it up with Item. An out-of-range index raises an error, and the function returns without
		' a value.
		Dim sID As String = mcolBatchTransactions(lCurrentIndex).TransID

		'Determine the range of records to obtain
		If bOptimized Then
			' Optimized loads take entries from two before to two after lCurrentIndex, clipped to
			' the list. Example: with Count 10, index 1 gives 1 to 3, index 5 gives 3 to 7, and
			' index 10 gives 8 to 10.
			If lCurrentIndex - 2 < 1 Then
				lLowNum = 1
			Else
				lLowNum = lCurrentIndex - 2
			End If
			If lCurrentIndex + 2 < mcolBatchTransactions.Count Then
				lHiNum = lCurrentIndex + 2
			Else
				lHiNum = mcolBatchTransactions.Count
			End If
		Else
			lLowNum = 1
			lHiNum = mcolBatchTransactions.Count
		End If
		For iLoop = lLowNum To lHiNum

			Dim sTemp As String = mcolBatchTransactions(iLoop).TransID
			' Positions come from the master entry rather than the row, so loaded objects match
			' the navigation numbering.
			lTmpIdx = mcolBatchTransactions(iLoop).DisplayIndex 'Display Index
			iInstance = mcolBatchTransactions(iLoop).BatchIndex 'Batch Index

			With objTransType
				.Init()
				.Trans = "SELECT"
				.Table = "transactions t left join tran_code_mstr tcm on t.tran_code_id = tcm.tran_code_id left join user_mstr um on t.created_by = um.user_id left join user_mstr um2 on t.modified_by = um2.user_id  "
				' The result array is read as (column, row) with the single record in row 1.
				' Column numbers below follow the array that DBLoadArray builds from this list and
				' the FormatCol settings, so changing either shifts every index read further down.
				.Columns = "t.trans_id, t.source_id, t.source_type, t.batch_date, " & _
							"t.batch_nbr, t.batch_item_nbr, t.payer_id, t.tran_date, " & _
							"t.type, t.tran_amt, t.tran_code_id, t.billed_amt, " & _
							"t.approved_amt, t.post_ind, t.post_date, tcm.description, " & _
							"t.tracking_desc_40, t.link_id, t.closing_date, t.transfer_id, " & _
							"t.transfer_type, t.row_timestamp, t.insured_person_id, t.source, " & _
							"t.person_id, um.first_name, um.mi, um.last_name, " & _
							"t.create_timestamp, um2.first_name, um2.mi, um2.last_name, " & _
							"t.modify_timestamp, override_closing_date, t.reason_codes_display_only, " & _
							"t.person_payer_id, t.alt_payer_ind, t.alt_req_both_payments_id, " & _
							"t.era_post_ind, t.resubmission_reference_nbr, t.clm_lvl_remarks " &
							",t.transaction_notes, NULL, t.refund_address_line1, t.refund_address_line2, " & _
							"t.refund_city, t.refund_state, t.refund_zip, t.refund_country_id, " & _
							"t.refund_county_id, " & _
							"disc_reversal_ind, disc_level, disc_spread_percent, disc_spread_type , " &
							"refund_to_name,external_id1,external_id2,refund_pat_type  "

                .FormatCol(4) = mmTranskeyFrmtGroup13
                .FormatCol(15) = mmTranskeyFrmtGroup13
                .FormatCol(19) = mmTranskeyFrmtGroup13
                .FormatCol(26) = mmTranskeyFrmtGroup16
                .FormatCol(27) = mmTranskeyFrmtGroup42
                .FormatCol(28) = mmTranskeyFrmtGroup16
                .FormatCol(29) = mmTranskeyFrmtGroup42
                .FormatCol(30) = mmTranskeyFrmtGroup13
                .FormatCol(38) = mmTranskeyFrmtGroup53

                .Where = "WHERE t.trans_id = '" & Replace(sTemp, "'", "''") & "'"
			End With
			iRetrieve = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asSQLData, iProcess, iIndex, Nothing))

			objTran = Nothing

			' iIndex is the row count. Anything other than exactly one row skips this entry and
			' leaves a gap in the window.
			If iIndex > 1 Or iIndex = 0 Then Continue For

			objTran = Add(sTemp, Nothing, Nothing, False)

			With objTran

				.Id = sTemp

				'--------------------------------------------------
				'Populate the remaining transaction data via properties

				.PracticeID = objSource.PracticeID


				.BatchDate = asSQLData(4, 1)
				.BatchNbr = asSQLData(5, 1)

				.PersonID = asSQLData(25, 1)
				If Len(asSQLData(15, 1)) > 0 Then .PostedDate = asSQLData(15, 1)
				If asSQLData(14, 1) = "Y" Then .Posted = True Else .Posted = False
				If Len(asSQLData(6, 1)) > 0 Then .BatchItemNbr = asSQLData(6, 1)

				' Index is the position in the loaded window. It differs from BatchIndex unless
				' the window starts at master entry 1.
				.Index = mcolTransactions.Count
				.BatchIndex = iInstance
				.DisplayIndex = lTmpIdx

				' A column 7 value of SELF (in any case) or an empty value means self pay. Any
				' other value builds a payer object from it.
				If UCase(asSQLData(7, 1)) = "SELF" Then
					.SelfPay = True
				ElseIf Len(asSQLData(7, 1)) > 0 Then
					.SelfPay = False
					.Payer = New MITAREXPayer
					.Payer.Id = asSQLData(7, 1)
					.Payer.InsuredHIN = asSQLData(23, 1)
					.Payer.NetworkPayerID = asSQLData(32, 1)
				Else
					.SelfPay = True    'Self pay with COB
				End If

				.SourceID = asSQLData(2, 1)

				Select Case asSQLData(3, 1)
					Case "A" : .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
					Case "B" : .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeBudget
					Case "I" : .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice
					Case "V" : .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
					Case Else : .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeNone
				End Select

				.AssociatedSource = objSource

				.InsuredHIN = asSQLData(23, 1)

				' An empty payer ID is stored as SELF.
				.PayerID = IIf(asSQLData(7, 1) = vbNullString, "SELF", asSQLData(7, 1))
                .NetworkPayerID = asSQLData(32, 1)
                .AlternatePayer = IIf(asSQLData(33, 1) = "Y", True, False)
                .AltReqBothPaymentsID = asSQLData(34, 1)
                .ERAPostInd = asSQLData(35, 1)
                .ResubRefNbr = Trim(asSQLData(36, 1))

                'ClaimControl Additions
                .ClaimLvlRemarks = Trim(asSQLData(37, 1))

				Select Case asSQLData(24, 1)
					Case "P" : .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
					Case "T" : .PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
					Case Else : .PayerType = TransactionPayerTypeConstants.mmTransPayerTypeNone
				End Select

				.TransactionDate = Left(asSQLData(8, 1), 10)

				Select Case asSQLData(9, 1)
					Case "A" : .TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
					Case "R" : .TransactionType = TransactionTypeConstants.mmTransTypeRefund
					Case "C" : .TransactionType = TransactionTypeConstants.mmTransTypePayment
					Case Else : .TransactionType = TransactionTypeConstants.mmTransTypeNone
				End Select

				.TransactionCode = asSQLData(11, 1)

				' Batches numbered VCHG, AADJ or SADJ mark the transaction as system generated,
				' and a non-empty LinkID does the same further down.
				If .BatchNbr = "VCHG" Or .BatchNbr = "AADJ" Or .BatchNbr = "SADJ" Then
					.SystemGenerated = True
				End If

                .DBAmount = asSQLData(10, 1)

				.TransferID = asSQLData(20, 1)
				.TransferType = asSQLData(21, 1)

				If Len(asSQLData(12, 1)) > 0 Then .BilledAmount = asSQLData(12, 1)
				If Len(asSQLData(13, 1)) > 0 Then .ApprovedAmount = asSQLData(13, 1)
				.Description = asSQLData(16, 1)
                .Tracking = asSQLData(17, 1)
                If IsDate(asSQLData(19, 1)) Then
                    .ProcessDate = CDate(asSQLData(19, 1))
                Else
                    .ProcessDate = mmEmptyDate
                End If

                If IsDate(asSQLData(30, 1)) Then
                    .OverrideProcessDate = CDate(asSQLData(30, 1))
                Else
                    .OverrideProcessDate = mmEmptyDate
                End If
				.UpdateAADJProcessDate = False
                .ReasonCodesDisplayOnly = asSQLData(31, 1)
                .TimeStamp = asSQLData(22, 1)
                .LinkID = Trim(asSQLData(18, 1))

				'--------------------------------------------------
				'Only one link relationship per transaction is supported (one to one relation)
				'Note: LinkID does not need to be set on the associated transaction

				If Trim(asSQLData(18, 1)) = vbNullString = False Then 'The object just retrieved has a LinkID

					'--------------------------------------------------
					'ObjPrevTran is the previous (first transaction) object - one to one relation

					If objPrevTran Is Nothing = False Then

						' Links are made only with the immediately preceding row or its pair
						' partner, so linked transactions must be adjacent in the window to be
						' joined. objPrevTran starts as a new blank transaction, so the first row
						' is compared against that object.
						If objPrevTran.LinkID = .LinkID Then	'If the object just retrieved has the same LinkID as objPrevTran, then...

							'--------------------------------------------------
							'Set links onto both linked transactions

							objPrevTran.LinkedTransaction = objTran
							.LinkedTransaction = objPrevTran

						ElseIf objPrevTran.AssociatedTransaction Is Nothing = False Then  'If the PREVIOUS pair transaction's AssociatedTransaction has the LinkID

							If objPrevTran.AssociatedTransaction.LinkID = .LinkID Then

								objPrevTran.AssociatedTransaction.LinkedTransaction = objTran
								.LinkedTransaction = objPrevTran.AssociatedTransaction
							End If
						End If
					End If

					'Tag this as a system generated line
					.SystemGenerated = True

				End If

				' For encounter sources with a T code in column 24, the transaction is matched to
				' an encounter payer by ID, network payer ID and insured HIN to record COB 1, 2 or
				' 3. A payer with no match or another COB stays Other, and any other code gives
				' Patient.
				If TypeOf objSource Is MITAREXEncounter Then
					If asSQLData(24, 1) = "T" Then
						For Each objTransPayer In objSource.Payers
							.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerOther
							If objTransPayer.Id = .PayerID And objTransPayer.NetworkPayerID = .NetworkPayerID And objTransPayer.InsuredHIN = .InsuredHIN Then
								Select Case objTransPayer.COB
									Case 1
										.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerCOB1
									Case 2
										.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerCOB2
									Case 3
										.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerCOB3
									Case Else
										.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerOther
								End Select
								Exit For
							End If
						Next
					Else
						.TransactionSpecificPayer = TransactionPayerSpecificConstants.mmTransPayerPatient
					End If
				End If

                .ResubRefNbr = asSQLData(36, 1)
                .Creator = asSQLData(26, 1)
                .CreateDate = asSQLData(27, 1)
                .Signature = asSQLData(28, 1)
                .ModDate = asSQLData(29, 1)

                .TransactionNotes = asSQLData(38, 1)

                .RefundAddressLine1 = Trim(asSQLData(40, 1))
                .RefundAddressLine2 = Trim(asSQLData(41, 1))
                .RefundAddressCity = Trim(asSQLData(42, 1))
                .RefundAddressState = Trim(asSQLData(43, 1))
                .RefundAddressZip = Trim(asSQLData(44, 1))
                .RefundAddressCountry = Trim(asSQLData(45, 1))
                .RefundAddressCounty = Trim(asSQLData(46, 1))

                'GS-873 Short Pay Reversal
                'ML-10549 New "Refunds To" field on the Patient Account Billing screen 
                .RefundName = Trim(asSQLData(51, 1))
				.VendorExtID1 = Trim(asSQLData(52, 1))
				.VendorExtID2 = Trim(asSQLData(53, 1))
                .RefundPatType = Trim(asSQLData(54, 1))

				' Any value other than N, including an empty one, sets DiscReversalInd.
				If asSQLData(47, 1) = "N" Then
					.DiscReversalInd = False
				Else
					.DiscReversalInd = True
				End If

				Select Case asSQLData(48, 1)
					Case "E"
						.DiscLevel = TransDiscLevelConstants.mmTransDiscLevelEncounter
					Case "L"
						.DiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem
					Case Else
						.DiscLevel = TransDiscLevelConstants.mmTransDiscLevelNone
				End Select

				If asSQLData(49, 1) <> vbNullString Then
					.DiscPercent = asSQLData(49, 1)
				End If

				Select Case asSQLData(50, 1)
					Case "3"
						.DiscSpreadType = TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodManual
					Case "2"
						.DiscSpreadType = TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodPercent
					Case "1"
						.DiscSpreadType = TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodWeighted
					Case Else
						.DiscSpreadType = TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodNone
				End Select

				'--------------------------------------------------
				'Associate the two paired transactions in the same batch (if transaction is associated)

				If objPrevTran Is Nothing = False Then

					' Pairing needs the same batch date, number and item number as the immediately
					' preceding loaded row, and the links are set in both directions.
					If objPrevTran.BatchDate = .BatchDate Then
						If objPrevTran.BatchNbr = .BatchNbr Then
							If objPrevTran.BatchItemNbr = .BatchItemNbr Then
								'1 of 1 conditions makes sure this transaction pair is completed. Any other combination of transactions are not pairs.
								objPrevTran.AssociatedTransaction = objTran
								.AssociatedTransaction = objPrevTran
							End If
						End If
					End If
				End If

				'--------------------------------------------------
				'Assign the object reference to the parent

				.Parent = Parent()

				'Added Claim Control so transaction can reference back to payments.
				If .TransactionType = TransactionTypeConstants.mmTransTypePayment Then
					' Payments also load a claim transaction and an electronic transaction. The
					' electronic one is kept only when its ID is not vbNullString.
					Dim objClaimTran As New MITAREXClaimTransaction()
					objClaimTran.Parent = objTran
					objClaimTran.Load(objTran, True, Nothing)
					.ClaimTransaction = objClaimTran

					Dim objET As New NGEPMCETransaction(gcMisc, gcODBC)
					objET.Load(objTran, True)

					If objET.ID = vbNullString Then
						objET = Nothing
					Else
						objET.Parent = objTran
					End If

					.ETransaction = objET
				Else
					Dim objClaimTran As MITAREXClaimTransaction = Nothing
					Dim objET As NGEPMCETransaction = Nothing
				End If

                '--------------------------------------------------
                'Load the reason codes collection object

                objReasonCodes = New MITAREXReasonCodes
                objReasonCodes.Parent = Parent()
                objReasonCodes.Load(objTran)
                .ReasonCodes = objReasonCodes
                objReasonCodes = Nothing
				'--------------------------------------------------

				'Set the transaction/parent checkpoint - so the transaction and its detail
				'(split) and its reason code collections can be saved - in order (bug 1408 fix)
				.SetCheckPoint(Nothing, "", False)

			End With

			'Associate with last transaction Object
			objPrevTran = objTran

			' A second query sets TranApprovalTaskExists when this practice has an approval task
			' for the transaction whose task status is not 2.
			With objTransType
				.Init()
				.Trans = "SELECT"
				.Table = "task_trans_approval_xref ttx inner join task_mstr tm on ttx.task_id = tm.task_id and ttx.practice_id = tm.practice_id "
				.Columns = "ttx.trans_id "
				.Where = "WHERE ttx.trans_id = '" & Replace(sTemp, "'", "''") & "' and ttx.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and tm.task_status != 2 "
			End With

			iRetrieve = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asSQLData, iProcess, iIndex, Nothing))

			If iIndex > 0 Then
				objTran.TranApprovalTaskExists = True
			Else
				objTran.TranApprovalTaskExists = False
			End If
		Next
		' Details, the timestamp and checkpoints are set up once for the whole window, after all
		' rows are loaded.
		LoadDetails()
		GetSingleTransObject = sID

proc_exit:
		objTran = Nothing
		objPrevTran = Nothing
		objTransType = Nothing
		objReasonCodes = Nothing
		asSQLData = Nothing
		objTransPayer = Nothing
		'------------------------------------------------
		gcMisc.ReRaiseError()
		Exit Function

proc_error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSingleTrans")
		gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".GetSingleTrans"
		GoTo proc_exit

	End Function

	''' <summary>
	''' Adds the entry to the master list keyed by TransID and sets BatchIndex to the count after
	''' adding. A duplicate TransID (error 457) keeps the existing entry and leaves its BatchIndex
	''' alone.
	''' </summary>
	Public Function AddBatchTrans(ByVal objBatchTran As MITAREXBatchTransaction, Optional ByVal bRefreshIndex As Boolean = True, Optional ByVal vBefore As Object = Nothing, Optional ByVal vAfter As Object = Nothing) As Boolean
		Dim bExisting As Boolean

		On Error GoTo proc_error

		If IsNothing(vBefore) = False Then
			mcolBatchTransactions.Add( objBatchTran, objBatchTran.TransID, vBefore)
		ElseIf IsNothing(vAfter) = False Then
			mcolBatchTransactions.Add( objBatchTran, objBatchTran.TransID, , vAfter)
		Else
			mcolBatchTransactions.Add( objBatchTran, objBatchTran.TransID)
		End If
		If bExisting = False Then
			objBatchTran.BatchIndex = mcolBatchTransactions.Count
		End If

		If bRefreshIndex Then
			RefreshBatchIndexes()
		End If

proc_exit:
		gcMisc.ReRaiseError()
		Exit Function

proc_error:

		If Err.Number = 457 Then
			bExisting = True
			objBatchTran = mcolBatchTransactions.Item(objBatchTran.TransID)
			Resume Next
		End If
		gcMisc.MMErrorMsg(Err, TypeName(Me), "AddBatchTrans")
		gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".AddBatchTrans"
		GoTo proc_exit

	End Function

	''' <summary>
	''' Advances to the next pair and wraps to the first entry when there is none.
	''' </summary>
	Public Sub SetCurrentPair()
		Current = NextPair()
		If Current Is Nothing Then
			Current = First(True)
		End If
	End Sub

	''' <summary>
	''' Searches by TransID. After removal, entries from that position on get BatchIndex renumbered
	''' down by one; for example, removing entry 3 of 5 turns old 4 and 5 into 3 and 4. Exit For
	''' stops the loop before its precomputed bound runs past the shortened list.
	''' </summary>
	Public Sub RemoveFromMasterBatchList(ByVal vTransID As Object)
		'Destroy is called before this function is called and sets the collection object to nothing.

		For iRow As Int16 = 1 To mcolBatchTransactions.Count
			If mcolBatchTransactions.Item(iRow).TransID = vTransID Then
				mcolBatchTransactions.Remove(iRow)
				For iNext As Int16 = iRow To mcolBatchTransactions.Count
					mcolBatchTransactions.Item(iNext).BatchIndex = iNext
				Next
				Exit For
			End If
		Next

		RefreshBatchIndexes()

	End Sub

	''' <summary>
	''' Walks the master list in order to recompute pair links and display numbers, then copies
	''' DisplayIndex and BatchIndex onto any matching loaded transaction. Example: keys A, A, B give
	''' display indexes 1, 1, 2 and a DisplayCount of 2.
	''' </summary>
	Public Sub RefreshBatchIndexes()
		'This code would work for all cases except case 7 of 8
		Dim bExisting As Boolean
		Dim objBatchTran As MITAREXBatchTransaction = Nothing
		Dim objBatchTranPrev As MITAREXBatchTransaction = Nothing
		Dim objTran As MITAREXTransaction = Nothing

		miDisplayCount = 0

		For Each objBatchTran In mcolBatchTransactions

			bExisting = False

			If objBatchTranPrev Is Nothing Then
			Else
				With objBatchTranPrev
					If .BatchDate = objBatchTran.BatchDate Then
						If .BatchNumber = objBatchTran.BatchNumber Then
							If .BatchItemNumber = objBatchTran.BatchItemNumber Then
								'There is an associated trans
								objBatchTran.AssociatedTransID = .TransID
								bExisting = True
							End If
						End If
					End If
				End With
			End If

			If bExisting = False Then
				miDisplayCount = (miDisplayCount + 1)
			End If

			objBatchTran.DisplayIndex = miDisplayCount
			' Item returns Nothing for entries outside the loaded window, so only loaded
			' transactions are updated.
			objTran = Item(objBatchTran.TransID)
			If objTran Is Nothing = False Then
				objTran.DisplayIndex = miDisplayCount
				objTran.BatchIndex = objBatchTran.BatchIndex
			End If

			objBatchTranPrev = objBatchTran

		Next

proc_exit:
		objBatchTran = Nothing
		objBatchTranPrev = Nothing
		objTran = Nothing

	End Sub

	''' <summary>
	''' Any error, including a TransID missing from the master list, is ignored.
	''' </summary>
	Public Sub AssignBatchItemNumber(ByVal objTrans As MITAREXTransaction)
		'This routine sets the batch item number when a linked child trans is linked to its parent trans

		On Error GoTo proc_error

		Dim objBatchTran As MITAREXBatchTransaction = mcolBatchTransactions.Item(objTrans.Id)

		If objBatchTran Is Nothing Then
		Else
			'We found a matching trans ID in both the exception and trans collection
			objBatchTran.BatchItemNumber = objTrans.BatchItemNbr
		End If

proc_exit:
		objBatchTran = Nothing
		Exit Sub

proc_error:
		GoTo proc_exit

	End Sub

#End Region

#Region " Class - Methods - I/O "
	''' <summary>
	''' For non-batch parents, each loaded transaction's details are loaded; batch parents refresh
	''' the batch timestamp instead. Every loaded transaction then gets a checkpoint, after its
	''' details are in place.
	''' </summary>
	Private Sub LoadDetails()

		Dim objTrans As MITAREXTransaction

		If Parent() Is Nothing = False Then
			If TypeOf Parent() Is MITAREXBatch = False Then
				For Each objTrans In mcolTransactions
					objTrans.Details.Load(Nothing, Nothing)
				Next
			End If
		End If

		If TypeOf Parent() Is MITAREXBatch Then
			RefreshTimeStamp(False)
		End If

		For Each objTrans In mcolTransactions
			objTrans.SetCheckPoint(Nothing, "", False)
		Next

		objTrans = Nothing

	End Sub

	''' <summary>
	''' Turns key-only rows into master entries in query order. A row that shares date, number and
	''' item number with the row before it gets AssociatedTransID and the same DisplayIndex.
	''' Example: rows A, A', B with CurrentBatchTransID equal to B's ID give display indexes 1, 1, 2
	''' and return 3.
	''' </summary>
	Private Function ProcessBatchRecords(ByVal asSQLData(,) As String, ByVal lRows As Integer) As Integer
		Dim lLoop As Integer
		Dim lPrevIndex As Integer
		Dim objBatchTran As MITAREXBatchTransaction = Nothing
		Dim objBatchTranPrev As MITAREXBatchTransaction = Nothing

		miDisplayCount = 0
		lPrevIndex = 1

		For lLoop = 1 To lRows
			'Note: ArrayData(idx,row) 
			If asSQLData(1, lLoop) = CurrentBatchTransID Then
				' If several rows match, the last matching row wins; with no match the result
				' stays 1.
				lPrevIndex = lLoop
			End If

			objBatchTran = New MITAREXBatchTransaction
			With objBatchTran
				.TransID = asSQLData(1, lLoop)
				.BatchDate = asSQLData(2, lLoop)
				.BatchNumber = asSQLData(3, lLoop)
				.BatchItemNumber = asSQLData(4, lLoop)
			End With

			If objBatchTranPrev Is Nothing = False Then
				If objBatchTranPrev.BatchDate = objBatchTran.BatchDate Then
					If objBatchTranPrev.BatchNumber = objBatchTran.BatchNumber Then
						If objBatchTranPrev.BatchItemNumber = objBatchTran.BatchItemNumber Then
							'There is an associated trans
							objBatchTran.AssociatedTransID = objBatchTranPrev.TransID
						End If
					End If
				End If
			End If

			If objBatchTran.AssociatedTransID = vbNullString Then
				miDisplayCount = (miDisplayCount + 1)
			End If

			objBatchTran.DisplayIndex = miDisplayCount
			' bRefreshIndex is False because display numbering is computed here. A TransID already
			' in the master list keeps its existing entry.
			AddBatchTrans( objBatchTran, False, Nothing, Nothing)

			'Pass object references
			objBatchTranPrev = objBatchTran
			objBatchTran = Nothing

		Next

		' The And evaluates both sides, but asSQLData(1, 1) is read only inside the If, so zero
		' rows leave CurrentBatchTransID empty.
		If CurrentBatchTransID = vbNullString And lRows > 0 Then
			CurrentBatchTransID = asSQLData(1, 1)
		End If

		ProcessBatchRecords = lPrevIndex

proc_exit:
		objBatchTran = Nothing
		objBatchTranPrev = Nothing

		Exit Function

	End Function

#End Region

End Class
