' Stand-in for GalraNo.Shared.CMN.NGEPMCMN (part 205, not built: it needs 123): only the members the
' relations popup menu's CMN item sets. It has no screen: ShowDialog shows nothing. Drop this file and
' reference 205 once 205 builds.
Namespace Global.GalraNo.Shared.CMN

    Friend Class NGEPMCMN

        Private msPersonPayerID As String
        Private msEncID As String
        Private msPersonID As String
        Private miSelectedInsIndex As Integer

        Public Property PersonPayerID() As String
            Get
                Return msPersonPayerID
            End Get
            Set(ByVal Value As String)
                msPersonPayerID = Value
            End Set
        End Property

        Public Property EncID() As String
            Get
                Return msEncID
            End Get
            Set(ByVal Value As String)
                msEncID = Value
            End Set
        End Property

        Public Property PersonID() As String
            Get
                Return msPersonID
            End Get
            Set(ByVal Value As String)
                msPersonID = Value
            End Set
        End Property

        Public WriteOnly Property SelectedInsIndex() As Integer
            Set(ByVal Value As Integer)
                miSelectedInsIndex = Value
            End Set
        End Property

        Public Sub ShowDialog()
        End Sub

    End Class

End Namespace
