' Loads one payer's rules from the benefits temp table and turns them into a rules array and a set
' of skip flags for batch eligibility. ValidateProfileValues reads the payer's rows marked 'R' and
' routes each one, by loop and data element, to a fixed column in row 1 of the caller's rules
' array. It uses LoadRuleValues to merge each allowed value with what that cell already holds.
' GetSkipSegmentValues reads the rows marked 'X' and sets form-level skip flags for loops 2100C,
' 2000D and 2100D. Both methods read msTempTableBenefits, and problems are written to the batch
' report through UpdateTempRptTable.
#Region "Imports"

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Common
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.UI.EventSettings
Imports GalraNo.Epm.Components.UI.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager
Imports System.Text.RegularExpressions
Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.Claims.Status
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc

#End Region 'Imports

Partial Friend Class frmBatchEligibility
    Inherits NGEPMBaseForm

#Region "Private Variables - Module Access"

    'Variables for Skip Segments
#End Region 'Private Variables - Module Access

#Region "Private Methods - Load Values for Batch"

    ''' <summary>
    ''' Returns True only when the payer has at least one 'R' row and every LoadRuleValues merge
    ''' succeeds. It returns False when there are no rows, at the first conflicting rule, or on a
    ''' runtime error. asRulesSql is changed in place at row 1, so columns written before a failure
    ''' keep their new values.
    ''' </summary>
    Private Function ValidateProfileValues(ByVal asRulesSql As String(,), ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        ' These are the positions of loop, data_element and values_allowed in the select list
        ' below; version is the fourth and is read directly by index.
        Const ColLine As Short = 1
        Const ColDetail As Short = 2
        Const ColData As Short = 3
        ' A runtime error anywhere below jumps to ErrHandler, which logs the current sLine,
        ' sDetail and sData so the failing rule row can be found.
        On Error GoTo ErrHandler
        Dim oReturnType As New MITAREXTransType
        Dim asReturnData As String(,) = Nothing
        Dim iRet As Short
        Dim iCount As Integer
        Dim i As Short
        Dim sLine As String
        Dim sDetail As String
        Dim sData As String
        Dim bRetVal As Boolean = True

        'load rules for payer-related validation
        With oReturnType
            .Init()
            .Trans = "SELECT"
            .Table = msTempTableBenefits
            .Columns = "loop, data_element, values_allowed, version"
            ' Only rows whose required flag is 'R' are read, sorted by loop. Single quotes in the
            ' payer ID are doubled so the ID stays inside the SQL string literal.
            .Where = " where payer_id = '" & Replace(oBatchInfo.PayerID, "'", "''") & "' " & "AND required = 'R' order by loop"
        End With

        ' DBLoadArray fills asReturnData as (column, row) and puts the row count in iCount; the
        ' loop below reads rows 1 through iCount.
        iRet = mcMisc.Process(mcODBC.DBLoadArray(oReturnType, asReturnData, 0, iCount))

        ' With no 'R' rows the batch gets a report entry and False is returned. Neither asRulesSql
        ' nor msVersion is touched, so msVersion keeps whatever value it held before.
        If iCount = 0 Then
            UpdateTempRptTable(oBatchInfo, "Payer not found in cross-reference table", "ValidateProfileValues")
            bRetVal = False
        Else
            ' Column 4 matches version in the select list. It is read from row 1, the first of the
            ' rule rows read below from rows 1 to iCount.
            msVersion = asReturnData(4, 1)
            ' CShort limits the row count to 32767; a larger iCount raises an overflow error and
            ' goes to ErrHandler.
            For i = 1 To CShort(iCount)
                sLine = asReturnData(ColLine, i)
                sDetail = asReturnData(ColDetail, i)
                sData = asReturnData(ColData, i)

                ' Rows arrive sorted by loop, so they are handled in the order 2100A, 2100B,
                ' 2100C, 2100D, 2110C, 2110D. Coded values go through LoadRuleValues, which may
                ' fail; presence-only elements just set their column to "Y". Pairs that are not
                ' listed, or are listed with an empty body, are ignored.
                Select Case sLine
                    Case "2100A"
                        Select Case sDetail
                            Case "NM101"
                                ' On a failed merge, Exit For stops reading the remaining rows, so
                                ' columns for later rules keep their earlier contents.
                                ' LoadRuleValues has already written the conflict to the report.
                                If Not LoadRuleValues(sData, asRulesSql, 3, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If

                            Case "NM102"
                                If Not LoadRuleValues(sData, asRulesSql, 4, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM103"
                                ' NM103 stores the raw value without LoadRuleValues, so it
                                ' replaces any earlier value with no conflict check. Len returns 0
                                ' for an empty value, which VB treats as False, so an empty value
                                ' leaves column 5 unchanged.
                                If Len(sData) Then
                                    asRulesSql(5, 1) = sData
                                End If
                            Case "NM108"
                                If Not LoadRuleValues(sData, asRulesSql, 6, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM109"
                                ' Only the presence of the rule matters here; column 7 becomes "Y"
                                ' whatever sData holds.
                                asRulesSql(7, 1) = "Y"
                        End Select

                    Case "2100B"
                        Select Case sDetail
                            Case "NM101"
                                If Not LoadRuleValues(sData, asRulesSql, 8, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM102"
                                If Not LoadRuleValues(sData, asRulesSql, 9, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM103"
                                If Len(sData) Then
                                    asRulesSql(10, 1) = sData
                                End If
                            Case "NM108"
                                If Not LoadRuleValues(sData, asRulesSql, 11, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM109"
                                ' Copied as is, like NM103 into column 10, and only when the value
                                ' is non-empty.
                                If Len(sData) Then
                                    asRulesSql(12, 1) = sData
                                End If
                            Case "REF01"
                                If Not LoadRuleValues(sData, asRulesSql, 13, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            ' REF02, PER02, PRV02 and PRV03 match but write nothing, so their
                            ' rules have no effect on asRulesSql.
                            Case "REF02"
                            Case "PER01"
                                asRulesSql(52, 1) = "Y"
                            Case "PER02"
                            Case "PER03"
                                If Not LoadRuleValues(sData, asRulesSql, 54, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PER04"
                                asRulesSql(55, 1) = "Y"
                            Case "PRV01"
                                If Not LoadRuleValues(sData, asRulesSql, 56, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV02"
                            Case "PRV03"

                        End Select
                    Case "2100C"
                        Select Case sDetail
                            Case "NM103"
                                ' Loop 2100C mostly flags presence with "Y" and merges only coded
                                ' qualifiers through LoadRuleValues.
                                asRulesSql(15, 1) = "Y"
                            Case "NM104"
                                asRulesSql(16, 1) = "Y"
                            Case "NM108"
                                If Not LoadRuleValues(sData, asRulesSql, 17, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "NM109"
                                asRulesSql(18, 1) = "Y"
                            Case "REF01"
                                If Not LoadRuleValues(sData, asRulesSql, 19, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF02"
                                asRulesSql(20, 1) = "Y"
                            ' REF101 is kept separate from REF01: it merges into column 61, while
                            ' REF01 uses column 19.
                            Case "REF101"
                                If Not LoadRuleValues(sData, asRulesSql, 61, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV01"
                                If Not LoadRuleValues(sData, asRulesSql, 21, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV02"
                                If Not LoadRuleValues(sData, asRulesSql, 22, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV03"
                                asRulesSql(23, 1) = "Y"
                            Case "DMG02"
                                ' DMG02 in both 2100C and 2100D sets the same column 24, so a rule
                                ' in either loop turns the flag on.
                                asRulesSql(24, 1) = "Y"
                            Case "DTP01"
                                If Not LoadRuleValues(sData, asRulesSql, 25, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP02"
                                If Not LoadRuleValues(sData, asRulesSql, 26, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP03"
                                asRulesSql(59, 1) = "Y"
                        End Select
                    Case "2110C"
                        Select Case sDetail
                            Case "EQ01"
                                ' EQ01 from 2110C and from 2110D both merge into column 2. Because
                                ' 2110C rows are read first, a 2110D value must pass
                                ' LoadRuleValues against the 2110C value. For example, "30" then
                                ' "30" keeps "30", while "30" then "1/30" keeps "30" because "30"
                                ' is found inside "1/30".
                                If Not LoadRuleValues(sData, asRulesSql, 2, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "EQ03"
                                If Not LoadRuleValues(sData, asRulesSql, 27, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "EQ04"
                                If Not LoadRuleValues(sData, asRulesSql, 28, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "III01"
                                If Not LoadRuleValues(sData, asRulesSql, 29, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If

                            Case "III02"
                                If Not LoadRuleValues(sData, asRulesSql, 30, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF01"
                                If Not LoadRuleValues(sData, asRulesSql, 31, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF02"
                                asRulesSql(32, 1) = "Y"
                            Case "DTP01"
                                If Not LoadRuleValues(sData, asRulesSql, 33, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If

                            Case "DTP02"
                                If Not LoadRuleValues(sData, asRulesSql, 34, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP03"
                                asRulesSql(35, 1) = "Y"
                        End Select
                    ' 2100D follows the 2100C pattern but writes to its own columns (36 to 42, 60
                    ' and 62), has no NM1 cases, and shares only column 24 for DMG02.
                    Case "2100D"
                        Select Case sDetail
                            Case "REF01"
                                If Not LoadRuleValues(sData, asRulesSql, 36, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF02"
                                asRulesSql(37, 1) = "Y"
                            Case "REF101"
                                If Not LoadRuleValues(sData, asRulesSql, 62, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV01"
                                If Not LoadRuleValues(sData, asRulesSql, 38, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV02"
                                If Not LoadRuleValues(sData, asRulesSql, 39, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "PRV03"
                                asRulesSql(40, 1) = "Y"
                            Case "DMG02"
                                asRulesSql(24, 1) = "Y"
                            Case "DTP01"
                                If Not LoadRuleValues(sData, asRulesSql, 41, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP02"
                                If Not LoadRuleValues(sData, asRulesSql, 42, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP03"
                                asRulesSql(60, 1) = "Y"
                        End Select

                    ' 2110D follows 2110C element for element, writing to columns 43 to 51, except
                    ' that EQ01 shares column 2.
                    Case "2110D"
                        Select Case sDetail
                            Case "EQ01"
                                If Not LoadRuleValues(sData, asRulesSql, 2, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "EQ03"
                                If Not LoadRuleValues(sData, asRulesSql, 43, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "EQ04"
                                If Not LoadRuleValues(sData, asRulesSql, 44, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "III01"
                                If Not LoadRuleValues(sData, asRulesSql, 45, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If

                            Case "III02"
                                If Not LoadRuleValues(sData, asRulesSql, 46, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF01"
                                If Not LoadRuleValues(sData, asRulesSql, 47, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "REF02"
                                asRulesSql(48, 1) = "Y"
                            Case "DTP01"
                                If Not LoadRuleValues(sData, asRulesSql, 49, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If

                            Case "DTP02"
                                If Not LoadRuleValues(sData, asRulesSql, 50, oBatchInfo) Then
                                    bRetVal = False
                                    Exit For
                                End If
                            Case "DTP03"
                                asRulesSql(51, 1) = "Y"
                        End Select
                End Select
            Next  'record
        End If  'payer found
' Reached both after normal completion and from ErrHandler. The arrays are released and
' ReRaiseError is called before the result is returned.
ExitHandler:
        oReturnType = Nothing
        asReturnData = Nothing
        mcMisc.ReRaiseError()
        Return bRetVal

ErrHandler:
        ' bRetVal is cleared first so the error path always reports failure, whatever the loop had
        ' set.
        bRetVal = False
        ' The message joins the error text with the loop, element and value being handled. These
        ' are empty if the error came before the first row.
        UpdateTempRptTable(oBatchInfo, Err.Description & " - Loop:" & sLine & " DE: " & sDetail & " Val: " & sData, "ValidateProfileValues")
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateProfileValues")
        GoTo ExitHandler

    End Function
    ''' <summary>
    ''' Check the IG to see what Skip Segments have to be done
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSkipSegmentValues(ByRef PayerID As String) As Boolean
        ' Errors go to ErrHandler, which returns False after reporting. Any flags already set to
        ' True by then stay set.
        On Error GoTo ErrHandler
        Dim oReturnType As New MITAREXTransType
        Dim asReturnData As String(,) = Nothing
        Dim iRet As Short
        Dim iCount As Integer
        Dim i As Short
        Dim sLoop As String
        Dim sSegment As String
        Dim sDataElement As String
        Dim bRetVal As Boolean = True
        Dim sTempText As String
        ' All thirteen skip flags are reset before the query and are only ever set to True
        ' afterwards. If the payer has no 'X' rows, every flag stays False.
        mbSkip2100C_NM108 = False
        mbSkip2100C_NM109 = False
        mbSkip2100C_REF01 = False
        mbSkip2100C_REF02 = False
        mbSkip2100C_REF_All = False
        mbSkip2100C_INS_All = False
        mbSkip2000D_All = False
        mbSkip2100D_NM108 = False
        mbSkip2100D_NM109 = False
        mbSkip2100D_REF01 = False
        mbSkip2100D_REF02 = False
        mbSkip2100D_REF_All = False
        mbSkip2100D_INS_All = False

        'load rules for payer-related validation
        With oReturnType
            .Init()
            .Trans = "SELECT"
            .Table = msTempTableBenefits
            .Columns = "loop, segment, data_element"
            ' Same table and quoting as ValidateProfileValues, but only rows whose required flag
            ' is 'X' are read, sorted by loop.
            .Where = " where payer_id = '" & Replace(PayerID, "'", "''") & "' " & "AND required = 'X' order by loop"
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(oReturnType, asReturnData, 0, iCount))

        ' Having no 'X' rows returns False, the same value the error path returns, even though the
        ' flags have simply been reset and nothing is skipped.
        If iCount = 0 Then
            bRetVal = False
        Else
            For i = 1 To CShort(iCount)
                sLoop = asReturnData(1, i)
                sSegment = asReturnData(2, i)
                sDataElement = asReturnData(3, i)

                ' A blank segment or data element on a row means the whole unit is skipped. For
                ' 2000D this is the whole loop; for INS and REF it is the whole segment.
                Select Case sLoop
                    Case "2100C"
                        Select Case sSegment
                            ' Only NM108 and NM109 are flagged; other NM1 elements in 2100C are
                            ' ignored.
                            Case "NM1"
                                'we may skip for the SBR segment in NM1 with NM108/NM109.....
                                Select Case sDataElement
                                    Case "NM108"
                                        mbSkip2100C_NM108 = True
                                    Case "NM109"
                                        mbSkip2100C_NM109 = True
                                End Select
                            ' N3 and N4 match but set no flag, so rules for them change nothing.
                            Case "N3"
                            Case "N4"
                            Case "INS"
                                '        Insured Group (Employee) Information
                                sTempText = sDataElement
                                ' INS01, INS02 and INS17 match but set no flag; only a blank
                                ' element sets mbSkip2100C_INS_All.
                                Select Case sTempText
                                    Case ""
                                        mbSkip2100C_INS_All = True
                                    Case "INS01"
                                    Case "INS02"
                                    Case "INS17"
                                End Select
                            Case "REF"
                                sTempText = sDataElement
                                ' A blank element sets only the REF_All flag and leaves REF01 and
                                ' REF02 False, so code that skips REF01 has to test both flags.
                                If sTempText = "" Then
                                    mbSkip2100C_REF_All = True
                                ElseIf sTempText = "REF01" Then
                                    mbSkip2100C_REF01 = True
                                ElseIf sTempText = "REF02" Then
                                    mbSkip2100C_REF02 = True
                                End If
                        End Select
                    Case "2000D"
                        ' Only a 2000D row with a blank segment counts; a 2000D row that names a
                        ' segment is ignored.
                        sTempText = sSegment
                        If sTempText = "" Then
                            mbSkip2000D_All = True
                        End If
                    Case "2100D"
                        Select Case sSegment
                            Case "NM1"
                                sTempText = sDataElement
                                Select Case sTempText
                                    ' Unlike INS and REF, a blank NM1 element in 2100D sets
                                    ' nothing, because there is no whole-segment NM1 flag.
                                    Case ""
                                    Case "NM108"
                                        mbSkip2100D_NM108 = True
                                    Case "NM109"
                                        mbSkip2100D_NM109 = True
                                End Select
                            Case "INS"
                                '        Insured Group (Employee) Information
                                sTempText = sDataElement
                                Select Case sTempText
                                    Case ""
                                        mbSkip2100D_INS_All = True
                                    Case "INS01"
                                    Case "INS02"
                                    Case "INS17"
                                End Select
                            Case "REF"
                                sTempText = sDataElement
                                ' Same rule as 2100C REF: blank sets only the REF_All flag, while
                                ' REF01 and REF02 set their own flags.
                                If sTempText = "" Then
                                    mbSkip2100D_REF_All = True
                                ElseIf sTempText = "REF01" Then
                                    mbSkip2100D_REF01 = True
                                ElseIf sTempText = "REF02" Then
                                    mbSkip2100D_REF02 = True
                                End If
                        End Select
                End Select
            Next  'record
        End If  'payer found
' Shared exit for normal completion and ErrHandler: the arrays are released and ReRaiseError is
' called before returning.
ExitHandler:
        oReturnType = Nothing
        asReturnData = Nothing
        mcMisc.ReRaiseError()
        Return bRetVal

ErrHandler:
        bRetVal = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSkipSegmentValues")
        GoTo ExitHandler

    End Function
#End Region ' Private Methods - Load Values for Batch

#Region "Private Methods - Profile - Create Profile Records"

    ''' <summary>
    ''' Merges one allowed-values string into asRulesData(iCol, 1). It returns False and writes a
    ''' report entry when the two cannot be combined. The parameters are passed ByRef, but only the
    ''' array cell is ever assigned.
    ''' </summary>
    Private Function LoadRuleValues(ByRef sValAllowed As String, ByRef asRulesData As String(,), ByRef iCol As Integer,
                          ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        Dim bRetVal As Boolean = True

        ' An empty allowed value changes nothing and counts as success.
        If Len(sValAllowed) > 0 Then  'Version #66
            If Len(asRulesData(iCol, 1)) > 0 Then
                ' InStr does a substring test. If the current value is found anywhere in the
                ' allowed string, it is kept; for example, current "XX" with allowed "AA/XX" stays
                ' "XX" and returns True.
                If InStr(1, sValAllowed, asRulesData(iCol, 1)) = 0 Then
                    ' An allowed string without "/" simply replaces a current value it does not
                    ' contain; for example, current "YY" with allowed "ZZ" becomes "ZZ". With "/",
                    ' such as current "YY" with allowed "AA/XX", the rules conflict and False is
                    ' returned.
                    If InStr(1, sValAllowed, "/") = 0 Then
                        asRulesData(iCol, 1) = sValAllowed
                    Else
                        'conflicting rules
                        bRetVal = False
                        ' Left trims the report text to at most 254 characters, so long rule
                        ' strings are cut off in the message.
                        UpdateTempRptTable(oBatchInfo, Microsoft.VisualBasic.Left("Rules confict - Rules=" & asRulesData(iCol, 1) & " Allowed=" & sValAllowed, 254), "LoadRuleValues")
                    End If
                End If
            Else
                ' With an empty cell, only a single value without "/" is stored; for example, "ZZ"
                ' is stored, while "AA/XX" is reported as a conflict with an empty Rules part and
                ' returns False.
                If InStr(1, sValAllowed, "/") = 0 Then
                    asRulesData(iCol, 1) = sValAllowed
                Else
                    bRetVal = False
                    UpdateTempRptTable(oBatchInfo, Microsoft.VisualBasic.Left("Rules confict - Rules=" & asRulesData(iCol, 1) & " Allowed=" & sValAllowed, 254), "LoadRuleValues")
                End If
            End If
        End If
        Return bRetVal
    End Function

#End Region ' Private Methods - Profile

End Class 'frmBatchEligibility
