' Holds the data of one SV1 service line of a health care claim and turns it into delimited
' segment text. NGEPMCSV1Service keeps typed values behind public properties, mostly enums from
' NGEPMCSV1Segments. The _NGEPMISV1Segment interface exposes each SV1 element as a string through
' private implementations that translate those enums to and from short codes. Reading the
' interface's default Item property calls SuppressPrintFields, which reads the string elements
' back through the interface, joins them with the caller's delimiters and strips empty trailing
' positions. Setting Required to True increments the segment count of the SegmentParent object, so
' the parent has to be assigned first.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Gives a string view of the SV1 elements. Two-digit suffixes after SV1 number the elements, and
''' four-digit ones number the subfields of the composite elements SV101 and SV107. Item takes the
''' element and subfield delimiters and returns the whole element text.
''' </summary>
Public Interface _NGEPMISV1Segment
    Default ReadOnly Property Item(sFieldDelimiter As String, sSubFieldDelimiter As String) As String
    ReadOnly Property SegName() As String
    Property SV10101() As String
    Property SV10102() As String
    Property SV10103() As String
    Property SV10104() As String
    Property SV10105() As String
    Property SV10106() As String
    Property SV10107() As String
    Property SV102() As String
    Property SV103() As String
    Property SV104() As String
    Property SV105() As String
    Property SV106() As String
    Property SV10701() As String
    Property SV10702() As String
    Property SV10703() As String
    Property SV10704() As String
    Property SV108() As String
    Property SV109() As String
    Property SV110() As String
    Property SV111() As String
    Property SV112() As String
    Property SV113() As String
    Property SV114() As String
    Property SV115() As String
    ReadOnly Property SV116() As String
    Property SV117() As String
    Property SV118() As String
    Property SV119() As String
    Property SV120() As String
    Property SV121() As String
    Property Required() As Boolean
End Interface

''' <summary>
''' Stores the service line in typed fields and implements the interface privately. Callers holding
''' the class use the typed public properties, while callers holding an _NGEPMISV1Segment reference
''' see only code strings.
''' </summary>
Public Class NGEPMCSV1Service
    Implements _NGEPMISV1Segment

    ''' <summary>
    ''' Enum-typed fields hold coded values; the interface getters turn them into codes and the
    ''' interface setters parse codes back into them.
    ''' </summary>
    Private meServiceIDQual As NGEPMCSV1Segments.SV1ServiceIDQual
    Private msProductID As String
    Private msProcedureMod As String
    Private msProcedureMod2 As String
    Private msProcedureMod3 As String
    Private msProcedureMod4 As String
    Private msMonetaryAmt As String
    Private msQuantity As String
    Private meUnitForMeasurement As NGEPMCSV1Segments.SV1UnitForMeasurement
    Private meEPSDTResponseCode As NGEPMCSV1Segments.SV1SituationalResponseCodes
    Private meFamilyPlanningResponseCode As NGEPMCSV1Segments.SV1SituationalResponseCodes
    Private miQuantity As String
    Private msFacilityCode As String
    Private meDiagCodePointer As NGEPMCSV1Segments.SV1DiagnosisCodePointer
    Private meDiagCodePointer2 As NGEPMCSV1Segments.SV1DiagnosisCodePointer
    Private meDiagCodePointer3 As NGEPMCSV1Segments.SV1DiagnosisCodePointer
    Private meDiagCodePointer4 As NGEPMCSV1Segments.SV1DiagnosisCodePointer
    Private meEmergRespCodes As NGEPMCSV1Segments.SV1ResponseCodes
    Private meCopayStsCode As NGEPMCSV1Segments.SV1CopayStatusCode
    Private msTypeOfService As String

    ''' <summary>
    ''' mbRequired and mobjSegParent work together, because the Required setter reports to the
    ''' parent each time True is assigned.
    ''' </summary>
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
    Private msDescription As String

    ''' <summary>
    ''' Also serves as SV10107, the seventh subfield of the composite SV101 element.
    ''' </summary>
    Public Property Description() As String
        Get
            Return msDescription
        End Get
        Set(value As String)
            msDescription = value
        End Set
    End Property


    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            ' Each assignment of True increments the parent's count, even when Required was
            ' already True, and assigning False does not decrement it. mobjSegParent must be set
            ' through SegmentParent beforehand, otherwise calling IncrementSegmentCount on Nothing
            ' raises a NullReferenceException.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Printed as SV10101 through the code mapping in the interface property; a value outside the
    ''' mapped members prints as an empty first subfield.
    ''' </summary>
    Public Property ServiceIDQual() As NGEPMCSV1Segments.SV1ServiceIDQual
        Get
            Return meServiceIDQual
        End Get
        Set(value As NGEPMCSV1Segments.SV1ServiceIDQual)
            meServiceIDQual = value
        End Set
    End Property

    Public Property ProductID() As String
        Get
            Return msProductID
        End Get
        Set(value As String)
            msProductID = value
        End Set
    End Property

    Public Property ProcedureMod() As String
        Get
            Return msProcedureMod
        End Get
        Set(value As String)
            msProcedureMod = value
        End Set
    End Property

    Public Property ProcedureMod2() As String
        Get
            Return msProcedureMod2
        End Get
        Set(value As String)
            msProcedureMod2 = value
        End Set
    End Property

    Public Property ProcedureMod3() As String
        Get
            Return msProcedureMod3
        End Get
        Set(value As String)
            msProcedureMod3 = value
        End Set
    End Property

    Public Property ProcedureMod4() As String
        Get
            Return msProcedureMod4
        End Get
        Set(value As String)
            msProcedureMod4 = value
        End Set
    End Property

    Public Property MonetaryAmount() As String
        Get
            Return msMonetaryAmt
        End Get
        Set(value As String)
            msMonetaryAmt = value
        End Set
    End Property

    Public Property TypeOfService() As String
        Get
            Return msTypeOfService
        End Get
        Set(value As String)
            msTypeOfService = value
        End Set
    End Property

    Public Property UnitForMeasurement() As NGEPMCSV1Segments.SV1UnitForMeasurement
        Get
            Return meUnitForMeasurement
        End Get
        Set(value As NGEPMCSV1Segments.SV1UnitForMeasurement)
            meUnitForMeasurement = value
        End Set
    End Property

    Public Property Quantity() As String
        Get
            Return msQuantity
        End Get
        Set(value As String)
            msQuantity = value
        End Set
    End Property

    Public Property FacilityCode() As String
        Get
            Return msFacilityCode
        End Get
        Set(value As String)
            msFacilityCode = value
        End Set
    End Property

    ''' <summary>
    ''' Printed as the numeric value in SV10701, while the None member prints as an empty subfield.
    ''' DiagCodePointer2 to DiagCodePointer4 follow the same rule for SV10702 to SV10704.
    ''' </summary>
    Public Property DiagCodePointer() As NGEPMCSV1Segments.SV1DiagnosisCodePointer
        Get
            Return meDiagCodePointer
        End Get
        Set(value As NGEPMCSV1Segments.SV1DiagnosisCodePointer)
            meDiagCodePointer = value
        End Set
    End Property

    Public Property DiagCodePointer2() As NGEPMCSV1Segments.SV1DiagnosisCodePointer
        Get
            Return meDiagCodePointer2
        End Get
        Set(value As NGEPMCSV1Segments.SV1DiagnosisCodePointer)
            meDiagCodePointer2 = value
        End Set
    End Property

    Public Property DiagCodePointer3() As NGEPMCSV1Segments.SV1DiagnosisCodePointer
        Get
            Return meDiagCodePointer3
        End Get
        Set(value As NGEPMCSV1Segments.SV1DiagnosisCodePointer)
            meDiagCodePointer3 = value
        End Set
    End Property

    Public Property DiagCodePointer4() As NGEPMCSV1Segments.SV1DiagnosisCodePointer
        Get
            Return meDiagCodePointer4
        End Get
        Set(value As NGEPMCSV1Segments.SV1DiagnosisCodePointer)
            meDiagCodePointer4 = value
        End Set
    End Property

    Public Property EmergencyCodes() As NGEPMCSV1Segments.SV1ResponseCodes
        Get
            Return meEmergRespCodes
        End Get
        Set(value As NGEPMCSV1Segments.SV1ResponseCodes)
            meEmergRespCodes = value
        End Set
    End Property

    Public Property EPSDTResponseCode() As NGEPMCSV1Segments.SV1SituationalResponseCodes
        Get
            Return meEPSDTResponseCode
        End Get
        Set(value As NGEPMCSV1Segments.SV1SituationalResponseCodes)
            meEPSDTResponseCode = value
        End Set
    End Property

    Public Property FamilyPlanningResponseCode() As NGEPMCSV1Segments.SV1SituationalResponseCodes
        Get
            Return meFamilyPlanningResponseCode
        End Get
        Set(value As NGEPMCSV1Segments.SV1SituationalResponseCodes)
            meFamilyPlanningResponseCode = value
        End Set
    End Property

    Public Property CopayStatusCode() As NGEPMCSV1Segments.SV1CopayStatusCode
        Get
            Return meCopayStsCode
        End Get
        Set(value As NGEPMCSV1Segments.SV1CopayStatusCode)
            meCopayStsCode = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the element text from objISV1Segment rather than from the fields, so every enum
    ''' passes through the interface's code translation. SV101's seven subfields and SV107's four
    ''' subfields are each joined with sSubFieldDelimiter and trimmed of trailing subfield
    ''' delimiters. SV101 to SV115 are then joined with sFieldDelimiter, and trailing field
    ''' delimiters are trimmed. Empty positions inside the text stay, so later elements keep their
    ''' positions. sSubFieldDelimiter is passed ByRef but is not changed here.
    ''' </summary>
    Public Function SuppressPrintFields(objISV1Segment As _NGEPMISV1Segment, sFieldDelimiter As String, ByRef sSubFieldDelimiter As String) As String
        Dim sPrintString As String = String.Empty

        With objISV1Segment

            ' Example with ':' and '*': take qualifier HC, product 99213, amount 100, unit UN and
            ' quantity 1, with every other element printing empty. SV101 becomes 'HC:99213:::::',
            ' which is trimmed to 'HC:99213', and SV107 is empty. The joined text is
            ' 'HC:99213*100*UN*1' followed by a run of asterisks, which the next step removes.
            sPrintString &=
                StripTrailingDelimiter(.SV10101 & sSubFieldDelimiter & .SV10102 & sSubFieldDelimiter & .SV10103 & sSubFieldDelimiter & .SV10104 & sSubFieldDelimiter & .SV10105 & sSubFieldDelimiter &
                .SV10106 & sSubFieldDelimiter & .SV10107, sSubFieldDelimiter) & sFieldDelimiter & .SV102 & sFieldDelimiter & .SV103 & sFieldDelimiter & .SV104 & sFieldDelimiter & .SV105 & sFieldDelimiter & .SV106 & sFieldDelimiter &
                StripTrailingDelimiter(.SV10701 & sSubFieldDelimiter & .SV10702 & sSubFieldDelimiter & .SV10703 & sSubFieldDelimiter & .SV10704, sSubFieldDelimiter) & sFieldDelimiter & .SV108 & sFieldDelimiter & .SV109 &
                sFieldDelimiter & .SV110 & sFieldDelimiter & .SV111 & sFieldDelimiter & .SV112 & sFieldDelimiter & .SV113 & sFieldDelimiter & .SV114 & sFieldDelimiter & .SV115

            ' Removes empty trailing elements. SV116 to SV121 are never included, so the text ends
            ' at the last non-empty element up to SV115.
            sPrintString = StripTrailingDelimiter(sPrintString, sFieldDelimiter)

        End With
        Return sPrintString
    End Function

    ''' <summary>
    ''' Walks back from the last character while it equals sDelimiter and keeps the prefix before
    ''' that run. Each step compares a single character with sDelimiter, so only a one-character
    ''' delimiter is removed. Example: 'A*B**' with '*' checks positions 5, 4 and 3, stops at 'B'
    ''' and returns 'A*B'. A text made only of delimiters, or an empty one, gives an empty string.
    ''' </summary>
    Private Function StripTrailingDelimiter(sPrint As String, sDelimiter As String) As String
        Dim intCount As Long

        intCount = Len(sPrint)
        ' The intCount >= 1 test comes first so that AndAlso never asks Mid for position 0 once
        ' every character has been stepped over; Mid throws for a start below 1.
        Do While intCount >= 1 AndAlso Mid(sPrint, intCount, 1) = sDelimiter
            intCount -= 1
        Loop
        Return Left(sPrint, intCount)
    End Function

    '****************************** Interface _NGEPMISV1Segment

    Private ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String Implements _NGEPMISV1Segment.Item
        Get
            ' Passes Me as the interface so that SuppressPrintFields reads the translated codes
            ' rather than the raw enum values.
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    Private ReadOnly Property SegName() As String Implements _NGEPMISV1Segment.SegName
        Get
            ' Fixed identifier, independent of the segment's content.
            Return "SV1"
        End Get
    End Property

    Private Property SV10101() As String Implements _NGEPMISV1Segment.SV10101
        Get
            ' Maps the qualifier enum to its two-letter code. An unmapped value returns Nothing,
            ' which concatenates as an empty first subfield.
            Select Case ServiceIDQual
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualHCPCS
                    Return "HC"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualHIEC
                    Return "IV"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode442
                    Return "N1"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode532
                    Return "N2"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode541
                    Return "N3"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode542
                    Return "N4"
                Case NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualMutuallyDefined
                    Return "ZZ"
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(value As String)
            ' Any other text reaches Case Else and throws an ArgumentException, leaving
            ' ServiceIDQual unchanged. This includes Nothing or an empty string, which VB string
            ' comparison treats as equal.
            Select Case value
                Case "HC"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualHCPCS
                Case "IV"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualHIEC
                Case "N1"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode442
                Case "N2"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode532
                Case "N3"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode541
                Case "N4"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualNatDrugCode542
                Case "ZZ"
                    ServiceIDQual = NGEPMCSV1Segments.SV1ServiceIDQual.mmSV1ServiceIDQualMutuallyDefined
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMISV1Segment_SV10101")
            End Select
        End Set
    End Property

    Private Property SV10102() As String Implements _NGEPMISV1Segment.SV10102
        Get
            Return ProductID
        End Get
        Set(value As String)
            ProductID = value
        End Set
    End Property

    Private Property SV10103() As String Implements _NGEPMISV1Segment.SV10103
        Get
            Return ProcedureMod
        End Get
        Set(value As String)
            ProcedureMod = value
        End Set
    End Property

    Private Property SV10104() As String Implements _NGEPMISV1Segment.SV10104
        Get
            Return ProcedureMod2
        End Get
        Set(value As String)
            ProcedureMod2 = value
        End Set
    End Property

    Private Property SV10105() As String Implements _NGEPMISV1Segment.SV10105
        Get
            Return ProcedureMod3
        End Get
        Set(value As String)
            ProcedureMod3 = value
        End Set
    End Property

    Private Property SV10106() As String Implements _NGEPMISV1Segment.SV10106
        Get
            Return ProcedureMod4
        End Get
        Set(value As String)
            ProcedureMod4 = value
        End Set
    End Property
    Private Property SV10107() As String Implements _NGEPMISV1Segment.SV10107
        Get
            ' The seventh subfield of SV101 carries Description, so setting either one changes the
            ' other.
            Return Description
        End Get
        Set(value As String)
            Description = value
        End Set
    End Property

    Private Property SV102() As String Implements _NGEPMISV1Segment.SV102
        Get
            Return MonetaryAmount
        End Get
        Set(value As String)
            MonetaryAmount = value
        End Set
    End Property

    Private Property SV103() As String Implements _NGEPMISV1Segment.SV103
        Get
            ' Only three units have codes; any other enum value returns Nothing, and SV103 prints
            ' as an empty element between the amount and the quantity.
            Select Case UnitForMeasurement
                Case NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementIntUnit
                    Return "F2"
                Case NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementMinute
                    Return "MJ"
                Case NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementUnit
                    Return "UN"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(value As String)
            ' Unknown unit text, including Nothing or an empty string, throws an
            ' ArgumentException, and the stored unit keeps its previous value.
            Select Case value
                Case "F2"
                    UnitForMeasurement = NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementIntUnit
                Case "MJ"
                    UnitForMeasurement = NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementMinute
                Case "UN"
                    UnitForMeasurement = NGEPMCSV1Segments.SV1UnitForMeasurement.mmSV1UnitForMeasurementUnit
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMISV1Segment_SV103")
            End Select
        End Set
    End Property

    Private Property SV104() As String Implements _NGEPMISV1Segment.SV104
        Get
            Return Quantity
        End Get
        Set(value As String)
            Quantity = value
        End Set
    End Property

    Private Property SV105() As String Implements _NGEPMISV1Segment.SV105
        Get
            Return FacilityCode
        End Get
        Set(value As String)
            FacilityCode = value
        End Set
    End Property

    Private Property SV106() As String Implements _NGEPMISV1Segment.SV106
        Get
            Return TypeOfService
        End Get
        Set(value As String)
            TypeOfService = value
        End Set
    End Property

    Private Property SV10701() As String Implements _NGEPMISV1Segment.SV10701
        Get
            ' Returns the pointer's numeric enum value as text, so a member with value 2 gives
            ' '2'. None gives Nothing, so the subfield prints empty and can be trimmed from the
            ' end of SV107.
            Select Case DiagCodePointer
                Case NGEPMCSV1Segments.SV1DiagnosisCodePointer.mmSV1DiagnosisCodePointerNone
                    Return Nothing
                Case Else
                    Return DiagCodePointer
            End Select
        End Get
        Set(value As String)
            ' CInt accepts numeric text such as '2', while non-numeric text throws an
            ' InvalidCastException. The resulting integer is stored without a check that it is a
            ' defined member.
            DiagCodePointer = CInt(value)
        End Set
    End Property

    Private Property SV10702() As String Implements _NGEPMISV1Segment.SV10702
        Get
            Select Case DiagCodePointer2
                Case NGEPMCSV1Segments.SV1DiagnosisCodePointer.mmSV1DiagnosisCodePointerNone
                    Return Nothing
                Case Else
                    Return DiagCodePointer2
            End Select
        End Get
        Set(value As String)
            DiagCodePointer2 = CInt(value)
        End Set
    End Property

    Private Property SV10703() As String Implements _NGEPMISV1Segment.SV10703
        Get
            Select Case DiagCodePointer3
                Case NGEPMCSV1Segments.SV1DiagnosisCodePointer.mmSV1DiagnosisCodePointerNone
                    Return Nothing
                Case Else
                    Return DiagCodePointer3
            End Select
        End Get
        Set(value As String)
            DiagCodePointer3 = CInt(value)
        End Set
    End Property

    Private Property SV10704() As String Implements _NGEPMISV1Segment.SV10704
        Get
            Select Case DiagCodePointer4
                Case NGEPMCSV1Segments.SV1DiagnosisCodePointer.mmSV1DiagnosisCodePointerNone
                    Return Nothing
                Case Else
                    Return DiagCodePointer4
            End Select
        End Get
        Set(value As String)
            DiagCodePointer4 = CInt(value)
        End Set
    End Property

    Private Property SV108() As String Implements _NGEPMISV1Segment.SV108
        Get
            ' Always empty, and the setter discards its input, so SV108 prints as an empty
            ' position between SV107 and SV109.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV109() As String Implements _NGEPMISV1Segment.SV109
        Get
            ' Reads the backing field directly, which holds the same value EmergencyCodes returns.
            Select Case meEmergRespCodes
                Case NGEPMCSV1Segments.SV1ResponseCodes.mmSV1ResponseCodesYes
                    Return "Y"
                Case NGEPMCSV1Segments.SV1ResponseCodes.mmSV1ResponseCodesNo
                    Return "N"
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Text other than 'Y' or 'N' is ignored without error, and the previous emergency
            ' value stays.
            Select Case value
                Case "Y"
                    EmergencyCodes = NGEPMCSV1Segments.SV1ResponseCodes.mmSV1ResponseCodesYes
                Case "N"
                    EmergencyCodes = NGEPMCSV1Segments.SV1ResponseCodes.mmSV1ResponseCodesNo
            End Select
        End Set
    End Property

    Private Property SV110() As String Implements _NGEPMISV1Segment.SV110
        Get
            ' Always empty, with a discarding setter, so SV110 keeps its position as an empty
            ' element between SV109 and SV111.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV111() As String Implements _NGEPMISV1Segment.SV111
        Get
            ' None gives Nothing, and any unmapped value gives String.Empty; both concatenate to
            ' an empty element in the printed text.
            Select Case EPSDTResponseCode
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesYes
                    Return "Y"
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNo
                    Return "N"
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNone
                    Return Nothing
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Case Nothing also matches an empty string, since VB string comparison treats Nothing
            ' and '' as equal, so either one resets the code to None. Any other text is ignored.
            Select Case value
                Case "Y"
                    EPSDTResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesYes
                Case "N"
                    EPSDTResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNo
                Case Nothing
                    EPSDTResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNone
            End Select
        End Set
    End Property

    Private Property SV112() As String Implements _NGEPMISV1Segment.SV112
        Get
            ' Same translation as SV111: Y and N produce their letters, and every other value
            ' prints as an empty element.
            Select Case FamilyPlanningResponseCode
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesYes
                    Return "Y"
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNo
                    Return "N"
                Case NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNone
                    Return Nothing
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' As in SV111, Nothing or '' selects None, and unrecognised text leaves the family
            ' planning code unchanged.
            Select Case value
                Case "Y"
                    FamilyPlanningResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesYes
                Case "N"
                    FamilyPlanningResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNo
                Case Nothing
                    FamilyPlanningResponseCode = NGEPMCSV1Segments.SV1SituationalResponseCodes.mmSV1SituationalResponseCodesNone
            End Select
        End Set
    End Property

    Private Property SV113() As String Implements _NGEPMISV1Segment.SV113
        Get
            ' Always empty, with a discarding setter, like SV114 below it; both occupy fixed empty
            ' positions before SV115.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV114() As String Implements _NGEPMISV1Segment.SV114
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV115() As String Implements _NGEPMISV1Segment.SV115
        Get
            ' Only the exempt status has a code, '0'. None and any other value print empty, so
            ' SV115 is then trimmed off the end of the text.
            Select Case CopayStatusCode
                Case NGEPMCSV1Segments.SV1CopayStatusCode.mmSV1CopayStatusCodeExempt
                    Return "0"
                Case NGEPMCSV1Segments.SV1CopayStatusCode.mmSV1CopayStatusCodeNone
                    Return Nothing
                Case Else 'Handle blank case
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Case Nothing also matches ''. Any other text, such as '1', is ignored, and the
            ' status keeps its previous value.
            Select Case value
                Case "0"
                    CopayStatusCode = NGEPMCSV1Segments.SV1CopayStatusCode.mmSV1CopayStatusCodeExempt
                Case Nothing
                    CopayStatusCode = NGEPMCSV1Segments.SV1CopayStatusCode.mmSV1CopayStatusCodeNone

            End Select
        End Set
    End Property

    Private ReadOnly Property SV116() As String Implements _NGEPMISV1Segment.SV116

        Get
            ' Read-only and empty. SuppressPrintFields stops at SV115, so neither this element nor
            ' SV117 to SV121 reaches the printed text.
            Return String.Empty
        End Get

    End Property

    Private Property SV117() As String Implements _NGEPMISV1Segment.SV117
        Get
            ' Empty getter and discarding setter, the same pattern used for SV118 to SV121 after
            ' it.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV118() As String Implements _NGEPMISV1Segment.SV118
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV119() As String Implements _NGEPMISV1Segment.SV119
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV120() As String Implements _NGEPMISV1Segment.SV120
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property SV121() As String Implements _NGEPMISV1Segment.SV121
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property Required1() As Boolean Implements _NGEPMISV1Segment.Required
        Get
            ' Forwards to the public Required, so assigning True through the interface also
            ' increments the parent's segment count.
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property

End Class
