''' <summary>
''' Holds the values of one SV3 service line for an 837I claim and renders them as a single
''' delimited segment string. Public properties store raw strings and enum values, while the private
''' members that implement _NGEPMISV3Segment pass plain strings through unchanged and translate each
''' enum to and from its element code. Item calls SuppressPrintFields on this object, which reads
''' every element back through the interface, joins composite components with the sub-field
''' delimiter and elements with the field delimiter, and trims trailing delimiters. SegmentParent
''' must be assigned before Required is set to True, because that setter reports to the parent.
''' </summary>
Public Class NGEPMCSV3Service
    Implements _NGEPMISV3Segment

#Region " Variable Section "

    'Element value
    ''*****************************************************************
    Private msProductID As String 'SV30102
    ''' <summary>
    ''' The four modifier fields (this one and the next three) are independent strings, each filling
    ''' its own SV301 component; none is checked or normalized when assigned, so the caller's text
    ''' is emitted exactly as given.
    ''' </summary>
    Private msProcedureMod As String 'SV30103
    Private msProcedureMod2 As String       'SV30104
    Private msProcedureMod3 As String 'SV30105
    Private msProcedureMod4 As String 'SV30106
    ''' <summary>
    ''' Kept as text rather than a number, so whatever format the caller assigns, for example
    ''' "125.00", reaches SV302 verbatim with no rounding or reformatting.
    ''' </summary>
    Private msMonetaryAmt As String 'SV302
    ''' <summary>
    ''' Passed straight through to SV306; an empty or Nothing value simply leaves that element blank
    ''' in the output.
    ''' </summary>
    Private msQuantity As String        'SV306
    Private meUnitForMeasurement As NGEPMCSV3Segments.SV3UnitForMeasurement 'SV307
    ''' <summary>
    ''' Emitted unchanged as SV303 through the interface member; no code list is applied to it.
    ''' </summary>
    Private msFacilityCode As String 'SV303
    ''' <summary>
    ''' The four pointer enums are written out as their underlying integers, and the None member of
    ''' any of them produces an empty SV311 component.
    ''' </summary>
    Private meDiagCodePointer As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'SV31101
    Private meDiagCodePointer2 As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'SV31102
    Private meDiagCodePointer3 As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'SV31103
    Private meDiagCodePointer4 As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'SV31104
    Private meEmergRespCodes As NGEPMCSV3Segments.SV3ResponseCodes 'SV308
    Private meCopayStsCode As NGEPMCSV3Segments.SV3CopayStatusCode 'SV309
    Private mbRequired As Boolean ' Required by compound loop
    ''' <summary>
    ''' Parent object that keeps the segment count; the Required setter calls into it, so it has to
    ''' be assigned before Required is set to True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' The five oral cavity enums fill the five components of the SV304 composite in order; None or
    ''' any member without a code in the translation tables produces an empty component.
    ''' </summary>
    Private meOralCavity1 As NGEPMCSV3Segments.SV3OralCavityCodes 'SV3041
    Private meOralCavity2 As NGEPMCSV3Segments.SV3OralCavityCodes 'SV3042
    Private meOralCavity3 As NGEPMCSV3Segments.SV3OralCavityCodes 'SV3043
    Private meOralCavity4 As NGEPMCSV3Segments.SV3OralCavityCodes 'SV3044
    Private meOralCavity5 As NGEPMCSV3Segments.SV3OralCavityCodes 'SV3045
    ''' <summary>
    ''' Translated to "I" or "R" for SV305; every other value leaves the element blank.
    ''' </summary>
    Private meProsthesisCode As NGEPMCSV3Segments.SV3ProsthesisCodes 'SV305
    ''' <summary>
    ''' Free text read and written through SV30107, so it becomes the seventh and last component of
    ''' the SV301 composite.
    ''' </summary>
    Private msDescription As String

#End Region ' Classes Local ( Private ) Variables ( Scope ) Declarations ( End )

#Region " Property Section "

    ''' <summary>
    ''' Plain storage with no trimming or length handling; whatever is stored here appears after the
    ''' last modifier in SV301.
    ''' </summary>
    Public Property Description As String
        Get
            Return msDescription
        End Get
        Set(value As String)
            msDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the reference; nothing here checks for Nothing, so the first failure shows up
    ''' when Required is set to True.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property


    ''' <summary>
    ''' Each assignment of True increments the parent's segment count, so assigning True twice
    ''' counts the segment twice; assigning False stores the flag but never decrements the count.
    ''' </summary>
    Public Property Required() As Boolean 'Data Type = R Required by compound loop
        Get
            Return mbRequired
        End Get
        Set(ByVal ReqValue As Boolean)
            mbRequired = ReqValue
            If mbRequired = True Then
                ' If SegmentParent was never assigned this dereferences Nothing and throws a
                ' NullReferenceException, leaving mbRequired already set to True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Always "AD"; SV30101 returns its own literal instead of reading this property, so changing
    ''' one does not change the other.
    ''' </summary>
    Public ReadOnly Property ServiceIDQual() As String
        Get
            Return "AD"
        End Get
    End Property

    ''' <summary>
    ''' Backing value for SV30102; the interface setter writes to this same property, so the public
    ''' view and the interface view always agree.
    ''' </summary>
    Public Property ProductID() As String
        Get
            Return msProductID
        End Get
        Set(ByVal Value As String)
            msProductID = Value
        End Set
    End Property

    ''' <summary>
    ''' First procedure modifier, emitted as SV301-03; an empty value still leaves its sub-field
    ''' delimiter in place until the composite is trimmed.
    ''' </summary>
    Public Property ProcedureMod() As String
        Get
            Return msProcedureMod
        End Get
        Set(ByVal Value As String)
            msProcedureMod = Value
        End Set
    End Property

    Public Property ProcedureMod2() As String 'Data Type = ID Optional
        Get
            Return msProcedureMod2
        End Get
        Set(ByVal Value As String)
            msProcedureMod2 = Value
        End Set
    End Property

    Public Property ProcedureMod3() As String 'Data Type = ID Optional
        Get
            Return msProcedureMod3
        End Get
        Set(ByVal Value As String)
            msProcedureMod3 = Value
        End Set
    End Property

    Public Property ProcedureMod4() As String 'Data Type = ID Optional
        Get
            Return msProcedureMod4
        End Get
        Set(ByVal Value As String)
            msProcedureMod4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read and written by the SV302 interface member with no conversion in either direction.
    ''' </summary>
    Public Property MonetaryAmount() As String
        Get
            Return msMonetaryAmt
        End Get
        Set(ByVal Value As String)
            msMonetaryAmt = Value
        End Set
    End Property

    Public Property Quantity As String
        Get
            Return msQuantity
        End Get
        Set(value As String)
            msQuantity = value
        End Set
    End Property


    Private Property UnitForMeasurement() As NGEPMCSV3Segments.SV3UnitForMeasurement
        Get
            Return meUnitForMeasurement
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3UnitForMeasurement)
            meUnitForMeasurement = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given and emitted as SV303.
    ''' </summary>
    Public Property FacilityCode As String
        Get
            Return msFacilityCode
        End Get
        Set(value As String)
            msFacilityCode = value
        End Set
    End Property

    ''' <summary>
    ''' The None member renders as an empty first SV311 component; every other member renders as its
    ''' integer value.
    ''' </summary>
    Public Property DiagCodePointer() As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'Data Type = ID Required
        Get
            Return meDiagCodePointer
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3DiagnosisCodePointer)
            meDiagCodePointer = Value
        End Set
    End Property

    Public Property DiagCodePointer2() As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'Data Type = ID Optional
        Get
            Return meDiagCodePointer2
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3DiagnosisCodePointer)
            meDiagCodePointer2 = Value
        End Set
    End Property

    Public Property DiagCodePointer3() As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'Data Type = ID Optional
        Get
            Return meDiagCodePointer3
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3DiagnosisCodePointer)
            meDiagCodePointer3 = Value
        End Set
    End Property

    Public Property DiagCodePointer4() As NGEPMCSV3Segments.SV3DiagnosisCodePointer 'Data Type = ID Optional
        Get
            Return meDiagCodePointer4
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3DiagnosisCodePointer)
            meDiagCodePointer4 = Value
        End Set
    End Property

    Public Property EmergencyCodes() As NGEPMCSV3Segments.SV3ResponseCodes 'Data Type = ID Optional
        Get
            Return meEmergRespCodes
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3ResponseCodes)
            meEmergRespCodes = Value
        End Set
    End Property

    Public Property CopayStatusCode() As NGEPMCSV3Segments.SV3CopayStatusCode 'Data Type = ID Optional
        Get
            Return meCopayStsCode
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3CopayStatusCode)
            meCopayStsCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the enum directly; the SV3041 member turns it into the two-digit or letter code and
    ''' parses that code back.
    ''' </summary>
    Public Property OralCavity1() As NGEPMCSV3Segments.SV3OralCavityCodes 'Data Type = ID Optional
        Get
            Return meOralCavity1
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3OralCavityCodes)
            meOralCavity1 = Value
        End Set
    End Property

    Public Property OralCavity2() As NGEPMCSV3Segments.SV3OralCavityCodes 'Data Type = ID Optional
        Get
            Return meOralCavity2
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3OralCavityCodes)
            meOralCavity2 = Value
        End Set
    End Property

    Public Property OralCavity3() As NGEPMCSV3Segments.SV3OralCavityCodes 'Data Type = ID Optional
        Get
            Return meOralCavity3
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3OralCavityCodes)
            meOralCavity3 = Value
        End Set
    End Property

    Public Property OralCavity4() As NGEPMCSV3Segments.SV3OralCavityCodes 'Data Type = ID Optional
        Get
            Return meOralCavity4
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3OralCavityCodes)
            meOralCavity4 = Value
        End Set
    End Property

    Public Property OralCavity5() As NGEPMCSV3Segments.SV3OralCavityCodes 'Data Type = ID Optional
        Get
            Return meOralCavity5
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3OralCavityCodes)
            meOralCavity5 = Value
        End Set
    End Property

    Public Property ProsthesisCode() As NGEPMCSV3Segments.SV3ProsthesisCodes 'Data Type = ID Optional
        Get
            Return meProsthesisCode
        End Get
        Set(ByVal Value As NGEPMCSV3Segments.SV3ProsthesisCodes)
            meProsthesisCode = Value
        End Set
    End Property

