#Region "Namespaces"

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components
Imports GalraNo.Data

#End Region

Friend Class frmPeopleAddressChange
    Inherits System.Windows.Forms.Form


    '********************************************************************************
    'Purpose:   This form allows users to update address information for related patients.
    '
    ' Revisions:
    ' 08/05/02: NextMD Conversion (SPT001255).
    '
    '********************************************************************************

    '********************************************************************************
    ' Properties
    '********************************************************************************

    'list box address col constants
    Private Const mmPeopAddrColHIN As Short = 0
    ''' <summary>
    ''' Column positions in the list. Column 0 (HIN) holds the person ID that SqlUpdate reads back,
    ''' and mmPeopAddrColsCount must equal the number of positions, 6.
    ''' </summary>
    Private Const mmPeopAddrColCheckBox As Short = 1
    Private Const mmPeopAddrColName As Short = 2
    Private Const mmPeopAddrColRelation As Short = 3
    Private Const mmPeopAddrColFullAddress As Short = 4
    Private Const mmPeopAddrColHomePhone As Short = 5
    Private Const mmPeopAddrColsCount As Short = 6

    'output record structure 
    Private msPersonID As String ' 1st parm for address program from ng_people_add
    ''' <summary>
    ''' Comma-separated IDs of the people updated, or Nothing if none were checked.
    ''' </summary>
    Private msRelatedPersonIDs As String
    ''' <summary>
    ''' Old values are vbCr-separated lists with one entry per updated person, filled only by
    ''' SqlUpdate.
    ''' </summary>
    Private msOldAddress1 As String
    Private msOldAddress2 As String
    Private msOldCity As String
    Private msOldState As String
    Private msOldZip As String
    Private msOldCounty As String
    Private msOldHomePhone As String
    Private msOldCountry As String ' output address record structure

    Private moTrans(2) As Object 'input array for NGEPMCDBServer.DBExecMany

    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType 'instantiation of MITAREXTransType
    Private mlNumRows As Integer 'number of rows returned from select in DBLoadArray
    Private miNumCols As Short 'number of columns in select in DBLoadArray
    Private msAddress1 As String ' output address record structure
    Private msAddress2 As String ' output address record structure
    Private msCity As String ' output address record structure
    Private msState As String ' output address record structure
    Private msZip As String ' output address record structure
    Private msCountyID As String ' output address record structure
    Private msCountryID As String ' output address record structure
    Private msCounty As String ' output address record structure
    Private msCountry As String ' output address record structure
    Private msHomePhone As String ' output address record structure
    Private msSQL As String 'Controls what gets loaded. 
    ''' <summary>
    ''' Stays 0 until Cancel, OK or a close sets 3006 (cancelled) or 3011 (address changed).
    ''' </summary>
    Private miStatus As Short 'Contains the status of Calling Form
    Private masListData(,) As String 'If more than one column is selected, then the information should be placed into this array
    Private miListCols As Short 'number of columns in information array and corresponding to number of columns selected
    Private mlListRows As Integer 'rows in information array and corresponding to number of rows selected

    ' Boolean variable used to mark the column preferences of the list box as dirty, so
    ' that they can be saved on form close.
    Private mbColumnPreferencesDirty As Boolean
    ' Set when SqlUpdate reports an error, so OK does not report the address as changed.
    Private mbUpdateFailed As Boolean

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    '********************************************************************************
    ' Methods
    '********************************************************************************
    Public Sub Go()
        'Initialize Form Variables
        InitVars()

        ' The dialog opens only when the load returns rows. Otherwise it is never shown and Status
        ' stays 0.
        SQLLoad()

        'if there are related people to show, show the form; otherwise, do not proceed
        If mlListRows > 0 Then
            ShowDialog()
        End If
    End Sub
    '********************************************************************************
    'Properties
    '********************************************************************************
    Public Property PersonID As String

        Get
            Return msPersonID
        End Get
        Set(ByVal value As String)
            msPersonID = value
        End Set

    End Property
    Public Property Address1 As String

        Get
            Return msAddress1
        End Get
        Set(ByVal value As String)
            msAddress1 = value
        End Set

    End Property
    Public Property Address2 As String

        Get
            Return msAddress2
        End Get
        Set(ByVal value As String)
            msAddress2 = value
        End Set

    End Property
    Public Property City As String

        Get
            Return msCity
        End Get
        Set(ByVal value As String)
            msCity = value
        End Set

    End Property
    Public Property State As String

        Get
            Return msState
        End Get
        Set(ByVal value As String)
            msState = value
        End Set

    End Property
    Public Property Zip As String

        Get
            Return msZip
        End Get
        Set(ByVal value As String)
            msZip = value
        End Set

    End Property
    Public Property County As String

        Get
            Return msCounty
        End Get
        Set(ByVal value As String)
            msCounty = value
        End Set

    End Property
    Public Property Country As String

        Get
            Return msCountry
        End Get
        Set(ByVal value As String)
            msCountry = value
        End Set

    End Property
    Public WriteOnly Property CountyID As String

        Set(ByVal value As String)
            msCountyID = value
        End Set

    End Property
    Public WriteOnly Property CountryID As String

        Set(ByVal value As String)
            msCountryID = value
        End Set

    End Property
    Public Property HomePhone As String

        Get
            Return msHomePhone
        End Get
        Set(ByVal value As String)
            msHomePhone = value
        End Set

    End Property
    Public ReadOnly Property [SQL] As String

        Get
            Return msSQL
        End Get

    End Property
    Public ReadOnly Property RelatedPersonIDs As String

        Get
            Return msRelatedPersonIDs
        End Get

    End Property
    Public ReadOnly Property OldAddress1 As String

        Get
            Return msOldAddress1
        End Get

    End Property
    Public ReadOnly Property OldCity As String

        Get
            Return msOldCity
        End Get

    End Property
    Public ReadOnly Property OldState As String

        Get
            Return msOldState
        End Get

    End Property
    Public ReadOnly Property OldZip As String

        Get
            Return msOldZip
        End Get

    End Property
    Public ReadOnly Property OldCountry As String

        Get
            Return msOldCountry
        End Get

    End Property
    Public ReadOnly Property OldCounty As String

        Get
            Return msOldCounty
        End Get

    End Property
    Public ReadOnly Property OldHomePhone As String

        Get
            Return msOldHomePhone
        End Get

    End Property
    Public ReadOnly Property OldAddress2 As String

        Get
            Return msOldAddress2
        End Get

    End Property

    Public ReadOnly Property Status As Short

        Get
            Return miStatus
        End Get

    End Property


    '********************************************************************************
    ' Description:  Call appropriate procedure to get the required information
    '               

    ' Assumes:      
    '
    ' Parameters:   
    '
    ' Returns:      
    '
    ' Unit Tests:
    '
    ' Modification History:
    ' 08/05/02: NextMD Conversion (SPT001255).
    '********************************************************************************
    Private Sub SQLLoad()

        Dim tTrans As New Odbc.MITAREXTransType
        Dim iRet As Short

        ' Local variable for storing ODBC procedures.  Used to set up insert clause (values specified) 
        ' and clause (fields specified).  

        On Error GoTo ErrHandler

        With tTrans
            .Init()

            .Procedure.ProcedureName = "ng_get_addr_for_personID"
            .Procedure.AddParmVar("pi_person_id", msPersonID, Odbc.TransTypeFormat.tpLiteral)
            ' The comparison value is GetFullAddress, quote-checked because it is sent as a
            ' literal. The caller must set PersonID and the address and phone properties before
            ' Go.
            .Procedure.AddParmVar("pi_newaddress", gcODBC.DBCheckSingleQuotes(GetFullAddress), Odbc.TransTypeFormat.tpLiteral)

            ' These indexes refer to result columns and match the list column constants; see
            ' LoadListBox.
            .FormatCol(mmPeopAddrColName) = Odbc.TransTypeFormat.mmFormatLastFirstName
            .CodeListFile(mmPeopAddrColRelation) = "ct_relation"
            .FormatCol(mmPeopAddrColFullAddress) = Odbc.TransTypeFormat.tpGetAddressString
            .FormatCol(mmPeopAddrColHomePhone) = Odbc.TransTypeFormat.mmFormatPhone

        End With

        'Load Listbox array
        iRet = ProcessPersonError(gcODBC.LoadSPResultsArray(tTrans, masListData, miListCols, mlListRows, "TTng_get_addr_for_person7"))

