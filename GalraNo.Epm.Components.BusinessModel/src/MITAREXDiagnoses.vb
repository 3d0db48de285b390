' Holds an ordered, keyed list of diagnosis objects that belong to either a charge or an
' encounter, and supports walking, adding, removing, loading and change tracking over it. Entries
' sit in a 1-based VB Collection, usually keyed by ICD9 code, and a shared Current cursor is moved
' by Last, Next_ and Previous. For a charge, Add can call IntegrityCheck to test the code against
' the owning encounter's list and then copies the fields of that encounter's entry. Load fills the
' list from encounter_diags rows only when the source is an encounter, and stores the newest row
' timestamp. RefreshItem compares that timestamp and the row count against the database and
' reloads when either differs. SetCheckPoint records the count and each item's state, and Dirty
' compares against that record.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Public Class MITAREXDiagnoses
	Implements System.Collections.IEnumerable
	'local variable(s) to hold property value(s)
	
	Private Const mmMaxChargeCount As Short = 4
	''' <summary>
	''' Cap that MaxCount reports when the parent is an encounter.
	''' </summary>
	Private Const mmMaxEncounterCount As Short = 99
	
	''' <summary>
	''' Reset to False each time Load or RefreshItem rebuilds the collection.
	''' </summary>
	Private mbDestroy As Boolean
	''' <summary>
	''' Count recorded by the last SetCheckPoint; Dirty reports True as soon as Count differs from
	''' it, and it starts at 0, so a list given items before any checkpoint reads as dirty.
	''' </summary>
	Private miSaveCount As Short
	''' <summary>
	''' MAX(row_timestamp) of the encounter's rows at the last load, or empty when that load found
	''' no rows; RefreshItem compares it with the database value.
	''' </summary>
	Private msTimeStamp As String
	Private miIndex As Short
	''' <summary>
	''' Cursor shared by Current, Last, Next_ and Previous; Destroy clears it.
	''' </summary>
	Private mobjCurrent As MITAREXDiagnosis
	''' <summary>
	''' 1-based collection of entries; Destroy leaves it Nothing until InstantiateObjects runs
	''' again, which Load and RefreshItem do before filling it.
	''' </summary>
	Private mcolDiagnoses As Collection
	''' <summary>
	''' Expected to be a MITAREXCharge or a MITAREXEncounter; held as Object so that members such as
	''' Parent.Parent, PracticeID and EncounterID bind late under Option Strict Off.
	''' </summary>
	Private mobjParent As Object
	
	
	Public Event Change(ByVal ICD9Code As String, ByVal iIndex As Short)
	''' <summary>
	''' Raised by RefreshItem after every reload it triggers, whether or not that Load succeeded.
	''' </summary>
	Public Event Refresh()
	
	Public ReadOnly Property Count() As Short
		Get
			Count = mcolDiagnoses.Count()
		End Get
	End Property
	Public Property Current() As MITAREXDiagnosis
		Get
			Current = mobjCurrent
		End Get
		Set(ByVal Value As MITAREXDiagnosis)
			mobjCurrent = Value
		End Set
	End Property
	''' <summary>
	''' Returns the entry at position 1 without moving the Current cursor.
	''' </summary>
	Public ReadOnly Property First() As MITAREXDiagnosis
		Get
			If Not mcolDiagnoses Is Nothing Then
				If Count > 0 Then
					First = mcolDiagnoses.Item(1)
				Else
					First = Nothing
				End If
			Else
				First = Nothing
			End If
		End Get
	End Property
	Public Property Index() As Short
		Get
			Index = miIndex
		End Get
		Set(ByVal Value As Short)
			miIndex = Value
		End Set
	End Property
	
	Public Sub New()
		
		InstantiateObjects()
	End Sub
	
	Private Sub InstantiateObjects()

        mcolDiagnoses = New Collection
	End Sub
	
	''' <summary>
	''' A Short or Integer argument is read as a position and anything else as a string key, so
	''' Item(2) gives the second entry while a Long 2 looks up the key "2". On Error Resume Next
	''' makes a missing key or an out-of-range position return Nothing instead of raising.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vKey As Object) As MITAREXDiagnosis
		Get
			On Error Resume Next
			
			Dim objDiagnosis As MITAREXDiagnosis
			objDiagnosis = Nothing
			If VarType(vKey) = VariantType.Short Then
				objDiagnosis = mcolDiagnoses.Item(CShort(vKey))
			ElseIf VarType(vKey) = VariantType.Integer Then 
				objDiagnosis = mcolDiagnoses.Item(CInt(vKey))
			Else
				objDiagnosis = mcolDiagnoses.Item(CStr(vKey))
			End If
			
			Item = objDiagnosis
		End Get
	End Property
	''' <summary>
	''' Returns the final entry and moves the cursor there, but returns Nothing when the cursor
	''' already rests on it, so two calls in a row give the entry and then Nothing.
	''' </summary>
	Public ReadOnly Property Last() As MITAREXDiagnosis
		Get

            If Not mcolDiagnoses Is Nothing Then
                If Count > 0 Then
                    If Current Is Nothing OrElse Not Current.Equals(mcolDiagnoses.Item(Count)) Then
                        Last = mcolDiagnoses.Item(Count)
                        mobjCurrent = mcolDiagnoses.Item(Count)
                    Else
                        Last = Nothing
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
	''' Gives 0 when there is no parent or when the parent is of any other type.
	''' </summary>
	Public ReadOnly Property MaxCount() As Short
		Get
			If Not Parent Is Nothing Then
				If TypeOf Parent Is MITAREXCharge Then
					MaxCount = mmMaxChargeCount
				ElseIf TypeOf Parent Is MITAREXEncounter Then 
					MaxCount = mmMaxEncounterCount
				End If
			End If
		End Get
	End Property
	''' <summary>
	''' Enumerates the underlying collection in position order, which lets For Each run over this
	''' list directly.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		
		GetEnumerator = mcolDiagnoses.GetEnumerator()
	End Function
	''' <summary>
	''' Linear search by reference identity, giving the 1-based position or 0 when the object is not
	''' held.
	''' </summary>
	Private Function PositionOf(ByVal objDiagnosis As MITAREXDiagnosis) As Short
		Dim iLoop As Short
		For iLoop = 1 To Count
			If mcolDiagnoses.Item(iLoop) Is objDiagnosis Then
				PositionOf = iLoop
				Exit Function
			End If
		Next iLoop
		PositionOf = 0
	End Function
	''' <summary>
	''' Moves the cursor one step forward. From an unset cursor it returns First but leaves Current
	''' unset. Example: with three entries and the cursor on the second, it returns the third and
	''' moves the cursor there, and the next call returns Nothing with the cursor unchanged.
	''' </summary>
	Public ReadOnly Property Next_() As MITAREXDiagnosis
		Get
			If Not mcolDiagnoses Is Nothing Then
				If Count > 0 Then
					If Not Current Is Nothing Then
						If PositionOf(Current) < Count Then
							Next_ = mcolDiagnoses.Item(PositionOf(Current) + 1)
							Current = mcolDiagnoses.Item(PositionOf(Current) + 1)
						Else
							Next_ = Nothing
						End If
					Else
						Next_ = First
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
	''' Mirror of Next_: moves the cursor one step back, returns First without setting the cursor
	''' when none is set, and returns Nothing once the cursor is on position 1.
	''' </summary>
	Public ReadOnly Property Previous() As MITAREXDiagnosis
		Get
			If Not mcolDiagnoses Is Nothing Then
				If Count > 0 Then
					If Not Current Is Nothing Then
						If PositionOf(Current) > 1 Then
							Previous = mcolDiagnoses.Item(PositionOf(Current) - 1)
							Current = mcolDiagnoses.Item(PositionOf(Current) - 1)
						Else
							Previous = Nothing
						End If
					Else
						Previous = First
					End If
				Else
					Previous = Nothing
				End If
			Else
				Previous = Nothing
			End If
		End Get
	End Property
	
	Public Property TimeStamp() As String
		Get
			TimeStamp = msTimeStamp
		End Get
		Set(ByVal Value As String)
			msTimeStamp = Value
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
	''' A supplied objDiagnosis is inserted as is. Otherwise, with bIntegrityCheck set, the code
	''' must pass IntegrityCheck and the new entry copies its fields from the grandparent's entry
	''' for that code; without the check a blank entry is made. Every exit passes through
	''' Add_Clean_Up and ReRaiseError.
	''' </summary>
	Public Function Add(Optional ByVal vKey As Object = Nothing, Optional ByVal bIntegrityCheck As Boolean = False,  _
	Optional ByVal bSuppressMessages As Boolean = False,  _
	Optional ByVal objDiagnosis As MITAREXDiagnosis = Nothing, Optional ByVal iBefore As Short = -1) As MITAREXDiagnosis
		
		On Error GoTo ErrorHandler
		
		Dim newDiagnosis As MITAREXDiagnosis
		Dim bCheck As Boolean
		newDiagnosis = Nothing
		Dim tmpDiagnosis As MITAREXDiagnosis
		tmpDiagnosis = Nothing
		
		If objDiagnosis Is Nothing Then
			If bIntegrityCheck Then
				bCheck = IntegrityCheck(CStr(vKey), bSuppressMessages)
				
				If bCheck Then
					' For a charge the grandparent is the encounter, and its Diagnoses list
					' returns Nothing on a missing key through the Item default property.
					tmpDiagnosis = Parent.Parent.Diagnoses(CStr(vKey))
					
					If tmpDiagnosis Is Nothing Then
					Else
						With tmpDiagnosis
							newDiagnosis = New MITAREXDiagnosis
							newDiagnosis.ICD9 = .ICD9
							newDiagnosis.Description = .Description
							newDiagnosis.DiagnosisType = .DiagnosisType
							newDiagnosis.RiskAdjInd = .RiskAdjInd
						End With
					End If
				Else
					Add = Nothing
					GoTo Add_Clean_Up
				End If
			Else
				newDiagnosis = New MITAREXDiagnosis
			End If
			
		Else
			newDiagnosis = objDiagnosis
			' Set before insertion, so it equals the number of entries already held; the first
			' supplied entry gets 0.
			newDiagnosis.Index = mcolDiagnoses.Count
		End If
		' Key choice: with no vKey the entry's own ICD9 is the key; with a non-empty vKey that
		' value is the key, inserted before position iBefore when that is positive; an empty
		' string adds the entry with no key.
		If IsNothing(vKey) Then
			mcolDiagnoses.Add(newDiagnosis, newDiagnosis.ICD9)
		ElseIf Len(CStr(vKey)) > 0 Then 
            If iBefore > 0 Then
                mcolDiagnoses.Add(newDiagnosis, CStr(vKey), iBefore)
            Else
                mcolDiagnoses.Add(newDiagnosis, CStr(vKey))
            End If
		Else
			mcolDiagnoses.Add(newDiagnosis)
		End If
		' Passes this list's parent to the entry so that the entry can reach the charge or
		' encounter it belongs to.
		If Not Parent Is Nothing Then
			newDiagnosis.Parent = Parent
		End If
        Add = newDiagnosis

Add_Clean_Up: 
		newDiagnosis = Nothing
		tmpDiagnosis = Nothing
		
		' Newly created or duplicate-matched entry is still returned, because Add was assigned
		' before the local reference is cleared.
		gcMisc.ReRaiseError()
		Exit Function
		
ErrorHandler: 
		
		' trap for duplicate keys; error number is 457
		If Err.Number = 457 Then
            newDiagnosis = mcolDiagnoses.Item(CStr(vKey))
            Err.Clear()
            ' Resume Next continues after the failing collection Add, leaving the key block, so
            ' the existing entry still gets Parent and is returned.
            Resume Next
        End If
        ' Any other error reports through MMErrorMsg, appends to gsErrorMessage and returns
        ' Nothing.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        Add = Nothing

        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Add"

        Err.Clear()
        GoTo Add_Clean_Up
	End Function

    ''' <summary>
    ''' Returns True only for a charge whose grandparent is an encounter, where the code is on the
    ''' encounter and either absent from this list or present only as a new entry. An empty code
    ''' fails quietly. A missing parent or grandparent and an unsupported parent type raise in
    ''' silent mode and show a message otherwise. An encounter parent falls through with the default
    ''' False.
    ''' </summary>
    Public Function IntegrityCheck(ByVal sICD9Code As String, Optional ByVal bSuppressMessages As Boolean = True) As Boolean
		Dim sExpected As String = String.Empty
		
		Dim sEncID As String = String.Empty
		Dim sPatID As String = String.Empty
		Dim objEncounter As MITAREXEncounter = Nothing
		Dim objDiag As MITAREXDiagnosis = Nothing
		Dim objExistingDiag As MITAREXDiagnosis = Nothing
		
		Dim sMsg As String = String.Empty
		
		' In VB an empty string compares equal to vbNullString, so "" fails here as well.
		If sICD9Code = vbNullString Then
			IntegrityCheck = False
		ElseIf Parent Is Nothing Then 
			sMsg = "Internal Error:  A valid Parent object is required by this procedure (" & TypeName(Me) & ".IntegrityCheck)." & vbCrLf & gcMisc.ErrorContactMsg
			gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
			If gcMisc.SilentMode Then
				Err.Raise(30043, TypeName(Me), ".IntegrityCheck")
			Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
			End If
			IntegrityCheck = False
		ElseIf Parent.Parent Is Nothing Then 
			sMsg = "Internal Error:  A valid Encounter object is required by this procedure (" & TypeName(Me) & ".IntegrityCheck)." & vbCrLf & gcMisc.ErrorContactMsg
			gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
			If gcMisc.SilentMode Then
				Err.Raise(30053, TypeName(Me), ".IntegrityCheck")
			Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
			End If
			IntegrityCheck = False
			
		Else
			If TypeOf Parent Is MITAREXEncounter Then
				
			ElseIf TypeOf Parent Is MITAREXCharge Then 
				
				' Grandparent of another type leaves the result at its default False.
				If Not TypeOf Parent.Parent Is MITAREXEncounter Then
					
				Else
					
					objEncounter = Parent.Parent
                    sEncID = objEncounter.EncounterID
					sPatID = objEncounter.PersonID
					
					' An encounter with no list gets an empty one, so objDiag stays Nothing and
					' the code is handled as not found.
					If Not objEncounter.Diagnoses Is Nothing Then
						If objEncounter.Diagnoses.Count > 0 Then
							objDiag = objEncounter.Diagnoses.Item(sICD9Code)
						End If
					Else
						objEncounter.Diagnoses = New MITAREXDiagnoses
					End If
					If Not objDiag Is Nothing Then
						
						' Looks in this charge's own list to catch a second selection of the same
						' code.
						objExistingDiag = Item(sICD9Code)
						If objExistingDiag Is Nothing Then
                            IntegrityCheck = True
                        ElseIf objExistingDiag.NewDiagnosis Then
                            IntegrityCheck = True
                        Else
                            sMsg = "This diagnosis is already selected for the charge."
                            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                            If Not (bSuppressMessages Or gcMisc.SilentMode) Then
                                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information)
							End If
                            IntegrityCheck = False
						
						End If
					Else
						' Count goes through a string and back to Short for the comparison.
						' Example: an encounter holding 3 diagnoses gives 3 < 4 and an internal
						' error, while one holding 6 leads to the reorder prompt.
						sExpected = CStr(objEncounter.Diagnoses.Count)
						If CShort(sExpected) < mmMaxChargeCount Then
							sMsg = "Internal Error:  Diagnosis does not exist on encounter (" & TypeName(Me) & ".IntegrityCheck)." & vbCrLf & gcMisc.ErrorContactMsg
							gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
							If Not bSuppressMessages AndAlso Not gcMisc.SilentMode Then
                                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
							End If
							IntegrityCheck = False
						Else
							
							' Prompt appears only when messages are allowed; with messages
							' suppressed or in silent mode the result stays False.
							If Not bSuppressMessages AndAlso Not gcMisc.SilentMode Then
                                Select Case gcMisc.ShowMessageBox("The selected diagnosis is not among the first four diagnoses , " & vbCrLf & "on the encounter and therefore cannot be added to the charge." & vbCrLf & "Would you like to change the order of the encounter diagnoses?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
									Case MsgBoxResult.Yes
                                        ' On success the code is looked up again and accepted only
                                        ' when its Index is below MaxCount, which is 4 for a
                                        ' charge. Example: Index 3 passes and Index 4 fails; if
                                        ' the code is no longer found the result stays False.
                                        Select Case LoadEncounterDiags(objEncounter)
                                            Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                                                objDiag = objEncounter.Diagnoses.Item(sICD9Code)
                                                If Not objDiag Is Nothing Then
                                                    If objDiag.Index < MaxCount Then
                                                        IntegrityCheck = True
													Else
                                                        IntegrityCheck = False
													End If
                                                End If
                                            Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeNoData, MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                                                IntegrityCheck = False
                                        End Select
                                    Case MsgBoxResult.No
                                        IntegrityCheck = False
                                End Select
                            End If
                        End If
                    End If
                End If
            Else
                ' Parent is neither an encounter nor a charge.
                sMsg = "Internal Error:  Object type not supported by this procedure (" & TypeName(Me) & ".IntegrityCheck)." & vbCrLf & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30054, TypeName(Me), ".IntegrityCheck")
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                End If
                IntegrityCheck = False
            End If
        End If
		
		objEncounter = Nothing
		objDiag = Nothing
		objExistingDiag = Nothing
		
	End Function
	''' <summary>
	''' Validates objSource, then rebuilds the list. An encounter source must have a Parent, a
	''' PracticeID and an EncounterID, and its rows are read from the database. A charge source
	''' passes validation, but the list is emptied and True is returned without any query. Any other
	''' type, or Nothing, is reported and gives False.
	''' </summary>
	Public Function Load(ByVal objSource As Object) As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim objTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim sMsg As String = String.Empty
		Dim asData(,) As String
        Dim iOffset As Short
        Dim iStatus As Short
        Dim iRowcount As Integer
		Dim iLoop As Integer
        Dim objDiagnosis As MITAREXDiagnosis


        ' Failures here raise numbered errors in silent mode and show a message box otherwise,
        ' always after appending to gsErrorMessage.
        If objSource Is Nothing Then 'Essentials
            sMsg = "Internal Error:  A valid source object is required by this procedure (" & TypeName(Me) & "Load)." & vbCrLf & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30057, TypeName(Me), ".Load")
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
            End If
            Load = False
            GoTo Load_Clean_Up
        ElseIf TypeOf objSource Is MITAREXCharge Then
        ElseIf TypeOf objSource Is MITAREXEncounter Then
            If objSource.Parent IsNot Nothing Then
                If Len(objSource.PracticeID()) = 0 Then
                    sMsg = "Internal Error:  A valid PracticeID is required by this procedure (" & TypeName(Me) & "Load)." & vbCrLf & gcMisc.ErrorContactMsg
                    gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                    If gcMisc.SilentMode Then
                        Err.Raise(30058, TypeName(Me), ".Load")
                    Else
                        gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
                    End If
                    Load = False
                    GoTo Load_Clean_Up
                ElseIf Len(objSource.EncounterID()) = 0 Then
                    sMsg = "Internal Error:  A valid EncounterID is required by this procedure (" & TypeName(Me) & "Load)." & vbCrLf & gcMisc.ErrorContactMsg
                    gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                    If gcMisc.SilentMode Then
                        Err.Raise(30059, TypeName(Me), ".Load")
                    Else
                        gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
                    End If
                    Load = False
                    GoTo Load_Clean_Up
                End If
            Else
                sMsg = "Internal Error:  A Parent object is required by this procedure (" & TypeName(Me) & "Load)." & vbCrLf & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30043, TypeName(Me), ".Load")
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
                End If
                Load = False
                GoTo Load_Clean_Up
            End If
        Else
            sMsg = "Internal Error:  Object type not supported (" & TypeName(Me) & "Load)." & vbCrLf & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30054, TypeName(Me), ".Load")
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
            End If
            Load = False
            GoTo Load_Clean_Up
        End If

        ' An existing non-empty collection is destroyed and recreated; an empty one is reused as
        ' is.
        If Not mcolDiagnoses Is Nothing Then
            If mcolDiagnoses.Count > 0 Then
                Destroy()
                InstantiateObjects()
                mbDestroy = False
            End If
        Else
            InstantiateObjects()
            mbDestroy = False
        End If
        If TypeOf objSource Is MITAREXEncounter Then
            With objTransType
                .Trans = "SELECT"
                ' Joins the encounter's diagnosis rows to the code master on the code id to fetch
                ' the risk adjustment flag, ordered by seq_nbr. Single quotes in the IDs are
                ' doubled so they stay inside the SQL literals.
                .Table = "encounter_diags vd " & ", icd9cm_code_mstr icm"
                .Columns = "vd.icd9cm_code_id, vd.icd9cm_code_desc, icd9cm_code_type, " & "seq_nbr, icm.risk_adjust_code_ind"
                .Where = "WHERE practice_id = '" & Replace(CStr(objSource.PracticeID), "'", "''") & "' AND " &
                     "enc_id = '" & Replace(CStr(objSource.EncounterID), "'", "''") & "' AND " &
                     "vd.icd9cm_code_id = icm.icd9cm_code_id"
                .OrderBy = "ORDER BY seq_nbr "
            End With
            ' asData is indexed column first and row second, both from 1; only a status of -1
            ' counts as success.
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asData, iOffset, iRowcount))
            If iStatus <> -1 Then
                Load = False
                GoTo Load_Clean_Up
            End If
            ' Parent is taken from the source only when unset, so a parent assigned earlier is
            ' kept.
            If Parent Is Nothing Then
                Parent = objSource
            End If
            ' Rows with an empty code are skipped.
            For iLoop = 1 To iRowcount
                If Len(asData(1, iLoop)) > 0 Then
                    ' Code doubles as the key; a repeated code in the rows gets back the entry
                    ' already added, and its fields are overwritten by the later row.
                    objDiagnosis = Add(asData(1, iLoop))
                    If Not objDiagnosis Is Nothing Then
                        With objDiagnosis
                            .ICD9 = asData(1, iLoop)
                            .Description = asData(2, iLoop)
                            ' Type letter is matched after trimming and upper-casing; values other
                            ' than D or P leave DiagnosisType unchanged.
                            If UCase(Trim(asData(3, iLoop))) = "D" Then
                                .DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic
                            ElseIf UCase(Trim(asData(3, iLoop))) = "P" Then
                                .DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeProcedural
                            End If
                            ' seq_nbr becomes Index; a non-numeric value makes CShort raise, which
                            ' sends control to ErrorHandler and returns False.
                            .Index = CShort(asData(4, iLoop))
                            .RiskAdjInd = IIf(asData(5, iLoop) = "Y", True, False)
                            ' Checkpoints each loaded entry so it starts out not dirty.
                            .SetCheckPoint()
                        End With
                    End If
                End If
            Next iLoop
            ' Second query reuses the same transaction object after Init and overwrites asData
            ' with a single MAX(row_timestamp) value.
            If iRowcount > 0 Then
                With objTransType
                    .Init()
                    .Trans = "SELECT"
                    .Table = "encounter_diags"
                    .Columns = "MAX(row_timestamp)"
                    .Where = "WHERE practice_id = '" & Replace(CStr(objSource.PracticeID), "'", "''") & "' AND " &
                    "enc_id = '" & Replace(CStr(objSource.EncounterID), "'", "''") & "'"
                End With
                ' If it fails, Load_SQL_Error shows a message and returns False even though the
                ' entries are already loaded.
                iStatus = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asData, iOffset, iRowcount))
                If iStatus <> -1 Then
                    GoTo Load_SQL_Error
                Else
                    TimeStamp = Trim(asData(1, 1))
                End If
            Else
                ' No rows leaves an empty timestamp for RefreshItem to compare.
                TimeStamp = vbNullString
            End If
        End If

        Load = True

