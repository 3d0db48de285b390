' Models the CRC segment of a health-care claim in three variants that each implement
' _NGEPMICRCSegment and expose the seven text elements CRC01 to CRC07. NGEPMCCRCEPSDTReferral
' keeps every element as an enum value and converts both ways between enum and text code.
' NGEPMCCRCHomebound returns fixed codes for the first three elements and ignores writes.
' NGEPMCCRCHospice fixes CRC01 and CRC03 and maps only the response code. Every PrintString passes
' its own object to SuppressPrintFields in modCRCSegment, which joins the elements with the
' caller's delimiter and drops trailing empty elements after the third. Each variant holds a
' SegmentParent reference that must be assigned before Required is set to True, because that
' setter calls IncrementSegmentCount on it.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

#Region "NGEPMCCRCEPSDTReferral class"
''' <summary>
''' Stores the CRC elements as enum values and translates each of CRC01 to CRC07 to and from text in
''' the interface properties, so text read in through the setters prints back the same way through
''' the getters.
''' </summary>
Public Class NGEPMCCRCEPSDTReferral
    Implements _NGEPMICRCSegment

    ''' <summary>
    ''' Backs CodeCategory; only the mutually defined member has a text form (ZZ), so every other
    ''' value leaves CRC01 empty in the printed output.
    ''' </summary>
    Dim meCodeCategory As NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants
    ''' <summary>
    ''' Backs ResponseCode; only Yes and No have a text form, so any other value prints CRC02 as an
    ''' empty element.
    ''' </summary>
    Dim meResponseCd As NGEPMCCRCSegments.CRCResponseCodeConstants

    ''' <summary>
    ''' One backing field for each element from CRC03 to CRC07, all of the same enum; the interface
    ''' setters reach them only through the matching ConditionalIndicator property.
    ''' </summary>
    Dim meConditionInd03 As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
    Dim meConditionInd04 As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
    Dim meConditionInd05 As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
    Dim meConditionInd06 As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
    Dim meConditionInd07 As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants

    'Global variables
    Dim mbRequired As Boolean
    'local copy of Parent object
    Private mobjSegParent As NGEPMISegmentParent
#Region "   Class Properties"
    ''' <summary>
    ''' Parent that receives segment-count increments; it has to be assigned before Required is set
    ''' to True.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the parent call, so it stays True even if that call throws
            ' because SegmentParent was never assigned.
            mbRequired = Value
            ' Each assignment of True counts the segment again, even when it is already True;
            ' assigning False does not undo an earlier count.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount() 'mobjSegParent Is a reference to the parent object.
            End If
        End Set
    End Property
    Public Property CodeCategory() As NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants
        Get
            CodeCategory = meCodeCategory
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants)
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

    ''' <summary>
    ''' CRC03 to CRC07 each get their own typed property; the interface setters write through these
    ''' rather than the fields, so any logic added here also applies to parsed text.
    ''' </summary>
    Public Property ConditionalIndicator03() As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
        Get
            ConditionalIndicator03 = meConditionInd03
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants)
            meConditionInd03 = Value
        End Set
    End Property

    Public Property ConditionalIndicator04() As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
        Get
            ConditionalIndicator04 = meConditionInd04
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants)
            meConditionInd04 = Value
        End Set
    End Property

    Public Property ConditionalIndicator05() As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
        Get
            ConditionalIndicator05 = meConditionInd05
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants)
            meConditionInd05 = Value
        End Set
    End Property

    Public Property ConditionalIndicator06() As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
        Get
            ConditionalIndicator06 = meConditionInd06
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants)
            meConditionInd06 = Value
        End Set
    End Property

    Public Property ConditionalIndicator07() As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants
        Get
            ConditionalIndicator07 = meConditionInd07
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants)
            meConditionInd07 = Value
        End Set
    End Property

#End Region