ExitHandler:

        tTrans = Nothing

        Exit Sub

ErrHandler:

        ' The error is reported and the sub returns. If it happens before the load fills
        ' mlListRows, that value stays 0 and Go does not open the dialog.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQLLoad")
        GoTo ExitHandler

    End Sub


    '********************************************************************************
    ' Description:  Updates the address and home phone of every person checked in
    '               the list box, keeping their old values.

    ' Assumes:      modPersonLookup.gcODBC is an instantiated object connected to
    '               the remote server
    '               modPersonLookup.gcMisc is an instantiated object of MITAREXMisc
    '
    ' Parameters:   None
    '
    ' Returns:      None
    '
    ' Unit Tests:
    '
    ' Modification History:
    ' 08/05/02: NextMD Conversion (SPT001255).
    '********************************************************************************
    Private Sub SqlUpdate()

        'Local variables used to store the odbc function calls  
        'and the array that holds the procedures calls
        Dim tTSTrans(0) As Odbc.MITAREXTransTSType
        Dim lRet As Integer 'return variable

        Dim iCounter As Integer 'counter for do loops

        Dim asTempData(,) As String

        Dim sPersonID As String = String.Empty
        Dim dTimeStamp As New ServerDateTime
        Dim lngModifyTimestampRefID As Integer = 0

        mbUpdateFailed = False

        On Error GoTo ErrHandler

        ' When Time Zones are enabled, pass the reference ID of the current server date.
        If TimeZoneDbHelper.TimeZonesEnabled Then
            lngModifyTimestampRefID = dTimeStamp.ReferenceId
        End If
        dTimeStamp = Nothing

        ' Reset all outputs first so a second call does not append to values from an earlier run.
        msRelatedPersonIDs = Nothing
        msOldAddress1 = Nothing
        msOldAddress2 = Nothing
        msOldCity = Nothing
        msOldState = Nothing
        msOldZip = Nothing
        msOldCountry = Nothing
        msOldCounty = Nothing
        msOldHomePhone = Nothing

        With mclstPeopAddr
            ' The list is 0-based, hence iCounter - 1 for list access, while the transaction array
            ' uses iCounter itself.
            For iCounter = 1 To .ListCount
                'add one row to the array for each row selected by the user from the list box
                'this array will be passed to DBExecManyTS for proper processing  
                If .Checked(iCounter - 1) = True Then

                    ' Cleared before each load so no data from the previous person remains if the
                    ' next load returns less.
                    Erase asTempData
                    sPersonID = .TextMatrix(iCounter - 1, mmPeopAddrColHIN, Nothing)
                    ' IDs are joined with ", " and the first one has no separator because
                    ' Len(Nothing) is 0, giving for example "A1, B2". This string is non-empty
                    ' exactly when at least one row was checked.
                    msRelatedPersonIDs = msRelatedPersonIDs & IIf(Len(msRelatedPersonIDs) = 0, Nothing, ", ") & .TextMatrix(iCounter - 1, mmPeopAddrColHIN, Nothing)

                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "person"
                        ' Keep this column order in step with the asTempData(1..8, 1) reads below.
                        .Columns = "address_line_1, address_line_2, city, state, zip, country, county, home_phone "
                        ' The ID is embedded in a quoted literal, so it goes through
                        ' DBCheckSingleQuotes first.
                        .Where = "where person_id = '" & gcODBC.DBCheckSingleQuotes(sPersonID) & "'"

                    End With
                    ' asTempData is indexed (column, row) from 1, and the filter on person_id
                    ' reads only row 1. Columns 1 to 8 follow the order of the Columns list above,
                    ' so reordering that list changes which old value each field receives.
                    lRet = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asTempData, miNumCols, mlNumRows, Nothing))

                    ' Save the old values in case we need them later.
                    msOldAddress1 = msOldAddress1 & vbCr & " " & asTempData(1, 1)
                    ' Each entry is prefixed with vbCr and a space, giving one entry per checked
                    ' person in the same order as msRelatedPersonIDs. For cities "Austin" then
                    ' "Dallas" this builds vbCr & " Austin" & vbCr & " Dallas".
                    msOldAddress2 = msOldAddress2 & vbCr & " " & asTempData(2, 1)
                    msOldCity = msOldCity & vbCr & " " & asTempData(3, 1)
                    msOldState = msOldState & vbCr & " " & asTempData(4, 1)
                    msOldZip = msOldZip & vbCr & " " & asTempData(5, 1)
                    msOldCountry = msOldCountry & vbCr & " " & asTempData(6, 1)
                    msOldCounty = msOldCounty & vbCr & " " & asTempData(7, 1)
                    msOldHomePhone = msOldHomePhone & vbCr & " " & asTempData(8, 1)


                    ' The slot index is the 1-based list row, not a count of checked rows, so the
                    ' array grows to the last checked row; slot 0 and the slots of unchecked rows
                    ' keep no transaction. ReDim Preserve only ever grows it, because iCounter
                    ' only increases.
                    ReDim Preserve tTSTrans(iCounter)

                    tTSTrans(iCounter) = New Odbc.MITAREXTransTSType()

                    With tTSTrans(iCounter).Procedure
                        .ProcedureName = "ng_update_person"
                        .AddParmVar("pi_person_id", sPersonID, Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_last_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_first_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_middle_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_prior_last_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        ' Every checked person receives the same new address and phone, taken from
                        ' this form's properties. The other parameters of the procedure are sent
                        ' as "~".
                        .AddParmVar("pi_address_line_1", msAddress1, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_address_line_2", msAddress2, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_city", msCity, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_state", msState, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_zip", msZip, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_country_id", msCountryID, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_county_id", msCountyID, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_country", msCountry, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_county", msCounty, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_sec_address_line_1", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_address_line_2", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_city", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_state", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_zip", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_country_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_county_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_country", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_county", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_int_home_phone", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_int_work_phone", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_int_zip", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_date_of_birth", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sex", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_ssn", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_marital_status", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_expired_ind", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_expired_date", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_smoker_ind", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_veteran_ind", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_race", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_language", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_religion", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_church", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_race_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_language_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_religion_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_church_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_user_id", gcMisc.User, Odbc.TransTypeFormat.mmFormatInt)
                        ' 0 unless time zones are enabled, in which case it is the reference ID of
                        ' the current server date.
                        .AddParmVar("pi_modify_timestamp_tz", lngModifyTimestampRefID, Odbc.TransTypeFormat.mmFormatInt)
                        .AddParmVar("pi_primarycare_prov_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_primarycare_prov_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_primary_dental_prov_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_primary_dental_prov_name", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_image_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_external_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_other_id_number", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_student_status", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_nickname", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_contact_pref_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_contact_pref_desc", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_home_phone", msHomePhone, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_home_phone_comment", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_day_phone", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_day_phone_ext", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_day_phone_comment", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_alt_phone", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_alt_phone_ext", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_alt_phone_comment", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_home_phone", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_sec_home_phone_comment", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_email_address", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_email_address_comment", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_contact_alert_ind", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_alt_phone_desc", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_contact_seq", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_community_code_id", "~", Odbc.TransTypeFormat.tpLiteral)
                        .AddParmVar("pi_enterprise_id", Nothing, Odbc.TransTypeFormat.tpLiteralNull)
                        .AddParmVar("pi_enterprise_chart_ind", Nothing, Odbc.TransTypeFormat.tpLiteralNull)
                    End With
                End If
            Next
        End With
        ' Substring(2) drops the leading vbCr and space of the first entry, so the example becomes
        ' "Austin" & vbCr & " Dallas". Comparing a String to Nothing in VB is also true for "",
        ' and any checked row adds at least two characters, so Substring is reached only when an
        ' entry exists.
        If msOldAddress1 = Nothing Then
        Else
            msOldAddress1 = msOldAddress1.Substring(2)
        End If
        If msOldAddress2 = Nothing Then
        Else
            msOldAddress2 = msOldAddress2.Substring(2)
        End If
        If msOldCity = Nothing Then
        Else
            msOldCity = msOldCity.Substring(2)
        End If
        If msOldState = Nothing Then
        Else
            msOldState = msOldState.Substring(2)
        End If
        If msOldZip = Nothing Then
        Else
            msOldZip = msOldZip.Substring(2)
        End If
        If msOldCountry = Nothing Then
        Else
            msOldCountry = msOldCountry.Substring(2)
        End If
        If msOldCounty = Nothing Then
        Else
            msOldCounty = msOldCounty.Substring(2)
        End If
        If msOldHomePhone = Nothing Then
        Else
            msOldHomePhone = msOldHomePhone.Substring(2)
        End If

        'make DBExecMany call 
        If msRelatedPersonIDs = Nothing Then
        Else
            ' With no row checked, nothing is sent and every Old value stays Nothing.
            lRet = ProcessPersonError(gcODBC.DBExecManyTS(tTSTrans, False, False))
        End If

ExitHandler:

        tTSTrans = Nothing
        Exit Sub

ErrHandler:

        mbUpdateFailed = True
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQLUpdate")
        GoTo ExitHandler

    End Sub

    Private Sub FormatForm()

        'Set the form icon
        Dim ImageIcon As Image = New Bitmap(1, 1)

        With gcMisc

            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ImageIcon, "FEETICKET")

            'Setup picConvert
            If geSource <> Misc.SourceApplication.ngSourceNextMD Then
                ' ConvertImage is set only when the source is not NextMD. FormClosed clears it
                ' again.
                .ConvertImage = picConvert
            End If

        End With

        Dim hIcon As IntPtr = CType(ImageIcon, Bitmap).GetHicon()
        Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        DestroyIcon(hIcon)

        With ctlHelp
            .Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpModes.Warning
            .HelpText = "One or more relationships were found that have different addresses or home phones. " _
                 & "Clicking [ OK ] will update all selected relationships in the list with the updated address and home phone."
            .Go()
        End With


        ImageIcon.Dispose()
        ImageIcon = Nothing

    End Sub

    Private Sub SetupListBox()
        '********************************************************************************
        ' Description:  Sets up List Box

        ' Modules Called:   setup listbox to mclstPeopAddr MITAREXListBox 
        ' Assumes:
        '
        ' Parameters:
        '
        ' Returns:
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************
        'Description:           Setup your listbox here
        mclstPeopAddr = lstPeopAddr
        With mclstPeopAddr
            'set up default list box selection
            .SetDefault(lstPeopAddr)

            .MMMisc = gcMisc
            .MMODBC = gcODBC

            'Columns in listbox
            .Columns = mmPeopAddrColsCount

            'HIN Number
            .ColumnWidth(mmPeopAddrColHIN) = 0
            ' Width 0 keeps the person ID column out of view while TextMatrix can still read it.
            .ColumnStyle(mmPeopAddrColHIN) = &H100
            .ColumnWidth(mmPeopAddrColCheckBox) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnStyle(mmPeopAddrColCheckBox) = &H100

            .ColumnWidth(mmPeopAddrColName) = 153
            .ColumnText(mmPeopAddrColName) = "Name"
            .ColumnWidth(mmPeopAddrColRelation) = 147
            .ColumnText(mmPeopAddrColRelation) = "Relationship"
            .ColumnWidth(mmPeopAddrColFullAddress) = 147
            .ColumnText(mmPeopAddrColFullAddress) = "Address"
            .ColumnWidth(mmPeopAddrColHomePhone) = 80
            .ColumnText(mmPeopAddrColHomePhone) = "Home Phone"

            'Use a Checkbox
            .UseCheckBox(mmPeopAddrColCheckBox)

            'Initialize List Box Headers
            .SetHeader()
            .AutoRespond = False

            ' Restore Column order.
            .CustomReorderColumns(Me.Name)

        End With

    End Sub
    Private Sub LoadListBox()
        '********************************************************************************
        ' Description:  Loads information into the listbox

        ' Modules Called:   NA
        ' Assumes:
        '
        ' Parameters:       None
        '
        ' Returns:          None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************
        'Local variable
        Dim ss As Short
        Dim sTemp As String

        With mclstPeopAddr
            For ss = 1 To mlListRows Step 1
                ' Result column 1 goes into the hidden HIN column, and the empty field between the
                ' two tabs is the check box column. Result columns 2 to 5 land in the list columns
                ' whose constants have the same numbers, which also lines them up with the
                ' FormatCol indexes in SQLLoad.
                sTemp = Trim(masListData(1, ss)) & vbTab & vbTab & Trim(masListData(mmPeopAddrColName, ss)) _
                      & vbTab & Trim(masListData(mmPeopAddrColRelation, ss)) & vbTab & Trim(masListData(mmPeopAddrColFullAddress, ss)) _
                      & vbTab & Trim(masListData(mmPeopAddrColHomePhone, ss))
                .AddItem(sTemp, -333)
            Next ss
        End With

    End Sub

    Private Sub SetTabOrder()

        '********************************************************************************
        ' Description:  Sets Tab order

        ' Modules Called:   NA
        ' Assumes:
        '
        ' Parameters:       None
        '
        ' Returns:          None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************
        lstPeopAddr.TabIndex = 0
        ' Replaces the designer tab indexes: the list comes first, then OK, then Cancel.
        cmdOK.TabIndex = 1
        cmdCancel.TabIndex = 2

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        '********************************************************************************
        ' Description:  Exit

        ' Modules Called:   NA
        ' Assumes:
        '
        ' Parameters:       None
        '
        ' Returns:          None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************

        'Set status variable (cancelled)
        miStatus = 3006

        ' Cancel only records the status and closes, and nothing is written.
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        '********************************************************************************
        ' Description:  When this is checked it needs to update all of the implicated people 
        '               in the person table
        ' Modules Called:    send update record to ng_update_person
        ' Assumes:
        '
        ' Parameters:       None
        '
        ' Returns:          None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************

        'Update data
        SqlUpdate()

        ' SqlUpdate reports its own errors and returns normally; on an error the form stays open
        ' so the user can try again or cancel.
        If mbUpdateFailed Then Exit Sub

        'Set status variable (address changed)
        miStatus = 3011

        Me.Close()

    End Sub
    Private Sub frmPeopleAddressChange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        ' Description:  Set up and load the form

        ' Modules Called:
        '               NA
        ' Assumes:
        '
        ' Parameters:
        '               None
        '
        ' Returns:
        '               None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        gcMisc.SetFormDefaults(Me, True)

        SetTabOrder()
        FormatForm()

        SetupListBox()
        LoadListBox()
        ' Reset after setup and load, so only column changes made after this point cause a save on
        ' close.
        mbColumnPreferencesDirty = False

        gcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.MMDefault, Nothing)

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    '********************************************************************************
    ' Description:
    '               Saves the column order if it changed, and sets the status as
    '               cancelled when the form closes without a close reason
    ' Modules Called:
    '               NA
    ' Assumes:      Nothing
    '
    ' Parameters:   Nothing
    '
    ' Returns:      Nothing
    '
    ' Unit Tests:
    '
    ' Modification History:
    '
    ' 08/05/02: NextMD Conversion (SPT001255).
    '********************************************************************************
    Private Sub frmPeopleAddressChange_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim iCancel As Boolean = eventArgs.Cancel
        Dim iUnload As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If mbColumnPreferencesDirty Then
            ' This runs in FormClosing, before FormClosed sets mclstPeopAddr to Nothing.
            Call mclstPeopAddr.SaveColumnOrder(Me.Name)
        End If

        ' Any close reported with CloseReason.None is recorded as cancelled (3006), replacing any
        ' status set before it.
        If iUnload = System.Windows.Forms.CloseReason.None Then
            miStatus = 3006
        End If

        ' The cancel flag is written back unchanged, so this handler never keeps the form open.
        eventArgs.Cancel = iCancel
    End Sub

    Private Sub frmPeopleAddressChange_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        '********************************************************************************
        ' Description:  Clean up objects

        ' Modules Called:    NA
        ' Assumes:     
        '
        ' Parameters:         None
        '               
        ' Returns:             None
        '
        ' Unit Tests:
        '
        ' Modification History:
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************

        mclstPeopAddr = Nothing

        masListData = Nothing

        ' Cleared so the shared gcMisc no longer points at this form's picture box after close.
        gcMisc.ConvertImage = Nothing

    End Sub
    Public Function CCOWDirtyFlag() As Boolean


        ' Always reports no unsaved changes.
        CCOWDirtyFlag = False

    End Function
    Public Function CCOWDefinedMessage() As String


        CCOWDefinedMessage = Nothing

    End Function

    Private Sub lstPeopAddr_ColumnSize() Handles lstPeopAddr.ColumnSize
        ' Any column resize or reorder causes the column order to be saved on close.
        mbColumnPreferencesDirty = True
    End Sub

    Private Sub lstPeopAddr_ColumnsReordered() Handles lstPeopAddr.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub

    ''' <summary>
    ''' SetupListBox replaces this instance with lstPeopAddr. SqlUpdate and ItemClick therefore rely
    ''' on the Load handler having run.
    ''' </summary>
    Private mclstPeopAddr As New MITAREXListBox
    Private Sub lstPeopAddr_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstPeopAddr.ItemClick
        '********************************************************************************
        ' Description:
        '             Monitor the checked status of the check boxes 

        ' Modules Called:   NA
        ' Assumes:
        '
        ' Parameters:       
        '
        ' Returns:          None
        '
        ' Unit Tests:
        '
        ' Modification History:
        '
        ' 08/05/02: NextMD Conversion (SPT001255).
        '********************************************************************************
        If mclstPeopAddr.ListCount = 0 Then Exit Sub

        ' Only Button 1 clicks in the check box column change check state. Other area types are
        ' ignored.
        If Button = 1 Then
            Select Case ColNum
                Case mmPeopAddrColCheckBox
                    If AreaType = 6 Then
                        mclstPeopAddr.ColumnChecked = Not (mclstPeopAddr.ColumnChecked)
                    Else
                        If AreaType = 5 Then
                            mclstPeopAddr.Checked(Index) = Not (mclstPeopAddr.Checked(Index))
                        End If
                    End If
            End Select
        End If
    End Sub

    Private Function GetFullAddress() As String

        Dim sTempAddress As String

        ' The trimmed parts are concatenated with no separators and County is left out. For
        ' example "12 Main St ", "", "Austin", "TX", "78701", "USA" and "5125550100" give "12 MAIN
        ' STAUSTINTX78701USA5125550100".
        sTempAddress = RTrim(Address1) & RTrim(Address2) & RTrim(City) & RTrim(State) & RTrim(Zip) & RTrim(Country) & RTrim(HomePhone)

        GetFullAddress = UCase(sTempAddress)

    End Function

    Private Sub InitVars()

        msSQL = Nothing

    End Sub

End Class
