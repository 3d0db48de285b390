''' <summary>
''' Holds location overrides for permissions, keyed by a permission type joined with its position,
''' together with flags for limiting EPM and EHR lists and reports. The constructor turns "Y"
''' strings into those flags, and PreferredLocations must be assigned before the overloads taking a
''' location id are used. Each access check starts from True and returns the stored entry's add,
''' update, delete or operation flag only when the key exists and the location is not preferred, so
''' a missing key or a preferred location allows the action. The Boolean overloads apply the same
''' rule with the caller deciding whether the location is preferred.
''' </summary>
Public Class NGLocationOverrides
    Inherits System.Collections.Generic.Dictionary(Of String, NGLocationOverride)

    Private _limitEPMLists As Boolean
    Private _limitEHRLists As Boolean
    Private _limitEPMReports As Boolean
    Private _limitEHRReports As Boolean
    Private _settingsUpdated As Boolean
    ''' <summary>
    ''' Location ids exempt from overrides in the location-id checks; the constructor does not set
    ''' it.
    ''' </summary>
    Private _preferredLocations As List(Of String)
    ''' <summary>
    ''' Kept apart from _preferredLocations; none of the access checks here read it.
    ''' </summary>
    Private _allpreferredLocations As List(Of String)

    Public Property LimitEPMLists() As Boolean
        Get
            Return _limitEPMLists
        End Get
        Set(ByVal Value As Boolean)
            _limitEPMLists = Value
        End Set
    End Property

    Public Property LimitEHRLists() As Boolean
        Get
            Return _limitEHRLists
        End Get
        Set(ByVal Value As Boolean)
            _limitEHRLists = Value
        End Set
    End Property

    Public Property LimitEPMReports() As Boolean
        Get
            Return _limitEPMReports
        End Get
        Set(ByVal Value As Boolean)
            _limitEPMReports = Value
        End Set
    End Property

    Public Property LimitEHRReports() As Boolean
        Get
            Return _limitEHRReports
        End Get
        Set(ByVal Value As Boolean)
            _limitEHRReports = Value
        End Set
    End Property

    Public Property SettingsUpdated() As Boolean
        Get
            Return _settingsUpdated
        End Get
        Set(ByVal Value As Boolean)
            _settingsUpdated = Value
        End Set
    End Property

    Public Property PreferredLocations() As List(Of String)
        Get
            Return _preferredLocations
        End Get
        Set(ByVal Value As List(Of String))
            _preferredLocations = Value
        End Set
    End Property

    Public Property AllPreferredLocations() As List(Of String)
        Get
            Return _allpreferredLocations
        End Get
        Set(ByVal Value As List(Of String))
            _allpreferredLocations = Value
        End Set
    End Property
    Public Sub New(ByVal limitEPMLists As String, _
                   ByVal limitEHRLists As String, _
                   ByVal limitEPMReports As String, _
                   ByVal limitEHRReports As String, _
                   ByVal settingsUpdated As String)
        ' Only an exact, case-sensitive "Y" gives True; "y", "N", Nothing or anything else gives
        ' False.
        _limitEPMLists = String.Equals(limitEPMLists, "Y")
        _limitEHRLists = String.Equals(limitEHRLists, "Y")
        _limitEPMReports = String.Equals(limitEPMReports, "Y")
        _limitEHRReports = String.Equals(limitEHRReports, "Y")
        _settingsUpdated = String.Equals(settingsUpdated, "Y")
    End Sub

    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        ' Keys are plain concatenations: sType "EPM" and nPermPos 3 give "EPM3", so entries must
        ' be stored under the same form.
        Dim sKey As String = sType & CStr(nPermPos)
        AddAccess = True
        ' And, unlike AndAlso, evaluates Contains even when the key is missing, so
        ' _preferredLocations must not be Nothing when this runs.
        If Me.ContainsKey(sKey) And Not _preferredLocations.Contains(sLocationId) Then
            AddAccess = Me(sKey).addAccess
        End If
    End Function

    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        UpdateAccess = True
        ' Same default-True rule as AddAccess; only the entry's update flag can deny.
        If Me.ContainsKey(sKey) And Not _preferredLocations.Contains(sLocationId) Then
            UpdateAccess = Me(sKey).updateAccess
        End If
    End Function

    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        DeleteAccess = True
        ' Example: with "EPM3" stored and location "L1" not preferred, the result is the entry's
        ' delete flag; for a preferred location it is True.
        If Me.ContainsKey(sKey) And Not _preferredLocations.Contains(sLocationId) Then
            DeleteAccess = Me(sKey).deleteAccess
        End If
    End Function

    Public Function OperationAllowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        OperationAllowed = True
        If Me.ContainsKey(sKey) And Not _preferredLocations.Contains(sLocationId) Then
            OperationAllowed = Me(sKey).operationAccess
        End If
    End Function

    ''' <summary>
    ''' Overload for callers that already know whether the location is preferred; PreferredLocations
    ''' is not consulted, so it may be unset.
    ''' </summary>
    Public Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        AddAccess = True
        If Me.ContainsKey(sKey) And Not bPrefLocation Then
            AddAccess = Me(sKey).addAccess
        End If
    End Function

    Public Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        UpdateAccess = True
        If Me.ContainsKey(sKey) And Not bPrefLocation Then
            UpdateAccess = Me(sKey).updateAccess
        End If
    End Function

    Public Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        DeleteAccess = True
        If Me.ContainsKey(sKey) And Not bPrefLocation Then
            DeleteAccess = Me(sKey).deleteAccess
        End If
    End Function

    Public Function OperationAllowed(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
        Dim sKey As String = sType & CStr(nPermPos)
        OperationAllowed = True
        ' A True bPrefLocation skips the entry entirely, so preferred locations are never
        ' restricted by these overrides.
        If Me.ContainsKey(sKey) And Not bPrefLocation Then
            OperationAllowed = Me(sKey).operationAccess
        End If
    End Function

End Class
