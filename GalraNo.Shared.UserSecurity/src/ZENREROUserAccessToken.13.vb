' Adds no members to the partial token class, and defines beside it a plain holder with a name, a
' description and an integer ID, each a property over a private field that stores any value given
' without checks.
Partial Public Class ZENREROUserAccessToken

End Class

#Region "Supporting Public Classes"

Public Class ZENREROUserSec_SecurityGroup

    ''' <summary>
    ''' Both strings start empty so a reader gets no Nothing before the first set, while the ID
    ''' keeps the Integer default of zero.
    ''' </summary>
    Public Sub New()
        msGroupName = String.Empty
        msGroupDescription = String.Empty
    End Sub

#Region "Class Properties"

    Private msGroupName As String
    Public Property GroupName() As String
        Get
            Return msGroupName
        End Get
        Set(value As String)
            msGroupName = value
        End Set
    End Property

    Private msGroupDescription As String
    Public Property GroupDescription() As String
        Get
            Return msGroupDescription
        End Get
        Set(value As String)
            msGroupDescription = value
        End Set
    End Property

    Private miGroupID As Integer
    Public Property GroupID() As Integer
        Get
            Return miGroupID
        End Get
        Set(value As Integer)
            miGroupID = value
        End Set
    End Property

#End Region

End Class

#End Region
