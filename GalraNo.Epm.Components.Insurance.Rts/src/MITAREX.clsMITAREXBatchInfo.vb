''' <summary>
''' Holds the data for one eligibility or referral request in memory: scalar identifiers for the
''' patient, payer, claim, appointment and related records, plus one array per segment of each loop,
''' where each array slot holds one element of that segment. Callers write and read the arrays
''' through indexed properties that pass the Short index straight to the backing array, so an index
''' outside an array's declared bounds raises IndexOutOfRangeException. The constructor creates the
''' diagnosis and procedure code objects up front. ClearAllValues empties most of the state and
''' creates those objects again, so one instance can serve request after request. The ProgId
''' attribute names the class for COM clients.
''' </summary>
<System.Runtime.InteropServices.ProgId("MITAREXBatchInfo_NET.MITAREXBatchInfo")> _
Public Class MITAREXBatchInfo
    ' Element positions and a code 100 EligibilityReferral reads the segments by: NM103 last name
    ' (the payer's or provider's name), NM104 first, NM105 middle, NM109 the id; TRN02 the trace
    ' number; III01 "ZZ", a mutually defined code list.
    Public Enum eSeg2100A
        ''' <summary>
        ''' Used as an index, ngPayer selects slot 3 of a twelve-slot NM1 array (0 to 11), so
        ''' passing it to the default property Seg2100A_NM1 reads or writes the payer name.
        ''' </summary>
        ngPayer = 3
    End Enum
    Public Enum eSeg2100B
        ''' <summary>
        ''' ngProvider has the same value, 3, as eSeg2100A.ngPayer and eSeg2100C.ngLastName, because
        ''' each of these enums names the same NM1 position for a different loop.
        ''' </summary>
        ngProvider = 3
        ''' <summary>
        ''' 9 is the highest value any of these enums holds, and it is within bounds for every NM1
        ''' array in the class, since all of them run 0 to 11.
        ''' </summary>
        ngTaxId = 9
    End Enum
    Public Enum eSeg2100C
        ''' <summary>
        ''' The patient enum covers only positions 3, 4, 5 and 9. Any other slot of a patient NM1
        ''' array keeps whatever a caller last stored there, or Nothing after ClearAllValues.
        ''' </summary>
        ngLastName = 3
        ngFirstName = 4
        ngMiddleName = 5
        ''' <summary>
        ''' For example, Seg2100C_NM1(eSeg2100C.ngIDCode) addresses slot 9 and
        ''' Seg2100C_NM1(eSeg2100C.ngMiddleName) addresses slot 5 of masSeg2100C_NM1.
        ''' </summary>
        ngIDCode = 9
    End Enum
    Public Enum eSeg2100C_TRN
        ''' <summary>
        ''' Index 2 is within bounds for every TRN array here. That covers the five-slot arrays of
        ''' loops 2100C, 2100D, 2000F and 2000G, and also the four-slot 2200D and 2200E arrays.
        ''' </summary>
        ngSubcriberTrace = 2
    End Enum
    Public Enum eSeg2010E
        ''' <summary>
        ''' Same positions as eSeg2100C.ngLastName and ngFirstName. The facility array
        ''' masSeg2010E_NM1 also has twelve slots, so both values are in range.
        ''' </summary>
        ngLastName = 3
        ngFirstName = 4
    End Enum
    ''' <summary>
    ''' Because this is a Public Const, its value is compiled into calling code. A change here
    ''' reaches other assemblies only after they are rebuilt.
    ''' </summary>
    Public Const ngMutuallyDefined As String = "ZZ"

    ' DEMOGRAPHIC Information
    Private msPersonID As String ' PtKey
    ''' <summary>
    ''' ClearAllValues leaves this field untouched, so a person number set for one request still
    ''' reads back after a reset until a caller assigns a new one.
    ''' </summary>
    Private msPersonNumber As String
    Private msPayerId As String ' Payer Id
    Private msPayerName As String 'Payer Name
    Private msPatientName As String ' Patient Name
    Private msClaimID As String
    Private msClaimRequestID As String
    Private msPracticeID As String
    Private msAppointmentID As String
    ''' <summary>
    ''' ClearAllValues resets neither this field nor msResubTransID, so both carry over when an
    ''' instance is reused.
    ''' </summary>
    Private msEncounterID As String
    Private msResubTransID As String
    Private msResourceID As String
    Private msCaseID As String
    Private msLocationID As String
    Private msInsuredPersonID As String
    ''' <summary>
    ''' Not reset by ClearAllValues, while msInsuredPersonID is reset, so after a reset the id reads
    ''' as empty but the name keeps its earlier value.
    ''' </summary>
    Private msInsuredPersonName As String
    Private msRelationship As String
    ''' <summary>
    ''' Held as plain text. Nothing in this class parses or checks the MM/DD/CCYY form, so the
    ''' format is whatever the last caller wrote.
    ''' </summary>
    Private msAppointmentDate As String ' Date only (as MM/DD/CCYY) of the first appointment
    Private msPersonPayerID As String
    Private msInsTypeCode As String ' Insurance Type Code i.e. MC, CI
    Private msPolicyNumber As String
    ''' <summary>
    ''' The setter accepts any string, so keeping the value to the listed codes is left to the
    ''' callers.
    ''' </summary>
    Private msRelationshipCode As String ' Patient Relationship Code 18=self,19=child,20=employee,21=unknown,G8 = Other Relationship
    ''' <summary>
    ''' A Short holds -32768 to 32767, and VB raises OverflowException if a larger Integer is
    ''' converted into it. ClearAllValues does not reset this count, which is 0 on a new instance.
    ''' </summary>
    Private miNumberOfVisits As Short ' Number of visit prescribed by payer for which referral is being sent
    ''' <summary>
    ''' ClearAllValues leaves this field, msVersion and bEligibilityWithCPT4 as they are, so all
    ''' three survive a reset.
    ''' </summary>
    Private msReferenceNumber As String
    ' Version # in use.  This is the correspondent HCFA revision #
    Private msVersion As String
    Private msReferringToPhysID As String ' Doctor ID to whom this Referral request is sent
    Private msCOB As String
    ''' <summary>
    ''' False on a new instance. ClearAllValues does not change it, so the last value set stays in
    ''' force for later requests on the same object.
    ''' </summary>
    Private bEligibilityWithCPT4 As Boolean
    ' PROVIDER(TREATING PROVIDER INFORMATION)
    ' Loop 2000A;
    Private masSeg2100A_NM1(11) As String ' Provider Name
    ''' <summary>
    ''' An upper bound of 9 gives ten slots, 0 to 9. Most PER arrays here have this size; the 2010EA
    ''' and 2010F ones have seven.
    ''' </summary>
    Private masSeg2100A_PER(9) As String ' Provider office phone/fax
    ' SUBSCRIBER DATA (RESPONSIBLE PARTY INFORMATION)
    ' Loop 2000B;
    Private masSeg2100B_NM1(11) As String ' Subscriber Name.
    ''' <summary>
    ''' Each loop has five independent REF arrays, REF through REF4, each with five slots (0 to 4),
    ''' so up to five reference segments can be held side by side. Nothing links one array to
    ''' another.
    ''' </summary>
    Private masSeg2100B_REF(4) As String
    Private masSeg2100B_REF1(4) As String
    Private masSeg2100B_REF2(4) As String
    Private masSeg2100B_REF3(4) As String
    Private masSeg2100B_REF4(4) As String
    ''' <summary>
    ''' N3 arrays have three slots (0 to 2) and N4 arrays seven (0 to 6), so index 3 is valid on an
    ''' N4 property but throws on an N3 one.
    ''' </summary>
    Private masSeg2100B_N3(2) As String ' Subscribers Address
    Private masSeg2100B_N4(6) As String ' Subscribers City/State/Zip
    Private masSeg2100B_PER(9) As String ' Subscriber Phone/Fax
    ''' <summary>
    ''' PRV arrays have seven slots, 0 to 6, in every loop.
    ''' </summary>
    Private masSeg2100B_PRV(6) As String ' PROVIDER OUTSIDE LAB
    Private masSeg2010B_NM1(11) As String ' Provider Name
    Private masSeg2010B_REF(4) As String
    Private masSeg2010B_REF1(4) As String
    Private masSeg2010B_REF2(4) As String
    Private masSeg2010B_REF3(4) As String
    Private masSeg2010B_REF4(4) As String
    Private masSeg2010B_N3(2) As String ' Subscribers Address
    Private masSeg2010B_N4(6) As String ' Subscribers City/State/Zip
    Private masSeg2010B_PER(9) As String ' Subscriber Phone/Fax
    Private masSeg2010B_PRV(6) As String ' PROVIDER OUTSIDE LAB
    ' DEPENDENT DATA (PATIENT INFORMATION)
    ' Loop 2000C;
    Private masSeg2000C_DTP1(3) As String ' Dates
    Private masSeg2000C_DTP2(3) As String ' Dates
    Private masSeg2000C_DTP3(3) As String ' Dates
    Private masSeg2000C_DTP4(3) As String ' Dates
    Private masSeg2100C_NM1(11) As String ' Patient Name
    Private masSeg2100C_REF(4) As String
    Private masSeg2100C_REF1(4) As String
    Private masSeg2100C_REF2(4) As String
    Private masSeg2100C_REF3(4) As String
    Private masSeg2100C_REF4(4) As String
    Private masSeg2100C_N3(2) As String ' Subscribers Address
    Private masSeg2100C_N4(6) As String ' Subscribers City/State/Zip
    Private masSeg2100C_PRV(6) As String ' PROVIDER OUTSIDE LAB
    ''' <summary>
    ''' Five slots, 0 to 4. eSeg2100C_TRN.ngSubcriberTrace picks slot 2.
    ''' </summary>
    Private masSeg2100C_TRN(4) As String ' TRACE
    ''' <summary>
    ''' DMG arrays have four slots, 0 to 3.
    ''' </summary>
    Private masSeg2100C_DMG(3) As String ' DEMOGRAPHIC INFORMATION
    ''' <summary>
    ''' INS arrays have eighteen slots, 0 to 17.
    ''' </summary>
    Private masSeg2100C_INS(17) As String ' Patient Relationship to Member
    Private masSeg2100C_DTP(3) As String ' Patient Birth Date
    Private masSeg2010C_NM1(11) As String ' Provider Name
    Private masSeg2010C_REF(4) As String
    Private masSeg2010C_REF1(4) As String
    Private masSeg2010C_REF2(4) As String
    Private masSeg2010C_REF3(4) As String
    Private masSeg2010C_REF4(4) As String
    Private masSeg2010C_N3(2) As String ' Subscribers Address
    Private masSeg2010C_N4(6) As String ' Subscribers City/State/Zip
    Private masSeg2010C_DMG(3) As String ' DEMOGRAPHIC INFORMATION
    Private masSeg2010C_INS(17) As String ' Patient Relationship to Member
    ''' <summary>
    ''' With an upper bound of 99, this array and masSeg2110D_EQ have 100 slots each, the largest
    ''' string arrays in the class. ClearAllValues resets every slot of both.
    ''' </summary>
    Private masSeg2110C_EQ(99) As String ' SERVICE TYPE CODES
    Private masSeg2110C_DTP(3) As String ' FIRST APPOINTMENT AVAILABLE
    ''' <summary>
    ''' AMT arrays have four slots, 0 to 3.
    ''' </summary>
    Private masSeg2110C_AMT(3) As String
    ' AMOUNT WHICH PAYERS ENTIRE PAY OPTIONS
    Private masSeg2110C_III(9) As String ' COPAY, DEDUCTIBLE
    Private masSeg2110C_REF(4) As String
    Private masSeg2110C_REF1(4) As String
    Private masSeg2110C_REF2(4) As String
    Private masSeg2110C_REF3(4) As String
    Private masSeg2110C_REF4(4) As String
    ' DEPENDENT 2 DATA (SECONDARY INSURED INFORMATION)
    ' Loop 2000D;
    Private masSeg2000D_DTP1(3) As String ' Primary Insured Eff. Begin Date
    Private masSeg2000D_DTP2(3) As String ' Primary Insured Eff. End Date
    Private masSeg2000D_DTP3(3) As String ' Secondary Insured Eff. Begin Date
    Private masSeg2000D_DTP4(3) As String ' Secondary Insured Eff. End Date
    ''' <summary>
    ''' ClearAllValues does not reset this array, although it does reset masSeg2100D_DMG, so the
    ''' loop 2000D demographics persist across a reset.
    ''' </summary>
    Private masSeg2000D_DMG(3) As String ' Secondary Insured DOB and Sex
    Private masSeg2100D_NM1(11) As String ' Secondary Insured Name
    Private masSeg2100D_REF(4) As String
    Private masSeg2100D_REF1(4) As String
    Private masSeg2100D_REF2(4) As String
    Private masSeg2100D_REF3(4) As String
    Private masSeg2100D_REF4(4) As String
    Private masSeg2100D_N3(2) As String ' Dependent Insured 2 Address
    Private masSeg2100D_N4(6) As String ' Dependent Insured 2 City/State/Zip
    Private masSeg2100D_PRV(6) As String ' Secondary Insured PRV
    Private masSeg2100D_TRN(4) As String ' TRACE
    Private masSeg2100D_DMG(3) As String ' Secondary Insured DOB and Sex
    Private masSeg2100D_INS(17) As String ' Relationship
    Private masSeg2100D_DTP(3) As String ' Secondary Insured Relationship
    Private masSeg2110D_DTP(3) As String ' Secondary Insured Relationship
    Private masSeg2010D_NM1(11) As String ' Secondary Insured Name
    Private masSeg2010D_REF(4) As String
    Private masSeg2010D_REF1(4) As String
    Private masSeg2010D_REF2(4) As String
    Private masSeg2010D_REF3(4) As String
    Private masSeg2010D_N3(2) As String ' Dependent Insured 2 Address
    Private masSeg2010D_N4(6) As String ' Dependent Insured 2 City/State/Zip
    Private masSeg2010D_DMG(3) As String ' Secondary Insured DOB and Sex
    Private masSeg2010D_INS(17) As String ' Relationship
    Private masSeg2110D_EQ(99) As String ' SERVICE TYPE CODES
    Private masSeg2110D_AMT(3) As String
    ' AMOUNT WHICH PAYERS ENTIRE PAY OPTIONS
    Private masSeg2110D_III(9) As String ' COPAY, DEDUCTIBLE
    ''' <summary>
    ''' Five slots, 0 to 4, exposed through Seg2110D_REF and emptied by ClearAllValues.
    ''' </summary>
    Private masSeg2110D_REF(4) As String ' Primary Insured NM1 REF
    ' PATIENT DATA
    ' Loop 2000E;
    Private masSeg2000E_DMG(3) As String ' Demo information
    Private masSeg2000E_MSG(3) As String ' Billing Message
    Private masSeg2000E_REF(4) As String
    Private masSeg2000E_REF1(4) As String
    Private masSeg2000E_REF2(4) As String
    Private masSeg2000E_REF3(4) As String
    Private masSeg2000E_REF4(4) As String
    ''' <summary>
    ''' Reached through Seg2000E_DTP1 to Seg2000E_DTP7, each with four slots. A reset does not empty
    ''' any of them.
    ''' </summary>
    Private masSeg2000E_DTP1(3) As String ' Patient accident Date
    Private masSeg2000E_DTP2(3) As String ' Disability beginning date
    Private masSeg2000E_DTP3(3) As String ' Disability ending date
    Private masSeg2000E_DTP4(3) As String ' Last Work Date
    Private masSeg2000E_DTP5(3) As String ' Return to Work Date
    Private masSeg2000E_DTP6(3) As String ' Hosp Admission Date
    Private masSeg2000E_DTP7(3) As String ' Hosp Discharge Date
    ''' <summary>
    ''' ClearAllValues empties all five facility arrays: NM1, N3, N4, PER and PRV.
    ''' </summary>
    Private masSeg2010E_NM1(11) As String ' Facility being referred to
    Private masSeg2010E_N3(2) As String ' Facility Address
    Private masSeg2010E_N4(6) As String ' Facility City/State/Zip
    Private masSeg2010E_PER(9) As String ' Facility Phone No.
    Private masSeg2010E_PRV(6) As String ' Facility PRV
    ''' <summary>
    ''' ClearAllValues empties the NM1, N3, N4, PER and PRV arrays of this group but not
    ''' masSeg2010EA_REF.
    ''' </summary>
    Private masSeg2010EA_NM1(11) As String ' MEMBER PERSONAL REPRESENTIVE
    Private masSeg2010EA_REF(4) As String
    Private masSeg2010EA_N3(2) As String ' REPRESENTIVE DEMOGRAPH
    Private masSeg2010EA_N4(6) As String ' REPRESENTIVE DEMOGRAPH 2
    ''' <summary>
    ''' Seven slots, 0 to 6. Indices 7 to 9, which work on the ten-slot PER arrays, throw here.
    ''' </summary>
    Private masSeg2010EA_PER(6) As String ' REPRESENTIVE DEMOGRAPH 3
    Private masSeg2010EA_PRV(6) As String ' REPRESENTIVE PRV
    ''' <summary>
    ''' Every 2000F array, from TRN through CR6, is emptied by ClearAllValues.
    ''' </summary>
    Private masSeg2000F_TRN(4) As String ' TRACE
    ''' <summary>
    ''' UM arrays have eleven slots, 0 to 10.
    ''' </summary>
    Private masSeg2000F_UM(10) As String ' RECERT/PREAUTH
    Private masSeg2000F_NM1(11) As String ' Name - Referred to Doc/Facility
    Private masSeg2000F_N3(2) As String ' Referred doc's address
    Private masSeg2000F_N4(6) As String ' Referred doc's City/State/Zip
    Private masSeg2000F_PRV(6) As String ' Performing PRV
    Private masSeg2000F_REF(4) As String
    Private masSeg2000F_REF1(4) As String
    Private masSeg2000F_REF2(4) As String
    Private masSeg2000F_REF3(4) As String
    Private masSeg2000F_REF4(4) As String
    Private masSeg2000F_DTP1(3) As String ' Date of Service
    Private masSeg2000F_DTP2(3) As String ' Appointment Date
    Private masSeg2000F_DTP3(3) As String ' EFF DATE ELIG BENEFIT
    Private masSeg2000F_DTP4(3) As String ' END DATE ELIG BENEFIT
    ''' <summary>
    ''' Nine slots, 0 to 8.
    ''' </summary>
    Private masSeg2000F_HSD(8) As String
    ''' <summary>
    ''' Eight slots, 0 to 7.
    ''' </summary>
    Private masSeg2000F_CRC(7) As String
    ''' <summary>
    ''' Eleven slots, 0 to 10.
    ''' </summary>
    Private masSeg2000F_CR1(10) As String
    ''' <summary>
    ''' Thirteen slots, 0 to 12.
    ''' </summary>
    Private masSeg2000F_CR2(12) As String
    ''' <summary>
    ''' Nineteen slots, 0 to 18.
    ''' </summary>
    Private masSeg2000F_CR5(18) As String
    ''' <summary>
    ''' Twenty-two slots, 0 to 21, the largest of the CR arrays.
    ''' </summary>
    Private masSeg2000F_CR6(21) As String
    ''' <summary>
    ''' ClearAllValues empties the NM1, N3, N4, PER and PRV arrays of this group but leaves
    ''' masSeg2010F_REF.
    ''' </summary>
    Private masSeg2010F_NM1(11) As String ' INSURED OR SUBSCRIBER
    Private masSeg2010F_REF(4) As String
    Private masSeg2010F_N3(2) As String
    Private masSeg2010F_N4(6) As String
    ''' <summary>
    ''' Seven slots like masSeg2010EA_PER, so it accepts indices 0 to 6 only.
    ''' </summary>
    Private masSeg2010F_PER(6) As String
    Private masSeg2010F_PRV(6) As String ' PRV
    ''' <summary>
    ''' Of the 2000G arrays, a reset empties TRN, UM and REF through REF4. It leaves HCR and DTP1 to
    ''' DTP4 as they are.
    ''' </summary>
    Private masSeg2000G_TRN(4) As String ' TRACE
    Private masSeg2000G_UM(10) As String ' RECERT/PREAUTH
    ''' <summary>
    ''' Five slots, 0 to 4. It keeps its contents across ClearAllValues.
    ''' </summary>
    Private masSeg2000G_HCR(4) As String ' HEALTH CARE CODES
    Private masSeg2000G_REF(4) As String
    Private masSeg2000G_REF1(4) As String
    Private masSeg2000G_REF2(4) As String
    Private masSeg2000G_REF3(4) As String
    Private masSeg2000G_REF4(4) As String
    ''' <summary>
    ''' Reached through Seg2000G_DTP1 to Seg2000G_DTP4. No reset touches these four date arrays.
    ''' </summary>
    Private masSeg2000G_DTP1(3) As String ' DATE OF HELTH
    Private masSeg2000G_DTP2(3) As String ' DATES
    Private masSeg2000G_DTP3(3) As String ' DATES
    Private masSeg2000G_DTP4(3) As String ' DATES
    ' REVIEW INFORMATION
    ' LOOP 2200D;
    Private masSeg2200D_TRN(3) As String
    ''' <summary>
    ''' The REF arrays of loops 2200 and 2210 have four slots, 0 to 3, unlike the five-slot REF
    ''' arrays elsewhere.
    ''' </summary>
    Private masSeg2200D_REF1(3) As String
    Private masSeg2200D_REF2(3) As String
    Private masSeg2200D_REF3(3) As String
    Private masSeg2200D_AMT(3) As String
    ''' <summary>
    ''' SVC arrays have eight slots, 0 to 7.
    ''' </summary>
    Private masSeg2200D_SVC(7) As String
    Private masSeg2200D_DTP(3) As String
    Private masSeg2210D_REF(3) As String
    Private masSeg2210D_SVC(7) As String
    Private masSeg2210D_DTP(3) As String
    ' REVIEW CONTACT INFORMATION
    ' LOOP 2000E;
    Private masSeg2100E_NM1(11) As String ' NAME
    Private masSeg2200E_TRN(3) As String
    Private masSeg2200E_REF1(3) As String
    Private masSeg2200E_REF2(3) As String
    Private masSeg2200E_REF3(3) As String
    Private masSeg2200E_AMT(3) As String
    Private masSeg2200E_SVC(7) As String
    Private masSeg2200E_DTP(3) As String
    Private masSeg2210E_REF(3) As String
    Private masSeg2210E_DTP(3) As String
    Private masSeg2210E_SVC(7) As String
    ' REASON FOR PATIENT SPECIFIC i.e. DIAGNOSTIC CODES REFERRAL
    ' Loop 2000;
    Private maoSeg2000Diag_HI(12) As MITAREXRefProcedure ' Diagnostic Code
    ''' <summary>
    ''' A string array of the same 0 to 12 range as the code arrays. ClearAllValues resets its slots
    ''' to Nothing and does not fill them again.
    ''' </summary>
    Private masSeg2000Desc_HI(12) As String ' Diagnostic Desc
    ' PROCEDURES, SERVICES i.e. PROCEDURE CODES FOR REFERRAL
    Private maoSeg2000Proc_HI(12) As MITAREXRefProcedure ' Procedure Code
    ''' <summary>
    ''' Scalar properties like this one store and return the field unchanged, with no trimming or
    ''' validation. The field is Nothing on a new instance and String.Empty after ClearAllValues.
    ''' </summary>
    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property
    Public Property PersonNumber() As String
        Get
            PersonNumber = msPersonNumber
        End Get
        Set(ByVal Value As String)
            msPersonNumber = Value
        End Set
    End Property
    Public Property Version() As String
        Get
            Version = msVersion
        End Get
        Set(ByVal Value As String)
            msVersion = Value
        End Set
    End Property
    Public Property ReferenceNumber() As String
        Get
            ReferenceNumber = msReferenceNumber
        End Get
        Set(ByVal Value As String)
            msReferenceNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' With VB's = operator, Nothing and an empty string compare equal, so PayerID = "" is True
    ''' both on a new instance and after a reset. String members such as Length, by contrast, throw
    ''' on the new instance.
    ''' </summary>
    Public Property PayerID() As String
        Get
            PayerID = msPayerId
        End Get
        Set(ByVal Value As String)
            msPayerId = Value
        End Set
    End Property
    Public Property COB() As String
        Get
            COB = msCOB
        End Get
        Set(ByVal Value As String)
            msCOB = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from the NM1 arrays. Setting PayerName does not write Seg2100A_NM1 slot 3, and
    ''' the reverse is also true.
    ''' </summary>
    Public Property PayerName() As String
        Get
            PayerName = msPayerName
        End Get
        Set(ByVal Value As String)
            msPayerName = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing links this field to the patient NM1 array, so a caller that fills both has to keep
    ''' them consistent.
    ''' </summary>
    Public Property PatientName() As String
        Get
            PatientName = msPatientName
        End Get
        Set(ByVal Value As String)
            msPatientName = Value
        End Set
    End Property
    Public Property ClaimID() As String
        Get
            ClaimID = msClaimID
        End Get
        Set(ByVal Value As String)
            msClaimID = Value
        End Set
    End Property
    Public Property ClaimRequestID() As String
        Get
            ClaimRequestID = msClaimRequestID
        End Get
        Set(ByVal Value As String)
            msClaimRequestID = Value
        End Set
    End Property
    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property
    Public Property AppointmentID() As String
        Get
            AppointmentID = msAppointmentID
        End Get
        Set(ByVal Value As String)
            msAppointmentID = Value
        End Set
    End Property
    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property
    Public Property ResubTransID() As String
        Get
            ResubTransID = msResubTransID
        End Get
        Set(ByVal Value As String)
            msResubTransID = Value
        End Set
    End Property
    Public Property ResourceID() As String
        Get
            ResourceID = msResourceID
        End Get
        Set(ByVal Value As String)
            msResourceID = Value
        End Set
    End Property
    Public Property CaseID() As String
        Get
            CaseID = msCaseID
        End Get
        Set(ByVal Value As String)
            msCaseID = Value
        End Set
    End Property
    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property
    ''' <summary>
    ''' Paired in meaning with InsuredPersonName, but only this field is emptied by ClearAllValues.
    ''' </summary>
    Public Property InsuredPersonID() As String
        Get
            InsuredPersonID = msInsuredPersonID
        End Get
        Set(ByVal Value As String)
            msInsuredPersonID = Value
        End Set
    End Property
    Public Property InsuredPersonName() As String
        Get
            InsuredPersonName = msInsuredPersonName
        End Get
        Set(ByVal Value As String)
            msInsuredPersonName = Value
        End Set
    End Property
    ''' <summary>
    ''' Relationship and RelationshipCode are separate fields. Writing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property Relationship() As String
        Get
            Relationship = msRelationship
        End Get
        Set(ByVal Value As String)
            msRelationship = Value
        End Set
    End Property
    Public Property AppointmentDate() As String
        Get
            AppointmentDate = msAppointmentDate
        End Get
        Set(ByVal Value As String)
            msAppointmentDate = Value
        End Set
    End Property
    Public Property PersonPayerID() As String
        Get
            PersonPayerID = msPersonPayerID
        End Get
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property
    Public Property PolicyNumber() As String
        Get
            PolicyNumber = msPolicyNumber
        End Get
        Set(ByVal Value As String)
            msPolicyNumber = Value
        End Set
    End Property
    Public Property RelationshipCode() As String
        Get
            RelationshipCode = msRelationshipCode
        End Get
        Set(ByVal Value As String)
            msRelationshipCode = Value
        End Set
    End Property
    Public Property ReferringToPhysID() As String
        Get
            ReferringToPhysID = msReferringToPhysID
        End Get
        Set(ByVal Value As String)
            msReferringToPhysID = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores any Short, including zero and negative counts. No range check is made
    ''' here.
    ''' </summary>
    Public Property NumberOfVisits() As Short
        Get
            NumberOfVisits = miNumberOfVisits
        End Get
        Set(ByVal Value As Short)
            miNumberOfVisits = Value
        End Set
    End Property
    ' Provider(Treating Provider Information) Loop2000A;
    ' Provider Name
    Default Public Property Seg2100A_NM1(ByVal iIndx As Short) As String
        Get
            ' Assigning to the property name sets the return value. A negative index fails at the
            ' array access, just as an index above 11 does.
            Seg2100A_NM1 = masSeg2100A_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100A_NM1(iIndx) = Value
        End Set
    End Property
    ' Provider phone/fax
    Public Property Seg2100A_PER(ByVal iIndx As Short) As String
        Get
            Seg2100A_PER = masSeg2100A_PER(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100A_PER(iIndx) = Value
        End Set
    End Property
    ' SUBSCRIBER DATA i.e. Responsible Party INFORMATION
    ' Loop 2000B; Subscribers Name
    Public Property Seg2100B_NM1(ByVal iIndx As Short) As String
        Get
            Seg2100B_NM1 = masSeg2100B_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_NM1(iIndx) = Value
        End Set
    End Property
    ' Patient Name
    Public Property Seg2100C_NM1(ByVal iIndx As Short) As String
        Get
            Seg2100C_NM1 = masSeg2100C_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_NM1(iIndx) = Value
        End Set
    End Property
    ' Secondary Insured Name
    Public Property Seg2100D_NM1(ByVal iIndx As Short) As String
        Get
            Seg2100D_NM1 = masSeg2100D_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_NM1(iIndx) = Value
        End Set
    End Property
    ' Facility being referred to
    Public Property Seg2010E_NM1(ByVal iIndx As Short) As String
        Get
            Seg2010E_NM1 = masSeg2010E_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010E_NM1(iIndx) = Value
        End Set
    End Property
    ' Name - Referred to Doc/FacIlity
    Public Property Seg2000F_NM1(ByVal iIndx As Short) As String
        Get
            Seg2000F_NM1 = masSeg2000F_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_NM1(iIndx) = Value
        End Set
    End Property
    ' Review contact name
    Public Property Seg2100E_NM1(ByVal iIndx As Short) As String
        Get
            Seg2100E_NM1 = masSeg2100E_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100E_NM1(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Indices 0 to 4. REF1 to REF4 below follow the same pattern, each with its own five-slot
    ''' array.
    ''' </summary>
    Public Property Seg2100B_REF(ByVal iIndx As Short) As String
        Get
            Seg2100B_REF = masSeg2100B_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100B_REF1(ByVal iIndx As Short) As String
        Get
            Seg2100B_REF1 = masSeg2100B_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100B_REF2(ByVal iIndx As Short) As String
        Get
            Seg2100B_REF2 = masSeg2100B_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100B_REF3(ByVal iIndx As Short) As String
        Get
            Seg2100B_REF3 = masSeg2100B_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100B_REF4(ByVal iIndx As Short) As String
        Get
            Seg2100B_REF4 = masSeg2100B_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_REF4(iIndx) = Value
        End Set
    End Property
    ' PATIENT INFORMATION
    Public Property Seg2100C_REF(ByVal iIndx As Short) As String
        Get
            Seg2100C_REF = masSeg2100C_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_REF1(ByVal iIndx As Short) As String
        Get
            Seg2100C_REF1 = masSeg2100C_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_REF2(ByVal iIndx As Short) As String
        Get
            Seg2100C_REF2 = masSeg2100C_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_REF3(ByVal iIndx As Short) As String
        Get
            Seg2100C_REF3 = masSeg2100C_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_REF4(ByVal iIndx As Short) As String
        Get
            Seg2100C_REF4 = masSeg2100C_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_REF4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots per array, 0 to 4. Each of the five 2110C REF arrays is emptied on reset.
    ''' </summary>
    Public Property Seg2110C_REF(ByVal iIndx As Short) As String
        Get
            Seg2110C_REF = masSeg2110C_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110C_REF1(ByVal iIndx As Short) As String
        Get
            Seg2110C_REF1 = masSeg2110C_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110C_REF2(ByVal iIndx As Short) As String
        Get
            Seg2110C_REF2 = masSeg2110C_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110C_REF3(ByVal iIndx As Short) As String
        Get
            Seg2110C_REF3 = masSeg2110C_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110C_REF4(ByVal iIndx As Short) As String
        Get
            Seg2110C_REF4 = masSeg2110C_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_REF4(iIndx) = Value
        End Set
    End Property
    ' INSURED PERSON PATIENT INFORMATION
    Public Property Seg2100D_REF(ByVal iIndx As Short) As String
        Get
            Seg2100D_REF = masSeg2100D_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_REF1(ByVal iIndx As Short) As String
        Get
            Seg2100D_REF1 = masSeg2100D_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_REF2(ByVal iIndx As Short) As String
        Get
            Seg2100D_REF2 = masSeg2100D_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_REF3(ByVal iIndx As Short) As String
        Get
            Seg2100D_REF3 = masSeg2100D_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_REF4(ByVal iIndx As Short) As String
        Get
            Seg2100D_REF4 = masSeg2100D_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_REF4(iIndx) = Value
        End Set
    End Property
    ' PATIENT DATES INFORMATION
    Public Property Seg2000C_DTP1(ByVal iIndx As Short) As String
        Get
            Seg2000C_DTP1 = masSeg2000C_DTP1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000C_DTP1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000C_DTP2(ByVal iIndx As Short) As String
        Get
            Seg2000C_DTP2 = masSeg2000C_DTP2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000C_DTP2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000C_DTP3(ByVal iIndx As Short) As String
        Get
            Seg2000C_DTP3 = masSeg2000C_DTP3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000C_DTP3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000C_DTP4(ByVal iIndx As Short) As String
        Get
            Seg2000C_DTP4 = masSeg2000C_DTP4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000C_DTP4(iIndx) = Value
        End Set
    End Property
    ' SECONDARY INSURED DATES INFORMATION
    Public Property Seg2000D_DTP1(ByVal iIndx As Short) As String
        Get
            Seg2000D_DTP1 = masSeg2000D_DTP1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000D_DTP1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000D_DTP2(ByVal iIndx As Short) As String
        Get
            Seg2000D_DTP2 = masSeg2000D_DTP2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000D_DTP2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000D_DTP3(ByVal iIndx As Short) As String
        Get
            Seg2000D_DTP3 = masSeg2000D_DTP3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000D_DTP3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000D_DTP4(ByVal iIndx As Short) As String
        Get
            Seg2000D_DTP4 = masSeg2000D_DTP4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000D_DTP4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots. This array and REF1 to REF4 of loop 2000E are emptied by ClearAllValues.
    ''' </summary>
    Public Property Seg2000E_REF(ByVal iIndx As Short) As String
        Get
            Seg2000E_REF = masSeg2000E_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_REF1(ByVal iIndx As Short) As String
        Get
            Seg2000E_REF1 = masSeg2000E_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_REF2(ByVal iIndx As Short) As String
        Get
            Seg2000E_REF2 = masSeg2000E_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_REF3(ByVal iIndx As Short) As String
        Get
            Seg2000E_REF3 = masSeg2000E_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_REF3(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3. Index 4 throws, although it works on the five-slot REF properties. A
    ''' reset leaves the contents.
    ''' </summary>
    Public Property Seg2200D_REF1(ByVal iIndx As Short) As String
        Get
            Seg2200D_REF1 = masSeg2200D_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200D_REF2(ByVal iIndx As Short) As String
        Get
            Seg2200D_REF2 = masSeg2200D_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200D_REF3(ByVal iIndx As Short) As String
        Get
            Seg2200D_REF3 = masSeg2200D_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_REF3(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Same four-slot layout as the 2200D REF arrays, and likewise untouched by ClearAllValues.
    ''' </summary>
    Public Property Seg2200E_REF1(ByVal iIndx As Short) As String
        Get
            Seg2200E_REF1 = masSeg2200E_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200E_REF2(ByVal iIndx As Short) As String
        Get
            Seg2200E_REF2 = masSeg2200E_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200E_REF3(ByVal iIndx As Short) As String
        Get
            Seg2200E_REF3 = masSeg2200E_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_REF4(ByVal iIndx As Short) As String
        Get
            Seg2000E_REF4 = masSeg2000E_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_REF4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3. Written dates survive ClearAllValues, so a reused instance still reports
    ''' them unless a caller overwrites them.
    ''' </summary>
    Public Property Seg2000E_DTP1(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP1 = masSeg2000E_DTP1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP2(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP2 = masSeg2000E_DTP2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP3(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP3 = masSeg2000E_DTP3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP4(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP4 = masSeg2000E_DTP4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP5(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP5 = masSeg2000E_DTP5(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP5(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP6(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP6 = masSeg2000E_DTP6(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP6(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000E_DTP7(ByVal iIndx As Short) As String
        Get
            Seg2000E_DTP7 = masSeg2000E_DTP7(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DTP7(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3, not reset by ClearAllValues. Seg2210E_REF has the same layout.
    ''' </summary>
    Public Property Seg2210D_REF(ByVal iIndx As Short) As String
        Get
            Seg2210D_REF = masSeg2210D_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2210D_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2210E_REF(ByVal iIndx As Short) As String
        Get
            Seg2210E_REF = masSeg2210E_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2210E_REF(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3, emptied on reset.
    ''' </summary>
    Public Property Seg2000E_MSG(ByVal iIndx As Short) As String
        Get
            Seg2000E_MSG = masSeg2000E_MSG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_MSG(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3, and not reset by ClearAllValues.
    ''' </summary>
    Public Property Seg2000E_DMG(ByVal iIndx As Short) As String
        Get
            Seg2000E_DMG = masSeg2000E_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000E_DMG(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Indices 0 to 4, emptied on reset.
    ''' </summary>
    Public Property Seg2110D_REF(ByVal iIndx As Short) As String
        Get
            Seg2110D_REF = masSeg2110D_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110D_REF(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' N3 properties accept only 0 to 2. Index 3 or higher throws IndexOutOfRangeException.
    ''' </summary>
    Public Property Seg2100B_N3(ByVal iIndx As Short) As String
        Get
            Seg2100B_N3 = masSeg2100B_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_N3(ByVal iIndx As Short) As String
        Get
            Seg2100C_N3 = masSeg2100C_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_N3(ByVal iIndx As Short) As String
        Get
            Seg2100D_N3 = masSeg2100D_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010E_N3(ByVal iIndx As Short) As String
        Get
            Seg2010E_N3 = masSeg2010E_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010E_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_N3(ByVal iIndx As Short) As String
        Get
            Seg2000F_N3 = masSeg2000F_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_N3(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' N4 properties accept 0 to 6.
    ''' </summary>
    Public Property Seg2100B_N4(ByVal iIndx As Short) As String
        Get
            Seg2100B_N4 = masSeg2100B_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_N4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_N4(ByVal iIndx As Short) As String
        Get
            Seg2100C_N4 = masSeg2100C_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_N4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_N4(ByVal iIndx As Short) As String
        Get
            Seg2100D_N4 = masSeg2100D_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_N4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010E_N4(ByVal iIndx As Short) As String
        Get
            Seg2010E_N4 = masSeg2010E_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010E_N4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_N4(ByVal iIndx As Short) As String
        Get
            Seg2000F_N4 = masSeg2000F_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_N4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Ten slots, 0 to 9, emptied on reset.
    ''' </summary>
    Public Property Seg2100B_PER(ByVal iIndx As Short) As String
        Get
            Seg2100B_PER = masSeg2100B_PER(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_PER(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Ten slots, 0 to 9, unlike the seven-slot PER properties of loops 2010EA and 2010F.
    ''' </summary>
    Public Property Seg2010E_PER(ByVal iIndx As Short) As String
        Get
            Seg2010E_PER = masSeg2010E_PER(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010E_PER(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' PRV properties accept 0 to 6.
    ''' </summary>
    Public Property Seg2100B_PRV(ByVal iIndx As Short) As String
        Get
            Seg2100B_PRV = masSeg2100B_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100B_PRV(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100C_PRV(ByVal iIndx As Short) As String
        Get
            Seg2100C_PRV = masSeg2100C_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_PRV(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_PRV(ByVal iIndx As Short) As String
        Get
            Seg2100D_PRV = masSeg2100D_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_PRV(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010E_PRV(ByVal iIndx As Short) As String
        Get
            Seg2010E_PRV = masSeg2010E_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010E_PRV(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_PRV(ByVal iIndx As Short) As String
        Get
            Seg2000F_PRV = masSeg2000F_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_PRV(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots. eSeg2100C_TRN.ngSubcriberTrace selects slot 2. ClearAllValues empties this
    ''' array.
    ''' </summary>
    Public Property Seg2100C_TRN(ByVal iIndx As Short) As String
        Get
            Seg2100C_TRN = masSeg2100C_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_TRN(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_TRN(ByVal iIndx As Short) As String
        Get
            Seg2100D_TRN = masSeg2100D_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_TRN(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Only four slots (0 to 3), so an index that works on Seg2100C_TRN, such as 4, throws here.
    ''' Not reset by ClearAllValues.
    ''' </summary>
    Public Property Seg2200D_TRN(ByVal iIndx As Short) As String
        Get
            Seg2200D_TRN = masSeg2200D_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_TRN(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots like Seg2200D_TRN, and also kept across a reset.
    ''' </summary>
    Public Property Seg2200E_TRN(ByVal iIndx As Short) As String
        Get
            Seg2200E_TRN = masSeg2200E_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_TRN(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3, emptied on reset.
    ''' </summary>
    Public Property Seg2100C_DMG(ByVal iIndx As Short) As String
        Get
            Seg2100C_DMG = masSeg2100C_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_DMG(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Its array survives ClearAllValues, while the array behind Seg2100D_DMG is emptied, so the
    ''' two can diverge after a reset.
    ''' </summary>
    Public Property Seg2000D_DMG(ByVal iIndx As Short) As String
        Get
            Seg2000D_DMG = masSeg2000D_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000D_DMG(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_DMG(ByVal iIndx As Short) As String
        Get
            Seg2100D_DMG = masSeg2100D_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_DMG(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Eighteen slots, 0 to 17, emptied on reset.
    ''' </summary>
    Public Property Seg2100C_INS(ByVal iIndx As Short) As String
        Get
            Seg2100C_INS = masSeg2100C_INS(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_INS(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_INS(ByVal iIndx As Short) As String
        Get
            Seg2100D_INS = masSeg2100D_INS(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_INS(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, emptied on reset along with the 2110C date array.
    ''' </summary>
    Public Property Seg2100C_DTP(ByVal iIndx As Short) As String
        Get
            Seg2100C_DTP = masSeg2100C_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100C_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110C_DTP(ByVal iIndx As Short) As String
        Get
            Seg2110C_DTP = masSeg2110C_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2100D_DTP(ByVal iIndx As Short) As String
        Get
            Seg2100D_DTP = masSeg2100D_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2100D_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110D_DTP(ByVal iIndx As Short) As String
        Get
            Seg2110D_DTP = masSeg2110D_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110D_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200D_DTP(ByVal iIndx As Short) As String
        Get
            Seg2200D_DTP = masSeg2200D_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200E_DTP(ByVal iIndx As Short) As String
        Get
            Seg2200E_DTP = masSeg2200E_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_DTP(iIndx) = Value
        End Set
    End Property
    Public Property Seg2210D_DTP(ByVal iIndx As Short) As String
        Get
            Seg2210D_DTP = masSeg2210D_DTP(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2210D_DTP(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Eight slots, 0 to 7. Neither this array nor the one behind Seg2210E_SVC is reset by
    ''' ClearAllValues.
    ''' </summary>
    Public Property Seg2210D_SVC(ByVal iIndx As Short) As String
        Get
            Seg2210D_SVC = masSeg2210D_SVC(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2210D_SVC(iIndx) = Value
        End Set
    End Property
    Public Property Seg2210E_SVC(ByVal iIndx As Short) As String
        Get
            Seg2210E_SVC = masSeg2210E_SVC(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2210E_SVC(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' 100 slots, 0 to 99. Seg2110D_EQ has the same size, and both are emptied by ClearAllValues.
    ''' </summary>
    Public Property Seg2110C_EQ(ByVal iIndx As Short) As String
        Get
            Seg2110C_EQ = masSeg2110C_EQ(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_EQ(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110D_EQ(ByVal iIndx As Short) As String
        Get
            Seg2110D_EQ = masSeg2110D_EQ(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110D_EQ(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots, 0 to 3. The C and D arrays are emptied on reset; the 2200D and 2200E AMT arrays
    ''' are not.
    ''' </summary>
    Public Property Seg2110C_AMT(ByVal iIndx As Short) As String
        Get
            Seg2110C_AMT = masSeg2110C_AMT(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_AMT(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110D_AMT(ByVal iIndx As Short) As String
        Get
            Seg2110D_AMT = masSeg2110D_AMT(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110D_AMT(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200D_AMT(ByVal iIndx As Short) As String
        Get
            Seg2200D_AMT = masSeg2200D_AMT(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200D_AMT(iIndx) = Value
        End Set
    End Property
    Public Property Seg2200E_AMT(ByVal iIndx As Short) As String
        Get
            Seg2200E_AMT = masSeg2200E_AMT(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2200E_AMT(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Ten slots, 0 to 9, emptied on reset, as is Seg2110D_III.
    ''' </summary>
    Public Property Seg2110C_III(ByVal iIndx As Short) As String
        Get
            Seg2110C_III = masSeg2110C_III(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110C_III(iIndx) = Value
        End Set
    End Property
    Public Property Seg2110D_III(ByVal iIndx As Short) As String
        Get
            Seg2110D_III = masSeg2110D_III(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2110D_III(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Each slot holds an object that the constructor or ClearAllValues created. The setter
    ''' replaces the slot's object outright.
    ''' </summary>
    Public Property Seg2000Diag_HI(ByVal iIndx As Short) As MITAREXRefProcedure
        Get
            Seg2000Diag_HI = maoSeg2000Diag_HI(iIndx)
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            maoSeg2000Diag_HI(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same 0 to 12 range as Seg2000Diag_HI, but the arrays are separate, so pairing a
    ''' description with a code by index is up to the caller.
    ''' </summary>
    Public Property Seg2000Desc_HI(ByVal iIndx As Short) As String
        Get
            Seg2000Desc_HI = masSeg2000Desc_HI(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000Desc_HI(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Eleven slots, 0 to 10, emptied on reset.
    ''' </summary>
    Public Property Seg2000F_UM(ByVal iIndx As Short) As String
        Get
            Seg2000F_UM = masSeg2000F_UM(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_UM(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Four slots each for the 2000F date properties, and all four arrays are emptied on reset.
    ''' </summary>
    Public Property Seg2000F_DTP1(ByVal iIndx As Short) As String
        Get
            Seg2000F_DTP1 = masSeg2000F_DTP1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_DTP1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_DTP2(ByVal iIndx As Short) As String
        Get
            Seg2000F_DTP2 = masSeg2000F_DTP2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_DTP2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_DTP3(ByVal iIndx As Short) As String
        Get
            Seg2000F_DTP3 = masSeg2000F_DTP3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_DTP3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000F_DTP4(ByVal iIndx As Short) As String
        Get
            Seg2000F_DTP4 = masSeg2000F_DTP4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_DTP4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots, 0 to 4, emptied on reset.
    ''' </summary>
    Public Property Seg2000F_REF(ByVal iIndx As Short) As String
        Get
            Seg2000F_REF = masSeg2000F_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_REF(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots, emptied on reset.
    ''' </summary>
    Public Property Seg2000F_TRN(ByVal iIndx As Short) As String
        Get
            Seg2000F_TRN = masSeg2000F_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_TRN(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds its own thirteen objects in step with Seg2000Diag_HI.
    ''' </summary>
    Public Property Seg2000Proc_HI(ByVal iIndx As Short) As MITAREXRefProcedure
        Get
            Seg2000Proc_HI = maoSeg2000Proc_HI(iIndx)
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            maoSeg2000Proc_HI(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Nine slots, 0 to 8.
    ''' </summary>
    Public Property Seg2000F_HSD(ByVal iIndx As Short) As String
        Get
            Seg2000F_HSD = masSeg2000F_HSD(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_HSD(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Eight slots, 0 to 7.
    ''' </summary>
    Public Property Seg2000F_CRC(ByVal iIndx As Short) As String
        Get
            Seg2000F_CRC = masSeg2000F_CRC(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_CRC(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Eleven slots, 0 to 10.
    ''' </summary>
    Public Property Seg2000F_CR1(ByVal iIndx As Short) As String
        Get
            Seg2000F_CR1 = masSeg2000F_CR1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_CR1(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Thirteen slots, 0 to 12.
    ''' </summary>
    Public Property Seg2000F_CR2(ByVal iIndx As Short) As String
        Get
            Seg2000F_CR2 = masSeg2000F_CR2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_CR2(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Nineteen slots, 0 to 18.
    ''' </summary>
    Public Property Seg2000F_CR5(ByVal iIndx As Short) As String
        Get
            Seg2000F_CR5 = masSeg2000F_CR5(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_CR5(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Twenty-two slots, 0 to 21. Like every 2000F array, it is emptied on reset.
    ''' </summary>
    Public Property Seg2000F_CR6(ByVal iIndx As Short) As String
        Get
            Seg2000F_CR6 = masSeg2000F_CR6(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000F_CR6(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots, emptied by ClearAllValues.
    ''' </summary>
    Public Property Seg2000G_TRN(ByVal iIndx As Short) As String
        Get
            Seg2000G_TRN = masSeg2000G_TRN(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_TRN(iIndx) = Value
        End Set
    End Property
    ' RECERT/PREAUTH
    Public Property Seg2000G_UM(ByVal iIndx As Short) As String
        Get
            Seg2000G_UM = masSeg2000G_UM(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_UM(iIndx) = Value
        End Set
    End Property
    ' HEALTH CARE CODES
    Public Property Seg2000G_HCR(ByVal iIndx As Short) As String
        Get
            Seg2000G_HCR = masSeg2000G_HCR(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_HCR(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots. The five 2000G REF arrays are emptied on reset.
    ''' </summary>
    Public Property Seg2000G_REF(ByVal iIndx As Short) As String
        Get
            Seg2000G_REF = masSeg2000G_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_REF1(ByVal iIndx As Short) As String
        Get
            Seg2000G_REF1 = masSeg2000G_REF1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_REF1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_REF2(ByVal iIndx As Short) As String
        Get
            Seg2000G_REF2 = masSeg2000G_REF2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_REF2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_REF3(ByVal iIndx As Short) As String
        Get
            Seg2000G_REF3 = masSeg2000G_REF3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_REF3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_REF4(ByVal iIndx As Short) As String
        Get
            Seg2000G_REF4 = masSeg2000G_REF4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_REF4(iIndx) = Value
        End Set
    End Property
    ' DATE OF HEALTH
    Public Property Seg2000G_DTP1(ByVal iIndx As Short) As String
        Get
            Seg2000G_DTP1 = masSeg2000G_DTP1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_DTP1(iIndx) = Value
        End Set
    End Property
    ' DATES
    Public Property Seg2000G_DTP2(ByVal iIndx As Short) As String
        Get
            Seg2000G_DTP2 = masSeg2000G_DTP2(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_DTP2(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_DTP3(ByVal iIndx As Short) As String
        Get
            Seg2000G_DTP3 = masSeg2000G_DTP3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_DTP3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2000G_DTP4(ByVal iIndx As Short) As String
        Get
            Seg2000G_DTP4 = masSeg2000G_DTP4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2000G_DTP4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' None of the 2010C arrays behind these properties is reset by ClearAllValues.
    ''' </summary>
    Public Property Seg2010C_NM1(ByVal iIndx As Short) As String
        Get
            Seg2010C_NM1 = masSeg2010C_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_NM1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010C_REF(ByVal iIndx As Short) As String
        Get
            Seg2010C_REF = masSeg2010C_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010C_N3(ByVal iIndx As Short) As String
        Get
            Seg2010C_N3 = masSeg2010C_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010C_N4(ByVal iIndx As Short) As String
        Get
            Seg2010C_N4 = masSeg2010C_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_N4(iIndx) = Value
        End Set
    End Property
    ' DEMOGRAPHIC INFORMATION
    Public Property Seg2010C_DMG(ByVal iIndx As Short) As String
        Get
            Seg2010C_DMG = masSeg2010C_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_DMG(iIndx) = Value
        End Set
    End Property
    ' Patient Relationship to Member
    Public Property Seg2010C_INS(ByVal iIndx As Short) As String
        Get
            Seg2010C_INS = masSeg2010C_INS(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010C_INS(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' The 2010D arrays are likewise left as they are by ClearAllValues.
    ''' </summary>
    Public Property Seg2010D_NM1(ByVal iIndx As Short) As String
        Get
            Seg2010D_NM1 = masSeg2010D_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_NM1(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010D_REF(ByVal iIndx As Short) As String
        Get
            Seg2010D_REF = masSeg2010D_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010D_N3(ByVal iIndx As Short) As String
        Get
            Seg2010D_N3 = masSeg2010D_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010D_N4(ByVal iIndx As Short) As String
        Get
            Seg2010D_N4 = masSeg2010D_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_N4(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010D_DMG(ByVal iIndx As Short) As String
        Get
            Seg2010D_DMG = masSeg2010D_DMG(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_DMG(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010D_INS(ByVal iIndx As Short) As String
        Get
            Seg2010D_INS = masSeg2010D_INS(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010D_INS(iIndx) = Value
        End Set
    End Property
    ' MEMBER PERSONAL REPRESENTIVE
    Public Property Seg2010EA_NM1(ByVal iIndx As Short) As String
        Get
            Seg2010EA_NM1 = masSeg2010EA_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_NM1(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots, 0 to 4. Unlike the other 2010EA arrays, it is not emptied on reset.
    ''' </summary>
    Public Property Seg2010EA_REF(ByVal iIndx As Short) As String
        Get
            Seg2010EA_REF = masSeg2010EA_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010EA_N3(ByVal iIndx As Short) As String
        Get
            Seg2010EA_N3 = masSeg2010EA_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010EA_N4(ByVal iIndx As Short) As String
        Get
            Seg2010EA_N4 = masSeg2010EA_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_N4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Seven slots, 0 to 6.
    ''' </summary>
    Public Property Seg2010EA_PER(ByVal iIndx As Short) As String
        Get
            Seg2010EA_PER = masSeg2010EA_PER(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_PER(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010EA_PRV(ByVal iIndx As Short) As String
        Get
            Seg2010EA_PRV = masSeg2010EA_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010EA_PRV(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Twelve slots, emptied on reset.
    ''' </summary>
    Public Property Seg2010F_NM1(ByVal iIndx As Short) As String
        Get
            Seg2010F_NM1 = masSeg2010F_NM1(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_NM1(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Five slots. ClearAllValues does not empty this array.
    ''' </summary>
    Public Property Seg2010F_REF(ByVal iIndx As Short) As String
        Get
            Seg2010F_REF = masSeg2010F_REF(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_REF(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010F_N3(ByVal iIndx As Short) As String
        Get
            Seg2010F_N3 = masSeg2010F_N3(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_N3(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010F_N4(ByVal iIndx As Short) As String
        Get
            Seg2010F_N4 = masSeg2010F_N4(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_N4(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Seven slots, 0 to 6, emptied on reset.
    ''' </summary>
    Public Property Seg2010F_PER(ByVal iIndx As Short) As String
        Get
            Seg2010F_PER = masSeg2010F_PER(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_PER(iIndx) = Value
        End Set
    End Property
    Public Property Seg2010F_PRV(ByVal iIndx As Short) As String
        Get
            Seg2010F_PRV = masSeg2010F_PRV(iIndx)
        End Get
        Set(ByVal Value As String)
            masSeg2010F_PRV(iIndx) = Value
        End Set
    End Property
    ''' <summary>
    ''' Read and written directly. ClearAllValues does not reset the flag.
    ''' </summary>
    Public Property EligibilityWithCPT4() As Boolean
        Get
            EligibilityWithCPT4 = bEligibilityWithCPT4
        End Get
        Set(ByVal Value As Boolean)
            bEligibilityWithCPT4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Resets the instance for the next request. Scalar strings become String.Empty, most segment
    ''' arrays have every slot set to Nothing by Array.Clear, and both code arrays are filled again
    ''' with new objects. Each step is independent of the others, so their order does not matter.
    ''' Fields and arrays it does not list keep their values.
    ''' </summary>
    Public Sub ClearAllValues()
        ' After this, the scalars read as String.Empty, while on a new instance they read as
        ' Nothing. Callers that test with String methods see a difference.
        msPersonID = String.Empty
        msPayerId = String.Empty
        msPayerName = String.Empty
        msPatientName = String.Empty
        msClaimID = String.Empty
        msClaimRequestID = String.Empty
        msPracticeID = String.Empty
        msAppointmentID = String.Empty
        msResourceID = String.Empty
        msCaseID = String.Empty
        msLocationID = String.Empty
        msInsuredPersonID = String.Empty
        msRelationship = String.Empty
        msAppointmentDate = String.Empty
        msPersonPayerID = String.Empty
        msPolicyNumber = String.Empty
        msRelationshipCode = String.Empty
        msReferringToPhysID = String.Empty
        ' COB is the last scalar reset here. PersonNumber, EncounterID, ResubTransID,
        ' InsuredPersonName, the insurance type code, NumberOfVisits, ReferenceNumber, Version and
        ' EligibilityWithCPT4 are not reset.
        msCOB = String.Empty
        ' Initialise BatchInfo string array values
        ' Provider(Treating Provider Information) Loop2000A;
        ' Provider Name
        System.Array.Clear(masSeg2100A_NM1, 0, masSeg2100A_NM1.Length)
        ' Provider phone/fax
        System.Array.Clear(masSeg2100A_PER, 0, masSeg2100A_PER.Length)
        ' SUBSCRIBER DATA i.e. RESPONSIBLE PARTY INFORMATION
        ' Loop 2000B; SUBSCRIBERS NAME
        System.Array.Clear(masSeg2100B_NM1, 0, masSeg2100B_NM1.Length)
        ' Array.Clear sets each string slot to Nothing, not to String.Empty, so array properties
        ' differ from the scalars after a reset.
        System.Array.Clear(masSeg2100B_REF, 0, masSeg2100B_REF.Length)
        System.Array.Clear(masSeg2100B_REF1, 0, masSeg2100B_REF1.Length)
        System.Array.Clear(masSeg2100B_REF2, 0, masSeg2100B_REF2.Length)
        System.Array.Clear(masSeg2100B_REF3, 0, masSeg2100B_REF3.Length)
        System.Array.Clear(masSeg2100B_REF4, 0, masSeg2100B_REF4.Length)
        System.Array.Clear(masSeg2100B_N3, 0, masSeg2100B_N3.Length)
        System.Array.Clear(masSeg2100B_N4, 0, masSeg2100B_N4.Length)
        System.Array.Clear(masSeg2100B_PER, 0, masSeg2100B_PER.Length)
        System.Array.Clear(masSeg2100B_PRV, 0, masSeg2100B_PRV.Length)
        ' Cleared among the subscriber arrays rather than the patient ones; its position in the
        ' sequence has no effect.
        System.Array.Clear(masSeg2100C_TRN, 0, masSeg2100C_TRN.Length)
        ' PATIENT INFORMATION
        System.Array.Clear(masSeg2100C_NM1, 0, masSeg2100C_NM1.Length)
        System.Array.Clear(masSeg2100C_REF, 0, masSeg2100C_REF.Length)
        System.Array.Clear(masSeg2100C_REF1, 0, masSeg2100C_REF1.Length)
        System.Array.Clear(masSeg2100C_REF2, 0, masSeg2100C_REF2.Length)
        System.Array.Clear(masSeg2100C_REF3, 0, masSeg2100C_REF3.Length)
        System.Array.Clear(masSeg2100C_REF4, 0, masSeg2100C_REF4.Length)
        System.Array.Clear(masSeg2100C_N3, 0, masSeg2100C_N3.Length)
        System.Array.Clear(masSeg2100C_N4, 0, masSeg2100C_N4.Length)
        System.Array.Clear(masSeg2100C_PRV, 0, masSeg2100C_PRV.Length)
        System.Array.Clear(masSeg2100C_DMG, 0, masSeg2100C_DMG.Length)
        System.Array.Clear(masSeg2100C_INS, 0, masSeg2100C_INS.Length)
        System.Array.Clear(masSeg2100C_DTP, 0, masSeg2100C_DTP.Length)
        ' Clears all 100 slots of the patient service-type array in one call.
        System.Array.Clear(masSeg2110C_EQ, 0, masSeg2110C_EQ.Length)
        System.Array.Clear(masSeg2110C_AMT, 0, masSeg2110C_AMT.Length)
        System.Array.Clear(masSeg2110C_REF, 0, masSeg2110C_REF.Length)
        System.Array.Clear(masSeg2110C_REF1, 0, masSeg2110C_REF1.Length)
        System.Array.Clear(masSeg2110C_REF2, 0, masSeg2110C_REF2.Length)
        System.Array.Clear(masSeg2110C_REF3, 0, masSeg2110C_REF3.Length)
        System.Array.Clear(masSeg2110C_REF4, 0, masSeg2110C_REF4.Length)
        System.Array.Clear(masSeg2110C_DTP, 0, masSeg2110C_DTP.Length)
        ' INSURED PERSON PATIENT INFORMATION
        System.Array.Clear(masSeg2100D_NM1, 0, masSeg2100D_NM1.Length)
        System.Array.Clear(masSeg2100D_REF, 0, masSeg2100D_REF.Length)
        System.Array.Clear(masSeg2100D_REF1, 0, masSeg2100D_REF1.Length)
        System.Array.Clear(masSeg2100D_REF2, 0, masSeg2100D_REF2.Length)
        System.Array.Clear(masSeg2100D_REF3, 0, masSeg2100D_REF3.Length)
        System.Array.Clear(masSeg2100D_REF4, 0, masSeg2100D_REF4.Length)
        System.Array.Clear(masSeg2100D_N3, 0, masSeg2100D_N3.Length)
        System.Array.Clear(masSeg2100D_N4, 0, masSeg2100D_N4.Length)
        System.Array.Clear(masSeg2100D_PRV, 0, masSeg2100D_PRV.Length)
        System.Array.Clear(masSeg2100D_TRN, 0, masSeg2100D_TRN.Length)
        System.Array.Clear(masSeg2100D_DMG, 0, masSeg2100D_DMG.Length)
        System.Array.Clear(masSeg2100D_INS, 0, masSeg2100D_INS.Length)
        System.Array.Clear(masSeg2100D_DTP, 0, masSeg2100D_DTP.Length)
        System.Array.Clear(masSeg2110D_EQ, 0, masSeg2110D_EQ.Length)
        System.Array.Clear(masSeg2110D_AMT, 0, masSeg2110D_AMT.Length)
        ' The 2110C III array is cleared here in the 2100D group; since each clear stands alone,
        ' the placement has no effect.
        System.Array.Clear(masSeg2110C_III, 0, masSeg2110C_III.Length)
        System.Array.Clear(masSeg2110D_III, 0, masSeg2110D_III.Length)
        System.Array.Clear(masSeg2110D_REF, 0, masSeg2110D_REF.Length)
        System.Array.Clear(masSeg2110D_DTP, 0, masSeg2110D_DTP.Length)
        ' PATIENT DATES
        System.Array.Clear(masSeg2000C_DTP1, 0, masSeg2000C_DTP1.Length)
        System.Array.Clear(masSeg2000C_DTP2, 0, masSeg2000C_DTP2.Length)
        System.Array.Clear(masSeg2000C_DTP3, 0, masSeg2000C_DTP3.Length)
        System.Array.Clear(masSeg2000C_DTP4, 0, masSeg2000C_DTP4.Length)
        ' SECONDARY INSURED DATES
        System.Array.Clear(masSeg2000D_DTP1, 0, masSeg2000D_DTP1.Length)
        System.Array.Clear(masSeg2000D_DTP2, 0, masSeg2000D_DTP2.Length)
        System.Array.Clear(masSeg2000D_DTP3, 0, masSeg2000D_DTP3.Length)
        System.Array.Clear(masSeg2000D_DTP4, 0, masSeg2000D_DTP4.Length)
        ' PATIENT INFORMATION
        System.Array.Clear(masSeg2000E_REF, 0, masSeg2000E_REF.Length)
        System.Array.Clear(masSeg2000E_REF1, 0, masSeg2000E_REF1.Length)
        System.Array.Clear(masSeg2000E_REF2, 0, masSeg2000E_REF2.Length)
        System.Array.Clear(masSeg2000E_REF3, 0, masSeg2000E_REF3.Length)
        System.Array.Clear(masSeg2000E_REF4, 0, masSeg2000E_REF4.Length)
        System.Array.Clear(masSeg2000E_MSG, 0, masSeg2000E_MSG.Length)
        ' FACILITY BEING REFERRED TO
        System.Array.Clear(masSeg2010E_NM1, 0, masSeg2010E_NM1.Length)
        System.Array.Clear(masSeg2010E_N3, 0, masSeg2010E_N3.Length)
        System.Array.Clear(masSeg2010E_N4, 0, masSeg2010E_N4.Length)
        System.Array.Clear(masSeg2010E_PER, 0, masSeg2010E_PER.Length)
        System.Array.Clear(masSeg2010E_PRV, 0, masSeg2010E_PRV.Length)
        ' MEMBER PERSONAL REPRESENTIVE
        System.Array.Clear(masSeg2010EA_NM1, 0, masSeg2010EA_NM1.Length)
        System.Array.Clear(masSeg2010EA_N3, 0, masSeg2010EA_N3.Length)
        System.Array.Clear(masSeg2010EA_N4, 0, masSeg2010EA_N4.Length)
        System.Array.Clear(masSeg2010EA_PER, 0, masSeg2010EA_PER.Length)
        System.Array.Clear(masSeg2010EA_PRV, 0, masSeg2010EA_PRV.Length)
        ' REFERRED TO DOC/FACILITY
        System.Array.Clear(masSeg2000F_TRN, 0, masSeg2000F_TRN.Length)
        System.Array.Clear(masSeg2000F_UM, 0, masSeg2000F_UM.Length)
        System.Array.Clear(masSeg2000F_NM1, 0, masSeg2000F_NM1.Length)
        System.Array.Clear(masSeg2000F_N3, 0, masSeg2000F_N3.Length)
        System.Array.Clear(masSeg2000F_N4, 0, masSeg2000F_N4.Length)
        System.Array.Clear(masSeg2000F_PRV, 0, masSeg2000F_PRV.Length)
        System.Array.Clear(masSeg2000F_REF, 0, masSeg2000F_REF.Length)
        System.Array.Clear(masSeg2000F_REF1, 0, masSeg2000F_REF1.Length)
        System.Array.Clear(masSeg2000F_REF2, 0, masSeg2000F_REF2.Length)
        System.Array.Clear(masSeg2000F_REF3, 0, masSeg2000F_REF3.Length)
        System.Array.Clear(masSeg2000F_REF4, 0, masSeg2000F_REF4.Length)
        System.Array.Clear(masSeg2000F_DTP1, 0, masSeg2000F_DTP1.Length)
        System.Array.Clear(masSeg2000F_DTP2, 0, masSeg2000F_DTP2.Length)
        System.Array.Clear(masSeg2000F_DTP3, 0, masSeg2000F_DTP3.Length)
        System.Array.Clear(masSeg2000F_DTP4, 0, masSeg2000F_DTP4.Length)
        System.Array.Clear(masSeg2000F_HSD, 0, masSeg2000F_HSD.Length)
        System.Array.Clear(masSeg2000F_CRC, 0, masSeg2000F_CRC.Length)
        System.Array.Clear(masSeg2000F_CR1, 0, masSeg2000F_CR1.Length)
        System.Array.Clear(masSeg2000F_CR2, 0, masSeg2000F_CR2.Length)
        System.Array.Clear(masSeg2000F_CR5, 0, masSeg2000F_CR5.Length)
        System.Array.Clear(masSeg2000F_CR6, 0, masSeg2000F_CR6.Length)
        ' INSURED OR SUBSCRIBER
        System.Array.Clear(masSeg2010F_NM1, 0, masSeg2010F_NM1.Length)
        System.Array.Clear(masSeg2010F_N3, 0, masSeg2010F_N3.Length)
        System.Array.Clear(masSeg2010F_N4, 0, masSeg2010F_N4.Length)
        System.Array.Clear(masSeg2010F_PER, 0, masSeg2010F_PER.Length)
        System.Array.Clear(masSeg2010F_PRV, 0, masSeg2010F_PRV.Length)
        ' Of loop 2000G, these five REF arrays plus TRN and UM are cleared. HCR and the four 2000G
        ' date arrays are not.
        System.Array.Clear(masSeg2000G_REF, 0, masSeg2000G_REF.Length)
        System.Array.Clear(masSeg2000G_REF1, 0, masSeg2000G_REF1.Length)
        System.Array.Clear(masSeg2000G_REF2, 0, masSeg2000G_REF2.Length)
        System.Array.Clear(masSeg2000G_REF3, 0, masSeg2000G_REF3.Length)
        System.Array.Clear(masSeg2000G_REF4, 0, masSeg2000G_REF4.Length)
        ' TRANSACTION
        System.Array.Clear(masSeg2000G_TRN, 0, masSeg2000G_TRN.Length)
        ' RECERT/PREAUTH
        System.Array.Clear(masSeg2000G_UM, 0, masSeg2000G_UM.Length)
        ' DIAGNOSTIC AND PROCEDURE CODES
        System.Array.Clear(maoSeg2000Diag_HI, 0, maoSeg2000Diag_HI.Length)
        ' Description slots return to Nothing and stay that way. The loop below creates new
        ' objects only for the two code arrays.
        System.Array.Clear(masSeg2000Desc_HI, 0, masSeg2000Desc_HI.Length)
        System.Array.Clear(maoSeg2000Proc_HI, 0, maoSeg2000Proc_HI.Length)
        ' Array.Clear has just emptied both code arrays, so the loop below puts a new object into
        ' each of their 13 slots.
        Dim iIndx As Short
        ' The bound 12 matches the declared size of both arrays, so every slot is filled. If the
        ' arrays were resized, this bound and the one in New would need to change with them.
        For iIndx = 0 To 12
            maoSeg2000Diag_HI(iIndx) = New MITAREXRefProcedure
            maoSeg2000Proc_HI(iIndx) = New MITAREXRefProcedure
        Next iIndx
    End Sub
    ' -----------------------------------------------------
    ' Purpose: Class Terminate
    Private Sub Class_Terminate_Renamed()
        ' Runs the same reset as ClearAllValues, which includes creating 26 new code objects.
        ClearAllValues()
    End Sub
    ''' <summary>
    ''' Field initializers have already created every array at its declared size, with all string
    ''' slots Nothing, so only the two code arrays need objects here.
    ''' </summary>
    Public Sub New()
        Dim iIndx As Short
        ' Fills slots 0 to 12 of both code arrays, so a caller can use Seg2000Diag_HI(i) or
        ' Seg2000Proc_HI(i) on a new instance without creating the objects first.
        For iIndx = 0 To 12
            maoSeg2000Diag_HI(iIndx) = New MITAREXRefProcedure
            maoSeg2000Proc_HI(iIndx) = New MITAREXRefProcedure
        Next iIndx
    End Sub
End Class
