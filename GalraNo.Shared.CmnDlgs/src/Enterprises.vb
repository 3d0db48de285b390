'***
'--- class for the enterprises collection
'***
#Region " HISTORY "
'******************************************************************************************
' Class:		Enterprises
' Namespace:	GalraNo.Shared.CmnDlgs
'******************************************************************************************
' Revision	Date		Description
' 2.7.8		07/21/00	create class
'******************************************************************************************
#End Region
Option Explicit On
<System.Runtime.InteropServices.ProgId("Enterprises_NET.Enterprises")> Public Class Enterprises
	Implements System.Collections.IEnumerable
	Private mCol As Collection

	''' <summary>
	''' This routine will add an enterprise to the collection.
	''' </summary>
	Public Sub Add(ByRef oEntrpr As NGEnterprise)

		If oEntrpr Is Nothing Then
			Exit Sub
		End If

		' Enterprises without an ID are stored unkeyed and can be reached only by position.
		If IsDBNull(oEntrpr.ID) OrElse oEntrpr.ID = "" Then
			mCol.add(oEntrpr)
		Else
			' Collection keys ignore case, so adding an ID already present, even in different
			' case, throws instead of replacing the entry.
			mCol.Add(oEntrpr, oEntrpr.ID)
		End If

	End Sub

	''' <summary>
	''' This property returns the count of enterprises.
	''' </summary>
	Public ReadOnly Property Count() As Integer
		Get
			Count = mCol.Count
		End Get
	End Property

	''' <summary>
	''' This function returns an enumerator for the collection.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mCol.GetEnumerator
	End Function

	''' <summary>
	''' This property returns a reference to an enterprise from the collection.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As NGEnterprise
		Get
			' A number selects a 1-based position and a string selects an ID key. A missing one
			' throws.
			Item = CType(mCol.Item(vntIndexKey), NGEnterprise)
		End Get
	End Property

	''' <summary>
	''' This routine will remove a enterprise from the collection.
	''' </summary>
	Public Sub Remove(ByRef vntIndexKey As Object)

		mCol.Remove(vntIndexKey)

	End Sub

	''' <summary>
	'''  This sub creates all new variables.
	''' </summary>
	Public Sub New()

		MyBase.New()
		mCol = New Collection

	End Sub

	''' <summary>
	''' This routine will remove all enterprises from the collection.
	''' </summary>
	Public Sub RemoveAll()
		Dim i As Short

		' Remove from the last position down, because removing forward shifts later items to lower
		' positions and skips them.
		For i = mCol.Count To 1 Step -1
			mCol.Remove(i)
		Next i

	End Sub

	''' <summary>
	''' The routine will return a Boolean value to indicate if a particular key exists.
	''' </summary>
	Friend Function ExistingKey(ByRef sKey As String) As Boolean
		Dim index As Short

		ExistingKey = False

		For index = 1 To mCol.Count
			' IDs are scanned rather than looked up by key, so padded IDs also match, and an empty
			' key matches an enterprise without an ID.
			If Trim(LCase(sKey)) = Trim(LCase(Me(index).ID)) Then
				ExistingKey = True
				Exit For
			End If
		Next index

	End Function

End Class
