''' <summary>
''' Gathers many search objects, such as providers, users, medications, allergies, diagnoses, labs
''' and payers, with enterprise, practice and location holders behind one COM-visible object.
''' Database access comes from either a connection string or a DatabaseClient passed to Init. Each
''' search property getter pushes the current setting into its search object before returning it,
''' and a non-empty string wins over the client. Init clears the string, so the client is used after
''' it runs. A search object replaced through a setter is configured on its next read.
''' </summary>
<System.Runtime.InteropServices.ProgId("NGSearchDialogs_NET.NGSearchDialogs")> _
Public Class NGSearchDialogs
    ''' <summary>
    ''' Callers see these as plain integers, so renumbering them changes what existing callers'
    ''' numbers mean.
    ''' </summary>
    Public Enum SELECTION_MODE
        ngMultipleSelect = 0
        ngSingleSelect = 1
    End Enum
    ''' <summary>
    ''' Mixes 0 and 1 with a separate block from 18401 to 18403, and callers compare by number, so
    ''' the values must stay distinct and unchanged.
    ''' </summary>
    Public Enum RETURN_MODE
        ngReturnData = 0
        ngReturnSQL = 1
        ' Another version's modes (184 ReportLibrary), no counterpart here.
        MULTI_SELECT = 18401
        ctlReturnRecordset = 18402
        _xml = 18403
    End Enum

    'local variable(s) to hold property value(s)
    Private mvarSearchProviders As New SearchProviders 'local copy
    Private mvarNGPractice As New NGPractice 'local copy
    Private mvarNGLocation As New NGLocation 'local copy
    Private mvarNGEnterprise As New NGEnterprise 'local copy
    Private mvarSearchUsers As New SearchUsers 'local copy
    Private mvarSearchMedications As New SearchMedications 'local copy
    Private mvarSearchAllergy As New SearchAllergy 'local copy
    Private mvarSearchLocation As New SearchLocation 'local copy
    ''' <summary>
    ''' When non-empty, this string is chosen over mcDBClient by the search getters. Len treats
    ''' Nothing as zero, so before any setup the client branch runs.
    ''' </summary>
    Private msConnStr As String
    ''' <summary>
    ''' Set only by Init, and only with a non-Nothing client. It stays stored even after a
    ''' connection string is assigned later.
    ''' </summary>
    Private mcDBClient As GalraNo.Data.DatabaseClient
    Private instanceMgr As New GalraNo.Core.InstanceMgr("NGCmnDlgs")
    Private mvarSearchDiagStatus As New SearchDiagStatus 'local copy
    Private mvarSearchSeverity As New SearchSeverity 'local copy
    Private mvarSearchLabTest As New SearchLabTest 'local copy
    Private mvarSearchProcedure As New SearchProcedure 'local copy
    Private mvarSearchModifier As New SearchModifier 'local copy
    Private mvarSearchPayer As New SearchPayer 'local copy
    Private mvarSearchLab As New SearchLab 'local copy
    Private mvarSearchDiagnosis As New SearchDiagnosis 'local copy
    Public Property SearchDiagnosis() As SearchDiagnosis
        Get
            ' Every read re-applies the current setting, so the order of setup calls matters.
            ' After Init(client) and then ConnectionString = "Server=A", Len is 8 and the string
            ' is passed. After ConnectionString and then Init(client), Init has cleared the
            ' string, Len is 0 and Init(mcDBClient) runs.
            If Len(msConnStr) > 0 Then
                mvarSearchDiagnosis.ConnectionString = msConnStr
            Else
                mvarSearchDiagnosis.Init(mcDBClient)
            End If
            SearchDiagnosis = mvarSearchDiagnosis
        End Get
        Set(ByVal value As SearchDiagnosis)
            ' The replacement is stored without setup and receives the connection settings on the
            ' next read of the property.
            mvarSearchDiagnosis = value
        End Set
    End Property
    Public Property SearchLab() As SearchLab
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchLab.ConnectionString = msConnStr
            Else
                mvarSearchLab.Init(mcDBClient)
            End If
            SearchLab = mvarSearchLab
        End Get
        Set(ByVal value As SearchLab)
            mvarSearchLab = value
        End Set
    End Property
    Public Property SearchPayer() As SearchPayer
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchPayer.ConnectionString = msConnStr
            Else
                mvarSearchPayer.Init(mcDBClient)
            End If
            SearchPayer = mvarSearchPayer
        End Get
        Set(ByVal value As SearchPayer)
            mvarSearchPayer = value
        End Set
    End Property
    Public Property SearchModifier() As SearchModifier
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchModifier.ConnectionString = msConnStr
            Else
                mvarSearchModifier.Init(mcDBClient)
            End If
            SearchModifier = mvarSearchModifier
        End Get
        Set(ByVal value As SearchModifier)
            mvarSearchModifier = value
        End Set
    End Property
    Public Property SearchProcedure() As SearchProcedure
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchProcedure.ConnectionString = msConnStr
            Else
                mvarSearchProcedure.Init(mcDBClient)
            End If
            SearchProcedure = mvarSearchProcedure
        End Get
        Set(ByVal value As SearchProcedure)
            mvarSearchProcedure = value
        End Set
    End Property
    Public Property SearchLabTest() As SearchLabTest
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchLabTest.ConnectionString = msConnStr
            Else
                ' Lab test search is given the client by assigning its DBClient property instead
                ' of calling Init.
                mvarSearchLabTest.DBClient = mcDBClient
            End If
            SearchLabTest = mvarSearchLabTest
        End Get
        Set(ByVal value As SearchLabTest)
            mvarSearchLabTest = value
        End Set
    End Property
    Public Property SearchSeverity() As SearchSeverity
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchSeverity.ConnectionString = msConnStr
            Else
                mvarSearchSeverity.Init(mcDBClient)
            End If
            SearchSeverity = mvarSearchSeverity
        End Get
        Set(ByVal value As SearchSeverity)
            mvarSearchSeverity = value
        End Set
    End Property
    Public Property SearchDiagStatus() As SearchDiagStatus
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchDiagStatus.ConnectionString = msConnStr
            Else
                mvarSearchDiagStatus.Init(mcDBClient)
            End If
            SearchDiagStatus = mvarSearchDiagStatus
        End Get
        Set(ByVal value As SearchDiagStatus)
            mvarSearchDiagStatus = value
        End Set
    End Property
    Public Property SearchLocation() As SearchLocation
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchLocation.ConnectionString = msConnStr
            Else
                mvarSearchLocation.Init(mcDBClient)
            End If
            SearchLocation = mvarSearchLocation
        End Get
        Set(ByVal value As SearchLocation)
            mvarSearchLocation = value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            ConnectionString = msConnStr
        End Get

        Set(ByVal Value As String)
            ' An empty or Nothing value shows a modal message box and leaves the previous string
            ' in place. This setter therefore cannot clear the string; only Init does.
            If Len(Value) = 0 Then
                MsgBox("Connection cannot be initialized with empty Connection String.", MsgBoxStyle.Exclamation, "ConnectionString Property")
            Else
                msConnStr = Value
            End If
        End Set
    End Property
    Public Property SearchAllergy() As SearchAllergy
        Get
            ' Only when no connection string is held does this getter configure the allergy
            ' search, passing it the stored client.
            If Len(msConnStr) > 0 Then
            Else
                mvarSearchAllergy.Init(mcDBClient)
            End If
            SearchAllergy = mvarSearchAllergy
        End Get
        Set(ByVal value As SearchAllergy)
            mvarSearchAllergy = value
        End Set
    End Property
    Public Property SearchMedications() As SearchMedications
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchMedications.ConnectionString = msConnStr
            Else
                mvarSearchMedications.Init(mcDBClient)
            End If
            SearchMedications = mvarSearchMedications
        End Get
        Set(ByVal value As SearchMedications)
            mvarSearchMedications = value
        End Set
    End Property
    Public Property SearchUsers() As SearchUsers
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchUsers.ConnectionString = msConnStr
            Else
                mvarSearchUsers.Init(mcDBClient)
            End If
            SearchUsers = mvarSearchUsers
        End Get
        Set(ByVal value As SearchUsers)
            mvarSearchUsers = value
        End Set
    End Property
    Public Property NGEnterprise() As NGEnterprise
        Get
            ' The enterprise, location and practice holders are returned as stored, with no
            ' database setup.
            NGEnterprise = mvarNGEnterprise
        End Get
        Set(ByVal value As NGEnterprise)
            mvarNGEnterprise = value
        End Set
    End Property
    Public Property NGLocation() As NGLocation
        Get
            NGLocation = mvarNGLocation
        End Get
        Set(ByVal value As NGLocation)
            mvarNGLocation = value
        End Set
    End Property
    Public Property NGPractice() As NGPractice
        Get
            NGPractice = mvarNGPractice
        End Get
        Set(ByVal value As NGPractice)
            mvarNGPractice = value
        End Set
    End Property
    Public Property SearchProviders() As SearchProviders
        Get
            If Len(msConnStr) > 0 Then
                mvarSearchProviders.ConnectionString = msConnStr
            Else
                mvarSearchProviders.Init(mcDBClient)
            End If
            SearchProviders = mvarSearchProviders
        End Get
        Set(ByVal value As SearchProviders)
            mvarSearchProviders = value
        End Set
    End Property
    ''' <summary>
    ''' Switches the component to client-based access. A non-Nothing client replaces mcDBClient and
    ''' clears the connection string, so every search getter takes its client branch. A Nothing
    ''' argument is ignored and leaves both earlier settings intact. The argument is passed ByRef
    ''' but only read.
    ''' </summary>
    Public Sub Init(ByRef cDBClient As GalraNo.Data.DatabaseClient)
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
            msConnStr = ""
        End If
    End Sub
End Class
