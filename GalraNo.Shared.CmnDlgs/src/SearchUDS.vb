''' <summary>
''' Opens the UDS search dialog for a single master list type and returns its XML result. The
''' database client and list type are fixed when the object is constructed. PracticeID,
''' SearchReturnMode and HideCancelBtn may be set afterward, and Show copies all of them onto a new
''' frmUDS, shows it modally and writes the form's result into the caller's string.
''' </summary>
Public Class SearchUDS

    '-- Local Instance Variables.
    Private mvarConnectionString As String
    Private mvarRetXML As String

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean

    '-- Local module variables.
    Private msConnStr As String
    Private instanceMgr As New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient
    Private msRetXML As String
    ''' <summary>
    ''' Both start as empty strings, so a form is given "" for the practice if PracticeID was never
    ''' set.
    ''' </summary>
    Private m_mstr_list_type As String = String.Empty
    Private m_practice_id As String = String.Empty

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
            If Len(Value) = 0 Then
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                If msConnStr <> Value Then
                    msConnStr = Value
                End If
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

    Public Property HideCancelBtn() As Boolean
        Get
            HideCancelBtn = mbHideCancel
        End Get
        Set(ByVal Value As Boolean)
            mbHideCancel = Value
        End Set
    End Property

    Public Sub New(ByRef cDBClient As GalraNo.Data.DatabaseClient, MasterListType As String)
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
            ' The constructor sets the connection string to empty, so the dialog works through the
            ' supplied client.
            msConnStr = ""
            m_mstr_list_type = MasterListType
        Else
            ' A Nothing client raises error 2010 from the constructor, so no instance is created;
            ' the error source text names Init.
            Err.Raise(2010, "SearchUDS.Init", "Connection was not initialized.")
        End If
    End Sub

    Public Sub Show(ByRef sXML As String)
        Dim form = New frmUDS
        form.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        ' The list type and practice are assigned after form.Init and before ShowDialog, so both
        ' are set on the form before it is shown.
        form.MasterListType = m_mstr_list_type

        form.PracticeID = PracticeID

        form.ShowDialog()
        ' sXML seeds the dialog and is then replaced by the form's result once the modal dialog
        ' closes.
        sXML = form.RetXML
        form.Dispose()
        form = Nothing
    End Sub

    Public Property PracticeID() As String
        Get
            Return m_practice_id
        End Get
        Set(value As String)
            m_practice_id = value
        End Set
    End Property

End Class
