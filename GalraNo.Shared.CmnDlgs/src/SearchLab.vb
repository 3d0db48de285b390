Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic
Imports GalraNo.[Shared].Searches

''' <summary>
''' Wrapper over frmLabs. It adds an order type, which Show hands to the form before Init.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchLab_NET.SearchLab")> Public Class SearchLab
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String 'local copy
    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE 'local copy
    Private mbHideCancel As Boolean 'local copy
    Private msConnStr As String ''local copy

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    Private msRetXML As String
    ''' <summary>
    ''' Show casts these by number into frmLabs.OrderTypeDialog, so both enums must keep the same
    ''' values. For example, Radiology must be 1 on each side.
    ''' </summary>
    Public Enum OrderTypeDialog
        Laboratory = 0
        Radiology = 1
        Immunization = 2
    End Enum
    ''' <summary>
    ''' Stays Laboratory unless SearchType is set. The property is write-only, so the current choice
    ''' cannot be read back.
    ''' </summary>
    Private meSearchType As OrderTypeDialog = OrderTypeDialog.Laboratory


    Public WriteOnly Property SearchType() As SearchLab.OrderTypeDialog
        Set(ByVal value As OrderTypeDialog)
            meSearchType = value
        End Set
    End Property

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
                ' An empty value only shows a message box and keeps the earlier string. No error
                ' reaches the caller.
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

    ''---------------------------------------------------------------+
    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        '   no need to test SearchReturnMode for DB
        '---------------------------------------------------------------+

        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            ' Init clears the connection string, so one set before Init is lost.
            msConnStr = ""
        Else
            Err.Raise(2010, "SearchLab.Init", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML is the dialog's starting XML and is replaced by its RetXML after the form closes.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmLabDialog As frmLabs
        frmLabDialog = New frmLabs
        ' The enum cast converts the underlying number only. A value with no matching member in
        ' frmLabs.OrderTypeDialog is not rejected here.
        frmLabDialog.SearchType = CType(meSearchType, frmLabs.OrderTypeDialog)
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchLab.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchLab.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmLabDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        frmLabDialog.ShowDialog()
        sXML = frmLabDialog.RetXML
        frmLabDialog.Dispose()
        frmLabDialog = Nothing
    End Sub
End Class