#Region "   EDI Substitution functions"

    ''' <summary>
    ''' CRC01 converts only ZZ: reading gives ZZ for the mutually defined category and Nothing for
    ''' everything else; writing ZZ selects that category, and any other text, Nothing included,
    ''' resets it to None.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC01() As String Implements _NGEPMICRCSegment.CRC01
        Get
            Select Case CodeCategory
                Case NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants.mmCRCCodeCategoryEPSDTMutuallyDefined
                    _NGEPMICRCSegment_CRC01 = "ZZ"
                Case Else
                    ' Nothing still prints, because CRC01 is always the first element, so the
                    ' output starts with the delimiter, e.g. "*Y*ST" instead of "ZZ*Y*ST" with
                    ' "*".
                    _NGEPMICRCSegment_CRC01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "ZZ"
                    CodeCategory = NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants.mmCRCCodeCategoryEPSDTMutuallyDefined
                Case Else
                    CodeCategory = NGEPMCCRCSegments.CRCCodeCategoryEPSDTConstants.mmCRCCodeCategoryEPSDTNone

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Converts the response enum to Y or N and back; the same mapping is repeated in
    ''' NGEPMCCRCHospice.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC02() As String Implements _NGEPMICRCSegment.CRC02
        Get
            Select Case ResponseCode
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                    _NGEPMICRCSegment_CRC02 = "Y"
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
                    _NGEPMICRCSegment_CRC02 = "N"
                Case Else
                    ' String.Empty and Nothing concatenate identically in SuppressPrintFields, so
                    ' the two empty forms used across these getters print the same.
                    _NGEPMICRCSegment_CRC02 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Text other than Y or N leaves ResponseCode as it was; unlike CRC01 there is no reset
            ' to a default.
            Select Case Value
                Case "Y"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                Case "N"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Maps the four known indicators to AV, NU, S2 and ST; None or any other enum value reads as
    ''' Nothing, which SuppressPrintFields treats as an empty element.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC03() As String Implements _NGEPMICRCSegment.CRC03
        Get
            Select Case ConditionalIndicator03
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                    _NGEPMICRCSegment_CRC03 = "AV"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                    _NGEPMICRCSegment_CRC03 = "NU"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                    _NGEPMICRCSegment_CRC03 = "S2"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                    _NGEPMICRCSegment_CRC03 = "ST"
                Case Else
                    _NGEPMICRCSegment_CRC03 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Recognized codes set the matching indicator; an unrecognized code such as "XX"
            ' matches no case and leaves the current value untouched.
            Select Case Value
                Case "AV"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                Case "NU"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                Case "S2"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                Case "ST"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                ' Case Nothing matches both Nothing and an empty string, because VB string
                ' comparison treats Nothing as empty, so clearing the element either way resets it
                ' to None.
                Case Nothing
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNone
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same mapping as CRC03, applied to ConditionalIndicator04; CRC04 is the first of the optional
    ''' elements that SuppressPrintFields drops when it and every later element are empty.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC04() As String Implements _NGEPMICRCSegment.CRC04
        Get
            Select Case ConditionalIndicator04
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                    _NGEPMICRCSegment_CRC04 = "AV"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                    _NGEPMICRCSegment_CRC04 = "NU"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                    _NGEPMICRCSegment_CRC04 = "S2"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                    _NGEPMICRCSegment_CRC04 = "ST"
                Case Else
                    _NGEPMICRCSegment_CRC04 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AV"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                Case "NU"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                Case "S2"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                Case "ST"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                Case Nothing
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNone
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same mapping as CRC03, applied to ConditionalIndicator05; an empty CRC05 is still printed as
    ''' a blank element when CRC06 or CRC07 holds a code.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC05() As String Implements _NGEPMICRCSegment.CRC05
        Get
            Select Case ConditionalIndicator05
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                    _NGEPMICRCSegment_CRC05 = "AV"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                    _NGEPMICRCSegment_CRC05 = "NU"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                    _NGEPMICRCSegment_CRC05 = "S2"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                    _NGEPMICRCSegment_CRC05 = "ST"
                Case Else
                    _NGEPMICRCSegment_CRC05 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AV"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                Case "NU"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                Case "S2"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                Case "ST"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                Case Nothing
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNone
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same mapping as CRC03, applied to ConditionalIndicator06.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC06() As String Implements _NGEPMICRCSegment.CRC06
        Get
            Select Case ConditionalIndicator06
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                    _NGEPMICRCSegment_CRC06 = "AV"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                    _NGEPMICRCSegment_CRC06 = "NU"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                    _NGEPMICRCSegment_CRC06 = "S2"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                    _NGEPMICRCSegment_CRC06 = "ST"
                Case Else
                    _NGEPMICRCSegment_CRC06 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AV"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                Case "NU"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                Case "S2"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                Case "ST"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                Case Nothing
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNone
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same mapping as CRC03, applied to ConditionalIndicator07; when this last element holds a
    ''' code, all seven elements are printed.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC07() As String Implements _NGEPMICRCSegment.CRC07
        Get
            Select Case ConditionalIndicator07
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                    _NGEPMICRCSegment_CRC07 = "AV"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                    _NGEPMICRCSegment_CRC07 = "NU"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                    _NGEPMICRCSegment_CRC07 = "S2"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                    _NGEPMICRCSegment_CRC07 = "ST"
                Case Else
                    _NGEPMICRCSegment_CRC07 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AV"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTAvailNotUsed
                Case "NU"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNotUsed
                Case "S2"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTUnderTreatment
                Case "ST"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNewServicesReq
                Case Nothing
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorEPSDTConstants.mmCRCConditionalIndicatorEPSDTNone
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Passes this object to the shared module function, which reads the element values back
    ''' through the interface getters above; the delimiter only separates elements and no segment
    ''' name or terminator is added.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
        Get
            _NGEPMICRCSegment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public Required property so the parent count is incremented whether the flag
    ''' is set through the class or through the interface.
    ''' </summary>
    Private Property _NGEPMICRCSegment_Required() As Boolean Implements _NGEPMICRCSegment.Required
        Get
            _NGEPMICRCSegment_Required = Me.Required
        End Get
        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Each of the three variants returns the same fixed name, so callers cannot tell them apart by
    ''' SegName.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_SegName() As String Implements _NGEPMICRCSegment.SegName
        Get
            _NGEPMICRCSegment_SegName = "CRC"
        End Get
    End Property


