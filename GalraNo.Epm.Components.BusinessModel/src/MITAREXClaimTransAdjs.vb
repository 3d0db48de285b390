Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Collection of MITAREXClaimTransAdj entries for one charge. It keeps a cursor (Current and Index)
''' that First, Next_, Last and Item move.
''' </summary>
Public Class MITAREXClaimTransAdjs
	Implements System.Collections.IEnumerable
	
	
	Private iNumCols As Short
	Private lNumRows As Integer
	Private miRC As Short
	Private mbDirty As Boolean
	Private miIndex As Short
	
	Private mcolClaimTransAdjustments As ValueKeyCollection
	Private mobjParent As Object
    Private mobjClaimTransAdjustment As MITAREXClaimTransAdj
    Private mcTrans As MITAREXTransType
    Private mobjCurrentClaimTransAdjustment As MITAREXClaimTransAdj
	
	Public Function Load(Optional ByVal objSource As Object = Nothing,Optional ByVal objCharges As MITAREXCharges = Nothing) As Boolean

		On Error GoTo ErrHandler
		
		Dim sKey As String
		Dim sqty As Decimal
		Dim vDBArray(,) As String
		Dim iCols, iColTot, iRowTot, i As Short
		Dim objClaimTransAdj As MITAREXClaimTransAdj = New MITAREXClaimTransAdj 
		Dim lrc As Short
        Dim objTrans As New MITAREXTransType
        Dim objParams As Object
		Dim lCurrentRow As Integer
		Dim sTmp As String
		Dim objCurrentClaimTransAdj As MITAREXClaimTransAdj
		
		
		' With no Parent nothing is queried, and Load still reports success. Clear and Destroy
		' drop the Parent, so it must be set again before loading after either of them.
		If Parent Is Nothing Then
			Load = True
			Exit Function
		End If
		
		With objTrans
			.Init()
			.Trans = "SELECT"
			.Table = "claim_trans_adjustments cta"
			.Columns = "cta.claim_trans_id, cta.trans_id, cta.charge_id, cta.group_code, cta.reason_code, isnull(cta.reason_code_amt,0), cta.quantity, cta.add_to_837"
			' Quotes are doubled to keep the ids inside the SQL literals. Rows with an empty group
			' code are left out. If objSource is Nothing, the late-bound calls fail and Load
			' returns False through ErrHandler.
			.Where = "WHERE cta.group_code <> '' and cta.claim_trans_id = '" & Replace(CStr(objSource.ClaimTransId), "'", "''") & "' and cta.charge_id = '" & Replace(CStr(objSource.ChargeID), "'", "''") & "'"
		End With
		lRC = gcODBC.DBLoadArray(objTrans,vDBArray, iCols, iColTot, objParams)
		' Load has not been set yet, so leaving here returns False.
		If gcmisc.Process(lRC) = -1 Then Exit Function
		' vDBArray is indexed (column, row), both starting at 1, with columns in the order of the
		' Columns list.
		For i = 1 To iColTot
			sKey = vDBArray(3, i)
			' The key is claim trans id, charge id and row number, for example "101,55,3" for the
			' third row. The row number keeps keys unique when one charge has several adjustments
			' with the same codes.
			sTmp = vDBArray(1, i) & "," & sKey & "," & i
			objClaimTransAdj = Add(sTmp)
			With objClaimTransAdj
				.ClaimTransId = vDBArray(1, i)
				.TransID = vDBArray(2, i)
				.ChargeID = sKey
				.GroupCode = vDBArray(4, i)
				.ReasonCode = vDBArray(5, i)
				.ReasonCodeAmount = vDBArray(6, i)
				.Quantity = vDBArray(7, i)
				.IncludeInd = vDBArray(8, i)
				' The checkpoint is taken after every field is set, so it holds the values as
				' loaded.
				.SetCheckPoint()
			End With
		Next 
		' Only mobjClaimTransAdjustment is pointed at the first row. Current and Index are left as
		' they were.
		If mcolClaimTransAdjustments.Count > 0 Then
			mobjClaimTransAdjustment = mcolClaimTransAdjustments.Item(1)
		End If
		' Add sets mbDirty for every row, so it is cleared here to leave a freshly loaded list
		' clean.
		mbDirty = False
		Load = True
ExitProc: 
		objTrans = Nothing
		' Reached on success as well as after ErrHandler, so ReRaiseError runs on both paths.
		gcMisc.ReRaiseError()
		Exit Function
		
