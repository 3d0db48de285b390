' Builds the full table of filter definitions in the module-wide gacFilterFields array, one
' MITAREXRptFilterFields object per pairing of a filter with a SQLStatement number. Rows take two
' shapes: rows with a SQL fragment, caption and default value (date ranges, code lists, flags, an
' account range), and DataType 21 rows with an NGTableEnum TabType and a TempTableSQL join
' fragment built from module-level temp table name fields. The array is sized from a constant plus
' two practice preferences, every slot is constructed, and slots are then filled in order through
' one running index, so the size and the With blocks must match exactly.
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modActDtl
    ''' <summary>
    ''' Produces no return value; its whole result is the rebuilt gacFilterFields array. It runs in
    ''' five stages: read the default date strings, size the array from preferences, construct every
    ''' slot, fill rows in a fixed source order, and capture the current temp table names into the
    ''' join fragments. Each call discards whatever the array held before, so nothing set on an
    ''' entry by earlier code survives a second call. The fill order is the index order, so moving a
    ''' With block moves that row to a different index.
    ''' </summary>
    Private Sub NGSetupActivityDetailFilterFields()
        ' To store sql date string
        Dim iCount As Short
        ' Holds the upper bound passed to ReDim. Because both the construction loop and the fills
        ' begin at 1, this value equals the exact number of rows written, not the array length,
        ' which is one larger.
        Dim iNumFields As Short
        ' Second bound of every date row's default range. It is read once and then shared by all
        ' the date rows below.
        Dim vCrt As String
        ' First bound of every date row's default range, placed before vCrt inside DefaultData.
        Dim vPost As String

        ' Both variables come from the same call with the same format argument, so the two ends of
        ' each default range come from equivalent reads. If the call returns a value D for both,
        ' every date row gets DefaultData 'D' and 'D', a range whose start equals its end.
        vCrt = gcODBC.DBGetDateTime("YYYYMMDD")
        vPost = gcODBC.DBGetDateTime("YYYYMMDD")

        'clear out select fields and filters
        gacFilterFields = Nothing

        ' The constant 216 equals the unconditional rows below exactly: 9 date rows on alias c, 45
        ' date rows on alias t, 15 Transaction Type, 1 Unapplied, 9 Void Charges, 12 Acct Nbr, 116
        ' temp-table joins, 6 Assoc Trans and 3 diagnosis grouping joins. Adding or removing any
        ' unconditional block means changing this constant by the same count. Otherwise the last
        ' blocks write past the upper bound, or trailing slots keep bare constructed objects.
        iNumFields = 216
        ' PMRevBilling adds 18 rows in three separate blocks further down: 2 outsource date rows,
        ' 6 Tran Outsource Dt rows and 10 Outsource indicator rows. The same preference is read
        ' again before each block. The allocation is exact only while every one of those reads
        ' returns the answer this one returned.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMRevBilling, False) Then
            iNumFields = iNumFields + 18
        End If
        ' PMMedReconcl adds 14 rows in one block: 8 on c.status and 6 on pe.enc_status. Worked
        ' sizes: both preferences off gives 216, PMRevBilling alone gives 234, PMMedReconcl alone
        ' gives 230, and both on gives 216 + 18 + 14 = 248.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMMedReconcl, False) Then
            iNumFields = iNumFields + 14
        End If

        ' ReDim without Preserve creates a fresh array with indices 0 through iNumFields, so with
        ' both preferences off it holds 217 slots. Slot 0 is never constructed or filled and stays
        ' Nothing, and slots 1 through 216 receive the rows.
        ReDim gacFilterFields(iNumFields)

        ' Constructs a new object in every slot from 1 to the upper bound before any property is
        ' assigned. Each With block below therefore edits a fresh object, and any property a block
        ' leaves unassigned keeps whatever the constructor gives it. Several rows rely on this:
        ' Transaction Type, Unapplied, Outsource, In Progress and Void Charges never set
        ' IncludeFilter, and Unapplied never sets SQLInfo or SQLStatement.
        For iCount = 1 To UBound(gacFilterFields)
            gacFilterFields(iCount) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next

        ' When a completed For loop exits, its counter sits one past the upper bound, so it must
        ' be reset here. This first block writes slot 1 directly, and every later block increments
        ' first.
        iCount = 1
        ' The first nine rows cover three columns on alias c (create_timestamp, closing_date,
        ' begin_date_of_service), each repeated for SQLStatement 2, 3 and 4. All nine share the
        ' YYYYMMDD format, DateType 1 and the same default range. Among these nine, only the three
        ' creation-date rows start with IncludeFilter True.
        With gacFilterFields(iCount)
            .SQLInfo = " c.create_timestamp "
            ' Date rows set both DataType and DateType to 1. DateType is assigned only on the date
            ' rows in this method; every other row leaves it at its constructed value.
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' DefaultData is built as two quoted YYYYMMDD strings joined by the word and, with
            ' vPost first and vCrt second. Every date row uses this same expression, so a change
            ' to the range format has to be repeated in all of them.
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Create Dt" 'Creation Date
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        ' This is the same column, format and default as the previous row, but a different
        ' SQLStatement. Each SQLStatement value gets its own separate object, so changing a
        ' property on one of these rows leaves its siblings untouched.
        With gacFilterFields(iCount)
            .SQLInfo = " c.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Create Dt" 'Creation Date
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        ' Third creation-date row, for SQLStatement 4. SQLStatement 4 appears only on these first
        ' nine date rows, the Void Charges rows, the Outsource rows and six temp-table join rows.
        With gacFilterFields(iCount)
            .SQLInfo = " c.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Create Dt" 'Creation Date
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        ' The closing_date trio on alias c starts here. It repeats the creation-date pattern for
        ' SQLStatement 2 to 4 but begins with IncludeFilter False.
        With gacFilterFields(iCount)
            .SQLInfo = " c.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Process Dt"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        ' Same c.closing_date entry for SQLStatement 3. The caption is shared across the trio, so
        ' the three rows differ only in SQLStatement.
        With gacFilterFields(iCount)
            .SQLInfo = " c.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Process Dt"
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " c.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Process Dt"
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With
        iCount = iCount + 1
        With gacFilterFields(iCount)
            ' Service date trio on alias c, again for SQLStatement 2 to 4 and with IncludeFilter
            ' False. It is the last unconditional block before the first PMRevBilling block, so
            ' with that preference off its third row lands at index 9.
            .SQLInfo = " c.begin_date_of_service "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Service Date" 'Activity Date
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " c.begin_date_of_service "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Service Date" 'Activity Date
            .SQLStatement = 3
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " c.begin_date_of_service "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Chg Service Date" 'Activity Date
            .SQLStatement = 4
            .DateType = 1
            .IncludeFilter = False
        End With

        ' First PMRevBilling block: two c.outsource_date rows for SQLStatement 2 and 3 only,
        ' unlike the three-row date trios above. With the preference on they occupy indices 10 and
        ' 11, and every later row shifts up by two. For example, the first Tran Post Date row
        ' moves from index 10 to 12.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMRevBilling, False) Then
            iCount = iCount + 1
            With gacFilterFields(iCount)
                ' The default range and DateType match the other charge-side date rows, so this
                ' outsource date reads its bounds from the same vPost and vCrt values.
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Outsource Date" 'Outsource Date
                .SQLStatement = 2
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Outsource Date" 'Outsource Date
                .SQLStatement = 3
                .DateType = 1
                .IncludeFilter = False
            End With
        End If

        ' Tran Post Date block: t.post_date repeated for 15 SQLStatement values, namely 5, 6, 7
        ' and 9 through 20. Every row in it starts with IncludeFilter True. The same set of 15
        ' values recurs in the Tran Process Dt, Tran Date and Transaction Type blocks, so those
        ' four blocks line up one-to-one by statement.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' From here on the date rows use alias t and SQLStatement values from 5 upward, while
            ' the charge-side date rows above used alias c with values 2 to 4. No two date rows in
            ' this method share both a column and a SQLStatement.
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' The sequence skips from 7 to 9. No row in this method uses SQLStatement 8, so a
            ' lookup by that value finds nothing here.
            .SQLStatement = 9
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' Post date entry for SQLStatement 10; apart from the statement number it is identical
            ' to its neighbours in this block.
            .SQLStatement = 10
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 11
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 12
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' Post date row for SQLStatement 13. Statements 12 to 14 later receive only practice
            ' and user join rows, so these post date rows are among the few filters those
            ' statements get.
            .SQLStatement = 13
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 14
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 15
            .DateType = 1
            .IncludeFilter = True
        End With


        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' Post date row for SQLStatement 16, which also receives the pe.enc_status rows when
            ' PMMedReconcl is on, since that block covers statements 15 to 20.
            .SQLStatement = 16
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 17
            .DateType = 1
            .IncludeFilter = True
        End With


        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 18
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            .SQLStatement = 19
            .DateType = 1
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.post_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Post Date" 'Tran Post Date
            ' Last post date row, for SQLStatement 20. With both preferences off the block ends at
            ' index 24; with PMRevBilling on it ends at 26.
            .SQLStatement = 20
            .DateType = 1
            .IncludeFilter = True
        End With

        ' Tran Process Dt block: t.closing_date for the same 15 statements as the post date block,
        ' with IncludeFilter False on every row. Its column name matches the charge-side process
        ' date rows, but the alias here is t rather than c.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            ' Entry for SQLStatement 9, again with no row for 8. Keeping the same statement set as
            ' the post date block lets each statement from 5 upward offer post, process and
            ' transaction dates side by side.
            .SQLStatement = 9
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 10
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 11
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 12
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 13
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 14
            .DateType = 1
            .IncludeFilter = False
        End With

        ' Process date row for SQLStatement 15. Apart from the statement number, the rows in this
        ' block differ in nothing, so a change to the default or caption has to be made in all
        ' fifteen.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 15
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 16
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 17
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 18
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            .SQLStatement = 19
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.closing_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Process Dt"
            ' Final process date row. With both preferences off the block spans indices 25 to 39.
            .SQLStatement = 20
            .DateType = 1
            .IncludeFilter = False
        End With

        ' Tran Date block: t.tran_date for the same 15 statements, with IncludeFilter False. With
        ' both preferences off it spans indices 40 to 54; with PMRevBilling on it spans 42 to 56.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 5
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 6
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 7
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 9
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 10
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            ' Transaction date row for SQLStatement 11, the last statement that also gets a Tran
            ' Outsource Dt row when PMRevBilling is on.
            .SQLStatement = 11
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 12
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 13
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 14
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 15
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 16
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            ' Transaction date row for SQLStatement 17; the shared vPost and vCrt values give it
            ' the same default range as every other date row.
            .SQLStatement = 17
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 18
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            .SQLStatement = 19
            .DateType = 1
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " t.tran_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
            .CaptionInfo = "Tran Date" 'tran_date
            ' Last transaction date row. When PMRevBilling is off, the Transaction Type block
            ' follows directly at index 55.
            .SQLStatement = 20
            .DateType = 1
            .IncludeFilter = False
        End With

        ' Second PMRevBilling block: six rows captioned Tran Outsource Dt for SQLStatement 5, 6,
        ' 7, 9, 10 and 11. The caption is transaction-side, but the SQLInfo names alias c. Any
        ' statement that applies these rows must therefore expose a table under alias c. With the
        ' preference on they fill indices 57 to 62.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMRevBilling, False) Then
            iCount = iCount + 1
            With gacFilterFields(iCount)
                ' The column is qualified with alias c, the same column as the charge-side
                ' outsource rows, even though these rows belong to the transaction-side statement
                ' numbers.
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                .SQLStatement = 5
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                .SQLStatement = 6
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                .SQLStatement = 7
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                .SQLStatement = 9
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                ' Outsource row for SQLStatement 10. The block stops at 11, so statements 12 to 20
                ' get no outsource date filter.
                .SQLStatement = 10
                .DateType = 1
                .IncludeFilter = False
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " c.outsource_date "
                .DataType = 1
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & vPost & "' and '" & vCrt & "'"
                .CaptionInfo = "Tran Outsource Dt" 'Outsource Date
                .SQLStatement = 11
                .DateType = 1
                .IncludeFilter = False
            End With
        End If

        ' Transaction Type block: 15 rows with DataType 2 and no format string, for the same
        ' statements as the transaction date blocks. SQLInfo starts with " and " and ends with the
        ' keyword in, and DefaultData is a parenthesised list of four quoted codes, so the
        ' fragment is written to be followed by that list. With both preferences off these occupy
        ' indices 55 to 69; with PMRevBilling on, 63 to 77.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            ' The four codes are the default selection for every Transaction Type row; each row
            ' holds its own string, so editing the default list means editing all fifteen.
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 5
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 6
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 7
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 9
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 10
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            ' Row for SQLStatement 11. Like all rows in this block it assigns neither
            ' IncludeFilter nor DateType, so both keep their constructed values.
            .SQLStatement = 11
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 12
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 13
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 14
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 15
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 16
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            ' Row for SQLStatement 17, which matches the statement set of the post date rows
            ' above; the fragment text is unchanged from the other rows.
            .SQLStatement = 17
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 18
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 19
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and t.source_type in"
            .DataType = 2
            .FormatString = Nothing
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 20
        End With

        ' Unapplied Transactions is a single row that sets only DataType 6, a one-code default
        ' list and a caption. With no SQLInfo or SQLStatement assigned, it keeps the constructor's
        ' values for both. It falls at index 70 with both preferences off and at 78 with
        ' PMRevBilling on.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 6
            .DefaultData = "('Y')"
            .CaptionInfo = "Unapplied Transactions"
        End With

        ' Third PMRevBilling block: ten Outsource rows with DataType 12 and no default. They cover
        ' SQLStatement 2 to 7, 9 to 11 and -1. With the preference on they take indices 79 to 88.
        ' These ten plus the 2 and 6 rows of the earlier blocks make up the 18 added to the size.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMRevBilling, False) Then
            iCount = iCount + 1
            With gacFilterFields(iCount)
                ' The fragment opens a parenthesis that it never closes, so whatever text follows
                ' it must supply a matching closing parenthesis for the SQL to parse.
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 2
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 3
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                ' Row for SQLStatement 4. This block and the Void Charges block are the only
                ' non-date rows that reach statements 2 to 4 as well as 5 and above.
                .SQLStatement = 4
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 5
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 6
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 7
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 9
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 10
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (c.outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = 11
            End With

            ' Last Outsource row, with SQLStatement -1. It is the only row of this block whose
            ' column lacks the c. prefix. It therefore fits only a statement where outsource_ind
            ' resolves without an alias.
            iCount = iCount + 1
            With gacFilterFields(iCount)
                .SQLInfo = " and (outsource_ind"
                .DataType = 12
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Outsource"
                .SQLStatement = -1
            End With
        End If

        ' PMMedReconcl block: 14 rows with DataType 46 and a five-code default list. The first
        ' eight apply c.status to SQLStatement 2, 3, 5, 6, 7, 9, 10 and 11, leaving out 4. The
        ' last six apply pe.enc_status to statements 15 to 20. With both preferences on the block
        ' takes indices 89 to 102; with only this preference on, 71 to 84.
        If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PMMedReconcl, False) Then
            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                ' The default list carries a leading and a trailing space, so the text stays
                ' separated whether or not the fragment before it ends in a space.
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 2
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 3
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 5
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 6
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                ' Status row for SQLStatement 7. None of these rows sets IncludeFilter, so each
                ' keeps the constructed value.
                .SQLStatement = 7
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 9
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 10
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and c.status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 11
            End With
            'future/pending filters
            iCount = iCount + 1
            ' From here the rows switch to alias pe, so only statements that bring a table in
            ' under pe can use them. They cover exactly statements 15 to 20, the same range whose
            ' temp-table joins use pe for practice and location.
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 15
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                ' Unlike its neighbours, this fragment has no trailing space after in. The default
                ' list begins with a space, so the keyword and the list still stay apart.
                .SQLInfo = " and pe.enc_status in"
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 16
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 17
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 18
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                ' Row for SQLStatement 19. Statements 18 to 20 otherwise receive only three join
                ' rows, so this status filter is one of the few they get.
                .SQLStatement = 19
            End With

            iCount = iCount + 1
            With gacFilterFields(iCount)
                .DataType = 46
                .SQLInfo = " and pe.enc_status in "
                .DefaultData = " ('B','U','R','A','H') "
                .CaptionInfo = "In Progress"
                .SQLStatement = 20
            End With

        End If

        ' Void Charges block: nine rows with DataType 16 and no default, for SQLStatement 2 to 7
        ' and 9 to 11. The block runs whatever the preferences. Like the Outsource rows, its
        ' fragment opens a parenthesis without closing it. With both preferences off it occupies
        ' indices 71 to 79; with both on, 103 to 111.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 2
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 3
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 4
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            ' Void Charges row for SQLStatement 5, the first transaction-side statement in this
            ' block; the fragment still names alias c.
            .SQLStatement = 5
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 6
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 7
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 9
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 10
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and (c.link_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Void Charges"
            .SQLStatement = 11
        End With

        ' Acct Nbr block: twelve rows with DataType 38 for SQLStatement 2, 3, 9, 10, 11, 15 to 20
        ' and -1. No row here covers statements 4 to 7 or 12 to 14. SQLInfo ends with between and
        ' DefaultData supplies two bounds joined by and, so the two strings read together form a
        ' range test. IncludeFilter is set to False explicitly on every row.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            ' Both bounds of the default are the literal 0, written with surrounding spaces so the
            ' text stays separated from the between keyword.
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 2
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 3
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 9
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 10
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 11
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            ' Row for SQLStatement 15, where the alias ac must also be available alongside pe and
            ' t, the aliases the statement-15 joins use.
            .SQLStatement = 15
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 16
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 17
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 18
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 19
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and ac.acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = 20
            .IncludeFilter = False
        End With

        ' Final Acct Nbr row, with SQLStatement -1 and the column unqualified, as in the -1
        ' Outsource row. With both preferences off this is index 91, the last row before the
        ' temp-table joins begin.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = " and acct_nbr between "
            .DataType = 38
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Acct Nbr"
            .SQLStatement = -1
            .IncludeFilter = False
        End With

        ' Temp-table join section: every row from here through the end except the Assoc Trans
        ' block has DataType 21, a TabType and a TempTableSQL fragment, with no caption, SQLInfo
        ' or default. All of these rows set IncludeFilter True. This first group, for SQLStatement
        ' 2, holds 12 rows and is the largest group. It is one of only two groups with a
        ' sliding-fee row and the only one with financial class and payer rows on alias p.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.PRACTICE
            .SQLStatement = 2
            ' The temp table name is read from msPracTmpTbl and copied into the string now, so the
            ' name must already be set before this method runs. A later change to the field does
            ' not reach this fragment until the method runs again. If msPracTmpTbl holds T, the
            ' fragment becomes "AND c.practice_id = T.practice_id".
            .TempTableSQL = "AND c.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.LOCATION
            .SQLStatement = 2
            ' Location join on c.location_id. Like several other fragments it ends with a space,
            ' but not all fragments do, so joining code cannot assume a trailing separator.
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.ATTEND_PROV
            .SQLStatement = 2
            ' Attending provider join, matching c.rendering_id to the provider_id column of
            ' msAttendTmpTbl. The referring provider row below uses provider_id as well, but with
            ' its own temp table.
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.FINACIALCLASS
            .SQLStatement = 2
            ' Financial class for statement 2 compares through alias p. The statement 9 to 11 and
            ' 15 to 17 groups use pm.financial_class instead, so each group depends on its own
            ' statement's alias.
            .TempTableSQL = "AND p.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.PAYER
            .SQLStatement = 2
            ' Payer join on p.payer_id. From statement 9 onward the payer row compares t.payer_id
            ' instead.
            .TempTableSQL = "AND p.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.Player_Secondary
            .SQLStatement = 2
            ' A row qualifies when an encounter_payer row linked by c.source_id = ep.enc_id has a
            ' payer_id present in msPayerSecTmpTbl and an ep.cob value of 2. The tertiary row
            ' below is identical except that it uses msPayerTertTmpTbl and cob 3. The temp table
            ' name appears twice, so both references come from the same captured value.
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.Player_Tertiary
            .SQLStatement = 2
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.DIAG
            .SQLStatement = 2
            ' The EXISTS test succeeds when any one of the four columns c.icd9cm_code_id through
            ' c.icd9cm_code_id_4 equals an icd9cm_code_id in msDiagTmpTbl. One matching slot is
            ' enough for a row to qualify.
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.USER
            .SQLStatement = 2
            ' The creator join compares c.created_by for statements 2 to 4. From statement 5
            ' onward the user rows compare t.created_by instead.
            .TempTableSQL = "AND c.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.SERV_ITEM
            .SQLStatement = 2
            ' Service item join on c.service_item_id. It appears in the statement 2 to 7 and 9 to
            ' 11 groups and in no later group.
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.REFERR_PROV
            .SQLStatement = 2
            ' Referring provider join on c.referring_id, present in the same statement groups as
            ' the service item row.
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.SLIDING_FEE_TMP_TBL
            .SQLStatement = 2
            ' The sliding fee join uses alias sfa, and only statements 2 and 3 get this row. Any
            ' statement that applies it must expose a table under sfa, and the temp table name
            ' comes from msSlidingFeeTmpTbl.
            .TempTableSQL = " AND sfa.sliding_fee_id = " & msSlidingFeeTmpTbl & ".sliding_fee_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            ' Galrano and GalraNo name the same namespace because Visual Basic identifiers
            ' ignore case. The fully qualified and the imported NGTableEnum references below are
            ' interchangeable.
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            ' The statement 3 group holds 8 rows: the statement 2 fragments without financial
            ' class, payer, secondary and tertiary payer. Its fragment text is otherwise identical
            ' to statement 2's.
            .SQLStatement = 3
            .TempTableSQL = "AND c.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 3
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 3
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 3
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER
            .SQLStatement = 3
            .TempTableSQL = "AND c.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 3
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 3
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With


        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = NGTableEnum.SLIDING_FEE_TMP_TBL
            .SQLStatement = 3
            .TempTableSQL = " AND sfa.sliding_fee_id = " & msSlidingFeeTmpTbl & ".sliding_fee_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            ' The statement 4 group holds 6 rows, dropping diagnosis and sliding fee as well, so
            ' only practice, location, attending, user, service item and referring joins apply
            ' there.
            .SQLStatement = 4
            .TempTableSQL = "AND c.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 4
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 4
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER
            .SQLStatement = 4
            .TempTableSQL = "AND c.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 4
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 4
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 5
            ' From statement 5 the practice fragment compares two columns, t.practice_id and
            ' td.practice_id, against the same temp table. The statement must therefore expose
            ' both aliases t and td. The other fragments in groups 5 to 7 still use alias c.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 5
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 5
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 5
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 5
            ' For statements 5 onward the user join switches from c.created_by to t.created_by.
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 5
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 5
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 6
            ' The statement 6 group repeats the seven fragments of statement 5 unchanged:
            ' practice, location, attending, diagnosis, user, service item and referring.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 6
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 6
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 6
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                       '26
            .SQLStatement = 6
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 6
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 6
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 7
            ' The statement 7 group is the same seven-row set again. After it the numbering jumps
            ' to 9, as in the date blocks.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 7
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 7
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 7
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 7
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 7
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 7
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 9
            ' The statement 9 group holds 11 rows: the seven of statements 5 to 7, plus financial
            ' class through pm, payer through t.payer_id, and the secondary and tertiary payer
            ' EXISTS tests keyed on c.source_id.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 9
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 9
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 9
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER
            .SQLStatement = 9
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 9
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 9
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS
            .SQLStatement = 9
            ' From this group on, financial class compares through pm, so statement 9 must also
            ' bring in a table under alias pm.
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 9
            ' The payer join now uses t.payer_id in place of the p.payer_id used for statement 2.
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 9
            ' The secondary payer test is the same text as the statement 2 version, still keyed on
            ' c.source_id.
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 9
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 10
            ' The statement 10 group is an exact copy of the statement 9 group's eleven fragments.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 10
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 10
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 10
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 10
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 10
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 10
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS
            .SQLStatement = 10
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 10
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 10
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 10
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 11
            ' The statement 11 group is the third copy of the eleven-row set; with both
            ' preferences off its last row lands at index 173.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id AND td.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION
            .SQLStatement = 11
            .TempTableSQL = "AND c.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.ATTEND_PROV
            .SQLStatement = 11
            .TempTableSQL = "AND c.rendering_id = " & msAttendTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAG
            .SQLStatement = 11
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagTmpTbl & " WHERE c.icd9cm_code_id = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_2 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_3 = " & msDiagTmpTbl & ".icd9cm_code_id or c.icd9cm_code_id_4 = " & msDiagTmpTbl & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 11
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.SERV_ITEM
            .SQLStatement = 11
            .TempTableSQL = "AND c.service_item_id = " & msSIMTmpTbl & ".service_item_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.REFERR_PROV
            .SQLStatement = 11
            .TempTableSQL = "AND c.referring_id = " & msReferTmpTbl & ".provider_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS
            .SQLStatement = 11
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 11
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 11
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 11
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE c.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 12
            ' Statements 12, 13 and 14 each get only two join rows, practice and user. Here the
            ' practice fragment compares t.practice_id alone, without the td comparison used for
            ' statements 5 to 11.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 12
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 13
            ' The statement 13 practice join is the same single-alias form as statement 12's.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 13
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 14
            ' The statement 14 practice join is again in single-alias form; its user row follows
            ' with t.created_by.
            .TempTableSQL = "AND t.practice_id = " & msPracTmpTbl & ".practice_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 14
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 15
            ' The statement 15 group holds 7 rows. Practice compares both pe.practice_id and
            ' t.practice_id, location switches to pe.location_id, and financial class, payer and
            ' user follow the t and pm forms. It has no attending, diagnosis, service item or
            ' referring rows.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 15
            ' Location compares through alias pe in statements 15 to 20, unlike the c.location_id
            ' form used for statements 2 to 11.
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS                       '7
            .SQLStatement = 15
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 15
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 15
            ' In statements 15 to 17 the secondary and tertiary tests link on t.source_id rather
            ' than c.source_id, so these statements need alias t but not c for these rows.
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 15
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 15
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 16
            ' The statement 16 group repeats statement 15's seven fragments.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 16
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS                        '7
            .SQLStatement = 16
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 16
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 16
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 16
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 16
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 17
            ' The statement 17 group is the last group with payer and financial class joins.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 17
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.FINACIALCLASS                        '7
            .SQLStatement = 17
            .TempTableSQL = "AND pm.financial_class = " & msFinClsTmpTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PAYER
            .SQLStatement = 17
            .TempTableSQL = "AND t.payer_id = " & msPayerTmpTbl & ".payer_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Secondary
            .SQLStatement = 17
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerSecTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerSecTmpTbl & ".payer_id and ep.cob = 2)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.Player_Tertiary
            .SQLStatement = 17
            .TempTableSQL = "AND EXISTS (SELECT 1 FROM encounter_payer ep, " & msPayerTertTmpTbl & " WHERE t.source_id = ep.enc_id AND ep.payer_id = " & msPayerTertTmpTbl & ".payer_id and ep.cob = 3)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 17
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 18
            ' Statements 18, 19 and 20 each get three rows: practice on pe and t, location on pe,
            ' and user on t.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 18
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 18
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 19
            ' The statement 19 practice join uses the same pe and t pair as statement 18.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 19
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 19
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.PRACTICE
            .SQLStatement = 20
            ' In the statement 20 group, with both preferences off, the user row below sits at
            ' index 207, the last temp-table row before Assoc Trans.
            .TempTableSQL = "AND pe.practice_id = " & msPracTmpTbl & ".practice_id AND t.practice_id = " & msPracTmpTbl & ".practice_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.LOCATION                             '12
            .SQLStatement = 20
            .TempTableSQL = "AND pe.location_id = " & msLocTmpTbl & ".location_id "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.USER                                     '26
            .SQLStatement = 20
            .TempTableSQL = "AND t.created_by = " & msCrtTmpTbl & ".user_id"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            ' The Assoc Trans rows join msFinTmpTbl to td on charge_id and restrict its type
            ' column to one fixed code. The temp table name is captured here the same way as the
            ' join rows, so msFinTmpTbl must already hold its name. The statement must expose
            ' alias td.
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            ' The six Assoc Trans rows cover SQLStatement 5, 6, 7, 9, 10 and 11, the statements
            ' whose practice join also uses td. Each has DataType 22, the default 'N' and
            ' IncludeFilter False.
            .SQLStatement = 5
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            .SQLStatement = 6
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            .SQLStatement = 7
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            .SQLStatement = 9
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            ' Assoc Trans row for SQLStatement 10. With both preferences off the block spans
            ' indices 208 to 213.
            .SQLStatement = 10
            .IncludeFilter = False
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .SQLInfo = "and " & msFinTmpTbl & ".charge_id = td.charge_id and " & msFinTmpTbl & ".type = 'X' "
            .DataType = 22
            .DefaultData = "'N'"
            .CaptionInfo = "Assoc Trans"
            .SQLStatement = 11
            .IncludeFilter = False
        End With

        ' The last three rows are the only temp-table joins with SQLStatement -1, and they compare
        ' through alias f. Each test succeeds when any of four numbered columns on f matches the
        ' temp table, following the four-column pattern of the diagnosis join. With both
        ' preferences on they fill 246 to 248, and 248 is the upper bound; with both off, 214 to
        ' 216.
        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAGSUBGRP1
            .SQLStatement = -1
            ' The three string pieces are joined with line continuations into one fragment. It
            ' ends with a space after the closing parenthesis, which the other two fragments in
            ' this group do not.
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagSubGroup1TmpTbl & " WHERE f.diagnosis_subgroup1_id = " & msDiagSubGroup1TmpTbl & ".diagnosis_subgroup1_id" & _
            " or f.diagnosis_subgroup1_id_2 = " & msDiagSubGroup1TmpTbl & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_3 = " & msDiagSubGroup1TmpTbl & ".diagnosis_subgroup1_id" & _
            " or f.diagnosis_subgroup1_id_4 = " & msDiagSubGroup1TmpTbl & ".diagnosis_subgroup1_id) "
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAGSUBGRP2
            .SQLStatement = -1
            ' This is the same shape as the subgroup 1 test, but over the diagnosis_subgroup2_id
            ' columns and msDiagSubGroup2TmpTbl.
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagSubGroup2TmpTbl & " WHERE f.diagnosis_subgroup2_id = " & msDiagSubGroup2TmpTbl & ".diagnosis_subgroup2_id" & _
            " or f.diagnosis_subgroup2_id_2 = " & msDiagSubGroup2TmpTbl & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_3 = " & msDiagSubGroup2TmpTbl & ".diagnosis_subgroup2_id" & _
            " or f.diagnosis_subgroup2_id_4 = " & msDiagSubGroup2TmpTbl & ".diagnosis_subgroup2_id)"
            .IncludeFilter = True
        End With

        iCount = iCount + 1
        With gacFilterFields(iCount)
            .DataType = 21
            .TabType = Galrano.Epm.Components.Reports.TempTables.NGTableEnum.DIAGCATEGORY
            .SQLStatement = -1
            ' Here the f columns are named diag_cat_id but the temp table column is
            ' icd_category_id, so the two sides of each comparison have different names. All four
            ' numbered slots are checked against the same temp table column.
            .TempTableSQL = "AND EXISTS (SELECT * FROM " & msDiagCatTmpTbl & " WHERE f.diag_cat_id = " & msDiagCatTmpTbl & ".icd_category_id" & _
            " or f.diag_cat_id_2 = " & msDiagCatTmpTbl & ".icd_category_id or f.diag_cat_id_3 = " & msDiagCatTmpTbl & ".icd_category_id" & _
            " or f.diag_cat_id_4 = " & msDiagCatTmpTbl & ".icd_category_id)"
            .IncludeFilter = True
        End With

    End Sub
End Module
