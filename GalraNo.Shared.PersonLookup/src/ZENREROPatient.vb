' Holds one patient record for a person within the current practice as string and integer
' properties, and fills them from the database. A caller sets PersonID and then calls
' PopulateProperties, which queries the patient table by that ID and gcMisc.PracticeID and copies
' each column of the single matching row into the backing fields. When no row or more than one row
' matches, every field is reset, and more than one row also raises a message box. Property setters
' change only the in-memory copy; nothing in this class writes back to the database.
Imports System.Text

Public Class ZENREROPatient

    ''' <summary>
    ''' Each field backs the property of the same name and is set only by PopulateProperties or that
    ''' property's setter; string fields hold the text form of their column.
    ''' </summary>
    Private msEnterpriseID As String
    Private msPracticeID As String
    ''' <summary>
    ''' msPersonID is the key PopulateProperties queries by, and that same method overwrites or
    ''' clears it.
    ''' </summary>
    Private msPersonID As String
    Private msFirstOfficeVisit As String
    Private msLastOfficeVisit As String
    Private msNextOfficeVisit As String
    Private msPharmacyCode1 As String
    Private msPharmacyCode2 As String
    Private msDefaultLocation As String
    ''' <summary>
    ''' Integer fields are filled through TryParse, so a NULL or non-numeric column leaves 0, and a
    ''' reset record also reads 0.
    ''' </summary>
    Private mlPrivacyLevel As Integer
    Private msSuppressBillingInd As String
    Private msPreferredProvider As String
    Private msFinancialClass As String
    Private msMedRecNbr As String
    Private msGuarID As String
    Private msGuarType As String
    Private msContactPersonID As String
    Private msUserDefined1 As String
    Private msUserDefined2 As String
    Private msUserDefined3 As String
    Private msUserDefined4 As String
    Private msUserDefined5 As String
    Private msUserDefined6 As String
    Private msUserDefined7 As String
    Private msUserDefined8 As String
    Private msPrintStmtInd As String
    Private msLastLetterDate As String
    Private msRenderingProvID As String
    Private msComanagedInd As String
    Private msComanagedProvID As String
    Private msMrktPlanID As String
    Private msMrktSourceID As String
    Private msMrktSourceType As String
    Private msMrktComments As String
    Private msReferringProvID As String
    Private msLastPrintStatementDate As String
    Private msPrivacyNoticeCodes As String
    Private msPrivacyNoticeNotes As String
    Private msPrivacyNoticeIssued As String
    Private msPrivacyNoticeReceived As String
    Private mlCreatedBy As Integer
    Private msCreateTimestamp As String
    Private mlModifiedBy As Integer
    Private msModifyTimestamp As String
    Private msTimeStamp As String
    Private msEnrollStatus As String

    ''' <summary>
    ''' Filled from enterprise_id on a successful load and reset to Nothing when no single row
    ''' matches.
    ''' </summary>
    Public Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the brilelix_enrollment column.
    ''' </summary>
    Public Property EnrollStatus() As String
        Get
            EnrollStatus = msEnrollStatus
        End Get
        Set(ByVal Value As String)
            msEnrollStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Overwritten with the row's practice_id after a load; the query filters on gcMisc.PracticeID,
    ''' so setting this property beforehand does not change which row is read.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Set this before PopulateProperties; an empty or whitespace value makes that method return
    ''' without changing anything.
    ''' </summary>
    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from first_office_enc_date as text; a NULL column gives an empty string.
    ''' </summary>
    Public Property FirstOfficeVisit() As String
        Get
            FirstOfficeVisit = msFirstOfficeVisit
        End Get
        Set(ByVal Value As String)
            msFirstOfficeVisit = Value
        End Set
    End Property

    ''' <summary>
    ''' LastOfficeVisit and NextOfficeVisit come from last_office_enc_date and next_office_enc_date,
    ''' held as text rather than dates, so any date arithmetic needs parsing first.
    ''' </summary>
    Public Property LastOfficeVisit() As String
        Get
            LastOfficeVisit = msLastOfficeVisit
        End Get
        Set(ByVal Value As String)
            msLastOfficeVisit = Value
        End Set
    End Property

    Public Property NextOfficeVisit() As String
        Get
            NextOfficeVisit = msNextOfficeVisit
        End Get
        Set(ByVal Value As String)
            msNextOfficeVisit = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from pharmacy_code_1_id; PharmacyCode2 likewise comes from pharmacy_code_2_id.
    ''' </summary>
    Public Property PharmacyCode1() As String
        Get
            PharmacyCode1 = msPharmacyCode1
        End Get
        Set(ByVal Value As String)
            msPharmacyCode1 = Value
        End Set
    End Property

    Public Property PharmacyCode2() As String
        Get
            PharmacyCode2 = msPharmacyCode2
        End Get
        Set(ByVal Value As String)
            msPharmacyCode2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from default_location_id.
    ''' </summary>
    Public Property DefaultLocation() As String
        Get
            DefaultLocation = msDefaultLocation
        End Get
        Set(ByVal Value As String)
            msDefaultLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads 0 both when the stored value is 0 and when it is NULL, non-numeric, or the lookup
    ''' found no single row.
    ''' </summary>
    Public Property PrivacyLevel() As Integer
        Get
            PrivacyLevel = mlPrivacyLevel
        End Get
        Set(ByVal Value As Integer)
            mlPrivacyLevel = Value
        End Set
    End Property

    Public Property SuppressBillingInd() As String
        Get
            SuppressBillingInd = msSuppressBillingInd
        End Get
        Set(ByVal Value As String)
            msSuppressBillingInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from preferred_provider_id.
    ''' </summary>
    Public Property PreferredProvider() As String
        Get
            PreferredProvider = msPreferredProvider
        End Get
        Set(ByVal Value As String)
            msPreferredProvider = Value
        End Set
    End Property

    Public Property FinancialClass() As String
        Get
            FinancialClass = msFinancialClass
        End Get
        Set(ByVal Value As String)
            msFinancialClass = Value
        End Set
    End Property

    Public Property MedRecNbr() As String
        Get
            MedRecNbr = msMedRecNbr
        End Get
        Set(ByVal Value As String)
            msMedRecNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' GuarID and GuarType are read from guar_id and guar_type independently; nothing here checks
    ''' that they agree.
    ''' </summary>
    Public Property GuarID() As String
        Get
            GuarID = msGuarID
        End Get
        Set(ByVal Value As String)
            msGuarID = Value
        End Set
    End Property

    Public Property GuarType() As String
        Get
            GuarType = msGuarType
        End Get
        Set(ByVal Value As String)
            msGuarType = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from contact_person_id; only the ID is held, not the contact's details.
    ''' </summary>
    Public Property ContactPersonID() As String
        Get
            ContactPersonID = msContactPersonID
        End Get
        Set(ByVal Value As String)
            msContactPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' UserDefined1 to UserDefined8 are read from user_defined1 to user_defined8; their order in
    ''' the SELECT list does not matter because each is read by column name.
    ''' </summary>
    Public Property UserDefined1() As String
        Get
            UserDefined1 = msUserDefined1
        End Get
        Set(ByVal Value As String)
            msUserDefined1 = Value
        End Set
    End Property

    Public Property UserDefined2() As String
        Get
            UserDefined2 = msUserDefined2
        End Get
        Set(ByVal Value As String)
            msUserDefined2 = Value
        End Set
    End Property

    Public Property UserDefined3() As String
        Get
            UserDefined3 = msUserDefined3
        End Get
        Set(ByVal Value As String)
            msUserDefined3 = Value
        End Set
    End Property

    Public Property UserDefined4() As String
        Get
            UserDefined4 = msUserDefined4
        End Get
        Set(ByVal Value As String)
            msUserDefined4 = Value
        End Set
    End Property

    Public Property UserDefined5() As String
        Get
            UserDefined5 = msUserDefined5
        End Get
        Set(ByVal Value As String)
            msUserDefined5 = Value
        End Set
    End Property

    Public Property UserDefined6() As String
        Get
            UserDefined6 = msUserDefined6
        End Get
        Set(ByVal Value As String)
            msUserDefined6 = Value
        End Set
    End Property

    Public Property UserDefined7() As String
        Get
            UserDefined7 = msUserDefined7
        End Get
        Set(ByVal Value As String)
            msUserDefined7 = Value
        End Set
    End Property

    Public Property UserDefined8() As String
        Get
            UserDefined8 = msUserDefined8
        End Get
        Set(ByVal Value As String)
            msUserDefined8 = Value
        End Set
    End Property

    Public Property PrintStmtInd() As String
        Get
            PrintStmtInd = msPrintStmtInd
        End Get
        Set(ByVal Value As String)
            msPrintStmtInd = Value
        End Set
    End Property

    Public Property LastLetterDate() As String
        Get
            LastLetterDate = msLastLetterDate
        End Get
        Set(ByVal Value As String)
            msLastLetterDate = Value
        End Set
    End Property

    Public Property RenderingProvID() As String
        Get
            RenderingProvID = msRenderingProvID
        End Get
        Set(ByVal Value As String)
            msRenderingProvID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from co_managed_ind.
    ''' </summary>
    Public Property ComanagedInd() As String
        Get
            ComanagedInd = msComanagedInd
        End Get
        Set(ByVal Value As String)
            msComanagedInd = Value
        End Set
    End Property

    Public Property ComanagedProvID() As String
        Get
            ComanagedProvID = msComanagedProvID
        End Get
        Set(ByVal Value As String)
            msComanagedProvID = Value
        End Set
    End Property

    Public Property MrktPlanID() As String
        Get
            MrktPlanID = msMrktPlanID
        End Get
        Set(ByVal Value As String)
            msMrktPlanID = Value
        End Set
    End Property

    Public Property MrktSourceID() As String
        Get
            MrktSourceID = msMrktSourceID
        End Get
        Set(ByVal Value As String)
            msMrktSourceID = Value
        End Set
    End Property

    Public Property MrktSourceType() As String
        Get
            MrktSourceType = msMrktSourceType
        End Get
        Set(ByVal Value As String)
            msMrktSourceType = Value
        End Set
    End Property

    Public Property MrktComments() As String
        Get
            MrktComments = msMrktComments
        End Get
        Set(ByVal Value As String)
            msMrktComments = Value
        End Set
    End Property

    Public Property ReferringProvID() As String
        Get
            ReferringProvID = msReferringProvID
        End Get
        Set(ByVal Value As String)
            msReferringProvID = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from last_print_statement_date as text.
    ''' </summary>
    Public Property LastPrintStatementDate() As String
        Get
            LastPrintStatementDate = msLastPrintStatementDate
        End Get
        Set(ByVal Value As String)
            msLastPrintStatementDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the privacy_notice_code_id column.
    ''' </summary>
    Public Property PrivacyNoticeCodes() As String
        Get
            PrivacyNoticeCodes = msPrivacyNoticeCodes
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeCodes = Value
        End Set
    End Property

    Public Property PrivacyNoticeNotes() As String
        Get
            PrivacyNoticeNotes = msPrivacyNoticeNotes
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeNotes = Value
        End Set
    End Property

    Public Property PrivacyNoticeIssued() As String
        Get
            PrivacyNoticeIssued = msPrivacyNoticeIssued
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeIssued = Value
        End Set
    End Property

    Public Property PrivacyNoticeReceived() As String
        Get
            PrivacyNoticeReceived = msPrivacyNoticeReceived
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeReceived = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedBy and ModifiedBy are parsed from created_by and modified_by with TryParse, so 0
    ''' stands for NULL, unparseable or reset as well as a stored 0.
    ''' </summary>
    Public Property CreatedBy() As Integer
        Get
            CreatedBy = mlCreatedBy
        End Get
        Set(ByVal Value As Integer)
            mlCreatedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' create_timestamp and modify_timestamp are stored as the text ToString produces, so if the
    ''' columns are dates the format follows the current culture.
    ''' </summary>
    Public Property CreateTimestamp() As String
        Get
            CreateTimestamp = msCreateTimestamp
        End Get
        Set(ByVal Value As String)
            msCreateTimestamp = Value
        End Set
    End Property

    Public Property ModifiedBy() As Integer
        Get
            ModifiedBy = mlModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mlModifiedBy = Value
        End Set
    End Property

    Public Property ModifyTimestamp() As String
        Get
            ModifyTimestamp = msModifyTimestamp
        End Get
        Set(ByVal Value As String)
            msModifyTimestamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from row_timestamp, not modify_timestamp, which backs ModifyTimestamp instead.
    ''' </summary>
    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the single patient row matching msPersonID and gcMisc.PracticeID and copies every
    ''' selected column into the fields. Exactly one row fills every field; zero rows resets them
    ''' silently; more than one row shows a message box and then resets them. Any exception goes to
    ''' gcMisc.MMErrorMsg and is not rethrown, so the caller cannot tell a failed load from a
    ''' successful one, and fields may be partly updated.
    ''' </summary>
    Public Sub PopulateProperties()
        ' The statement is built in pieces only for readability; the result is one fixed SQL
        ' string with no values joined into it.
        Dim sbSQL As New StringBuilder
        Dim lstParams As New List(Of GalraNo.Data.SmartParam)

        Try
            ' Nothing is queried and no field is touched, so values from an earlier load stay in
            ' place.
            If String.IsNullOrWhiteSpace(msPersonID) Then
                Exit Sub
            End If

            ' Both values are bound as named parameters matching @PersonID and @PracticeID in the
            ' WHERE clause; a name mismatch between this list and the SQL text would fail at
            ' execution.
            lstParams.Add(New GalraNo.Data.SmartParam("@PersonID", msPersonID, ParameterDirection.Input))
            lstParams.Add(New GalraNo.Data.SmartParam("@PracticeID", gcMisc.PracticeID, ParameterDirection.Input))
            ' Every column read by name below must appear in this list; if one is missing, Item
            ' throws, the Catch reports it, and fields assigned before that point keep their new
            ' values while the rest keep old ones.
            sbSQL.Append("SELECT enterprise_id, practice_id, person_id, first_office_enc_date, last_office_enc_date, next_office_enc_date, pharmacy_code_1_id, ")
            sbSQL.Append("pharmacy_code_2_id, default_location_id, privacy_level, suppress_billing_ind, preferred_provider_id, financial_class, med_rec_nbr, guar_id, guar_type, contact_person_id, user_defined1, ")
            sbSQL.Append("user_defined2, user_defined3, user_defined4, print_stmt_ind, last_letter_date, rendering_prov_id, co_managed_ind, co_managed_prov_id, mrkt_plan_id, mrkt_source_id, mrkt_source_type, ")
            sbSQL.Append("mrkt_comments, referring_prov_id, last_print_statement_date, privacy_notice_code_id, privacy_notice_notes, privacy_notice_issued, privacy_notice_received, brilelix_enrollment, created_by, ")
            sbSQL.Append("create_timestamp, modified_by, modify_timestamp, row_timestamp, user_defined5, user_defined6, user_defined7, user_defined8 ")
            sbSQL.Append("FROM patient ")
            sbSQL.Append("WHERE person_id = @PersonID and practice_id = @PracticeID")
            ' The Using block disposes the client, the table and the DataTable when it ends,
            ' including when an assignment below throws.
            Using dbWrapper As New GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance), _
                tbDetails As New GalraNo.Data.SmartDataTable(sbSQL.ToString, dbWrapper, lstParams.ToArray), _
                dtDetails As DataTable = tbDetails.DataTable

                ' Example: a person with no patient row in the current practice gives 0 rows and a
                ' silent reset; two rows for the same person and practice give the message and
                ' then the same reset.
                If dtDetails.Rows.Count <> 1 Then
                    If dtDetails.Rows.Count > 1 Then 'invalid number of records
                        gcMisc.ShowMessageBox("Internal error: invalid amount of rows returned when querying the patient table.", MsgBoxStyle.Exclamation, "")
                    End If

                    ' The reset also clears msPersonID, so calling PopulateProperties again right
                    ' away returns early at the whitespace check until PersonID is set again.
                    msEnterpriseID = Nothing
                    msPracticeID = Nothing
                    msPersonID = Nothing
                    msFirstOfficeVisit = Nothing
                    msLastOfficeVisit = Nothing
                    msNextOfficeVisit = Nothing
                    msPharmacyCode1 = Nothing
                    msPharmacyCode2 = Nothing
                    msDefaultLocation = Nothing
                    ' Assigning Nothing to an Integer field stores 0.
                    mlPrivacyLevel = Nothing
                    msSuppressBillingInd = Nothing
                    msPreferredProvider = Nothing
                    msFinancialClass = Nothing
                    msMedRecNbr = Nothing
                    msGuarID = Nothing
                    msGuarType = Nothing
                    msContactPersonID = Nothing
                    msUserDefined1 = Nothing
                    msUserDefined2 = Nothing
                    msUserDefined3 = Nothing
                    msUserDefined4 = Nothing
                    msUserDefined5 = Nothing
                    msUserDefined6 = Nothing
                    msUserDefined7 = Nothing
                    msUserDefined8 = Nothing
                    msPrintStmtInd = Nothing
                    msLastLetterDate = Nothing
                    msRenderingProvID = Nothing
                    msComanagedInd = Nothing
                    msComanagedProvID = Nothing
                    msMrktPlanID = Nothing
                    msMrktSourceID = Nothing
                    msMrktSourceType = Nothing
                    msMrktComments = Nothing
                    msReferringProvID = Nothing
                    msLastPrintStatementDate = Nothing
                    msPrivacyNoticeCodes = Nothing
                    msPrivacyNoticeNotes = Nothing
                    msPrivacyNoticeIssued = Nothing
                    msPrivacyNoticeReceived = Nothing
                    ' msEnrollStatus is reset along with the rest, so EnrollStatus is Nothing
                    ' after a miss.
                    msEnrollStatus = Nothing
                    mlCreatedBy = Nothing
                    msCreateTimestamp = Nothing
                    mlModifiedBy = Nothing
                    msModifyTimestamp = Nothing
                    msTimeStamp = Nothing

                ElseIf dtDetails.Rows.Count = 1 Then

                    ' DBNull.ToString returns an empty string, so a NULL column yields "" here
                    ' while a reset leaves Nothing; callers checking for a missing value need to
                    ' handle both.
                    msEnterpriseID = dtDetails.Rows(0).Item("enterprise_id").ToString
                    msPracticeID = dtDetails.Rows(0).Item("practice_id").ToString
                    ' Replaces the caller's key with the column's text form of person_id.
                    msPersonID = dtDetails.Rows(0).Item("person_id").ToString
                    msFirstOfficeVisit = dtDetails.Rows(0).Item("first_office_enc_date").ToString
                    msLastOfficeVisit = dtDetails.Rows(0).Item("last_office_enc_date").ToString
                    msNextOfficeVisit = dtDetails.Rows(0).Item("next_office_enc_date").ToString
                    msPharmacyCode1 = dtDetails.Rows(0).Item("pharmacy_code_1_id").ToString
                    msPharmacyCode2 = dtDetails.Rows(0).Item("pharmacy_code_2_id").ToString
                    msDefaultLocation = dtDetails.Rows(0).Item("default_location_id").ToString
                    ' TryParse writes straight into mlPrivacyLevel: "3" gives 3, and "" from a
                    ' NULL column gives 0, with the Boolean result ignored.
                    Integer.TryParse(dtDetails.Rows(0).Item("privacy_level").ToString, mlPrivacyLevel)
                    msSuppressBillingInd = dtDetails.Rows(0).Item("suppress_billing_ind").ToString
                    msPreferredProvider = dtDetails.Rows(0).Item("preferred_provider_id").ToString
                    msFinancialClass = dtDetails.Rows(0).Item("financial_class").ToString
                    msMedRecNbr = dtDetails.Rows(0).Item("med_rec_nbr").ToString
                    msGuarID = dtDetails.Rows(0).Item("guar_id").ToString
                    msGuarType = dtDetails.Rows(0).Item("guar_type").ToString
                    msContactPersonID = dtDetails.Rows(0).Item("contact_person_id").ToString
                    msUserDefined1 = dtDetails.Rows(0).Item("user_defined1").ToString
                    msUserDefined2 = dtDetails.Rows(0).Item("user_defined2").ToString
                    msUserDefined3 = dtDetails.Rows(0).Item("user_defined3").ToString
                    msUserDefined4 = dtDetails.Rows(0).Item("user_defined4").ToString
                    msPrintStmtInd = dtDetails.Rows(0).Item("print_stmt_ind").ToString
                    msLastLetterDate = dtDetails.Rows(0).Item("last_letter_date").ToString
                    msRenderingProvID = dtDetails.Rows(0).Item("rendering_prov_id").ToString
                    msComanagedInd = dtDetails.Rows(0).Item("co_managed_ind").ToString
                    msComanagedProvID = dtDetails.Rows(0).Item("co_managed_prov_id").ToString
                    msMrktPlanID = dtDetails.Rows(0).Item("mrkt_plan_id").ToString
                    msMrktSourceID = dtDetails.Rows(0).Item("mrkt_source_id").ToString
                    msMrktSourceType = dtDetails.Rows(0).Item("mrkt_source_type").ToString
                    msMrktComments = dtDetails.Rows(0).Item("mrkt_comments").ToString
                    msReferringProvID = dtDetails.Rows(0).Item("referring_prov_id").ToString
                    msLastPrintStatementDate = dtDetails.Rows(0).Item("last_print_statement_date").ToString
                    msPrivacyNoticeCodes = dtDetails.Rows(0).Item("privacy_notice_code_id").ToString
                    msPrivacyNoticeNotes = dtDetails.Rows(0).Item("privacy_notice_notes").ToString
                    msPrivacyNoticeIssued = dtDetails.Rows(0).Item("privacy_notice_issued").ToString
                    msPrivacyNoticeReceived = dtDetails.Rows(0).Item("privacy_notice_received").ToString
                    msEnrollStatus = dtDetails.Rows(0).Item("brilelix_enrollment").ToString
                    ' Same TryParse pattern as privacy_level: a failed parse leaves 0 in
                    ' mlCreatedBy, and likewise in mlModifiedBy below.
                    Integer.TryParse(dtDetails.Rows(0).Item("created_by").ToString, mlCreatedBy)
                    msCreateTimestamp = dtDetails.Rows(0).Item("create_timestamp").ToString
                    Integer.TryParse(dtDetails.Rows(0).Item("modified_by").ToString, mlModifiedBy)
                    msModifyTimestamp = dtDetails.Rows(0).Item("modify_timestamp").ToString
                    msTimeStamp = dtDetails.Rows(0).Item("row_timestamp").ToString
                    msUserDefined5 = dtDetails.Rows(0).Item("user_defined5").ToString
                    msUserDefined6 = dtDetails.Rows(0).Item("user_defined6").ToString
                    msUserDefined7 = dtDetails.Rows(0).Item("user_defined7").ToString
                    ' Every field is assigned on this path, so no value from an earlier load
                    ' survives a successful one.
                    msUserDefined8 = dtDetails.Rows(0).Item("user_defined8").ToString

                End If

            End Using
        Catch ex As Exception
            ' Empty source and method names are passed, so the report does not say which class or
            ' method failed; the exception is swallowed and execution continues after the Try.
            gcMisc.MMErrorMsg(ex, "", "")
        End Try

    End Sub


End Class
