' Holds one claim CRC segment as enumerated values and converts them to and from the string codes
' that the _NGEPMICRCSegment interface exposes as CRC01 through CRC07. Callers either set the
' typed public properties or write the interface strings, which are parsed into the same private
' fields; reading the interface strings converts those fields back into codes. Setting Required to
' True notifies the parent container through IncrementSegmentCount, so SegmentParent must be
' assigned first. PrintString passes the whole object and a field delimiter to SuppressPrintFields
' to build the output text.
Option Explicit On
Option Strict On

Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' The interface members are implemented as Private properties, so CRC01 to CRC07, PrintString,
''' SegName and the interface Required can only be reached through an _NGEPMICRCSegment reference.
''' The typed properties are public and are the usual way to fill the segment.
''' </summary>
Public Class NGEPMCCRCDMERC
    Implements _NGEPMICRCSegment
    ''' <summary>
    ''' Backing value for CRC01. Only the DMEC and OTC members have a code; any other value reads
    ''' back as an empty string.
    ''' </summary>
    Private meCodeCategory As NGEPMCCRCSegments.CRCCodeCategory2Constants

    ''' <summary>
    ''' Backing value for CRC02. Only Yes and No have a code; any other value reads back as an empty
    ''' string.
    ''' </summary>
    Private meResponseCd As NGEPMCCRCSegments.CRCResponseCodeConstants

    ''' <summary>
    ''' The five indicators share one enum type and one code table, and each one backs its own field
    ''' from CRC03 to CRC07. Until a field is assigned it holds the enum's zero value, and what that
    ''' reads back as depends on which member, if any, has that value.
    ''' </summary>
    Private meConditionInd03 As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
    Private meConditionInd04 As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
    Private meConditionInd05 As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
    Private meConditionInd06 As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
    Private meConditionInd07 As NGEPMCCRCSegments.CRCConditionalIndicator3Constants

    Private mbRequired As Boolean
    ''' <summary>
    ''' The parent container that Required reports to. It is only assigned through SegmentParent and
    ''' is never created here.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    ''' <summary>
    ''' The public flag that the interface Required property also forwards to, so both paths cause
    ''' the same count side effect.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Every assignment of True increments the parent's count, even when the flag is
            ' already True, so assigning True twice counts the segment twice. Assigning False
            ' never decrements the count. mobjSegParent must already be set, because calling a
            ' method on Nothing raises a NullReferenceException.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property CodeCategory() As NGEPMCCRCSegments.CRCCodeCategory2Constants
        Get
            CodeCategory = meCodeCategory
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCCodeCategory2Constants)
            meCodeCategory = Value
        End Set
    End Property

    Public Property ResponseCode() As NGEPMCCRCSegments.CRCResponseCodeConstants
        Get
            ResponseCode = meResponseCd
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCResponseCodeConstants)
            meResponseCd = Value
        End Set
    End Property

    Public Property ConditionalIndicator03() As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
        Get
            ConditionalIndicator03 = meConditionInd03
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicator3Constants)
            meConditionInd03 = Value
        End Set
    End Property

    Public Property ConditionalIndicator04() As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
        Get
            ConditionalIndicator04 = meConditionInd04
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicator3Constants)
            meConditionInd04 = Value
        End Set
    End Property

    Public Property ConditionalIndicator05() As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
        Get
            ConditionalIndicator05 = meConditionInd05
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicator3Constants)
            meConditionInd05 = Value
        End Set
    End Property

    Public Property ConditionalIndicator06() As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
        Get
            ConditionalIndicator06 = meConditionInd06
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicator3Constants)
            meConditionInd06 = Value
        End Set
    End Property

    Public Property ConditionalIndicator07() As NGEPMCCRCSegments.CRCConditionalIndicator3Constants
        Get
            ConditionalIndicator07 = meConditionInd07
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicator3Constants)
            meConditionInd07 = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts CodeCategory to its code: DMEC gives "09" and OTC gives "11". Writing "11" and then
    ''' reading it back gives "11" again, because both directions use the same pairs.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC01() As String Implements _NGEPMICRCSegment.CRC01
        Get
            Select Case CodeCategory
                Case NGEPMCCRCSegments.CRCCodeCategory2Constants.mmCRCCodeCategory2DMEC : _NGEPMICRCSegment_CRC01 = "09"
                Case NGEPMCCRCSegments.CRCCodeCategory2Constants.mmCRCCodeCategory2OTC : _NGEPMICRCSegment_CRC01 = "11"
                ' Any category other than the two mapped ones produces an empty string rather than
                ' Nothing.
                Case Else : _NGEPMICRCSegment_CRC01 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only exact matches change the category. For example, "9" or " 09" matches no case
            ' and leaves the previous CodeCategory in place.
            Select Case Value
                Case "09" : CodeCategory = NGEPMCCRCSegments.CRCCodeCategory2Constants.mmCRCCodeCategory2DMEC
                Case "11" : CodeCategory = NGEPMCCRCSegments.CRCCodeCategory2Constants.mmCRCCodeCategory2OTC
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Converts ResponseCode to "Y" or "N" and converts those letters back, using the same pairs in
    ''' both directions.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC02() As String Implements _NGEPMICRCSegment.CRC02
        Get
            Select Case ResponseCode
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes : _NGEPMICRCSegment_CRC02 = "Y"
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo : _NGEPMICRCSegment_CRC02 = "N"
                Case Else : _NGEPMICRCSegment_CRC02 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' The match is exact, so a lowercase "y" matches no case and leaves ResponseCode
            ' unchanged rather than resetting it.
            Select Case Value
                Case "Y" : ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                Case "N" : ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Converts ConditionalIndicator03 through the shared table: Oxygen to "37", CertSgn to "38",
    ''' Ambulance to "AL", PatientDisch to "P1" and ReplacementItem to "ZV". For example, storing
    ''' Ambulance and reading CRC03 gives "AL".
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC03() As String Implements _NGEPMICRCSegment.CRC03
        Get
            Select Case ConditionalIndicator03
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen : _NGEPMICRCSegment_CRC03 = "37"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn : _NGEPMICRCSegment_CRC03 = "38"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance : _NGEPMICRCSegment_CRC03 = "AL"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch : _NGEPMICRCSegment_CRC03 = "P1"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem : _NGEPMICRCSegment_CRC03 = "ZV"
                ' None returns Nothing, while an unmapped value returns an empty string. A
                ' reference check can tell the two apart, but VB's String = operator treats them
                ' as equal.
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None : _NGEPMICRCSegment_CRC03 = Nothing
                Case Else : _NGEPMICRCSegment_CRC03 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' Parses a code back into ConditionalIndicator03. Any code that is not in the table
            ' leaves the field as it was.
            Select Case Value
                Case "37" : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen
                Case "38" : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn
                Case "AL" : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance
                Case "P1" : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch
                Case "ZV" : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem
                ' VB string comparison treats Nothing and "" as equal, so this case catches both.
                ' Writing an empty string therefore resets the indicator to None.
                Case Nothing : ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same table and rules as CRC03, applied to ConditionalIndicator04. The five getter and setter
    ''' pairs must be kept in step when a code is added, or one field will stop reading back what it
    ''' was given.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC04() As String Implements _NGEPMICRCSegment.CRC04
        Get
            Select Case ConditionalIndicator04
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen : _NGEPMICRCSegment_CRC04 = "37"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn : _NGEPMICRCSegment_CRC04 = "38"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance : _NGEPMICRCSegment_CRC04 = "AL"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch : _NGEPMICRCSegment_CRC04 = "P1"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem : _NGEPMICRCSegment_CRC04 = "ZV"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None : _NGEPMICRCSegment_CRC04 = Nothing
                Case Else : _NGEPMICRCSegment_CRC04 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' As with CRC03, codes that are not in the table leave ConditionalIndicator04
            ' unchanged, and Nothing or "" resets it to None.
            Select Case Value
                Case "37" : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen
                Case "38" : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn
                Case "AL" : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance
                Case "P1" : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch
                Case "ZV" : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem
                Case Nothing : ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same table and rules as CRC03, applied to ConditionalIndicator05.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC05() As String Implements _NGEPMICRCSegment.CRC05
        Get
            Select Case ConditionalIndicator05
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen : _NGEPMICRCSegment_CRC05 = "37"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn : _NGEPMICRCSegment_CRC05 = "38"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance : _NGEPMICRCSegment_CRC05 = "AL"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch : _NGEPMICRCSegment_CRC05 = "P1"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem : _NGEPMICRCSegment_CRC05 = "ZV"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None : _NGEPMICRCSegment_CRC05 = Nothing
                Case Else : _NGEPMICRCSegment_CRC05 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' Codes that are not in the table leave ConditionalIndicator05 unchanged; Nothing or
            ' "" resets it to None.
            Select Case Value
                Case "37" : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen
                Case "38" : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn
                Case "AL" : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance
                Case "P1" : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch
                Case "ZV" : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem
                Case Nothing : ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same table and rules as CRC03, applied to ConditionalIndicator06.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC06() As String Implements _NGEPMICRCSegment.CRC06
        Get
            Select Case ConditionalIndicator06
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen : _NGEPMICRCSegment_CRC06 = "37"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn : _NGEPMICRCSegment_CRC06 = "38"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance : _NGEPMICRCSegment_CRC06 = "AL"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch : _NGEPMICRCSegment_CRC06 = "P1"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem : _NGEPMICRCSegment_CRC06 = "ZV"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None : _NGEPMICRCSegment_CRC06 = Nothing
                Case Else : _NGEPMICRCSegment_CRC06 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' Codes that are not in the table leave ConditionalIndicator06 unchanged; Nothing or
            ' "" resets it to None.
            Select Case Value
                Case "37" : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen
                Case "38" : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn
                Case "AL" : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance
                Case "P1" : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch
                Case "ZV" : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem
                Case Nothing : ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same table and rules as CRC03, applied to ConditionalIndicator07, the last indicator field.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC07() As String Implements _NGEPMICRCSegment.CRC07
        Get
            Select Case ConditionalIndicator07
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen : _NGEPMICRCSegment_CRC07 = "37"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn : _NGEPMICRCSegment_CRC07 = "38"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance : _NGEPMICRCSegment_CRC07 = "AL"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch : _NGEPMICRCSegment_CRC07 = "P1"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem : _NGEPMICRCSegment_CRC07 = "ZV"
                Case NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None : _NGEPMICRCSegment_CRC07 = Nothing
                Case Else : _NGEPMICRCSegment_CRC07 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' Codes that are not in the table leave ConditionalIndicator07 unchanged; Nothing or
            ' "" resets it to None.
            Select Case Value
                Case "37" : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Oxygen
                Case "38" : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3CertSgn
                Case "AL" : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3Ambulance
                Case "P1" : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3PatientDisch
                Case "ZV" : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3ReplacementItem
                Case Nothing : ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator3Constants.mmCRCConditionalIndicator3None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Builds the printable segment by passing this instance and the caller's delimiter to
    ''' SuppressPrintFields. The text is rebuilt on each read, so it always reflects the current
    ''' field values.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_this(ByVal sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
        Get
            _NGEPMICRCSegment_this = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public Required property instead of to mbRequired directly. As a result,
    ''' setting True through the interface also increments the parent's segment count.
    ''' </summary>
    Private Property _NGEPMICRCSegment_Required() As Boolean Implements _NGEPMICRCSegment.Required
        Get
            _NGEPMICRCSegment_Required = Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' A fixed segment identifier that does not depend on any field value.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_SegName() As String Implements _NGEPMICRCSegment.SegName
        Get
            _NGEPMICRCSegment_SegName = "CRC"
        End Get
    End Property
End Class
