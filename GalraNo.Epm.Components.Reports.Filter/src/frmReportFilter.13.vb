' Supports the report filter form in three ways: it rebuilds the user's preferred-locations temp
' table for a report and returns audit text describing it, it turns a temp table type code into
' the label shown for that filter, and it fills an assigned-to temp table with every user of a
' role or with one user. The first routine uses the second for its audit header. All three work on
' the form's shared state: the macTempTbls array of filter temp tables, macFilterFields, the
' prefLocDisplayMsg flag, the mcODBC connection and, for the assigned-to routine, an optional
' second connection mcODBCRS. In the preferred-locations routine the order matters: the table is
' filled first, then trimmed by the location and practice filters, and only then read back for the
' audit text.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Variable Definitions"

#Region "Friend / Declarations"
#End Region

#End Region


    ''' <summary>
    ''' Fills the preferred-locations temp table (type 101) for the current report and deletes rows
    ''' ruled out by the Locations filter (the table at index iTempLocation) or the Practices filter
    ''' (type 6). It then returns audit text listing the remaining locations, grouped by practice.
    ''' Returns Nothing when macTempTbls has no entries past index 0.
    ''' </summary>
    Private Function MMUpdatePrefLocationsFilterTable(ByVal iTempLocation As Short) As String
        Dim lReturn As Short
        Dim iTempTbl As Short
        Dim iPracticeTbl As Short
        Dim iField As Short
        Dim iCounter As Integer
        Dim iIdx As Short
        Dim iFiltersCount As Integer
        Dim sUsrLocTmpTbl As String = ""
        Dim sAuditString As String = Nothing
        Dim string1 As String = Nothing
        Dim ptracking() As MITAREXTransTSType
        Dim rsList As New MITAREXTransType
        Dim ssql(,) As String = Nothing

        'Message shown once when report data is limited to the user's preferred locations
        Const INFORMATIONAL_MSG As String = "Please note that only data from the user's preferred locations will display in the report despite what values are selected in the locations filter."

        ' The tables are read from index 1 up, so an upper bound of 0 means there are no filter
        ' tables and nothing is done.
        If UBound(macTempTbls) > 0 Then
            ' The notice appears only when the form is not in silent mode, the practice preference
            ' is "Y", the security setting limits report locations, and the report is neither Task
            ' Approval nor Task Details. prefLocDisplayMsg keeps it from showing again while the
            ' flag stays True.
            If Not gcMisc.SilentMode AndAlso mcODBC.GetPracticePref(PreferenceKeyID.LimitEPMReportLocations, False) = "Y" AndAlso (gcSecurity.LimitEPMReportLocations And Not (mcReportProperties.ReportOrigName = "Task Approval" Or mcReportProperties.ReportOrigName = "Task Details")) AndAlso prefLocDisplayMsg = False Then
                gcMisc.ShowMessageBox(INFORMATIONAL_MSG, MsgBoxStyle.Information, "GalraNo EPM reporting is limited to user preferred locations")
                prefLocDisplayMsg = True
            End If
            'Get the Preferred Locations temp table name (temp type 101)
            For iTempTbl = 1 To UBound(macTempTbls)
                ' Exit For leaves iTempTbl on the matching index, and that value is reused later
                ' to label the audit string.
                If macTempTbls(iTempTbl).TempTblType = 101 Then
                    sUsrLocTmpTbl = macTempTbls(iTempTbl).TempTblName
                    Exit For
                End If
            Next

            'Insert the current report's Preferred Locations into the temp table
            mcReportMisc.InsertRptTempTable(101, sUsrLocTmpTbl, CInt(mcReportProperties.ReportType), Nothing, "")

            'Array is sized to 2: one delete for the Locations filter and one for the Practices filter
            ReDim ptracking(2)
            ' Both slots are created up front so that DBExecManyTS receives two objects even when
            ' a filter leaves its slot's Sql unset.
            ptracking(1) = New MITAREXTransTSType
            ptracking(2) = New MITAREXTransTSType

            'If Locations are selected, update the Preferred Locations report temp table, and remove locations that are
            'no longer needed
            If macTempTbls(iTempLocation).TempTblAll = False Then
                ' TempTblAll False means specific locations were picked. When
                ' TempTblFilterNotExist is set, the pick is an exclusion and those locations are
                ' removed. Otherwise everything outside the pick is removed, so only preferred
                ' locations that were also selected remain.
                If macTempTbls(iTempLocation).TempTblFilterNotExist Then
                    ptracking(1).Sql = "delete from " & sUsrLocTmpTbl &
                            " where location_id in (select location_id from " &
                            macTempTbls(iTempLocation).TempTblName & ") "
                Else
                    ptracking(1).Sql = "delete from " & sUsrLocTmpTbl &
                            " where location_id not in (select location_id from " &
                            macTempTbls(iTempLocation).TempTblName & ") "
                End If
            End If

            'Update the Preferred Locations report temp table, and remove locations that are not in
            'the Practices temp table
            For iPracticeTbl = 1 To UBound(macTempTbls)
                ' Only the first type 6 (Practices) table is used, because the Exit For at the end
                ' of this block stops the search.
                If macTempTbls(iPracticeTbl).TempTblType = 6 Then
                    If macTempTbls(iPracticeTbl).TempTblAll = False Then
                        ' For example, with preferred rows for practices A and B and a Practices
                        ' filter selecting A, the inclusion branch deletes the rows for B. With
                        ' the exclusion flag set, it deletes the rows for A instead.
                        If macTempTbls(iPracticeTbl).TempTblFilterNotExist Then
                            ptracking(2).Sql = "delete from " & sUsrLocTmpTbl &
                                    " where practice_id in (select practice_id from " &
                                    macTempTbls(iPracticeTbl).TempTblName & ") "
                        Else
                            ptracking(2).Sql = "delete from " & sUsrLocTmpTbl &
                                    " where practice_id not in (select practice_id from " &
                                    macTempTbls(iPracticeTbl).TempTblName & ") "
                        End If
                    End If

                    'Get the filter field row for Practices
                    For iField = 1 To UBound(macFilterFields)
                        ' Finds the first filter field whose TabType is 6 and leaves iField on
                        ' that row.
                        If macFilterFields(iField).TabType = 6 Then
                            'Exit For loop
                            Exit For
                        End If
                    Next iField
                    'Exit For loop
                    Exit For
                End If
            Next iPracticeTbl

            'Process delete
            lReturn = mcMisc.Process(mcODBC.DBExecManyTS(ptracking, False, False))

            ' iTempTbl still points at the type 101 table found earlier, so this header reads
            ' "[Preferred Locations]: ". sAuditString starts as Nothing, which concatenation
            ' treats as empty.
            sAuditString = sAuditString & "[" & MMGetFilterType(macTempTbls(iTempTbl).TempTblType) & "]: "

            With rsList
                .Init()
                .Trans = "select "
                ' The join keeps only temp table rows that also appear in this user's location
                ' preferences, and adds the practice and location names for display.
                .Table = "practice p, location_mstr lm, user_location_preferences ulp, " & sUsrLocTmpTbl & " pl "
                .Columns = "practice_name, location_name "
                .Where = "where p.practice_id = pl.practice_id and lm.location_id = pl.location_id and " &
                    "ulp.practice_id = pl.practice_id and ulp.location_id = pl.location_id and ulp.user_id = " &
                    gcMisc.User & " "
                ' Ordering by practice name first lets the loop below group locations under each
                ' practice in one pass. Within a practice, the user's preference sequence comes
                ' before the location name.
                .OrderBy = "order by practice_name, ulp.seq_nbr, location_name "
            End With

            ' Results come back 1-based, with column 1 holding practice_name and column 2
            ' location_name; iFiltersCount is the number of rows.
            lReturn = mcODBC.DBLoadArray(rsList, ssql, iIdx, iFiltersCount, Nothing)

            'Now add new user assigned locations
            If iFiltersCount > 0 Then
                For iCounter = 1 To iFiltersCount

                    ' A change of practice name opens a new group. string1 starts as Nothing,
                    ' which VB compares equal to an empty string, so the first row opens a group
                    ' unless its practice name is empty.
                    If string1 <> ssql(1, iCounter) Then
                        ' Before the next group opens, the trailing ", " left by the previous
                        ' group's last location is cut off. On the first group there is nothing to
                        ' cut.
                        If Len(string1) > 0 Then
                            sAuditString = sAuditString.Substring(0, Len(sAuditString) - 2)
                        End If
                        string1 = ssql(1, iCounter)
                        sAuditString = sAuditString & "[Practice] " & string1 & " [Locations] "
                    End If

                    ' Each location is appended with a trailing comma and space, which is trimmed
                    ' when its group closes.
                    sAuditString = sAuditString & ssql(2, iCounter) & ", "

                Next iCounter
                ' Rows (A, L1), (A, L2), (B, L3) produce "[Preferred Locations]: [Practice] A
                ' [Locations] L1, L2[Practice] B [Locations] L3 ". The final trim removes the last
                ' ", " and appends one space.
                sAuditString = sAuditString.Substring(0, Len(sAuditString) - 2) & " "

            End If
        End If

        ' When the query finds no rows, only the header label is returned.
        Return sAuditString

    End Function

    ''' <summary>
    ''' Maps a temp table type code to the label used in audit text for that filter tab. Several
    ''' codes share a label (114 and 115, 56 and 58, and the Libraries group). Some labels come from
    ''' practice or enterprise preferences and fall back to a fixed default. Codes that are not
    ''' listed show an error message and return Nothing.
    ''' </summary>
    Private Function MMGetFilterType(ByRef yTempTblType As Byte) As String
        'Purpose : Checks what's the tab type and returns the tab filter name
        Dim sReturnString As String = Nothing

        Select Case yTempTblType
            Case 2
                sReturnString = "Rendering Phys"
            Case 18
                sReturnString = "Referring Phys"
            Case 98
                sReturnString = "Supervising Phys"
            Case 114
                sReturnString = "MDA Provider"
            Case 115
                sReturnString = "MDA Provider"
            Case 67
                sReturnString = "Marketing Plans"
            Case 65
                ' A preference equal to Nothing, which in VB string comparison includes an empty
                ' string, falls back to "Mid-Level Phys". IIf evaluates all of its arguments, so
                ' the preference is read twice whichever branch is taken.
                sReturnString = IIf(mcODBC.GetPracticePref(PreferenceKeyID.Lbl_MidLevPhys, False) = Nothing, "Mid-Level Phys", mcODBC.GetPracticePref(PreferenceKeyID.Lbl_MidLevPhys, False))
            Case 43
                ' The enterprise-defined subgroup name is used when it is non-empty; otherwise the
                ' numbered default label is returned. The same pattern repeats for the other
                ' subgroup codes below.
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RenderingSubgrouping1Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RenderingSubgrouping1Name, False), "Provider SubGrp 1")
            Case 44
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RenderingSubgrouping2Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RenderingSubgrouping2Name, False), "Provider SubGrp 2")
            Case 3
                sReturnString = "Resources"
            Case 4
                sReturnString = "Events"
            Case 5
                sReturnString = "Categories"
            Case 7
                sReturnString = "Fin Classes"
            Case 96
                sReturnString = "Enc Rate Fin Class"
            Case 6
                sReturnString = "Practices"
            Case 8
                sReturnString = "Patient Types"
            Case 11
                sReturnString = "Trans Codes"
            Case 15
                sReturnString = "Adj Trans Codes"
            Case 16
                sReturnString = "Payment Trans Codes"
            Case 17
                sReturnString = "Refund Trans Codes"
            Case 12
                sReturnString = "Locations"
            Case 41
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1Name, False), "Location SubGrp 1")
            Case 42
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2Name, False), "Location SubGrp 2")
            Case 74
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubgrouping1Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubgrouping1Name, False), "Reason Code SubGrp 1")
            Case 75
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubgrouping2Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubgrouping2Name, False), "Reason Code SubGrp 2")
            Case 62
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubgrouping1Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubgrouping1Name, False), "Payer SubGrp 1")
            Case 63
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubgrouping2Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubgrouping2Name, False), "Payer SubGrp 2")
            Case 13
                sReturnString = "Primary Payers"
            Case 28
                sReturnString = "Resp Payers"
            Case 30
                sReturnString = "Payers"
            Case 92
                sReturnString = "Secondary Payers"
            Case 93
                sReturnString = "Tertiary Payers"
            Case 97
                sReturnString = "Enc Rate Payers"
            ' 51 To 54 covers four codes, so this case matches eleven codes in all.
            Case 14, 19, 20, 46, 47, 51 To 54, 73, 113
                sReturnString = "Libraries"
            Case 45, 49
                sReturnString = "Reason Codes"
            Case 33
                sReturnString = "Contracts"
            Case 21
                sReturnString = "Primary Physician"
            Case 22
                sReturnString = "Recall Plans"
            Case 23
                sReturnString = "Service Items"
            Case 95
                sReturnString = "Enc Rate Service Items"
            Case 24
                sReturnString = "Patient Name"
            Case 48
                sReturnString = "Patient Status"
            Case 25
                sReturnString = "Guarantor Name"
            Case 26
                sReturnString = "Creator"
            Case 39
                sReturnString = "Completed By"
            Case 55
                sReturnString = "Allergy Types"
            Case 37
                sReturnString = "Assigned To"
            Case 27
                sReturnString = "Sig Events Msgs"
            Case 31
                sReturnString = "SIM Exception"
            Case 32
                sReturnString = "Contract Exception"
            Case 34
                sReturnString = "Task Type"
            Case 35
                sReturnString = "Task Status"
            Case 36
                sReturnString = "Task Priority"
            Case 38
                sReturnString = "Task Source Type"
            Case 109
                sReturnString = "Approval Status"
            Case 106
                sReturnString = "Diagnosis Category"
            Case 40
                sReturnString = "Diagnosis Codes"
            Case 104
                sReturnString = "Diagnosis SubGroup 1"
            Case 105
                sReturnString = "Diagnosis SubGroup 2"
            Case 50, 72
                sReturnString = "Sliding Fee Schedules"
            Case 56
                sReturnString = "Claim Forms"
            Case 57
                sReturnString = "Claim Types"
            Case 58
                sReturnString = "Claim Forms"
            Case 59
                sReturnString = "Employer"
            Case 60
                sReturnString = "Employee Status"
            Case 61
                sReturnString = "Occupation"
            Case 64
                sReturnString = "Department"
            Case 94
                sReturnString = "Enc Rate Department"
            Case 66
                sReturnString = "Patient Providers"
            Case 68
                sReturnString = "Created By"
            Case 69
                sReturnString = "Modified By"
            Case 70
                sReturnString = "Posted By"
            Case 71
                sReturnString = "Scanned By"
            Case 100
                sReturnString = "Approver"
            Case 82
                sReturnString = "Blood Quantum"
            Case 90
                sReturnString = "Descendancy"
            Case 84
                sReturnString = "Ethnicity"
            Case 81
                sReturnString = "Homeless Status"
            Case 85
                sReturnString = "IHS Eligibility Status"
            Case 83
                sReturnString = "Language Barrier"
            Case 79
                sReturnString = "Migrant Worker Status"
            Case 89
                sReturnString = "Primary Medical Coverage"
            Case 86
                sReturnString = "Public Housing Primary Care"
            Case 80
                sReturnString = "Race"
            Case 77
                sReturnString = "School Based Health Center"
            Case 78
                sReturnString = "Tribal Affiliation"
            Case 88
                sReturnString = "Tribal Classification"
            Case 87
                sReturnString = "Veteran Status"
            Case 91
                sReturnString = "Zip Code"
            Case 99
                sReturnString = "Provider Specialty"
            Case 101
                sReturnString = "Preferred Locations"
            Case 103
                sReturnString = "Recalc Message"
            Case 107
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1Name, False), "Task Subgrouping 1")
            Case 108
                sReturnString = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2Name, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2Name, False), "Task Subgrouping 2")
            Case 110
                sReturnString = "Diagnosis 1"
            Case 111
                sReturnString = "Diagnosis 2"
            Case 112
                sReturnString = "Diagnosis 3"
            Case Else
                ' Any unlisted code, including 0, lands here. A caller that concatenates the
                ' result gets nothing added apart from its own brackets.
                mcMisc.ShowMessageBox("Internal Error retrieving tab name.", MsgBoxStyle.Exclamation, "")
                Return Nothing
        End Select
        Return sReturnString
    End Function

    ''' <summary>
    ''' Clears sTempTable and fills it with user IDs. When sValues ends in "R", sID is treated as a
    ''' role ID and every user holding that role in the current practice is inserted; otherwise sID
    ''' itself is inserted as a single user. The same statements also run on mcODBCRS when it points
    ''' to a different server. sValues is ByRef and is overwritten with the last formatted insert
    ''' values, so the caller sees it changed.
    ''' </summary>
    Private Sub MMInsertAssignedToRoleIDs(ByRef sID As String, ByRef sTempTable As String, ByRef sValues As String)
        'sID contains an ID that can be a Role ID only
        Dim sSql(,) As String = Nothing
        Dim ptracking() As MITAREXTransTSType = Nothing
        Dim rsList As New MITAREXTransType
        Dim lReturn As Short
        Dim lRowCnt As Integer
        Dim iIdx As Short
        Dim lRow As Short
        Dim sTSSql As String
        'Code for getting values to load into temp table
        '1.  Get the Role Item
        '2.  For each Role Item, get the Users that belong to it
        '		and load the Temp Table
        If Strings.Right(sValues, 1) = "R" Then
            'Role is selected so get the users assigned to this role

            'Starting to build SQL
            With rsList
                .Init()
                .Trans = "select"
                .Table = "role_mstr rm, user_access_mstr uam"
                .Columns = "user_id"
                ' Practice and role IDs are embedded as quoted literals with single quotes
                ' doubled, so a value containing an apostrophe stays inside its string literal.
                .Where = "where uam.practice_id = '" & Replace(mcMisc.PracticeID(), "'", "''") & "' " &
                                "and rm.practice_id = " & "'" & Replace(mcMisc.PracticeID(), "'", "''") & "' " &
                                "and uam.role_id = rm.role_id and rm.role_id = " & "'" & Replace(sID, "'", "''") & "'"
            End With
            lReturn = mcODBC.DBLoadArray(rsList, sSql, iIdx, lRowCnt, Nothing)
            ' When a second connection exists on a different server and has a database name, the
            ' role's users are reloaded from it, and sSql and lRowCnt from the first load are
            ' replaced.
            If mcODBCRS IsNot Nothing Then
                If mcODBC.DBServer <> mcODBCRS.DBServer Then
                    If mcODBCRS.DBName <> Nothing Then
                        lReturn = mcODBCRS.DBLoadArray(rsList, sSql, iIdx, lRowCnt, Nothing)
                    End If
                End If
            End If
            'Delete from the temp table below
            ReDim ptracking(lRowCnt + 1)
            ' Slot 1 holds the delete and slots 2 through lRowCnt + 1 hold the inserts, so one
            ' batch clears the table and then refills it. A role with 3 users gives slots 1 to 4:
            ' one delete and three inserts.
            InitArray(ptracking)
            ptracking(1).Sql = "Delete from " & sTempTable
            For lRow = 1 To lRowCnt
                sTSSql = "Insert into " & sTempTable & " values "
                ' Each user_id from column 1 is formatted by MMGetTempTableValues before being
                ' wrapped in parentheses. This assignment also overwrites the caller's sValues.
                sValues = mcReportFunctions.MMGetTempTableValues(sSql(1, lRow), 1)
                sTSSql = sTSSql & "(" & sValues & ")"
                ptracking(lRow + 1).Sql = sTSSql
            Next lRow
            ' If the role has no users, only the delete runs, so the temp table ends up empty.
            If lRowCnt >= 0 Then
                ' The batch is repeated on the second connection under the same server and
                ' database-name check used for the load.
                lReturn = mcMisc.Process(mcODBC.DBExecManyTS(ptracking, False, False))
                If mcODBCRS IsNot Nothing Then
                    If mcODBC.DBServer <> mcODBCRS.DBServer Then
                        If mcODBCRS.DBName <> Nothing Then
                            lReturn = mcMisc.Process(mcODBCRS.DBExecManyTS(ptracking, False, False))
                        End If
                    End If
                End If
            End If
        Else
            'User value is selected so just add that
            ReDim ptracking(2)
            ' Two statements: clear the table, then insert sID alone.
            InitArray(ptracking)
            ptracking(1).Sql = "Delete from " & sTempTable
            sTSSql = "Insert into " & sTempTable & " values "
            ' Formats sID itself as the row to insert, and this assignment also overwrites the
            ' caller's sValues.
            sValues = mcReportFunctions.MMGetTempTableValues(sID, 1)
            sTSSql = sTSSql & "(" & sValues & ")"
            ptracking(2).Sql = sTSSql
            ' Runs the delete and the single insert as one batch, first on mcODBC and then, under
            ' the same server check, on mcODBCRS.
            lReturn = mcMisc.Process(mcODBC.DBExecManyTS(ptracking, False, False))
            If mcODBCRS IsNot Nothing Then
                If mcODBC.DBServer <> mcODBCRS.DBServer Then
                    If mcODBCRS.DBName <> Nothing Then
                        lReturn = mcMisc.Process(mcODBCRS.DBExecManyTS(ptracking, False, False))
                    End If
                End If
            End If
        End If
        rsList = Nothing
        ptracking = Nothing
    End Sub

End Class