ErrHandler: 
		gcmisc.MMErrorMsg(Err,TypeName(Me),"Load")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
		GoTo ExitProc
		
	End Function
	
	
	Private Sub Class_Initialize_Renamed()
		
		
		Clear()
		' Clear goes through Destroy, which sets mbDirty, so a new instance clears it again here.
		mbDirty = False
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub InstantiateObjects()
		
		
		mcolClaimTransAdjustments = New ValueKeyCollection
		mcTrans = New MITAREXTransType
        
	End Sub
	
	Public Sub Clear()
		
		
		Destroy()
		InstantiateObjects()
		
	End Sub
	
	''' <summary>
	''' Sets mbDirty to True and leaves the collection Nothing. Count fails and Add returns Nothing
	''' until Clear builds the collection again.
	''' </summary>
	Public Sub Destroy()
		

		Dim objClaimTransAdj As MITAREXClaimTransAdj
		
		If Not (mcolClaimTransAdjustments Is Nothing) Then
			For	Each objClaimTransAdj In mcolClaimTransAdjustments
				objClaimTransAdj.Destroy()
				objClaimTransAdj = Nothing
			Next objClaimTransAdj
			mcolClaimTransAdjustments = Nothing
		End If
		
		mcolClaimTransAdjustments = Nothing
		mobjParent = Nothing
		mcTrans = Nothing
		mbDirty = True
		
		objClaimTransAdj = Nothing
		
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		

		Destroy()
		
	End Sub
	
	Public Function Add(Optional ByVal sKey As String = "",Optional ByVal objValue As MITAREXClaimTransAdj = Nothing) As MITAREXClaimTransAdj
		
		
		On Error GoTo ErrHandler
		
		Dim objClaimTransAdj As MITAREXClaimTransAdj
		
		'UPGRADE_NOTE: Object objClaimTransAdj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If (objValue Is Nothing) Then
			objClaimTransAdj = New MITAREXClaimTransAdj
		Else
			objClaimTransAdj = objValue
		End If
		
		If Len(sKey) = 0 Then
			mcolClaimTransAdjustments.Add(objClaimTransAdj)
		ElseIf sKey <> Nothing Then 
			objClaimTransAdj.KeyID = sKey
			mcolClaimTransAdjustments.Add(objClaimTransAdj, sKey)
		Else
			mcolClaimTransAdjustments.Add(objClaimTransAdj)
		End If
		mbDirty = True
		Add = objClaimTransAdj
ExitProc: 
		'UPGRADE_NOTE: Object objClaimTransAdj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objClaimTransAdj = Nothing
		Exit Function
		
ErrHandler: 
		
		' Error 457 is the duplicate-key error. The entry already stored under sKey is fetched,
		' and Resume Next continues after the failed Add. The caller therefore gets the existing
		' entry, and mbDirty is still set. Any other error, such as a collection left Nothing by
		' Destroy, makes Add return Nothing.
		If Err.Number = 457 Then
			Err.Clear()
			On Error Resume Next
			objClaimTransAdj = mcolClaimTransAdjustments.Item(sKey)
			On Error GoTo ErrHandler
			Resume Next
		End If
		'UPGRADE_NOTE: Object Add may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Add = Nothing
		GoTo ExitProc
		
	End Function
	
	Public ReadOnly Property First() As MITAREXClaimTransAdj
		Get
			
			' Reading First also resets Current and Index to the start, which is how a Next_ walk
			' is restarted.
			If Count > 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object First. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				First = mcolClaimTransAdjustments.Item(1)
				'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Current = mcolClaimTransAdjustments.Item(1)
				Index = 1
			Else
				First = Nothing
                Current = Nothing
				Index = 0
			End If
			
		End Get
	End Property
	
    Public Property Current() As MITAREXClaimTransAdj
		Get
			
			Current = mobjCurrentClaimTransAdjustment
			
		End Get
		Set(ByVal Value As MITAREXClaimTransAdj)
			
			mobjCurrentClaimTransAdjustment = Value
			
		End Set
	End Property
	
	Public ReadOnly Property Next_() As MITAREXClaimTransAdj
		Get
			
			
			Next_ = Nothing
			If Not mcolClaimTransAdjustments Is Nothing Then
				If Count > 0 Then
					' With no Current the walk starts at First. At the last entry Nothing is
					' returned and Current stays on that entry.
					If Not Current Is Nothing Then
						If Index < Count Then
							Index = Index + 1
							'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments().Key. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Next_ = mcolClaimTransAdjustments.Item(Index)
                            'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(Index). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Current = mcolClaimTransAdjustments.Item(Index)
						End If
					Else
						Next_ = First
                        Current = First
					End If
				End If
			End If
			
		End Get
	End Property
	
	Public ReadOnly Property Last() As MITAREXClaimTransAdj
		Get
			
			
			Last = Nothing
			If Not mcolClaimTransAdjustments Is Nothing Then
				If Count > 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments().Key. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Last = mcolClaimTransAdjustments.Item(Count - 1)
                    'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(Count). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Current = mcolClaimTransAdjustments.Item(Count - 1)
					' Index now points at the last entry, so a following Next_ returns Nothing.
					Index = Count
				End If
			End If
			
		End Get
	End Property
	
	Public ReadOnly Property Count() As Short
		Get
			
			
			' Fails while the collection is Nothing, that is between Destroy and Clear.
			Count = mcolClaimTransAdjustments.Count
			
		End Get
	End Property
	
	Public Property Parent() As Object
		Get
			
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjParent. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Parent = mobjParent
			
		End Get
		Set(ByVal Value As Object)
			
			mobjParent = Value
			
		End Set
	End Property

	Public ReadOnly Property Dirty() As Boolean
		Get
			
			On Error GoTo ErrHandler
			
			Dim objClaimTransAdj As MITAREXClaimTransAdj
			
			' The list counts as dirty when it changed itself through Add, Remove or Destroy, or
			' when any entry reports Dirty.
			If mbDirty Then
				Dirty = True
			Else
				Dirty = False
				For	Each objClaimTransAdj In mcolClaimTransAdjustments
					If objClaimTransAdj.Dirty() Then
						Dirty = True
					End If
				Next 
			End If
