' Parses single delimited segments of a referral transaction into MITAREXEntitySegments objects
' kept in mcolViewReferral, and exposes a few transaction-level properties and the constructor.
' Each segment has its "~" removed and is split on "*", so element 0 is the segment name and later
' elements map by position onto entity fields; some pass through Get...Code lookups, and quantity
' elements are blanked when they are not above zero. TakeApartHLRecord must run first for a level:
' it creates the collection when needed and, for some level codes, appends a new entity. Every
' other TakeApart function writes into the entity added last. Failures are reported through
' mcMisc.MMErrorMsg, and the function then returns False.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXReferralXML5010
    Inherits NGEPMBase

#Region " U M  R e c o r d s "

    ''' <summary>
    ''' Fills the CR2 fields of the entity added last. An HL segment that appended an entity must
    ''' have been parsed first; otherwise the Item lookup below raises an error and the function
    ''' returns False.
    ''' </summary>
    Private Function TakeApartCR2Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a CR2 record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: ReRaiseError, MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim liElement As Short
        Dim lpEntity As MITAREXEntitySegments

        ' Removing "~" first keeps the terminator out of the last element. Element 0 holds the
        ' segment name, which no Case below handles.
        vaArray = Split(Replace(sRecord, "~", vbNullString), "*")

        ' mcolViewReferral is a VB Collection, which is 1-based, so Item(Count) is the entity
        ' added last. With an empty collection this becomes Item(0), which raises an error and
        ' sends control to PROC_ERR.
        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)
        ' The flag is set before any element is read, so it stays True even if a later element
        ' fails to convert.
        lpEntity.CR2_Found = True

        For liElement = 0 To UBound(vaArray)
            Select Case liElement
                Case 1 : lpEntity.CR2_Count = vaArray(liElement)
                ' IIf evaluates CInt on the raw text before choosing a branch, so an empty or
                ' non-numeric element raises an error and stops the rest of the segment. For
                ' example, "0" stores String.Empty and "4" stores "4".
                Case 2 : lpEntity.CR2_Quantity1 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                ' The two level codes are stored after translation by GetSubluxationLevelCode, not
                ' as received; positions beyond 12 have no case and are ignored.
                Case 3 : lpEntity.CR2_SublaxationLevelCode1 = GetSubluxationLevelCode(vaArray(liElement))
                Case 4 : lpEntity.CR2_SublaxationLevelCode2 = GetSubluxationLevelCode(vaArray(liElement))
                Case 5 : lpEntity.CR2_UnitForMeasurementCode = vaArray(liElement)
                Case 6 : lpEntity.CR2_Quantity2 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 7 : lpEntity.CR2_Quantity3 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 8 : lpEntity.CR2_NatureOfConditionCode = vaArray(liElement)
                Case 9 : lpEntity.CR2_ConditionResponseCode1 = vaArray(liElement)
                Case 10 : lpEntity.CR2_Description1 = vaArray(liElement)
                Case 11 : lpEntity.CR2_Description2 = vaArray(liElement)
                Case 12 : lpEntity.CR2_ConditionResponseCode2 = vaArray(liElement)
            End Select
        Next liElement

        TakeApartCR2Record = True

' Both the success path and the error path reach this label, so ReRaiseError runs after every call
' of this function.
PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        TakeApartCR2Record = False
        ' Fields assigned before the failing element stay on the entity; only the return value
        ' signals that the segment was not fully read.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartCR2Record")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' Uses the same pattern as TakeApartCR2Record, mapping positions 1 to 18 onto the CR5 fields
    ''' of the entity added last and ignoring any later positions.
    ''' </summary>
    Private Function TakeApartCR5Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a CR5 record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: ReRaiseError, MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim liElement As Short
        Dim lpEntity As MITAREXEntitySegments

        vaArray = Split(Replace(sRecord, "~", vbNullString), "*")

        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)
        lpEntity.CR5_Found = True

        For liElement = 0 To UBound(vaArray)
            Select Case liElement
                Case 1 : lpEntity.CR5_CertificateTypeCode = vaArray(liElement)
                ' Each quantity position goes through the same CInt test: a value of zero or less
                ' becomes String.Empty, and empty or non-numeric text raises an error that ends
                ' parsing.
                Case 2 : lpEntity.CR5_Quantity1 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                ' The equipment type codes at positions 3, 4 and 18 and the delivery system code
                ' at position 17 are stored after translation by lookup functions; the other
                ' fields are stored as received.
                Case 3 : lpEntity.CR5_OxygenEquipCode1 = GetOxygenEquipmentTypeCode(vaArray(liElement))
                Case 4 : lpEntity.CR5_OxygenEquipCode2 = GetOxygenEquipmentTypeCode(vaArray(liElement))
                Case 5 : lpEntity.CR5_Description1 = vaArray(liElement)
                Case 6 : lpEntity.CR5_Quantity2 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 7 : lpEntity.CR5_Quantity3 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 8 : lpEntity.CR5_Quantity4 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 9 : lpEntity.CR5_Description2 = vaArray(liElement)
                Case 10 : lpEntity.CR5_Quantity5 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 11 : lpEntity.CR5_Quantity6 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 12 : lpEntity.CR5_OxygenTestCondCode = vaArray(liElement)
                Case 13 : lpEntity.CR5_OxygenTestFindCode1 = vaArray(liElement)
                Case 14 : lpEntity.CR5_OxygenTestFindCode2 = vaArray(liElement)
                Case 15 : lpEntity.CR5_OxygenTestFindCode3 = vaArray(liElement)
                Case 16 : lpEntity.CR5_Quantity7 = IIf(CInt(vaArray(liElement)) > 0, vaArray(liElement), String.Empty)
                Case 17 : lpEntity.CR5_OxygenDeliverySysCode = GetOxygenDeliverySystemCode(vaArray(liElement))
                Case 18 : lpEntity.CR5_OxygenEquipCode3 = GetOxygenEquipmentTypeCode(vaArray(liElement))
            End Select
        Next liElement

        TakeApartCR5Record = True

PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        TakeApartCR5Record = False
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartCR5Record")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' Unlike CR2 and CR5, this function sets the found flag from the parsed content rather than
    ''' from the segment's presence alone.
    ''' </summary>
    Private Function TakeApartCR6Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a CR6 record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: ReRaiseError, MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim liElement As Short
        Dim lpEntity As MITAREXEntitySegments

        vaArray = Split(Replace(sRecord, "~", vbNullString), "*")

        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)

        For liElement = 0 To UBound(vaArray)
            Select Case liElement
                ' The prognosis code is translated by GetPrognosisCode, and that translated value
                ' decides CR6_Found after the loop.
                Case 1 : lpEntity.CR6_PrognosisCode = GetPrognosisCode(vaArray(liElement))
                Case 2 : lpEntity.CR6_Date1 = vaArray(liElement)
                Case 3 : lpEntity.CR6_DateTimeQualifier1 = vaArray(liElement)
                Case 4 : lpEntity.CR6_DateTimePeriod1 = vaArray(liElement)
                Case 5 : lpEntity.CR6_Date2 = vaArray(liElement)
                Case 6 : lpEntity.CR6_ConditionResponseCode1 = vaArray(liElement)
                Case 7 : lpEntity.CR6_ConditionResponseCode2 = vaArray(liElement)
                Case 8 : lpEntity.CR6_CertificateTypeCode = GetCertificationTypeCode(vaArray(liElement))
                Case 9 : lpEntity.CR6_Date3 = vaArray(liElement)
                Case 10 : lpEntity.CR6_ServiceIdQualifier = vaArray(liElement)
                Case 11 : lpEntity.CR6_MedicalCodeValue = vaArray(liElement)
                Case 12 : lpEntity.CR6_Date4 = vaArray(liElement)
                Case 13 : lpEntity.CR6_Date5 = vaArray(liElement)
                Case 14 : lpEntity.CR6_Date6 = vaArray(liElement)
                Case 15 : lpEntity.CR6_DateTimeQualifier2 = vaArray(liElement)
                Case 16 : lpEntity.CR6_DateTimePeriod2 = vaArray(liElement)
                Case 17 : lpEntity.CR6_PatientLocationCode = vaArray(liElement)
                Case 18 : lpEntity.CR6_Date7 = vaArray(liElement)
                Case 19 : lpEntity.CR6_Date8 = vaArray(liElement)
                Case 20 : lpEntity.CR6_Date9 = vaArray(liElement)
                Case 21 : lpEntity.CR6_Date10 = vaArray(liElement)
            End Select
        Next

        ' CR6_Found is set only when the translated prognosis code is non-empty. A CR6 segment
        ' whose first element maps to an empty string does not set the flag here, even though its
        ' other fields were stored.
        If Len(lpEntity.CR6_PrognosisCode) > 0 Then
            lpEntity.CR6_Found = True
        End If

        TakeApartCR6Record = True

PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        TakeApartCR6Record = False
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartCR6Record")
        GoTo PROC_EXIT

    End Function

#End Region

    ''' <summary>
    ''' Stores each PWK segment in the next slot of the entity's PWK arrays, indexed by PWK_Count,
    ''' so several PWK segments under one entity are kept side by side.
    ''' </summary>
    Private Function TakeApartPWKRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a PWK record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: ReRaiseError, MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim liElement As Short
        Dim lpEntity As MITAREXEntitySegments

        vaArray = Split(Replace(sRecord, "~", vbNullString), "*")

        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)
        lpEntity.PWK_Found = True

        For liElement = 0 To UBound(vaArray)
            Select Case liElement
                ' Every field in this loop writes at the same index, PWK_Count, which advances
                ' only after the whole segment has been parsed.
                Case 1 : lpEntity.PWK_ReportTypeCode(lpEntity.PWK_Count) = GetReportTypeCode(vaArray(liElement))
                Case 2 : lpEntity.PWK_ReportTransmissionCode(lpEntity.PWK_Count) = GetReportTransmissionCode(vaArray(liElement))
                Case 3 : lpEntity.PWK_ReportCopiesNeeded(lpEntity.PWK_Count) = vaArray(liElement)
                Case 4 : lpEntity.PWK_EntityIdentifierCode(lpEntity.PWK_Count) = vaArray(liElement)
                Case 5 : lpEntity.PWK_IdentificationCodeQualifier(lpEntity.PWK_Count) = GetPaperworkIDQualifierCode(vaArray(liElement))
                Case 6 : lpEntity.PWK_IdentificationCode(lpEntity.PWK_Count) = vaArray(liElement)
                Case 7 : lpEntity.PWK_Description(lpEntity.PWK_Count) = vaArray(liElement)
                Case 8 : lpEntity.PWK_ActionsIndicated(lpEntity.PWK_Count) = vaArray(liElement)
                Case 9 : lpEntity.PWK_RequestCatCode(lpEntity.PWK_Count) = vaArray(liElement)
            End Select
        Next liElement

        ' This line moves the next PWK segment to a new slot; for example, with PWK_Count at 2, a
        ' good segment fills index 2 and leaves the count at 3. If an element fails, this line is
        ' skipped, so the next PWK segment overwrites the partly filled slot.
        lpEntity.PWK_Count += 1

        TakeApartPWKRecord = True

PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        TakeApartPWKRecord = False
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartPWKRecord")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' Starts a new hierarchical level. It reads the level code from the segment, sets
    ''' miHierarchicalLevelMode, and for codes 22, 23, PA, EV and SS appends a new entity for the
    ''' following segment functions to fill.
    ''' </summary>
    Private Function TakeApartHLRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart an HL record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vsTemp As String = String.Empty
        Dim lpEntity As MITAREXEntitySegments

        ' The collection is created here on first use, which is why an HL segment has to be parsed
        ' before any other segment type.
        If mcolViewReferral Is Nothing Then
            mcolViewReferral = New Collection
        End If

        ' The level code is found by position, not by splitting: the last three characters are
        ' dropped and the two before them are kept. For "HL*1**22*1~", dropping "*1~" leaves
        ' "HL*1**22", and Right returns "22". A record shorter than three characters makes Mid
        ' raise an error, so the function returns False.
        vsTemp = Mid(sRecord, 1, Len(sRecord) - 3)
        vsTemp = Microsoft.VisualBasic.Right(vsTemp, 2)

        ' Both counters restart for every HL segment, whatever its level code.
        miTRN_Count = 0
        miNameLevel = 0

        Select Case vsTemp
            ' Codes 20 and 21 change only the mode and add no entity, so segments after them still
            ' write into the entity added earlier.
            Case "20"
                miHierarchicalLevelMode = 1

            Case "21"
                miHierarchicalLevelMode = 2

            Case "22"
                miHierarchicalLevelMode = 3
                ' Code 22 sets mbSubscriberIsPatient to True and code 23 sets it to False, so the
                ' flag reflects whichever of the two was seen last.
                mbSubscriberIsPatient = True
                lpEntity = New MITAREXEntitySegments
                ' The entity keeps the numeric mode as text; for example, code 22 stores "3".
                lpEntity.HierarchicalLevel = CStr(miHierarchicalLevelMode)
                mcolViewReferral.Add(lpEntity)

            Case "23"
                miHierarchicalLevelMode = 4
                mbSubscriberIsPatient = False
                lpEntity = New MITAREXEntitySegments
                lpEntity.HierarchicalLevel = CStr(miHierarchicalLevelMode)
                mcolViewReferral.Add(lpEntity)

            ' PA and EV share mode 7 and SS uses mode 6. Any other code matches no Case, leaves
            ' the mode unchanged and adds no entity.
            Case "PA", "EV"
                miHierarchicalLevelMode = 7

                lpEntity = New MITAREXEntitySegments
                lpEntity.HierarchicalLevel = CStr(miHierarchicalLevelMode)
                mcolViewReferral.Add(lpEntity)

            Case "SS"
                miHierarchicalLevelMode = 6

                lpEntity = New MITAREXEntitySegments
                lpEntity.HierarchicalLevel = CStr(miHierarchicalLevelMode)
                mcolViewReferral.Add(lpEntity)

        End Select

        Return True

