Option Strict Off
Option Explicit On
Imports GalraNo.Data
Imports VB = Microsoft.VisualBasic
Friend Class frmCmnDlgs
    Inherits System.Windows.Forms.Form
    ' -- QuaraVik Dialogs module
    '====================================================
    ' Date of Creation:      02/20/2001
    ' Purpose: Base frm class to be used by all search dialogs
    '======================================================

    ' -- frmCmnDlgs public instance for this project
    Public mInstanceMgr As New GalraNo.Core.InstanceMgr("NGCmnDlgs")

    Public mcDBClient As DatabaseClient
    Public msDSN As String
    Public mbHideCancelBtn As Boolean

    Public mbCancel As Boolean
    Public msXmlBuff As String

    Public mRetMode As NGSearchDialogs.RETURN_MODE
    '
    '
    Public Function CreateDBCient(ByVal strDsnName As String) As DatabaseClient

        ' A client that is missing or no longer connected is replaced with a new one for
        ' strDsnName. A connected client is kept, and strDsnName is then not used.
        If mcDBClient Is Nothing OrElse Not mcDBClient.IsConnected Then
            mcDBClient = New DatabaseClient(mInstanceMgr, strDsnName)
        End If

        CreateDBCient = mcDBClient

    End Function
    Public Overridable Sub Init(ByRef _
        cDatabaseClient As DatabaseClient, ByRef _
        sXML As String, Optional ByRef _
        RetMode As NGSearchDialogs.RETURN_MODE = NGSearchDialogs.RETURN_MODE.ngReturnData, Optional ByRef _
        bHideCancelBtn As Boolean = False)

        ' -- NOTE: in frmCmnDlgs.Init() we don't really need to go through this
        '    DB checking and create a DB object. Its anti-performance.
        '    All search dialogs can directly reference a Db object
        '    instance and create a DB object there, and pass that object
        '    as a parameter to the search dlgs.
        '

        If Not (cDatabaseClient Is Nothing) Then
            mcDBClient = cDatabaseClient
            msDSN = cDatabaseClient.DataSourceName
        Else
            ' Raising here stops Init before any other field is set, so the XML, return mode and
            ' cancel settings keep their earlier values.
            Err.Raise(
            2010,
            "Init",
            "GalraNo.Data.DatabaseClient was not initialized.")
        End If


        ' Appending an empty string turns a Nothing argument into "", so Length below cannot fail.
        ' Because sXML is ByRef, the caller's variable also becomes "".
        sXML = sXML & ""
        ' mbCancel starts True, so closing without OK returns the XML passed in.
        mbCancel = True
        msXmlBuff = sXML

        mRetMode = RetMode

        mbHideCancelBtn = bHideCancelBtn

    End Sub
End Class