ExitProc: 
			'UPGRADE_NOTE: Object objClaimTransAdj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			objClaimTransAdj = Nothing
			Exit Property
			
ErrHandler: 
			
			gcmisc.MMErrorMsg(Err,TypeName(Me),"Dirty")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Dirty"
			GoTo ExitProc
			
		End Get
	End Property
	
    Default Public ReadOnly Property Item(ByVal vKey As Object) As MITAREXClaimTransAdj
		Get
			
			On Error GoTo ErrHandler
			
			' Short and Integer keys are positions starting at 1, and they move Index. Any other
			' key is looked up as a string key and leaves Index where it was, so a following Next_
			' continues from the old position.
			If VarType(vKey) = VariantType.Short Then
				'UPGRADE_WARNING: Couldn't resolve default property of object Item(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Item = mcolClaimTransAdjustments.Item(CShort(vKey))
                'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(vKey). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Current = mcolClaimTransAdjustments.Item(CShort(vKey))
				Index = CShort(vKey)
			ElseIf VarType(vKey) = VariantType.Integer Then 
				'UPGRADE_WARNING: Couldn't resolve default property of object Item(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Item = mcolClaimTransAdjustments.Item(CInt(vKey))
				'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(vKey). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Current = mcolClaimTransAdjustments.Item(CInt(vKey))
				Index = CInt(vKey)
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(vKey). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Item = mcolClaimTransAdjustments.Item(CStr(vKey))
                'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments(vKey). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Current = mcolClaimTransAdjustments.Item(CStr(vKey))
            End If

ExitProc: 
            Exit Property

ErrHandler: 
            ' A missing key or an out-of-range position returns Nothing without reporting an
            ' error.
            Item = Nothing
            GoTo ExitProc
			
        End Get
    End Property
	
	Private Property Index() As Short
		Get
			
			
			Index = miIndex
			
		End Get
		Set(ByVal Value As Short)
			
			miIndex = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Enumeration reads the collection directly and never moves Current or Index.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		
		
		GetEnumerator = mcolClaimTransAdjustments.GetEnumerator()
		
	End Function
	
	Public Function Remove(ByVal vValue As Object) As Boolean
		
		On Error GoTo ErrHandler
		
		If mcolClaimTransAdjustments.Count > 0 Then
            ' Current is moved to the following entry before the removal, which also raises Index
            ' by one. Only a Short or Integer position or a String key removes anything.
            Current = Next_
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If VarType(vValue) = VariantType.Short Or VarType(vValue) = VariantType.Integer Then
'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments().Destroy. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mcolClaimTransAdjustments.Item(CShort(vValue)).Destroy()
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mcolClaimTransAdjustments.Remove(CShort(vValue))
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ElseIf VarType(vValue) = VariantType.String Then 
'UPGRADE_WARNING: Couldn't resolve default property of object mcolClaimTransAdjustments().Destroy. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mcolClaimTransAdjustments.Item(CStr(vValue)).Destroy()
'UPGRADE_WARNING: Couldn't resolve default property of object vValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mcolClaimTransAdjustments.Remove(CStr(vValue))
			End If
			' Index is lowered when the removal shifted Current down by one position.
			If Not Current Is Nothing Then
				If Index >= Count Then
					Index = Index - 1
				ElseIf Not mcolClaimTransAdjustments.Item(Index) Is Current Then
					Index = Index - 1
				End If
			End If
		End If
		' Set even when the collection is empty and nothing was removed.
		mbDirty = True
		Remove = True
ExitProc: 
		
		gcMisc.ReRaiseError()
		Exit Function
		
ErrHandler: 
		
		gcMisc.MMErrorMsg(Err,TypeName(Me),"Remove")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
		Remove = False
		GoTo ExitProc
		
	End Function
	
	Public Sub UndoChanges(Optional ByVal bDetailExempt As Boolean = False)
		

		On Error GoTo ErrHandler
		
		Dim objClaimTransAdj As MITAREXClaimTransAdj
		
		' With bDetailExempt nothing is reverted. Otherwise only entries still in the collection
		' are undone, and mbDirty is left as it is.
		If bDetailExempt Then Exit Sub
		If Not (mcolClaimTransAdjustments Is Nothing) Then
			For	Each objClaimTransAdj In mcolClaimTransAdjustments
				objClaimTransAdj.UndoChanges()
			Next objClaimTransAdj
		End If
ExitProc: 
		'UPGRADE_NOTE: Object objClaimTransAdj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objClaimTransAdj = Nothing
		gcMisc.ReRaiseError()
		Exit Sub
		
ErrHandler: 
		
		gcMisc.MMErrorMsg(Err,TypeName(Me),"UndoChanges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".UndoChanges"
		GoTo ExitProc
		
	End Sub
End Class
