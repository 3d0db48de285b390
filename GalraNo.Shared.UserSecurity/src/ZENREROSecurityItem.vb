' Holds one security item: its description, type, access value, permission position, deleted flag
' and operation mode, plus a parent link and a keyed collection of child items, so items can form
' a tree. Each item starts marked as a new object through its DATA_AGE value; ObjectState changes
' that age and Status reads it back. CharToOperationMode turns the one-letter codes M and B into
' the mode enum.
Imports GalraNo.Shared.UserSecurity.ZENREROUserAccessToken
Imports GalraNo.Shared.UserSecurity.ZENREROUserAccessToken.DATA_AGE

Public Class ZENREROSecurityItem
	
	''' <summary>
	''' Lifecycle age of the item, set to DATA_NEW_OBJECT by the constructor and changed only
	''' through ObjectState.
	''' </summary>
	Private meDataAge As DATA_AGE
	Private miPermissionPosition As Integer
	Private msDescription As String = String.Empty
	Private mbDeleted As Boolean
	Private msType As String
	Private miAccess As Integer
	Private mbHasChildren As Boolean
    Private meOperationMode As OperationModeType
    Private moParentSecurityItem As ZENREROSecurityItem
    Private mcolChildSecurityItems As ZENREROSecurityItems

    ''' <summary>
    ''' MODULE_OPERATION is 0, so it is also the value of an unset field and the result
    ''' CharToOperationMode gives for an unrecognised code.
    ''' </summary>
    Enum OperationModeType
        MODULE_OPERATION = 0
        BOOLEAN_OPERATION = 1
    End Enum

    Public Sub New()
		meDataAge = DATA_NEW_OBJECT
    End Sub

    ''' <summary>
    ''' Friend, so only code in this assembly can change the item's age; the ByRef parameter is read
    ''' but never written back.
    ''' </summary>
    Friend Sub ObjectState(ByRef objState As DATA_AGE)
		meDataAge = objState
	End Sub

    Public Function Status() As DATA_AGE
        Return meDataAge
    End Function

    Public Property HasChildren() As Boolean
		Get
			Return mbHasChildren
		End Get
		Set(ByVal Value As Boolean)
			' Setting True when there is no collection yet creates an empty one, so children can
			' be added at once. Setting False leaves any existing collection in place, and a
			' collection that is already assigned is never replaced here.
			mbHasChildren = Value
			If ChildSecurityItems Is Nothing Then
				If mbHasChildren = True Then
					ChildSecurityItems = New ZENREROSecurityItems
				End If
			End If
		End Set
	End Property

	Public Property ChildSecurityItems() As ZENREROSecurityItems
		Get
			Return mcolChildSecurityItems
		End Get
		Set(ByVal Value As ZENREROSecurityItems)
			mcolChildSecurityItems = Value
		End Set
	End Property

	Public Property ItemType() As String
		Get
			Return msType
		End Get
		Set(ByVal Value As String)
			msType = Value
		End Set
	End Property
	Public Property Access() As Integer
		Get
			Return miAccess
		End Get
		Set(ByVal Value As Integer)
			miAccess = Value
		End Set
    End Property
    Public Property Deleted() As Boolean
        Get
            Return mbDeleted
        End Get
        Set(ByVal bValue As Boolean)
            mbDeleted = bValue
        End Set
    End Property
    Public Property Description() As String
        Get
            Return msDescription
        End Get
        Set(ByVal sNewValue As String)
            msDescription = sNewValue
        End Set
    End Property
    Public Property ParentSecurityItem() As ZENREROSecurityItem
        Get
            Return moParentSecurityItem
        End Get
        Set(ByVal oNewValue As ZENREROSecurityItem)
            ' Only stores the reference and does not add this item to the parent's
            ' ChildSecurityItems, so callers must set both links themselves.
            moParentSecurityItem = oNewValue
        End Set
    End Property
    Public Property PermissionPosition() As Integer
        Get
            Return miPermissionPosition
        End Get
        Set(ByVal iNewValue As Integer)
            miPermissionPosition = iNewValue
        End Set
    End Property

    Public Property OperationMode() As OperationModeType
        Get
            Return Me.meOperationMode
        End Get
        Set(ByVal eMode As OperationModeType)
            Me.meOperationMode = eMode
        End Set
    End Property
    ''' <summary>
    ''' Any code other than M or B, including Nothing, matches no case and leaves the local at its
    ''' default of 0, so it returns MODULE_OPERATION. For example, "X" gives MODULE_OPERATION and
    ''' "B" gives BOOLEAN_OPERATION.
    ''' </summary>
    Public Shared Function CharToOperationMode(ByVal sCode As String) As OperationModeType
        Dim meTempOperationMode As OperationModeType
        Select Case sCode
            Case "M"
                meTempOperationMode = OperationModeType.MODULE_OPERATION
            Case "B"
                meTempOperationMode = OperationModeType.BOOLEAN_OPERATION
        End Select

        CharToOperationMode = meTempOperationMode
    End Function
End Class
