' Runs medical-necessity checks against policy tables through the shared gcADO connection, which
' must be opened with MCSDSNConnect before any query here. MCSGetSQL supplies query templates with
' <p1>, <p2>… placeholders. MCSDBCallRS and MCSDBCallStr fill these through MCSBindParm, while
' MNCheck2 fills them through ReplaceString directly. MNCheck2 walks each CPT4 code of the input
' and finds the policy indexes for that code, location and part. MCS_GetPolicyInfo adds each
' policy's details to the output, and the ICD9 rows of those indexes then decide pass, fail or
' no-confirm.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Module modMN

    'Main interface for Excludes API

    Public Const MN_ERR_NO_ICD9 As String = "No ICD9 Codes provided.  You must supply at least 1 ICD9 code."
    Public Const MN_ERR_NO_DB As String = "The database is not open.  Please connect to a database before calling this function."

    Private Declare Function GetTickCount Lib "Kernel32" () As Short

    Public gcADO As New MMCS_ADO

    ''' <summary>
    ''' Each value selects a template in MCSGetSQL; a value without a Case there yields Nothing.
    ''' </summary>
    Public Enum eSQLCalls
        eSQLGetCPT4 = 1
        eSQLGetICD9 = 2
        eSQLGetLMRP = 3
        eSQLGetPolParam = 4
        eSQLGetLocations = 5
        eSQLGetICD9_2 = 6
        eSQLGetICD9Count = 7
    End Enum

    ''' <summary>
    ''' Splits sCode on sSep with GetToken and adds each token to colIn keyed by itself, creating
    ''' the collection when needed. Returns True once the loop ends; any error other than a
    ''' duplicate key leaves it False, and tokens added before that error stay in the collection.
    ''' </summary>
    Public Function MCSAddItem(ByRef colIn As Collection, ByRef sCode As String, ByRef sSep As String) As Boolean

        On Error GoTo L1

        Dim sTmp As String
        Dim retval As Boolean

        retval = False

        If colIn Is Nothing Then
            colIn = New Collection
        End If

        sTmp = GetToken(sCode, sSep)
        ' Stops at the first token that is Nothing or empty, since an empty string compares equal
        ' to Nothing.
        Do While sTmp <> Nothing
            colIn.Add(sTmp, sTmp)
            sTmp = GetToken(Nothing, sSep)
        Loop

        retval = True

EndProc:
        On Error GoTo 0
        Return retval

