' Fills the lookup controls of the referral entry form: the type-of-service combo, a fixed list of
' event qualifiers, the rendering provider combo and the refer-to provider search. Three routines
' follow one pattern. They build an Odbc.MITAREXTransType transaction, run it through mcODBC
' inside mcMisc.Process, and keep a debug section string so any error message names the step that
' failed. On error each reports through mcMisc.MMErrorMsg and then falls into a shared exit block.
' Only the rendering and refer-to routines also log through MMLogEligRefError and call
' mcMisc.ReRaiseError at exit.
#Region "Option Statements"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports Statements"

Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components
Imports System.Text

#End Region

Partial Friend Class frmNewReferralEntry
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Set the properties of Property Tector"

#End Region

#Region "Controls"

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Binds cboTypeOfService to a code list. Slot 1 of masError holds the combo, and index 1 of
    ''' CodeListFile and CodeListFileFormat describes that same slot, so DBSetMaxLengths can pair
    ''' the control with its lookup table.
    ''' </summary>
    Private Sub MMGetTypeOfService()

        Dim mvarError As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim mlError As Short
        Dim masError() As Object

        Dim msDebugSection As New StringBuilder(String.Empty)
        ' Each step overwrites msDebugSection before it starts, so on failure the handler reports
        ' the last step begun.
        On Error GoTo MMErrorHandler

        msDebugSection.Clear().Append("  Section :-  " & _
            "Initializing transaction ")
        mvarError = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' ReDim (1) gives slots 0 and 1. Only slot 1 is filled, matching the 1-based index used
        ' for the code list settings below.
        ReDim masError(1)

        msDebugSection.Clear().Append("  Section :-  " & _
            "Preparing transaction ")

        '
        '<step 1> Preparing Transaction
        '

        With mvarError

            .Init()

            ''Setting the type of the transaction
            .Trans = "SELECT"

            ''Setting the name of table to be used
            .Table = "provider_elig_ref_scp_mstr"

            'Setting Name of Column to be used and looking it up on looking table
            masError(1) = cboTypeOfService
            .CodeListFile(1) = "ct_elig_ref_srv_typ_code"
            .CodeListFileFormat(1) = Odbc.TransTypeFormat.CODE_OR_FULL

        End With

        '
        '<step 2> Processing Transaction
        '
        msDebugSection.Clear().Append("  Section :-  " & _
            "Processing transaction ")

        'Looking up the code list file and do max length check
        '
        mlError = mcMisc.Process(mcODBC.DBSetMaxLengths(masError, mvarError, Nothing))

        ' On success, jumps past the handler so that the cleanup at MMExit runs on both paths.
        GoTo MMExit

        'Error handler
MMErrorHandler:

        ' The method name and section text are joined with no separator. No ReRaiseError follows
        ' here, so this routine reports the error and returns normally.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMGetTypeOfService" & _
            msDebugSection.ToString())

MMExit:

        'Clearing memory
        mvarError = Nothing
        masError = Nothing

    End Sub

    ''' <summary>
    ''' Adds seven fixed entries. The third argument is the displayed text and the last is the code
    ''' kept with the item, as in the provider combo below. Each call appends, so a second call
    ''' would duplicate the entries.
    ''' </summary>
    Private Sub MMGetEventQualifiers()

        cboEventQualifier.ListItems.Add(-1, Nothing, "Accident Date", Nothing, Nothing, Nothing, False,
                                       True, "439")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Last Menstrual Period Date", Nothing, Nothing, Nothing,
                                       False, True, "484")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Estimated Date of Birth", Nothing, Nothing, Nothing,
                                       False, True, "ABC")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Onset of Current Symptons or Illness Date", Nothing, Nothing, Nothing,
                                      False, True, "431")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Event Date", Nothing, Nothing, Nothing,
                                      False, True, "AAH")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Admission Date", Nothing, Nothing, Nothing,
                                      False, True, "435")
        cboEventQualifier.ListItems.Add(-1, Nothing, "Discharge Date", Nothing, Nothing, Nothing,
                                      False, True, "096")

        ' Index 0 is "Accident Date" only when the list was empty before this routine ran.
        cboEventQualifier.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Loads attending, non-deleted providers of the current practice into cboRendering, keyed by
    ''' provider_id and showing the description.
    ''' </summary>
    Private Sub MMGetRenderingProvider()

        '........................................................................
        'This procedure fills up the combo box with list of Rendering provider 
        '........................................................................

        Dim mvarError As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim mlError As Short
        Dim mlOffset As Short
        Dim mlCount As Short
        Dim mlCurrent As Integer
        Dim masError(1) As Object
        ' DBLoadArray fills masList as (column, row). Column 1 is provider_id and column 2 is
        ' description, both in the order given by .Columns, and rows run from 1 to mlCurrent.
        Dim masList(,) As String

        Dim msDebugSection As New StringBuilder(String.Empty)
        On Error GoTo MMErrorHandler

        msDebugSection.Clear().Append("  Section :-  " & _
            "Initializing transaction ")
        mvarError = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        masList = Nothing

        msDebugSection.Clear().Append("  Section :-  " & _
           "Preparing transaction ")
        '
        '<step 1> Preparing Transaction
        '
        With mvarError

            .Init()

            ''Setting the type of the transaction
            .Trans = "Select"

            ''Setting the name of table to be used
            If mcLicense.Definitions.Limits(GalraNo.Shared.Licensing.License.Limit.PRODUCTS).LimitValue <> Nothing Then
                ' When the PRODUCTS license limit has a value, license_detail is joined. Only
                ' providers whose id, converted to varchar(36) by GetDBConvert, appears as a
                ' limit_value for product 'RTS' are then listed.
                .Table = "provider_practice_mstr,provider_mstr,license_detail"
                ' The Where text carries its own "where" keyword. Both branches filter on
                ' practice, attending_ind = 'Y', and delete_ind being null or not 'Y' in both
                ' provider tables.
                .Where = "where practice_id = '" & mcMisc.PracticeID & "'" & " and attending_ind = 'Y' and " & _
                        "provider_practice_mstr.provider_id = provider_mstr.provider_id and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') " & _
                        " AND " & mcODBC.GetDBConvert("provider_mstr.provider_id", "varchar(36)") & " = license_detail.limit_value AND license_detail.product_id = 'RTS'"
            Else
                ' Without a license limit value, every attending provider of the practice is
                ' listed.
                .Table = "provider_practice_mstr,provider_mstr"
                .Where = "where practice_id = '" & mcMisc.PracticeID & "'" & " and attending_ind = 'Y' and " & _
                        "provider_practice_mstr.provider_id = provider_mstr.provider_id and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') "
            End If

            ' This column order fixes the array indexes read in the loop: 1 is the id and 2 is the
            ' description.
            .Columns = "provider_practice_mstr.provider_id,description"

            .OrderBy = "Order by description"

        End With

        '
        '<step 2> Processing Transaction
        '
        msDebugSection.Clear().Append("  Section :-  " & _
           "Processing transaction ")

        ' mlCurrent comes back as the number of rows loaded. mlOffset is passed in at its default
        ' of 0.
        mlError = mcMisc.Process(mcODBC.DBLoadArray(mvarError, masList, mlOffset, mlCurrent, _
            Nothing))

        ' With zero rows the combo is left as it was. Otherwise row n adds the trimmed description
        ' as text and the trimmed provider_id as the item code.
        If mlCurrent > 0 Then

            'Adding the records to the combo box
            For mlCount = 1 To mlCurrent

                'Adding the records to the combo box            
                cboRendering.ListItems.Add(-1, Nothing, Trim(masList(2, mlCount)),
                              Nothing, Nothing, Nothing, False,
                              True, Trim(masList(1, mlCount)))
            Next
        End If

        GoTo MMExit

        'Error handler
