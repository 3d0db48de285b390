''' <summary>
''' Holds NGPractice objects in a VB Collection keyed by each practice's ID, so callers can reach an
''' item by 1-based position or by ID, enumerate, remove, or check whether an ID is already present.
''' </summary>
<System.Runtime.InteropServices.ProgId("Practices_NET.Practices")>
Public Class Practices
	Implements System.Collections.IEnumerable
	Private mCol As Collection

	Public Sub Add(ByRef oPract As NGPractice)
		If oPract Is Nothing Then
			Return
		End If
		' A null or empty ID raises error 2008; a duplicate ID makes Collection.Add fail because
		' the ID is the key.
		If IsDBNull(oPract.ID) Or oPract.ID = "" Then
			Err.Raise(2008, "Practices.Add", "Wrong type of ID")
		Else
			mCol.Add(oPract, oPract.ID)
		End If
	End Sub

	Protected Overloads Overrides Sub Finalize()
		mCol = Nothing
		MyBase.Finalize()
	End Sub

	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As NGPractice
		Get
			Item = mCol.Item(vntIndexKey)
		End Get
	End Property


	Public ReadOnly Property Count() As Integer
		Get
			Count = mCol.Count()
		End Get
	End Property


	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mCol.GetEnumerator
	End Function


	Public Sub Remove(ByRef vntIndexKey As Object)
		mCol.Remove(vntIndexKey)
	End Sub

	Public Sub New()
		'creates the collection when this class is created
		mCol = New Collection
	End Sub
	Public Sub RemoveAll()
		Dim I As Int16
		' Counts down so removing an item never shifts the positions still to be visited.
		For I = mCol.Count To 1 Step -1
			mCol.Remove(I)
		Next I
	End Sub
	Friend Function ExistingKey(ByRef sKey As String) As Boolean
		Dim I As Int16
		For I = 1 To mCol.Count
			' Ignores case and outer spaces, so " AB" matches "ab"; with no match the function
			' returns False.
			If Trim(LCase(sKey)) = Trim(LCase(Item(I).ID)) Then
				Return True
			End If
		Next I
	End Function
End Class
