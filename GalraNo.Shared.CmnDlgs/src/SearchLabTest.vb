' Wraps the lab test search form and returns two XML strings instead of one. The database client,
' return mode, order type and LabIDSQL come from one of the constructors or from the properties,
' and Show uses whichever write happened last. Show passes them, with the caller's two strings and
' the cancel-button flag, to frmLabTests.Init and shows the form modally. It then copies RetXML
' and RetXML_XREF back into the caller's variables and disposes the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
<System.Runtime.InteropServices.ProgId("SearchLabTest_NET.SearchLabTest")> Public Class SearchLabTest
    Private mvarConnectionString As String
    Private mvarRetXML As String 'local copy
    ''' <summary>
    ''' Set by the two longer constructors or by SearchReturnMode, and holds the enum's zero value
    ''' if neither sets it.
    ''' </summary>
    Private meSearchReturnMode As NGSearchDialogs.RETURN_MODE 'local copy
    Private mbHideCancel As Boolean 'local copy
    Private msConnStr As String ''local copy

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    Private msRetXML As String
    Private msOrderType As String
    ''' <summary>
    ''' Stays Nothing unless the four-argument constructor or LabIDSQL sets it, and is passed to the
    ''' form as given.
    ''' </summary>
    Private msLabIdSQL As String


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
            SearchReturnMode = meSearchReturnMode
        End Get
        Set(ByVal Value As NGSearchDialogs.RETURN_MODE)
            meSearchReturnMode = Value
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

    ''' <summary>
    ''' Leaves the client and all options unset, so DBClient and the other properties are then the
    ''' only way to supply them before Show.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        ' Err.Raise inside a constructor throws out of New, so no object is produced for a Nothing
        ' client.
        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            msConnStr = ""
        Else
            Err.Raise(2010, "SearchLabTest.New", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' Sets the client, return mode and order type but not LabIDSQL, which remains Nothing.
    ''' </summary>
    Public Sub New(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByVal eSearchReturnMode As NGSearchDialogs.RETURN_MODE, ByVal OrderType As String)
        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            msConnStr = ""

            'Bydefault Used In Old Existing Code
            msOrderType = OrderType
            meSearchReturnMode = eSearchReturnMode
        Else
            Err.Raise(2010, "SearchLabTest.New", "Connection was not initialized.")
        End If

    End Sub

    Public Sub New(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByVal eSearchReturnMode As NGSearchDialogs.RETURN_MODE, ByVal OrderType As String, ByVal LabIDSQL As String)
        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            msConnStr = ""
            msOrderType = OrderType
            meSearchReturnMode = eSearchReturnMode
            msLabIdSQL = LabIDSQL
        Else
            Err.Raise(2010, "SearchLabTest.New", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' Both arguments are in/out: their current values go to the form, and after the dialog closes
    ''' sXML gets RetXML and sXML_XREF gets RetXML_XREF.
    ''' </summary>
    Public Sub Show(ByRef sXML As String, ByRef sXML_XREF As String)

        Dim frmLabDialog As frmLabTests
        frmLabDialog = New frmLabTests
        ' Arguments are positional, so the order of client, sXML, sXML_XREF, return mode, cancel
        ' flag, order type and LabIDSQL must match the form's Init.
        frmLabDialog.Init(mcDBClient, sXML, sXML_XREF, meSearchReturnMode, mbHideCancel, msOrderType, msLabIdSQL)
        frmLabDialog.ShowDialog()


        sXML = frmLabDialog.RetXML
        sXML_XREF = frmLabDialog.RetXML_XREF
        frmLabDialog.Dispose()
        frmLabDialog = Nothing
    End Sub

    Public Property OrderType() As String
        Get
            OrderType = msOrderType
        End Get
        Set(ByVal Value As String)
            msOrderType = Value
        End Set
    End Property



    ''' <summary>
    ''' Unlike the constructors, this setter accepts Nothing without an error and does not clear
    ''' msConnStr.
    ''' </summary>
    Public WriteOnly Property DBClient() As GalraNo.Data.DatabaseClient
        Set(ByVal value As GalraNo.Data.DatabaseClient)
            mcDBClient = value
        End Set
    End Property
    Public Property LabIDSQL() As String
        Get
            LabIDSQL = msLabIdSQL
        End Get
        Set(ByVal value As String)
            msLabIdSQL = value
        End Set
    End Property
End Class
