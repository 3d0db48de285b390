''' <summary>
''' Holds a single job setting and a collection of such settings. NGCBBPJobSetting upper-cases
''' PackageJobID and PackageJobSettingID both when they are stored and when they are read, so
''' mixed-case input comes back in capitals; its other fields keep what the caller gives them. The
''' constructor starts every string field as empty, and the two integer codes start at zero.
''' NGCBBPJobSettings wraps a Visual Basic Collection that its constructor creates. Add stores the
''' caller's own instance, not a copy, so later edits to that object show up through Item and
''' through enumeration.
''' </summary>
Public Class NGCBBPJobSetting
	Private msPackageJobID As String
	Public Property PackageJobID() As String
		Get
			PackageJobID = UCase(msPackageJobID)
		End Get
		Set(ByVal Value As String)
			msPackageJobID = UCase(Value)
		End Set
	End Property

	Private msPackageJobSettingID As String
	Public Property PackageJobSettingID() As String
		Get
			PackageJobSettingID = UCase(msPackageJobSettingID)
		End Get
		Set(ByVal Value As String)
			msPackageJobSettingID = UCase(Value)
		End Set
	End Property

	Private miSettingTypeCode As Integer
	Public Property SettingTypeCode() As Integer
		Get
			SettingTypeCode = miSettingTypeCode
		End Get
		Set(ByVal Value As Integer)
			miSettingTypeCode = Value
		End Set
	End Property

	Private miSettingDataSourceCode As Integer
	Public Property SettingDataSourceCode() As Integer
		Get
			SettingDataSourceCode = miSettingDataSourceCode
		End Get
		Set(ByVal Value As Integer)
			miSettingDataSourceCode = Value
		End Set
	End Property

	Private msSettingName As String
	Public Property SettingName() As String
		Get
			SettingName = msSettingName
		End Get
		Set(ByVal Value As String)
			msSettingName = Value
		End Set
	End Property

	Private msSettingValue As String
	Public Property SettingValue() As String
		Get
			SettingValue = msSettingValue
		End Get
		Set(ByVal Value As String)
			msSettingValue = Value
		End Set
	End Property

	Private msSettingDisplayValue As String
	Public Property SettingDisplayValue() As String
		Get
			SettingDisplayValue = msSettingDisplayValue
		End Get
		Set(ByVal Value As String)
			msSettingDisplayValue = Value
		End Set
	End Property

	Public Sub New()

		' initialize property variables
		msPackageJobID = String.Empty
		msPackageJobSettingID = String.Empty
		msSettingName = String.Empty
		msSettingValue = String.Empty
		msSettingDisplayValue = String.Empty

	End Sub

End Class

Public Class NGCBBPJobSettings
	Implements IEnumerable

	Private mCol As Collection
	Public Sub Add(ByVal oJobSetting As NGCBBPJobSetting, Optional ByVal sKey As String = "")
		Dim temp As New NGCBBPJobSetting

		temp = oJobSetting

		' An empty or Nothing key adds the item without a key, so it can only be reached by
		' position; a key already in the collection makes Collection.Add throw.
		If Len(sKey) = 0 Then
			mCol.Add(temp)
		Else
			mCol.Add(temp, sKey)
		End If
	End Sub

	''' <summary>
	''' An Integer argument is a one-based position and a String argument is a key; an unknown key
	''' or an out-of-range position throws.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As NGCBBPJobSetting
		Get
			Item = CType(mCol(vntIndexKey), NGCBBPJobSetting)
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			Return mCol.Count
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return mCol.GetEnumerator
	End Function

	''' <summary>
	''' The position is one-based, and the items after it move down by one.
	''' </summary>
	Public Sub Remove(ByVal iIndex As Integer)
		mCol.Remove(iIndex)
	End Sub

	Public Sub Remove(ByVal sKey As String)
		mCol.Remove(sKey)
	End Sub

	''' <summary>
	''' Add, Item, Count, Remove and enumeration all use this Collection, so it must exist before
	''' any of them is called.
	''' </summary>
	Public Sub New()
		mCol = New Collection
	End Sub
End Class
