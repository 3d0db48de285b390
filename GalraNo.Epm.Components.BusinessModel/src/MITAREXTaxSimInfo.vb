' Carries the descriptive details of one service item as string properties: its ID and
' description, place and type of service, CPT4 code and description, and a narrative. The
' constructor sets every field to vbNullString, a null string that VB's = operator and Len treat
' as empty, so an unset property compares equal to "". Each property only stores and returns its
' field.
Option Strict Off
Option Explicit On
Public Class MITAREXTaxSimInfo
    Private msServiceItemID As String
    Private msServiceItemDesc As String
    Private msPOS As String
    Private msPOSDesc As String
    Private msTOS As String
    Private msCPT4CodeDesc As String
    Private msNarrative As String
    Private msCPT4Code As String

    Public Sub New()
        MyBase.New()
        msServiceItemID = vbNullString
        msServiceItemDesc = vbNullString
        msPOS = vbNullString
        msPOSDesc = vbNullString
        msTOS = vbNullString
        msCPT4CodeDesc = vbNullString
        msNarrative = vbNullString
        msCPT4Code = vbNullString
    End Sub

    Public Property ServiceItemID() As String
        Get
            ServiceItemID = msServiceItemID
        End Get
        Set(ByVal Value As String)
            msServiceItemID = Value
        End Set
    End Property

    Public Property ServiceItemDesc() As String
        Get
            ServiceItemDesc = msServiceItemDesc
        End Get
        Set(ByVal Value As String)
            msServiceItemDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' PlaceOfService and PlaceOfServiceDesc read and write msPOS and msPOSDesc, and TypeOfService
    ''' uses msTOS.
    ''' </summary>
    Public Property PlaceOfService() As String
        Get
            PlaceOfService = msPOS
        End Get
        Set(ByVal Value As String)
            msPOS = Value
        End Set
    End Property

    Public Property PlaceOfServiceDesc() As String
        Get
            PlaceOfServiceDesc = msPOSDesc
        End Get
        Set(ByVal Value As String)
            msPOSDesc = Value
        End Set
    End Property

    Public Property TypeOfService() As String
        Get
            TypeOfService = msTOS
        End Get
        Set(ByVal Value As String)
            msTOS = Value
        End Set
    End Property

    Public Property CPT4Code() As String
        Get
            CPT4Code = msCPT4Code
        End Get
        Set(ByVal Value As String)
            msCPT4Code = Value
        End Set
    End Property

    Public Property CPT4CodeDesc() As String
        Get
            CPT4CodeDesc = msCPT4CodeDesc
        End Get
        Set(ByVal Value As String)
            msCPT4CodeDesc = Value
        End Set
    End Property

    Public Property Narrative() As String
        Get
            Narrative = msNarrative
        End Get
        Set(ByVal Value As String)
            msNarrative = Value
        End Set
    End Property
End Class
