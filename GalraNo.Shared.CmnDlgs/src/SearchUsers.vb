' Configures and shows a user search dialog, exposed to COM through its ProgId, and declares the
' CURRENT_SYSTEM enum that the provider search also uses. Callers pass a database client to Init,
' then set the search criteria, the practice and enterprise filters, the target system and the
' selection and return modes. Show hands all of that to a new frmUser, shows it modally and
' returns the XML result through the caller's string. Show also reads back the exclude-existing
' flag, so it carries over into the next Show on the same instance. Single select mode keeps
' Cancel visible and overrides HideCancelBtn.
Imports System.Runtime.InteropServices

<ProgId("SearchUsers_NET.SearchUsers")> _
Public Class SearchUsers

    ''' <summary>
    ''' ngNG is 0, the default value of an enum field, so a new instance targets ngNG until
    ''' SearchSystem is set.
    ''' </summary>
    Public Enum CURRENT_SYSTEM
        ngNG = 0
        ngBRILELIX = 1
    End Enum

    '-- Local Instance Variables.
    Private mvarPractices As Practices
    Private mvarEnterprises As Enterprises

    Private mvarSearchByEnterprise As Boolean
    Private mvarSearchByLogin As Boolean
    Private mvarSearchByPractice As Boolean
    Private mvarSrchByEmploeeNum As Boolean

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mvarSearchSelectionMode As NGSearchDialogs.SELECTION_MODE
    Private mvarSearchSystem As SearchUsers.CURRENT_SYSTEM
    Private mbHideCancel As Boolean
    ''' <summary>
    ''' Passed into the form and overwritten from it after each Show.
    ''' </summary>
    Private mbExcludeExistingBRILELIXUsers As Boolean


    '-- Local module variables.
    Private mcDBClient As GalraNo.Data.DatabaseClient
    Private msConnStr As String
    Private msRetXML As String

    Public Property RetXML() As String
        Get
            RetXML = msRetXML
        End Get

        Set(ByVal Value As String)
            msRetXML = Value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            ConnectionString = msConnStr
        End Get
        Set(ByVal Value As String)
            ' An empty value only shows a warning and keeps the previous string; an equal value
            ' changes nothing.
            If Len(Value) = 0 Then
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                If msConnStr <> Value Then
                    msConnStr = Value
                End If
            End If
        End Set
    End Property

    Public Property SearchSystem() As CURRENT_SYSTEM
        Get
            Return mvarSearchSystem
        End Get
        Set(ByVal value As CURRENT_SYSTEM)
            mvarSearchSystem = value
        End Set
    End Property

    Public Property SearchSelectionMode() As NGSearchDialogs.SELECTION_MODE
        Get
            Return mvarSearchSelectionMode
        End Get
        Set(ByVal value As NGSearchDialogs.SELECTION_MODE)
            mvarSearchSelectionMode = value

            ' Choosing single select resets the hide flag: set HideCancelBtn True under multi
            ' select, then set ngSingleSelect, and HideCancelBtn reads False.
            If mvarSearchSelectionMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then
                mbHideCancel = False
            End If

        End Set
    End Property

    Public Property SearchReturnMode() As NGSearchDialogs.RETURN_MODE
        Get
            Return mvarSearchReturnMode
        End Get
        Set(ByVal value As NGSearchDialogs.RETURN_MODE)
            mvarSearchReturnMode = value
        End Set
    End Property

    Public Property SearchByEmploeeNum() As Boolean
        Get
            Return mvarSrchByEmploeeNum
        End Get
        Set(ByVal value As Boolean)
            mvarSrchByEmploeeNum = value
        End Set
    End Property

    Public Property SearchByPractice() As Boolean
        Get
            Return mvarSearchByPractice
        End Get
        Set(ByVal Value As Boolean)
            mvarSearchByPractice = Value
        End Set
    End Property

    Public Property SearchByLogin() As Boolean
        Get
            Return mvarSearchByLogin
        End Get
        Set(ByVal Value As Boolean)
            mvarSearchByLogin = Value
        End Set
    End Property

    Public Property SearchByEnterprise() As Boolean
        Get
            Return mvarSearchByEnterprise
        End Get
        Set(ByVal Value As Boolean)
            mvarSearchByEnterprise = Value
        End Set
    End Property

    Public Property Enterprises() As Enterprises
        Get
            ' The getter creates an empty collection on first read, but Show passes the field
            ' directly, so a filter never read or assigned is given to the form as Nothing.
            If mvarEnterprises Is Nothing Then
                mvarEnterprises = New Enterprises
            End If
            Enterprises = mvarEnterprises
        End Get
        Set(ByVal Value As Enterprises)
            mvarEnterprises = Value
        End Set
    End Property

    Public Property Practices() As Practices
        Get
            If mvarPractices Is Nothing Then
                mvarPractices = New Practices
            End If
            Practices = mvarPractices
        End Get
        Set(ByVal Value As Practices)
            mvarPractices = Value
        End Set
    End Property

    Public Property ExcludeExistingBRILELIXUsers() As Boolean
        Get
            ExcludeExistingBRILELIXUsers = mbExcludeExistingBRILELIXUsers
        End Get
        Set(ByVal Value As Boolean)
            mbExcludeExistingBRILELIXUsers = Value
        End Set
    End Property

    Public Property HideCancelBtn() As Boolean
        Get
            HideCancelBtn = mbHideCancel
        End Get
        Set(ByVal Value As Boolean)
            ' Values are discarded while single select is active, so set SearchSelectionMode to a
            ' multi mode first and HideCancelBtn second.
            If mvarSearchSelectionMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then
                '-- Do not allow single select mode with Hide Cancel.
            Else
                mbHideCancel = Value
            End If

        End Set
    End Property

    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
            ' Any connection string set before Init is replaced by an empty one.
            msConnStr = ""

        Else
            ' A Nothing client raises error 2010 and leaves any earlier client unchanged.
            Err.Raise(2010, "SearchUsers.Init", "Connection was not initialized.")
        End If
    End Sub

    Public Sub Show(ByRef sXML As String)
        Dim form = New frmUser
        ' Field values are taken at call time; without a prior Init the client passed is Nothing.
        form.Init(mcDBClient, sXML, mvarSearchReturnMode, mvarSearchSelectionMode, mvarSearchSystem, mvarSearchByPractice, mvarSearchByEnterprise, mvarSearchByLogin, mvarSrchByEmploeeNum, mbExcludeExistingBRILELIXUsers, mvarPractices, mvarEnterprises, mbHideCancel)
        form.ShowDialog()
        ' sXML seeds the dialog and then receives the form's result; the RetXML property is not
        ' written here.
        sXML = form.RetXML
        ' The form's value is converted with CBool and read before Dispose, so the user's choice
        ' is kept for the next Show.
        mbExcludeExistingBRILELIXUsers = CBool(form.ExcludeExistingBRILELIXUsers)
        form.Dispose()
        form = Nothing
    End Sub

End Class
