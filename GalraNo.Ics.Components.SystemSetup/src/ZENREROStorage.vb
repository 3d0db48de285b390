' Keeps storage locations in a VB Collection keyed by each location's ColKey and writes changed
' ones back to the database. Go seeds the set with one FILESERVER location whose description comes
' from the enterprise master file location preference. FileServerLocation reads or rewrites that
' entry and creates one if none exists. Save builds one stored-procedure call for each location
' flagged IsDirty and runs them together, so an edit is saved only when its flag is set.
Option Compare Text
Option Explicit On

Imports System.Collections
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Public Class ZENREROStorage
    Implements System.Collections.IEnumerable

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB

    Private mcolStorageLocations As Collection

    Private msFileServerLocation As String = String.Empty


    ''' <summary>
    ''' This matches the prefix ZENREROStorageLocation puts before its GUID, so Item can find a
    ''' location from its bare GUID.
    ''' </summary>
    Private Const COL_KEY_PREFIX As String = "COLKEY~"

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        mcolStorageLocations = New Collection
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolStorageLocations.Count()
        End Get
    End Property

    Public Property FileServerLocation() As String
        Get
            Dim oStorageLocation As ZENREROStorageLocation
            ' Returns the first FILESERVER description. If there is none, it returns whatever the
            ' last read or write cached.
            For Each oStorageLocation In mcolStorageLocations
                With oStorageLocation
                    If .StorageType = "FILESERVER" Then
                        msFileServerLocation = .Description
                        Exit For
                    End If
                End With
            Next
            oStorageLocation = Nothing

            FileServerLocation = msFileServerLocation
        End Get
        Set(ByVal sValue As String)
            Dim oStorageLocation As ZENREROStorageLocation
            Dim bFound As Boolean
            ' Every FILESERVER entry is updated and flagged dirty, not just the first. If there is
            ' none, a new dirty entry is created and added so that Save inserts it.
            For Each oStorageLocation In mcolStorageLocations
                With oStorageLocation
                    If .StorageType = "FILESERVER" Then
                        .Description = sValue
                        .IsDirty = True
                        bFound = True
                    End If
                End With
            Next
            oStorageLocation = Nothing

            If Not bFound Then
                oStorageLocation = CreateStorageLocation("FILESERVER", sValue, False)
                Me.Add(oStorageLocation)
            End If
            msFileServerLocation = sValue
            oStorageLocation = Nothing
        End Set
    End Property

    Public Sub Add(ByVal oStorage As ZENREROStorageLocation)
        If Not String.IsNullOrEmpty(oStorage.ColKey) Then
            ' Collection keys must be unique, so adding a second location with the same ColKey
            ' throws.
            mcolStorageLocations.Add(oStorage, oStorage.ColKey)
        End If
    End Sub

    ''' <summary>
    ''' Expects the full prefixed ColKey, unlike Item, which adds the prefix itself.
    ''' </summary>
    Public Sub Remove(ByVal sColKey As String)
        mcolStorageLocations.Remove(sColKey)
    End Sub

    Public Function Item(ByVal sColKey As String) As Object
        Dim vKey As Object
        ' A numeric string is a 1-based position, so Item("2") returns the second location. Any
        ' other string is treated as a GUID and looked up under the prefixed key.
        If IsNumeric(sColKey) Then
            vKey = CInt(sColKey)
        Else
            vKey = COL_KEY_PREFIX & sColKey
        End If
        Item = mcolStorageLocations.Item(vKey)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolStorageLocations.GetEnumerator()
    End Function


    Public Sub Save()
        Dim asSplit() As String
        Dim oStorageLocation As ZENREROStorageLocation
        Dim sSQL As String

        sSQL = String.Empty
        Try
            For Each oStorageLocation In mcolStorageLocations
                With oStorageLocation
                    If .IsDirty Then
                        ' Each dirty location becomes one statement: single quotes are doubled,
                        ' the description is wrapped in braces, Hidden is written as Y or N, and a
                        ' pipe ends the statement.
                        sSQL &= "ng_save_storage_locations '" & .GroupID & "','" & modFunctions.CheckNull_(Replace(.StorageType, "'", "''")) & "','{" & Replace(.Description, "'", "''") & "}','" & CStr(IIf(.Hidden, "Y", "N")) & "','" & .GUID & "'|"
                    End If
                End With
            Next
            oStorageLocation = Nothing

            ' If no location is dirty, no database call is made.
            If Len(sSQL) = 0 Then Exit Sub

            ' Any argument written as a quoted NULL becomes an unquoted SQL NULL. The trailing
            ' pipe is then cut, so Split yields one statement per dirty location.
            sSQL = Replace(sSQL, "'NULL'", "NULL")
            sSQL = Left(sSQL, Len(sSQL) - 1)
            asSplit = Split(sSQL, "|")
            modFunctions.ExecuteManySQL_(mcMisc, mcODBC, asSplit)
        Finally
            asSplit = Nothing
        End Try
    End Sub

    Public Sub Go()
        ' The collection is not cleared first, so each call adds another FILESERVER entry with
        ' fresh GUIDs.
        BuildStorageLocationCollection()
    End Sub

    Private Sub BuildStorageLocationCollection()
        Dim oLocations As ZENREROStorageLocation
        Try
            Dim sLocation = Convert.ToString(mcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.eFDMMasterFileLocation, False))

            oLocations = New ZENREROStorageLocation(mcMisc, mcODBC)
            With oLocations
                .GUID = mcODBC.CreateGUID
                .GroupID = mcODBC.CreateGUID
                .StorageType = "FILESERVER"
                .Description = sLocation
                ' IsDirty stays False, so Save does not write this seeded entry unless it is
                ' changed later.
                .Hidden = False
            End With
            Me.Add(oLocations)
        Finally
            oLocations = Nothing
        End Try
    End Sub

    Public Function CreateStorageLocation(ByVal sStorageType As String, ByVal sDescription As String, ByVal bHidden As Boolean, Optional ByVal sGuid As String = "", Optional ByVal sGroupID As String = "") As ZENREROStorageLocation
        Dim oStorage As New ZENREROStorageLocation(mcMisc, mcODBC)

        With oStorage
            ' A blank GUID or group ID gets a newly generated one. A supplied one is normalized
            ' with FixGUID_.
            If String.IsNullOrEmpty(sGuid) Then
                .GUID = modFunctions.GetGuid_(mcMisc, mcODBC)
            Else
                .GUID = modFunctions.FixGUID_(sGuid)
            End If

            If String.IsNullOrEmpty(sGroupID) Then
                .GroupID = modFunctions.GetGuid_(mcMisc, mcODBC)
            Else
                .GroupID = modFunctions.FixGUID_(sGroupID)
            End If

            .StorageType = sStorageType
            .Description = sDescription
            .Hidden = bHidden
            ' The new location is marked dirty so that Save writes it, but it is not added to the
            ' collection; the caller must call Add.
            .IsDirty = True
        End With

        CreateStorageLocation = oStorage
    End Function

End Class
