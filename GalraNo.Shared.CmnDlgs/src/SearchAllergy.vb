' Wraps the allergy search form. Init stores a database client, and the SearchReturnMode and
' HideCancelBtn properties hold options. Show hands all three, plus the caller's XML string, to
' frmAllergy.Init, shows the form modally and copies its RetXML back into that string. Show passes
' whatever client is stored, so without a prior Init it passes Nothing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GalraNo.[Shared].Searches
Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches
<System.Runtime.InteropServices.ProgId("SearchAllergy_NET.SearchAllergy")> Public Class SearchAllergy
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum
    ''' <summary>
    ''' Holds the enum's zero value until SearchReturnMode is set, and is forwarded unchanged to the
    ''' form.
    ''' </summary>
    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean
    Private msConnStr As String

    ''' <summary>
    ''' Public, so callers can also assign it directly, which skips the Nothing check in Init.
    ''' </summary>
    Public mcDBClient As GalraNo.Data.DatabaseClient
    Private msRetXML As String

    Public Sub Init(ByRef cDatabaseClient As GalraNo.Data.DatabaseClient)

        ' A Nothing client raises error 2010 and leaves any client stored earlier in place.
        If Not (cDatabaseClient Is Nothing) Then
            mcDBClient = cDatabaseClient
        Else
            Err.Raise(2010, "SearchAllergy.Init", "GalraNo.Data.DatabaseClient was not initialized.")
        End If
    End Sub

    Public Property RetXML() As String
        Get
            RetXML = msRetXML
        End Get
        Set(value As String)
            msRetXML = value
        End Set
    End Property

    Public Property SearchReturnMode() As NGSearchDialogs.RETURN_MODE
        Get
            SearchReturnMode = mvarSearchReturnMode
        End Get
        Set(value As NGSearchDialogs.RETURN_MODE)
            mvarSearchReturnMode = value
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
    ''' sXML is both input and output: its value goes to the form, and after the dialog closes it is
    ''' overwritten with the form's RetXML. The Using block disposes the form even if Init or
    ''' ShowDialog throws.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Using frmAllergyDialog As New frmAllergy
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchAllergy.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object SearchAllergy.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        frmAllergyDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
        frmAllergyDialog.ShowDialog()
        sXML = frmAllergyDialog.RetXML
        End Using
    End Sub
End Class
