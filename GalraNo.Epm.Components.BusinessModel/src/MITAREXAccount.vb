' Represents one receivables account for the current practice. It reads the account row with its
' guarantor and active budget, and builds the account's encounters, invoices and their charges for
' payment entry. Most property getters call LoadProperties once, guarded by mbLoaded, and the
' child collection getters create an empty collection when none exists. ExpressLoadCharges fills
' encounters and invoices from a stored procedure; when the row count exceeds
' gcMisc.PaymentEntryAccountLimit, it instead hands each charge to listeners through the Grande
' events rather than keeping it. UnappliedAmount runs its own summing query only while
' ForceUnappliedAmountSql is set, and caches the result.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Public Class MITAREXAccount
    ''' <summary>
    ''' Account key used in every query's WHERE clause; the setter trims it, so " 123 " is stored as
    ''' "123".
    ''' </summary>
    Private msID As String
    ''' <summary>
    ''' Display account number, trimmed on assignment and filled from column 20 of the account
    ''' query.
    ''' </summary>
    Private msAccountNbr As String
    Private msTimeStamp As String
    Private miIndex As Short
    ''' <summary>
    ''' Set in LoadProperties from the credit_rating code: "B" maps to mmBad, "G" to mmGood, and
    ''' anything else, including empty, to mmNONE.
    ''' </summary>
    Private menumCreditRating As MITAREXBusinessEnums.CreditRatingConstants
    ''' <summary>
    ''' Cached unapplied total; it stays Nothing until the summing query succeeds with a numeric
    ''' value.
    ''' </summary>
    Private mvUnappliedAmount As Object
    ''' <summary>
    ''' When True, the next UnappliedAmount read re-runs the query and then clears this flag;
    ''' InitializeProperties sets it True, so the first read always queries.
    ''' </summary>
    Private mbForceUnappAmtSql As Boolean
    Private msCurrentBatchDate As String
    Private msCurrentBatchNbr As String
    ''' <summary>
    ''' Set by ExpressLoadCharges once the row count exceeds gcMisc.PaymentEntryAccountLimit. Only
    ''' InitializeProperties or the GrandeAccount setter put it back to False, so it carries over to
    ''' later loads on the same object.
    ''' </summary>
    Private mbGrandeAccount As Boolean
    ''' <summary>
    ''' True after Destroy has run and False after Clear, which lets the terminate routine skip a
    ''' second Destroy.
    ''' </summary>
    Private mbDestroy As Boolean
    ''' <summary>
    ''' Set True at the very start of LoadProperties, before any query, so lazy getters reached
    ''' during the load do not start it again.
    ''' </summary>
    Private mbLoaded As Boolean 'Tracks whether or not the collection of accounts are loaded.

    '---------------------------------------------------------------
    'Objects...
    '---------------------------------------------------------------
    Private mobjInvoices As MITAREXInvoices
    ''' <summary>
    ''' Explicit selection; while it is Nothing, the CurrentInvoice getter falls back to the first
    ''' invoice.
    ''' </summary>
    Private mobjCurrentInvoice As MITAREXInvoice
    Private mobjEncounters As MITAREXEncounters
    Private mobjCurrentEncounter As MITAREXEncounter
    Private mobjTransactions As MITAREXTransactions
    Private mobjBudget As MITAREXBudget
    Private mobjPayers As MITAREXPayers
    ''' <summary>
    ''' Holds either an employer or a patient object, chosen in LoadProperties by whether the
    ''' employer id column is filled.
    ''' </summary>
    Private mobjGuarantor As _IGuarantor
    '---------------------------------------------------------------
    'Collections...
    '---------------------------------------------------------------
    Private mcolProperties As Collection


    '---------------------------------------------------------------
    'Events
    '---------------------------------------------------------------
    Public Event GrandeAccountFound(ByVal iTotalCharges As Integer)
    ''' <summary>
    ''' ExpressLoadCharges raises GrandeAccountFound and GrandeAccountLoopStarted once with the row
    ''' count, GrandeAccountLoopIncremented for each row, GrandeAccountChargeCreated for each
    ''' streamed charge, then GrandeAccountLoopFinished. For example, 800 rows over a limit of 500
    ''' give one Found(800), 800 Incremented calls numbered 1 to 800, and one Finished.
    ''' </summary>
    Public Event GrandeAccountLoopStarted(ByVal iTotalCharges As Integer, sMessage As String)
    Public Event GrandeAccountLoopIncremented(ByVal iRowNumber As Integer, ByVal iTotalCharges As Integer)
    Public Event GrandeAccountChargeCreated(ByVal objCharge As MITAREXCharge)
    Public Event GrandeAccountLoopFinished()

    ''' <summary>
    ''' Plain flag; setting it True before ExpressLoadCharges makes that call stream charges even
    ''' when the row count is under the limit.
    ''' </summary>
    Public Property GrandeAccount() As Boolean
        Get
            GrandeAccount = mbGrandeAccount
        End Get
        Set(ByVal Value As Boolean)
            mbGrandeAccount = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading runs the lazy load first. With no explicit choice, it takes Invoices.First and
    ''' remembers it, so later reads return that invoice until this setter or the Invoices setter
    ''' clears it.
    ''' </summary>
    Public Property CurrentInvoice() As MITAREXInvoice
        Get
            If mbLoaded = False Then LoadProperties()
            If mobjCurrentInvoice Is Nothing Then
                If Invoices IsNot Nothing Then
                    mobjCurrentInvoice = Invoices.First
                End If
            End If
            CurrentInvoice = mobjCurrentInvoice
        End Get
        Set(ByVal Value As MITAREXInvoice)
            mobjCurrentInvoice = Value
        End Set
    End Property
    ''' <summary>
    ''' Same rule as CurrentInvoice: it loads lazily, then falls back to Encounters.First and keeps
    ''' that encounter until cleared.
    ''' </summary>
    Public Property CurrentEncounter() As MITAREXEncounter
        Get
            If mbLoaded = False Then LoadProperties()
            If mobjCurrentEncounter Is Nothing Then
                If Encounters IsNot Nothing Then
                    mobjCurrentEncounter = Encounters.First
                End If
            End If
            CurrentEncounter = mobjCurrentEncounter
        End Get
        Set(ByVal Value As MITAREXEncounter)
            mobjCurrentEncounter = Value
        End Set
    End Property

    Public Property CurrentBatchDate() As String
        Get
            CurrentBatchDate = msCurrentBatchDate
        End Get
        Set(ByVal Value As String)
            ' Stored through VB6.Format with "yyyymmdd", so a date value becomes an eight-digit
            ' year, month, day string; Destroy resets it to an empty string.
            msCurrentBatchDate = VB6.Format(Value, "yyyymmdd")
        End Set
    End Property
    Public Property CurrentBatchNbr() As String
        Get
            CurrentBatchNbr = msCurrentBatchNbr
        End Get
        Set(ByVal Value As String)

            ' Left-pads to four characters: "7" becomes "0007", "42" becomes "0042" and "123"
            ' becomes "0123". Values of four or more characters, and the empty string, are kept
            ' unchanged.
            If Len(Value) = 1 Then
                msCurrentBatchNbr = "000" + Value
            ElseIf Len(Value) = 2 Then
                msCurrentBatchNbr = "00" + Value
            ElseIf Len(Value) = 3 Then
                msCurrentBatchNbr = "0" + Value
            Else
                msCurrentBatchNbr = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter loads the account on first use and returns an empty collection rather than
    ''' Nothing.
    ''' </summary>
    Public Property Transactions() As MITAREXTransactions
        Get
            If mbLoaded = False Then LoadProperties()
            If mobjTransactions Is Nothing Then
                mobjTransactions = New MITAREXTransactions
            End If
            Transactions = mobjTransactions
        End Get
        Set(ByVal Value As MITAREXTransactions)
            ' An existing collection is destroyed before it is replaced. With none present, a new
            ' one is created only to be overwritten by the incoming value.
            If mobjTransactions IsNot Nothing Then ' destroy the current collection
                Transactions.Destroy()
            Else
                mobjTransactions = New MITAREXTransactions
            End If
            mobjTransactions = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the collection getters, this one creates no default. It stays Nothing for accounts
    ''' whose query returned no budget start date, and ExpressLoadCharges relies on that to reject
    ''' budget loads.
    ''' </summary>
    Public Property Budget() As MITAREXBudget
        Get
            If mbLoaded = False Then LoadProperties()
            Budget = mobjBudget
        End Get
        Set(ByVal Value As MITAREXBudget)
            If mobjBudget Is Nothing Then
                mobjBudget = New MITAREXBudget
            End If
            mobjBudget = Value
        End Set
    End Property

    ''' <summary>
    ''' Triggers the lazy load before returning the mapped rating.
    ''' </summary>
    Public Property CreditRating() As MITAREXBusinessEnums.CreditRatingConstants
        Get
            If mbLoaded = False Then LoadProperties()
            CreditRating = menumCreditRating
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.CreditRatingConstants)
            menumCreditRating = Value
        End Set
    End Property

    ''' <summary>
    ''' "A" is the same source-type code that the unapplied-amount query matches on t.source_type.
    ''' </summary>
    Public ReadOnly Property DBSourceKeyType() As String
        Get
            'Returns an A for account
            DBSourceKeyType = "A"
        End Get

    End Property

    ''' <summary>
    ''' Lazy-loaded; LoadProperties replaces it with a new employer or patient object each time it
    ''' finds the account row.
    ''' </summary>
    Public Property Guarantor() As _IGuarantor
        Get
            If mbLoaded = False Then LoadProperties()
            Guarantor = mobjGuarantor
        End Get
        Set(ByVal Value As _IGuarantor)
            mobjGuarantor = Value
        End Set
    End Property

    Public Property Id() As String
        Get
            Id = msID
        End Get
        Set(ByVal Value As String)
            msID = Trim(Value)
        End Set
    End Property

    Public Property AccountNbr() As String
        Get
            AccountNbr = msAccountNbr
        End Get
        Set(ByVal Value As String)
            msAccountNbr = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Reading triggers the lazy load, although in this class the value itself is only set through
    ''' the setter.
    ''' </summary>
    Public Property Index() As Short
        Get
            If mbLoaded = False Then LoadProperties()
            Index = miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns an empty collection when none is set, so callers never see Nothing here.
    ''' </summary>
    Public Property Invoices() As MITAREXInvoices
        Get
            If mbLoaded = False Then LoadProperties()

            If mobjInvoices Is Nothing Then
                mobjInvoices = New MITAREXInvoices
            End If
            Invoices = mobjInvoices
        End Get
        Set(ByVal Value As MITAREXInvoices)
            Dim objInvoice As MITAREXInvoice

            ' The current invoice is cleared first, so CurrentInvoice re-selects from the new
            ' collection instead of pointing into the old one.
            mobjCurrentInvoice = Nothing

            mobjInvoices = Value

            ' Each invoice is re-parented to this account; For Each requires a non-Nothing
            ' collection here.
            For Each objInvoice In Value
                objInvoice.Parent = Me
            Next objInvoice
            objInvoice = Nothing

        End Set
    End Property

    Public Property Encounters() As MITAREXEncounters
        Get
            If mbLoaded = False Then LoadProperties()

            If mobjEncounters Is Nothing Then
                mobjEncounters = New MITAREXEncounters
            End If
            Encounters = mobjEncounters
        End Get
        Set(ByVal Value As MITAREXEncounters)
            Dim objEncounter As MITAREXEncounter

            ' The current encounter is cleared so CurrentEncounter re-selects from the new
            ' collection; each encounter is then re-parented to this account.
            mobjCurrentEncounter = Nothing

            mobjEncounters = Value

            For Each objEncounter In Value
                objEncounter.Parent = Me
            Next objEncounter
            objEncounter = Nothing

        End Set
    End Property

    ''' <summary>
    ''' Reads the practice id from the shared gcMisc object; every query in this class filters on
    ''' it, with apostrophes doubled.
    ''' </summary>
    Public ReadOnly Property PracticeID() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not (gcMisc Is Nothing) Then
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.PracticeID. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                PracticeID = gcMisc.PracticeID
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.MMErrorMsg(Err, TypeName(Me), ".PracticeID")
                ' The failure text is appended to the shared gsErrorMessage as "description:
                ' TypeName.PracticeID", and an empty id is returned.
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".PracticeID"
                PracticeID = String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lazy-loaded; LoadProperties fills it from column 3 of the account row.
    ''' </summary>
    Public Property TimeStamp() As String
        Get
            If mbLoaded = False Then LoadProperties()
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property

    '---------------------------------------------------------------------
    ' Description: Returns the unapplied amount for the account.  This is
    '              the sum of the UNAPPPAY, UNAPPADJ, DEBIT, CREDIT (posted),
    '              and APACREDIT charges on the account.
    '---------------------------------------------------------------------
    Public Property UnappliedAmount() As Object
        Get
            ' Query results land in aData, indexed (column, row) from 1, so aData(1, 1) holds the
            ' single summed value.
            Dim aData As String(,)
            Dim iNewIndex As Short
            Dim iNumberOfRecords As Integer
            Dim iRetVal As Short
            Dim nTrans As MITAREXTransType

            ' The database is queried only while the force flag is set; otherwise the cached
            ' value, or Nothing, is returned.
            If mbForceUnappAmtSql Then
                ' Cleared first, so a failed or empty query yields Nothing rather than the
                ' previous total.
                mvUnappliedAmount = Nothing
                nTrans = New MITAREXTransType
                nTrans.Init()
                With nTrans
                    .Trans = "select"
                    ' Each matching detail row contributes adj_amt plus paid_amt, with nulls
                    ' counted as 0. For rows (-30, 0) and (0, -20), the sum is -50.
                    .Columns = "sum(isnull(adj_amt, 0) + isnull(paid_amt, 0))"
                    .Table = "transactions t, trans_detail td" '#1,#2,#3,#4,#5,#6
                    ' Restricts both tables to the current practice. It keeps the UNAPPPAY,
                    ' UNAPPADJ, DEBIT and APACREDIT codes, plus CREDIT rows only when posted
                    ' ('Y'). Detail rows are tied to this account through td.source_id = Id with
                    ' source type 'A'. Apostrophes are doubled, so "ab'c" is sent as 'ab''c'.
                    .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") _
                        & "' and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") _
                            & "' and t.trans_id = td.trans_id   and (system_charge_code in ('UNAPPPAY', 'UNAPPADJ', 'DEBIT', 'APACREDIT')       or (system_charge_code = 'CREDIT' and td.post_ind = 'Y'))   and td.source_id = '" & Replace(Id, "'", "''") _
                                & "'  and t.source_type = 'A' "
                End With
                With gcMisc
                    'UPGRADE_WARNING: Couldn't resolve default property of object mvUnappliedAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    iRetVal = .Process(gcODBC.DBLoadArray(nTrans, aData, iNewIndex, iNumberOfRecords, Nothing))
                    ' The value is used only if the call returned -1 and the first cell is
                    ' non-empty and numeric; an empty or non-numeric cell leaves the amount
                    ' Nothing.
                    If iRetVal = -1 AndAlso Len(aData(1, 1)) > 0 AndAlso IsNumeric(aData(1, 1)) Then
                        mvUnappliedAmount = CDec(aData(1, 1))
                        ' The unapplied total is expected to be zero or negative. A positive
                        ' total, such as 10.00, shows a critical message but is still cached and
                        ' returned.
                        If mvUnappliedAmount > 0 Then
                            .ShowMessageBox("Internal error: Positive unapplied amount found for account " & AccountNbr & "." & vbNewLine & .ErrorContactMsg, vbCritical, "")
                        End If
                    End If

                End With
                ' Cleared only after a query attempt, so later reads return the cache until
                ' ForceUnappliedAmountSql is set True again.
                mbForceUnappAmtSql = False
            End If
            'Value non-object variants into the function name itself.
            UnappliedAmount = mvUnappliedAmount
            Erase aData
            nTrans = Nothing

        End Get
        Set(ByVal Value As Object)
            mvUnappliedAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this True makes UnappliedAmount re-query on its next read.
    ''' </summary>
    Public Property ForceUnappliedAmountSql() As Boolean
        Get
            ForceUnappliedAmountSql = mbForceUnappAmtSql
        End Get
        Set(ByVal Value As Boolean)
            mbForceUnappAmtSql = Value
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()

        Clear()

    End Sub

    ''' <summary>
    ''' Construction runs Clear, so a new account starts with the force flag set, nothing loaded and
    ''' a new property collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Releases the property collection, and calls Destroy unless mbDestroy shows it already ran
    ''' after the last Clear.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        'UPGRADE_NOTE: Object mcolProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mcolProperties = Nothing

        If Not mbDestroy Then
            Destroy()
        End If
    End Sub

    ''' <summary>
    ''' Resets identity and flags only; child objects are handled by Destroy. With mbLoaded False,
    ''' the next lazy getter reloads, and with the force flag set, the next UnappliedAmount read
    ''' queries.
    ''' </summary>
    Private Sub InitializeProperties()

        msID = vbNullString
        msTimeStamp = vbNullString

        mbLoaded = False
        mbForceUnappAmtSql = True
        mbGrandeAccount = False

    End Sub

    Private Sub InstantiateObjects()

        mcolProperties = New Collection

    End Sub

    ''' <summary>
    ''' Order matters: children are destroyed before the flags are reset, and the helpers are
    ''' recreated last. Clearing mbDestroy at the end re-arms the Destroy in the terminate routine.
    ''' </summary>
    Public Sub Clear()

        'Destroy any child objects...
        Call Destroy()

        'Initialize all of the properties...
        Call InitializeProperties()

        'Instantiate all child and helper classes...
        Call InstantiateObjects()

        mbDestroy = False
    End Sub

    ''' <summary>
    ''' Empties the batch date and number and drops the current invoice and encounter. It destroys
    ''' and releases each child collection and budget that exists, and drops the guarantor. Id and
    ''' mbLoaded are kept, so after a completed load the getters return fresh empty collections
    ''' without reloading.
    ''' </summary>
    Public Sub Destroy()

        msCurrentBatchDate = vbNullString
        msCurrentBatchNbr = vbNullString

        CurrentInvoice = Nothing
        'objects
        If mobjInvoices IsNot Nothing Then
            ' Invoices.Destroy() goes through the getter, which runs LoadProperties first if
            ' mbLoaded is False; Encounters and Budget below behave the same way.
            Invoices.Destroy()
            mobjInvoices = Nothing
        End If

        CurrentEncounter = Nothing
        If mobjEncounters IsNot Nothing Then
            Encounters.Destroy()
            mobjEncounters = Nothing
        End If
        If Not mobjTransactions Is Nothing Then
            mobjTransactions.Destroy()
            mobjTransactions = Nothing
        End If
        'payers are loaded along with invoices
        If Not mobjBudget Is Nothing Then
            Budget.Destroy()
            mobjBudget = Nothing
        End If
        If Not mobjPayers Is Nothing Then
            mobjPayers.Destroy()
            mobjPayers = Nothing
        End If
        mobjGuarantor = Nothing

        mbDestroy = True

    End Sub

    ''' <summary>
    ''' Reads the account row with its guarantor and active budget, and fills the properties. The
    ''' row is found by Id, or by the owning account of sInvoiceID when one is given. Returns False
    ''' on a missing key or a failed query. It returns True whenever the query call succeeds, even
    ''' when zero or several rows came back and nothing was filled.
    ''' </summary>
    Public Function LoadProperties(Optional ByVal sInvoiceID As String = "", Optional ByVal objBatches As MITAREXBatches = Nothing) As Boolean

        On Error GoTo ErrorHandler

        Dim iNewIndex As Short
        Dim iNumberOfRecords As Integer
        Dim f As Short
        Dim bByInvoice As Boolean
        Dim sAccountID As String
        Dim aData(,) As String
        Dim nTrans As New MITAREXTransType

        ' Marked loaded before anything else, so getters called during the load (Budget,
        ' Guarantor) do not re-enter this method, and a failed load is not retried automatically.
        mbLoaded = True
        aData = Nothing

        ' In invoice mode, the invoice id travels in sAccountID and is matched against
        ' i.invoice_id rather than an account id.
        If Len(sInvoiceID) > 0 Then ' driven from invoice id
            sAccountID = sInvoiceID
            bByInvoice = True
        Else
            sAccountID = Id
        End If

        ' With no key, the method shows a message and returns False without querying.
        If Len(sAccountID) = 0 Then
            If bByInvoice Then
                gcMisc.ShowMessageBox("Internal Error: A valid Invoice ID is required by this procedure (" & TypeName(Me) & ".LoadProperties)." & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
            Else
                gcMisc.ShowMessageBox("Internal Error: The ID property is required by this procedure (" & TypeName(Me) & ".LoadProperties)." & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
            End If
            LoadProperties = False
            GoTo ExitHandler
        End If
        With nTrans
            .Trans = "SELECT"
            ' These column positions drive the aData indexes below: 1 acct_id, 2 credit_rating, 3
            ' row_timestamp, 4-5 employer, 6-9 person, 10-18 budget fields, 19 a null placeholder,
            ' 20 acct_nbr, 21 budget_type.
            .Columns = "a.acct_id, a.credit_rating, a.row_timestamp, " _
                 & "em.employer_id, em.name, per.person_id, per.first_name, " _
                 & "per.middle_name, per.last_name, ab.budget_start_date, " _
                 & "ab.budget_delinquent_date, ab.budget_due_date, " _
                     & "ab.active_ind, ab.budget_num_payments, " _
                     & "ab.budget_payment_amt, ab.budget_termination_date, " _
                     & "ab.budget_remaining_amt, ab.budget_cycle, " _
                 & "null as budget_day_of_month," _
                      & "a.acct_nbr, ab.budget_type "
            ' Format codes are applied to the timestamp column (3) and to the four budget date
            ' columns (10, 11, 12, 16).
            .FormatCol(3) = 32
            .FormatCol(10) = 13
            .FormatCol(11) = 13
            .FormatCol(12) = 13
            .FormatCol(16) = 13
            If bByInvoice Then
                ' Guarantor data comes through left joins on both person and employer, so normally
                ' only one of the two column sets is filled. The budget join keeps only rows with
                ' active_ind = 'Y'.
                .Table = "invoices i inner join accounts a on i.acct_id = a.acct_id AND i.practice_id = a.practice_id  left join person per on a.guar_id = per.person_id left join employer_mstr em on a.guar_id = em.employer_id left join accounts_budget ab on ab.acct_id = a.acct_id and ab.active_ind = 'Y' "
                .Where = "WHERE i.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND i.invoice_id = '" & Replace(sAccountID, "'", "''") & "' "
            Else
                .Table = "accounts a  left join person per on a.guar_id = per.person_id left join employer_mstr em on a.guar_id = em.employer_id left join accounts_budget ab on ab.acct_id = a.acct_id and ab.active_ind = 'Y' " '#5
                .Where = "WHERE a.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND a.acct_id = '" & Replace(sAccountID, "'", "''") & "' "
            End If
        End With
        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.Process(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        f = gcMisc.Process(gcODBC.DBLoadArray(nTrans, aData, iNewIndex, iNumberOfRecords, Nothing))
        If f = -1 Then

            ' Only an exact single match is applied; zero or several rows leave the properties
            ' untouched, while the function still reports True.
            If iNumberOfRecords = 1 Then

                ' Row 1 is the only row used. In invoice mode, this replaces Id with the account
                ' that owns the invoice.
                Id = aData(1, 1)
                '============================================================================================================================
                'Load Account Property
                '============================================================================================================================
                AccountNbr = aData(20, 1)
                'End Load Account Property
                CreditRating = CType(IIf(Len(aData(2, 1)) > 0, IIf(aData(2, 1) = "B", MITAREXBusinessEnums.CreditRatingConstants.mmBad, IIf(aData(2, 1) = "G", MITAREXBusinessEnums.CreditRatingConstants.mmGood, MITAREXBusinessEnums.CreditRatingConstants.mmNONE)), MITAREXBusinessEnums.CreditRatingConstants.mmNONE), MITAREXBusinessEnums.CreditRatingConstants)
                TimeStamp = aData(3, 1)
                ' A filled employer id selects an employer guarantor with its company name.
                ' Otherwise a patient guarantor is built from the person columns, even if those
                ' are empty too.
                If Len(aData(4, 1)) > 0 Then
                    Guarantor = New MITAREXEmployer
                    With DirectCast(Guarantor, _IGuarantor)
                        .Id = aData(4, 1)
                        .CompanyName = aData(5, 1)
                    End With
                Else
                    Guarantor = New MITAREXPatient
                    With DirectCast(Guarantor, _IGuarantor)
                        .Id = aData(6, 1)
                        .FirstName = aData(7, 1)
                        .MiddleName = aData(8, 1)
                        .LastName = aData(9, 1)
                    End With
                End If
                ' A budget is built only when the budget start date is non-empty; an existing
                ' Budget object is reused and refilled.
                If Len(aData(10, 1)) > 0 Then
                    If Budget Is Nothing Then
                        mobjBudget = New MITAREXBudget
                    End If
                    With Budget
                        ' Each date that does not parse falls back to mmEmptyDate instead of
                        ' raising.
                        If IsDate(aData(10, 1)) Then
                            .BudgetDate = CDate(aData(10, 1))
                        Else
                            .BudgetDate = mmEmptyDate
                        End If
                        If IsDate(aData(11, 1)) Then
                            .DelinquentDate = CDate(aData(11, 1))
                        Else
                            .DelinquentDate = mmEmptyDate
                        End If
                        If IsDate(aData(12, 1)) Then
                            .DueDate = CDate(aData(12, 1))
                        Else
                            .DueDate = mmEmptyDate
                        End If
                        ' Only "Y" counts as enabled; because the join already requires 'Y', a
                        ' loaded budget shows as enabled.
                        .Enabled = CType(IIf(aData(13, 1) = "Y", True, False), Boolean)
                        ' An empty payment count becomes 0; a non-numeric value raises and ends in
                        ' ErrorHandler.
                        If Len(aData(14, 1)) > 0 Then
                            .PaymentCount = CType(aData(14, 1), Short)
                        Else
                            .PaymentCount = 0
                        End If
                        ' An empty amount becomes 0D; otherwise the raw string is assigned and
                        ' converted by the property.
                        .PaymentAmount = IIf(Len(aData(15, 1)) > 0, aData(15, 1), 0D)
                        If IsDate(aData(16, 1)) Then
                            .TerminationDate = CDate(aData(16, 1))
                        Else
                            .TerminationDate = mmEmptyDate
                        End If
                        .Total = IIf(Len(aData(17, 1)) > 0, aData(17, 1), 0D)
                        .BudgetTypeInd = aData(21, 1)
                    End With
                End If
            ElseIf iNumberOfRecords > 1 Then

            End If

            ' Set whenever the query call succeeded, regardless of how many rows came back.
            LoadProperties = True

        End If
' Reached from success, from the empty-key path and from the error handler alike; every path ends
' with gcMisc.ReRaiseError.
ExitHandler:
        'UPGRADE_NOTE: Object nTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        nTrans = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:

        ' Reports through MMErrorMsg and appends "description:  TypeName.LoadProperties" to the
        ' shared gsErrorMessage before the shared cleanup; the return value stays False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadProperties")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadProperties"
        GoTo ExitHandler

    End Function

    '---------------------------------------------------------------------
    ' Description: For payment entry only.  Populates encounters and charges.
    '   Does not specifically populate anymore invoice data other that InvoiceNbr and InvoiceId for procedure changes tracking.
    '---------------------------------------------------------------------
    Public Function ExpressLoadCharges(ByVal bLoadBudget As Boolean, Optional ByVal sChargeFilter As String = Nothing, Optional ByVal bIncludeUnpostedTrans As Boolean = False, Optional ByVal sExcludeTransFilter As String = "", Optional ByVal bWIPEncOnly As Boolean = False, Optional ByVal bBudgetWIPonly As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        Dim iNewIndex As Short
        Dim iNumberOfRecords As Integer
        Dim I As Integer
        Dim sLastSourceType As String = String.Empty
        Dim objCharge As MITAREXCharge
        Dim nTrans As MITAREXTransType
        Dim objEncounter As MITAREXEncounter = Nothing
        Dim objInvoice As MITAREXInvoice = Nothing

        Dim aData(,) As String

        ' These collection getters also trigger the lazy account load, so the account row is read
        ' before any charges are added.
        If Encounters Is Nothing Then
            gcMisc.ShowMessageBox("Internal error: Encounters are not loaded (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
            GoTo ExitHandler
        End If
        If Invoices Is Nothing Then
            gcMisc.ShowMessageBox("Internal error: Invoices are not loaded (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
            GoTo ExitHandler
        End If
        ' A budget load needs the Budget object from LoadProperties, because its BudgetTypeInd is
        ' passed to the procedure.
        If bLoadBudget = True Then
            If Budget Is Nothing Then
                gcMisc.ShowMessageBox("Internal error: Account not setup as a Budget (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                GoTo ExitHandler
            End If
        End If

        ' Asking for both WIP-only modes returns False at once, before any query and without a
        ' message.
        If bBudgetWIPonly And bWIPEncOnly Then
            Exit Function
        End If

        nTrans = New MITAREXTransType
        With nTrans
            .Init()
            With .Procedure
                ' All filters reach the stored procedure as parameters. The preference value is
                ' read through gcODBC.GetPracticePref, and pi_budget_type is Nothing unless
                ' bLoadBudget is set. bBudgetWIPonly itself is not passed.
                .ProcedureName = "ng_express_load_charges"
                .AddParmVar("pi_exclude_trans_filter", sExcludeTransFilter, 0)
                .AddParmVar("pi_acct_src_bad_debt", gcODBC.GetPracticePref(CType(1912, PreferenceKeyID), False), 0)
                .AddParmVar("pi_load_budget", bLoadBudget, 0)
                If bLoadBudget Then
                    .AddParmVar("pi_budget_type", Budget.BudgetTypeInd, 0)
                Else
                    .AddParmVar("pi_budget_type", Nothing, 0)
                End If
                .AddParmVar("pi_charge_filter", sChargeFilter, 0)
                .AddParmVar("pi_include_unposted_trans", bIncludeUnpostedTrans, 0)
                .AddParmVar("pi_practice_id", gcMisc.PracticeID, 0)
                .AddParmVar("pi_acct_id", Id, 0)
                .AddParmVar("pi_wip_enc_only", bWIPEncOnly, 0)
                ' Oracle additionally gets an output parameter, typed as an integer.
                If gcODBC.DBMS = DBMSList.Oracle Then
                    .AddParmVar("po_Columns", Nothing, TransTypeFormat.xFORMATINTEGER)
                End If
            End With
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.Process(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        I = gcMisc.Process(gcODBC.LoadSPResultsArray(nTrans, aData, iNewIndex, iNumberOfRecords, "TTng_express_load_charges2"))
        If I = -1 Then

            ' Crossing gcMisc.PaymentEntryAccountLimit switches to streaming mode. For example,
            ' with a limit of 500 and 800 rows, the flag is set and Found(800) and
            ' LoopStarted(800) fire once before the loop.
            If iNumberOfRecords > gcMisc.PaymentEntryAccountLimit Then
                mbGrandeAccount = True
                RaiseEvent GrandeAccountFound(iNumberOfRecords)
                RaiseEvent GrandeAccountLoopStarted(iNumberOfRecords, "Retrieving Data From Database...")
            End If

            For I = 1 To iNumberOfRecords
                If mbGrandeAccount Then RaiseEvent GrandeAccountLoopIncremented(I, iNumberOfRecords)
                ' Column 9 is the source type, "V" for encounter rows and "I" for invoice rows;
                ' rows of other types build no new charge.
                If sLastSourceType <> aData(9, I) Then
                    sLastSourceType = aData(9, I)
                End If

                Select Case sLastSourceType
                    Case "V"
                        'Make Encounters and Return new Encounter Object
                        If objEncounter Is Nothing Then
                            ' The last encounter is cached and looked up again only when the
                            ' source id in column 6 changes, so rows grouped by source cost one
                            ' lookup per group.
                            objEncounter = Encounters(aData(6, I))
                        ElseIf objEncounter.EncounterID <> aData(6, I) Then
                            objEncounter = Encounters(aData(6, I))
                        End If
                        If objEncounter Is Nothing Then
                            objEncounter = Encounters.Add(aData(6, I))
                            objEncounter.EncounterNbr = aData(22, I)
                            objEncounter.EncounterID = aData(6, I)
                            Select Case aData(23, I)
                                Case "A"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                                Case "U"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                                Case "R"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                                Case "H"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                                Case "B"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                                Case "I"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                            End Select
                            objEncounter.PatientResponsibilityDate = (aData(26, I))
                        End If
                        If objEncounter Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Encounter not found (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objEncounter.Charges.Parent = objEncounter
                        ' In streaming mode, the charge is a standalone object that is not added
                        ' to the encounter's Charges, so the account never holds the full set.
                        ' Otherwise the charge is added to the collection.
                        If mbGrandeAccount Then
                            objCharge = New MITAREXCharge
                            objCharge.Id = aData(1, I)
                        Else
                            objCharge = objEncounter.Charges.Add(aData(1, I), Nothing, Nothing, Nothing, Nothing, Nothing, False, True, -1)

                        End If
                        If objCharge Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Unable to create charge (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objCharge.Parent = objEncounter
                    Case "I" 'Invoice
                        ' With bWIPEncOnly set, invoice rows are skipped entirely.
                        If Not bWIPEncOnly Then
                            If objInvoice Is Nothing Then
                                objInvoice = Invoices(aData(6, I))
                            ElseIf objInvoice.Id <> aData(6, I) Then
                                objInvoice = Invoices(aData(6, I))
                            End If
                            If objInvoice Is Nothing Then
                                objInvoice = Invoices.Add(aData(6, I))
                                objInvoice.Id = aData(6, I)
                                objInvoice.InvoiceNbr = aData(22, I)
                            End If
                            If objInvoice Is Nothing Then
                                gcMisc.ShowMessageBox("Internal error: Invoice not found (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                                GoTo ExitHandler
                            End If
                            objInvoice.Charges.Parent = objInvoice
                            If mbGrandeAccount Then
                                objCharge = New MITAREXCharge
                                objCharge.Id = aData(1, I)
                            Else
                                objCharge = objInvoice.Charges.Add(aData(1, I), Nothing, Nothing, Nothing, Nothing, Nothing, False, True, -1)
                            End If

                            If objCharge Is Nothing Then
                                gcMisc.ShowMessageBox("Internal error: Unable to create charge (" & TypeName(Me) & ".ExpressLoadCharges)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                                GoTo ExitHandler
                            End If
                            objCharge.Parent = objInvoice
                        End If
                End Select

                ' Column map from the procedure: 1 charge id, 2 service item, 3 description, 4
                ' CPT4, 5 amount, 7 service date, 8 sequence, 10-15 link, creator, created,
                ' modifier, modified and timestamp, 16-19 COB1-3 and patient amounts, 20-21
                ' rendering provider, 24 amount added for the balance, 27-32 person, descriptions,
                ' location and order id.
                With objCharge
                    ' Fields are filled while Loading is set, and SetCheckPoint is called after
                    ' the last field and before Loading is cleared; keep that order when adding
                    ' fields.
                    .Loading = True
                    ' The sequence number becomes the charge Index; a non-numeric value raises and
                    ' ends the load through ErrorHandler.
                    .Index = CShort(aData(8, I))
                    If IsDate(aData(7, I)) Then
                        .BeginServiceDate = CDate(aData(7, I))
                    Else
                        ' A service date that is not a date is passed to gcODBC.DBFormat as a date
                        ' rather than being left empty.
                        .BeginServiceDate = gcODBC.DBFormat(aData(7, I), TransTypeFormat.xFORMATDATE, True)
                    End If
                    ' The service item column is passed through gcMisc.StringParse with a hyphen
                    ' delimiter.
                    .SIM = gcMisc.StringParse(aData(2, I), "-", 1, 1)
                    .SIMDescription = aData(3, I)
                    .Amount = aData(5, I)
                    .SourceType = sLastSourceType
                    .COB1Amount = CDec(aData(16, I))
                    .COB2Amount = CDec(aData(17, I))
                    .COB3Amount = CDec(aData(18, I))
                    .PatientAmount = CDec(aData(19, I))
                    .CPT4 = aData(4, I)
                    ' The balance is the amount plus column 24, computed in Decimal: an amount of
                    ' 150.00 with column 24 of -50.00 gives 100.00.
                    .ExpressLineItemBalance = CDec(.Amount) + CDec(aData(24, I))
                    .LinkID = aData(10, I)
                    .Creator = aData(11, I)
                    .CreateDate = aData(12, I)
                    .Signature = aData(13, I)
                    .ModDate = aData(14, I)
                    .TimeStamp = aData(15, I)
                    .RenderingID = aData(20, I)
                    .RenderingName = aData(21, I)
                    .PersonID = aData(27, I)
                    .Description1 = aData(28, I)
                    .Description2 = aData(29, I)
                    .LocationID = aData(30, I)
                    .LocationName = aData(31, I)
                    .OptikOrderId = aData(32, I)
                    .SetCheckPoint(Nothing)
                    .Loading = False
                End With
                ' Each streamed charge is handed to listeners and then released here, so it lives
                ' only as long as a listener keeps it.
                If mbGrandeAccount Then
                    RaiseEvent GrandeAccountChargeCreated(objCharge)
                    'UPGRADE_NOTE: Object objCharge may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    objCharge = Nothing
                End If
            Next
            If mbGrandeAccount Then
                RaiseEvent GrandeAccountLoopFinished()
            End If
            ' True only when the procedure call succeeded and every row was processed; the guard
            ' failures above return False.
            ExpressLoadCharges = True
        End If
' Common cleanup for all paths, ending with gcMisc.ReRaiseError.
ExitHandler:
        Erase aData
        'UPGRADE_NOTE: Object nTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        nTrans = Nothing
        'UPGRADE_NOTE: Object objEncounter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objEncounter = Nothing
        'UPGRADE_NOTE: Object objInvoice may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objInvoice = Nothing
        'UPGRADE_NOTE: Object objCharge may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objCharge = Nothing
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:

        ' Logs through MMErrorMsg and appends "description:  TypeName.ExpressLoadCharges" to
        ' gsErrorMessage, then cleans up; the result stays False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ExpressLoadCharges")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ExpressLoadCharges"
        GoTo ExitHandler
    End Function
    ''' <summary>
    ''' Loads one charge by id with an inline union query. The first branch reaches the charge
    ''' through a patient encounter and the second through an invoice, both tied to an account of
    ''' this practice. The charge is always added to its encounter or invoice collection, even on a
    ''' grande account, and an invoice parent becomes CurrentInvoice.
    ''' </summary>
    Public Function LoadSingleChargeGrande(ByVal sChargeId As String) As Boolean
        ' Errors jump straight to the cleanup, so unlike the other loaders nothing is reported
        ' through MMErrorMsg or gsErrorMessage, and the result stays False.
        On Error GoTo ExitHandler
        Dim iNewIndex As Integer
        Dim iNumberOfRecords As Long
        Dim I As Long
        Dim sLastSourceType As String = String.Empty
        Dim objCharge As MITAREXCharge
        Dim nTrans As MITAREXTransType
        Dim objEncounter As MITAREXEncounter = Nothing
        Dim objInvoice As MITAREXInvoice = Nothing

        Dim aData(,) As String

        nTrans = New MITAREXTransType
        With nTrans
            .Trans = "SELECT"
            ' Column order must match the second SELECT built in Where. The service item
            ' description subquery takes one row, with rownum on Oracle and TOP 1 elsewhere.
            .Columns = "vc.charge_id, vc.service_item_id,"
            If gcODBC.DBMS = DBMSList.Oracle Then
                .Columns = .Columns & "(Select sim.description from service_item_mstr sim where vc.service_item_lib_id = sim.service_item_lib_id and vc.service_item_id = sim.service_item_id and rownum <= 1)"
            Else
                .Columns = .Columns & "(Select top 1 sim.description from service_item_mstr sim where vc.service_item_lib_id = sim.service_item_lib_id and vc.service_item_id = sim.service_item_id)"
            End If
            .Columns = .Columns & ", vc.cpt4_code_id, ISNULL(vc.amt,0), vc.source_id, vc.begin_date_of_service, vc.seq_nbr, vc.source_type, vc.link_id, um.last_name, vc.create_timestamp, um2.last_name, vc.modify_timestamp, vc.row_timestamp, ISNULL(vc.cob1_amt, 0), ISNULL(vc.cob2_amt, 0), ISNULL(vc.cob3_amt, 0), ISNULL(vc.pat_amt, 0), vc.rendering_id, pm.description, pe.enc_nbr, pe.enc_status, "
            ' Column 24 is the charge's paid plus adjusted total from trans_detail, or 0 when
            ' there is none; paid -80 and adjusted -20 give -100.
            .Columns = .Columns & "ISNULL((SELECT SUM(ISNULL(td.paid_amt,0)) + SUM(ISNULL(td.adj_amt,0)) from trans_detail td WHERE td.practice_id = vc.practice_id and td.charge_id = vc.charge_id and td.source_id = vc.source_id GROUP BY td.charge_id),0) as total_trans_detail"
            ' Column 27 is the encounter's patient-responsibility date; the invoice branch returns
            ' NULL in that position.
            .Columns = .Columns & ",vc.invoice_desc_1, vc.invoice_desc_2, pe.pat_resp_date "
            ' Format codes go to the service date (7), the two change timestamps (12, 14) and the
            ' row timestamp (15).
            .FormatCol(7) = 13
            .FormatCol(12) = 42
            .FormatCol(14) = 42
            .FormatCol(15) = 32

            ' Encounter branch: the charge joins to the patient encounter by source id, then to an
            ' account sharing the encounter's guarantor id and type.
            .Table = "charges vc inner join patient_encounter pe on vc.practice_id = pe.practice_id and vc.source_id = pe.enc_id "
            .Table = .Table & "inner join accounts ac on pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type "
            .Table = .Table & "left join user_mstr um on vc.created_by = um.user_id "
            .Table = .Table & "left join user_mstr um2 on vc.modified_by = um2.user_id "
            .Table = .Table & "left join provider_mstr pm on vc.rendering_id = pm.provider_id "

            .Where = "WHERE vc.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND pe.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND ac.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND vc.charge_id = '" & Replace(sChargeId, "'", "''") & "'"
            ' The union's second SELECT is built inside Where, so it follows the first branch's
            ' WHERE clause in the single statement. It reports invoice number and status in
            ' columns 22 and 23, and keeps only charges whose source type is 'I'.
            .Where = .Where & " UNION SELECT vc.charge_id, vc.service_item_id, "
            If gcODBC.DBMS = DBMSList.Oracle Then
                .Where = .Where & "(Select sim.description from service_item_mstr sim where vc.service_item_lib_id = sim.service_item_lib_id and vc.service_item_id = sim.service_item_id and rownum <= 1)"
            Else
                .Where = .Where & "(Select top 1 sim.description from service_item_mstr sim where vc.service_item_lib_id = sim.service_item_lib_id and vc.service_item_id = sim.service_item_id)"
            End If
            .Where = .Where & " , vc.cpt4_code_id, ISNULL(vc.amt, 0), vc.source_id, vc.begin_date_of_service, vc.seq_nbr, vc.source_type, vc.link_id, um.last_name, vc.create_timestamp, um2.last_name, vc.modify_timestamp, vc.row_timestamp, ISNULL(vc.cob1_amt, 0), ISNULL(vc.cob2_amt, 0), ISNULL(vc.cob3_amt, 0), ISNULL(vc.pat_amt, 0), vc.rendering_id, pm.description, iv.invoice_nbr, iv.status, "
            .Where = .Where & "ISNULL((SELECT SUM(ISNULL(td.paid_amt,0)) + SUM(ISNULL(td.adj_amt,0)) from trans_detail td WHERE td.practice_id = vc.practice_id and td.charge_id = vc.charge_id and td.source_id = vc.source_id GROUP BY td.charge_id),0) as total_trans_detail "
            .Where = .Where & ",vc.invoice_desc_1, vc.invoice_desc_2, NULL "
            .Where = .Where & "from charges vc inner join invoices iv on vc.practice_id = iv.practice_id and vc.source_id = iv.invoice_id "
            .Where = .Where & "inner join accounts ac on iv.practice_id = ac.practice_id and iv.acct_id = ac.acct_id "
            .Where = .Where & "left join user_mstr um on vc.created_by = um.user_id "
            .Where = .Where & "left join user_mstr um2 on vc.modified_by = um2.user_id "
            .Where = .Where & "left join provider_mstr pm on vc.rendering_id = pm.provider_id "
            .Where = .Where & " WHERE vc.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND iv.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND ac.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND vc.charge_id = '" & Replace(sChargeId, "'", "''") & "' AND vc.source_type = 'I'"
            ' Rows are ordered by encounter or invoice number, then sequence, then service date
            ' (columns 22, 8, 7).
            .Where = .Where & " ORDER BY 22, 8, 7"
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.Process(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        I = gcMisc.Process(gcODBC.DBLoadArray(nTrans, aData, iNewIndex, iNumberOfRecords, Nothing))
        If I = -1 Then

            ' Same grouping and creation rules as ExpressLoadCharges, except that the
            ' patient-responsibility date is column 27 and the descriptions are columns 25 and 26.
            For I = 1 To iNumberOfRecords
                If sLastSourceType <> aData(9, I) Then
                    sLastSourceType = aData(9, I)
                End If

                Select Case sLastSourceType
                    Case "V"
                        'Make Encounters and Return new Encounter Object
                        If objEncounter Is Nothing Then
                            objEncounter = Encounters(aData(6, I))
                        ElseIf objEncounter.EncounterID <> aData(6, I) Then
                            objEncounter = Encounters(aData(6, I))
                        End If
                        If objEncounter Is Nothing Then
                            objEncounter = Encounters.Add(aData(6, I))
                            objEncounter.EncounterNbr = aData(22, I)
                            objEncounter.EncounterID = aData(6, I)
                            Select Case aData(23, I)
                                Case "A"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                                Case "U"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                                Case "R"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                                Case "H"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                                Case "B"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                                Case "I"
                                    objEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                            End Select
                            objEncounter.PatientResponsibilityDate = (aData(27, I))
                        End If
                        If objEncounter Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Encounter not found (" & TypeName(Me) & ".LoadSingleChargeGrande)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objEncounter.Charges.Parent = objEncounter
                        objCharge = objEncounter.Charges.Add(aData(1, I), Nothing, Nothing, Nothing, Nothing, Nothing, False, True, -1)
                        If objCharge Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Unable to create charge (" & TypeName(Me) & ".LoadSingleChargeGrande)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objCharge.Parent = objEncounter
                    Case "I" 'Invoice
                        If objInvoice Is Nothing Then
                            objInvoice = Invoices(aData(6, I))
                        ElseIf objInvoice.Id <> aData(6, I) Then
                            objInvoice = Invoices(aData(6, I))
                        End If
                        If objInvoice Is Nothing Then
                            objInvoice = Invoices.Add(aData(6, I))
                            objInvoice.Id = aData(6, I)
                            objInvoice.InvoiceNbr = aData(22, I)
                        End If
                        If objInvoice Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Invoice not found (" & TypeName(Me) & ".LoadSingleChargeGrande)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objInvoice.Charges.Parent = objInvoice
                        objCharge = objInvoice.Charges.Add(aData(1, I), Nothing, Nothing, Nothing, Nothing, Nothing, False, True, -1)
                        If objCharge Is Nothing Then
                            gcMisc.ShowMessageBox("Internal error: Unable to create charge (" & TypeName(Me) & ".LoadSingleChargeGrande)" & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")
                            GoTo ExitHandler
                        End If
                        objCharge.Parent = objInvoice
                        ' The invoice owning the loaded charge becomes the account's current
                        ' invoice.
                        CurrentInvoice = objInvoice
                End Select

                With objCharge
                    .Loading = True
                    .Index = CShort(aData(8, I))
                    If IsDate(aData(7, I)) Then
                        .BeginServiceDate = CDate(aData(7, I))
                    Else
                        ' A service date that is not a date becomes mmEmptyDate here, whereas
                        ' ExpressLoadCharges passes it to DBFormat.
                        .BeginServiceDate = mmEmptyDate
                    End If
                    .SIM = gcMisc.StringParse(aData(2, I), "-", 1, 1)
                    .SIMDescription = aData(3, I)
                    .Amount = aData(5, I)
                    .SourceType = sLastSourceType
                    .COB1Amount = CDec(aData(16, I))
                    .COB2Amount = CDec(aData(17, I))
                    .COB3Amount = CDec(aData(18, I))
                    .PatientAmount = CDec(aData(19, I))
                    .CPT4 = aData(4, I)
                    ' The balance is computed in Double here rather than Decimal: an amount of 150
                    ' plus -100 from column 24 gives 50.
                    .ExpressLineItemBalance = CDbl(.Amount) + CDbl(aData(24, I))
                    .LinkID = aData(10, I)
                    .Creator = aData(11, I)
                    .CreateDate = aData(12, I)
                    .Signature = aData(13, I)
                    .ModDate = aData(14, I)
                    .TimeStamp = aData(15, I)
                    .RenderingID = aData(20, I)
                    .RenderingName = aData(21, I)
                    .Description1 = aData(25, I)
                    .Description2 = aData(26, I)
                    .SetCheckPoint(Nothing)
                    .Loading = False
                End With
                ' On a grande account, the charge, already in its collection, is also announced
                ' and the local reference dropped; no loop-started or incremented events are
                ' raised here.
                If mbGrandeAccount Then
                    RaiseEvent GrandeAccountChargeCreated(objCharge)
                    'UPGRADE_NOTE: Object objCharge may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    objCharge = Nothing
                End If
            Next
            If mbGrandeAccount Then
                RaiseEvent GrandeAccountLoopFinished()
            End If
            ' True once the query succeeded and its rows were applied.
            LoadSingleChargeGrande = True
        End If
ExitHandler:
        Erase aData
        'UPGRADE_NOTE: Object nTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        nTrans = Nothing
        'UPGRADE_NOTE: Object objEncounter may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objEncounter = Nothing
        'UPGRADE_NOTE: Object objInvoice may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objInvoice = Nothing
        'UPGRADE_NOTE: Object objCharge may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objCharge = Nothing
        ' Cleanup ends with gcMisc.ReRaiseError, as in the other loaders.
        gcMisc.ReRaiseError()
    End Function



End Class