#End Region


End Class


#End Region

#Region "NGEPMCCRCHomebound class"
''' <summary>
''' Variant with no element state of its own: CRC01 to CRC03 come from fixed read-only codes, CRC04
''' to CRC07 are always empty, and every element setter discards its value.
''' </summary>
Public Class NGEPMCCRCHomebound
    Implements _NGEPMICRCSegment
    'Global variables
    Dim mbRequired As Boolean
    ''' <summary>
    ''' Fixed read-only codes with no backing field; they are the only values this variant ever
    ''' produces.
    ''' </summary>
    Public ReadOnly Property CodeCategory() As String
        Get
            CodeCategory = "75"
        End Get
    End Property

    Public ReadOnly Property ResponseCode() As String
        Get
            ResponseCode = "Y"
        End Get
    End Property

    Public ReadOnly Property ConditionalIndicator03() As String
        Get
            ConditionalIndicator03 = "IH"
        End Get
    End Property

    'local copy of Parent object
    Private mobjSegParent As NGEPMISegmentParent

#Region "   Class Properties"
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount() 'mobjSegParent Is a reference to the parent object.
            End If
        End Set
    End Property
#End Region


#Region "   EDI Substitution functions"
    ''' <summary>
    ''' The empty setter discards the written value, so reading CRC01 back after any write still
    ''' returns 75.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC01() As String Implements _NGEPMICRCSegment.CRC01
        Get
            _NGEPMICRCSegment_CRC01 = CodeCategory
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' As with CRC01, writes are ignored and the fixed Y is always returned.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC02() As String Implements _NGEPMICRCSegment.CRC02
        Get
            _NGEPMICRCSegment_CRC02 = ResponseCode
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC03() As String Implements _NGEPMICRCSegment.CRC03
        Get
            _NGEPMICRCSegment_CRC03 = ConditionalIndicator03
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' CRC04 to CRC07 are always empty, so SuppressPrintFields stops after CRC03.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC04() As String Implements _NGEPMICRCSegment.CRC04
        Get
            _NGEPMICRCSegment_CRC04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC05() As String Implements _NGEPMICRCSegment.CRC05
        Get
            _NGEPMICRCSegment_CRC05 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC06() As String Implements _NGEPMICRCSegment.CRC06
        Get
            _NGEPMICRCSegment_CRC06 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC07() As String Implements _NGEPMICRCSegment.CRC07
        Get
            _NGEPMICRCSegment_CRC07 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Because the trailing elements are empty, the output is always the three fixed codes, e.g.
    ''' "75*Y*IH" with "*" as the delimiter.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
        Get
            _NGEPMICRCSegment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public property so setting True through the interface still increments the
    ''' parent count.
    ''' </summary>
    Private Property _NGEPMICRCSegment_Required() As Boolean Implements _NGEPMICRCSegment.Required
        Get
            _NGEPMICRCSegment_Required = Me.Required
        End Get
        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICRCSegment_SegName() As String Implements _NGEPMICRCSegment.SegName
        Get
            _NGEPMICRCSegment_SegName = "CRC"
        End Get
    End Property


