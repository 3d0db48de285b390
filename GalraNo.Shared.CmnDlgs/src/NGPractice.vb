''' <summary>
''' Holds a practice's ID and name as untyped values for COM callers registered under this ProgId.
''' NGSearchDialogs keeps one instance, which callers read or replace.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("NGPractice_NET.NGPractice")> _
Public Class NGPractice
    Private mvarID As Object
    Private mvarPractName As Object
    Public Property PractName() As Object
        Get

            If IsReference(mvarPractName) Then
                PractName = mvarPractName
            Else
                PractName = mvarPractName
            End If
        End Get
        Set(ByVal value As Object)

            ' Either branch assigns the value unchanged, so any type or Nothing is stored as given
            ' and returned as is by the getter.
            If IsReference(value) And Not TypeOf value Is String Then
                mvarPractName = value
            Else
                mvarPractName = value
            End If
        End Set
    End Property
    Public Property ID() As Object
        Get

            If IsReference(mvarID) Then
                ID = mvarID
            Else
                ID = mvarID
            End If
        End Get
        Set(ByVal value As Object)

            If IsReference(value) And Not TypeOf value Is String Then
                mvarID = value
            Else
                mvarID = value
            End If
        End Set
    End Property
End Class
