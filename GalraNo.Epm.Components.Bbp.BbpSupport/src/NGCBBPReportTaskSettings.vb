''' <summary>
''' Holds the fields used to describe a report task: type ID, status, priority, the assigned user
''' and workgroup ID strings, subject, details text and a StartDateDays count. Each property simply
''' stores and returns its value, with no parsing or validation. For example, the ID lists are kept
''' as single strings exactly as given. The constructor sets every string to empty, so reading one
''' before it is assigned returns an empty string and not Nothing. StartDateDays starts at zero.
''' </summary>
Public Class NGCBBPReportTaskSettings
	Private msTaskTypeID As String
	Public Property TaskTypeID() As String
		Get
			TaskTypeID = msTaskTypeID
		End Get
		Set(ByVal Value As String)
			msTaskTypeID = Value
		End Set
	End Property

	Private msTaskStatus As String
	Public Property TaskStatus() As String
		Get
			TaskStatus = msTaskStatus
		End Get
		Set(ByVal Value As String)
			msTaskStatus = Value
		End Set
	End Property

	Private msTaskPriority As String
	Public Property TaskPriority() As String
		Get
			TaskPriority = msTaskPriority
		End Get
		Set(ByVal Value As String)
			msTaskPriority = Value
		End Set
	End Property

	Private msAssignedToUserIDs As String
	Public Property AssignedToUserIDs() As String
		Get
			AssignedToUserIDs = msAssignedToUserIDs
		End Get
		Set(ByVal Value As String)
			msAssignedToUserIDs = Value
		End Set
	End Property

	Private msAssignedToWorkgroupIDs As String
	Public Property AssignedToWorkgroupIDs() As String
		Get
			AssignedToWorkgroupIDs = msAssignedToWorkgroupIDs
		End Get
		Set(ByVal Value As String)
			msAssignedToWorkgroupIDs = Value
		End Set
	End Property

	Private msTaskSubject As String
	Public Property TaskSubject() As String
		Get
			TaskSubject = msTaskSubject
		End Get
		Set(ByVal Value As String)
			msTaskSubject = Value
		End Set
	End Property

	Private msTaskDetails As String
	Public Property TaskDetails() As String
		Get
			TaskDetails = msTaskDetails
		End Get
		Set(ByVal Value As String)
			msTaskDetails = Value
		End Set
	End Property

	Private miStartDateDays As Integer
	Public Property StartDateDays() As Integer
		Get
			StartDateDays = miStartDateDays
		End Get
		Set(ByVal Value As Integer)
			miStartDateDays = Value
		End Set
	End Property

	Public Sub New()

		' initialize property variables
		msTaskTypeID = String.Empty
		msTaskStatus = String.Empty
		msTaskPriority = String.Empty
		msAssignedToUserIDs = String.Empty
		msAssignedToWorkgroupIDs = String.Empty
		msTaskSubject = String.Empty
		msTaskDetails = String.Empty

	End Sub

End Class
