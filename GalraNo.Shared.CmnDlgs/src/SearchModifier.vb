Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Wrapper over frmModifier. SearchType chooses which list the one dialog searches.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchModifier_NET.SearchModifier")> Public Class SearchModifier
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarConnectionString As String
    Private mvarRetXML As String 'local copy
    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean 'local copy
    Private msConnStr As String

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    Private msRetXML As String
    ''' <summary>
    ''' With no explicit values, members are numbered 0 to 6 in declaration order: Modifier = 0,
    ''' RiskLevel = 6. Show casts by number into frmModifier.SearchTypeDialog, so any addition or
    ''' reordering here must be matched there.
    ''' </summary>
    Public Enum SearchTypeDialog
        Modifier                'to search for Modifiers only
        Vaccine                 'to search for ImmunizationsLab only
        Problem_Clinical_Status 'To Search for Problem Clinical Status only
        PatientProblems         'To search Patient Problem list only
        VaccineDisplayName
        VFCReasons 'Added at Merge 6.17 / Item# 742 --- VFC Eligibility Coverage Reason Table (V_IMM_ELGBTY_RSN)
        RiskLevel
        ' Another version's search (184 ReportLibrary, its risk level lookup), no counterpart here.
        sdStringSearch = 18401
    End Enum
    ''' <summary>
    ''' Stays Modifier unless SearchType is set. The property is write-only.
    ''' </summary>
    Private meSearchType As SearchTypeDialog = SearchTypeDialog.Modifier


    Public WriteOnly Property SearchType() As SearchModifier.SearchTypeDialog
        Set(ByVal value As SearchTypeDialog)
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
                ' An empty value only shows a message box and keeps the earlier string.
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
            ' Init clears the connection string, so one set before Init does not survive it.
            msConnStr = ""
        Else
            ' A null client raises error 2010, leaving any earlier client unchanged.
            Err.Raise(2010, "SearchModifier.Init", "Connection was not initialized.")
        End If

    End Sub

    ''' <summary>
    ''' sXML is the dialog's starting XML and is replaced by its RetXML after the form closes.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmModifierDialog As frmModifier
        frmModifierDialog = New frmModifier
        ' Assigned before Init and ShowDialog so the form knows which list to search. The cast
        ' converts the number only.
        frmModifierDialog.SearchType = CType(meSearchType, frmModifier.SearchTypeDialog)

        'UPGRADE_WARNING: Couldn't resolve default property of object SearchModifier.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchModifier.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmModifierDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        frmModifierDialog.ShowDialog()

        sXML = frmModifierDialog.RetXML
        frmModifierDialog.Dispose()
        frmModifierDialog = Nothing

    End Sub
End Class
