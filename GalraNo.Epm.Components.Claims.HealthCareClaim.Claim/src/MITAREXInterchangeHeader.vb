' Models an interchange envelope header with typed settings for qualifiers, identifiers, dates,
' separators and flags, and owns the collection of functional groups plus the closing trailer.
' Private members implement _NGEPMIISASegment and translate between the typed values and the text
' codes of elements ISA01 to ISA16. Enum qualifiers go through Select Case tables in both
' directions, and plain strings pass through unchanged. Most setters ignore an unknown code and
' keep the previous value, while the ISA15 setter throws. SetCount must be called after every
' functional group is added so the trailer's group count matches.
Option Strict On
Option Explicit On

Public Class MITAREXInterchangeHeader
    Implements _NGEPMIISASegment

    ''' <summary>
    ''' Qualifiers are kept as enum members; they become text codes only in the ISA element getters,
    ''' and only the members listed there produce a code.
    ''' </summary>
    Private meAuthInfoQual As NGEPMCISASegments.ISASegmentAuthInfoQualConstants
    Private meSecurityInfoQual As NGEPMCISASegments.ISASegmentSecurityInfoQualConstants
    Private meSenderIDQual As NGEPMCISASegments.ISASegmentSenderIDQualConstants
    Private meReceiverIDQual As NGEPMCISASegments.ISASegmentReceiverIDQualConstants
    Private meAcknowledgment As NGEPMCISASegments.ISASegmentAcknowledgmentRqst
    ''' <summary>
    ''' Owned functional group collection, created with the header; GSSegments always returns this
    ''' instance and SetCount reads its Count.
    ''' </summary>
    Private mobjGSSegments As New NGEPMCGSSegments
    ''' <summary>
    ''' Owned trailer; InterchangeTrailer and the IEASegment member both return this same instance.
    ''' </summary>
    Private mobjInterChgTrailer As New MITAREXInterchangeTrailer
    Private meUsageInd As NGEPMCISASegments.ISASegmentUsageInd
    ''' <summary>
    ''' Plain string settings. msRepetitionSep backs both ControlStandardsID and
    ''' RepetitionSeparator, and msControlVersionNumber starts at "00401", so ISA12 has a value even
    ''' when it is never set.
    ''' </summary>
    Private msAuthInfo As String,
            msSecurityInfo As String,
            msSenderID As String,
            msReceiverID As String,
            msDate As String,
            msTime As String,
            msControlNbr As String,
            msCompElemSep As String,
            msRepetitionSep As String,
            msControlVersionNumber As String = "00401"

    ''' <summary>
    ''' Copies the number of functional groups into the trailer; for example, two AddGroupHeader
    ''' calls followed by SetCount give FunctionalGroups 2. Groups added later are not counted until
    ''' SetCount runs again.
    ''' </summary>
    Sub SetCount()

        mobjInterChgTrailer.FunctionalGroups = mobjGSSegments.Count

    End Sub



    ''' <summary>
    ''' Returns the same owned collection on every call; groups are created through its
    ''' AddGroupHeader, which numbers each new group from the collection's count.
    ''' </summary>
    Public ReadOnly Property GSSegments As NGEPMCGSSegments
        Get
            GSSegments = mobjGSSegments
        End Get
    End Property

    ''' <summary>
    ''' Same instance that IEASegment hands out, so a change made through either path is seen by the
    ''' other.
    ''' </summary>
    Public ReadOnly Property InterchangeTrailer As MITAREXInterchangeTrailer
        Get
            InterchangeTrailer = mobjInterChgTrailer
        End Get
    End Property


    ''' <summary>
    ''' Stored as an enum; the ISA01 getter turns only its two listed members into a code and gives
    ''' an empty string for any other value.
    ''' </summary>
    Public Property AuthInfoQual As NGEPMCISASegments.ISASegmentAuthInfoQualConstants
        Get
            AuthInfoQual = meAuthInfoQual
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentAuthInfoQualConstants)
            meAuthInfoQual = Value

        End Set
    End Property

    ''' <summary>
    ''' The ISA03 getter maps only the None and Password members; any other value is written as an
    ''' empty string.
    ''' </summary>
    Public Property SecurityInfoQual As NGEPMCISASegments.ISASegmentSecurityInfoQualConstants
        Get
            SecurityInfoQual = meSecurityInfoQual
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentSecurityInfoQualConstants)
            meSecurityInfoQual = Value

        End Set
    End Property

    ''' <summary>
    ''' Feeds the ISA05 lookup table; a member missing from that table makes ISA05 return Nothing.
    ''' </summary>
    Public Property SenderIDQual As NGEPMCISASegments.ISASegmentSenderIDQualConstants
        Get
            SenderIDQual = meSenderIDQual
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentSenderIDQualConstants)
            meSenderIDQual = Value

        End Set
    End Property

    ''' <summary>
    ''' Feeds the ISA07 lookup table, which mirrors the sender table but uses the receiver enum.
    ''' </summary>
    Public Property ReceiverIDQual As NGEPMCISASegments.ISASegmentReceiverIDQualConstants
        Get
            ReceiverIDQual = meReceiverIDQual
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentReceiverIDQualConstants)
            meReceiverIDQual = Value
        End Set
    End Property

    Public Property AuthInfo As String
        Get
            AuthInfo = msAuthInfo
        End Get
        Set(ByVal Value As String)
            msAuthInfo = Value
        End Set
    End Property

    Public Property SenderID As String
        Get
            SenderID = msSenderID
        End Get
        Set(ByVal Value As String)
            msSenderID = Value
        End Set
    End Property

    Public Property InterChangeDate As String
        Get
            InterChangeDate = msDate
        End Get
        Set(ByVal Value As String)
            msDate = Value
        End Set
    End Property

    Public Property InterChangeTime As String
        Get
            InterChangeTime = msTime
        End Get
        Set(ByVal Value As String)
            msTime = Value
        End Set
    End Property


    Public Property ReceiverID As String
        Get
            ReceiverID = msReceiverID
        End Get
        Set(ByVal Value As String)
            msReceiverID = Value
        End Set
    End Property

    Public Property SecurityInfo As String
        Get
            SecurityInfo = msSecurityInfo
        End Get
        Set(ByVal Value As String)
            msSecurityInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares msRepetitionSep with RepetitionSeparator. The getter returns "U" while that field is
    ''' Nothing or empty, because VB's string = treats Nothing as equal to String.Empty; otherwise
    ''' it returns the stored text, so after RepetitionSeparator is set to "^" this returns "^".
    ''' Setting it also changes RepetitionSeparator and ISA11.
    ''' </summary>
    Public Property ControlStandardsID As String
        Get
            If msRepetitionSep = String.Empty Then
                ControlStandardsID = "U"
            Else
                ControlStandardsID = msRepetitionSep
            End If
        End Get
        Set(ByVal Value As String)
            msRepetitionSep = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at "00401" from the field initializer and is returned unchanged as ISA12.
    ''' </summary>
    Public Property ControlVersionNbr As String
        Get
            ControlVersionNbr = msControlVersionNumber
        End Get
        Set(ByVal Value As String)
            msControlVersionNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Header control number only; nothing in this class copies it into the trailer.
    ''' </summary>
    Public Property ControlNbr As String
        Get
            ControlNbr = msControlNbr
        End Get
        Set(ByVal Value As String)
            msControlNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as an enum; ISA14 writes it out as its underlying number and reads it back through
    ''' CInt.
    ''' </summary>
    Public Property AcknowledgmentRqst As NGEPMCISASegments.ISASegmentAcknowledgmentRqst
        Get
            AcknowledgmentRqst = meAcknowledgment
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentAcknowledgmentRqst)
            meAcknowledgment = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the Prod and Test members produce an ISA15 code; any other value makes ISA15 return
    ''' Nothing.
    ''' </summary>
    Public Property UsageInd As NGEPMCISASegments.ISASegmentUsageInd
        Get
            UsageInd = meUsageInd
        End Get
        Set(ByVal Value As NGEPMCISASegments.ISASegmentUsageInd)
            meUsageInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Returned unchanged as ISA16.
    ''' </summary>
    Public Property ComponentElementSep As String
        Get
            ComponentElementSep = msCompElemSep
        End Get
        Set(ByVal Value As String)
            msCompElemSep = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the raw field, which is Nothing until set, so it gives no "U" fallback; ISA11 reads
    ''' through this property rather than ControlStandardsID.
    ''' </summary>
    Public Property RepetitionSeparator As String
        Get
            RepetitionSeparator = msRepetitionSep
        End Get
        Set(ByVal Value As String)
            msRepetitionSep = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same collection as GSSegments; it carries no Implements clause, so it is
    ''' reachable only inside this class.
    ''' </summary>
    Private ReadOnly Property __NGEPMIISASegment_GSSegments() As NGEPMCGSSegments
        Get
            __NGEPMIISASegment_GSSegments = GSSegments
        End Get
    End Property

    ''' <summary>
    ''' Gives interface callers the owned trailer typed as _NGEPMIIEASegment.
    ''' </summary>
    Private ReadOnly Property __NGEPMIISASegment_IEASegment() As _NGEPMIIEASegment Implements _NGEPMIISASegment.IEASegment
        Get
            __NGEPMIISASegment_IEASegment = InterchangeTrailer
        End Get
    End Property

    ''' <summary>
    ''' The getter maps None to "00" and AdditionalData to "03", and anything else to an empty
    ''' string. The setter accepts only those two codes, so a call such as ISA01 = "01" leaves the
    ''' previous qualifier in place without an error.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA01() As String Implements _NGEPMIISASegment.ISA01
        Get
            Select Case AuthInfoQual
                Case NGEPMCISASegments.ISASegmentAuthInfoQualConstants.ISASegmentAuthInfoQualNone
                    __NGEPMIISASegment_ISA01 = "00"
                Case NGEPMCISASegments.ISASegmentAuthInfoQualConstants.ISASegmentAuthInfoQualAdditionalData
                    __NGEPMIISASegment_ISA01 = "03"
                Case Else
                    __NGEPMIISASegment_ISA01 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)

            Select Case Value
                Case "00"
                    AuthInfoQual = NGEPMCISASegments.ISASegmentAuthInfoQualConstants.ISASegmentAuthInfoQualNone
                Case "03"
                    AuthInfoQual = NGEPMCISASegments.ISASegmentAuthInfoQualConstants.ISASegmentAuthInfoQualAdditionalData

            End Select

        End Set

    End Property

    ''' <summary>
    ''' Passes AuthInfo through unchanged; no padding or length rule is applied here.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA02() As String Implements _NGEPMIISASegment.ISA02
        Get
            __NGEPMIISASegment_ISA02 = AuthInfo
        End Get
        Set(ByVal Value As String)

            AuthInfo = Value

        End Set

    End Property

    ''' <summary>
    ''' Same pattern as ISA01 with the codes "00" for None and "01" for Password; any other code
    ''' written in is ignored.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA03() As String Implements _NGEPMIISASegment.ISA03
        Get
            Select Case SecurityInfoQual
                Case NGEPMCISASegments.ISASegmentSecurityInfoQualConstants.ISASegmentSecurityInfoQualNone
                    __NGEPMIISASegment_ISA03 = "00"
                Case NGEPMCISASegments.ISASegmentSecurityInfoQualConstants.ISASegmentSecurityInfoQualPassword
                    __NGEPMIISASegment_ISA03 = "01"
                Case Else
                    __NGEPMIISASegment_ISA03 = String.Empty

            End Select
        End Get
        Set(ByVal Value As String)

            Select Case Value
                Case "00"
                    SecurityInfoQual = NGEPMCISASegments.ISASegmentSecurityInfoQualConstants.ISASegmentSecurityInfoQualNone
                Case "01"
                    SecurityInfoQual = NGEPMCISASegments.ISASegmentSecurityInfoQualConstants.ISASegmentSecurityInfoQualPassword
            End Select


        End Set

    End Property

    ''' <summary>
    ''' Passes SecurityInfo through unchanged.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA04() As String Implements _NGEPMIISASegment.ISA04
        Get
            __NGEPMIISASegment_ISA04 = SecurityInfo
        End Get
        Set(ByVal Value As String)


            SecurityInfo = Value

        End Set

    End Property

    ''' <summary>
    ''' The getter and setter hold the same nine-entry table in opposite directions, so adding or
    ''' changing a qualifier means editing both; for example, TaxID reads as "30", and writing "30"
    ''' sets TaxID. An unmapped enum value reads as Nothing, and an unknown code written in is
    ''' ignored, leaving SenderIDQual as it was.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA05() As String Implements _NGEPMIISASegment.ISA05
        Get
            Select Case SenderIDQual
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualDuns
                    __NGEPMIISASegment_ISA05 = "01"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualDunsPlus
                    __NGEPMIISASegment_ISA05 = "14"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualHIN
                    __NGEPMIISASegment_ISA05 = "20"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualCarrierID
                    __NGEPMIISASegment_ISA05 = "27"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualFiscalIntermed
                    __NGEPMIISASegment_ISA05 = "28"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualMedicareProvider
                    __NGEPMIISASegment_ISA05 = "29"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualTaxID
                    __NGEPMIISASegment_ISA05 = "30"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualNAICCode
                    __NGEPMIISASegment_ISA05 = "33"
                Case NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualMutuallyDefined
                    __NGEPMIISASegment_ISA05 = "ZZ"
                Case Else
                    __NGEPMIISASegment_ISA05 = Nothing     'If Value = "" we will get here - would like a required element error but I do not see where claims has a check for that
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "01"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualDuns
                Case "14"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualDunsPlus
                Case "20"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualHIN
                Case "27"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualCarrierID
                Case "28"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualFiscalIntermed
                Case "29"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualMedicareProvider
                Case "30"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualTaxID
                Case "33"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualNAICCode
                Case "ZZ"
                    SenderIDQual = NGEPMCISASegments.ISASegmentSenderIDQualConstants.ISASegmentSenderIDQualMutuallyDefined
            End Select
        End Set

    End Property

    ''' <summary>
    ''' Passes SenderID through unchanged.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA06() As String Implements _NGEPMIISASegment.ISA06
        Get
            __NGEPMIISASegment_ISA06 = SenderID
        End Get
        Set(ByVal Value As String)

            SenderID = Value

        End Set

    End Property

    ''' <summary>
    ''' Same nine codes as ISA05 but keyed on the receiver enum; the two tables are separate, so a
    ''' change to one has to be repeated in the other.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA07() As String Implements _NGEPMIISASegment.ISA07


        Get
            Select Case ReceiverIDQual
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualDuns
                    __NGEPMIISASegment_ISA07 = "01"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualDunsPlus
                    __NGEPMIISASegment_ISA07 = "14"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualHIN
                    __NGEPMIISASegment_ISA07 = "20"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualCarrierID
                    __NGEPMIISASegment_ISA07 = "27"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualFiscalIntermed
                    __NGEPMIISASegment_ISA07 = "28"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualMedicareProvider
                    __NGEPMIISASegment_ISA07 = "29"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualTaxID
                    __NGEPMIISASegment_ISA07 = "30"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualNAICCode
                    __NGEPMIISASegment_ISA07 = "33"
                Case NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualMutuallyDefined
                    __NGEPMIISASegment_ISA07 = "ZZ"
                Case Else
                    __NGEPMIISASegment_ISA07 = Nothing    'If Value = "" we will get here - Would like an required element errror but I do not see ehere claims has a syntax check for that
            End Select
        End Get
        Set(ByVal Value As String)

            Select Case Value
                Case "01"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualDuns
                Case "14"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualDunsPlus
                Case "20"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualHIN
                Case "27"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualCarrierID
                Case "28"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualFiscalIntermed
                Case "29"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualMedicareProvider
                Case "30"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualTaxID
                Case "33"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualNAICCode
                Case "ZZ"
                    ReceiverIDQual = NGEPMCISASegments.ISASegmentReceiverIDQualConstants.ISASegmentReceiverIDQualMutuallyDefined
            End Select

        End Set

    End Property

    ''' <summary>
    ''' Passes ReceiverID through unchanged.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA08() As String Implements _NGEPMIISASegment.ISA08
        Get
            __NGEPMIISASegment_ISA08 = ReceiverID
        End Get
        Set(ByVal Value As String)

            ReceiverID = Value

        End Set

    End Property

    ''' <summary>
    ''' Stored and returned as given; the caller supplies the date already formatted.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA09() As String Implements _NGEPMIISASegment.ISA09
        Get
            __NGEPMIISASegment_ISA09 = InterChangeDate
        End Get
        Set(ByVal Value As String)

            InterChangeDate = Value

        End Set

    End Property

    ''' <summary>
    ''' Stored and returned as given; the caller supplies the time already formatted.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA10() As String Implements _NGEPMIISASegment.ISA10
        Get
            __NGEPMIISASegment_ISA10 = InterChangeTime
        End Get
        Set(ByVal Value As String)

            InterChangeTime = Value

        End Set

    End Property

    ''' <summary>
    ''' Reads RepetitionSeparator, so an unset separator gives Nothing here even though
    ''' ControlStandardsID would report "U"; writing it updates the field those two properties
    ''' share.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA11() As String Implements _NGEPMIISASegment.ISA11


        Get
            __NGEPMIISASegment_ISA11 = RepetitionSeparator
        End Get
        Set(ByVal Value As String)

            RepetitionSeparator = Value

        End Set

    End Property

    ''' <summary>
    ''' Returns "00401" unless a caller has overwritten it through this member or ControlVersionNbr.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA12() As String Implements _NGEPMIISASegment.ISA12


        Get
            __NGEPMIISASegment_ISA12 = ControlVersionNbr
        End Get
        Set(ByVal Value As String)

            ControlVersionNbr = Value

        End Set
    End Property

    ''' <summary>
    ''' Shares msControlNbr with ControlNbr.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA13() As String Implements _NGEPMIISASegment.ISA13
        Get
            __NGEPMIISASegment_ISA13 = ControlNbr
        End Get
        Set(ByVal Value As String)
            ControlNbr = Value

        End Set

    End Property

    ''' <summary>
    ''' CStr on the enum gives its underlying number as text. The setter's CInt throws an
    ''' InvalidCastException for non-numeric text, and CType to the enum does not check that the
    ''' number matches a defined member, so any integer is stored.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA14() As String Implements _NGEPMIISASegment.ISA14
        Get
            __NGEPMIISASegment_ISA14 = CStr(AcknowledgmentRqst)
        End Get
        Set(ByVal Value As String)
            AcknowledgmentRqst = CType(CInt(Value), NGEPMCISASegments.ISASegmentAcknowledgmentRqst)

        End Set

    End Property

    ''' <summary>
    ''' Maps Prod to "P" and Test to "T"; any other stored value reads as Nothing.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA15() As String Implements _NGEPMIISASegment.ISA15
        Get
            Select Case UsageInd
                Case NGEPMCISASegments.ISASegmentUsageInd.ISASegmentUsageIndProd
                    __NGEPMIISASegment_ISA15 = "P"
                Case NGEPMCISASegments.ISASegmentUsageInd.ISASegmentUsageIndTest
                    __NGEPMIISASegment_ISA15 = "T"
                Case Else
                    __NGEPMIISASegment_ISA15 = Nothing
            End Select


        End Get
        Set(ByVal Value As String)
            ' Unlike the other qualifier setters here, this one rejects an unknown code with an
            ' ArgumentException instead of ignoring it, so for example "p" in lower case fails.
            Select Case Value
                Case "P"
                    UsageInd = NGEPMCISASegments.ISASegmentUsageInd.ISASegmentUsageIndProd
                Case "T"
                    UsageInd = NGEPMCISASegments.ISASegmentUsageInd.ISASegmentUsageIndTest
                Case Else
                    Throw New ArgumentException("Unexpected value of '" + Value + "' for NGEPMIISASegment_ISA15")
            End Select


        End Set

    End Property

    ''' <summary>
    ''' Passes ComponentElementSep through unchanged.
    ''' </summary>
    Private Property __NGEPMIISASegment_ISA16() As String Implements _NGEPMIISASegment.ISA16


        Get
            __NGEPMIISASegment_ISA16 = ComponentElementSep
        End Get
        Set(ByVal Value As String)
            ComponentElementSep = Value
        End Set

    End Property

    ''' <summary>
    ''' Fixed segment tag; the placeholder NGEPMIISASegment returns an empty string here instead.
    ''' </summary>
    Private ReadOnly Property __NGEPMIISASegment_SegName() As String Implements _NGEPMIISASegment.SegName
        Get
            __NGEPMIISASegment_SegName = "ISA"
        End Get

    End Property

End Class
