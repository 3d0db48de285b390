''' <summary>
''' Holds a location's ID and name as untyped values for COM callers registered under this ProgId.
''' NGSearchDialogs keeps one instance, which callers read or replace. No value is validated or
''' converted.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("NGLocation_NET.NGLocation")> _
Public Class NGLocation
    Private mvarLocationName As Object
    Private mvarID As Object
    Public Property ID() As Object
        Get

            If IsReference(mvarID) Then
                ID = mvarID
            Else
                ID = mvarID
            End If
        End Get
        Set(ByVal value As Object)

            ' Both branches store the value as passed, so the getter returns exactly what was last
            ' set, or Nothing before any set.
            If IsReference(value) And Not TypeOf value Is String Then
                mvarID = value
            Else
                mvarID = value
            End If
        End Set
    End Property
    Public Property LocationName() As Object
        Get

            If IsReference(mvarLocationName) Then
                LocationName = mvarLocationName
            Else
                LocationName = mvarLocationName
            End If
        End Get
        Set(ByVal value As Object)

            If IsReference(value) And Not TypeOf value Is String Then
                mvarLocationName = value
            Else
                mvarLocationName = value
            End If
        End Set
    End Property
End Class
