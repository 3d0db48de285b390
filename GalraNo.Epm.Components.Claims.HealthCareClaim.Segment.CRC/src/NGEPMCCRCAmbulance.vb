' Holds the answers for one CRC segment whose category code is the fixed "07", and converts them
' between typed enum values and the short strings read and written through the _NGEPMICRCSegment
' interface. Callers either set the public ResponseCode and ConditionalIndicator03 to 07
' properties directly, or assign strings to the interface members CRC02 to CRC07, which translate
' into the same six backing fields; reads run the translation the other way. The SegmentParent
' reference is shared state that must be assigned before Required is set to True, because that
' setter calls the parent to raise its segment count. Building the delimited output is handed to
' modCRCSegment.SuppressPrintFields together with this object and the caller's delimiter. Option
' Strict Off allows implicit narrowing conversions and late binding anywhere in the file.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment

''' <summary>
''' Stores one yes/no answer, five indicator slots, a required flag and a parent link. The interface
''' members are declared Private, so outside code reaches the string forms only through an
''' _NGEPMICRCSegment reference, while the typed enum properties stay public on the class itself.
''' </summary>
Public Class NGEPMCCRCAmbulance
    Implements _NGEPMICRCSegment

    'local variable(s) to hold property value(s)
    Private meResponseCd As NGEPMCCRCSegments.CRCResponseCodeConstants
    'local variable(s) to hold property value(s)
    Private meConditionInd03 As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
    'local variable(s) to hold property value(s)
    Private meConditionInd04 As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
    'local variable(s) to hold property value(s)
    Private meConditionInd05 As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
    'local variable(s) to hold property value(s)
    Private meConditionInd06 As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
    'local variable(s) to hold property value(s)
    Private meConditionInd07 As NGEPMCCRCSegments.CRCConditionalIndicatorConstants

    'local variable(s) to hold property value(s)
    Private mbRequired As Boolean

    'local variable to hold the value of the object
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Parent that receives segment-count increments. Nothing here checks it, so it stays Nothing
    ''' until a caller assigns it, and the Required setter depends on it having been assigned first.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            ' Replacing the parent moves nothing across: increments already sent to the previous
            ' parent stay there, and only later True assignments to Required reach the new one.
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Flag marking the segment as required. Reads return whatever was last stored, and the
    ''' interface Required member routes through this same property, so both paths share one flag
    ''' and one side effect.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the parent is called, so if the parent call throws,
            ' Required already reads True even though no count was added.
            mbRequired = Value

            ' Only a True assignment touches the parent. Each one calls IncrementSegmentCount, so
            ' assigning True twice adds two to the count, while assigning False never takes
            ' anything away.
            If mbRequired = True Then
                ' Throws a NullReferenceException when SegmentParent has not been assigned, since
                ' mobjSegParent is then Nothing; assign the parent before marking the segment
                ' required.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Category code this class reports as CRC01. It is a constant, so it does not change with any
    ''' stored answer or indicator.
    ''' </summary>
    Public ReadOnly Property CodeCategory() As String
        Get
            CodeCategory = "07"
        End Get
    End Property

    ''' <summary>
    ''' Typed answer behind CRC02. The setter accepts any enum value without validation, but CRC02
    ''' renders only the Yes and No members; any other stored value reads back through the interface
    ''' as an empty string.
    ''' </summary>
    Public Property ResponseCode() As NGEPMCCRCSegments.CRCResponseCodeConstants
        Get
            ResponseCode = meResponseCd
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCResponseCodeConstants)
            ' Stored as given; the only writes from inside the class come from CRC02's setter,
            ' which only ever passes Yes or No.
            meResponseCd = Value
        End Set
    End Property

    ''' <summary>
    ''' First of five indicator slots, each with its own backing field and each translated by the
    ''' matching CRC03 to CRC07 member. The slots are independent of each other, so nothing stops
    ''' the same indicator from being stored in more than one of them.
    ''' </summary>
    Public Property ConditionalIndicator03() As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
        Get
            ConditionalIndicator03 = meConditionInd03
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorConstants)
            meConditionInd03 = Value
        End Set
    End Property

    ''' <summary>
    ''' Second indicator slot, read and written as a string through CRC04 using the same code table
    ''' as CRC03.
    ''' </summary>
    Public Property ConditionalIndicator04() As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
        Get
            ConditionalIndicator04 = meConditionInd04
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorConstants)
            meConditionInd04 = Value
        End Set
    End Property

    ''' <summary>
    ''' Third indicator slot, read and written as a string through CRC05 using the same code table
    ''' as CRC03.
    ''' </summary>
    Public Property ConditionalIndicator05() As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
        Get
            ConditionalIndicator05 = meConditionInd05
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorConstants)
            meConditionInd05 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fourth indicator slot, read and written as a string through CRC06 using the same code table
    ''' as CRC03.
    ''' </summary>
    Public Property ConditionalIndicator06() As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
        Get
            ConditionalIndicator06 = meConditionInd06
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorConstants)
            meConditionInd06 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fifth indicator slot, read and written as a string through CRC07 using the same code table
    ''' as CRC03.
    ''' </summary>
    Public Property ConditionalIndicator07() As NGEPMCCRCSegments.CRCConditionalIndicatorConstants
        Get
            ConditionalIndicator07 = meConditionInd07
        End Get
        Set(ByVal Value As NGEPMCCRCSegments.CRCConditionalIndicatorConstants)
            meConditionInd07 = Value
        End Set
    End Property

    ''' <summary>
    ''' Interface view of the category code: every read goes through CodeCategory, so CRC01 is "07"
    ''' on every instance of this class.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC01() As String Implements _NGEPMICRCSegment.CRC01
        Get
            ' The setter below has an empty body, so a string assigned to CRC01 is discarded and
            ' the next read still returns "07".
            _NGEPMICRCSegment_CRC01 = CodeCategory()
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Maps ResponseCode to a one-letter form and back. Reading always yields a string for any
    ''' stored value, but writing recognizes just two inputs.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC02() As String Implements _NGEPMICRCSegment.CRC02
        Get
            ' Yes gives "Y" and No gives "N"; any other stored value, such as one assigned
            ' directly through ResponseCode, falls to Case Else and yields String.Empty rather
            ' than Nothing.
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
            ' Only "Y" and "N" are matched, and there is no Case Else, so any other input,
            ' including Nothing or "", leaves the previous answer in place. Example: after setting
            ' "Y", setting "X" still reads back "Y".
            Select Case Value
                Case "Y"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
                Case "N"
                    ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Translates ConditionalIndicator03 to a two-character code and back using ten fixed pairs,
    ''' "01" to "09" and "60". The same table is repeated in CRC04 to CRC07, so changing one code
    ''' means editing all five getters and all five setters to keep them in step.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC03() As String Implements _NGEPMICRCSegment.CRC03
        Get
            ' The switch is over the enum value, so any member not listed in the cases below, and
            ' any out-of-range number, lands in Case Else.
            Select Case ConditionalIndicator03
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                    _NGEPMICRCSegment_CRC03 = "01"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                    _NGEPMICRCSegment_CRC03 = "02"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                    _NGEPMICRCSegment_CRC03 = "03"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                    _NGEPMICRCSegment_CRC03 = "04"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                    _NGEPMICRCSegment_CRC03 = "05"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                    _NGEPMICRCSegment_CRC03 = "06"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                    _NGEPMICRCSegment_CRC03 = "07"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                    _NGEPMICRCSegment_CRC03 = "08"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                    _NGEPMICRCSegment_CRC03 = "09"
                ' The only code outside the "01" to "09" run. Example: TransportFacility reads
                ' back as "60", and setting "60" stores TransportFacility again, so the pair
                ' round-trips.
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                    _NGEPMICRCSegment_CRC03 = "60"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
                    ' None reads back as Nothing, which differs from Case Else's String.Empty. A
                    ' caller testing with Is Nothing sees the two cases differently, even though
                    ' VB's = operator treats Nothing and "" as equal.
                    _NGEPMICRCSegment_CRC03 = Nothing
                Case Else
                    _NGEPMICRCSegment_CRC03 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Matches only the exact strings listed, so a code written without its leading zero
            ' does not match. Example: setting "6" stores None, and the getter then returns
            ' Nothing rather than "06".
            Select Case Value
                Case "01"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                Case "02"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                Case "03"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                Case "04"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                Case "05"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                Case "06"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                Case "07"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                Case "08"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                Case "09"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                Case "60"
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                Case Else
                    ' Unlike CRC02's setter, unmatched input here replaces the old value with None
                    ' instead of keeping it, so assigning Nothing or "" is how a caller clears
                    ' this slot through the interface.
                    ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same two-way translation as CRC03, applied to ConditionalIndicator04, so "01" to "09" and
    ''' "60" are the accepted codes.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC04() As String Implements _NGEPMICRCSegment.CRC04
        Get
            Select Case ConditionalIndicator04
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                    _NGEPMICRCSegment_CRC04 = "01"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                    _NGEPMICRCSegment_CRC04 = "02"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                    _NGEPMICRCSegment_CRC04 = "03"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                    _NGEPMICRCSegment_CRC04 = "04"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                    _NGEPMICRCSegment_CRC04 = "05"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                    _NGEPMICRCSegment_CRC04 = "06"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                    _NGEPMICRCSegment_CRC04 = "07"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                    _NGEPMICRCSegment_CRC04 = "08"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                    _NGEPMICRCSegment_CRC04 = "09"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                    _NGEPMICRCSegment_CRC04 = "60"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
                    ' None again yields Nothing, while a value outside the table yields
                    ' String.Empty, matching CRC03's getter.
                    _NGEPMICRCSegment_CRC04 = Nothing
                Case Else
                    _NGEPMICRCSegment_CRC04 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Exact string match, as in CRC03: "06" stores TransportEmerg, while "6" or " 06" fall
            ' through to Case Else.
            Select Case Value
                Case "01"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                Case "02"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                Case "03"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                Case "04"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                Case "05"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                Case "06"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                Case "07"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                Case "08"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                Case "09"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                Case "60"
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                Case Else
                    ' Unmatched input resets the second slot to None, so the getter then returns
                    ' Nothing.
                    ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same two-way translation as CRC03, applied to ConditionalIndicator05 and its own backing
    ''' field.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC05() As String Implements _NGEPMICRCSegment.CRC05
        Get
            Select Case ConditionalIndicator05
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                    _NGEPMICRCSegment_CRC05 = "01"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                    _NGEPMICRCSegment_CRC05 = "02"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                    _NGEPMICRCSegment_CRC05 = "03"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                    _NGEPMICRCSegment_CRC05 = "04"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                    _NGEPMICRCSegment_CRC05 = "05"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                    _NGEPMICRCSegment_CRC05 = "06"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                    _NGEPMICRCSegment_CRC05 = "07"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                    _NGEPMICRCSegment_CRC05 = "08"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                    _NGEPMICRCSegment_CRC05 = "09"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                    _NGEPMICRCSegment_CRC05 = "60"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
                    ' None yields Nothing here too, so an empty slot and an unlisted value still
                    ' come back as different results.
                    _NGEPMICRCSegment_CRC05 = Nothing
                Case Else
                    _NGEPMICRCSegment_CRC05 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Example: setting "08" stores Hemorrhaging, and reading CRC05 afterwards returns
            ' "08".
            Select Case Value
                Case "01"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                Case "02"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                Case "03"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                Case "04"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                Case "05"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                Case "06"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                Case "07"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                Case "08"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                Case "09"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                Case "60"
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                Case Else
                    ' Unmatched input resets the third slot to None rather than keeping the
                    ' previous indicator.
                    ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same two-way translation as CRC03, applied to ConditionalIndicator06 and its own backing
    ''' field.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC06() As String Implements _NGEPMICRCSegment.CRC06
        Get
            Select Case ConditionalIndicator06
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                    _NGEPMICRCSegment_CRC06 = "01"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                    _NGEPMICRCSegment_CRC06 = "02"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                    _NGEPMICRCSegment_CRC06 = "03"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                    _NGEPMICRCSegment_CRC06 = "04"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                    _NGEPMICRCSegment_CRC06 = "05"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                    _NGEPMICRCSegment_CRC06 = "06"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                    _NGEPMICRCSegment_CRC06 = "07"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                    _NGEPMICRCSegment_CRC06 = "08"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                    _NGEPMICRCSegment_CRC06 = "09"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                    _NGEPMICRCSegment_CRC06 = "60"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
                    ' None yields Nothing, matching the other indicator getters.
                    _NGEPMICRCSegment_CRC06 = Nothing
                Case Else
                    _NGEPMICRCSegment_CRC06 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Example: setting "01" stores Admitted, and reading CRC06 afterwards returns "01".
            Select Case Value
                Case "01"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                Case "02"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                Case "03"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                Case "04"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                Case "05"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                Case "06"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                Case "07"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                Case "08"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                Case "09"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                Case "60"
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                Case Else
                    ' Unmatched input resets the fourth slot to None, so the getter then returns
                    ' Nothing.
                    ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same two-way translation as CRC03, applied to ConditionalIndicator07, the last of the five
    ''' slots.
    ''' </summary>
    Private Property _NGEPMICRCSegment_CRC07() As String Implements _NGEPMICRCSegment.CRC07
        Get
            Select Case ConditionalIndicator07
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                    _NGEPMICRCSegment_CRC07 = "01"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                    _NGEPMICRCSegment_CRC07 = "02"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                    _NGEPMICRCSegment_CRC07 = "03"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                    _NGEPMICRCSegment_CRC07 = "04"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                    _NGEPMICRCSegment_CRC07 = "05"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                    _NGEPMICRCSegment_CRC07 = "06"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                    _NGEPMICRCSegment_CRC07 = "07"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                    _NGEPMICRCSegment_CRC07 = "08"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                    _NGEPMICRCSegment_CRC07 = "09"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                    _NGEPMICRCSegment_CRC07 = "60"
                Case NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
                    ' None yields Nothing, matching the other indicator getters.
                    _NGEPMICRCSegment_CRC07 = Nothing
                Case Else
                    _NGEPMICRCSegment_CRC07 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Example: setting "09" stores AmbulanceSvc, and reading CRC07 afterwards returns
            ' "09".
            Select Case Value
                Case "01"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAdmitted
                Case "02"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedBefore
                Case "03"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorBedConfinedAfter
                Case "04"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorStretcher
                Case "05"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorUnconsciousShock
                Case "06"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportEmerg
                Case "07"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorPhysRestrained
                Case "08"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorHemorrhaging
                Case "09"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorAmbulanceSvc
                Case "60"
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorTransportFacility
                Case Else
                    ' Unmatched input resets the fifth slot to None, as in the four setters above.
                    ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicatorConstants.mmCRCConditionalIndicatorNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Backs the interface's PrintString, which takes the field delimiter as a parameter. The
    ''' delimiter is passed straight through, and the output text is built by the helper rather than
    ''' in this class.
    ''' </summary>
    Private ReadOnly Property _NGEPMICRCSegment_this(ByVal sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
        Get
            ' Me is passed as the argument, so whatever the helper reads comes from this
            ' instance's state at the moment of the call.
            _NGEPMICRCSegment_this = modCRCSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes the interface flag to the public Required property rather than to the field, so both
    ''' paths read and write the same flag.
    ''' </summary>
    Private Property _NGEPMICRCSegment_Required() As Boolean Implements _NGEPMICRCSegment.Required
        Get
            _NGEPMICRCSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Going through Required keeps the parent-count increment on the interface path as
            ' well, along with its need for a SegmentParent that is not Nothing.
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICRCSegment_SegName() As String Implements _NGEPMICRCSegment.SegName
        Get
            ' Segment identifier, the constant "CRC" for this class regardless of category, answer
            ' or indicators.
            _NGEPMICRCSegment_SegName = "CRC"
        End Get
    End Property
End Class