#End Region

End Class


#End Region

#Region "NGEPMCCRCHospice class"
''' <summary>
''' Variant where CRC01 and CRC03 are fixed codes and only the response element is stored; CRC04 to
''' CRC07 are always empty and writes to the fixed elements are discarded.
''' </summary>
Public Class NGEPMCCRCHospice
    Implements _NGEPMICRCSegment

    ''' <summary>
    ''' The only element state in this class; it feeds CRC02.
    ''' </summary>
    Dim meResponseCd As NGEPMCCRCSegments.CRCResponseCodeConstants
    'Global variables
    Dim mbRequired As Boolean
    ''' <summary>
    ''' Fixed read-only codes returned unchanged by the CRC01 and CRC03 getters.
    ''' </summary>
    Public ReadOnly Property CodeCategory() As String
        Get
            CodeCategory = "70"
        End Get
    End Property
    Public Property ResponseCode() As NGEPMCCRCSegments.CRCResponseCodeConstants
        Get
            ResponseCode = meResponseCd
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCResponseCodeConstants)
            meResponseCd = Value
        End Set
    End Property

    Public ReadOnly Property ConditionalIndicator03() As String
        Get
            ConditionalIndicator03 = "65"
        End Get
    End Property

    'local copy of Parent object
    Private mobjSegParent As NGEPMISegmentParent

#Region "   Class Properties"
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount() 'mobjSegParent Is a reference to the parent object.
            End If
        End Set
    End Property
#End Region

