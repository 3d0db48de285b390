''' <summary>
''' Carries the context of one run session: session, package and job identifiers, job number and
''' type codes, the job's settings collection, a collection of job practices, user and practice
''' details, a process ID and a holiday-exclusion practice list. RunSessionID, PackageID and
''' PackageJobID are upper-cased both when they are stored and when they are read. The constructor
''' first sets the strings to empty, but then sets RunSessionID, PackageJobID and UserPracticeID to
''' Nothing, so those three start as Nothing. UserID starts at -98 and ProcessID starts at -1.
''' JobSettings and JobPractices start as new empty collections that callers can fill straight away,
''' and their setters replace them by reference.
''' </summary>
Public Class NGCBBPRunSessionInfo

	Private msRunSessionID As String
	Public Property RunSessionID() As String
		Get
			RunSessionID = UCase(msRunSessionID)
		End Get
		Set(ByVal Value As String)
			msRunSessionID = UCase(Value)
		End Set
	End Property

	Private msPackageID As String
	Public Property PackageID() As String
		Get
			PackageID = UCase(msPackageID)
		End Get
		Set(ByVal Value As String)
			msPackageID = UCase(Value)
		End Set
	End Property

	Private msPackageJobID As String
	Public Property PackageJobID() As String
		Get
			PackageJobID = UCase(msPackageJobID)
		End Get
		Set(ByVal Value As String)
			msPackageJobID = UCase(Value)
		End Set
	End Property

	Private miJobNumber As Integer
	Public Property JobNumber() As Integer
		Get
			JobNumber = miJobNumber
		End Get
		Set(ByVal Value As Integer)
			miJobNumber = Value
		End Set
	End Property

	Private miJobTypeCode As Integer
	Public Property JobTypeCode() As Integer
		Get
			JobTypeCode = miJobTypeCode
		End Get
		Set(ByVal Value As Integer)
			miJobTypeCode = Value
		End Set
	End Property

	Private miJobTypePermPosOperation As Integer
	Public Property JobTypePermPosOperation() As Integer
		Get
			JobTypePermPosOperation = miJobTypePermPosOperation
		End Get
		Set(ByVal Value As Integer)
			miJobTypePermPosOperation = Value
		End Set
	End Property

	Private moJobSettings As NGCBBPJobSettings
	Public Property JobSettings() As NGCBBPJobSettings
		Get
			JobSettings = moJobSettings
		End Get
		Set(ByVal Value As NGCBBPJobSettings)
			moJobSettings = Value
		End Set
	End Property

	Private mcJobPractices As Collection
	Public Property JobPractices() As Collection
		Get
			JobPractices = mcJobPractices
		End Get
		Set(ByVal Value As Collection)
			mcJobPractices = Value
		End Set
	End Property

	Private mlUserID As Integer
	Public Property UserID() As Integer
		Get
			UserID = mlUserID
		End Get
		Set(ByVal Value As Integer)
			mlUserID = Value
		End Set
	End Property

	Private msUserPracticeID As String
	Public Property UserPracticeID() As String
		Get
			UserPracticeID = msUserPracticeID
		End Get
		Set(ByVal Value As String)
			msUserPracticeID = Value
		End Set
	End Property

	Private mbIsMultiPractice As Boolean
	Public Property IsMultiPractice() As Boolean
		Get
			IsMultiPractice = mbIsMultiPractice
		End Get
		Set(ByVal Value As Boolean)
			mbIsMultiPractice = Value
		End Set
	End Property

	Private msJobPracticeID As String
	Public Property JobPracticeID() As String
		Get
			JobPracticeID = msJobPracticeID
		End Get
		Set(ByVal Value As String)
			msJobPracticeID = Value
		End Set
	End Property

	Private mlProcessID As Long
	Public Property ProcessID() As Long
		Get
			ProcessID = mlProcessID
		End Get
		Set(ByVal Value As Long)
			mlProcessID = Value
		End Set
	End Property

	Private msExcludeHolidayPracticeList As String
	Public Property ExcludeHolidayPracticeList() As String
		Get
			ExcludeHolidayPracticeList = msExcludeHolidayPracticeList
		End Get
		Set(ByVal Value As String)
			msExcludeHolidayPracticeList = Value
		End Set
	End Property

	Public Sub New()

		' initialize property variables
		msRunSessionID = String.Empty
		msPackageID = String.Empty
		msPackageJobID = String.Empty
		msUserPracticeID = String.Empty
		msJobPracticeID = String.Empty
		msExcludeHolidayPracticeList = String.Empty
		msRunSessionID = Nothing
		msPackageJobID = Nothing
		miJobTypeCode = 0
		moJobSettings = New NGCBBPJobSettings
		mcJobPractices = New Collection
		mlUserID = -98
		msUserPracticeID = Nothing
		mlProcessID = -1

	End Sub

End Class
