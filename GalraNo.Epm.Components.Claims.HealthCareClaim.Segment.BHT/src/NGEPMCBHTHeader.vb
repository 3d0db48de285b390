' Holds the values of one BHT header segment as typed fields and exposes them through the
' _NGEPMIBHTSegment interface, where each element BHT01 to BHT06 is a string. The private
' interface members convert between the enum fields and fixed two-letter codes in both directions.
' The reference, date and time pass through unchanged. Setting Required to True notifies the
' segment parent, so SegmentParent must be assigned before that happens.
Option Strict Off
Option Explicit On

imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCBHTHeader
    Implements _NGEPMIBHTSegment
    Private mePurposeCode As NGEPMCBHTSegments.BHTPurposeCode
    Private meTypeCode As NGEPMCBHTSegments.BHTTypeCode
    Private msReferenceID As String
    Private msBHTDate As String
    Private msBHTTime As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Receives IncrementSegmentCount when Required is set True; if it is still Nothing at that
    ''' point, the call raises a NullReferenceException.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent


    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public ReadOnly Property StructureCode() As String
        Get
            ' There is no setter, so BHT01 returns this same fixed string for every instance.
            StructureCode = "0019"
        End Get
    End Property

    Public Property PurposeCode() As NGEPMCBHTSegments.BHTPurposeCode
        Get
            PurposeCode = mePurposeCode
        End Get
        Set(ByVal Value As NGEPMCBHTSegments.BHTPurposeCode)
            mePurposeCode = Value
        End Set
    End Property

    Public Property TypeCode() As NGEPMCBHTSegments.BHTTypeCode
        Get
            TypeCode = meTypeCode
        End Get
        Set(ByVal Value As NGEPMCBHTSegments.BHTTypeCode)
            meTypeCode = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msReferenceID
        End Get
        Set(ByVal Value As String)
            msReferenceID = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each assignment of True increments the parent count again, so setting True twice
            ' counts twice, while setting False never decrements it.
            If mbRequired Then
                Call mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property BHTDate() As String
        Get
            BHTDate = msBHTDate
        End Get
        Set(ByVal Value As String)
            msBHTDate = Value
        End Set
    End Property

    Public Property BHTTime() As String
        Get
            BHTTime = msBHTTime
        End Get
        Set(ByVal Value As String)
            msBHTTime = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIBHTSegment_BHT01() As String Implements _NGEPMIBHTSegment.BHT01
        Get
            NGEPMIBHTSegment_BHT01 = Me.StructureCode
        End Get
    End Property

    Private Property NGEPMIBHTSegment_BHT02() As String Implements _NGEPMIBHTSegment.BHT02
        Get
            ' PurposeCode defaults to Original (enum value 0), so a new header reads "00" here
            ' before anything is assigned; a value outside both members falls to Case Else and
            ' returns "".
            Select Case Me.PurposeCode
                Case NGEPMCBHTSegments.BHTPurposeCode.mmBHTPurposeCodeOriginal
                    NGEPMIBHTSegment_BHT02 = "00"
                Case NGEPMCBHTSegments.BHTPurposeCode.mmBHTPurposeCodeReissue
                    NGEPMIBHTSegment_BHT02 = "18"
                Case Else
                    NGEPMIBHTSegment_BHT02 = ""
            End Select
        End Get
        Set(ByVal Value As String)

            ' Codes other than "00" and "18" are silently ignored and PurposeCode keeps its
            ' previous value, unlike BHT06, which throws.
            Select Case Value
                Case "00"
                    Me.PurposeCode = NGEPMCBHTSegments.BHTPurposeCode.mmBHTPurposeCodeOriginal
                Case "18"
                    Me.PurposeCode = NGEPMCBHTSegments.BHTPurposeCode.mmBHTPurposeCodeReissue
            End Select
        End Set
    End Property

    Private Property NGEPMIBHTSegment_BHT03() As String Implements _NGEPMIBHTSegment.BHT03
        Get
            NGEPMIBHTSegment_BHT03 = Me.ReferenceID
        End Get
        Set(ByVal Value As String)
            Me.ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIBHTSegment_BHT04() As String Implements _NGEPMIBHTSegment.BHT04
        Get
            NGEPMIBHTSegment_BHT04 = Me.BHTDate
        End Get
        Set(ByVal Value As String)
            Me.BHTDate = Value
        End Set
    End Property

    Private Property NGEPMIBHTSegment_BHT05() As String Implements _NGEPMIBHTSegment.BHT05
        Get
            NGEPMIBHTSegment_BHT05 = Me.BHTTime
        End Get
        Set(ByVal Value As String)
            Me.BHTTime = Value
        End Set
    End Property

    Private Property NGEPMIBHTSegment_BHT06() As String Implements _NGEPMIBHTSegment.BHT06
        Get
            ' TypeCode members start at 1, so a new header holds 0, matches neither case and
            ' returns Nothing until TypeCode is set.
            Select Case Me.TypeCode
                Case NGEPMCBHTSegments.BHTTypeCode.mmBHTTypeCodeChargeAble
                    NGEPMIBHTSegment_BHT06 = "CH"
                Case NGEPMCBHTSegments.BHTTypeCode.mmBHTTypeCodeReporting
                    NGEPMIBHTSegment_BHT06 = "RP"
                Case Else
                    NGEPMIBHTSegment_BHT06 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Any other string, for example "XX" or an empty string, raises an ArgumentException
            ' that names the rejected value.
            Select Case Value
                Case "CH"
                    Me.TypeCode = NGEPMCBHTSegments.BHTTypeCode.mmBHTTypeCodeChargeAble
                Case "RP"
                    Me.TypeCode = NGEPMCBHTSegments.BHTTypeCode.mmBHTTypeCodeReporting
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIBHTSegment_BHT06")
            End Select
        End Set
    End Property

    Private Property NGEPMIBHTSegment_Required() As Boolean Implements _NGEPMIBHTSegment.Required
        Get
            NGEPMIBHTSegment_Required = Me.Required
        End Get
        Set(ByVal Value As Boolean)
            ' Goes through the public Required setter, so a True written through the interface
            ' also increments the parent's segment count.
            Me.Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIBHTSegment_SegName() As String Implements _NGEPMIBHTSegment.SegName
        Get
            ' A constant name, independent of any field.
            NGEPMIBHTSegment_SegName = "BHT"
        End Get
    End Property
End Class
