' Configures and launches a provider search dialog for outside callers, and its ProgId also
' exposes it to COM. A caller first passes a database client to Init and then sets the search
' criteria, the practice, location and enterprise filters, the target system and the selection and
' return modes through properties. Show hands all of that state to a new frmProvider, shows it
' modally and writes the dialog's XML result back into the caller's string. Selection mode and the
' hide-cancel flag are coupled, because single select keeps Cancel visible, so the order in which
' those two properties are set matters.
Imports System.Runtime.InteropServices

<ProgId("SearchProviders_NET.SearchProviders")> _
Public Class SearchProviders
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    '-- Local Instance Variables.
    Private mvarPractices As Practices
    Private mvarLocations As Locations
    Private mvarEnterprises As Enterprises

    Private mvarSearchByEnterprise As Boolean
    Private mvarSearchByLocation As Boolean
    Private mvarSearchByPractice As Boolean
    Private mvarSearchByReferringRendering As Boolean
    Private mvarSearchBySpecialty As Boolean

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mvarSearchSelectionMode As NGSearchDialogs.SELECTION_MODE
    Private mvarSearchSystem As SearchUsers.CURRENT_SYSTEM

    ''' <summary>
    ''' Both an input and an output of Show: it is passed to the form and then read back after the
    ''' dialog closes, so the user's last choice carries into the next Show on this instance.
    ''' </summary>
    Private mbExcludeExistingBRILELIXProviders As Boolean

    ''' <summary>
    ''' Written by two properties: HideCancelBtn sets it, and SearchSelectionMode forces it to False
    ''' when single select is chosen.
    ''' </summary>
    Private mbHideCancel As Boolean

    '-- Local module variables.
    Private msConnStr As String
    Private mcDBClient As GalraNo.Data.DatabaseClient
    Private instanceMgr As New GalraNo.Core.InstanceMgr("NGCmnDlgs")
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
            ' An empty value only shows a warning and keeps the previous connection string; an
            ' equal value leaves the field untouched.
            If Len(Value) = 0 Then
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                If msConnStr <> Value Then
                    msConnStr = Value
                End If
            End If

        End Set
    End Property

    Public Property SearchSystem() As SearchUsers.CURRENT_SYSTEM
        Get
            Return mvarSearchSystem
        End Get
        Set(ByVal value As SearchUsers.CURRENT_SYSTEM)
            mvarSearchSystem = value
        End Set
    End Property


    Public Property SearchSelectionMode() As NGSearchDialogs.SELECTION_MODE
        Get
            Return mvarSearchSelectionMode
        End Get
        Set(ByVal value As NGSearchDialogs.SELECTION_MODE)
            mvarSearchSelectionMode = value

            ' Switching to single select clears any earlier hide request: if HideCancelBtn was set
            ' True under multi select and the mode is then set to ngSingleSelect, HideCancelBtn
            ' reads False.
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

    Public Property SearchBySpecialty() As Boolean
        Get
            Return mvarSearchBySpecialty
        End Get
        Set(ByVal value As Boolean)
            mvarSearchBySpecialty = value
        End Set
    End Property

    Public Property SearchByReferringRendering() As Boolean
        Get
            Return mvarSearchByReferringRendering
        End Get
        Set(ByVal value As Boolean)
            mvarSearchByReferringRendering = value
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

    Public Property SearchByLocation() As Boolean
        Get
            Return mvarSearchByLocation
        End Get
        Set(ByVal Value As Boolean)
            mvarSearchByLocation = Value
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
            ' The getter creates an empty collection on first read so callers can add to it
            ' directly, but Show passes the field itself, so a filter that was never read or
            ' assigned reaches the form as Nothing.
            If mvarEnterprises Is Nothing Then
                mvarEnterprises = New Enterprises
            End If
            Enterprises = mvarEnterprises
        End Get
        Set(ByVal Value As Enterprises)
            mvarEnterprises = Value
        End Set
    End Property

    Public Property Locations() As Locations
        Get
            If mvarLocations Is Nothing Then
                mvarLocations = New Locations
            End If
            Locations = mvarLocations
        End Get
        Set(ByVal Value As Locations)
            mvarLocations = Value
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

    Public Property ExcludeExistingBRILELIXProviders() As Boolean
        Get
            ExcludeExistingBRILELIXProviders = mbExcludeExistingBRILELIXProviders
        End Get
        Set(ByVal Value As Boolean)
            mbExcludeExistingBRILELIXProviders = Value
        End Set
    End Property

    Public Property HideCancelBtn() As Boolean
        Get
            HideCancelBtn = mbHideCancel
        End Get
        Set(ByVal Value As Boolean)
            ' While single select is active the new value is dropped, so HideCancelBtn must be set
            ' after SearchSelectionMode is changed away from single select to have any effect.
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
            ' Init replaces any connection string set earlier with an empty one; from here on the
            ' dialog works through the supplied client.
            msConnStr = ""
        Else
            ' A Nothing client raises error 2010, and any client stored by an earlier Init stays
            ' in place.
            Err.Raise(2010, "SearchProviders.Init", "Connection was not initialized.")
        End If
    End Sub

    Public Sub Show(ByRef sXML As String)
        Dim form = New frmProvider
        ' The form receives the current field values at call time; if Init was never called, the
        ' client passed is Nothing.
        form.Init(mcDBClient, sXML, mvarSearchReturnMode, mvarSearchSelectionMode, mvarSearchSystem, mvarSearchByLocation, mvarSearchByPractice, mvarSearchByReferringRendering, mvarSearchByEnterprise, mvarSearchBySpecialty, mbExcludeExistingBRILELIXProviders, mvarPractices, mvarLocations, mvarEnterprises, mbHideCancel)
        form.ShowDialog()
        ' sXML is both the seed for the dialog and, after it closes, the place the form's result
        ' is written; the RetXML property of this class is not updated here.
        sXML = form.RetXML
        mbExcludeExistingBRILELIXProviders = form.ExcludeExistingBRILELIXProviders
        ' The form is disposed only after its results have been read.
        form.Dispose()
        form = Nothing
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Clearing these references makes the next getter access create new, empty collections.
        mvarEnterprises = Nothing
        mvarLocations = Nothing
        mvarPractices = Nothing
    End Sub
End Class
