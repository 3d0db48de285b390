''' <summary>
''' Holds connection state as plain properties: integer handle values, untyped client and connection
''' objects, user, password, connection string and DSN. Each property only stores and returns its
''' backing field, so nothing is validated, opened or closed here. Callers must set values before
''' reading them, because the strings start as Nothing.
''' </summary>
Friend Class NGEPMCDBConstants
	Private _Henv As Integer
	Private _DbCLient As Object 'OdbcConnection, but needs to work for trusted connections
	''' <summary>
	''' Declared As Object, so any value is accepted and nothing checks its type on assignment.
	''' </summary>
	Private _DbConnection As Object
	''' <summary>
	''' Like Henv and Hstmt, this starts at zero until a caller assigns it.
	''' </summary>
	Private _Hdbc As Integer
	Private _Hstmt As Integer
	Private _DBUser As String
	Private _DBPassword As String
	Private _Conn As String
	Private _DSN As String

	Public Property Henv() As Integer
		Get
			Return _Henv
		End Get
		Set(ByVal value As Integer)
			_Henv = value
		End Set
	End Property

	Public Property DbCLient() As Object
		Get
			Return _DbCLient
		End Get
		Set(ByVal value As Object)
			_DbCLient = value
		End Set
	End Property

	Public Property DbConnection() As Object
		Get
			Return _DbConnection
		End Get
		Set(ByVal value As Object)
			_DbConnection = value
		End Set
	End Property

	Public Property Hdbc() As Integer
		Get
			Return _Hdbc
		End Get
		Set(ByVal value As Integer)
			_Hdbc = value
		End Set
	End Property

	Public Property Hstmt() As Integer
		Get
			Return _Hstmt
		End Get
		Set(ByVal value As Integer)
			_Hstmt = value
		End Set
	End Property

	Public Property DBUser() As String
		Get
			Return _DBUser
		End Get
		Set(ByVal value As String)
			_DBUser = value
		End Set
	End Property

	Public Property DBPassword() As String
		Get
			Return _DBPassword
		End Get
		Set(ByVal value As String)
			_DBPassword = value
		End Set
	End Property

	Public Property Conn() As String
		Get
			Return _Conn
		End Get
		Set(ByVal value As String)
			_Conn = value
		End Set
	End Property

	Public Property DSN() As String
		Get
			Return _DSN
		End Get
		Set(ByVal value As String)
			_DSN = value
		End Set
	End Property
End Class
