' Wraps the severity search dialog for outside callers, including COM through its ProgId. Init
' stores the database client, and SearchReturnMode and HideCancelBtn choose how the dialog returns
' and whether Cancel is offered. Show then opens frmSeverity modally and passes its XML result
' back through the caller's string. Unlike the provider and user wrappers, the hide-cancel flag
' here is stored exactly as given, with no selection-mode check.
Imports System.Runtime.InteropServices

<ProgId("SearchSeverity_NET.SearchSeverity")> _
Public Class SearchSeverity
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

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
            ' An empty value only shows a warning and keeps the old string; an equal value is
            ' ignored.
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

    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
            ' Init replaces any previously set connection string with an empty one.
            msConnStr = ""
        Else
            ' A Nothing client raises error 2010 and keeps whatever client was stored before.
            Err.Raise(2010, "SearchSeverity.Init", "Connection was not initialized.")
        End If
    End Sub

    Public Sub Show(ByRef sXML As String)
        Dim form = New frmSeverity
        form.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        form.ShowDialog()
        ' The caller's sXML, which seeded the dialog, is overwritten with the form's result after
        ' the modal dialog closes.
        sXML = form.RetXML
        form.Dispose()
        form = Nothing
    End Sub

End Class
