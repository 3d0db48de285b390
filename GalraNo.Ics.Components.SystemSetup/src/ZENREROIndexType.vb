' Holds one index type from the index_type table: its id, description, group and system column
' name. It also holds flags that SetAttribute derives from the row's type code. ColKey defaults to
' the GUID, which is how ZENREROIndexTypes keys its collection.
Option Compare Text

Public Class ZENREROIndexType
    Private msColKey As String = String.Empty
    Private msGUID As String = String.Empty
    Private msDesc As String = String.Empty
    Private mbUserDefined As Boolean

    Private miGroupID As Integer
    Private msSysColName As String = String.Empty

    Private mbIsKey As Boolean
    Private mbIsDateType As Boolean
    Private mbIsSystem As Boolean

    ''' <summary>
    ''' The first read of an empty ColKey copies GUID into it. After that read, or after any set,
    ''' the setter raises ApplicationException, so a custom key must be set before ColKey is ever
    ''' read.
    ''' </summary>
    Public Property ColKey() As String
        Get
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = GUID
            End If
            Return msColKey
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New ApplicationException("The ColKey property is already set." & _
                                                "  If you would like to use a custom ColKey value, it must be set before the Name property.")
            End If
            msColKey = FixGUID_(Value)
        End Set
    End Property

    ''' <summary>
    ''' Braces are stripped on both set and get, so "{AB-12}" is stored and returned as "AB-12"; an
    ''' empty value becomes Nothing.
    ''' </summary>
    Public Property GUID() As String
        Get
            Return FixGUID_(msGUID)
        End Get
        Set(ByVal Value As String)
            msGUID = FixGUID_(Value)
        End Set
    End Property

    Public Property Desc() As String
        Get
            Return msDesc
        End Get
        Set(ByVal Value As String)
            msDesc = Value
        End Set
    End Property

    Public ReadOnly Property SystemField() As Boolean
        Get
            Return mbIsSystem
        End Get
    End Property

    Public Property UserDefined() As Boolean
        Get
            Return mbUserDefined
        End Get
        Set(ByVal Value As Boolean)
            mbUserDefined = Value
        End Set
    End Property

    Public Property GroupID() As Integer
        Get
            Return miGroupID
        End Get
        Set(ByVal Value As Integer)
            miGroupID = Value
        End Set
    End Property

    Public Property SysColName() As String
        Get
            Return msSysColName
        End Get
        Set(ByVal Value As String)
            msSysColName = Value
        End Set
    End Property

    Public ReadOnly Property IsKey() As Boolean
        Get
            Return mbIsKey
        End Get
    End Property

    Public ReadOnly Property IsDateType() As Boolean
        Get
            Return mbIsDateType
        End Get
    End Property

    ''' <summary>
    ''' Codes are trimmed and upper-cased first, so " k " sets IsKey. Unknown codes change nothing,
    ''' and no code ever clears a flag once set.
    ''' </summary>
    Friend Sub SetAttribute(ByVal sAttribute As String)

        Select Case sAttribute.Trim.ToUpper
            Case "U"
                ' This is a user defined index.
                mbUserDefined = True
            Case "K"
                mbIsKey = True
            Case "DATE"
                mbIsDateType = True
            Case "S"
                ' Prevent misidentification of index types attributed as system
                ' by backwards compatibility code
                If (Desc = "DOB") OrElse (Desc = "Encounter Date") OrElse (Desc = "Batch Date") Then
                    mbIsDateType = True
                Else
                    mbIsSystem = True
                End If
        End Select

    End Sub

End Class