L1:

        ' 457 is the Collection duplicate-key error; Resume Next goes on to the next GetToken
        ' call, so a repeated code is stored once.
        If Err.Number = 457 Then
            'DUPLICATE KEY - GET OUT THE ITEM IS ALREADY IN THE DB
            Resume Next
        End If

        Resume EndProc

    End Function

    ''' <summary>
    ''' Example: items " 401.9" and "250.00" with sSep "," and sQ "'" build ",'401.9','250.00'", and
    ''' Right then drops the leading separator. Only one character is dropped, so sSep must be one
    ''' character long. An empty collection makes the length -1, which Right rejects. Quotes inside
    ''' an item are doubled so the list can sit in a SQL IN clause.
    ''' </summary>
    Public Function MCSReturnItem(ByRef colIn As Collection, ByRef sSep As String, Optional ByRef sQ As String = Nothing) As String

        Dim tmp As Object
        Dim sTmp As String

        sTmp = String.Empty

        For Each tmp In colIn
            sTmp = sTmp & sSep & sQ & If(Len(sQ) > 0, Trim(tmp).Replace(sQ, sQ & sQ), Trim(tmp)) & sQ
        Next

        sTmp = Right(sTmp, Len(sTmp) - 1)

        Return sTmp

    End Function

    ''' <summary>
    ''' Placeholders written inside quotes take string values, while bare ones such as IN
    ''' (&lt;p1&gt;) expect a number or a prepared list; the caller does the binding.
    ''' </summary>
    Public Function MCSGetSQL(ByRef eSQL As eSQLCalls) As String

        Select Case eSQL
            Case eSQLCalls.eSQLGetCPT4
                MCSGetSQL = "SELECT CPT4, Location, Part, IIndex " & _
                            "FROM zendavo_mn_cpt4policies " & _
                            "WHERE CPT4 = '<p1>' AND Location = '<p2>' AND Part = '<p3>'"
            Case eSQLCalls.eSQLGetICD9
                MCSGetSQL = "SELECT IIndex, ICD9 " & _
                            "FROM zendavo_mn_icd9policies " & _
                            "WHERE IIndex IN (<p1>) AND Location = '<p2>' " & _
                            "AND Part = '<p3>' " & _
                            "ORDER BY ICD9"
            Case eSQLCalls.eSQLGetICD9_2
                MCSGetSQL = "SELECT IIndex, ICD9 " & _
                            "FROM zendavo_mn_icd9policies " & _
                            "WHERE IIndex IN (<p1>) AND Location = '<p2>' " & _
                            "AND ICD9 IN (<p3>) AND Part = '<p4>' " & _
                            "ORDER BY ICD9"
            Case eSQLCalls.eSQLGetICD9Count
                MCSGetSQL = "SELECT COUNT(*) " & _
                            "FROM zendavo_mn_icd9policies " & _
                            "WHERE IIndex IN (<p1>) AND Location = '<p2>' " & _
                            "AND Part = '<p3>'"
            Case eSQLCalls.eSQLGetLMRP
                MCSGetSQL = "SELECT IIndex, Location, Part, Carrier, Policy_Type, Policy, PolNo, EffDate, Sex, Frequency, Age, Memo " & _
                            "FROM zendavo_mn_policies " & _
                            "WHERE IIndex = <p1> AND Location = '<p2>' " & _
                            "ORDER BY IIndex"
            Case eSQLCalls.eSQLGetPolParam
                MCSGetSQL = "SELECT RuleAbbr, RuleContents, Desc50 " & _
                            "FROM zendavo_mn_polparam p, zendavo_mn_codetable c " & _
                            "WHERE p.RuleAbbr = c.code AND c.CodeType = 'RuleAbbr' " & _
                            "AND p.IIndex = <p1> AND p.Location = '<p2>' AND p.Part = '<p3>'"
            Case eSQLCalls.eSQLGetLocations
                MCSGetSQL = "SELECT Location, Part, Description, ContractVendor " & _
                            "FROM zendavo_mn_locations"
            Case Else
                MCSGetSQL = Nothing
        End Select

    End Function

    Public Function MCSGetPartStr(ByVal ePart As MMCS_MN.eMNPart) As String
        Select Case ePart
            Case MMCS_MN.eMNPart.ePartA
                MCSGetPartStr = "A"
            Case MMCS_MN.eMNPart.ePartB
                MCSGetPartStr = "B"
            Case Else
                MCSGetPartStr = Nothing
        End Select
    End Function

    ''' <summary>
    ''' Inverse of MCSGetPartStr; any string other than "A" or "B" leaves the result at the enum's
    ''' default value.
    ''' </summary>
    Public Function MCSGetPartEnum(ByVal sPart As String) As MMCS_MN.eMNPart
        Select Case sPart
            Case "A"
                MCSGetPartEnum = MMCS_MN.eMNPart.ePartA
            Case "B"
                MCSGetPartEnum = MMCS_MN.eMNPart.ePartB
        End Select
    End Function

    Public Function MCSGetPassText(ByRef eMNPass As MMCS_MN.eMNReturnCode) As String
        Select Case eMNPass
            Case MMCS_MN.eMNReturnCode.ePass
                MCSGetPassText = "Pass"
            Case MMCS_MN.eMNReturnCode.eFail
                MCSGetPassText = "Fail"
            Case MMCS_MN.eMNReturnCode.eNoConfirm
                MCSGetPassText = "Cannot Confirm - No LRMP Defined."
            Case Else
                MCSGetPassText = Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the DataSet from gcADO.MCSRecordset, or Nothing when the status is closed or the
    ''' call type has no template. Parameters bind in order, the first to &lt;p1&gt;; an empty
    ''' ParamArray has upper bound -1, so nothing is bound.
    ''' </summary>
    Public Function MCSDBCallRS(ByRef eCallType As eSQLCalls, ByVal ParamArray avParms() As Object) As DataSet

        'Execute the SQL routine and return a RS
        'Used by the Notes system to execute a SQL call the returns a recordset

        Dim sSQL As String
        Dim iCount As Int16

        MCSDBCallRS = Nothing

        If gcADO.MCSODBCStatus = MMCS_ADO.eADOStatus.eClosed Then
            'no database
        Else
            sSQL = MCSGetSQL(eCallType)
            If sSQL <> Nothing Then
                For iCount = 0 To UBound(avParms)
                    sSQL = MCSBindParm(sSQL, "<p" & (iCount + 1) & ">", avParms(iCount))
                Next
                MCSDBCallRS = gcADO.MCSRecordset(sSQL)
            Else
                MCSDBCallRS = Nothing
            End If

        End If

    End Function

    ''' <summary>
    ''' Binds the same way as MCSDBCallRS, then MCSDBRecordsetToString flattens the DataSet with
    ''' sFDelim between fields and sRDelim between records. Returns Nothing whenever no DataSet was
    ''' obtained.
    ''' </summary>
    Public Function MCSDBCallStr(ByRef eCallType As eSQLCalls, ByRef sFDelim As String, ByRef sRDelim As String, ByVal ParamArray avParms() As Object) As String

        'Execute a SQL call and return a delimited string
        'Built to integrate with Practice Compile system

        Dim sSQL As String
        Dim iCount As Int16
        Dim rs As DataSet

        MCSDBCallStr = Nothing

        If gcADO.MCSODBCStatus = MMCS_ADO.eADOStatus.eClosed Then
            'no database
        Else
            sSQL = MCSGetSQL(eCallType)
            If sSQL <> Nothing Then
                For iCount = 0 To UBound(avParms)
                    sSQL = MCSBindParm(sSQL, "<p" & (iCount + 1) & ">", avParms(iCount))
                Next
                rs = gcADO.MCSRecordset(sSQL)
            Else
                rs = Nothing
            End If
            If rs Is Nothing Then
                MCSDBCallStr = Nothing
            Else
                MCSDBCallStr = MCSDBRecordsetToString(rs, sFDelim, sRDelim)
            End If

        End If

    End Function

    ''' <summary>
    ''' The tag is searched in its quoted form, so only values for '&lt;pN&gt;' have their quotes
    ''' doubled: O'Neil becomes O''Neil there, while a value for a bare IN (&lt;p1&gt;) goes in
    ''' exactly as given.
    ''' </summary>
    Private Function MCSBindParm(ByVal sSQL As String, ByVal sTag As String, ByVal vParm As Object) As String
        'Values placed inside a quoted literal have their quotes doubled
        Dim sVal As String = CStr(vParm)
        If sVal IsNot Nothing AndAlso sSQL.Contains("'" & sTag & "'") Then
            sVal = sVal.Replace("'", "''")
        End If
        Return ReplaceString(sSQL, sTag, sVal, Nothing)
    End Function

    Public Sub MNWriteLog(ByRef sFile As String, ByRef sMsg As String)
        Dim sOutput As String
        ' Builds "date; time; Version major.minor; Build revision; message" and appends it to
        ' sFile through MCSWriteToLog, whose result is ignored here.
        sOutput = VB6.Format(Now, "mm-dd-yyyy") & "; " & VB6.Format(Now, "hh:mm:ss") & "; " & _
                    "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "; " & _
                    "Build " & My.Application.Info.Version.Revision & "; " & _
                    sMsg
        gcADO.MCSWriteLog(sFile, sOutput)
    End Sub

    ''' <summary>
    ''' MNCPT4 and MNPass are overwritten for each CPT4 code, so after the loop they describe the
    ''' last code, while policies from every code accumulate through AddPolicy. A non-empty
    ''' sOverrideLoc replaces the input location in every query. Each DataSet is read without a
    ''' Nothing check, so gcADO must be connected first.
    ''' </summary>
    Public Sub MNCheck2(ByRef clsIn As MMCS_MN_IN, ByRef clsOut As MMCS_MN_OUT, Optional ByRef sOverrideLoc As String = Nothing)
        Dim rs As DataSet
        Dim sSQL As String
        Dim sLoc As String
        Dim sIIndex As String
        Dim iCPT4 As Object
        Dim rdr As DataRow
        Dim lTick1 As Integer
        Dim lTick2 As Integer
        Dim eSQL As eSQLCalls

        sIIndex = String.Empty
        sLoc = String.Empty

        'DIMS required for TICK COUNT
        lTick1 = 0
        lTick2 = 0

        lTick1 = GetTickCount()

        'Set Location - check for override
        If Len(sOverrideLoc) > 0 Then
            sLoc = sOverrideLoc
        Else
            sLoc = Trim(clsIn.MNLocation)
        End If

        'Loop through each CPT4 Code in the collection, and find out the related LMRP IIndexes
        'Then find any ICD9 codes related to the IIndex that match the those submitted

        For Each iCPT4 In clsIn.MNCPT4Col
            sIIndex = String.Empty

            'Get the related policy IIndexes
            '========================================
            clsOut.MNCPT4 = Trim(iCPT4)
            eSQL = eSQLCalls.eSQLGetCPT4
            sSQL = MCSGetSQL(eSQL)
            sSQL = ReplaceString(sSQL, "<p1>", Trim(iCPT4).Replace("'", "''"), Nothing)
            sSQL = ReplaceString(sSQL, "<p2>", sLoc.Replace("'", "''"), Nothing)
            sSQL = ReplaceString(sSQL, "<p3>", MCSGetPartStr(clsIn.MNMCPart), Nothing)
            rs = gcADO.MCSRecordset(sSQL)

            ' No policy row for this code, location and part: the result is eNoConfirm and no ICD9
            ' lookup is made.
            If rs.Tables("table1").Rows.Count < 1 Then
                'no LMRP associated with this CPT4 / Location
                'LMRP must be defined at catscan level, not HCPCS level 
                clsOut.MNPass = MMCS_MN.eMNReturnCode.eNoConfirm
                '==============
            Else
                'Build a list of IIndexes
                '========================
                For Each rdr In rs.Tables("table1").Rows
                    ' Example: index rows 12 and 15 build "12, 15", which later fills the bare IN
                    ' (<p1>).
                    If sIIndex = Nothing Then
                        sIIndex = rdr("IIndex").ToString
                    Else
                        sIIndex = sIIndex & ", " & rdr("IIndex").ToString
                    End If
                    ' Every index also loads its policy details into clsOut, so a code with
                    ' several indexes adds several policies.
                    MCS_GetPolicyInfo(clsOut, rdr("IIndex").ToString, sLoc)
                Next

                'Now check for a matching ICD9
                '========================
                eSQL = eSQLCalls.eSQLGetICD9_2
                sSQL = MCSGetSQL(eSQL)
                sSQL = ReplaceString(sSQL, "<p1>", sIIndex, Nothing)
                sSQL = ReplaceString(sSQL, "<p2>", sLoc.Replace("'", "''"), Nothing)
                ' The submitted ICD9 codes become a quoted list such as '401.9','250.00' for IN
                ' (<p3>).
                sSQL = ReplaceString(sSQL, "<p3>", MCSReturnItem(clsIn.MNICD9Col, ",", "'"), Nothing)
                sSQL = ReplaceString(sSQL, "<p4>", MCSGetPartStr(clsIn.MNMCPart), Nothing)
                rs = gcADO.MCSRecordset(sSQL)

                ' No submitted code matched. Counting all ICD9 rows for these indexes tells the
                ' two outcomes apart: a count of 0 gives eNoConfirm, and a list that lacks the
                ' submitted codes gives eFail.
                If rs.Tables("table1").Rows.Count < 1 Then
                    'No matching ICD9, but check if they sent in codes that don't exist
                    eSQL = eSQLCalls.eSQLGetICD9Count
                    sSQL = MCSGetSQL(eSQL)
                    sSQL = ReplaceString(sSQL, "<p1>", sIIndex, Nothing)
                    sSQL = ReplaceString(sSQL, "<p2>", sLoc.Replace("'", "''"), Nothing)
                    sSQL = ReplaceString(sSQL, "<p3>", MCSGetPartStr(clsIn.MNMCPart), Nothing)
                    rs = gcADO.MCSRecordset(sSQL)
                    ' COUNT(*) returns one row, so Rows(0).Item(0) holds the count.
                    If CInt(rs.Tables("table1").Rows(0).Item(0)) < 1 Then
                        'No matching policy number on these ICD9 codes
                        clsOut.MNPass = MMCS_MN.eMNReturnCode.eNoConfirm
                    Else
                        'They did find some ICD9 codes, but does not match this CPT4
                        clsOut.MNPass = MMCS_MN.eMNReturnCode.eFail
                    End If
                Else
                    ' Rows are ordered by ICD9, so the first row holds the lowest matching code;
                    ' its index and code are reported as the passing pair.
                    clsOut.MNPass = MMCS_MN.eMNReturnCode.ePass
                    clsOut.MNPassingPolicyIndex = CInt(rs.Tables("table1").Rows(0).Item("IIndex").ToString)
                    ' The trimmed matched code is the key into MNICD9ColRaw, and the stored value
                    ' is that entry, not the database text.
                    clsOut.MNPassingICD9 = CStr(clsIn.MNICD9ColRaw(Trim(rs.Tables("table1").Rows(0).Item("ICD9").ToString)))
                End If
            End If
        Next

        'Free Objects

        lTick2 = GetTickCount()

        rs = Nothing

    End Sub

    ''' <summary>
    ''' Loads the policy rows for one index and location, with no part filter, then the rule
    ''' parameters for that policy, and adds it to clsOut. MNCheck2 passes the index as text, which
    ''' is converted to Integer here.
    ''' </summary>
    Private Sub MCS_GetPolicyInfo(ByRef clsOut As MMCS_MN_OUT, ByRef lIIndex As Integer, ByRef sLocation As String)
        'LMRP Language
        Dim clsNewPol As MMCS_MN_Policy = Nothing
        Dim rs As DataSet
        Dim sSQL As String
        Dim sTemp As String = Nothing
        Dim eSQL As eSQLCalls
        Dim rdr As DataRow
        Dim rdr2 As DataRow
        Dim coldat As DataColumn

        eSQL = eSQLCalls.eSQLGetLMRP

        sSQL = MCSGetSQL(eSQL)
        sSQL = ReplaceString(sSQL, "<p1>", lIIndex, Nothing)
        sSQL = ReplaceString(sSQL, "<p2>", Trim(sLocation).Replace("'", "''"), Nothing)

        rs = gcADO.MCSRecordset(sSQL)

        If rs.Tables("table1").Rows.Count > 0 Then

            For Each rdr In rs.Tables("table1").Rows
                ' Each row builds a new object that replaces clsNewPol, so only the one from the
                ' last row gets parameters and is added.
                clsNewPol = New MMCS_MN_Policy
                With clsNewPol
                    .MNPolicyIndex = CInt(rdr("IIndex").ToString)                       'NOT Passed in
                    .MNLocation = rdr("Location").ToString                              'NOT Passed in
                    .MNPart = MCSGetPartEnum(rdr("Part").ToString())                    'NOT Passed in
                    .MNCarrier = rdr("Carrier").ToString
                    .MNType = NullToBlank(rdr("Policy_Type").ToString)
                    .MNPolicyDesc = rdr("Policy").ToString
                    .MNPolicyNumber = rdr("PolNo").ToString
                    .MNEffDate = rdr("EffDate").ToString                                'NOT Passed in
                    .MNSexRequirement = NullToBlank(rdr("Sex").ToString)
                    .MNFrequencyLimit = NullToBlank(rdr("Frequency").ToString)
                    .MNAgeRequirement = NullToBlank(rdr("Age").ToString)
                    .MNAdditionalInfo = NullToBlank(rdr("Memo").ToString)
                End With
            Next
        End If

        ' clsNewPol is still Nothing when no policy row was found, and nothing is added to clsOut.
        If Not clsNewPol Is Nothing Then
            'We are adding a policy to the collection here, get the PolParams
            eSQL = eSQLCalls.eSQLGetPolParam

            sSQL = MCSGetSQL(eSQL)
            sSQL = ReplaceString(sSQL, "<p1>", lIIndex, Nothing)
            sSQL = ReplaceString(sSQL, "<p2>", Trim(sLocation).Replace("'", "''"), Nothing)
            ' The part is taken from the policy's own Part column and turned back into its letter.
            sSQL = ReplaceString(sSQL, "<p3>", MCSGetPartStr(clsNewPol.MNPart), Nothing)
            rs = gcADO.MCSRecordset(sSQL)

            If rs.Tables("table1").Rows.Count > 0 Then
                For Each rdr2 In rs.Tables("table1").Rows
                    For Each coldat In rs.Tables("table1").Columns
                        ' sTemp is not cleared between rows. Each row's columns are joined by tabs
                        ' and the row ends with CRLF. Because sTemp is then no longer empty, the
                        ' next row also begins with a tab. Example: rows a,b and c,d give "a tab b
                        ' CRLF" and then "a tab b CRLF tab c tab d CRLF".
                        If sTemp <> Nothing Then
                            sTemp = sTemp & vbTab
                        End If
                        sTemp = sTemp & rdr2(coldat.ToString).ToString
                    Next
                    sTemp = sTemp & vbCrLf

                    ' Each call passes the total row count with the text built so far, so the last
                    ' call carries every row.
                    clsNewPol.MNAddPolicyParam(rs.Tables("table1").Rows.Count, sTemp)
                Next

            End If

            clsOut.AddPolicy(clsNewPol)

        End If

        rs = Nothing
    End Sub

End Module
