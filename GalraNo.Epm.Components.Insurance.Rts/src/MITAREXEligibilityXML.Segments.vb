Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' The ST and AAA parsers and the inactive and benefit sections of the 271 report, which
''' ConvertResponse and GetResponseFile call.
''' </summary>
Partial Friend Class MITAREXEligibilityXML

    ''' <summary>ST01 is the transaction set (271) the response carries.</summary>
    Private Function TakeApartSTRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim aColumns() As String
        On Error GoTo HandleErr

        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)
        If UBound(aColumns) >= 1 Then msTransactionType = aColumns(1)
        TakeApartSTRecord = True

ExitHere:
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        TakeApartSTRecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartSTRecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' An AAA segment is a rejection of the request at the current HL level; it is kept in
    ''' mcolRequestErrors, one entry a level, for the rejection section.
    ''' </summary>
    Private Function TakeApartAAARecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        Dim aColumns() As String
        Dim sLevelName As String
        On Error GoTo HandleErr

        sRecord = Replace(sRecord, msSegmentTerminator, "")
        aColumns = Split(sRecord, msElementSeparator)
        Select Case miHierarchicalLevelMode
            Case ngLevelPayer : sLevelName = "PAYER"
            Case ngLevelRequester : sLevelName = "REQUESTER"
            Case ngLevelSubscriber : sLevelName = "SUBSCRIBER"
            Case ngLevelDependent : sLevelName = "DEPENDENT"
            Case Else : sLevelName = "TRANSACTION"
        End Select
        AddAAAEntry(RequestErrorEntry(mcolRequestErrors, sLevelName, miHierarchicalLevelMode), aColumns)
        TakeApartAAARecord = True

ExitHere:
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        TakeApartAAARecord = False
        Call HandleError(Err, TypeName(Me), "TakeApartAAARecord")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' INACTIVE_INFORMATION: the coverage status from the benefit rows (INACTIVE or MIXED) and
    ''' each inactive EB code with its service type. Nothing is written when the coverage is active
    ''' only.
    ''' </summary>
    Private Function GetInactiveInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim asTemp(,) As String = Nothing
        Dim lRows As Integer
        Dim sStatus As String
        Dim i As Integer
        On Error GoTo HandleErr

        GetInactiveInformationXML = False
        sStatus = GetInactiveStatus(asTemp, lRows)

        If Len(sStatus) > 0 Or miInactiveIndex > 0 Then
            xml.CreateRoot("INACTIVE_INFORMATION")
            xml.CreateRecord("INACTIVE_STATUS", sStatus, 0)
            For i = 0 To miInactiveIndex - 1
                xml.CreateRecord("INACTIVE_LOOP", " ", 0)
                xml.CreateRecordChild("INACTIVE_CODE", msInactiveCode(i))
                xml.CreateRecordChild("INACTIVE_CODE_DEF", GetBenefitType(msInactiveCode(i)))
                xml.CreateRecordChild("SERVICE_TYPE", msInactiveService(i))
                xml.CreateRecordChild("SERVICE_TYPE_DEF", GetServiceType(msInactiveService(i)))
            Next i
        End If
        GetInactiveInformationXML = True

ExitHere:
        Erase asTemp
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetInactiveInformationXML")
        Resume ExitHere
    End Function

    ''' <summary>
    ''' BENEFIT_INFORMATION: one EB_LOOP a benefit row of the temp table (type B, limited to the
    ''' practice's verify service codes), each code with its description.
    ''' </summary>
    Private Function GetBenefitInformationXML(ByRef lError As Integer, ByRef xml As XMLFile) As Boolean
        Dim asTemp(,) As String = Nothing
        Dim lRows As Integer
        Dim lRow As Integer
        On Error GoTo HandleErr

        GetBenefitInformationXML = False
        Call GetBenefitInfoTableInfo(asTemp, "B", lRows)

        If lRows > 0 Then
            xml.CreateRoot("BENEFIT_INFORMATION")
            ' Columns as GetBenefitInfoTableInfo lists them, 1-based: 2 benefit, 3 coverage level,
            ' 4 service type, 5 insurance type, 6 plan, 7 time period, 8 amount, 9 percent,
            ' 10 quantity qualifier, 11 quantity, 12 certification, 13 in network, 1 message, 18 EB index.
            For lRow = 1 To lRows
                xml.CreateRecord("EB_LOOP", " ", 0)
                xml.CreateRecordChild("EB_INDEX", asTemp(18, lRow))
                xml.CreateRecordChild("BENEFIT_CODE", asTemp(2, lRow))
                xml.CreateRecordChild("BENEFIT_CODE_DEF", GetBenefitType(asTemp(2, lRow)))
                xml.CreateRecordChild("COVERAGE_LEVEL", asTemp(3, lRow))
                xml.CreateRecordChild("COVERAGE_LEVEL_DEF", GetCoverageLevelCode(asTemp(3, lRow)))
                xml.CreateRecordChild("SERVICE_TYPE", asTemp(4, lRow))
                xml.CreateRecordChild("SERVICE_TYPE_DEF", GetServiceType(asTemp(4, lRow)))
                xml.CreateRecordChild("INSURANCE_TYPE", asTemp(5, lRow))
                xml.CreateRecordChild("INSURANCE_TYPE_DEF", GetInsuranceType(asTemp(5, lRow)))
                xml.CreateRecordChild("PLAN_DESCRIPTION", asTemp(6, lRow))
                xml.CreateRecordChild("TIME_PERIOD", asTemp(7, lRow))
                xml.CreateRecordChild("TIME_PERIOD_DEF", GetTimePeriod(asTemp(7, lRow)))
                xml.CreateRecordChild("MONETARY_AMOUNT", asTemp(8, lRow))
                xml.CreateRecordChild("PERCENT", asTemp(9, lRow))
                xml.CreateRecordChild("QUANTITY_QUALIFIER", asTemp(10, lRow))
                xml.CreateRecordChild("QUANTITY_QUALIFIER_DEF", GetQuantityQualifier(asTemp(10, lRow)))
                xml.CreateRecordChild("QUANTITY", asTemp(11, lRow))
                xml.CreateRecordChild("CERTIFICATION_IND", asTemp(12, lRow))
                xml.CreateRecordChild("IN_PLAN_NETWORK_IND", asTemp(13, lRow))
                xml.CreateRecordChild("MESSAGE", asTemp(1, lRow))
            Next lRow
        End If
        GetBenefitInformationXML = True

ExitHere:
        Erase asTemp
        Call mcMisc.ReRaiseError()
        Exit Function
HandleErr:
        Call HandleError(Err, TypeName(Me), "GetBenefitInformationXML")
        Resume ExitHere
    End Function
End Class
