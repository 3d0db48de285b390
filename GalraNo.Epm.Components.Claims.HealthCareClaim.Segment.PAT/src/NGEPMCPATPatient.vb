' Holds the data of one PAT segment of a health care claim as typed values and exposes it through
' the _NGEPMIPATSegment interface as PAT01 to PAT09 string codes. Public properties store enums
' and strings, and the private interface properties translate them to and from codes with Select
' Case tables. PrintsegmentString hands the whole object to SuppressPrintFields, which reads those
' interface properties back to build the delimited segment text. SegmentParent is shared with a
' parent object and must be assigned before Required is set to True, because that setter counts
' the segment on the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCPATPatient


    Implements _NGEPMIPATSegment



#Region "Constructors/destructors"

    ''' <summary>
    ''' Sets nothing, so mobjSegParent starts as Nothing until SegmentParent is assigned.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Parent whose segment count the Required setter raises; it is assigned from outside through
    ''' SegmentParent.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent


#End Region

#Region "Properties"

    Public Property SegmentParent As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property


    Private mbRequired As Boolean
    ''' <summary>
    ''' The stored flag is also what the interface Required returns, so both views always agree.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            ' Each assignment of True calls IncrementSegmentCount again, so setting True twice
            ' counts the segment twice, and setting False later does not lower the count. If
            ' SegmentParent is still Nothing, this line throws a NullReferenceException.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Typed relationship value that PAT01 converts to and from its code, for example Child to "19"
    ''' and "19" back to Child.
    ''' </summary>
    Private mePATIndividualRelatCode As NGEPMCPATSegments.PATIndividualRelatCode
    Public Property IndividualRelatCode() As NGEPMCPATSegments.PATIndividualRelatCode
        Get
            Return mePATIndividualRelatCode
        End Get
        Set(ByVal value As NGEPMCPATSegments.PATIndividualRelatCode)
            mePATIndividualRelatCode = value
        End Set
    End Property

    Private meDTPQual As NGEPMCPATSegments.PATDateTimePeriodFmtQual
    Public Property DateTimePeriodQual() As NGEPMCPATSegments.PATDateTimePeriodFmtQual
        Get
            Return meDTPQual
        End Get
        Set(ByVal value As NGEPMCPATSegments.PATDateTimePeriodFmtQual)
            meDTPQual = value
        End Set
    End Property

    ''' <summary>
    ''' Text carried unchanged into PAT06; nothing checks it against the format named by
    ''' DateTimePeriodQual.
    ''' </summary>
    Private msDateTime As String
    Public Property DateTimePeriod() As String
        Get
            Return msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    Private meUnitForMeasure As NGEPMCPATSegments.PATUnitForMeasurement
    Public Property UnitForMeasure() As NGEPMCPATSegments.PATUnitForMeasurement
        Get
            Return meUnitForMeasure
        End Get
        Set(ByVal value As NGEPMCPATSegments.PATUnitForMeasurement)
            meUnitForMeasure = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text and emitted unchanged as PAT08, with no numeric check or conversion; its unit
    ''' comes only from UnitForMeasure.
    ''' </summary>
    Private msWeight As String
    Public Property Weight() As String
        Get
            Return msWeight
        End Get
        Set(ByVal value As String)
            msWeight = value
        End Set
    End Property

    Private meResponseCode As NGEPMCPATSegments.PATResponseCode
    Public Property ResponseCode() As NGEPMCPATSegments.PATResponseCode
        Get
            Return meResponseCode
        End Get
        Set(ByVal value As NGEPMCPATSegments.PATResponseCode)
            meResponseCode = value
        End Set
    End Property

#Region "NGEPMIPATSegment-interface properties"

    ''' <summary>
    ''' Private, so it can be reached only through an _NGEPMIPATSegment reference, which is how
    ''' SuppressPrintFields reads it. The getter and setter use the same table in opposite
    ''' directions: Spouse maps to "01" and "01" maps back to Spouse. G8 is the only non-numeric
    ''' code.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT01() As String Implements _NGEPMIPATSegment.PAT01
        Get
            Select Case mePATIndividualRelatCode
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSpouse
                    Return "01"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeGFOrGM
                    Return "04"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeGSOrGD
                    Return "05"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeNephOrNiece
                    Return "07"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeAdoptedChild
                    Return "09"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeFosterChild
                    Return "10"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeWard
                    Return "15"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeStepSOrStepD
                    Return "17"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeChild
                    Return "19"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeEmployee
                    Return "20"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeUnknown
                    Return "21"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeHandicap
                    Return "22"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSponsored
                    Return "23"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeDep
                    Return "24"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSO
                    Return "29"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeMother
                    Return "32"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeFather
                    Return "33"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOtherAdult
                    Return "34"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeEmancipated
                    Return "36"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOrganDonor
                    Return "39"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeCadaverDonor
                    Return "40"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeInjuredPlaintiff
                    Return "41"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeChildNoResp
                    Return "43"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeLifePartner
                    Return "53"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeDependent
                    Return "76"
                Case NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOtherRelat
                    Return "G8"
            End Select
            ' Any enum value not listed above yields Nothing, which SuppressPrintFields treats as
            ' an empty field.
            Return Nothing
        End Get
        Set(ByVal value As String)
            ' Unlike the other code setters, which fall back to a None value, this one rejects an
            ' unknown code. The assignment goes through the IndividualRelatCode property, so any
            ' logic added to that setter also runs here.
            Select Case value
                Case "01"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSpouse
                Case "04"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeGFOrGM
                Case "05"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeGSOrGD
                Case "07"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeNephOrNiece
                Case "09"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeAdoptedChild
                Case "10"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeFosterChild
                Case "15"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeWard
                Case "17"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeStepSOrStepD
                Case "19"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeChild
                Case "20"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeEmployee
                Case "21"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeUnknown
                Case "22"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeHandicap
                Case "23"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSponsored
                Case "24"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeDep
                Case "29"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeSO
                Case "32"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeMother
                Case "33"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeFather
                Case "34"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOtherAdult
                Case "36"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeEmancipated
                Case "39"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOrganDonor
                Case "40"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeCadaverDonor
                Case "41"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeInjuredPlaintiff
                Case "43"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeChildNoResp
                Case "53"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeLifePartner
                Case "76"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeDependent
                Case "G8"
                    IndividualRelatCode = NGEPMCPATSegments.PATIndividualRelatCode.mmPATIndividualRelatCodeOtherRelat
                ' Nothing and empty strings also land here, so the relationship cannot be cleared
                ' through the interface.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPATSegment_PAT01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' PAT02 to PAT04 always read as String.Empty and drop whatever is assigned. In the printed
    ''' segment they show up only as empty positions between delimiters, when a later field has a
    ''' value.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT02() As String Implements _NGEPMIPATSegment.PAT02
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMIPATSegment_PAT03() As String Implements _NGEPMIPATSegment.PAT03
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMIPATSegment_PAT04() As String Implements _NGEPMIPATSegment.PAT04
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Only the CCYYMMDD qualifier has a code. "D8" selects it, and any other input, including
    ''' Nothing, resets the qualifier to None, which then reads back as Nothing.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT05() As String Implements _NGEPMIPATSegment.PAT05
        Get
            Select Case DateTimePeriodQual
                Case NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualCCYYMMDD
                    Return "D8"
            End Select
            Return Nothing
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "D8"
                    DateTimePeriodQual = NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualCCYYMMDD
                Case Else
                    DateTimePeriodQual = NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reads DateTimePeriod, while a value assigned through the interface is dropped, so the date
    ''' text can be set only through the public DateTimePeriod property.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT06() As String Implements _NGEPMIPATSegment.PAT06
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Pound uses the numeric code "01" and gram uses "GR". An unrecognised input sets None, which
    ''' reads back as Nothing, so such a value becomes an empty field instead of raising an error.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT07() As String Implements _NGEPMIPATSegment.PAT07
        Get
            Select Case UnitForMeasure
                Case NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementGram
                    Return "GR"
                Case NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementPound
                    Return "01"
            End Select
            Return Nothing
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "GR"
                    UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementGram
                Case "01"
                    UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementPound
                Case Else
                    UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The only coded field passed through unchanged in both directions.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT08() As String Implements _NGEPMIPATSegment.PAT08
        Get
            Return Weight
        End Get
        Set(ByVal value As String)
            Weight = value
        End Set
    End Property

    ''' <summary>
    ''' Only a Yes answer has a code. "Y" selects it, and any other input, such as "N", becomes None
    ''' and prints as an empty field.
    ''' </summary>
    Private Property _NGEPMIPATSegment_PAT09() As String Implements _NGEPMIPATSegment.PAT09
        Get
            Select Case ResponseCode
                Case NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeYes
                    Return "Y"
            End Select
            Return Nothing
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "Y"
                    ResponseCode = NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeYes
                Case Else
                    ResponseCode = NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Builds the segment text by passing this object, seen through the interface, to
    ''' SuppressPrintFields, which drops trailing empty fields. With delimiter "*", PAT01 "01",
    ''' PAT07 "01", PAT08 "150" and every other field empty, the result is "01******01*150".
    ''' </summary>
    Private Overloads ReadOnly Property _NGEPMIPATSegment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPATSegment.PrintsegmentString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public Required, so setting True through the interface also raises the
    ''' parent's segment count.
    ''' </summary>
    Private Property _NGEPMIPATSegment_Required() As Boolean Implements _NGEPMIPATSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed segment identifier. SuppressPrintFields does not write it, so PrintsegmentString
    ''' output starts with PAT01.
    ''' </summary>
    Private ReadOnly Property _NGEPMIPATSegment_SegName() As String Implements _NGEPMIPATSegment.SegName
        Get
            Return "PAT"
        End Get
    End Property
#End Region

#End Region

End Class