#End Region ' Classes Properties ( End )

#Region " Element Section "
    ''**********************************************************

    Private ReadOnly Property _NGEPMISV3Segment_SV30101 As String Implements _NGEPMISV3Segment.SV30101
        Get '837I P2400 SV301-01
            ' Fixed qualifier for the first SV301 component; the member is read-only, so
            ' assignments through the interface are not possible.
            Return "AD"
        End Get
    End Property

    Private Property _NGEPMISV3Segment_SV30102 As String Implements _NGEPMISV3Segment.SV30102
        Get '837I P2400 SV301-02
            ' Forwards to ProductID, so reads and writes through the interface share the public
            ' property's storage.
            Return ProductID
        End Get
        Set(value As String)
            ProductID = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV30103 As String Implements _NGEPMISV3Segment.SV30103
        Get '837I P2400 SV301-03
            ' SV301-03 through SV301-06 forward one-to-one to ProcedureMod through ProcedureMod4
            ' in that order.
            Return ProcedureMod
        End Get
        Set(value As String)
            ProcedureMod = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV30104 As String Implements _NGEPMISV3Segment.SV30104
        Get '837I P2400 SV301-04
            Return ProcedureMod2
        End Get
        Set(value As String)
            ProcedureMod2 = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV30105 As String Implements _NGEPMISV3Segment.SV30105
        Get '837I P2400 SV301-05
            Return ProcedureMod3
        End Get
        Set(value As String)
            ProcedureMod3 = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV30106 As String Implements _NGEPMISV3Segment.SV30106
        Get '837I P2400 SV301-06
            Return ProcedureMod4
        End Get
        Set(value As String)
            ProcedureMod4 = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV30107 As String Implements _NGEPMISV3Segment.SV30107
        Get '837I P2400 SV301-07
            ' The seventh composite component comes from Description rather than from a field with
            ' an element tag comment.
            Return Me.Description
        End Get
        Set(value As String)
            Me.Description = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV302 As String Implements _NGEPMISV3Segment.SV302
        Get '837I P2400 SV302
            ' Forwards to MonetaryAmount with no formatting, so the caller is responsible for the
            ' amount's textual form.
            Return MonetaryAmount
        End Get
        Set(value As String)
            MonetaryAmount = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV303 As String Implements _NGEPMISV3Segment.SV303
        Get '837I P2400 SV303
            ' Forwards to FacilityCode with no translation.
            Return FacilityCode
        End Get
        Set(value As String)
            FacilityCode = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV3041 As String Implements _NGEPMISV3Segment.SV3041
        Get '837I P2400 SV304-01
            ' Maps each known oral cavity member to its code, for example UpperLeftQuad to "20"
            ' and Left to "L"; the None member and any other value fall to Case Else and return
            ' vbNullString, which concatenates as an empty component.
            Dim sretval As String
            Select Case OralCavity1
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity : sretval = "00"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea : sretval = "01"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea : sretval = "02"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea : sretval = "09"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad : sretval = "10"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad : sretval = "20"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad : sretval = "30"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad : sretval = "40"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft : sretval = "L"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight : sretval = "R"
                Case Else : sretval = vbNullString
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Only the ten listed strings match exactly; anything else, such as "" or " 10" with a
            ' leading space, falls to Case Else and resets OralCavity1 to None, so an unrecognized
            ' code is lost rather than stored.
            Select Case value
                Case "00" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity
                Case "01" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea
                Case "02" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea
                Case "09" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea
                Case "10" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad
                Case "20" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad
                Case "30" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad
                Case "40" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad
                Case "L" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft
                Case "R" : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight
                Case Else : OralCavity1 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV3042 As String Implements _NGEPMISV3Segment.SV3042
        Get '837I P2400 SV304-02
            ' Uses the same ten-entry table as SV304-01 applied to OralCavity2; the five getter
            ' and five setter tables must be edited together when a code is added.
            Dim sretval As String
            Select Case OralCavity2
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity : sretval = "00"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea : sretval = "01"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea : sretval = "02"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea : sretval = "09"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad : sretval = "10"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad : sretval = "20"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad : sretval = "30"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad : sretval = "40"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft : sretval = "L"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight : sretval = "R"
                Case Else : sretval = vbNullString
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Reassigning with an unrecognized string clears a previously stored area to None
            ' instead of keeping the old value.
            Select Case value
                Case "00" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity
                Case "01" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea
                Case "02" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea
                Case "09" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea
                Case "10" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad
                Case "20" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad
                Case "30" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad
                Case "40" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad
                Case "L" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft
                Case "R" : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight
                Case Else : OralCavity2 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV3043 As String Implements _NGEPMISV3Segment.SV3043
        Get '837I P2400 SV304-03
            ' Same translation for the third SV304 component, read from OralCavity3.
            Dim sretval As String
            Select Case OralCavity3
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity : sretval = "00"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea : sretval = "01"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea : sretval = "02"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea : sretval = "09"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad : sretval = "10"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad : sretval = "20"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad : sretval = "30"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad : sretval = "40"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft : sretval = "L"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight : sretval = "R"
                Case Else : sretval = vbNullString
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Parses the third component back into OralCavity3; unknown text sets None.
            Select Case value
                Case "00" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity
                Case "01" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea
                Case "02" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea
                Case "09" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea
                Case "10" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad
                Case "20" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad
                Case "30" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad
                Case "40" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad
                Case "L" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft
                Case "R" : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight
                Case Else : OralCavity3 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV3044 As String Implements _NGEPMISV3Segment.SV3044
        Get '837I P2400 SV304-04
            ' Same translation for the fourth SV304 component, read from OralCavity4.
            Dim sretval As String
            Select Case OralCavity4
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity : sretval = "00"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea : sretval = "01"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea : sretval = "02"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea : sretval = "09"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad : sretval = "10"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad : sretval = "20"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad : sretval = "30"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad : sretval = "40"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft : sretval = "L"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight : sretval = "R"
                Case Else : sretval = vbNullString
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Parses the fourth component back into OralCavity4; unknown text sets None.
            Select Case value
                Case "00" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity
                Case "01" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea
                Case "02" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea
                Case "09" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea
                Case "10" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad
                Case "20" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad
                Case "30" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad
                Case "40" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad
                Case "L" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft
                Case "R" : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight
                Case Else : OralCavity4 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV3045 As String Implements _NGEPMISV3Segment.SV3045
        Get '837I P2400 SV304-05
            ' Same translation for the fifth and last SV304 component, read from OralCavity5.
            Dim sretval As String
            Select Case OralCavity5
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity : sretval = "00"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea : sretval = "01"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea : sretval = "02"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea : sretval = "09"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad : sretval = "10"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad : sretval = "20"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad : sretval = "30"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad : sretval = "40"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft : sretval = "L"
                Case NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight : sretval = "R"
                Case Else : sretval = vbNullString
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Parses the fifth component back into OralCavity5; unknown text sets None.
            Select Case value
                Case "00" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesEntireOralCavity
                Case "01" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMaxillaryArea
                Case "02" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesMandibularArea
                Case "09" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesOtherArea
                Case "10" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperRightQuad
                Case "20" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesUpperLeftQuad
                Case "30" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerLeftQuad
                Case "40" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLowerRightQuad
                Case "L" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesLeft
                Case "R" : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesRight
                Case Else : OralCavity5 = NGEPMCSV3Segments.SV3OralCavityCodes.mmSV3OralCavityCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV305 As String Implements _NGEPMISV3Segment.SV305
        Get '837I P2400 SV305
            ' None yields vbNullString, which is Nothing, and any other unlisted member yields
            ' String.Empty; both concatenate as nothing, so SV305 is blank in either case.
            Dim sretval As String
            Select Case ProsthesisCode
                Case NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesInitialPlacement : sretval = "I"
                Case NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesReplacement : sretval = "R"
                Case NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesNone : sretval = vbNullString
                Case Else : sretval = String.Empty
            End Select
            Return sretval
        End Get
        Set(value As String)
            ' Only "I" and "R" are recognized; anything else, including an empty string, sets
            ' ProsthesisCode to None, so a round trip of an unknown code comes back blank.
            Select Case value
                Case "I" : ProsthesisCode = NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesInitialPlacement
                Case "R" : ProsthesisCode = NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesReplacement
                Case Else : ProsthesisCode = NGEPMCSV3Segments.SV3ProsthesisCodes.mmSV3ProsthesisCodesNone
            End Select
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV306 As String Implements _NGEPMISV3Segment.SV306
        Get '837I P2400 SV306
            Return Quantity 'If App sends value, send it otherwise leave blank
        End Get
        Set(value As String)
            ' Stores the text as given; no numeric check is applied.
            Quantity = value
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV307 As String Implements _NGEPMISV3Segment.SV307
        Get '837I P2400 SV307
            Return String.Empty ''Not yet designed
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV31101 As String Implements _NGEPMISV3Segment.SV31101
        Get '837I P2400 SV311-01
            ' CInt gives the enum's underlying integer, which is implicitly converted to a string,
            ' so a member whose value is 2 is emitted as "2"; None returns Nothing, an empty
            ' component once concatenated.
            Dim sRetVal As String
            Select Case DiagCodePointer
                Case NGEPMCSV3Segments.SV3DiagnosisCodePointer.mmSV3DiagnosisCodePointerNone : sRetVal = Nothing
                Case Else : sRetVal = CInt(DiagCodePointer)
            End Select
            Return sRetVal
        End Get
        Set(value As String)
            ' CInt parses the text and the integer is assigned to the enum, so "3" selects the
            ' member whose value is 3; an empty or non-numeric string makes CInt throw
            ' InvalidCastException, and a number with no matching member is stored as that number.
            DiagCodePointer = CInt(value)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV31102 As String Implements _NGEPMISV3Segment.SV31102
        Get '837I P2400 SV311-02
            ' Same rendering for the second pointer, read from DiagCodePointer2.
            Dim sRetVal As String
            Select Case DiagCodePointer2
                Case NGEPMCSV3Segments.SV3DiagnosisCodePointer.mmSV3DiagnosisCodePointerNone : sRetVal = Nothing
                Case Else : sRetVal = CInt(DiagCodePointer2)
            End Select
            Return sRetVal
        End Get
        Set(value As String)
            ' Unlike the getter there is no None shortcut here, so clearing this pointer takes the
            ' numeric text of the None member rather than an empty string, which would throw.
            DiagCodePointer2 = CInt(value)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV31103 As String Implements _NGEPMISV3Segment.SV31103
        Get '837I P2400 SV311-03
            ' Same rendering for the third pointer, read from DiagCodePointer3.
            Dim sRetVal As String
            Select Case DiagCodePointer3
                Case NGEPMCSV3Segments.SV3DiagnosisCodePointer.mmSV3DiagnosisCodePointerNone : sRetVal = Nothing
                Case Else : sRetVal = CInt(DiagCodePointer3)
            End Select
            Return sRetVal
        End Get
        Set(value As String)
            ' Same parsing rule as the other pointers; empty text throws.
            DiagCodePointer3 = CInt(value)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV31104 As String Implements _NGEPMISV3Segment.SV31104
        Get '837I P2400 SV311-04
            ' Same rendering for the fourth pointer, read from DiagCodePointer4.
            Dim sRetVal As String
            Select Case DiagCodePointer4
                Case NGEPMCSV3Segments.SV3DiagnosisCodePointer.mmSV3DiagnosisCodePointerNone : sRetVal = Nothing
                Case Else : sRetVal = CInt(DiagCodePointer4)
            End Select
            Return sRetVal
        End Get
        Set(value As String)
            ' Same parsing rule as the other pointers; empty text throws.
            DiagCodePointer4 = CInt(value)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV308 As String Implements _NGEPMISV3Segment.SV308
        Get '837I P2400 SV308
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV309 As String Implements _NGEPMISV3Segment.SV309
        Get '837I P2400 SV309
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_SV310 As String Implements _NGEPMISV3Segment.SV310
        Get '837I P2400 SV310
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMISV3Segment_Required As Boolean Implements _NGEPMISV3Segment.Required
        Get
            ' Forwards to the public Required, so setting it through the interface also increments
            ' the parent's segment count.
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' Reads every element through the interface it is given rather than through this instance's
    ''' fields, so it can render any _NGEPMISV3Segment implementation; Item passes Me.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objISV3Segment As _NGEPMISV3Segment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        SuppressPrintFields = String.Empty

        ' Elements come out in the order SV301, SV302, SV303, SV304, SV305 through SV310, then
        ' SV311, separated by ten field delimiters; with ":" as sub-field delimiter and only
        ' ProductID "X" set, the SV301 composite is "AD:X:::::" before its trim, an empty SV304 is
        ' "::::" and an all-None SV311 is ":::".
        With objISV3Segment
            ''For all optional elements that are to be suppressed during printing of the interchanges.
            ''Add all the rest of the optional elements below.
            SuppressPrintFields = mod837SegmentFunctions.StripTrailingDelimiter(.SV30101 & sSubFieldDelimiter _
                                                                             & .SV30102 & sSubFieldDelimiter _
                                                                             & .SV30103 & sSubFieldDelimiter _
                                                                             & .SV30104 & sSubFieldDelimiter _
                                                                             & .SV30105 & sSubFieldDelimiter _
                                                                             & .SV30106 & sSubFieldDelimiter _
                                                                             & .SV30107, sSubFieldDelimiter) _
                                  & sFieldDelimiter & .SV302 _
                                  & sFieldDelimiter & .SV303 _
                                  & sFieldDelimiter & mod837SegmentFunctions.StripTrailingDelimiter(.SV3041 & sSubFieldDelimiter _
                                                                             & .SV3042 & sSubFieldDelimiter _
                                                                             & .SV3043 & sSubFieldDelimiter _
                                                                             & .SV3044 & sSubFieldDelimiter _
                                                                             & .SV3045, sSubFieldDelimiter) _
                                  & sFieldDelimiter & .SV305 _
                                  & sFieldDelimiter & .SV306 _
                                  & sFieldDelimiter & .SV307 _
                                  & sFieldDelimiter & .SV308 _
                                  & sFieldDelimiter & .SV309 _
                                  & sFieldDelimiter & .SV310 _
                                  & sFieldDelimiter & mod837SegmentFunctions.StripTrailingDelimiter(.SV31101 & sSubFieldDelimiter _
                                                                             & .SV31102 & sSubFieldDelimiter _
                                                                             & .SV31103 & sSubFieldDelimiter _
                                                                             & .SV31104, sSubFieldDelimiter)
            ' A second pass runs over the whole string with the field delimiter, after each
            ' composite has already been passed to StripTrailingDelimiter with the sub-field
            ' delimiter.
            SuppressPrintFields = mod837SegmentFunctions.StripTrailingDelimiter(SuppressPrintFields, sFieldDelimiter)
        End With

    End Function

    Private ReadOnly Property _NGEPMISV3Segment_SegName As String Implements _NGEPMISV3Segment.SegName
        Get
            ' The tag is exposed separately from Item, whose output holds only element data.
            Return "SV3"
        End Get
    End Property

    Private ReadOnly Property _NGEPMISV3Segment_Item(sFieldDelimiter As String, sSubFieldDelimiter As String) As String Implements _NGEPMISV3Segment.Item
        Get
            ' The result contains no "SV3" tag and no segment terminator; SegName supplies the
            ' tag.
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
#End Region
End Class
