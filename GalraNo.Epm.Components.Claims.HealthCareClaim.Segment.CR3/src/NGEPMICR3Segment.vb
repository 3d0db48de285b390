''' <summary>
''' Placeholder segment where every field reads empty and every assignment is discarded, so its
''' print string and segment name are empty too.
''' </summary>
Public Class NGEPMICR3Segment
    Implements _NGEPMICR3Segment

    Public Sub New()

    End Sub

    ReadOnly Property SegName() As String Implements _NGEPMICR3Segment.SegName
        Get
            Return String.Empty

        End Get
    End Property

    ''' <summary>
    ''' Returns empty for any delimiter, with no field content at all.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMICR3Segment.PrintString
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The empty getter returns False, and the setter leaves the parent's segment count alone,
    ''' unlike the DMERC segment.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMICR3Segment.Required
        Get

        End Get
        Set(value As Boolean)

        End Set
    End Property


    Public Property CR301() As String Implements _NGEPMICR3Segment.CR301
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property


    Public Property CR302() As String Implements _NGEPMICR3Segment.CR302
        Get
            Return String.Empty

        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CR303() As String Implements _NGEPMICR3Segment.CR303
        Get
            Return String.Empty

        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CR304() As String Implements _NGEPMICR3Segment.CR304
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CR305() As String Implements _NGEPMICR3Segment.CR305
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            ' OK
        End Set
    End Property

#Region "Fields comprising CR3 Segment"
    'CR301    128 Yes    Code Indicating the Situation For Which the Certificate is SubmittedCode        1             
    'CR302    C124 No    Code Indicating the Time Frame For Which the Certification is SubmittedRecommended         1 ( MO )
    'CR303    C109 No    Units Required for CertificationNumeric    Situational   Not Used    1 - 6  
    'CR304    173 No    Certification for Patient Control NumberIdentifier    Optional     1 - 38  
    'CR305    1073 No    Yes/No Condition or Response CodeCode    Optional     1 - 1   Option Codes


#End Region
End Class
