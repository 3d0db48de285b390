' Wraps the diagnosis status search form. Init stores a database client and clears the connection
' string, and properties hold the return mode and cancel-button flag. Show passes the client, the
' caller's XML, the return mode and the flag to frmDiagStatus.Init, shows the form modally and
' writes the form's RetXML back into the caller's string. The ConnectionString value is kept on
' the object but Show does not pass it to the form.
Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("SearchDiagStatus_NET.SearchDiagStatus")> Public Class SearchDiagStatus
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean

    ''' <summary>
    ''' Written by ConnectionString and reset to empty by every successful Init, so a connection
    ''' string set before Init reads back empty afterwards.
    ''' </summary>
    Private msConnStr As String

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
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
            ' Len treats Nothing as zero, so both Nothing and an empty string show an exclamation
            ' message box, raise no error and keep the previous value. For example, setting "A"
            ' and then "" leaves "A".
            If Len(Value) = 0 Then
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                If msConnStr = Value Then ' just return if same value
                    Exit Property
                End If

                msConnStr = Value
            End If
        End Set
    End Property

    Public Property SearchReturnMode() As NGSearchDialogs.RETURN_MODE
        Get
            SearchReturnMode = mvarSearchReturnMode
        End Get
        Set(ByVal Value As NGSearchDialogs.RETURN_MODE)
            mvarSearchReturnMode = Value
        End Set
    End Property

    Public Property HideCancelBtn() As Boolean
        Get
            Return mbHideCancel
        End Get
        Set(value As Boolean)
            mbHideCancel = value
        End Set
    End Property

    '---------------------------------------------------------------+
    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        '   no need to test SearchReturnMode for DB
        '---------------------------------------------------------------+

        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            msConnStr = ""
        Else
            Err.Raise(2010, "SearchDiagStatus.Init", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML carries the starting XML into the form and receives the form's RetXML once the modal
    ''' dialog closes.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmDiagStatusDialog As frmDiagStatus

        frmDiagStatusDialog = New frmDiagStatus

        'UPGRADE_WARNING: Couldn't resolve default property of object SearchDiagStatus.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchDiagStatus.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmDiagStatusDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)

        frmDiagStatusDialog.ShowDialog()
        sXML = frmDiagStatusDialog.RetXML

        ' Dispose is reached only when the steps above finish without an exception.
        frmDiagStatusDialog.Dispose()
        frmDiagStatusDialog = Nothing

    End Sub
End Class