' Unlike the CR, PWK and TOO functions, this exit does not call ReRaiseError.
PROC_EXIT:
        Exit Function

PROC_ERR:
        TakeApartHLRecord = False
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartHLRecord")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' Fills the UM fields of the entity added last from positions 1 to 10. It marks the entity as
    ''' found only after every position has been read.
    ''' </summary>
    Private Function TakeApartUMRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a UM record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim liElement As Short
        Dim lpEntity As MITAREXEntitySegments

        ' sRecord is passed ByRef, so this assignment also removes the "~" characters from the
        ' caller's string.
        sRecord = Replace(sRecord, "~", vbNullString)
        vaArray = Split(sRecord, "*")

        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)
        ' The loop starts at 1, skipping the segment name; positions beyond 10 have no case and
        ' are ignored.
        For liElement = 1 To UBound(vaArray)
            Select Case liElement
                Case 1 : lpEntity.UM_RequestCategoryCode = vaArray(liElement)
                Case 2 : lpEntity.UM_CertificationTypeCode = vaArray(liElement)
                Case 3 : lpEntity.UM_ServiceTypeCode = vaArray(liElement)
                Case 4 : lpEntity.UM_ServiceLocation = vaArray(liElement)
                Case 5 : lpEntity.UM_RelatedCausesInfo = vaArray(liElement)
                Case 6 : lpEntity.UM_LevelOfServiceCode = vaArray(liElement)
                Case 7 : lpEntity.UM_CurrentHealthCode = vaArray(liElement)
                Case 8 : lpEntity.UM_PrognosisCode = vaArray(liElement)
                Case 9 : lpEntity.UM_ReleaseInformationCode = vaArray(liElement)
                Case 10 : lpEntity.UM_DelayReasonCode = vaArray(liElement)
            End Select
        Next liElement

        ' Because this is set after the loop, an error raised earlier, such as an empty
        ' collection, leaves UM_Found unchanged.
        lpEntity.UM_Found = True

        Return True

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' No False is assigned, but Return True was never reached, so the function returns the
        ' Boolean default, False.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartUMRecord")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' Reads the list qualifier and industry code, then splits position 3 into up to five surface
    ''' values on the entity added last.
    ''' </summary>
    Private Function TakeApartTOORecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        '*****************************************************************************************************
        'PURPOSE: This function takes apart a TOO record.
        '
        'INPUT PARAMETERS: sRecord
        'CALLS: ReRaiseError, MMErrorMsg
        '*****************************************************************************************************
        On Error GoTo PROC_ERR

        Dim vaArray() As String
        Dim vaArrayAgain() As String
        Dim liElement As Short
        Dim liElementAgain As Short
        Dim lpEntity As MITAREXEntitySegments

        ' sRecord is passed ByRef, so the caller's string also loses its "~" characters.
        sRecord = Replace(sRecord, "~", vbNullString)
        vaArray = Split(sRecord, "*")

        lpEntity = mcolViewReferral.Item(mcolViewReferral.Count)
        lpEntity.TOO_Found = True

        For liElement = 1 To UBound(vaArray)
            Select Case liElement
                Case 1 : lpEntity.TOO_ListQualifierCode = vaArray(liElement)
                Case 2 : lpEntity.TOO_IndustryCode = vaArray(liElement)
                Case 3
                    ' Position 3 is a composite split on ":". For example, "A:B" sets TOO_Surface1
                    ' to "A" and TOO_Surface2 to "B" and leaves surfaces 3 to 5 unchanged. Parts
                    ' after the fifth are ignored.
                    vaArrayAgain = Split(vaArray(liElement), ":")
                    For liElementAgain = 0 To UBound(vaArrayAgain)
                        Select Case liElementAgain
                            Case 0 : lpEntity.TOO_Surface1 = vaArrayAgain(liElementAgain)
                            Case 1 : lpEntity.TOO_Surface2 = vaArrayAgain(liElementAgain)
                            Case 2 : lpEntity.TOO_Surface3 = vaArrayAgain(liElementAgain)
                            Case 3 : lpEntity.TOO_Surface4 = vaArrayAgain(liElementAgain)
                            Case 4 : lpEntity.TOO_Surface5 = vaArrayAgain(liElementAgain)
                        End Select
                    Next
            End Select
        Next liElement

        TakeApartTOORecord = True

PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        ' As in TakeApartUMRecord, no False is assigned here, but the function still returns False
        ' because the True assignment was skipped.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "TakeApartTOORecord")
        GoTo PROC_EXIT

    End Function


    ''' <summary>
    ''' These properties store and return their values with no validation, so any value a caller
    ''' sets is kept exactly as given.
    ''' </summary>
    Public Property IsNewReferral() As Boolean
        Get
            Return mbIsNewReferral
        End Get
        Set(ByVal value As Boolean)
            mbIsNewReferral = value
        End Set
    End Property

    Public Property Is5010Trans() As Boolean
        Get
            Return mbIs5010Trans
        End Get
        Set(ByVal value As Boolean)
            mbIs5010Trans = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return msNote
        End Get
        Set(ByVal value As String)
            msNote = value
        End Set
    End Property

    Public Property TransactionType() As String
        Get
            Return msTransactionType
        End Get
        Set(ByVal value As String)
            msTransactionType = value
        End Set
    End Property

    Public Property TransactionTraceNumber() As String
        Get
            Return msTransactionTraceNumber
        End Get
        Set(ByVal value As String)
            msTransactionTraceNumber = value
        End Set
    End Property

    Public Property OriginatingCompany() As String
        Get
            Return msOriginatingCompany
        End Get
        Set(ByVal value As String)
            msOriginatingCompany = value
        End Set
    End Property

    ''' <summary>
    ''' ResponseType is held as a plain Integer, with no range check on the value set.
    ''' </summary>
    Public Property ResponseType() As Integer
        Get
            Return mlResponseType
        End Get
        Set(ByVal value As Integer)
            mlResponseType = value
        End Set
    End Property


    Public Property TransactionId() As String
        Get
            Return msTransactionId
        End Get
        Set(ByVal value As String)
            msTransactionId = value
        End Set
    End Property

    ''' <summary>
    ''' Passes Nothing for all eight base constructor arguments and keeps oMisc. Every TakeApart
    ''' function reports errors through it, so it must not be Nothing for error reporting to work.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc)

        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        mcMisc = oMisc

    End Sub

End Class
