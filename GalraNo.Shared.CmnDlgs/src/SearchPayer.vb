Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Wrapper over frmPayer with the same Init, options, Show sequence as the other search classes.
''' The form receives only the client, XML, return mode and cancel flag.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchPayer_NET.SearchPayer")> Public Class SearchPayer
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String
    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean

    Private msConnStr As String ''local copy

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
                ' An empty value only shows a message box. The stored string keeps its earlier
                ' value and no error reaches the caller.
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
            ' Init clears the connection string, so a ConnectionString set before Init is lost.
            ' Set it afterwards if it must be kept.
            msConnStr = ""
        Else
            ' A null client raises error 2010 and leaves any earlier client in place.
            Err.Raise(2010, "SearchLocation.Init", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML is passed in as the starting XML and overwritten with the dialog's RetXML after it
    ''' closes. This class's RetXML property is not updated.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmPayerDialog As frmPayer

        frmPayerDialog = New frmPayer
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchPayer.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchPayer.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmPayerDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        ' ShowDialog blocks until the form closes, so the next line reads the final selection.
        frmPayerDialog.ShowDialog()

        sXML = frmPayerDialog.RetXML
        frmPayerDialog.Dispose()
        frmPayerDialog = Nothing

    End Sub
End Class