#Region "   EDI Substitution functions"
    Private Property _NGEPMICRCSegment_CRC01() As String Implements _NGEPMICRCSegment.CRC01
        Get
            _NGEPMICRCSegment_CRC01 = CodeCategory
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Same Y/N mapping as the referral variant: any value other than Yes or No prints as an empty
    ''' element.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC02() As String Implements _NGEPMICRCSegment.CRC02
        Get
            Select Case ResponseCode
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                    _NGEPMICRCSegment_CRC02 = "Y"
                Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
                    _NGEPMICRCSegment_CRC02 = "N"
                Case Else
                    _NGEPMICRCSegment_CRC02 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Text other than Y or N is ignored, leaving the previous response in place.
            Select Case Value
                Case "Y"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                Case "N"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Writes are discarded, so CRC03 always reads back as 65.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC03() As String Implements _NGEPMICRCSegment.CRC03
        Get
            _NGEPMICRCSegment_CRC03 = ConditionalIndicator03
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC04() As String Implements _NGEPMICRCSegment.CRC04
        Get
            _NGEPMICRCSegment_CRC04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC05() As String Implements _NGEPMICRCSegment.CRC05
        Get
            _NGEPMICRCSegment_CRC05 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC06() As String Implements _NGEPMICRCSegment.CRC06
        Get
            _NGEPMICRCSegment_CRC06 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property _NGEPMICRCSegment_CRC07() As String Implements _NGEPMICRCSegment.CRC07
        Get
            _NGEPMICRCSegment_CRC07 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Output depends only on the response, e.g. "70*Y*65" for Yes and "70**65" when the response
    ''' is neither Yes nor No, since the empty CRC02 still keeps its place.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
        Get
            _NGEPMICRCSegment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public property so the parent count is incremented through either path.
    ''' </summary>
    Private Property _NGEPMICRCSegment_Required() As Boolean Implements _NGEPMICRCSegment.Required
        Get
            _NGEPMICRCSegment_Required = Me.Required
        End Get
        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICRCSegment_SegName() As String Implements _NGEPMICRCSegment.SegName
        Get
            _NGEPMICRCSegment_SegName = "CRC"
        End Get
    End Property
#End Region

End Class

#End Region

#Region "End of NGEPMCCRCSegments"

''' <summary>
''' Holds the single formatter shared by all three CRC variants through the interface.
''' </summary>
Module modCRCSegment
    ''' <summary>
    ''' Builds the element text by always emitting CRC01 to CRC03, then appending CRC04 to CRC07
    ''' only up to the last element that is not empty; neither parameter is reassigned, so the ByRef
    ''' arguments are only read.
    ''' </summary>
    Public Function SuppressPrintFields(ByRef objICRCSegment As _NGEPMICRCSegment,
                                        ByRef sFieldDelimiter As String) As String
        ' Every element is read through the interface getter, so the order below controls only the
        ' text built, not any state; the getters shown change nothing when read.
        With objICRCSegment
            'CRC*9A*N*ST*~
            SuppressPrintFields = .CRC01 & sFieldDelimiter & .CRC02 & sFieldDelimiter & .CRC03
            ' Concatenation binds tighter than =, so the joined text is compared, and VB treats
            ' Nothing and "" as equal here; the chain therefore finds the last non-empty element,
            ' e.g. CRC04 "", CRC05 "NU", CRC06 and CRC07 empty passes the third test and gives
            ' "ZZ*Y*AV**NU".
            If .CRC04 & .CRC05 & .CRC06 & .CRC07 = Nothing Then
                'do nothing
            ElseIf .CRC05 & .CRC06 & .CRC07 = Nothing Then
                ' Only CRC04 has text, so one extra element is appended, e.g. "ZZ*Y*AV*NU".
                SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .CRC04
            ElseIf .CRC06 & .CRC07 = Nothing Then
                ' CRC05 is the last element with text; an empty CRC04 before it is still emitted,
                ' which keeps later elements in their positions.
                SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .CRC04 & sFieldDelimiter & .CRC05
            ElseIf .CRC07 = Nothing Then
                ' CRC06 is the last element with text; CRC04 and CRC05 are emitted whether or not
                ' they are empty.
                SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .CRC04 & sFieldDelimiter & .CRC05 & sFieldDelimiter & .CRC06
            Else
                ' CRC07 has text, so all seven elements are joined, giving six delimiters in
                ' total.
                SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .CRC04 & sFieldDelimiter & .CRC05 & sFieldDelimiter & .CRC06 & sFieldDelimiter & .CRC07
            End If
        End With
    End Function
End Module
#End Region
