''' <summary>
''' Keyed collection of MITAREXPatient objects. Lookups return Nothing rather than raising, and
''' adding under a key that is already taken returns the patient stored under that key.
''' </summary>
Public Class MITAREXPatients
	Implements IEnumerable
	'=========================================================================================================================================
	'=========================================================================================================================================
	'= Module   :  MITAREXPatients
	'=
	'= Purpose :  Collection of Patients  returned from a get by a key value object
	'=
	'= Methods : Add, Item, Remove, Count
	'=
	'= Revisions :
	'= 10/28/04 -     new
	'=========================================================================================================================================

	'=========================================================================================================================================
	'= Counting Properties, fields and member variables
	'=========================================================================================================================================
	Private miIndex As Short
	Private mcolPatients As New GalraNo.Epm.Collections.ValueKeyCollection()


	' -------------------
	' Return patients (as object)
	' -------------------
	Public ReadOnly Property First() As MITAREXPatient
		Get
			'---------------------------------------------------------------------------------------------------------------------------------
			'= LastChecked 02/15/2005
			'=
			'= Overview :  Flexible property to return a PATIENT object
			'=
			'= Receives :  Nothing
			'=
			'= Returns  :  a MITAREXPatient object
			'=
			'= Revisions:
			'= 10/28/04 corig
			'---------------------------------------------------------------------------------------------------------------------------
			If Not mcolPatients Is Nothing Then
				' The empty case returns Nothing instead of reading position 0.
				If Count > 0 Then
					First = mcolPatients.Item(0)
				Else
					First = Nothing
				End If
			Else
				First = Nothing
			End If

		End Get
	End Property

	' --------------------
	' Property Counter Properties
	' --------------------
	Public Property Index() As Short
		'-------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview : Returns or sets the index of the current item
		'=
		'= Revisions
		'= 10/28/04 corig
		'-------------------------------------------------------------------
		Get
			Index = miIndex
		End Get
		Set(ByVal Value As Short)
			miIndex = Value
		End Set
	End Property

	Public ReadOnly Property Count() As Short
		'------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview :  Returns the Count of items in the collection
		'=
		'= Revisions:
		'= 10/28/04 corig
		'------------------------------------------------------------------
		Get
			Count = mcolPatients.Count
		End Get
	End Property

	' item has an ambiguous message for ByVal VarType As short.  
	Default Public Property Item(ByVal vKey As Object) As MITAREXPatient
		Get
			'---------------------------------------------------------------------------------------------------------------------------------
			'= LastChecked 02/15/2005
			'= Overview :  Flexible property to allow the return of a PATIENT item from the group by name or value
			'=
			'= Receives :
			'=    and returns a MITAREXPatient object, or nothing
			'-----------------------------------------------------------------------------------------------------------------------------------
			'= Revisions :
			'= 10/28/04 corig
			'===================================================================================================================================

			' -- change behavior for situation when no objects in the collection
			' -- return nothing and remove error
			On Error GoTo Err_Item

			If mcolPatients.Count > 0 Then

				' -- check the vKey type to determine
				' -- whether using an index position, or a key name
				If VarType(vKey) = VariantType.Short Then
					Return CType(mcolPatients.Item(CShort(vKey)), MITAREXPatient)
				ElseIf VarType(vKey) = VariantType.Integer Then
					Return CType(mcolPatients.Item(CInt(vKey)), MITAREXPatient)
				Else
					Return CType(mcolPatients.Item(CStr(vKey)), MITAREXPatient)
				End If

			Else
				Return Nothing
			End If
Err_Item:
			' Any error in the lookup, such as a missing key or a position out of range, also ends
			' here and returns Nothing.
			Return Nothing

		End Get
		Set(ByVal Value As MITAREXPatient)
			'----------------------------------------------------------------------------------------------------------------------------------
			'= LastChecked 02/15/2005
			'=
			'= Overview :  Flexible property to allow the setting of a PATIENT item in this collection
			'=
			'= Receives :  a MITAREXPatient object
			'= Revisions:
			'     04/13/05 corig converted to vb.net
			'----------------------------------------------------------------------------------------------------------------------------------

			On Error GoTo Err_item

			' -- check the vKey type to determine
			' -- whether using an index position, or a key name
			If VarType(vKey) = VariantType.Short Then
				mcolPatients.Item(CShort(vKey)) = Value
			ElseIf VarType(vKey) = VariantType.Integer Then
				mcolPatients.Item(CInt(vKey)) = Value
			Else
				mcolPatients.Item(CStr(vKey)) = Value
			End If

