''' <summary>
''' Holds an enterprise's ID and name as untyped values for COM callers registered under this
''' ProgId. NGSearchDialogs keeps one instance, which callers read or replace. Nothing here
''' validates or converts what is stored.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("NGEnterprise_NET.NGEnterprise")> _
Public Class NGEnterprise
    Private mvarID As Object
    Private mvarEnterprName As Object
    Public Property EnterprName() As Object
        Get

            If IsReference(mvarEnterprName) Then
                EnterprName = mvarEnterprName
            Else
                EnterprName = mvarEnterprName
            End If
        End Get
        Set(ByVal value As Object)

            ' Either branch stores the value unchanged, so strings, numbers, object references and
            ' Nothing are all kept as given.
            If IsReference(value) And Not TypeOf value Is String Then
                mvarEnterprName = value
            Else
                mvarEnterprName = value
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
