' Implements a fixed contract of string fields, a segment name, an output-string builder that
' takes field and sub-field delimiters, and a Required flag. Every read in the class returns an
' empty string, including the segment name and the built output. Every field setter keeps nothing
' it is given, so a value written through one property cannot be read back through any property.
' The Required flag is the only state an instance holds. Option Strict forbids implicit narrowing
' conversions and late binding, and Option Explicit requires every variable to be declared.
Option Strict On
Option Explicit On

''' <summary>
''' Besides the hidden value behind the auto-implemented Required, the class holds no state, so two
''' instances differ only in that flag.
''' </summary>
Public Class NGEPMICLMSegment
    Implements _NGEPMICLMSegment

    ''' <summary>
    ''' This parameterless public constructor does nothing, so New NGEPMICLMSegment() is how
    ''' instances are created, and Required starts as False.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigning to the property name inside Get sets the value that is returned, so each read
    ''' yields an empty string.
    ''' </summary>
    Public ReadOnly Property SegName As String Implements _NGEPMICLMSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

#Region "Segment Level Code"

    ''' <summary>
    ''' This implements the interface's default OutSegString, but it is not marked Default here.
    ''' Through a class-typed variable it must be called by name as PrintString, while through an
    ''' interface-typed variable seg(",", ":") reaches it. Neither delimiter is read, so any pair,
    ''' including Nothing, gives the same empty result.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As [String], ByVal sSubFieldDelimiter As [String]) As String Implements _NGEPMICLMSegment.OutSegString
        Get
            Dim sPrintString As String = String.Empty
            Return sPrintString
        End Get
    End Property

    ''' <summary>
    ''' The compiler supplies a hidden backing field for this auto-implemented property, so a value
    ''' set here is returned by the next read, unlike the string fields below.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMICLMSegment.Required

#End Region

    ''' <summary>
    ''' Each CLM property from here down has the same shape: Get builds a local empty string and
    ''' returns it, and Set ignores value. For example, setting CLM01 to "A" and then reading it
    ''' gives "", not "A".
    ''' </summary>
    Public Property CLM01 As String Implements _NGEPMICLMSegment.CLM01
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM02 As String Implements _NGEPMICLMSegment.CLM02
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM03 As String Implements _NGEPMICLMSegment.CLM03
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM04 As String Implements _NGEPMICLMSegment.CLM04
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' CLM0501 through CLM0503, and later CLM1101 through CLM1105, behave exactly like the
    ''' two-digit fields; their longer names only fix their place in the interface's list.
    ''' </summary>
    Public Property CLM0501 As String Implements _NGEPMICLMSegment.CLM0501
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM0502 As String Implements _NGEPMICLMSegment.CLM0502
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM0503 As String Implements _NGEPMICLMSegment.CLM0503
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM06 As String Implements _NGEPMICLMSegment.CLM06
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM07 As String Implements _NGEPMICLMSegment.CLM07
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM08 As String Implements _NGEPMICLMSegment.CLM08
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM09 As String Implements _NGEPMICLMSegment.CLM09
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM10 As String Implements _NGEPMICLMSegment.CLM10
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM1101 As String Implements _NGEPMICLMSegment.CLM1101
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM1102 As String Implements _NGEPMICLMSegment.CLM1102
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM1103 As String Implements _NGEPMICLMSegment.CLM1103
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM1104 As String Implements _NGEPMICLMSegment.CLM1104
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM1105 As String Implements _NGEPMICLMSegment.CLM1105
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM12 As String Implements _NGEPMICLMSegment.CLM12
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM13 As String Implements _NGEPMICLMSegment.CLM13
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM14 As String Implements _NGEPMICLMSegment.CLM14
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM15 As String Implements _NGEPMICLMSegment.CLM15
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM16 As String Implements _NGEPMICLMSegment.CLM16
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM17 As String Implements _NGEPMICLMSegment.CLM17
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM18 As String Implements _NGEPMICLMSegment.CLM18
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property CLM19 As String Implements _NGEPMICLMSegment.CLM19
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' CLM20 is the last field the interface declares. A new field has to be declared in the
    ''' interface and implemented here with a matching Implements clause, or the class no longer
    ''' compiles.
    ''' </summary>
    Public Property CLM20 As String Implements _NGEPMICLMSegment.CLM20
        Get
            Dim sValue As String = String.Empty
            Return sValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class

''' <summary>
''' Every member declared here must be implemented by NGEPMICLMSegment with a matching Implements
''' clause. Removing a member here while the class still names it in an Implements clause also
''' breaks the build.
''' </summary>
Public Interface _NGEPMICLMSegment

    ReadOnly Property SegName As String

    Property CLM01 As String

    Property CLM02 As String

    Property CLM03 As String

    Property CLM04 As String

    Property CLM0501 As String

    Property CLM0502 As String

    Property CLM0503 As String

    Property CLM06 As String

    Property CLM07 As String

    Property CLM08 As String

    Property CLM09 As String

    Property CLM10 As String

    Property CLM1101 As String

    Property CLM1102 As String

    Property CLM1103 As String

    Property CLM1104 As String

    Property CLM1105 As String

    Property CLM12 As String

    Property CLM13 As String

    Property CLM14 As String

    Property CLM15 As String

    Property CLM16 As String

    Property CLM17 As String

    Property CLM18 As String

    Property CLM19 As String

    Property CLM20 As String

    ''' <summary>
    ''' Default lets a caller holding the interface write seg(fieldDelim, subDelim) instead of
    ''' seg.OutSegString(...). VB allows Default only on properties that take parameters, which the
    ''' two delimiters supply.
    ''' </summary>
    Default ReadOnly Property OutSegString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String

    ''' <summary>
    ''' This property is read-write, so implementers must provide both Get and Set; the class meets
    ''' this with an auto-implemented property.
    ''' </summary>
    Property Required As Boolean

End Interface
