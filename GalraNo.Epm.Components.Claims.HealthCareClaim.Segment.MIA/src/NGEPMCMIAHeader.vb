''' <summary>
''' Holds one MIA segment as twenty-four string fields, plus a reference ID, a required flag and a
''' link to a parent, and renders the segment as delimited text. Each field has a public property
''' and a private implementation of _NGEPMIMIASegment. Both read and write the same backing field,
''' so a value written through either is seen through the other. Setting Required to True makes the
''' parent count one more segment, so SegmentParent has to be assigned first. PrintString on the
''' interface hands this object to SuppressPrintFields, which always writes the first three fields
''' and then picks the later fields to append by checking which leading ones are empty.
''' </summary>
Public Class NGEPMCMIAHeader : Implements _NGEPMIMIASegment
    ''' <summary>
    ''' Stored and returned as given; nothing in this class reads it.
    ''' </summary>
    Private msReferenceID As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent whose segment count Required updates; it stays Nothing until SegmentParent is
    ''' assigned, since nothing in this class creates it.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Backing fields for MIA01 through MIA24. Each is Nothing until assigned and is shared by the
    ''' public property and the interface implementation of the same number.
    ''' </summary>
    Private msMIA01 As String
    Private msMIA02 As String
    Private msMIA03 As String
    Private msMIA04 As String
    Private msMIA05 As String
    Private msMIA06 As String
    Private msMIA07 As String
    Private msMIA08 As String
    Private msMIA09 As String
    Private msMIA10 As String
    Private msMIA11 As String
    Private msMIA12 As String
    Private msMIA13 As String
    Private msMIA14 As String
    Private msMIA15 As String
    Private msMIA16 As String
    Private msMIA17 As String
    Private msMIA18 As String
    Private msMIA19 As String
    Private msMIA20 As String
    Private msMIA21 As String
    Private msMIA22 As String
    Private msMIA23 As String
    Private msMIA24 As String

    ''' <summary>
    ''' The value is not checked here, but Required dereferences it when set to True, so assign this
    ''' before Required.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return (mobjSegParent)
        End Get
        Set(Value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            Return (msReferenceID)
        End Get
        Set(Value As String)
            msReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each assignment of True increments the parent's count once, so assigning True twice counts
    ''' twice, and assigning False never decrements it.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(Value As Boolean)
            mbRequired = Value
            ' With no SegmentParent assigned, setting True throws a NullReferenceException after
            ' mbRequired has already been set.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    ''' <summary>
    ''' Plain get and set over msMIA01 with no trimming or validation; the same pattern repeats
    ''' through MIA24.
    ''' </summary>
    Public Property MIA01() As String
        Get
            Return msMIA01
        End Get
        Set

            msMIA01 = Value
        End Set
    End Property

    Public Property MIA02() As String
        Get
            Return msMIA02
        End Get
        Set

            msMIA02 = Value
        End Set
    End Property

    Public Property MIA03() As String
        Get
            Return msMIA03
        End Get
        Set

            msMIA03 = Value
        End Set
    End Property

    Public Property MIA04() As String
        Get
            Return msMIA04
        End Get
        Set

            msMIA04 = Value
        End Set
    End Property

    Public Property MIA05() As String
        Get
            Return msMIA05
        End Get
        Set

            msMIA05 = Value
        End Set
    End Property

    Public Property MIA06() As String
        Get
            Return msMIA06
        End Get
        Set

            msMIA06 = Value
        End Set
    End Property

    Public Property MIA07() As String
        Get
            Return msMIA07
        End Get
        Set

            msMIA07 = Value
        End Set
    End Property

    Public Property MIA08() As String
        Get
            Return msMIA08
        End Get
        Set

            msMIA08 = Value
        End Set
    End Property

    Public Property MIA09() As String
        Get
            Return msMIA09
        End Get
        Set

            msMIA09 = Value
        End Set
    End Property

    Public Property MIA10() As String
        Get
            Return msMIA10
        End Get
        Set

            msMIA10 = Value
        End Set
    End Property

    Public Property MIA11() As String
        Get
            Return msMIA11
        End Get
        Set

            msMIA11 = Value
        End Set
    End Property

    Public Property MIA12() As String
        Get
            Return msMIA12
        End Get
        Set

            msMIA12 = Value
        End Set
    End Property

    Public Property MIA13() As String
        Get
            Return msMIA13
        End Get
        Set

            msMIA13 = Value
        End Set
    End Property

    Public Property MIA14() As String
        Get
            Return msMIA14
        End Get
        Set

            msMIA14 = Value
        End Set
    End Property

    Public Property MIA15() As String
        '5010 Update
        Get
            Return msMIA15
        End Get
        Set

            msMIA15 = Value
        End Set
    End Property

    Public Property MIA16() As String
        Get
            Return msMIA16
        End Get
        Set

            msMIA16 = Value
        End Set
    End Property

    Public Property MIA17() As String
        Get
            Return msMIA17
        End Get
        Set

            msMIA17 = Value
        End Set
    End Property

    Public Property MIA18() As String
        Get
            Return msMIA18
        End Get
        Set

            msMIA18 = Value
        End Set
    End Property

    Public Property MIA19() As String
        Get
            Return msMIA19
        End Get
        Set

            msMIA19 = Value
        End Set
    End Property

    Public Property MIA20() As String
        Get
            Return msMIA20
        End Get
        Set

            msMIA20 = Value
        End Set
    End Property

    Public Property MIA21() As String
        Get
            Return msMIA21
        End Get
        Set

            msMIA21 = Value
        End Set
    End Property

    Public Property MIA22() As String
        Get
            Return msMIA22
        End Get
        Set

            msMIA22 = Value
        End Set
    End Property

    Public Property MIA23() As String
        Get
            Return msMIA23
        End Get
        Set

            msMIA23 = Value
        End Set
    End Property

    Public Property MIA24() As String
        Get
            Return msMIA24
        End Get
        Set

            msMIA24 = Value
        End Set
    End Property

    ''' <summary>
    ''' Explicit interface implementations, private so they are reached only through an
    ''' _NGEPMIMIASegment reference; each uses the same field as the public property of the same
    ''' number.
    ''' </summary>
    Private _
        Property _MIA01 _
        As String Implements _NGEPMIMIASegment.MIA01
        Get
            Return (msMIA01)
        End Get
        Set

            msMIA01 = Value
        End Set
    End Property

    Private _
        Property _MIA02 _
        As String Implements _NGEPMIMIASegment.MIA02
        Get
            Return (msMIA02)
        End Get
        Set

            msMIA02 = Value
        End Set
    End Property

    Private _
        Property _MIA03 _
        As String Implements _NGEPMIMIASegment.MIA03
        Get
            Return (msMIA03)
        End Get
        Set

            msMIA03 = Value
        End Set
    End Property

    Private _
        Property _MIA04 _
        As String Implements _NGEPMIMIASegment.MIA04
        Get
            Return (msMIA04)
        End Get
        Set

            msMIA04 = Value
        End Set
    End Property

    Private _
        Property _MIA05 _
        As String Implements _NGEPMIMIASegment.MIA05
        Get
            Return (msMIA05)
        End Get
        Set

            msMIA05 = Value
        End Set
    End Property

    Private _
        Property _MIA06 _
        As String Implements _NGEPMIMIASegment.MIA06
        Get
            Return (msMIA06)
        End Get
        Set

            msMIA06 = Value
        End Set
    End Property

    Private _
        Property _MIA07 _
        As String Implements _NGEPMIMIASegment.MIA07
        Get
            Return (msMIA07)
        End Get
        Set

            msMIA07 = Value
        End Set
    End Property

    Private _
        Property _MIA08 _
        As String Implements _NGEPMIMIASegment.MIA08
        Get
            Return (msMIA08)
        End Get
        Set

            msMIA08 = Value
        End Set
    End Property

    Private _
        Property _MIA09 _
        As String Implements _NGEPMIMIASegment.MIA09
        Get
            Return (msMIA09)
        End Get
        Set

            msMIA09 = Value
        End Set
    End Property

    Private _
        Property _MIA10 _
        As String Implements _NGEPMIMIASegment.MIA10
        Get
            Return (msMIA10)
        End Get
        Set

            msMIA10 = Value
        End Set
    End Property

    Private _
        Property _MIA11 _
        As String Implements _NGEPMIMIASegment.MIA11
        Get
            Return (msMIA11)
        End Get
        Set

            msMIA11 = Value
        End Set
    End Property

    Private _
        Property _MIA12 _
        As String Implements _NGEPMIMIASegment.MIA12
        Get
            Return (msMIA12)
        End Get
        Set

            msMIA12 = Value
        End Set
    End Property

    Private _
        Property _MIA13 _
        As String Implements _NGEPMIMIASegment.MIA13
        Get
            Return (msMIA13)
        End Get
        Set

            msMIA13 = Value
        End Set
    End Property

    Private _
        Property _MIA14 _
        As String Implements _NGEPMIMIASegment.MIA14
        Get
            Return (msMIA14)
        End Get
        Set

            msMIA14 = Value
        End Set
    End Property

    Private _
        Property _MIA15 _
        As String Implements _NGEPMIMIASegment.MIA15
        Get
            Return (msMIA15)
        End Get
        Set

            msMIA15 = Value
        End Set
    End Property

    Private _
        Property _MIA16 _
        As String Implements _NGEPMIMIASegment.MIA16
        Get
            Return (msMIA16)
        End Get
        Set

            msMIA16 = Value
        End Set
    End Property

    Private _
        Property _MIA17 _
        As String Implements _NGEPMIMIASegment.MIA17
        Get
            Return (msMIA17)
        End Get
        Set

            msMIA17 = Value
        End Set
    End Property

    Private _
        Property _MIA18 _
        As String Implements _NGEPMIMIASegment.MIA18
        Get
            Return (msMIA18)
        End Get
        Set

            msMIA18 = Value
        End Set
    End Property

    Private _
        Property _MIA19 _
        As String Implements _NGEPMIMIASegment.MIA19
        Get
            Return (msMIA19)
        End Get
        Set

            msMIA19 = Value
        End Set
    End Property

    Private _
        Property _MIA20 _
        As String Implements _NGEPMIMIASegment.MIA20
        Get
            Return (msMIA20)
        End Get
        Set

            msMIA20 = Value
        End Set
    End Property

    Private _
        Property _MIA21 _
        As String Implements _NGEPMIMIASegment.MIA21
        Get
            Return (msMIA21)
        End Get
        Set

            msMIA21 = Value
        End Set
    End Property

    Private _
        Property _MIA22 _
        As String Implements _NGEPMIMIASegment.MIA22
        Get
            Return (msMIA22)
        End Get
        Set

            msMIA22 = Value
        End Set
    End Property

    Private _
        Property _MIA23 _
        As String Implements _NGEPMIMIASegment.MIA23
        Get
            Return (msMIA23)
        End Get
        Set

            msMIA23 = Value
        End Set
    End Property

    Private _
        Property _MIA24 _
        As String Implements _NGEPMIMIASegment.MIA24
        Get
            Return (msMIA24)
        End Get
        Set

            msMIA24 = Value
        End Set
    End Property

    ''' <summary>
    ''' Routes through the public Required property, so callers using the interface also trigger the
    ''' parent's segment count increment.
    ''' </summary>
    Private _
        Property _Required _
        As Boolean Implements _NGEPMIMIASegment.Required
        Get
            Return Required
        End Get
        Set(Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly _
        Property _SegName _
        As String Implements _NGEPMIMIASegment.SegName
        Get
            ' Fixed segment identifier; the NGEPMIMIASegment placeholder returns an empty string
            ' here instead.
            Return "MIA"
        End Get
    End Property

    Private ReadOnly _
        Property _PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) _
        As String Implements _NGEPMIMIASegment.PrintString
        Get
            ' Passes Me, so the text reflects this object's current field values, read back
            ' through the interface.
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Public and takes any _NGEPMIMIASegment, so it can format another implementation too. Fields
    ''' that are Nothing print as empty text, because string + and &amp; both treat Nothing as an
    ''' empty string.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objIMIASegment As _NGEPMIMIASegment, _
                                        ByVal sFieldDelimiter As String, _
                                        ByVal sSubFieldDelimiter As String) As String

        Dim sMIATemp As String

        With objIMIASegment

            ' MIA01 to MIA03 are always written, even when empty, so the result holds at least two
            ' delimiters.
            sMIATemp = .MIA01 + sFieldDelimiter + .MIA02 + sFieldDelimiter + .MIA03
            ' Each test joins a run of fields starting at MIA04 and compares it with Nothing,
            ' which VB string comparison treats as an empty string, so a test passes when every
            ' field in the run is Nothing or empty. The runs shrink from MIA04–MIA19 down to MIA04
            ' alone, and the first passing test wins. This first branch appends nothing: with
            ' MIA01–MIA03 set to A, B and C, all of MIA04–MIA19 empty and '*' as the delimiter,
            ' the result is 'A*B*C'.
            If .MIA04 & .MIA05 & .MIA06 & .MIA07 & .MIA08 & .MIA09 & .MIA10 & .MIA11 & .MIA12 & .MIA13 & .MIA14 & .MIA15 & .MIA16 & .MIA17 & .MIA18 & .MIA19 _
                = Nothing Then
            ' Reached when something in MIA17–MIA19 is set. Only those three follow MIA03, with no
            ' delimiters standing in for the skipped fields; MIA01–MIA03 = A, B, C and MIA17 = X,
            ' with everything else empty and '*' as the delimiter, gives 'A*B*C*X**'.
            ElseIf .MIA04 & .MIA05 & .MIA06 & .MIA07 & .MIA08 & .MIA09 & .MIA10 & .MIA11 & .MIA12 & .MIA13 & .MIA14 & .MIA15 & .MIA16 = Nothing Then
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA17 + sFieldDelimiter + .MIA18 + sFieldDelimiter +
                           .MIA19
            ' Reached when MIA04–MIA13 are empty but something in MIA14–MIA19 is set. Only
            ' MIA14–MIA16 are appended, so values in MIA17–MIA19 are not written in this case.
            ElseIf .MIA04 & .MIA05 & .MIA06 & .MIA07 & .MIA08 & .MIA09 & .MIA10 & .MIA11 & .MIA12 & .MIA13 = Nothing Then
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA14 + sFieldDelimiter + .MIA15 + sFieldDelimiter +
                           .MIA16
            ' Same shape for an empty MIA04–MIA10 run: only MIA11–MIA13 are appended, and fields
            ' after them are left out.
            ElseIf .MIA04 & .MIA05 & .MIA06 & .MIA07 & .MIA08 & .MIA09 & .MIA10 = Nothing Then
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA11 + sFieldDelimiter + .MIA12 + sFieldDelimiter +
                           .MIA13
            ' With MIA04–MIA07 empty, MIA08–MIA10 follow MIA03 directly.
            ElseIf .MIA04 & .MIA05 & .MIA06 & .MIA07 = Nothing Then
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA08 + sFieldDelimiter + .MIA09 + sFieldDelimiter + .MIA10

            ' Only MIA04 is empty, so MIA05–MIA07 are appended and the result has exactly six
            ' fields.
            ElseIf .MIA04 = Nothing Then
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA05 + sFieldDelimiter + .MIA06 + sFieldDelimiter +
                           .MIA07
            Else
                ' MIA04 is set, so all of MIA04–MIA19 are written by position, with empty ones as
                ' bare delimiters. That gives nineteen fields and eighteen delimiters; no branch
                ' writes anything past MIA19.
                sMIATemp = sMIATemp + sFieldDelimiter + .MIA04 + sFieldDelimiter + .MIA05 + sFieldDelimiter + .MIA06 +
                           sFieldDelimiter + .MIA07 + sFieldDelimiter + .MIA08 + sFieldDelimiter + .MIA09 +
                           sFieldDelimiter + .MIA10 + sFieldDelimiter + .MIA11 + sFieldDelimiter + .MIA12 +
                           sFieldDelimiter + .MIA13 + sFieldDelimiter + .MIA14 + sFieldDelimiter + .MIA15 +
                           sFieldDelimiter + .MIA16 + sFieldDelimiter + .MIA17 + sFieldDelimiter + .MIA18 +
                           sFieldDelimiter + .MIA19
            End If

        End With
        Return (sMIATemp)

    End Function

End Class
