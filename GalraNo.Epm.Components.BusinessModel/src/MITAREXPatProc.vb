' Holds one service line as a flat set of mostly string properties, exposed to COM through the
' ComClass attribute so that both COM and .NET callers can fill it in and read it back. New calls
' Class_Initialize_Renamed, which puts "~" into most string fields and -1 into the integer surface
' descriptor; the remaining fields start as Nothing. Nearly every property is a plain get/set over
' its own private field, with no validation and no cross-field checks. The exceptions are
' StartTime and StopTime, which rewrite input into four-digit HHmm text; the setters that trim;
' and SvcNote, which keeps nothing. No property reads or writes another property's field, so
' properties can be assigned in any order.
Option Explicit On


''' <summary>
''' ComClass publishes the public members below as the COM interface identified by InterfaceId, with
''' ClassId naming the coclass. COM activation relies on the public parameterless New at the end of
''' the class. Renaming, removing or retyping a public property changes the interface that existing
''' COM clients see.
''' </summary>
<ComClass(MITAREXPatProc.ClassId, MITAREXPatProc.InterfaceId, MITAREXPatProc.EventsId)> _
Public Class MITAREXPatProc

    ''' <summary>
    ''' These three GUIDs identify the class, its default interface and its event interface to COM.
    ''' Clients and registrations that bind by an identifier stop finding the class if that
    ''' identifier is changed.
    ''' </summary>
    Public Const ClassId As String = "371DEE47-94B7-4502-9A8C-B74819B257C2"
    Public Const InterfaceId As String = "78386B64-B08B-45b7-99A1-0C079A740DB1"
    Public Const EventsId As String = "75B834D9-D7AF-46ce-BFCE-9EE172D31C7A"


    ''' <summary>
    ''' Backing fields, one per public property. All are text except the two Object-typed anesthesia
    ''' unit fields, the integer surface descriptor and the action mode. Most receive "~" in
    ''' Class_Initialize_Renamed, so a new instance returns "~" from their getters rather than
    ''' Nothing or an empty string.
    ''' </summary>
    Private msUniqID As String
    Private msEnterpriseID As String
    Private msPracticeID As String
    Private msPersonID As String
    Private msEncID As String
    Private msServiceItemLibID As String
    Private msServiceItemGroupName As String
    Private msServiceItemGroupSeqNbr As String
    Private msCPT4CodeID As String
    Private msServiceItemID As String
    Private msServiceItemDesc As String
    Private msServiceDate As String
    Private msEndServiceDate As String
    Private msProviderID As String
    Private msLocationID As String
    Private msReferringProviderID As String
    Private msReferringProviderName As String
    Private msAssistingProviderID As String
    Private msDateResolved As String
    Private msModifierID1 As String
    Private msModifierID2 As String
    Private msModifierID3 As String
    Private msModifierID4 As String
    Private msDiagnosisCodeID1 As String
    Private msDiagnosisCodeID2 As String
    Private msDiagnosisCodeID3 As String
    Private msDiagnosisCodeID4 As String
    Private msDiagnosisCodeID5 As String
    Private msDiagnosisCodeID6 As String
    Private msDiagnosisCodeID7 As String
    Private msDiagnosisCodeID8 As String
    Private msDiagnosisCodeID9 As String
    Private msDiagnosisCodeID10 As String
    Private msDiagnosisCodeID11 As String
    Private msDiagnosisCodeID12 As String
    Private msDiagnosisCodeLibID1 As String
    Private msDiagnosisCodeLibID2 As String
    Private msDiagnosisCodeLibID3 As String
    Private msDiagnosisCodeLibID4 As String
    Private msDiagnosisCodeLibID5 As String
    Private msDiagnosisCodeLibID6 As String
    Private msDiagnosisCodeLibID7 As String
    Private msDiagnosisCodeLibID8 As String
    Private msDiagnosisCodeLibID9 As String
    Private msDiagnosisCodeLibID10 As String
    Private msDiagnosisCodeLibID11 As String
    Private msDiagnosisCodeLibID12 As String
    Private msPlaceOfService As String
    Private msAcceptAssign As String
    Private msUnits As String
    Private msPayerID As String
    ''' <summary>
    ''' Amount and unit price are strings that their properties pass through unchanged, so no
    ''' numeric parsing, rounding or currency formatting happens here. The constructor does not set
    ''' them, so they read as Nothing until assigned.
    ''' </summary>
    Private mvAmount As String
    Private mvUnitPrice As String
    Private msSuppressBilling As String
    Private msTooth As String
    Private msSurface As String
    Private msQuadrant As String
    ''' <summary>
    ''' This is the only Integer field. The constructor sets it to -1, so -1 means the setter has
    ''' not been called on this instance or was called with -1.
    ''' </summary>
    Private mlEDRSurfaceDescriptor As Integer
    Private msIsSupernumerary As String
    Private msIsDefective As String
    Private msNotApplicableDate As String
    Private msApprovedDate As String
    Private msIsDental As String
    Private msDeleteInd As String
    Private msNote As String
    ''' <summary>
    ''' Left out of Class_Initialize_Renamed, unlike its neighbours, so EncTypeBillable returns
    ''' Nothing until a value is assigned.
    ''' </summary>
    Private msEncTypeBillable As String
    Private msSIMException As String
    Private msRevenueCode As String
    Private msMidLevelID As String
    Private msBatchInfo As String
    Private msSurfaceDescription As String
    Private msNarrative As String
    Private msClosingDate As String
    Private msPatRespInd As String
    ''' <summary>
    ''' Typed by the ActionModes enum on MITAREXBizModel. The constructor never assigns it, so it
    ''' starts at the enum's zero value rather than any "~" placeholder.
    ''' </summary>
    Private meAction As MITAREXBizModel.ActionModes
    Private msStartTime As String
    Private msStopTime As String
    Private msTotalTime As String
    Private msBaseUnit As String
    Private msAltCode As String
    Private msAnesthesiaBillingInd As String
    Private msBHBillingInd As String
    Private msSourceProductID As String
    Private msOptikOrderID As String
    Private msNationalDrugCode As String
    Private msSnomedConceptID As String
    Private msSnomedConceptID2 As String
    Private msSnomedConceptID3 As String
    Private msSnomedConceptID4 As String
    ''' <summary>
    ''' Declared without a type, so both fields are Object. They start as the String "~", and their
    ''' setters store the trimmed string form of whatever is assigned.
    ''' </summary>
    Private mvAnesthesiaModifierUnit
    Private mvAnesthesiaTimeBasedUnit
    Private msRxOnFileInd As String
    Private msUserDefined1UnitPrice As String
    Private msUserDefined2UnitPrice As String
    Private msMDAProviderID As String
    Private msSurgicalCPT4Cd As String
    Private msSurgicalCPT4Desc As String
    Private msASACrosswalkLibId As String
    ''' <summary>
    ''' This field, the NDC fields below, msTestResultMeaIND and msSIMForm are absent from
    ''' Class_Initialize_Renamed. They read as Nothing rather than "~" until set, so an equality
    ''' test against "~" does not match them on a new instance.
    ''' </summary>
    Private msOverrideProcessDate As String
    Private msNDCBasisOfMeasurement As String
    Private msNDCUnitCount As String
    ''' <summary>
    ''' There are four numbered slots each for qualifier, test date and result. Slot n of each group
    ''' is a separate property, and nothing here keeps the three groups aligned or requires the
    ''' slots to be filled in order.
    ''' </summary>
    Private msNDCTestResultQualifier1 As String
    Private msNDCTestResultQualifier2 As String
    Private msNDCTestResultQualifier3 As String
    Private msNDCTestResultQualifier4 As String
    Private msNDCTestResultTestDate1 As String
    Private msNDCTestResultTestDate2 As String
    Private msNDCTestResultTestDate3 As String
    Private msNDCTestResultTestDate4 As String
    Private msNDCTestResultResults1 As String
    Private msNDCTestResultResults2 As String
    Private msNDCTestResultResults3 As String
    Private msNDCTestResultResults4 As String
    Private msTestResultMeaIND As String
    'SIMForm
    Private msSIMForm As String

    ''' <summary>
    ''' Plain accessor for the action mode; any ActionModes value is accepted without checks.
    ''' </summary>
    Public Property Action() As MITAREXBizModel.ActionModes
        Get
            Action = meAction
        End Get
        Set(ByVal vNewValue As MITAREXBizModel.ActionModes)
            meAction = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Pass-through with the "~" default from the constructor.
    ''' </summary>
    Public Property OptikOrderID() As String
        Get
            OptikOrderID = msOptikOrderID
        End Get
        Set(ByVal vNewValue As String)
            msOptikOrderID = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' No constructor default, so PatRespInd reads Nothing until first assigned.
    ''' </summary>
    Public Property PatRespInd() As String
        Get
            PatRespInd = msPatRespInd
        End Get
        Set(ByVal vNewValue As String)
            msPatRespInd = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Pass-through. Reads "~" until the caller supplies an identifier.
    ''' </summary>
    Public Property UniqID() As String
        Get
            UniqID = msUniqID
        End Get
        Set(ByVal vNewValue As String)
            msUniqID = vNewValue
        End Set
    End Property

    Public Property AnesthesiaBillingInd() As String
        Get
            AnesthesiaBillingInd = msAnesthesiaBillingInd
        End Get
        Set(ByVal vNewValue As String)
            msAnesthesiaBillingInd = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Object but stores Trim of it, which first turns the value into a String, so 3 is
    ''' kept as "3" and " 2 " as "2". Trim of Nothing yields an empty string, so after any
    ''' assignment the getter returns a String, never the original object.
    ''' </summary>
    Public Property AnesthesiaModifierUnit() As Object
        Get
            AnesthesiaModifierUnit = mvAnesthesiaModifierUnit
        End Get
        Set(ByVal vNewValue As Object)
            mvAnesthesiaModifierUnit = Trim(vNewValue)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same trimming rule as AnesthesiaModifierUnit; the stored value is the trimmed
    ''' text, not the object passed in.
    ''' </summary>
    Public Property AnesthesiaTimeBasedUnit() As Object
        Get
            AnesthesiaTimeBasedUnit = mvAnesthesiaTimeBasedUnit
        End Get
        Set(ByVal vNewValue As Object)
            mvAnesthesiaTimeBasedUnit = Trim(vNewValue)
        End Set
    End Property

    Public Property BHBillingInd() As String
        Get
            BHBillingInd = msBHBillingInd
        End Get
        Set(ByVal vNewValue As String)
            msBHBillingInd = vNewValue
        End Set
    End Property

    Public Property SourceProductID() As String
        Get
            SourceProductID = msSourceProductID
        End Get
        Set(ByVal vNewValue As String)
            msSourceProductID = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Normalises input to 24-hour HHmm text. Empty and "~" are stored untouched. Otherwise a value
    ''' without a colon gets one inserted after its first two characters before parsing, so "1445"
    ''' becomes "14:45" and is stored as "1445". Input that DateTime.TryParse rejects is replaced by
    ''' an empty string, with no error raised.
    ''' </summary>
    Public Property StartTime() As String
        Get
            StartTime = msStartTime
        End Get
        Set(ByVal vNewValue As String)
            Dim ldt As DateTime
            msStartTime = vNewValue
            ' Nothing compares equal to String.Empty in VB string comparison, so assigning Nothing
            ' stores Nothing and skips the parse. The "~" placeholder is also passed through
            ' unchanged. Both comparisons always run because the operator is And, which has no
            ' effect here.
            If msStartTime <> String.Empty And msStartTime <> "~" Then
                ' With no colon, the first two characters are taken as hours, so input must
                ' already be four digits. For example, "0930" becomes "09:30", but "930" becomes
                ' "93:0", fails to parse and is cleared below.
                If InStr(msStartTime, ":") = 0 Then
                    msStartTime = Mid(msStartTime, 1, 2) + ":" + Mid(msStartTime, 3)
                End If
                ' TryParse uses the current culture. On success only the hour and minute survive,
                ' in 24-hour form, so seconds and any date part are dropped: "09:30:45" is stored
                ' as "0930".
                If DateTime.TryParse(msStartTime, ldt) Then
                    msStartTime = ldt.ToString("HHmm")
                Else
                    ' A failed parse clears the field rather than keeping the raw input, so the
                    ' caller's original text is not kept anywhere.
                    msStartTime = String.Empty
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies exactly the StartTime rules to the stop time. The two setters are independent, so
    ''' nothing checks that the stop time follows the start time or updates TotalTime.
    ''' </summary>
    Public Property StopTime() As String
        Get
            StopTime = msStopTime
        End Get
        Set(ByVal vNewValue As String)
            Dim ldt As DateTime
            msStopTime = vNewValue
            If msStopTime <> String.Empty And msStopTime <> "~" Then
                If InStr(msStopTime, ":") = 0 Then
                    msStopTime = Mid(msStopTime, 1, 2) + ":" + Mid(msStopTime, 3)
                End If
                If DateTime.TryParse(msStopTime, ldt) Then
                    msStopTime = ldt.ToString("HHmm")
                Else
                    msStopTime = String.Empty
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given and not derived from StartTime and StopTime, so callers set it themselves.
    ''' Its default is "~".
    ''' </summary>
    Public Property TotalTime() As String
        Get
            TotalTime = msTotalTime
        End Get
        Set(ByVal vNewValue As String)
            msTotalTime = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Pass-through text with a "~" default; no numeric check is made.
    ''' </summary>
    Public Property BaseUnit() As String
        Get
            BaseUnit = msBaseUnit
        End Get
        Set(ByVal vNewValue As String)
            msBaseUnit = vNewValue
        End Set
    End Property

    Public Property AltCode() As String
        Get
            AltCode = msAltCode
        End Get
        Set(ByVal vNewValue As String)
            msAltCode = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' No constructor default, so ClosingDate returns Nothing until assigned. It is stored as text
    ''' in whatever format the caller uses.
    ''' </summary>
    Public Property ClosingDate() As String
        Get
            ClosingDate = msClosingDate
        End Get
        Set(ByVal vNewValue As String)
            msClosingDate = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The identifier properties from here on are plain pass-throughs with no trimming or format
    ''' check. Each returns the constructor's "~" until replaced.
    ''' </summary>
    Public Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set(ByVal vNewValue As String)
            msEnterpriseID = vNewValue
        End Set
    End Property

    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal vNewValue As String)
            msPracticeID = vNewValue
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal vNewValue As String)
            msPersonID = vNewValue
        End Set
    End Property

    Public Property EncID() As String
        Get
            EncID = msEncID
        End Get
        Set(ByVal vNewValue As String)
            msEncID = vNewValue
        End Set
    End Property

    Public Property ServiceItemLibID() As String
        Get
            ServiceItemLibID = msServiceItemLibID
        End Get
        Set(ByVal vNewValue As String)
            msServiceItemLibID = vNewValue
        End Set
    End Property

    Public Property ServiceItemGroupName() As String
        Get
            ServiceItemGroupName = msServiceItemGroupName
        End Get
        Set(ByVal vNewValue As String)
            msServiceItemGroupName = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, so any numeric ordering of sequence numbers has to be done by the reader.
    ''' </summary>
    Public Property ServiceItemGroupSeqNbr() As String
        Get
            ServiceItemGroupSeqNbr = msServiceItemGroupSeqNbr
        End Get
        Set(ByVal vNewValue As String)
            msServiceItemGroupSeqNbr = vNewValue
        End Set
    End Property

    Public Property ServiceItemID() As String
        Get
            ServiceItemID = msServiceItemID
        End Get
        Set(ByVal vNewValue As String)
            msServiceItemID = vNewValue
        End Set
    End Property

    Public Property CPT4CodeID() As String
        Get
            CPT4CodeID = msCPT4CodeID
        End Get
        Set(ByVal vNewValue As String)
            msCPT4CodeID = vNewValue
        End Set
    End Property

    Public Property ServiceItemDesc() As String
        Get
            ServiceItemDesc = msServiceItemDesc
        End Get
        Set(ByVal vNewValue As String)
            msServiceItemDesc = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Dates are held as strings in the caller's own format. Unlike the time properties they are
    ''' not parsed or normalised, and EndServiceDate is not compared with ServiceDate.
    ''' </summary>
    Public Property ServiceDate() As String
        Get
            ServiceDate = msServiceDate
        End Get
        Set(ByVal vNewValue As String)
            msServiceDate = vNewValue
        End Set
    End Property

    Public Property EndServiceDate() As String
        Get
            EndServiceDate = msEndServiceDate
        End Get
        Set(ByVal vNewValue As String)
            msEndServiceDate = vNewValue
        End Set
    End Property

    Public Property ProviderID() As String
        Get
            ProviderID = msProviderID
        End Get
        Set(ByVal vNewValue As String)
            msProviderID = vNewValue
        End Set
    End Property

    Public Property MidLevelID() As String
        Get
            MidLevelID = msMidLevelID
        End Get
        Set(ByVal vNewValue As String)
            msMidLevelID = vNewValue
        End Set
    End Property

    Public Property BatchInfo() As String
        Get
            BatchInfo = msBatchInfo
        End Get
        Set(ByVal vNewValue As String)
            msBatchInfo = vNewValue
        End Set
    End Property

    Public Property SurfaceDescription() As String
        Get
            SurfaceDescription = msSurfaceDescription
        End Get
        Set(ByVal vNewValue As String)
            msSurfaceDescription = vNewValue
        End Set
    End Property

    Public Property Narrative() As String
        Get
            Narrative = msNarrative
        End Get
        Set(ByVal vNewValue As String)
            msNarrative = vNewValue
        End Set
    End Property

    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal vNewValue As String)
            msLocationID = vNewValue
        End Set
    End Property

    Public Property ReferringProviderID() As String
        Get
            ReferringProviderID = msReferringProviderID
        End Get
        Set(ByVal vNewValue As String)
            msReferringProviderID = vNewValue
        End Set
    End Property

    Public Property ReferringProviderName() As String
        Get
            ReferringProviderName = msReferringProviderName
        End Get
        Set(ByVal vNewValue As String)
            msReferringProviderName = vNewValue
        End Set
    End Property

    Public Property AssistingProviderID() As String
        Get
            AssistingProviderID = msAssistingProviderID
        End Get
        Set(ByVal vNewValue As String)
            msAssistingProviderID = vNewValue
        End Set
    End Property

    Public Property DateResolved() As String
        Get
            DateResolved = msDateResolved
        End Get
        Set(ByVal vNewValue As String)
            msDateResolved = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' First of four modifier slots. Each is an independent pass-through defaulting to "~", and
    ''' nothing moves later slots up when an earlier one is empty.
    ''' </summary>
    Public Property ModifierID1() As String
        Get
            ModifierID1 = msModifierID1
        End Get
        Set(ByVal vNewValue As String)
            msModifierID1 = vNewValue
        End Set
    End Property

    Public Property ModifierID2() As String
        Get
            ModifierID2 = msModifierID2
        End Get
        Set(ByVal vNewValue As String)
            msModifierID2 = vNewValue
        End Set
    End Property

    Public Property ModifierID3() As String
        Get
            ModifierID3 = msModifierID3
        End Get
        Set(ByVal vNewValue As String)
            msModifierID3 = vNewValue
        End Set
    End Property

    Public Property ModifierID4() As String
        Get
            ModifierID4 = msModifierID4
        End Get
        Set(ByVal vNewValue As String)
            msModifierID4 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' First of twelve numbered diagnosis-code slots, which are followed by twelve library-ID
    ''' slots. Each property stores only its own field, so matching slot n's code with slot n's
    ''' library is left to callers.
    ''' </summary>
    Public Property DiagnosisCodeID1() As String
        Get
            DiagnosisCodeID1 = msDiagnosisCodeID1
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID1 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID2() As String
        Get
            DiagnosisCodeID2 = msDiagnosisCodeID2
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID2 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID3() As String
        Get
            DiagnosisCodeID3 = msDiagnosisCodeID3
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID3 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID4() As String
        Get
            DiagnosisCodeID4 = msDiagnosisCodeID4
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID4 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID5() As String
        Get
            DiagnosisCodeID5 = msDiagnosisCodeID5
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID5 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID6() As String
        Get
            DiagnosisCodeID6 = msDiagnosisCodeID6
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID6 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID7() As String
        Get
            DiagnosisCodeID7 = msDiagnosisCodeID7
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID7 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID8() As String
        Get
            DiagnosisCodeID8 = msDiagnosisCodeID8
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID8 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID9() As String
        Get
            DiagnosisCodeID9 = msDiagnosisCodeID9
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID9 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID10() As String
        Get
            DiagnosisCodeID10 = msDiagnosisCodeID10
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID10 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID11() As String
        Get
            DiagnosisCodeID11 = msDiagnosisCodeID11
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID11 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeID12() As String
        Get
            DiagnosisCodeID12 = msDiagnosisCodeID12
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeID12 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "~" like the code slots, so an unset pair reads as two "~" values.
    ''' </summary>
    Public Property DiagnosisCodeLibID1() As String
        Get
            DiagnosisCodeLibID1 = msDiagnosisCodeLibID1
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID1 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID2() As String
        Get
            DiagnosisCodeLibID2 = msDiagnosisCodeLibID2
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID2 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID3() As String
        Get
            DiagnosisCodeLibID3 = msDiagnosisCodeLibID3
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID3 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID4() As String
        Get
            DiagnosisCodeLibID4 = msDiagnosisCodeLibID4
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID4 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID5() As String
        Get
            DiagnosisCodeLibID5 = msDiagnosisCodeLibID5
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID5 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID6() As String
        Get
            DiagnosisCodeLibID6 = msDiagnosisCodeLibID6
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID6 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID7() As String
        Get
            DiagnosisCodeLibID7 = msDiagnosisCodeLibID7
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID7 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID8() As String
        Get
            DiagnosisCodeLibID8 = msDiagnosisCodeLibID8
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID8 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID9() As String
        Get
            DiagnosisCodeLibID9 = msDiagnosisCodeLibID9
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID9 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID10() As String
        Get
            DiagnosisCodeLibID10 = msDiagnosisCodeLibID10
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID10 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID11() As String
        Get
            DiagnosisCodeLibID11 = msDiagnosisCodeLibID11
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID11 = vNewValue
        End Set
    End Property

    Public Property DiagnosisCodeLibID12() As String
        Get
            DiagnosisCodeLibID12 = msDiagnosisCodeLibID12
        End Get
        Set(ByVal vNewValue As String)
            msDiagnosisCodeLibID12 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Pass-through with a "~" default; no check against any code list.
    ''' </summary>
    Public Property PlaceOfService() As String
        Get
            PlaceOfService = msPlaceOfService
        End Get
        Set(ByVal vNewValue As String)
            msPlaceOfService = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Has no backing field. The getter always returns String.Empty and the setter discards its
    ''' argument, so among these properties only Note keeps note text on the object.
    ''' </summary>
    Public Property SvcNote() As String
        Get
            SvcNote = String.Empty
        End Get
        Set(ByVal vNewValue As String)

        End Set
    End Property

    Public Property AcceptAssign() As String
        Get
            AcceptAssign = msAcceptAssign
        End Get
        Set(ByVal vNewValue As String)
            msAcceptAssign = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Units stays text. The constructor's "~" is returned until a count is assigned, so a caller
    ''' converting Units to a number must handle that value.
    ''' </summary>
    Public Property Units() As String
        Get
            Units = msUnits
        End Get
        Set(ByVal vNewValue As String)
            msUnits = vNewValue
        End Set
    End Property

    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
        Set(ByVal vNewValue As String)
            msPayerID = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Unlike most string properties, Amount and UnitPrice have no "~" default; see mvAmount.
    ''' </summary>
    Public Property Amount() As String
        Get
            Amount = mvAmount
        End Get
        Set(ByVal vNewValue As String)
            mvAmount = vNewValue
        End Set
    End Property

    Public Property UnitPrice() As String
        Get
            UnitPrice = mvUnitPrice
        End Get
        Set(ByVal vNewValue As String)
            mvUnitPrice = vNewValue
        End Set
    End Property

    Public Property RevenueCode() As String
        Get
            RevenueCode = msRevenueCode
        End Get
        Set(ByVal vNewValue As String)
            msRevenueCode = vNewValue
        End Set
    End Property

    Public Property SIMException() As String
        Get
            SIMException = msSIMException
        End Get
        Set(ByVal vNewValue As String)
            msSIMException = vNewValue
        End Set
    End Property

    Public Property SuppressBilling() As String
        Get
            SuppressBilling = msSuppressBilling
        End Get
        Set(ByVal vNewValue As String)
            msSuppressBilling = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until set, because msEncTypeBillable is not in Class_Initialize_Renamed.
    ''' </summary>
    Public Property EncTypeBillable() As String
        Get
            EncTypeBillable = msEncTypeBillable
        End Get
        Set(ByVal vNewValue As String)
            msEncTypeBillable = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The tooth, surface and quadrant fields are free text defaulting to "~". No relation among
    ''' them is enforced.
    ''' </summary>
    Public Property Tooth() As String
        Get
            Tooth = msTooth
        End Get
        Set(ByVal vNewValue As String)
            msTooth = vNewValue
        End Set
    End Property

    Public Property Surface() As String
        Get
            Surface = msSurface
        End Get
        Set(ByVal vNewValue As String)
            msSurface = vNewValue
        End Set
    End Property

    Public Property Quadrant() As String
        Get
            Quadrant = msQuadrant
        End Get
        Set(ByVal vNewValue As String)
            msQuadrant = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Integer pass-through. -1 is the constructor's value and can still be assigned explicitly.
    ''' </summary>
    Public Property EDRSurfaceDescriptor() As Integer
        Get
            EDRSurfaceDescriptor = mlEDRSurfaceDescriptor
        End Get
        Set(ByVal vNewValue As Integer)
            mlEDRSurfaceDescriptor = vNewValue
        End Set
    End Property

    Public Property IsSupernumerary() As String
        Get
            IsSupernumerary = msIsSupernumerary
        End Get
        Set(ByVal vNewValue As String)
            msIsSupernumerary = vNewValue
        End Set
    End Property

    Public Property IsDefective() As String
        Get
            IsDefective = msIsDefective
        End Get
        Set(ByVal vNewValue As String)
            msIsDefective = vNewValue
        End Set
    End Property

    Public Property NotApplicableDate() As String
        Get
            NotApplicableDate = msNotApplicableDate
        End Get
        Set(ByVal vNewValue As String)
            msNotApplicableDate = vNewValue
        End Set
    End Property

    Public Property ApprovedDate() As String
        Get
            ApprovedDate = msApprovedDate
        End Get
        Set(ByVal vNewValue As String)
            msApprovedDate = vNewValue
        End Set
    End Property

    Public Property IsDental() As String
        Get
            IsDental = msIsDental
        End Get
        Set(ByVal vNewValue As String)
            msIsDental = vNewValue
        End Set
    End Property

    Public Property DeleteInd() As String
        Get
            DeleteInd = msDeleteInd
        End Get
        Set(ByVal vNewValue As String)
            msDeleteInd = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Backs the note text and defaults to "~"; compare SvcNote, which keeps nothing.
    ''' </summary>
    Public Property Note() As String
        Get
            Note = msNote
        End Get
        Set(ByVal vNewValue As String)
            msNote = vNewValue
        End Set
    End Property

    Public Property RxOnFileInd() As String
        Get
            RxOnFileInd = msRxOnFileInd
        End Get
        Set(ByVal vNewValue As String)
            msRxOnFileInd = vNewValue
        End Set
    End Property

    Public Property NationalDrugCode() As String
        Get
            NationalDrugCode = msNationalDrugCode
        End Get
        Set(ByVal vNewValue As String)
            msNationalDrugCode = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Despite the name, the price is stored as text without numeric validation; its default is
    ''' "~".
    ''' </summary>
    Public Property UserDefined1UnitPrice() As String
        Get
            UserDefined1UnitPrice = msUserDefined1UnitPrice
        End Get
        Set(ByVal vNewValue As String)
            msUserDefined1UnitPrice = vNewValue
        End Set
    End Property

    Public Property UserDefined2UnitPrice() As String
        Get
            UserDefined2UnitPrice = msUserDefined2UnitPrice
        End Get
        Set(ByVal vNewValue As String)
            msUserDefined2UnitPrice = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The unnumbered name is the first of four independent SNOMED concept slots, each defaulting
    ''' to "~".
    ''' </summary>
    Public Property SnomedConceptID() As String
        Get
            SnomedConceptID = msSnomedConceptID
        End Get
        Set(ByVal vNewValue As String)
            msSnomedConceptID = vNewValue
        End Set
    End Property

    Public Property SnomedConceptID2() As String
        Get
            SnomedConceptID2 = msSnomedConceptID2
        End Get
        Set(ByVal vNewValue As String)
            msSnomedConceptID2 = vNewValue
        End Set
    End Property

    Public Property SnomedConceptID3() As String
        Get
            SnomedConceptID3 = msSnomedConceptID3
        End Get
        Set(ByVal vNewValue As String)
            msSnomedConceptID3 = vNewValue
        End Set
    End Property

    Public Property SnomedConceptID4() As String
        Get
            SnomedConceptID4 = msSnomedConceptID4
        End Get
        Set(ByVal vNewValue As String)
            msSnomedConceptID4 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Trims on set, so " 123 " is stored as "123" and Nothing becomes an empty string. The "~"
    ''' default is written to the field directly and is not affected.
    ''' </summary>
    Public Property MDAProviderID() As String
        Get
            MDAProviderID = msMDAProviderID
        End Get
        Set(ByVal vNewValue As String)
            msMDAProviderID = Trim(vNewValue)
        End Set
    End Property

    Public Property ASACrosswalkLibId() As String
        Get
            ASACrosswalkLibId = msASACrosswalkLibId
        End Get
        Set(ByVal vNewValue As String)
            msASACrosswalkLibId = vNewValue
        End Set
    End Property

    Public Property SurgicalCPT4Cd() As String
        Get
            SurgicalCPT4Cd = msSurgicalCPT4Cd
        End Get
        Set(ByVal vNewValue As String)
            msSurgicalCPT4Cd = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' No constructor default, so the getter returns Nothing until assigned; the value is stored as
    ''' given.
    ''' </summary>
    Public Property OverrideProcessDate() As String
        Get
            OverrideProcessDate = msOverrideProcessDate
        End Get
        Set(ByVal vNewValue As String)
            msOverrideProcessDate = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The NDC property names use underscores while their fields do not; NDC_Basis_Of_Measure, for
    ''' example, maps to msNDCBasisOfMeasurement. All of these read Nothing until assigned.
    ''' </summary>
    Public Property NDC_Unit_Count() As String
        Get
            NDC_Unit_Count = msNDCUnitCount
        End Get
        Set(ByVal vNewValue As String)
            msNDCUnitCount = vNewValue
        End Set
    End Property

    Public Property NDC_Basis_Of_Measure() As String
        Get
            NDC_Basis_Of_Measure = msNDCBasisOfMeasurement
        End Get
        Set(ByVal vNewValue As String)
            msNDCBasisOfMeasurement = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' First of four qualifier slots. Each is stored independently of the matching test date and
    ''' result.
    ''' </summary>
    Public Property NDC_Test_Result_Qualifier_1() As String
        Get
            NDC_Test_Result_Qualifier_1 = msNDCTestResultQualifier1
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultQualifier1 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Qualifier_2() As String
        Get
            NDC_Test_Result_Qualifier_2 = msNDCTestResultQualifier2
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultQualifier2 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Qualifier_3() As String
        Get
            NDC_Test_Result_Qualifier_3 = msNDCTestResultQualifier3
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultQualifier3 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Qualifier_4() As String
        Get
            NDC_Test_Result_Qualifier_4 = msNDCTestResultQualifier4
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultQualifier4 = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Test dates are kept as text without parsing, unlike StartTime and StopTime.
    ''' </summary>
    Public Property NDC_Test_Result_TestDate_1() As String
        Get
            NDC_Test_Result_TestDate_1 = msNDCTestResultTestDate1
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultTestDate1 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_TestDate_2() As String
        Get
            NDC_Test_Result_TestDate_2 = msNDCTestResultTestDate2
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultTestDate2 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_TestDate_3() As String
        Get
            NDC_Test_Result_TestDate_3 = msNDCTestResultTestDate3
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultTestDate3 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_TestDate_4() As String
        Get
            NDC_Test_Result_TestDate_4 = msNDCTestResultTestDate4
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultTestDate4 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Result_1() As String
        Get
            NDC_Test_Result_Result_1 = msNDCTestResultResults1
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultResults1 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Result_2() As String
        Get
            NDC_Test_Result_Result_2 = msNDCTestResultResults2
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultResults2 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Result_3() As String
        Get
            NDC_Test_Result_Result_3 = msNDCTestResultResults3
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultResults3 = vNewValue
        End Set
    End Property

    Public Property NDC_Test_Result_Result_4() As String
        Get
            NDC_Test_Result_Result_4 = msNDCTestResultResults4
        End Get
        Set(ByVal vNewValue As String)
            msNDCTestResultResults4 = vNewValue
        End Set
    End Property

    Public Property SurgicalCPT4Desc() As String
        Get
            SurgicalCPT4Desc = msSurgicalCPT4Desc
        End Get
        Set(ByVal vNewValue As String)
            msSurgicalCPT4Desc = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' No constructor default, so the getter returns Nothing until the first assignment.
    ''' </summary>
    Public Property TestResultMeaIND() As String
        Get
            TestResultMeaIND = msTestResultMeaIND
        End Get
        Set(ByVal vNewValue As String)
            msTestResultMeaIND = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on set like MDAProviderID. With no constructor default it reads Nothing until first
    ''' assigned, and afterwards it is never Nothing because Trim returns a string.
    ''' </summary>
    Public Property SIMForm() As String
        Get
            SIMForm = msSIMForm
        End Get
        Set(ByVal vNewValue As String)
            msSIMForm = Trim(vNewValue)
        End Set
    End Property
    ''' <summary>
    ''' Sets the starting value of most fields and is called only from New, so every instance starts
    ''' in the same state. A field added to the class but not listed here starts as Nothing (or 0
    ''' for numeric types) instead of "~".
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ' Purpose : Init. properties

        msUniqID = "~"
        ' Values are written straight to the fields, so no setter logic such as trimming or time
        ' parsing runs during initialisation.
        msEnterpriseID = "~"
        msPracticeID = "~"
        msPersonID = "~"
        msEncID = "~"
        msServiceItemLibID = "~"
        msServiceItemGroupName = "~"
        msServiceItemGroupSeqNbr = "~"
        msCPT4CodeID = "~"
        msServiceItemID = "~"
        msServiceItemDesc = "~"
        msServiceDate = "~"
        msEndServiceDate = "~"
        msProviderID = "~"
        msLocationID = "~"
        msReferringProviderID = "~"
        msAssistingProviderID = "~"
        msDateResolved = "~"
        msModifierID1 = "~"
        msModifierID2 = "~"
        msModifierID3 = "~"
        msModifierID4 = "~"
        msDiagnosisCodeID1 = "~"
        msDiagnosisCodeID2 = "~"
        msDiagnosisCodeID3 = "~"
        msDiagnosisCodeID4 = "~"
        msDiagnosisCodeID5 = "~"
        msDiagnosisCodeID6 = "~"
        msDiagnosisCodeID7 = "~"
        msDiagnosisCodeID8 = "~"
        msDiagnosisCodeID9 = "~"
        msDiagnosisCodeID10 = "~"
        msDiagnosisCodeID11 = "~"
        msDiagnosisCodeID12 = "~"
        msDiagnosisCodeLibID1 = "~"
        msDiagnosisCodeLibID2 = "~"
        msDiagnosisCodeLibID3 = "~"
        msDiagnosisCodeLibID4 = "~"
        msDiagnosisCodeLibID5 = "~"
        msDiagnosisCodeLibID6 = "~"
        msDiagnosisCodeLibID7 = "~"
        msDiagnosisCodeLibID8 = "~"
        msDiagnosisCodeLibID9 = "~"
        msDiagnosisCodeLibID10 = "~"
        msDiagnosisCodeLibID11 = "~"
        msDiagnosisCodeLibID12 = "~"
        msPlaceOfService = "~"
        msAcceptAssign = "~"
        msUnits = "~"
        msPayerID = "~"
        msSuppressBilling = "~"
        msTooth = "~"
        msSurface = "~"
        msQuadrant = "~"
        ' Gets -1 rather than "~" because this field is an Integer.
        mlEDRSurfaceDescriptor = -1
        msIsSupernumerary = "~"
        msIsDefective = "~"
        msNotApplicableDate = "~"
        msApprovedDate = "~"
        msIsDental = "~"
        msDeleteInd = "~"
        msNote = "~"
        msSIMException = "~"
        msRevenueCode = "~"
        ' Set here even though its field is declared near the top; the order of these assignments
        ' has no effect, since none depends on another.
        msReferringProviderName = "~"
        msMidLevelID = "~"
        msBatchInfo = "~"
        msSurfaceDescription = "~"
        msNarrative = "~"
        ' Assigned directly, bypassing the StartTime and StopTime setters, so "~" is stored as-is.
        ' Those setters would also leave "~" unchanged.
        msStartTime = "~"
        msStopTime = "~"
        msTotalTime = "~"
        msBaseUnit = "~"
        msAltCode = "~"
        msAnesthesiaBillingInd = "~"
        msBHBillingInd = "~"
        msSourceProductID = "~"
        msOptikOrderID = "~"
        msRxOnFileInd = "~"
        msNationalDrugCode = "~"
        msSnomedConceptID = "~"
        msSnomedConceptID2 = "~"
        msSnomedConceptID3 = "~"
        msSnomedConceptID4 = "~"
        msUserDefined1UnitPrice = "~"
        msUserDefined2UnitPrice = "~"
        ' These Object fields receive the String "~" directly, so their getters return that String
        ' until a setter stores a trimmed value.
        mvAnesthesiaModifierUnit = "~"
        mvAnesthesiaTimeBasedUnit = "~"
        ' Set directly, so MDAProviderID's trimming does not touch this default.
        msMDAProviderID = "~"
        msSurgicalCPT4Cd = "~"
        msSurgicalCPT4Desc = "~"
        msASACrosswalkLibId = "~"

    End Sub


    ''' <summary>
    ''' The public parameterless constructor required for COM activation. It only applies the field
    ''' defaults.
    ''' </summary>
    Public Sub New()
        Call Class_Initialize_Renamed()
    End Sub
End Class
