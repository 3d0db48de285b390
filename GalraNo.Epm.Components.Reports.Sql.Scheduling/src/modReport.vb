Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Column and location helpers the scheduling report setups call (as modReport of the financial
''' reports part does for its own reports).
''' </summary>
Module modReport

    Public Function MMGetLocationSubGrp1Name() As String
        Dim sEnterprisePref As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntLocationSubgrouping1, False)
        If Not sEnterprisePref = Nothing Then Return sEnterprisePref
        Return "Location SubGrp 1"
    End Function

    Public Function MMGetLocationSubGrp2Name() As String
        Dim sEnterprisePref As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntLocationSubgrouping2, False)
        If Not sEnterprisePref = Nothing Then Return sEnterprisePref
        Return "Location SubGrp 2"
    End Function

    ''' <summary>Takes a yyyymmdd date and returns the day before the same day next month.</summary>
    Public Function MMGetReportMonthEnd(ByRef sDate As String) As String
        Dim dTempDate As String
        dTempDate = VB6.Format(sDate, "####/##/##")
        dTempDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(dTempDate)), "mm/dd/yyyy")
        dTempDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(dTempDate)), "mm/dd/yyyy")
        Return VB6.Format(dTempDate, "yyyymmdd")
    End Function

    ''' <summary>-1 (hidden) when the user-defined field has no label, else 120.</summary>
    Public Function MMGetUserDefinedWidth(ByRef sValue As String) As Short
        MMGetUserDefinedWidth = -1
        If Not sValue = Nothing Then MMGetUserDefinedWidth = 120
    End Function

    ''' <summary>
    ''' True when the practice has more than one active location; with exactly one, that location
    ''' becomes gcMisc.LocationID if none is set.
    ''' </summary>
    Function MMShowLocation() As Boolean
        Dim iNumRows As Short
        Dim lMaxRows As Integer
        Dim sRowArray(,) As String = Nothing
        Dim vParam As Object = Nothing
        Dim xcoTransTypeData As New MITAREXTransType

        On Error GoTo PROC_ERR
        MMShowLocation = False

        With xcoTransTypeData
            .Init()
            .Trans = "select"
            .Table = "location_mstr lm, practice_location_xref plx"
            .Columns = "lm.location_id"
            .Where = "where lm.location_id = plx.location_id and plx.practice_id = '" & gcMisc.PracticeID & "' and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y')"
        End With

        gcODBC.DBLoadArray(xcoTransTypeData, sRowArray, iNumRows, lMaxRows, vParam)

        If lMaxRows > 1 Then
            Return True
        ElseIf (lMaxRows = 1) And gcMisc.LocationID = vbNullString Then
            gcMisc.LocationID = Trim(sRowArray(1, 1))
        End If

PROC_EXIT:
        xcoTransTypeData = Nothing
        gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modReport", "MMShowLocation")
        Resume PROC_EXIT
    End Function

End Module
