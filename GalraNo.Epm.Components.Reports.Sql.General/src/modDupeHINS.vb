' Builds, without running any of it, the SQL steps and the report column layout for a
' duplicate-person report. A person is listed when they share last name, birth date and sex with
' another person, or share an SSN with another person, depending on which practice preferences are
' on. NGSetupDupeHINS fills shared globals in a fixed order. gacTempTbls names the intermediate
' and final temp tables, and gacTransTS(1) to (7) hold the statements in run order. gcTrans reads
' the final table, and gacColumns describes each report column. Every setting value spliced into
' the SQL has its single quotes doubled so it stays one string literal.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc

Module modDupeHINS

    ''' <summary>
    ''' Reads table names, the DBMS type, preferences and enterprise, practice and association IDs
    ''' from gcReportMisc and the MITAREXGeneralRptsGlobals objects, so those must be set up before
    ''' this is called.
    ''' </summary>
    Public Sub NGSetupDupeHINS()
        Dim nIndex As Integer
        Dim ctrans As New Odbc.MITAREXTransType
        Dim cDBTD As Short = 0
        Dim cIndex As Short
        Dim sPerClause, sPerClause2 As String

        Dim sTempHI, sTempFA, sSelect As String
        sPerClause = Nothing
        sPerClause2 = Nothing

        gacTempTbls = Nothing
        ' ReDim(2) gives indexes 0 to 2, and the loop fills only 1 and 2, so index 0 stays Nothing
        ' and all later code uses 1-based entries.
        ReDim gacTempTbls(2)
        For nIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(nIndex) = New Reports.TempTables.BelraVo
        Next

        sTempHI = gcReportMisc.GetRptTempTableName("HI")
        sTempFA = gcReportMisc.GetRptTempTableName("FA")

        With gacTempTbls(1)
            .TempTblName = sTempHI
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sTempFA
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Indexes 1 to 8 each get a fresh statement object and a filter SQL type of 1; slots 1 to
        ' 7 receive their SQL below.
        ReDim gacTransTS(8)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(8)
        For nIndex = 1 To UBound(gacTransTS)
            gacTransTS(nIndex) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(nIndex) = 1
        Next
        ' The scoping level decides how both sides of each matched pair are restricted: 1 by
        ' enterprise, 2 by practice, and any other value through the association cross-reference.
        cDBTD = GetSystemInfo("scoping_level")
        If cDBTD = 1 Then
            ' These clauses start with "and" because they are appended to the ON condition of the
            ' per/per2 self-join, so both persons in a pair must fall inside the same scope.
            sPerClause = "and per.enterprise_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.EnterpriseID, "'", "''") & "' "
            sPerClause2 = "and per2.enterprise_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.EnterpriseID, "'", "''") & "' "
        ElseIf cDBTD = 2 Then
            sPerClause = "and per.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' "
            sPerClause2 = "and per2.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' "
        Else 'Scope at the association level
            ' At association level the clause is a whole extra join rather than a condition. It is
            ' appended right after the per2 join condition, so per and per2 are both already in
            ' scope. The nolock hint is added only on SQL Server.
            sPerClause = "inner join person_association_xref peax " & IIf(MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.MSSQL, "(nolock)", Nothing) & " " & _
                                 " ON per.person_id = peax.person_id AND peax.association_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.AssociationID, "'", "''") & "' "
            sPerClause2 = "inner join person_association_xref peax2 " & IIf(MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.MSSQL, "(nolock)", Nothing) & " " & _
                           " ON per2.person_id = peax2.person_id AND peax2.association_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.AssociationID, "'", "''") & "' "
        End If

        'Create Temp Table
        sSelect = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(sTempHI, Nothing) & _
            "  (person_id uniqueidentifier not null, " _
            & "first_name varchar(60) null, " _
            & "middle_name varchar(25) null, " _
            & "last_name varchar(60), " _
            & "sex char(1) null, " _
            & "date_of_birth char(8) null, " _
            & "patient_age char(8) null, " _
            & "patient_age_unformatted integer null," _
            & "patient_age_in_months integer null, " _
            & "prior_last_name varchar(40) null, " _
            & "ssn char(9) null, " & _
           "med_rec_nbr char(12) null, " _
           & "guar_id uniqueidentifier null, " _
           & "guar_type char(1) null, " _
           & "created_by_first_name varchar(13) null, " _
           & "created_by_last_name varchar(18) null," _
           & "created_by_mi varchar(1) null," _
           & "create_timestamp datetime null, " _
           & "create_timestamp_tz smallint null, " _
           & "person_nbr char(12) null, " _
           & "enc_count numeric null) " _
           & MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows

        ' Step 1 must run before steps 2 to 4, since they insert into and update this table.
        gacTransTS(1).Sql = sSelect

        ' A person is inserted once for each other person they match, so someone with two matches
        ' yields two identical rows here. A person found by both this step and the SSN step also
        ' appears twice; the DISTINCT in step 6 collapses such rows.
        If (MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.HINS_By_LastName_DOB, False) = "Y") Then
            'Insert into temp table persons with the same last_name and birthdate
            sSelect = "INSERT into " & sTempHI & " "
            sSelect = sSelect & " SELECT per.person_id, per.first_name, per.middle_name, per.last_name, per.sex,"
            ' date_of_birth is selected twice; the second copy fills patient_age, so that column
            ' holds the raw yyyymmdd birth date rather than an age.
            sSelect = sSelect & "  per.date_of_birth, per.date_of_birth,"
            If MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.Oracle Then
                sSelect = sSelect & "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12)), "
            Else
                ' DATEDIFF(YY) counts year boundaries, so one is taken off when this year's
                ' birthday (month*100+day) is still ahead. For example, birth 20000815 on
                ' 2024-03-10 gives 24, and 815 > 310, so the result is 23.
                sSelect = sSelect & "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END,"
            End If
            If MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.Oracle Then
                sSelect = sSelect & " FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))), "
            Else
                ' DATEDIFF(MM) counts month boundaries, so one is taken off when the birth day of
                ' month has not been reached yet. For example, 2000-08-15 to 2024-03-10 gives 283,
                ' and 15 > 10, so the result is 282.
                sSelect = sSelect & " DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END, "
            End If
            sSelect = sSelect & "  per.prior_last_name, per.ssn, pt.med_rec_nbr, pt.guar_id, "
            ' The trailing null fills enc_count, which step 4 sets later.
            sSelect = sSelect & " pt.guar_type , um.first_name, um.last_name, um.mi, per.create_timestamp, per.create_timestamp_tz, per.person_nbr, null"
            sSelect = sSelect & " FROM person per INNER JOIN person per2 ON per.last_name = per2.last_name and per.date_of_birth = per2.date_of_birth"
            sSelect = sSelect & "   and per.sex = per2.sex and " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsNotBlankOrNull("per.last_name") & " and " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsNotBlankOrNull("per.date_of_birth") & " "
            sSelect = sSelect & "     and " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsNotBlankOrNull("per.sex") & " and per.person_id <> per2.person_id " & sPerClause & sPerClause2

            ' The left join keeps persons who are not patients of this practice, with null record
            ' number and guarantor. The inner join on user_mstr drops persons whose created_by has
            ' no user row.
            sSelect = sSelect & " LEFT OUTER JOIN patient pt ON per.person_id = pt.person_id AND pt.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "'"
            sSelect = sSelect & " INNER JOIN user_mstr um ON per.created_by = um.user_id "
        Else
            ' The slot is assigned even when the preference is off, so gacTransTS(2) always stands
            ' for this step.
            sSelect = Nothing
        End If
        gacTransTS(2).Sql = sSelect

        If (MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.HINS_By_SSN, False) = "Y") Then
            'Insert into temp table persons with the same SSN
            sSelect = "INSERT into " & sTempHI & " "
            sSelect = sSelect & " SELECT  per.person_id, per.first_name, per.middle_name, per.last_name,"
            sSelect = sSelect & " per.sex, per.date_of_birth, per.date_of_birth, "
            If MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.Oracle Then
                sSelect = sSelect & "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12)), "
            Else
                sSelect = sSelect & "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END,"
            End If
            If MITAREXGeneralRptsGlobals.gcODBC.DBMS = DBMSList.Oracle Then
                sSelect = sSelect & " FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))), "
            Else
                sSelect = sSelect & " DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END, "
            End If
            sSelect = sSelect & " per.prior_last_name, per.ssn, pt.med_rec_nbr, "
            sSelect = sSelect & " pt.guar_id , pt.guar_type, um.first_name, um.last_name, um.mi, per.create_timestamp, per.create_timestamp_tz, per.person_nbr, null"
            ' Only per.ssn is checked for blank or null; per2.ssn must equal it, so it is
            ' non-blank too.
            sSelect = sSelect & " FROM person per INNER JOIN person per2 ON per.ssn = per2.ssn and " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsNotBlankOrNull("per.ssn") & " and per.person_id <> per2.person_id " & sPerClause & sPerClause2
            sSelect = sSelect & " LEFT OUTER JOIN patient pt ON pt.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and per.person_id = pt.person_id"
            sSelect = sSelect & " INNER JOIN user_mstr um ON per.created_by = um.user_id "

            ' These conditions land after the user_mstr ON clause and become part of that inner
            ' join's condition. A row that fails them has no join partner and is dropped, the same
            ' effect as a WHERE filter.
            If (MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.Pvt_ByPassDefaultSSN, False) = True) Then
                'Skip placeholder SSNs: repeated digits and the default value 123456789
                sSelect = sSelect & " and per.ssn <> replicate(substring(per.ssn, 1, 1), 9) and per.ssn <> '123456789' "
            Else
                ' Without the bypass preference, only the SSN configured as the practice's default
                ' fill value is excluded.
                sSelect = sSelect & " and per.ssn <> '" & Replace(Convert.ToString(MITAREXGeneralRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.Pvt_PopulateSSNWithDefaultValue, False)), "'", "''") & "'"
            End If

        Else
            sSelect = Nothing
        End If
        gacTransTS(3).Sql = sSelect

        'Calculate enc_count
        sSelect = "UPDATE " & sTempHI & " SET enc_count = (select count(*) from patient_encounter pe where pe.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and pe.person_id = " & sTempHI & ".person_id) "
        gacTransTS(4).Sql = sSelect

        'Create final temp table with created by and create timestamp columns
        sSelect = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(sTempFA, Nothing) & _
                    "  (first_name varchar(60) null, " _
                    & "middle_name varchar(25) null, " _
                    & "last_name varchar(60), " _
                    & "sex char(1) null, " _
                    & "date_of_birth char(8) null, " _
                    & "patient_age char(8) null, " _
                    & "patient_age_unformatted integer null," _
                    & "patient_age_in_months integer null, " _
                    & "prior_last_name varchar(40) null, " _
                    & "ssn char(9) null, " _
                    & "med_rec_nbr char(12) null, " _
                    & "acct_id uniqueidentifier null, " _
                    & "med_rec_term_digit char(14) null, " _
                    & "acct_nbr numeric null, " _
                    & "created_by_first_name varchar(13) null, " _
                    & "created_by_last_name varchar(18) null," _
                    & "created_by_mi varchar(1) null, " _
                    & "create_timestamp datetime null, " _
                    & "create_timestamp_tz smallint null, " _
                    & "person_nbr char(12) null, " _
                    & "enc_count numeric null) " _
                    & MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows

        ' Unlike the intermediate table, this one has no person_id or guarantor columns. Instead
        ' it carries account id and number plus the term-digit key built in step 7.
        gacTransTS(5).Sql = sSelect

        ' Insert into Final Table
        sSelect = "INSERT into " & sTempFA & " "
        ' The selected values map by position. The second h.date_of_birth goes to patient_age
        ' again, and the null holds the place of med_rec_term_digit until step 7 fills it.
        sSelect = sSelect & "SELECT distinct h.first_name, h.middle_name, h.last_name, " _
               & "h.sex, h.date_of_birth, h.date_of_birth, patient_age_unformatted,patient_age_in_months, h.prior_last_name, " _
               & "h.ssn, h.med_rec_nbr, a.acct_id, null, " _
               & "a.acct_nbr, h.created_by_first_name, h.created_by_last_name,h.created_by_mi ,h.create_timestamp, h.create_timestamp_tz, h.person_nbr, enc_count "
        ' Accounts are matched on guarantor id and type within the current practice. A person with
        ' no such account gets null account fields, and one with several accounts gets a row per
        ' account.
        sSelect = sSelect & " FROM " & sTempHI & " h left OUTER JOIN accounts a ON h.guar_id = a.guar_id and h.guar_type = a.guar_type "
        sSelect = sSelect & " and a.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' "

        gacTransTS(6).Sql = sSelect

        'create med_rec_term_digit
        sSelect = "UPDATE " & sTempFA & " SET med_rec_term_digit = right(med_rec_nbr, 2) " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat & " med_rec_nbr"
        gacTransTS(7).Sql = sSelect

        'Set up Transaction file.
        'Create sql string for temp table insertion
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempFA
            ' The fields follow the order of the gacColumns entries below. Name and Created By
            ' each span three fields and Created Dt Tm spans two, giving 21 fields for 16 report
            ' columns; med_rec_nbr appears twice, once for each of the next two entries after SSN.
            .Columns = "first_name, middle_name, last_name, person_nbr, sex, date_of_birth, " _
               & "patient_age, patient_age_unformatted,patient_age_in_months," _
               & " prior_last_name, ssn, med_rec_nbr, med_rec_nbr, acct_nbr, med_rec_term_digit, enc_count, created_by_first_name, " _
               & " created_by_mi, created_by_last_name, create_timestamp, create_timestamp_tz "
            ' Rows come back by last, first and middle name, the same order Name's FilterColumn
            ' uses.
            .OrderBy = "order by last_name, first_name, middle_name"
        End With
        'Redim the columns array to 16
        gacColumns = Nothing
        ' Entries 1 to 16 are used. Every entry starts with FilterType 6 and keeps it unless its
        ' block below sets another value.
        ReDim gacColumns(16)
        For nIndex = 1 To UBound(gacColumns)
            gacColumns(nIndex) = New Reports.Columns.MITAREXReportColumns
            gacColumns(nIndex).FilterType = 6
        Next

        ' cIndex advances inside each block. Inserting or moving a block therefore shifts every
        ' later column and must be matched in the Columns list above, and a seventeenth block
        ' would need a larger ReDim.
        cIndex = 1
        '1
        With gacColumns(cIndex)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "last_name, first_name, middle_name"
            ' SQLColumn lists the name parts in the order they are selected (first, middle, last),
            ' while FilterColumn puts the last name first.
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .ColumnAlias = 94
            .SortOrder = 1
            cIndex = cIndex + 1
        End With

        '2
        With gacColumns(cIndex)
            .ColumnName = "Per Nbr"
            ' The width of 0 is the same as in the blocks marked not printed.
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
            cIndex = cIndex + 1
        End With

        '3
        With gacColumns(cIndex)
            .ColumnName = "Gen"
            .ColumnWidth = 24
            .FilterColumn = "sex"
            .ColumnAlias = 8
            cIndex = cIndex + 1
        End With

        '4
        With gacColumns(cIndex)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 58
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 97
            cIndex = cIndex + 1
        End With

        '5 - not printed
        With gacColumns(cIndex)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' This reads the patient_age column, which holds the raw birth date copied in by the
            ' insert steps.
            .FilterColumn = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
            cIndex = cIndex + 1
        End With

        '6 - not printed (age in years for sorting)
        With gacColumns(cIndex)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            ' The number of whole years computed in steps 2 and 3.
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
            cIndex = cIndex + 1
        End With

        '7 - not printed (age in Months)
        With gacColumns(cIndex)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
            cIndex = cIndex + 1
        End With

        '8
        With gacColumns(cIndex)
            .ColumnName = "Prv Lst Name"
            .ColumnWidth = 80
            .FilterColumn = "prior_last_name"
            .ColumnAlias = 450
            cIndex = cIndex + 1
        End With

        '9
        With gacColumns(cIndex)
            .ColumnName = "SSN"
            .ColumnWidth = 69
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
            cIndex = cIndex + 1
        End With

        '10
        With gacColumns(cIndex)
            .ColumnName = "Md Rc"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            .ColumnAlias = 214
            cIndex = cIndex + 1
        End With

        '11 - not printed
        With gacColumns(cIndex)
            .ColumnName = "Md Rc Term Dig"
            .ColumnWidth = 0
            .ColumnAlign = 2
            ' Filters on the same med_rec_term_digit field as the Term Digit entry below.
            .FilterColumn = "med_rec_term_digit"
            .FormatCol = 87
            .ColumnAlias = 481
            cIndex = cIndex + 1
        End With

        '12
        With gacColumns(cIndex)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "acct_nbr"
            .ColumnAlias = 4
            .FilterType = 3
            ' Twelve digit placeholders for the numeric account number.
            .ColumnFormat = "############"
            cIndex = cIndex + 1
        End With

        '13 - not printed / sorted
        With gacColumns(cIndex)
            .ColumnName = "Term Digit"
            ' A width of -1, unlike the 0 used by the other hidden entries.
            .ColumnWidth = -1
            .FilterColumn = "med_rec_term_digit"
            .ColumnAlias = 494
            cIndex = cIndex + 1
        End With

        '14
        With gacColumns(cIndex)
            .ColumnName = "Enc Cnt"
            .ColumnWidth = 0
            .FilterColumn = "enc_count"
            ' Filled by the correlated encounter count from step 4.
            .ColumnAlias = 2112
            .FilterType = 3
            cIndex = cIndex + 1
        End With
        'Created by Name
        With gacColumns(cIndex)
            .ColumnName = "Created By"
            .ColumnWidth = 106
            ' Same pattern as Name: SQLColumn follows the select order (first, mi, last), while
            ' the filter orders by last name first.
            .FilterColumn = "created_by_last_name, created_by_first_name, created_by_mi"
            .SQLColumn = "created_by_first_name, created_by_mi, created_by_last_name"
            .FormatCol = 16
            .ColumnAlias = 202
            cIndex = cIndex + 1
        End With
        'Created timestamp
        With gacColumns(cIndex)
            .ColumnName = "Created Dt Tm"
            .ColumnWidth = 76
            ' Covers the timestamp and its time-zone field, the last two fields of the select
            ' list.
            .FilterColumn = "create_timestamp, create_timestamp_tz"
            .FormatCol = 101
            ' Name also has SortOrder 1, so two entries share the same sort value.
            .SortOrder = 1
            .ColumnAlias = 64
            .FilterType = 9
            cIndex = cIndex + 1
        End With
    End Sub

End Module