Load_Clean_Up:
		
		objTransType = Nothing
		objDiagnosis = Nothing
		gcMisc.ReRaiseError()
		Exit Function
		
Load_SQL_Error: 
        gcMisc.ShowMessageBox("Error retrieving diagnoses information (" & TypeName(Me) & ".Load)." & vbCrLf & gcMisc.ErrorContactMsg, MsgBoxStyle.Critical)
        gsErrorMessage &= vbCrLf & "Error retrieving diagnoses information."
        Load = False
        GoTo Load_Clean_Up
		
ErrorHandler: 
		
		' Unexpected runtime errors are reported, appended to gsErrorMessage and cleared, and Load
		' returns False.
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        Load = False

        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"

        Err.Clear()
        GoTo Load_Clean_Up
    End Function

    ''' <summary>
    ''' Checks that the encounter's parent patient is present; when it is missing, it reports the
    ''' error, raising 30061 in silent mode, and returns the failure code.
    ''' </summary>
    Private Function LoadEncounterDiags(ByVal objEncounter As MITAREXEncounter) As MITAREXBusinessEnums.ReturnCodeConstants

        Dim objPatient As MITAREXPatient
        Dim sMsg As String

        objPatient = objEncounter.Parent

        If objPatient Is Nothing Then
            sMsg = "Internal error:  The Encounter.Parent object is required by this property." & vbCrLf & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30061, TypeName(Me), ".LoadEncounterDiags")
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
            End If
            LoadEncounterDiags = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        End If

        objPatient = Nothing
    End Function

    ''' <summary>
    ''' Only an encounter parent with both IDs set leads to a query; a charge parent does nothing.
    ''' It reads MAX(row_timestamp) and COUNT(*) for the encounter and reloads the whole list when
    ''' either differs from what is held, then raises Refresh.
    ''' </summary>
    Public Sub RefreshItem()

        On Error GoTo Refresh_SQL_Error

        Dim objTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sMsg As String = String.Empty
        Dim asData(,) As String
        Dim iOffset As Short
        Dim iStatus As Short
        Dim iRowcount As Integer
        Dim bStatus As Boolean


        ' In non-silent mode a missing parent shows a message and falls through to the second
        ' check, which does nothing for Nothing.
        If Parent Is Nothing Then  'Essentials
            sMsg = "Internal Error:  A Parent object is required by this procedure (" & TypeName(Me) & "Refresh)." & vbCrLf & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30043, TypeName(Me), ".Refresh")
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
            End If

        ElseIf TypeOf Parent Is MITAREXCharge Then
        ElseIf TypeOf Parent Is MITAREXEncounter Then
            If Len(Parent.PracticeID()) = 0 Then
                sMsg = "Internal Error:  A valid PracticeID is required by this procedure (" & TypeName(Me) & "Refresh)." & vbCrLf & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30058, TypeName(Me), ".Refresh")
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
                End If
                GoTo Refresh_Clean_Up
            ElseIf Len(Parent.EncounterID()) = 0 Then
                sMsg = "Internal Error:  A valid EncounterID is required by this procedure (" & TypeName(Me) & "Refresh)." & vbCrLf & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30059, TypeName(Me), ".Refresh")
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
                End If
                GoTo Refresh_Clean_Up
            End If
        Else
            sMsg = "Internal Error:  Object type not supported (" & TypeName(Me) & "Refresh)." & vbCrLf & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
            If gcMisc.SilentMode Then
                Err.Raise(30054, TypeName(Me), ".Refresh")
            Else
                gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.OkOnly)
            End If
            GoTo Refresh_Clean_Up
        End If

        If Parent Is Nothing Then 'Essentials
        ElseIf TypeOf Parent Is MITAREXCharge Then
        ElseIf TypeOf Parent Is MITAREXEncounter Then
            With objTransType
                .Trans = "SELECT"
                .Table = "encounter_diags"
                .Columns = "MAX(row_timestamp), COUNT(*)"
                .Where = "WHERE practice_id = '" & Replace(CStr(Parent.PracticeID), "'", "''") & "' AND " &
                    "enc_id = '" & Replace(CStr(Parent.EncounterID), "'", "''") & "'"
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(objTransType, asData, iOffset, iRowcount))
            If iStatus <> -1 Then GoTo Refresh_SQL_Error
            If iRowcount > 0 Then
                ' String comparison against the stored timestamp; a list loaded with no rows holds
                ' an empty timestamp, so any later row triggers a reload.
                If Not TimeStamp = Trim(asData(1, 1)) Then
                    Destroy()
                    InstantiateObjects()
                    mbDestroy = False
                    ' The collection is already empty and recreated here, so Load does not destroy
                    ' it again.
                    bStatus = Load(Parent)
                    RaiseEvent Refresh()
                    ' Timestamp is stored only when Load succeeded; Refresh has already been
                    ' raised either way.
                    If bStatus Then
                        TimeStamp = Trim(asData(1, 1))
                    End If
                ElseIf Not Count = Trim(asData(2, 1)) Then
                    Destroy()
                    InstantiateObjects()
                    mbDestroy = False
                    bStatus = Load(Parent)
                    RaiseEvent Refresh()
                    If bStatus Then
                        TimeStamp = Trim(asData(1, 1))
                    End If
                End If
            End If
        End If
Refresh_Clean_Up: 
		objTransType = Nothing
		gcMisc.ReRaiseError()
		Exit Sub
		
Refresh_SQL_Error: 
        ' Reports the error, appends it to gsErrorMessage and clears it before leaving through the
        ' clean-up label.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Refresh")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Refresh"
        Err.Clear()


        GoTo Refresh_Clean_Up

    End Sub

    ' Makes sure objDiag is removed from the collection by DE 9334
    Public Function Remove(ByVal vValue As Object) As Boolean
        ' An Integer argument removes by position and a String argument removes by key, calling
        ' Destroy on the entry before taking it out. A position or key that is not found returns
        ' False. Any other argument type, and an empty list, leave the collection unchanged and
        ' return True.
        On Error GoTo ErrorHandler

        Dim iKey As Short
        Dim objDiag As MITAREXDiagnosis
        Dim sICD9 As String

        If mcolDiagnoses.Count > 0 Then
            If VarType(vValue) = VariantType.Integer Then
                objDiag = Item(CShort(vValue))
                If objDiag Is Nothing Then
                    Remove = False
                    GoTo Remove_Clean_Up
                Else
                    sICD9 = objDiag.ICD9
                    ' The entry removed is at the position passed in, where objDiag was found.
                    iKey = CShort(vValue)
                    ' Destroys the entry at the same position that Item found, then removes it
                    ' from the collection.
                    mcolDiagnoses.Item(iKey).Destroy()
                    mcolDiagnoses.Remove(iKey)
                End If
            ElseIf VarType(vValue) = VariantType.String Then
                objDiag = Item(CStr(vValue))
                If objDiag Is Nothing Then
                    Remove = False
                    GoTo Remove_Clean_Up
                Else
                    ' Destroys and then removes the entry under the same key that Item resolved.
                    mcolDiagnoses.Item(CStr(vValue)).Destroy()
                    mcolDiagnoses.Remove(CStr(vValue))
                End If
            End If
        End If

        Remove = True

Remove_Clean_Up:
        objDiag = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' Errors during removal are reported, appended to gsErrorMessage and cleared, and Remove
        ' returns False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"

        Err.Clear()
        Remove = False
        GoTo Remove_Clean_Up
    End Function
	''' <summary>
	''' Has each held entry run its own SetParent.
	''' </summary>
	Public Sub SetParent()
		Dim objDiagnosis As MITAREXDiagnosis
		
		For	Each objDiagnosis In mcolDiagnoses
			objDiagnosis.SetParent()
        Next objDiagnosis
		
		objDiagnosis = Nothing
	End Sub
	''' <summary>
	''' Clears the cursor, destroys every entry and drops the collection; InstantiateObjects must
	''' run before the list is used again.
	''' </summary>
	Public Sub Destroy()
		
		Current = Nothing
		Clear()
        mcolDiagnoses = Nothing
	End Sub
	''' <summary>
	''' The loop bound is fixed from Count at the start, and each pass takes position 1. Example:
	''' with three entries, three passes each remove and destroy whatever is first.
	''' </summary>
	Public Sub Clear()
		Dim iLoop As Short
		Dim objDiagnosis As MITAREXDiagnosis
		
		If Not mcolDiagnoses Is Nothing Then
			For iLoop = 1 To Count
				objDiagnosis = mcolDiagnoses.Item(1)
				mcolDiagnoses.Remove(1)
				objDiagnosis.Destroy()
                objDiagnosis = Nothing
            Next iLoop
		End If
		objDiagnosis = Nothing
	End Sub
	''' <summary>
	''' True when the count differs from the last checkpoint or when any entry reports Dirty;
	''' otherwise it stays at the default False.
	''' </summary>
	Public Function Dirty() As Boolean
		
		Dim objDiagnosis As MITAREXDiagnosis
		
		If Count <> miSaveCount Then
			Dirty = True
			Exit Function
		End If
		
		For	Each objDiagnosis In mcolDiagnoses
			If objDiagnosis.Dirty() Then
				Dirty = True
				Exit For
			End If
        Next objDiagnosis
		objDiagnosis = Nothing
	End Function
	''' <summary>
	''' Records the count and checkpoints each entry, so Dirty reads False until something changes.
	''' </summary>
	Public Sub SetCheckPoint()
		
		Dim objDiagnosis As MITAREXDiagnosis
		
		miSaveCount = Count
		
		For	Each objDiagnosis In mcolDiagnoses
			objDiagnosis.SetCheckPoint()
        Next objDiagnosis
		objDiagnosis = Nothing
	End Sub
End Class