' Errors while setting are swallowed, so a bad key or position leaves the collection unchanged
' without notice.
Err_Item:
		End Set
	End Property

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		'------------------------------------------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview:  Enumerator return of the
		'=
		'= Revisions:
		'= 10/28/04 corig
		'------------------------------------------------------------------------------------------------------
		GetEnumerator = mcolPatients.GetEnumerator
	End Function

	Public Function Add(Optional ByVal vKey As Object = Nothing, Optional ByVal objPatient As MITAREXPatient = Nothing) As MITAREXPatient
		'-------------------------------------------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview:  Add a MITAREXPatient to the collection.
		'=
		'= Receives:  A MITAREXPatient object to add.
		'
		'= Returns :  The added or retrieved MITAREXPatient object
		'=
		'= Revisions:
		'= 10/28/04 corig
		'=
		'-------------------------------------------------------------------------------------------------------
		On Error GoTo Error_Add

		' -- create a new object
		If objPatient Is Nothing Then objPatient = New MITAREXPatient

		' -- add to the collection
		If IsNothing(vKey) Then
			mcolPatients.Add(objPatient)
		ElseIf Len(CStr(vKey)) > 0 Then
			mcolPatients.Add(objPatient, CStr(vKey))
		Else
			mcolPatients.Add(objPatient)
		End If

		' -- return reference
		Add = objPatient
		Exit Function

Error_Add:
		' Error 457 is the duplicate-key error. Resume Next carries on after the failed add, so
		' the caller gets the patient already stored under that key. For example, Add("123", p)
		' with "123" taken returns the stored patient, and p is not added.
		If Err.Number = 457 Then
			'-- Key is in the collection...so retrieve it rather
			' -- than letting the duplicate error bubble up
			objPatient = DirectCast(mcolPatients.Item(CStr(vKey)), MITAREXPatient)
			Resume Next
		Else
			' Any other failure returns Nothing, and nothing is added.
			Add = Nothing
		End If

	End Function

	Public Sub Destroy()
		'----------------------------------------------------------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview:  Local destroyer of the collection class and objects contained therein
		'=
		'= Revisions:
		'= 10/28/04 corig
		'----------------------------------------------------------------------------------------------------------------------

		Dim objPatient As MITAREXPatient
		' Each patient gets its own Destroy call before the collection reference is dropped.
		For Each objPatient In mcolPatients
			objPatient.Destroy()
			objPatient = Nothing
		Next

		' From here the collection field is Nothing, so this instance is not meant to be used
		' again.
		mcolPatients = Nothing


	End Sub

	Public Function Remove(ByVal sValue As String) As Boolean
		'---------------------------------------------------------------------------------------------------------------------------------
		'= LastChecked 2/15/2005
		'=
		'= Overview :  Remove item from collection, or all items if parameter = "*"
		'=
		'= Receives :  String with either "*" or item to remove
		'=
		'= Revisions:
		'= 10/28/04 corig
		'= 04/13/05 corig converted to VB.NET
		'---------------------------------------------------------------------------------------------------------------------------------

		On Error GoTo Err_Remove

		' Any string IsNumeric accepts is taken as a position. Remove("12") removes the item at
		' position 12, not the item added under key "12".
		If IsNumeric(sValue) Then
			mcolPatients.Remove(CShort(sValue))
		Else
			mcolPatients.Remove(sValue)
		End If

		Remove = True
Exit_Remove:
		Exit Function

Err_Remove:
		' In silent mode the error is re-raised as 30003 to the caller. The message append and the
		' False result below then do not run; they apply only when the message is shown.
		If modPass.gcMisc.SilentMode Then
			Err.Raise(30003, TypeName(Me) & ".Remove", Err.Description)
		Else
			Call modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
		End If
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
		Remove = False
		Resume Exit_Remove

	End Function

End Class
