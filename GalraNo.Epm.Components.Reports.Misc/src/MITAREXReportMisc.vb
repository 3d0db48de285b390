' Holds report option, header/footer and save settings for the reporting screens, and runs two
' report-side database jobs. Many properties mirror form state: setters store values in private
' fields, while getters read the current choice back from the options, head/foot or save form.
' Those form fields must therefore refer to a form before such getters are read.
' ApplyManagedCareContract loads charge rows from a named table, asks the business model for a
' contract calculation per charge, and runs all resulting updates in one batch.
' ExecFirstThirdAvailAppointment gathers event, location and resource lists from temp-table
' descriptors, asks a stored procedure for open time slots for every combination, and inserts the
' results through a caller-supplied SQL prefix. Both jobs treat -1 from the data layer as success.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc.Vars

Partial Public Class MITAREXReportMisc
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region "Class objects and Variables"

    Private mcReportFunctions As GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions

    ''' <summary>
    ''' Business model that ApplyManagedCareContract calls for each charge; the constructor does not
    ''' set it, so it must be supplied through NGBizModel before that method runs.
    ''' </summary>
    Private mcBizModel As BusinessModel.MITAREXBizModel
    Const mmMsgSaveRpt As String = "Internal reporting error.  Invalid parameter(s) found attempting to save report." & vbNewLine & "Please contact technical support."
    ''' <summary>
    ''' The mirror getters read these forms directly, so reading such a property while the matching
    ''' form field is Nothing raises a null-reference error; the constructor shown does not assign
    ''' them.
    ''' </summary>
    Private mfrmReportSave As frmReportSave
    Private mfrmReportOptions As frmReportOptions
    Private mfrmReportHeadFoot As frmReportHeadFoot

    'used in form displays (options/headfoot)
    Private myForm As Byte ' indicates who called the form (1=FormReports, 2=FormGoals, etc.)
    Private myTempTblType As Byte
    Private miMode As Short
    Private mlCallerhWnd As Integer
    Private msSecurityAllowedType As String
    Private mbPreserveReportSecurity As Boolean
    ''' <summary>
    ''' The option fields from here on only keep what the setters receive; the matching getters do
    ''' not return them but query the options or head/foot form instead.
    ''' </summary>
    Private mbLandscape As Boolean
    Private miReportAlign As Short
    Private miNegNumbers As Short
    Private mbNumbersNoCents As Boolean
    Private mbNumbersNoZeros As Boolean
    Private mbUpdateKBMReminders As Boolean
    Private mbTextWrapping As Boolean
    Private mbDoubleSpace As Boolean
    Private mbReportDefinitions As Boolean
    Private msReportOrigName As String
    Private mcFooter As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
    Private mcHeader As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
    Private mcRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
    Private macAddendum() As Reports.Addendum.MITAREXRptAddendum
    Private macTempTbls()               As Reports.TempTables.BelraVo
    Private macColumns()                As Reports.Columns.MITAREXReportColumns
    Private macFilterFields() As Reports.FilterFields.MITAREXRptFilterFields
    Private mbAlwaysPrintHdr As Boolean
    Private mbAlwaysPrintFoot As Boolean
    Private msReportName As String
    Private msReportType As String
    Private miParentReportIndex As Integer
    Private msParentReportID As String
    Private msRunUsers As String
    Private msModUsers As String
    Private msSaveUsers As String
    Private msRunSecGroups As String
    Private msModSecGroups As String
    Private msSaveSecGroups As String

    'IHD-1659
    Private mbEHRReport As Boolean
#End Region


#Region " Properties - Mirror Methods "


    Public Property ReportDefinitions() As Boolean
        Get
            ReportDefinitions = mbReportDefinitions
        End Get
        Set(value As Boolean)
            mbReportDefinitions = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only pass-through of the save form's SaveReport flag; nothing is cached in this class.
    ''' </summary>
    Public ReadOnly Property SaveReport() As Boolean
        Get
            SaveReport = mfrmReportSave.SaveReport
        End Get
    End Property

    ''' <summary>
    ''' Set and Get are asymmetric: Set stores msReportType, but Get returns the save form's
    ''' ReportType, so reading right after setting yields the form's value rather than the stored
    ''' one.
    ''' </summary>
    Public Property ReportType() As String
        Get
            ReportType = mfrmReportSave.ReportType
        End Get
        Set(value As String)
            msReportType = value
        End Set
    End Property

    ''' <summary>
    ''' This and the other user and security-group list properties are plain stored strings with
    ''' matching get and set; no format or content check is made here.
    ''' </summary>
    Public Property RunUsers() As String
        Get
            RunUsers = msRunUsers
        End Get
        Set(value As String)
            msRunUsers = value
        End Set
    End Property
    Public Property RunSecGroups() As String
        Get
            RunSecGroups = msRunSecGroups
        End Get
        Set(value As String)
            msRunSecGroups = value
        End Set
    End Property
    Public Property ModUsers() As String
        Get
            ModUsers = msModUsers
        End Get
        Set(value As String)
            msModUsers = value
        End Set
    End Property
    Public Property ModSecGroups() As String
        Get
            ModSecGroups = msModSecGroups
        End Get
        Set(value As String)
            msModSecGroups = value
        End Set
    End Property

    Public Property SaveUsers() As String
        Get
            SaveUsers = msSaveUsers
        End Get
        Set(value As String)
            msSaveUsers = value
        End Set
    End Property
    Public Property SaveSecGroups() As String
        Get
            SaveSecGroups = msSaveSecGroups
        End Get
        Set(value As String)
            msSaveSecGroups = value
        End Set
    End Property

    ''' <summary>
    ''' Comes straight from the save form, so it reflects whatever ID that form holds at the moment
    ''' of reading.
    ''' </summary>
    Public ReadOnly Property ReportID() As String
        Get
            ReportID = mfrmReportSave.ReportID
        End Get
    End Property

    ''' <summary>
    ''' Same asymmetry as ReportType: the setter fills msReportName, while the getter returns the
    ''' save form's ReportName.
    ''' </summary>
    Public Property ReportName() As String
        Get
            ReportName = mfrmReportSave.ReportName
        End Get
        Set(value As String)
            msReportName = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the head/foot form's flag; the setter only stores mbAlwaysPrintFoot.
    ''' ReportAlwaysPrintHeader below follows the same pattern with mbAlwaysPrintHdr.
    ''' </summary>
    Public Property ReportAlwaysPrintFooter() As Boolean
        Get
            ReportAlwaysPrintFooter = mfrmReportHeadFoot.ReportAlwaysPrintFooter
        End Get
        Set(value As Boolean)
            mbAlwaysPrintFoot = value
        End Set
    End Property

    Public Property ReportAlwaysPrintHeader() As Boolean
        Get
            ReportAlwaysPrintHeader = mfrmReportHeadFoot.ReportAlwaysPrintHeader
        End Get
        Set(value As Boolean)
            mbAlwaysPrintHdr = value
        End Set
    End Property

    Public WriteOnly Property ReportFooter() As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
        Set(Value As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter)
            mcFooter = Value
        End Set
    End Property

    Public WriteOnly Property ReportHeader() As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
        Set(Value As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader)
            mcHeader = Value
        End Set
    End Property

    Public WriteOnly Property ReportProperties() As Reports.Properties.MITAREXRptProperties
        Set(value As Reports.Properties.MITAREXRptProperties)
            mcRptProps = value
        End Set
    End Property

    ''' <summary>
    ''' True when the head/foot form reports Cancelled; it carries no state of its own.
    ''' </summary>
    Public ReadOnly Property HeaderCancelled() As Boolean
        Get
            HeaderCancelled = mfrmReportHeadFoot.Cancelled
        End Get
    End Property

    Public Property CallerhWnd() As Integer
        Get
            CallerhWnd = mlCallerhWnd
        End Get
        Set(value As Integer)
            mlCallerhWnd = value
        End Set
    End Property

    'SystemName
    '   Orient a report to landscape
    'Parameters
    '   (In) Boolean

    Public Property ReportPrintLandscape() As Boolean
        Get
            ' The getter reads the options form, while the setter keeps mbLandscape; the other
            ' option properties that follow (wrapping, double space, reminders, alignment, zeros,
            ' negative format, cents) work the same way.
            ReportPrintLandscape = mfrmReportOptions.ReportPrintLandscape
        End Get
        Set(value As Boolean)
            mbLandscape = value
        End Set
    End Property

    Public ReadOnly Property AccessAllMemReports() As Boolean
        Get
            ' Evaluated through mcSecurity.CheckOperation on every read, so a change in the
            ' security object's state shows up at once; nothing is cached here.
            AccessAllMemReports = mcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.ngReportsAccessAllMemReports)
        End Get
    End Property

    'SystemName
    '   Turn on/off the word wrapping option for the report
    'Parameters
    '   (In) Boolean

    Public Property ReportTextWrapping() As Boolean
        Get
            ReportTextWrapping = mfrmReportOptions.ReportTextWrapping
        End Get
        Set(value As Boolean)
            mbTextWrapping = value
        End Set
    End Property

    Public Property ReportOrigName() As String
        Get
            ' The getter depends on mcRptProps, which is set only through ReportProperties here,
            ' while the setter stores msReportOrigName.
            ReportOrigName = mcRptProps.ReportOrigName
        End Get
        Set(value As String)
            msReportOrigName = value
        End Set
    End Property

    'SystemName
    '   Turn on/off the double-space format for the report
    'Parameters
    '   (In) Boolean
    'Notes
    '   True     turn on  formatting, double-spaced print components
    '   False    turn off formatting, no space between print components

    Public Property ReportDoubleSpace() As Boolean
        Get
            ReportDoubleSpace = mfrmReportOptions.ReportDoubleSpace
        End Get
        Set(value As Boolean)
            mbDoubleSpace = value
        End Set
    End Property

    'SystemName
    '   Turn on / off option to update kbm reminders
    'Parameters
    '   (In) Boolean
    'Notes
    '   True    update reminders
    '   False   don't update reminders

    Public Property ReportUpdateKBMReminders() As Boolean
        Get
            ReportUpdateKBMReminders = mfrmReportOptions.ReportUpdateKBMReminders
        End Get
        Set(value As Boolean)
            mbUpdateKBMReminders = value
        End Set
    End Property

    'SystemName
    '   Determined how a case would align on the page
    'Parameters
    '   (In) Integer
    'Notes
    '       0   Left Align
    '       1   Right Align

    Public Property ReportPrintAlignment() As Short
        Get
            ReportPrintAlignment = mfrmReportOptions.ReportPrintAlignment
        End Get
        Set(value As Short)
            miReportAlign = value
        End Set
    End Property

    'SystemName
    '   Turn on/off the display of zeros in the report
    'Parameters
    '   (In) Boolean

    Public Property ReportNumbersNoZeros() As Boolean
        Get
            ReportNumbersNoZeros = mfrmReportOptions.ReportNumbersNoZeros
        End Get
        Set(value As Boolean)
            mbNumbersNoZeros = value
        End Set
    End Property

    'SystemName
    '   Turn on the ability to print negative numbers either in: (). or -
    'Parameters
    '   (In) Short

    Public Property ReportNegNumbersFormat() As Short
        Get
            ReportNegNumbersFormat = mfrmReportOptions.ReportNegNumbersFormat
        End Get
        Set(value As Short)
            miNegNumbers = value
        End Set
    End Property

    'SystemName
    '   Turn off the cents in the display of the report numbers
    'Parameters
    '   (In) Boolean

    Public Property ReportNumbersNoCents() As Boolean
        Get
            ReportNumbersNoCents = mfrmReportOptions.ReportNumbersNoCents
        End Get
        Set(value As Boolean)
            mbNumbersNoCents = value
        End Set
    End Property

    Public WriteOnly Property PreserveReportSecurity() As Boolean
        Set(value As Boolean)
            mbPreserveReportSecurity = value
        End Set
    End Property

    ''' <summary>
    ''' These write-only setters replace the shared service objects, such as mcMisc and mcODBC, that
    ''' the two database methods below call.
    ''' </summary>
    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            mcMisc = Value
        End Set
    End Property

    Public WriteOnly Property NGBizModel() As BusinessModel.MITAREXBizModel
        Set(Value As BusinessModel.MITAREXBizModel)
            mcBizModel = Value
        End Set
    End Property

    Public WriteOnly Property NGSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
        Set(Value As GalraNo.Epm.Components.Security.MITAREXSecurity)
            mcSecurity = Value
        End Set
    End Property

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = Value
        End Set
    End Property

    Public WriteOnly Property MMODBCRS() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBCRS = Value
        End Set
    End Property

    Public WriteOnly Property MMPlayBook() As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
        Set(Value As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
            mcPlaybook = Value
        End Set
    End Property

    Public WriteOnly Property MMEventsSettings() As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
        Set(Value As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
            mcEventSettings = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As Short
        Set(value As Short)
            miMode = value
        End Set
    End Property

    Public WriteOnly Property TempTblType() As Byte
        Set(value As Byte)
            myTempTblType = value
        End Set
    End Property


    Public WriteOnly Property DisplayForm() As Byte
        Set(value As Byte)
            myForm = value
        End Set
    End Property

    ''' <summary>
    ''' Constant codes 1, 2 and 3, named for the options, head/foot and save forms; they read no
    ''' state.
    ''' </summary>
    Public ReadOnly Property ModeReportOptions() As Byte
        Get
            ModeReportOptions = 1
        End Get
    End Property

    Public ReadOnly Property ModeReportHeadFoot() As Byte
        Get
            ModeReportHeadFoot = 2
        End Get
    End Property

    Public ReadOnly Property ModeReportSave() As Byte
        Get
            ModeReportSave = 3
        End Get
    End Property

    ''' <summary>
    ''' mmModeNew and mmModeOpen return the constants 1 and 2 and read no state.
    ''' </summary>
    Public ReadOnly Property mmModeNew() As Byte
        Get
            mmModeNew = 1
        End Get
    End Property

    Public ReadOnly Property mmModeOpen() As Byte
        Get
            mmModeOpen = 2
        End Get
    End Property

    Public WriteOnly Property MemReportSecurityAllowedType() As String
        Set(value As String)
            msSecurityAllowedType = value
        End Set
    End Property

    Public ReadOnly Property Notification() As Boolean
        Get
            ' Read from the save form like the other save-related getters.
            Notification = mfrmReportSave.Notification
        End Get
    End Property

    'IHD-1659
    Public WriteOnly Property EHRReport() As Boolean
        Set(Value As Boolean)
            mbEHRReport = Value
        End Set
    End Property
#End Region


#Region " Initialize and Terminate "

    ''' <summary>
    ''' Passes the six shared services to the base constructor, with its last two arguments as
    ''' Nothing, then creates this instance's own report-functions helper; the business model, forms
    ''' and report parts are left for the property setters to supply.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                   ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB,
                   ByVal oODBCRS As GalraNo.Epm.Components.Odbc.NGEPMCDB,
                   ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook,
                   ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings,
                   ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        mcReportFunctions = New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions()
    End Sub

#End Region

    ''' <summary>
    ''' Recomputes contract allowed and payment amounts for the charges in the table named by sSQL
    ''' and writes them back. Rows are read into asData as (column, row), each charge goes through
    ''' mcBizModel.GetContractCalculation, and for each success an UPDATE is built and its SQL text
    ''' queued; the queue runs as one batch at the end. Errors are reported through
    ''' mcMisc.MMErrorMsg inside the method, and being a Sub it returns nothing to the caller.
    ''' </summary>
    Public Sub ApplyManagedCareContract(ByVal sSQL As String)
        Dim pasTSTrans() As Epm.Components.Odbc.MITAREXTransTSType
        Dim lCount As Integer
        Dim iFooter As Short
        Dim asData(,) As String
        Dim sSubID As String
        Dim alReply() As Object = Nothing
        Dim lRowCount As Integer
        Dim asContractDetail() As String
        Dim lColumns As Integer
        Dim alColumns() As Object

        Dim oVar As Object

        Dim sSQLTrans As String
        Dim lChargeCount As Integer
        Dim oTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        Try

            oVar = Nothing

            ' Despite its name, sSQL carries a table name, not a statement; the trimmed form is
            ' used as the table in every select and update below.
            sSQLTrans = Trim(sSQL)

            ' Placeholder sizes; DBLoadArray receives asData and lRowCount, and the loops then use
            ' the row count it leaves in lRowCount.
            ReDim asData(1, 1)
            lRowCount = 1

            'cycle through the charges and apply the contract calculation for each if needed
            lChargeCount = 0

            ' Indexes 0 to 7 for GetContractCalculation to fill; this method reads index 1 and
            ' index 3, each multiplied by quantity, and index 4, which becomes
            ' contract_exception_id.
            ReDim asContractDetail(7)

            ' A table name beginning with #CH gets the wide column list with the s_ fields. It
            ' also gets a filter that keeps rows having a multiple-procedure discount code, or
            ' rows having none but flagged percent-of-charge (isnull to '0' treats a null code as
            ' none). Other tables load only the first six columns with no filter.
            If (VB.Left(sSQL, 3) = "#CH") Then
                With oTrans
                    .Init()
                    .Trans = "select "
                    .Table = sSQLTrans
                    ' The first six columns keep the same positions in both branches (1 charge_id,
                    ' 2 contract_allowed, 3 contract_payment, 4 contract_id, 5 use_as_contract_id,
                    ' 6 quantity), and the loop reads them by index; the s_ columns follow from
                    ' position 7.
                    .Columns = "charge_id, contract_allowed, contract_payment, contract_id, use_as_contract_id, quantity, " _
                        & "s_source_id ,s_begin_date_of_service, s_person_id ,s_rendering_id ,s_cpt4_code_id, s_payer_id, s_modifier_1, s_modifier_2, s_modifier_3, s_modifier_4," _
                        & "s_quantity, s_unit_price, s_practice_id, s_service_item_lib_id, s_seq_nbr,s_location_id, s_contract_id ,s_prorate_ind ,s_transfer_nonpar_bal_ind," _
                        & "s_eff_date,s_exp_date,s_allowed_amt_par,s_reimbursed_amt_par,s_reimbursed_amt_nonpar,s_percent_nonpar,s_capitation_ind,s_hcfa_ind,s_refer_ind,s_auth_ind,s_copay," _
                        & "s_co_pay_ind,s_percent_of_charge_ind,s_percent_par,s_mult_proc_discount_code,s_base_cpt4_cd,s_def_cpt4,s_reduction_percent,s_count,s_mul_sequence,s_mul_reduction_percent," _
                        & "s_allowed_amt_par1,s_phys_ind,s_description,s_con_eff_date,s_con_exp_date,s_def_percent_par,s_def_percent_nonpar,s_def_refer_ind,s_def_auth_ind,s_def_capitation_ind,s_def_hcfa_ind," _
                        & "s_def_copay_ind,s_def_deductible_ind,s_delete_ind,s_auto_adj_ind,s_def_auto_adj_trans_code_id,s_pos_auto_adj_ind,s_rendering_blank_par_ind,s_con_prorate_ind,s_create_zero_ind," _
                        & "s_def_copay_origin,s_def_copay_all_lineitems_ind,s_adj_allowed_amt_ind,s_copay_quantity_ind,s_con_cpt4"
                    .Where = "where ((isnull(s_mult_proc_discount_code,'0') = '0' and s_percent_of_charge_ind = 'Y') or isnull(s_mult_proc_discount_code,'0') <> '0') "
                    ' Columns 2 and 3 load as money and column 6 as an integer, so CInt on column
                    ' 6 below receives an integer string.
                    .FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                    .FormatCol(3) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                    .FormatCol(6) = Epm.Components.Odbc.TransTypeFormat.mmFormatInt
                End With

                iFooter = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, lColumns, lRowCount, alColumns))

                ' Only this branch hands the business model the whole loaded array, and before
                ' each calculation the current row index and report-mode flag; the plain branch
                ' sets none of these.
                mcBizModel.asSQLData = asData

                For lCount = 1 To lRowCount

                    'determine the subscriber - do this look once to improve performance
                    'UPDATED PER IHD-307: Avoid further contract processing when the CPT4 code does not match contract

                    If (Trim(asData(4, lCount)) = Trim(asData(5, lCount))) Then
                        ' When contract_id equals use_as_contract_id after trimming, no separate
                        ' ID is passed (Nothing); otherwise use_as_contract_id is passed. For
                        ' example, 'C1' and 'C1 ' give Nothing, while 'C1' and 'C2' pass 'C2'.
                        sSubID = Nothing
                    Else
                        sSubID = Trim(asData(5, lCount))
                    End If

                    mcBizModel.iCount = lCount

                    mcBizModel.bReportMode = True
                    'replacing below if - IHD-3042
                    If (mcBizModel.GetContractCalculation(asData(1, lCount), sSubID, asContractDetail)) Then

                        'save this to the db
                        With oTrans
                            .Init()
                            .Trans = "UPDATE"
                            .Table = sSQLTrans
                            ' Single quotes in charge_id are doubled so the literal stays intact:
                            ' A'1 becomes 'A''1'.
                            .Where = "where charge_id = '" & Replace(asData(1, lCount), "'", "''") & "'"
                            .VarColumns = "contract_exception_id, contract_allowed, contract_payment"
                            .Vars(1) = Trim(asContractDetail(4))
                            ' Totals are quantity times the returned figure. Quantity '2' and
                            ' asContractDetail(1) '45.5' give CStr(2 * 45.5) = "91". A non-numeric
                            ' value raises an exception that the Catch turns into a message.
                            .Vars(2) = CStr(CInt(asData(6, lCount)) * CDbl(asContractDetail(1)))
                            .Vars(3) = CStr(CInt(asData(6, lCount)) * CDbl(asContractDetail(3)))
                            .VarFormat(1) = Epm.Components.Odbc.TransTypeFormat.mmString
                            .VarFormat(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                            .VarFormat(3) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                            ' With GenSQL set, the statement text is afterwards read from
                            ' oTrans.Sql and queued for the batch.
                            .GenSQL = True
                            iFooter = mcODBC.DBTransSingle(alReply, oTrans, oVar)
                        End With


                        lChargeCount = lChargeCount + 1

                        ' Slots start at 1 and grow by one per successful charge, so index 0 stays
                        ' empty; when no charge succeeds the array stays Nothing and the batch
                        ' below is skipped.
                        ReDim Preserve pasTSTrans(lChargeCount)
                        pasTSTrans(lChargeCount) = New Epm.Components.Odbc.MITAREXTransTSType
                        pasTSTrans(lChargeCount).Sql = oTrans.Sql

                    End If

                Next lCount
            Else
                ' Same per-row logic as the #CH branch, but without the filter and without setting
                ' the business model's array, row index or report-mode flag.
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = sSQLTrans
                    .Columns = "charge_id, contract_allowed, contract_payment, contract_id, use_as_contract_id, quantity "
                    ' An empty Where selects every row of the table.
                    .Where = vbNullString
                    .FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                    .FormatCol(3) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                    .FormatCol(6) = Epm.Components.Odbc.TransTypeFormat.mmFormatInt

                End With
                iFooter = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, lColumns, lRowCount, alColumns))

                For lCount = 1 To lRowCount

                    'determine the subscriber - do this look once to improve performance
                    'UPDATED PER IHD-307: Avoid further contract processing when the CPT4 code does not match contract

                    If (Trim(asData(4, lCount)) = Trim(asData(5, lCount))) Then
                        sSubID = Nothing
                    Else
                        sSubID = Trim(asData(5, lCount))
                    End If

                    If (mcBizModel.GetContractCalculation(asData(1, lCount), sSubID, asContractDetail)) Then

                        'save this to the db
                        With oTrans
                            .Init()
                            .Trans = "UPDATE"
                            .Table = sSQLTrans
                            .Where = "where charge_id = '" & Replace(asData(1, lCount), "'", "''") & "'"
                            .VarColumns = "contract_exception_id, contract_allowed, contract_payment"
                            .Vars(1) = Trim(asContractDetail(4))
                            .Vars(2) = CStr(CInt(asData(6, lCount)) * CDbl(asContractDetail(1)))
                            .Vars(3) = CStr(CInt(asData(6, lCount)) * CDbl(asContractDetail(3)))
                            .VarFormat(1) = Epm.Components.Odbc.TransTypeFormat.mmString
                            .VarFormat(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                            .VarFormat(3) = Epm.Components.Odbc.TransTypeFormat.mmFormatMoney
                            .GenSQL = True
                            iFooter = mcODBC.DBTransSingle(alReply, oTrans, oVar)
                        End With


                        lChargeCount = lChargeCount + 1

                        ReDim Preserve pasTSTrans(lChargeCount)
                        pasTSTrans(lChargeCount) = New Epm.Components.Odbc.MITAREXTransTSType
                        pasTSTrans(lChargeCount).Sql = oTrans.Sql

                    End If

                Next lCount
            End If

            'execute sql statements now for performance and to prevent hanging of db items lower in table (i.e. other users)
            'need to execute these simultaneously to prevent other users from selecting from a partially updated table
            If Not (VB.IsNothing(pasTSTrans)) Then

                ' Runs every queued update in one call; any return other than -1 is handed to
                ' mcMisc.ReRaiseError.
                iFooter = mcODBC.DBExecManyTS(pasTSTrans, False, False)
                If iFooter <> -1 Then
                    mcMisc.ReRaiseError()
                End If

            End If

        Catch ex As Exception
            ' Reports with the VB Err object, class name and method name. An exception inside the
            ' loop, such as a failed CInt or CDbl conversion, skips the batch because it sits
            ' after the loop in the same Try.
            mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "ApplyManagedCareContract")
        End Try
    End Sub

    ''' <summary>
    ''' Finds open appointment slots for every event, location and resource combination chosen
    ''' through the temp-table descriptors, and inserts them using the caller's INSERT prefix sSQL.
    ''' It returns the last status it received, where -1 marks success. A slot query or insert batch
    ''' returning anything else ends the run at once with that value, and a runtime error returns 0.
    ''' </summary>
    Public Function ExecFirstThirdAvailAppointment(ByVal sSQL As String, ByVal acTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo, ByVal acFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields) As Integer

        Dim asEventData(,) As String
        Dim sEventID As String = Nothing
        Dim sDuration As String = Nothing
        Dim sLocationID As String = Nothing
        Dim sResourceID As String = Nothing

        Dim lEventRow As Integer
        Dim lEventRows As Integer
        Dim iCols As Short

        Dim lLocationCtr As Integer
        Dim lLocCol As Short
        Dim lLocRows As Integer
        Dim asLocData(,) As String

        Dim lResourceCtr As Integer
        Dim lRCol As Short
        Dim lRRows As Integer
        Dim asRData(,) As String

        Dim oTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        Dim lTempTbl As Integer
        Dim sToday As String = Nothing
        Dim asTSData(,) As String
        Dim lTSCols As Integer
        Dim lTSRows As Integer
        Dim sOverrideDuration As String = Nothing
        Dim lInsert As Integer
        Dim oResults As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim pasTSAppts() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing

        ReDim asTSData(1, 1)

        On Error GoTo ErrorHandler

        ReDim asEventData(1, 1)
        ReDim asLocData(1, 1)
        ReDim asRData(1, 1)

        ' Today's date as YYYYMMDD from the database component starts the search window; the end
        ' date is fixed at 20991231.
        sToday = mcODBC.DBGetDateTime("YYYYMMDD")


        '***********************************************************
        'STAGE 1: POPULATE ARRAYS
        '***********************************************************

        For lTempTbl = 1 To UBound(acTempTbls)
            'UPDATED PER IHD-61 (brought in from PB version)
            If acTempTbls(lTempTbl).TempTblType = 4 Then 'events

                ' Descriptors are read from index 1, so index 0 is skipped. Type 4 is events, 12
                ' locations and 3 resources. TempTblAll loads every active row for the practice;
                ' otherwise the IDs in the temp table are used. When two descriptors share a type,
                ' the later one replaces the earlier array.
                If acTempTbls(lTempTbl).TempTblAll Then
                    'insert into filter order
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "events"
                        .Columns = "event_id, duration"
                        ' A null delete_ind or any value other than 'Y' counts as active.
                        .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and (delete_ind IS NULL OR delete_ind <> 'Y')"
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asEventData, iCols, lEventRows, Nothing))

                Else
                    With oTrans
                        .Init()
                        .Trans = "select"
                        ' Joining the temp table to events supplies each listed event's duration,
                        ' so the columns match the all-events query: 1 is the ID and 2 is the
                        ' duration.
                        .Table = acTempTbls(lTempTbl).TempTblName & " t, events e"
                        .Columns = "t.event_id, e.duration"
                        .Where = "where t.event_id = e.event_id"
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asEventData, iCols, lEventRows, Nothing))

                End If
            End If

            If (acTempTbls(lTempTbl).TempTblType = 12) Then 'locations

                If acTempTbls(lTempTbl).TempTblAll Then

                    With oTrans
                        .Init()
                        .Trans = "select"
                        ' Keeps only locations linked to the current practice through
                        ' practice_location_xref that are marked schedulable and not deleted.
                        .Table = "location_mstr l inner join practice_location_xref lpx " &
                                 "on lpx.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND lpx.location_id = l.location_id "
                        .Columns = "l.location_id"
                        .Where = "where l.location_schedulable_ind='Y' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asLocData, lLocCol, lLocRows, Nothing))

                Else

                    With oTrans
                        .Init()
                        .Trans = "select"
                        ' No Where is set, so every location ID in the temp table is used.
                        .Table = acTempTbls(lTempTbl).TempTblName
                        .Columns = "location_id"
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asLocData, lLocCol, lLocRows, Nothing))

                End If
            End If

            If (acTempTbls(lTempTbl).TempTblType = 3) Then 'resources
                If acTempTbls(lTempTbl).TempTblAll Then
                    'insert into filter order
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "resources"
                        .Columns = "resource_id"
                        .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and (delete_ind IS NULL OR delete_ind <> 'Y')"
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asRData, lRCol, lRRows, Nothing))

                Else
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = acTempTbls(lTempTbl).TempTblName
                        .Columns = "resource_id"
                    End With

                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asRData, lRCol, lRRows, Nothing))

                End If
            End If
        Next

        '***********************************************************
        'STAGE 2: POPULATE SCHEDULED TABLE
        '***********************************************************
        For lEventRow = 1 To lEventRows

            '=============
            'get event id
            sEventID = asEventData(1, lEventRow)
            ' The event's base duration; it is reset for each resource below, so an override never
            ' carries over to the next resource.
            sDuration = asEventData(2, lEventRow)

            '=============
            'get locations
            For lLocationCtr = 1 To lLocRows

                sLocationID = asLocData(1, lLocationCtr)

                '=============
                'get resources
                For lResourceCtr = 1 To lRRows

                    sResourceID = asRData(1, lResourceCtr)

                    ' A Nothing or empty result counts as no override, because VB compares a
                    ' String to Nothing as if it were an empty string.
                    sOverrideDuration = GetOverrideDuration(sEventID, sResourceID)

                    If (sOverrideDuration <> Nothing) Then
                        ' An override applies only to this resource. Other resources use the
                        ' event's own duration.
                        sDuration = sOverrideDuration
                    Else
                        sDuration = asEventData(2, lEventRow)
                    End If
                    '===============
                    'for each resource execute proc 
                    With oResults
                        .Init()
                        ' The procedure runs once per event, location and resource, so 2 events, 3
                        ' locations and 4 resources make 24 calls. The parameters cover today to
                        ' 20991231, from 0000 to 2345, on all seven weekdays (1 to 7), with a
                        ' result count of 3.
                        .Procedure.ProcedureName = "ng_get_time_slots"
                        .Procedure.AddParmVar("pi_duration", sDuration, 0)
                        .Procedure.AddParmVar("pi_resource_id", sResourceID, 0)
                        .Procedure.AddParmVar("pi_practice_id", mcMisc.PracticeID, 0)
                        .Procedure.AddParmVar("pi_location_ids", sLocationID, 0)
                        .Procedure.AddParmVar("pi_start_date", sToday, 0)
                        .Procedure.AddParmVar("pi_end_date", "20991231", 0)
                        .Procedure.AddParmVar("pi_start_time", "0000", 0)
                        .Procedure.AddParmVar("pi_end_time", "2345", 0)
                        .Procedure.AddParmVar("pi_event_id", sEventID, 0)
                        .Procedure.AddParmVar("pi_result_count", "3", 0)
                        .Procedure.AddParmVar("pi_sun", "1", 0)
                        .Procedure.AddParmVar("pi_mon", "2", 0)
                        .Procedure.AddParmVar("pi_tue", "3", 0)
                        .Procedure.AddParmVar("pi_wed", "4", 0)
                        .Procedure.AddParmVar("pi_thu", "5", 0)
                        .Procedure.AddParmVar("pi_fri", "6", 0)
                        .Procedure.AddParmVar("pi_sat", "7", 0)
                        .OrderBy = "appt_date, begintime"

                    End With

                    ' Slots load into asTSData ordered by appt_date then begintime, through the
                    ' named temp result table. A status other than -1 is returned at once, and
                    ' inserts already executed for earlier combinations stay in place.
                    ExecFirstThirdAvailAppointment = mcMisc.Process(mcODBC.LoadSPResultsArray(oResults, asTSData, lTSCols, lTSRows, "TTng_get_time_slots"))

                    If ExecFirstThirdAvailAppointment <> -1 Then
                        Exit Function
                    End If

                    ' Only results with at least three slots lead to an insert; because of the
                    ' ordering, row 3 is the third-earliest slot.
                    If (lTSRows >= 3) Then
                        For lInsert = 3 To lTSRows

                            ReDim Preserve pasTSAppts(1)
                            pasTSAppts(1) = New Epm.Components.Odbc.MITAREXTransTSType
                            ' The values are slot columns 1, 3 and 4 plus the event ID, each with
                            ' quotes doubled, so sSQL must end just before the VALUES keyword, for
                            ' example an INSERT INTO table (columns) prefix.
                            pasTSAppts(1).Sql = sSQL & " values('" & Replace(asTSData(1, lInsert), "'", "''") & "', '" & Replace(asTSData(3, lInsert), "'", "''") & "', '" & Replace(asTSData(4, lInsert), "'", "''") & "', '" & Replace(sEventID, "'", "''") & "')"

                        Next lInsert

                        ' The insert batch is checked like the query: anything other than -1 is
                        ' returned straight away.
                        ExecFirstThirdAvailAppointment = mcODBC.DBExecManyTS(pasTSAppts, False, False)
                        If ExecFirstThirdAvailAppointment <> -1 Then
                            Exit Function
                        End If
                    End If
                Next lResourceCtr
            Next lLocationCtr


        Next lEventRow

        ' A normal finish keeps the last status assigned. With no matching descriptors that is 0,
        ' and with no combinations to process it is the status of the last list load.
        Exit Function

ErrorHandler:
        ' After the message, the function returns 0, so an earlier -1 does not let the run
        ' continue.
        mcMisc.MMErrorMsg(VB.Err, TypeName(Me), "ExecFirstThirdAvailAppointment")
        ExecFirstThirdAvailAppointment = 0
    End Function

End Class
