Option Strict Off
Option Explicit On

Imports NGSearchDialogs = GalraNo.[Shared].Interfaces.Searches

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Opens one of two dialogs based on SearchSelectionMode: frmDrugs for single select, frmMedication
''' otherwise. Some settings apply to only one of them.
''' </summary>
<System.Runtime.InteropServices.ProgId("SearchMedications_NET.SearchMedications")> Public Class SearchMedications
    ' Another version's return mode (184 ReportLibrary), no counterpart in RETURN_MODE.
    Public Enum SearchReturnModeDialog
        [Single] = 18404
    End Enum

    Private mvarSearchReturnMode As NGSearchDialogs.RETURN_MODE
    Private mbHideCancel As Boolean
    Private msConnStr As String

    Dim instanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mcDBClient As GalraNo.Data.DatabaseClient

    Private msRetXML As String
    Private mbUseGenerics As Boolean

    Private mvarSearchSelectionMode As NGSearchDialogs.SELECTION_MODE

    Private msDfltName As String
    Private msDfltDose As String
    ''' <summary>
    ''' Members are numbered 0 to 2, so a new instance starts in ngBrandName mode until
    ''' SingleSelNameSrchMode is set.
    ''' </summary>
    Public Enum MedNameSearchType
        ngBrandName         'to search for Brand Name only
        ngGenericName       'to search for Generic Name only
        ngBrandAndGeneric   'to search for Brand Name and Generic Name both
    End Enum
    Private mNameSrchMode As MedNameSearchType
    ''---------------------------------------------------------------+
    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        '   no need to test SearchReturnMode for DB
        '---------------------------------------------------------------+

        If Not (cDBClient Is Nothing) Then
            mcDBClient = cDBClient
            ' Init clears the connection string, so one set before Init is lost.
            msConnStr = ""
        Else
            ' A null client raises error 2010 and leaves any earlier client in place.
            Err.Raise(2010, "SearchMedications.Init", "Connection was not initialized.")
        End If

    End Sub


    Public Property ConnectionString() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ConnectionString
            ConnectionString = msConnStr
        End Get
        Set(ByVal value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ConnectionString = 5
            If Len(value) = 0 Then
                ' An empty value only shows a message box and keeps the earlier string.
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                If msConnStr = value Then ' just return if same value
                    Exit Property
                End If

                msConnStr = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Read only by the single-select dialog, as its starting name.
    ''' </summary>
    Public WriteOnly Property SingleSelDfltName() As String
        Set(ByVal Value As String)
            msDfltName = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the single-select dialog, as its starting dose.
    ''' </summary>
    Public WriteOnly Property SingleSelDfltDose() As String
        Set(ByVal Value As String)
            msDfltDose = Value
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

    ''' <summary>
    ''' Show overwrites this with the dialog's GenericsUsed after a multi-select search.
    ''' </summary>
    Public Property UseGenerics() As Boolean
        Get
            UseGenerics = mbUseGenerics
        End Get
        Set(ByVal value As Boolean)
            mbUseGenerics = value
        End Set
    End Property

    ''' <summary>
    ''' Show overwrites this with the dialog's mode after a single-select search.
    ''' </summary>
    Public Property SingleSelNameSrchMode() As MedNameSearchType
        Get
            SingleSelNameSrchMode = mNameSrchMode
        End Get
        Set(ByVal value As MedNameSearchType)
            mNameSrchMode = value
        End Set
    End Property

    Public Property SearchReturnMode() As NGSearchDialogs.RETURN_MODE
        Get
            SearchReturnMode = mvarSearchReturnMode
        End Get
        Set(ByVal value As NGSearchDialogs.RETURN_MODE)
            mvarSearchReturnMode = value
        End Set
    End Property

    Public Property SearchSelectionMode() As NGSearchDialogs.SELECTION_MODE
        Get
            SearchSelectionMode = mvarSearchSelectionMode
        End Get
        Set(ByVal value As NGSearchDialogs.SELECTION_MODE)
            mvarSearchSelectionMode = value
        End Set
    End Property
    Public Property HideCancelBtn() As Boolean
        Get
            Return mbHideCancel
        End Get
        Set(ByVal value As Boolean)
            ' The single-select Show never passes mbHideCancel, so assignments made in that mode
            ' are dropped. The flag only reaches frmMedication.
            If mvarSearchSelectionMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then Exit Property
            mbHideCancel = value
        End Set
    End Property

    ''' <summary>
    ''' sXML is the dialog's starting XML and is replaced by its RetXML in either branch.
    ''' </summary>
    Public Sub Show(ByRef sXML As String)
        Dim frmDrugsDialog As frmDrugs
        Dim frmMedicationsDialog As frmMedication
        If mvarSearchSelectionMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect Then
            frmDrugsDialog = New frmDrugs
            'UPGRADE_WARNING: Couldn't resolve default property of object SearchMedications.mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object SearchMedications.mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            frmDrugsDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, msDfltName, msDfltDose, mNameSrchMode, False)
            frmDrugsDialog.ShowDialog()
            sXML = frmDrugsDialog.RetXML
            ' Read back so that the next single-select Show opens in the name mode the user last
            ' chose.
            mNameSrchMode = frmDrugsDialog.NameSrchMode

            frmDrugsDialog.Dispose()
            frmDrugsDialog = Nothing
        Else

            frmMedicationsDialog = New frmMedication
            'UPGRADE_WARNING: Couldn't resolve default property of object mcDBClient. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarSearchReturnMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object HideCancelBtn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            frmMedicationsDialog.Init(mcDBClient, sXML, mvarSearchReturnMode, mbHideCancel)
            ' Pushed in before ShowDialog and read back from GenericsUsed afterwards, so the
            ' choice carries over to the next Show.
            frmMedicationsDialog.UseGenerics = mbUseGenerics
            frmMedicationsDialog.ShowDialog()

            sXML = frmMedicationsDialog.RetXML
            mbUseGenerics = frmMedicationsDialog.GenericsUsed

            frmMedicationsDialog.Dispose()
            frmMedicationsDialog = Nothing
        End If
    End Sub
End Class
