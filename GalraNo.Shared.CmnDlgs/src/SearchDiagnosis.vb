' Wraps the diagnosis search form. Init stores a database client and clears the connection string.
' Show passes the client, the caller's XML, the return mode and the cancel-button flag to
' frmDiagnosis.Init, shows the form modally and copies its RetXML back into the caller's string.
Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("SearchDiagnosis_NET.SearchDiagnosis")> Public Class SearchDiagnosis
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    ''' <summary>
    ''' Dim at class level makes this field private like its neighbours; HideCancelBtn reads and
    ''' writes it, and Show forwards it.
    ''' </summary>
    Dim mbHideCancel As Boolean

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    ''' <summary>
    ''' Set through ConnectionString and reset to empty by each successful Init; Show does not read
    ''' it.
    ''' </summary>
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
            ' An empty or Nothing value shows a message box instead of raising an error, and
            ' leaves the stored string unchanged. An equal value returns early, with the same
            ' result as assigning it.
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

    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)

        ' Raises error 2010 for a Nothing client; neither field is touched in that case.
        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            msConnStr = ""
        Else
            Err.Raise(2010, "SearchDiagnosis.Init", "GalraNo.Data.DatabaseClient was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML is in/out: the form receives its current value, and after ShowDialog returns it holds
    ''' the form's RetXML.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmDiagnosisDialog As frmDiagnosis

        frmDiagnosisDialog = New frmDiagnosis

        'UPGRADE_WARNING: Couldn't resolve default property of object SearchDiagnosis.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchDiagnosis.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmDiagnosisDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)

        frmDiagnosisDialog.ShowDialog()
        sXML = frmDiagnosisDialog.RetXML
        ' Reached only if the form's Init, ShowDialog and the RetXML read complete without an
        ' exception.
        frmDiagnosisDialog.Dispose()

        ' The form has been disposed; this drops the local reference.
        frmDiagnosisDialog = Nothing

    End Sub
End Class
