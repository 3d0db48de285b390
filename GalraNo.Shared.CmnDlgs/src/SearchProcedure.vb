Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Wrapper over frmProcedures with the same Init, options, Show sequence as the other search
''' classes. Only the client, XML, return mode and cancel flag reach the form.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchProcedure_NET.SearchProcedure")> Public Class SearchProcedure
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String 'local copy
    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE 'local copy
    Private mbHideCancel As Boolean 'local copy
    Private msConnStr As String
    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    Private msRetXML As String

    Public Property RetXML() As String
        Get
            RetXML = msRetXML
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RetXML = 5
            msRetXML = Value
        End Set
    End Property


    Public Property ConnectionString() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ConnectionString
            ConnectionString = msConnStr
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ConnectionString = 5
            If Len(Value) = 0 Then
                ' An empty value only shows a message box. The earlier string is kept and nothing
                ' is raised to the caller.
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

        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            ' Init clears the connection string, so a value assigned before Init does not survive
            ' it.
            msConnStr = ""
        Else
            ' A null client raises error 2010 and leaves any client set earlier unchanged.
            Err.Raise(2010, "SearchProcedures.Init", "DatabaseClient was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML is the dialog's starting XML and, once the form closes, holds its RetXML. This class's
    ''' RetXML property is not changed here.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmProcedureDialog As frmProcedures

        frmProcedureDialog = New frmProcedures
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchProcedure.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchProcedure.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmProcedureDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        ' ShowDialog blocks, so the next line sees the closed form's final result.
        frmProcedureDialog.ShowDialog()
        sXML = frmProcedureDialog.RetXML
        frmProcedureDialog.Dispose()
        ' The form is disposed above; this drops the local reference.
        frmProcedureDialog = Nothing

    End Sub
End Class
