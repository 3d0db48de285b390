' Represents one storage location: its GUID, group ID, type, description and hidden flag, plus a
' dirty flag that tells ZENREROStorage.Save to write it, and its connection and credential
' details. Assigning StorageID loads the description, type, connection info and credentials from
' the storage and storage_credentials tables in one query. ColKey is derived from the GUID and is
' the key under which ZENREROStorage holds the object, so the GUID should be set before ColKey is
' first read.
Option Compare Text
Option Explicit On

Imports GalraNo.Epm.Components.Odbc


Imports GalraNo.Epm.Components.Misc

Public Class ZENREROStorageLocation

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB

    Private msColKey As String = String.Empty
    Private msGUID As String = String.Empty
    Private msDescription As String = String.Empty
    Private msStorageType As String = String.Empty
    Private mbHidden As Boolean
    Private msGroupID As String = String.Empty
    Private mbIsDirty As Boolean

    'Credential Fields
    Private msDomain As String = String.Empty
    Private msUserName As String = String.Empty
    Private msPassword As String = String.Empty
    Private mbUseImpersonation As Boolean


    Private msStorageID As String = String.Empty
    Private msConnection_Info As String = String.Empty
    Private msCredentialID As String = String.Empty

    Private Const COL_KEY_PREFIX As String = "COLKEY~"

    Public Property ColKey() As String
        Get
            ' The default key is built once from the raw stored GUID and then kept. Reading it
            ' before a GUID is assigned leaves a key that is only the prefix.
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = COL_KEY_PREFIX & msGUID
            End If
            ColKey = msColKey
        End Get
        Set(ByVal sValue As String)
            ' Any earlier read also fixes the key, so a custom value must be assigned before
            ' ColKey is ever read.
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New System.ApplicationException("The ColKey property is already set.  If you would like to use a custom ColKey value, it must be set before the Name property.")
            End If
            msColKey = sValue
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            msDescription = Value
        End Set
    End Property

    Public Property StorageType() As String
        Get
            StorageType = msStorageType
        End Get
        Set(ByVal Value As String)
            msStorageType = Value
        End Set
    End Property

    Public Property GUID() As String
        Get
            ' The first read of an unset GUID generates one and keeps it. Every read and write
            ' passes through FixGUID_.
            If String.IsNullOrEmpty(msGUID) Then
                msGUID = modFunctions.GetGuid_(mcMisc, mcODBC)
            End If
            GUID = modFunctions.FixGUID_(msGUID)
        End Get
        Set(ByVal Value As String)
            msGUID = modFunctions.FixGUID_(Value)
        End Set
    End Property

    Public Property GroupID() As String
        Get
            ' Unlike GUID, no group ID is generated here when none is set.
            GroupID = modFunctions.FixGUID_(msGroupID)
        End Get
        Set(ByVal Value As String)
            msGroupID = modFunctions.FixGUID_(Value)
        End Set

    End Property


    Public Property Hidden() As Boolean
        Get
            Hidden = mbHidden
        End Get
        Set(ByVal bValue As Boolean)
            mbHidden = bValue
        End Set
    End Property

    ''' <summary>
    ''' None of the setters in this class set this flag; callers do, and ZENREROStorage.Save writes
    ''' only locations where it is True.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            IsDirty = mbIsDirty
        End Get
        Set(ByVal bValue As Boolean)
            mbIsDirty = bValue
        End Set
    End Property

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    Public Property Domain() As String
        Get
            Domain = msDomain
        End Get
        Set(ByVal Value As String)
            msDomain = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            UserName = msUserName
        End Get
        Set(ByVal Value As String)
            msUserName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Password = msPassword
        End Get
        Set(ByVal Value As String)
            msPassword = Value
        End Set
    End Property


    ''' <summary>
    ''' Backs the impersonation flag that StorageID loads from a Y value.
    ''' </summary>
    Public Property UseImperation() As Boolean
        Get
            UseImperation = mbUseImpersonation
        End Get
        Set(ByVal bValue As Boolean)
            mbUseImpersonation = bValue
        End Set
    End Property


    Public Property StorageID() As String
        Get
            StorageID = msStorageID
        End Get
        Set(ByVal sValue As String)
            Dim saData(,) As String = New String(0, 0) {}
            Dim nOperation As MITAREXTransType
            Dim anMaxRows As Short
            Dim nMaxRows As Integer
            Dim nProcess As Integer
            ' Assigning the same ID again does nothing, so no second query runs.
            If msStorageID <> sValue Then
                msStorageID = sValue
                nOperation = New MITAREXTransType
                With nOperation
                    .Init()
                    .Trans = "select"
                    .Table = "storage s"
                    .Columns = "description,connection_info,storage_type, use_impersonation_ind, sc.domain, sc.user_name, sc.password, s.credential_id"
                    ' The left outer join keeps a storage row even when it has no matching
                    ' credentials.
                    .Where = "left outer join storage_credentials sc on sc.credential_id = s.credential_id where storage_id = '" & Replace(msStorageID, "'", "''") & "'"
                End With
                nProcess = mcMisc.Process(mcODBC.DBLoadArray(nOperation, saData, anMaxRows, nMaxRows))

                ' Only the first returned row is used, read by column index in select-list order
                ' starting at 1. If no row matches, the ID is still stored but the other fields
                ' keep their earlier values.
                If nMaxRows > 0 Then
                    msDescription = saData(1, 1)
                    msConnection_Info = saData(2, 1)
                    msStorageType = saData(3, 1)
                    ' Non-database locations are treated as folders, so a trailing backslash is
                    ' added: D:\Files becomes D:\Files\.
                    If Not msConnection_Info.EndsWith("\") And msStorageType.ToUpper <> "DATABASE" Then
                        msConnection_Info = msConnection_Info & "\"
                    End If
                    ' Only Y enables impersonation; any other value clears it.
                    mbUseImpersonation = saData(4, 1) = "Y"
                    msDomain = saData(5, 1)
                    msUserName = saData(6, 1)
                    msPassword = saData(7, 1)
                    msCredentialID = saData(8, 1)
                End If


            End If
        End Set
    End Property

    Public Property CredentialID() As String
        Get
            CredentialID = msCredentialID
        End Get
        Set(ByVal Value As String)
            msCredentialID = Value
        End Set
    End Property

    Public Property ConnectionInfo() As String
        Get
            ConnectionInfo = msConnection_Info
        End Get
        Set(ByVal Value As String)
            msConnection_Info = Value
        End Set
    End Property


End Class