MMErrorHandler:

        ' Records the referral context (reference, person, payer, relation and mode) before
        ' showing the message, so the failure is tied to this referral.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, _
            "Problem with getting rendering provider", "MMGetRenderingProvider", "frmNewReferralEntry", mcMisc, mcODBC)

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMGetRenderingProvider" & _
            msDebugSection.ToString())

' Both paths reach this point. After cleanup, ReRaiseError passes any error that occurred on to
' the calling routine.
MMExit:

        'Clearing memory
        mvarError = Nothing
        Array.Clear(masError, 0, masError.Length)
        masList = Nothing

        'Reraise the error to the parent
        mcMisc.ReRaiseError()

    End Sub

    ''' <summary>
    ''' Sets up the mcReferringToSearch helper that drives the refer-to text box, button and result
    ''' list, and then starts it.
    ''' </summary>
    Private Sub MMGetReferToProvider(ByRef sPayerID As String)

        Dim msDebugSection As New StringBuilder(String.Empty)
        On Error GoTo MMErrorHandler

        msDebugSection.Clear().Append("  Section :-  Checking referral mode ")

        ' The new and view modes get the same setup. Any other mode matches no case, so the search
        ' is left unconfigured and Go is not called.
        Select Case meNewReferralMode

            Case EligRefSearchType.ngEligRefNewReferral
                With mcReferringToSearch

                    msDebugSection.Clear().Append("  Section :-  " &
                                                    "Setting properties of mcReferringToSearch within new referral ")

                    .TextBox = txtReferringTo
                    .Button = cmdReferringTo
                    .ListBox = lstSearch
                    .Timer = tmrSearch
                    .FormCancel = cmdCancel
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    ' Properties assigned after SetDefault take effect over whatever it set, so
                    ' the search settings must stay below this call.
                    .SetDefault()
                    .SelectFromList = False
                    .ListItems = 8
                    .SearchMode = .mmSearchModeBegin
                    ' When the SIGNATURE_SELECTION preference is on, providers must be linked to
                    ' the current practice through practice_mstr_files with type 'PR'. Otherwise
                    ' providers of any practice qualify. Both branches require the referring and
                    ' refer-to flags to be 'Y' and the row not deleted.
                    If mcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.SIGNATURE_SELECTION,
                                                False) = True Then
                        .TransTables = "provider_mstr, practice_mstr_files pmf"
                        .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and provider_type_referring_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y') and mcs_referto_ind = 'Y'"

                    Else
                        .TransTables = "provider_mstr"
                        .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')" & _
                                          " and provider_type_referring_ind = 'Y' and mcs_referto_ind = 'Y'"
                    End If

                    .TransColumns = "provider_id,description"
                    ' Each search reads at most 30 records.
                    .TransMaxRecords = 30
                    .SearchColumn = 1
                    .Columns = 2
                    ' Column 0, provider_id, has width 0, so only the description is visible while
                    ' the id stays available for the selected row.
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 1000
                    .SearchListForceRead = True
                    ' Starts the search using all the settings above, so any new setting must be
                    ' assigned before this call.
                    .Go()

                End With

            ' Same setup as the new-referral case. A change made to one branch must be repeated
            ' here to keep the two modes consistent.
            Case EligRefSearchType.ngEligRefViewReferral
                With mcReferringToSearch

                    msDebugSection.Clear().Append("  Section :-  " & _
                                                    "Setting properties of mcReferringToSearch within VIEW referral ")

                    .TextBox = txtReferringTo
                    .Button = cmdReferringTo
                    .ListBox = lstSearch
                    .Timer = tmrSearch
                    .FormCancel = cmdCancel
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .SetDefault()
                    .SelectFromList = False
                    .ListItems = 8
                    .SearchMode = .mmSearchModeBegin
                    If mcODBC.GetEnterprisePref(App.EnterprisePreferenceKeyID.SIGNATURE_SELECTION,
                                                False) = True Then
                        .TransTables = "provider_mstr, practice_mstr_files pmf"
                        .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and provider_type_referring_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y') and mcs_referto_ind = 'Y'"

                    Else
                        .TransTables = "provider_mstr"
                        .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')" & _
                                          " and provider_type_referring_ind = 'Y' and mcs_referto_ind = 'Y'"
                    End If

                    .TransColumns = "provider_id,description"
                    .TransMaxRecords = 30
                    .SearchColumn = 1
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 1000
                    .SearchListForceRead = True
                    .Go()

                End With

        End Select

        GoTo MMExit

        'Error handler
MMErrorHandler:

        ' Logs the referral context before the message box, as in the rendering provider routine.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, _
            "Problem with getting referred to Provider", "MMGetReferToProvider", "frmNewReferralEntry", mcMisc, mcODBC)

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMGetReferToProvider" & _
            msDebugSection.ToString())

' Errors caught above are re-raised here to the calling routine after being logged and shown.
MMExit:

        'Reraise the error to the parent
        mcMisc.ReRaiseError()

    End Sub

#End Region

End Class
