' Sets up the list boxes and date limits of a person maintenance form, and loads, edits and
' deletes the patient's provider list. SetupListBoxes wraps each list control in a form-level list
' field (mclst...) and gives it gcMisc and gcODBC, columns, widths and headers. The provider
' methods use the mclstPatProv wrapper. EditPatProv and DeletePatProv both call
' LoadPatientProviderList afterwards to refresh it. LoadPatientProviderList runs two selects,
' rewrites one column in memory, stages the rows in a temporary table and reads them back sorted
' into the list.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.DateAndTime
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SystemForms
Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm
    ' Column styles as this file names them. MITAREXListBox.ColumnStyle (003) knows only width-lock,
    ' alignment, tooltip and multiline bits, none of which these names are, so they leave a column plain.
    Private Enum ListBoxStyles
        ''' <summary>
        ''' All four members are 0, so any sum of them, such as cint + cdisable below, is also 0.
        ''' </summary>
        [cint] = 0
        cnum = 0
        cedt = 0
        cdisable = 0
    End Enum
    ' Columns of the patient's provider list (the select in this file): the specialty code, and
    ' the effective and expiration dates selected again for display.
    Private Enum ncpcol
        ''' <summary>
        ''' These count from 1 over the eleven select columns, as DBLoadArray's arrays are read in
        ''' this file: ppm.specialty_code is eighth and the two aliased dates are ninth and tenth.
        ''' </summary>
        ncpspec = 8
        ncpedate = 9
        ncpxdate = 10
    End Enum
    ' Columns of that list's array: the ud_pat_prov_nbr member number and the empty sixth column it labels.
    Private Enum pmcol
        ''' <summary>
        ''' Also counted from 1: ud_pat_prov_nbr is the fifth selected column and the '' literal is
        ''' the sixth, which the substitution loop fills in.
        ''' </summary>
        pmMBRID = 5
        pmPREF = 6
    End Enum


#Region "GLOBALS"

#End Region

#Region "Controls"
#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Returns the text before the first null character, with outer spaces trimmed. Null, empty, or
    ''' a null in the first position gives String.Empty. For example, "AB " followed by a null and
    ''' then "xyz" returns "AB".
    ''' </summary>
    Public Function QPTrim(ByVal sInput As String) As String
        Dim index As Int32
        If (Not String.IsNullOrEmpty(sInput)) AndAlso sInput.Length > 0 Then
            index = sInput.IndexOf(ControlChars.NullChar)
            If index > -1 Then
                If (index = 0) Then
                    QPTrim = String.Empty
                Else
                    QPTrim = sInput.Substring(0, index).Trim()
                End If
            Else
                QPTrim = sInput.Trim()
            End If
        Else
            QPTrim = String.Empty
        End If
    End Function


    ''' <summary>
    ''' Each block points a form-level list field at its control, calls SetDefault, and then sets
    ''' columns, widths and headers. Most blocks finish with SetHeader, RecalcHorizontalExtent and
    ''' AutoRespond = False. A width of 0 keeps a column's value in the row without showing it.
    ''' </summary>
    Private Sub SetupListBoxes()

        mclstEmployers = lstEmployers
        With mclstEmployers
            .SetDefault(lstEmployers)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 10
            ' Column 0 has width 0, so it is hidden like the ID columns of the other lists.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 106
            .ColumnWidth(2) = 33
            .ColumnWidth(3) = 121
            .ColumnWidth(4) = 52
            .ColumnWidth(5) = 63
            .ColumnWidth(6) = 81
            .ColumnWidth(7) = 115
            .ColumnWidth(8) = 65
            .ColumnWidth(9) = 7
            .ColumnTextStyle(1) = HeaderStyles.Text
            .ColumnText(1) = "Name"
            .ColumnText(2) = "Primary"
            .ColumnText(3) = "Address"
            .ColumnText(4) = "County"
            .ColumnText(5) = "Occupation"
            .ColumnText(6) = "Employment Status"
            .ColumnText(7) = "Work Phone"
            .ColumnText(8) = "Retired Date"
            .ColumnText(9) = ngDayPhoneDesc
            .ColHeaderAppearance = ListBoxHeaderAppearance.blnFlat
            .RecalcHorizontalExtent()
            .AutoRespond = False
            ' Each list that calls CustomReorderColumns passes its own key: _Index1 for history,
            ' _Index2 for patient providers, _Index3 for employers, _Index4 for status
            ' designations and the bare form name for external IDs.
            .CustomReorderColumns(Me.Name & "_Index3")
        End With

        mclstHistoryData = lstHistoryData
        With mclstHistoryData
            .SetDefault(lstHistoryData)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            ' The history list is cleared before its columns are set. The race list below does the
            ' same.
            .Clear()
            .Columns = 6
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 108
            .ColumnWidth(2) = 95
            .ColumnWidth(3) = 133
            .ColumnWidth(4) = 133
            .ColumnWidth(5) = 47

            .ColumnText(1) = "Date/Time"
            .ColumnText(2) = "Creator"
            .ColumnText(3) = "Description"
            .ColumnText(4) = "Old Information"
            .ColumnText(5) = "New Information"

            ' cedt is 0, so these five assignments set style 0 on every visible history column.
            .ColumnStyle(1) = ListBoxStyles.cedt
            .ColumnStyle(2) = ListBoxStyles.cedt
            .ColumnStyle(3) = ListBoxStyles.cedt
            .ColumnStyle(4) = ListBoxStyles.cedt
            .ColumnStyle(5) = ListBoxStyles.cedt

            .ColHeaderAppearance = ListBoxHeaderAppearance.blnFlat
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name & "_Index1")
            .ResizeHeader = True
        End With

        'Patient Prov
        mclstPatProv = lstPatProv
        With mclstPatProv
            .SetDefault(lstPatProv)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            ' These eleven columns follow the column order of the temporary table that
            ' LoadPatientProviderList reads back: IDs, raw sort dates, member number, preferred
            ' name, provider name, specialty, display dates and expiration reason.
            .Columns = 11
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = 0
            .ColumnWidth(4) = 0
            .ColumnWidth(5) = 140
            .ColumnWidth(6) = 146
            .ColumnWidth(7) = 67
            .ColumnWidth(8) = 63
            .ColumnWidth(9) = 63
            .ColumnWidth(10) = 129
            ' Headers are also given to the five width-0 columns. Columns 0 and 1 hold provider_id
            ' and pat_provider_id, and the edit and delete methods read column 1.
            .ColumnText(0) = "Provider ID"
            .ColumnText(1) = "Pat Prov ID"
            .ColumnText(2) = "Eff Date"
            .ColumnText(3) = "Exp Date"
            .ColumnText(4) = "Internal Pref Field"
            .ColumnText(5) = "Pref Name"
            .ColumnText(6) = "Provider Name"
            .ColumnText(7) = "Specialty"
            .ColumnText(8) = "Eff Date"
            .ColumnText(9) = "Exp Date"
            .ColumnText(10) = "Exp Reason"
            .ColumnTextStyle(1) = HeaderStyles.Text
            .ColumnTextStyle(2) = HeaderStyles.Text
            .ColumnTextStyle(3) = HeaderStyles.Text
            .ColumnTextStyle(4) = HeaderStyles.Text
            .ColumnTextStyle(5) = HeaderStyles.Text
            .ColumnTextStyle(6) = HeaderStyles.Text
            .ColumnTextStyle(7) = HeaderStyles.Text
            .ColumnTextStyle(8) = HeaderStyles.Text
            .ColumnTextStyle(9) = HeaderStyles.Text
            .ColumnTextStyle(10) = HeaderStyles.Text
            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name & "_Index2")
            .RecalcHorizontalExtent()

        End With

        'Patient Status Designation
        mclsPatStatusDesignation = lstPatStatusDesignation
        With mclsPatStatusDesignation
            .SetDefault(lstPatStatusDesignation)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 333
            .ColumnWidth(2) = 133
            .ColumnWidth(3) = 33
            .ColumnText(0) = "Patient Status Designation ID"
            .ColumnText(1) = "Patient Status Designation"
            .ColumnText(2) = "Eff Date"
            .ColumnText(3) = "Exp Date"
            .ColumnTextStyle(1) = HeaderStyles.Text
            .ColumnTextStyle(2) = HeaderStyles.Text
            .ColumnTextStyle(3) = HeaderStyles.Text
            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name & "_Index4")
            .RecalcHorizontalExtent()
        End With

        mclstRelations = lstRelations
        With mclstRelations
            .SetDefault(lstRelations)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 7
            .ColumnText(5) = "Name"
            .ColumnText(6) = "Relationship"
            .ColumnWidth(0) = 0
            ' 0 + 0 is 0, so columns 0 to 3 get the plain style.
            .ColumnStyle(0) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(1) = 0
            .ColumnStyle(1) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(2) = 0
            .ColumnStyle(2) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(3) = 0
            .ColumnStyle(3) = ListBoxStyles.cint + ListBoxStyles.cdisable
            ' CShort rounds the picture width to a Short and throws OverflowException above 32767.
            .ColumnWidth(4) = CShort(gcMisc.mmGrouchoPictureWidth)
            .ColumnStyle(4) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(5) = 220
            .ColumnWidth(6) = 7
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstSupportRoleInfo = lstSupportRoleInfo
        With mclstSupportRoleInfo
            .SetDefault(lstSupportRoleInfo)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 7
            .ColumnText(4) = "Name"
            .ColumnText(5) = "Relationship"
            .ColumnText(6) = "Support Role"
            .ColumnWidth(0) = 0
            .ColumnStyle(0) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(1) = 0
            .ColumnStyle(1) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(2) = 0
            .ColumnStyle(2) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(3) = CShort(gcMisc.mmGrouchoPictureWidth)
            .ColumnStyle(3) = ListBoxStyles.cint + ListBoxStyles.cdisable
            .ColumnWidth(4) = 220
            .ColumnWidth(5) = 133
            .ColumnWidth(6) = 7
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstExternal = lstExternal
        With mclstExternal
            .SetDefault(lstExternal)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 6
            .ColumnWidth(0) = 0
            .ColumnText(0) = "Person Id"
            .ColumnWidth(1) = 0
            .ColumnText(1) = "External System ID"
            .ColumnWidth(2) = 200
            .ColumnText(2) = "External ID"
            .ColumnWidth(3) = 133
            .ColumnText(3) = "External System"
            .ColumnWidth(4) = 107
            .ColumnText(4) = "Creator"
            .ColumnWidth(5) = 7
            .ColumnText(5) = "Create Date"
            .SetHeader()
            .AutoRespond = False        'User must use Open button to open this list item.
            .CustomReorderColumns(Me.Name) 'to accommodate customized column order
        End With

        Dim cSysDate As Date
        cSysDate = DateTime.Now

        Dim sMinDate As String
        sMinDate = String.Empty

        ' The upper limit comes from the database's date as an MM/DD/YYYY string parsed by CDate,
        ' not from the local clock.
        txtBirthDate.MaxDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
        txtExpDate.MaxDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))

        ' The lower limit is 150 years before the local clock. It goes through CStr and back
        ' through CDate, both under the current culture.
        sMinDate = CStr(DateAdd("yyyy", -150, cSysDate))
        txtExpDate.MinDate = CDate(sMinDate)
        txtBirthDate.MinDate = CDate(sMinDate)

        'sliding fee info
        '-----------------------------------------------------------------------------------------------------------------------
        mclstSlidingFees = lstSlidingFees
        mclstSlidingFees.SetDefault(lstSlidingFees)
        With mclstSlidingFees
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 6
            .ColumnText(0) = "Sliding Fee Sched"
            .ColumnText(1) = "Eff Date"
            .ColumnText(2) = "Exp Date"


            ' Converting pixels to twips and dividing by twips per pixel gives back the screen
            ' width in pixels. At 15 twips per pixel, 800 pixels becomes 12000 twips, then 800
            ' again, so this branch is taken.
            If VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX() <= 800 Then
                .ColumnWidth(0) = 167
                .ColumnWidth(1) = 100
                .ColumnWidth(2) = 67
            Else
                .ColumnWidth(0) = 167
                .ColumnWidth(1) = 100
                .ColumnWidth(2) = 67
            End If
            ' Columns 3 to 5 are hidden.
            .ColumnWidth(3) = 0
            .ColumnWidth(4) = 0
            .ColumnWidth(5) = 0
            .ColumnStyle(0) = ListBoxStyles.cedt
            .ColumnStyle(1) = ListBoxStyles.cedt
            .ColumnStyle(2) = ListBoxStyles.cedt
            .ColumnStyle(3) = ListBoxStyles.cedt
            .ColumnStyle(4) = ListBoxStyles.cedt
            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()

        End With
        'Assign width if window or screen is running in 800*600
        If VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX() <= 800 Then
            ' At 15 twips per pixel, 5580 twips is 372 pixels. All these positions are given in
            ' twips and converted for the current display.
            fraUDS(0).Width = CInt(VB6.TwipsToPixelsX(5580))
            lstSlidingFees.Width = CInt(VB6.TwipsToPixelsX(4500))
            cmdPromote(2).Left = CInt(VB6.TwipsToPixelsX(5025))
            cmdDemote(2).Left = cmdPromote(2).Left
            ' Frame 1 copies frame 0's top and height so the two frames line up side by side.
            fraUDS(1).Top = fraUDS(0).Top
            fraUDS(1).Width = CInt(VB6.TwipsToPixelsX(4800))
            fraUDS(1).Left = CInt(VB6.TwipsToPixelsX(5820))
            fraUDS(1).Height = fraUDS(0).Height
            lstFamilyInfo.Width = CInt(VB6.TwipsToPixelsX(4200))
        End If

        'FAMILY INFO
        mclstFamilyInfo = lstFamilyInfo
        mclstFamilyInfo.SetDefault(lstFamilyInfo)
        With mclstFamilyInfo
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 7
            .ColumnText(0) = "Family Size"
            .ColumnText(1) = "Annual Income"
            .ColumnText(2) = "Ref"
            .ColumnText(3) = "Verify Date"
            .ColumnText(4) = "Eff Date"
            .ColumnText(5) = "Exp Date"

            ' The same 800-pixel test gives the family columns narrower widths on small screens.
            ' Column 2 stays at 27 in both branches.
            If VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX() <= 800 Then
                .ColumnWidth(0) = 60
                .ColumnWidth(1) = 60
                .ColumnWidth(2) = 27
                .ColumnWidth(3) = 66
                .ColumnWidth(4) = 66
                .ColumnWidth(5) = 66
            Else
                .ColumnWidth(0) = 80
                .ColumnWidth(1) = 100
                .ColumnWidth(2) = 27
                .ColumnWidth(3) = 73
                .ColumnWidth(4) = 73
                .ColumnWidth(5) = 73
            End If
            ' Column 6 is hidden at every screen size.
            .ColumnWidth(6) = 0

            .ColumnStyle(0) = ListBoxStyles.cnum
            .ColumnStyle(1) = ListBoxStyles.cnum
            .ColumnStyle(2) = ListBoxStyles.cedt
            .ColumnStyle(3) = ListBoxStyles.cedt
            .ColumnStyle(4) = ListBoxStyles.cedt
            .ColumnStyle(5) = ListBoxStyles.cedt
            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()
        End With

        'Select Race Order can be ordered independently from the available races list.
        mclstSelectRaceOrder = lstSelectRaceOrder
        With mclstSelectRaceOrder
            .SetDefault(lstSelectRaceOrder)
            .Clear()
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnText(0) = Nothing
            .ColumnWidth(1) = 160
            .ColumnText(1) = "Available Races"
            .ColumnWidth(2) = 0
            .ColumnText(2) = Nothing
            ' Only column 1 is visible. Columns 0 and 2 have width 0 and no header text.
            .ScrollBars = ListBoxScrollBarConstants.ListBoxScrollBarHorizontal
            .AutoRespond = False
            .RecalcHorizontalExtent()
        End With
    End Sub


    ''' <summary>
    ''' First reads the practice's twelve ud_pat_prov labels. Then it selects the person's
    ''' patient_provider rows for the current practice, joined to the provider name, specialty and
    ''' expiration reason. With bAllProviders False, only rows active today are kept. Each row's
    ''' member number is turned into a preferred name. The rows are inserted into a temporary table,
    ''' selected back ordered by preferred name and newest effective date into mclstPatProv, and the
    ''' table is dropped.
    ''' </summary>
    Private Sub LoadPatientProviderList(ByRef sPersonID As String, ByRef bAllProviders As Boolean)
        Dim mvntTrans As New MITAREXTransType
        Dim iRow, j As Short
        Dim kRows As Int16
        Dim mvntTemp() As MITAREXTransTSType
        Dim aArray(,) As String
        Dim aTemp(,) As String
        Dim sTemp As String
        Dim iCol, iMaxCols, iLoadCols As Short
        Dim jCols, jMaxCols As Int32
        Dim mvntTempTable As String
        sTemp = String.Empty
        mvntTempTable = String.Empty

        mvntTemp = Nothing
        aArray = Nothing
        aTemp = Nothing

        ' The list is cleared first, so a person with no matching rows ends with an empty list and
        ' no temporary table is made.
        mclstPatProv.Clear()

        With mvntTrans
            .Init()
            .Trans = "Select"
            .Table = "practice_ud"
            ' The practice_ud row gives the labels that a member number from 1 to 12 picks from.
            .Columns = "ud_pat_prov1, ud_pat_prov2, ud_pat_prov3, ud_pat_prov4, ud_pat_prov5, ud_pat_prov6, ud_pat_prov7, ud_pat_prov8, ud_pat_prov9, ud_pat_prov10, ud_pat_prov11, ud_pat_prov12"
            .Where = "where practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' "
        End With
        ' aTemp is read as aTemp(column, row). jMaxCols is its row count and later guards the name
        ' substitution. iMaxCols and jMaxCols are reused as outputs of DBTransMulti.
        iRow = gcODBC.DBLoadArray(mvntTrans, aTemp, iMaxCols, jMaxCols, Nothing)

        '-----------------------------------------------------------------
        With mvntTrans
            .Init()
            .Trans = "Select"
            .Table = "patient_provider ncp " & _
                    "INNER JOIN provider_mstr pm ON (ncp.provider_id = pm.provider_id) " & _
                    "LEFT OUTER JOIN provider_practice_mstr ppm ON (ncp.practice_id = ppm.practice_id AND ncp.provider_id = ppm.provider_id) " & _
                    "LEFT OUTER JOIN mstr_lists ml ON (ncp.reason_exp_id = ml.mstr_list_item_id and ml.mstr_list_type = 'prov_exp_reason' ) "
            ' The column order here must match the temporary table's column order, because its
            ' INSERTs list no columns. eff_date and exp_date are selected twice: raw for sorting
            ' and aliased for display formatting.
            .Columns = "ncp.provider_id, ncp.pat_provider_id, ncp.eff_date, ncp.exp_date, ncp.ud_pat_prov_nbr, '', pm.description, ppm.specialty_code, ncp.eff_date as effective_date, ncp.exp_date as expiration_date, ml.mstr_list_item_desc "
            ' Both callers in this file pass True, which shows expired and future rows too.
            If bAllProviders = True Then
                .Where = "where ncp.person_id = '" & gcODBC.DBCheckSingleQuotes(sPersonID) & "' and ncp.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' "
            Else
                ' isnull(x,'') treats NULL as an empty string. A row is kept if today falls within
                ' its dates, or if both dates are empty, or if it started by today with no end, or
                ' if it has no start and ends today or later.
                .Where = "where ncp.person_id = '" & gcODBC.DBCheckSingleQuotes(sPersonID) & "' and ncp.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and ((eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "') " & "   or (isnull(eff_date,'') = '' and isnull(exp_date,'') = '') " & "   or (isnull(eff_date,'') <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and isnull(exp_date,'') = '') " & "   or (isnull(eff_date,'') = '' and isnull(exp_date,'') >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "')) "
            End If
            .OrderBy = "order by eff_date desc"
            .CodeListFile(ncpcol.ncpspec) = "mf_specialty_mstr, description, specialty_code" 'Code ncpspec, get data from mf_specialty_mstr, get description, where specialty_code = specialty_code in columns above
            ' The ninth and tenth columns are shown as MM/DD/YYYY, ten characters, which fits the
            ' char(10) columns. The third and fourth keep the raw form that the where clause
            ' compares with YYYYMMDD strings.
            .FormatCol(ncpcol.ncpedate) = TransTypeFormat.DateMMDDYYYY
            .FormatCol(ncpcol.ncpxdate) = TransTypeFormat.DateMMDDYYYY
        End With

        ' Get the data
        iRow = gcMisc.Process(gcODBC.DBLoadArray(mvntTrans, aArray, iLoadCols, jCols, Nothing))

        ' Substitute member id for missing legal names
        If jMaxCols > 0 Then
            ' jCols is the row count of aArray. aArray is indexed as (column, row), counting from
            ' 1.
            For kRows = 1 To jCols
                ' For example, a member number of 3 picks aTemp(3, 1), the ud_pat_prov3 label. If
                ' that label is empty, the preferred name becomes "Provider 3". Member numbers of
                ' 0 or below leave the column empty.
                j = CType(aArray(pmcol.pmMBRID, kRows), Int16)
                If j > 0 Then
                    ' In Visual Basic, comparing a string to Nothing with = is also true for "",
                    ' so an empty label gets the fallback too.
                    If aTemp(j, 1) = Nothing Then
                        aArray(pmcol.pmPREF, kRows) = "Provider " & j
                    Else
                        aArray(pmcol.pmPREF, kRows) = aTemp(j, 1)
                    End If
                End If

            Next kRows
        End If


        If jCols > 0 Then
            ' ReDim gives slots 0 to jCols + 2. Slot 1 holds the CREATE and slots 2 to jCols + 1
            ' hold one INSERT per row. Slot 0 stays Nothing and the last slot is constructed
            ' without SQL here.
            ReDim mvntTemp(jCols + 2)

            For kRows = 1 To jCols + 2
                mvntTemp(kRows) = New MITAREXTransTSType
            Next

            ' sort_eff_date and sort_exp_date are char(8) to hold the raw eight-character dates.
            ' eff_date and exp_date are char(10) for the formatted ones.
            mvntTemp(1).Sql = gcODBC.CreateTempTableConversion(mvntTempTable, "PP") & " (provider_id uniqueidentifier, " & "pat_provider_id uniqueidentifier, " & "sort_eff_date char(8) null, " & "sort_exp_date char(8) null, " & "ud_pat_prov_nbr smallint, " & "pref_name varchar(100) null, " & "phys_name varchar(100) null, " & "description varchar(100) null, " & "eff_date char(10) null, " & "exp_date char(10) null, " & "exp_reason varchar(100) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        End If

        ' Every value, including the smallint member number, is passed through DBCheckSingleQuotes
        ' and written as a quoted literal. The values go in select order, column 1 to iLoadCols.
        For kRows = 1 To jCols
            For iCol = 1 To iLoadCols
                If iCol = 1 Then
                    sTemp = "'" & gcODBC.DBCheckSingleQuotes(aArray(iCol, kRows)) & "'"
                Else
                    sTemp &= ",'" & gcODBC.DBCheckSingleQuotes(aArray(iCol, kRows)) & "'"
                End If
            Next
            With mvntTemp(kRows + 1)
                .Sql = "INSERT INTO " & mvntTempTable & " values (" & sTemp & ")"
            End With
            ' sTemp is reset so the next row starts a new value list.
            sTemp = (Nothing)
        Next
        If jCols > 0 Then
            ' Load the array
            iRow = gcMisc.Process(gcODBC.DBExecManyTS(mvntTemp, False, False))

            'Get array for each Patient Provider (includes all)
            With mvntTrans
                .Init()
                .Trans = "Select"
                .Table = mvntTempTable
                .Columns = "provider_id, " & "pat_provider_id, " & "sort_eff_date, " & "sort_exp_date, " & "ud_pat_prov_nbr, " & "pref_name, " & "phys_name, " & "description, " & "eff_date, " & "exp_date, " & "exp_reason"
                ' Sorting on the raw date puts the newest first within each name. The MM/DD/YYYY
                ' display column would sort by month before year.
                .OrderBy = "order by pref_name, sort_eff_date desc"
            End With
            ' The sorted temporary table rows are handed to DBTransMulti together with
            ' mclstPatProv.
            iRow = gcMisc.Process(gcODBC.DBTransMulti(mclstPatProv, mvntTrans, iMaxCols, jMaxCols))

            ' The table is dropped only on the path that created it.
            gcODBC.DBDropTempTable(mvntTempTable)
        End If

        mvntTrans = Nothing
        mvntTemp = Nothing
    End Sub


    ''' <summary>
    ''' Opens the patient provider maintenance form for row iRow, keyed by the row's
    ''' pat_provider_id, with the person as the alternate key. It returns without a message if the
    ''' user lacks update access to the application maintenance module. It refreshes the full
    ''' provider list only when the form reports status 3011.
    ''' </summary>
    Private Sub EditPatProv(ByRef iRow As Short)
        Dim cSystemForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

        If gcSecurity.CheckModuleUpdateAccess(Epm.Components.Security.PermPosModule.modPatRegApplicationMaint) = False Then
            Exit Sub
        End If

        With cSystemForms
            Call InitPass(cSystemForms)
            .Mode = .mmModeOpen
            ' Column 1 of the list holds pat_provider_id, the second column of the temporary
            ' table.
            .KeyID = mclstPatProv.TextMatrix(iRow, 1, Nothing)
            .AltKeyID = msPersonID
            .DisplayForm = .ModePatientProvider
            .Go()

            ' Any other status leaves the list as it was.
            If .StatusPatProv = CStr(3011) Then
                LoadPatientProviderList(msPersonID, True)
            End If
        End With

        cSystemForms = Nothing
    End Sub

    ''' <summary>
    ''' After an OK confirmation, deletes the patient_provider row of the current practice whose
    ''' pat_provider_id is in column 1 of row iRow. On success (-1) it reloads the full list and, if
    ''' gcPlaybook exists, posts MM_SHOW_PATIENT with the person ID.
    ''' </summary>
    Private Sub DeletePatProv(ByRef iRow As Short)
        Dim iRetVal As Short
        Dim aParams() As Object = Nothing

        ' DefaultButton2 makes Cancel the default, so pressing Enter cancels the delete.
        If gcMisc.ShowMessageBox("Confirm permanent delete of this patient provider?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "") <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        ' mcTrans is a form-level field. Init is called before Trans, Table and Where are set, as
        ' with every transaction built in this file.
        With mcTrans
            .Init()
            .Trans = "DELETE"
            .Columns = Nothing
            .Table = "patient_provider"
            ' Limiting the delete to the current practice means a pat_provider_id from another
            ' practice deletes nothing.
            .Where = "where practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and pat_provider_id = '" & gcODBC.DBCheckSingleQuotes(mclstPatProv.TextMatrix(iRow, 1, Nothing)) & "'"
        End With

        iRetVal = gcMisc.Process(gcODBC.DBTransSingle(aParams, mcTrans, Nothing))

        If iRetVal = -1 Then    'successful
            LoadPatientProviderList(msPersonID, True)
            If gcPlaybook IsNot Nothing Then
                gcPlaybook.MMPostMessage(QBCalls.MM_SHOW_PATIENT, Nothing, msPersonID)
            End If
        End If

        aParams = Nothing
    End Sub
#End Region

End Class
