' Holds the payers of one encounter as an ordered, keyed collection with a movable cursor, loaded
' once from the database. Load queries the encounter's payers ordered by the cob column and builds
' one payer object per row. Each payer gets a zero-based Index equal to its position, is keyed by
' its network payer id, and is added to a quoted payer id list. Load then looks up the service
' item library id for the encounter and, for each payer, queries the AltCPTCandidate flag, the
' alternate payer defaults and whether the payer has a non-blank alert message. Current, Next_,
' Previous and Last share the cursor field and depend on Index matching position, which Remove
' restores; Clear must run before the object is reused after Destroy.
Imports GalraNo.Epm.Collections

Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.EventSettings.BO
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Contract.FinancialTransaction.CommonData
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Public Class MITAREXPayers
    Implements System.Collections.IEnumerable

#Region "Declarations"

    ''' <summary>
    ''' Set once Load finishes. While it is True, Load returns at once without querying, so only
    ''' Clear allows a reload.
    ''' </summary>
    Private mbLoaded As Boolean
    Private mbDestroy As Boolean

    ''' <summary>
    ''' Cursor shared by Current, Next_, Previous and Last. When it is Nothing, Current reads as the
    ''' first payer.
    ''' </summary>
    Private mobjCurrent As MITAREXPayer
    ''' <summary>
    ''' Payers in load order, reachable by zero-based position or by network payer id as a string
    ''' key.
    ''' </summary>
    Private mcolPayers As ValueKeyCollection

    Private mobjParent As MITAREXEncounter
#End Region


    ''' <summary>
    ''' Only the alert lookup in Load ever sets this, and only to True; Clear is the only reset.
    ''' </summary>
    Private mbIsAtLeastOnePayerWithAnySimAlert As Boolean
    Public ReadOnly Property IsAtLeastOnePayerWithAnySimAlert() As Boolean
        Get
            Return mbIsAtLeastOnePayerWithAnySimAlert
        End Get
    End Property

    ''' <summary>
    ''' Quoted, comma-separated payer ids in load order; for example, ids A and B give 'A','B'. It
    ''' is Nothing before Load and after Clear.
    ''' </summary>
    Private msPayerIDList As String
    Public ReadOnly Property PayerIDList() As String
        Get
            Return msPayerIDList
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 instead of failing when Destroy has released the collection.
    ''' </summary>
    Public ReadOnly Property Count() As Short

        Get
            Count = 0
            If Not mcolPayers Is Nothing Then
                Count = mcolPayers.Count()
            End If

        End Get
    End Property


    Public Property Parent() As MITAREXEncounter
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As MITAREXEncounter)
            mobjParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Short and Integer keys select by zero-based position, and any other value is turned into a
    ''' string key. Any error, such as a missing key or a released collection, is swallowed and
    ''' Nothing is returned.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As MITAREXPayer
        'this is the get routine
        Get
            On Error GoTo exit_err
            Item = Nothing

            If mcolPayers.Count > 0 Then
                Select Case VarType(vKey)
                    Case VariantType.Short
                        Item = mcolPayers(CShort(vKey))
                    Case VariantType.Integer
                        Item = mcolPayers(CInt(vKey))
                    Case Else
                        Item = mcolPayers(CStr(vKey))
                End Select
            Else
                Item = Nothing
            End If

            Exit Property
        exit_err:

        End Get

        '  this is the LET property
        Set(ByVal Value As MITAREXPayer)
            ' Errors are swallowed here too, so the caller is not told when a store fails.
            On Error GoTo exit_err

            Select Case VarType(vKey)
                Case VariantType.Short
                    mcolPayers(CShort(vKey)) = Value
                Case VariantType.Integer
                    mcolPayers(CInt(vKey)) = Value
                Case Else
                    mcolPayers(CStr(vKey)) = Value
            End Select

            Exit Property
        exit_err:
        End Set

    End Property

    ''' <summary>
    ''' With no cursor set, reading falls back to First without storing it, so the cursor stays
    ''' unset until something assigns it.
    ''' </summary>
    Public Property Current() As MITAREXPayer

        Get
            If mobjCurrent Is Nothing Then
                If Count > 0 Then
                    Current = First
                Else
                    Current = Nothing
                End If
            Else
                Current = mobjCurrent
            End If

        End Get
        Set(ByVal Value As MITAREXPayer)

            mobjCurrent = Value

        End Set
    End Property

    ''' <summary>
    ''' Position 0 holds the first row Load added, which comes from a query ordered by cob.
    ''' </summary>
    Public ReadOnly Property First() As MITAREXPayer

        Get
            If Not mcolPayers Is Nothing Then
                If Count > 0 Then
                    First = mcolPayers.Item(0)
                Else
                    First = Nothing
                End If
            Else
                First = Nothing

            End If
        End Get
    End Property

    ''' <summary>
    ''' Moves the cursor to the last payer and returns it. If the cursor already points at that
    ''' payer, it returns Nothing and leaves the cursor alone. For example, with three payers and
    ''' the cursor on Index 1, Last returns position 2, and a second read returns Nothing.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXPayer

        Get
            If Not mcolPayers Is Nothing Then
                If Count > 0 Then
                    If mobjCurrent IsNot mcolPayers.Item(Count - 1) Then
                        Last = mcolPayers.Item(Count - 1)
                        mobjCurrent = DirectCast(mcolPayers.Item(Count - 1), MITAREXPayer)
                    Else
                        Last = Nothing
                    End If
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing

            End If
        End Get
    End Property

    ''' <summary>
    ''' Hands out the collection's own enumerator, so it needs the collection that Destroy releases.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = mcolPayers.GetEnumerator()

    End Function

    ''' <summary>
    ''' Steps the cursor forward, using the payer's Index as its position. For example, with three
    ''' payers the cursor moves from Index 0 to 1. From Index 2 it returns Nothing and clears the
    ''' cursor, after which Current reads as First again.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXPayer

        Get
            If Not mcolPayers Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If Current.Index < Count - 1 Then
                            Next_ = mcolPayers.Item(Current.Index + 1)
                            Current = mcolPayers.Item(Current.Index + 1)
                        Else
                            Current = Nothing
                            Next_ = Nothing
                        End If
                    Else
                        Next_ = First
                    End If
                Else
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing

            End If
        End Get
    End Property

    ''' <summary>
    ''' Steps the cursor back one position. At Index 0 it returns Nothing and keeps the cursor on
    ''' the first payer.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXPayer

        Get
            If Not mcolPayers Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If Current.Index >= 1 Then
                            Previous = mcolPayers.Item(Current.Index - 1)
                            Current = mcolPayers.Item(Current.Index - 1)
                        Else
                            Previous = Nothing
                        End If
                    Else
                        Previous = First
                    End If
                Else
                    Previous = Nothing
                End If
            Else
                Previous = Nothing

            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the result of the main payer query; the three follow-up lookups discard their own
    ''' load results. bCheckAltCPT only turns on the AltCPTCandidate lookup.
    ''' </summary>
    Public Function Load(ByVal objSource As Object, Optional ByVal bCheckAltCPT As Boolean = False) As Boolean
        On Error GoTo exit_err

        Dim sSQL As String = String.Empty
        Dim objLib As New MITAREXTransType
        Dim v(,) As String

        Dim iStart As Short
        Dim iEnd As Integer
        Dim i As Integer
        Dim objPayer As MITAREXPayer

        Dim objEncounterGuid As Guid = Guid.Empty
        Dim objEnterpriseGuid As String = String.Empty
        Dim objPracticeGuid As String = String.Empty
        Dim objRenderingGuid As Guid = Guid.Empty
        Dim objChargeGuid As Guid = Guid.Empty
        Dim objPayerGuid As Guid = Guid.Empty
        Dim objLocationGuid As Guid = Guid.Empty
        Dim objEffectiveDate As DateTime = DateTime.MinValue
        Dim objCptJsonCode As String = String.Empty

        Dim sAltCPTLibID As String = String.Empty

        Dim objAltCptLibSource As ServiceItemLibrarySource

        v = Nothing

        ' A repeat call does nothing and returns True, so changed payer data is not seen until
        ' Clear runs.
        If mbLoaded Then
            Load = True
            Exit Function
        End If

        ' In silent mode, the raised error is caught by this method's own handler, which re-raises
        ' it to the caller as error 30003.
        If Len(objSource.EncounterID) = 0 Then
            If gcMisc.SilentMode Then
                Err.Raise(30002, TypeName(Me) & ".Load")
            Else
                gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
        Else

            ' The source becomes the Parent that every loaded payer receives.
            If Not objSource Is Nothing Then
                Parent = objSource
            Else
                If gcMisc.SilentMode Then
                    Err.Raise(30043, TypeName(Me) & ".Load")
                Else
                    gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
                End If
                gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
                GoTo exit_function
            End If

            ' Only an encounter source fills in the query. objLib is reused later, with Init
            ' clearing it before each follow-up query.
            With objLib
                If TypeOf objSource Is MITAREXEncounter Then
                    .Trans = "SELECT"
                    .Table = "encounter_payer vp, person_payer pp, person per, payer_mstr pm, practice_payers prp "
                    .Columns = "pp.payer_id, vp.insured_person_id, vp.row_timestamp, pp.payer_name, per.first_name, " & _
                        "per.last_name, pp.policy_nbr, pp.copay_amt, pp.deductible_amt, vp.cob, pm.claim_type, pm.crossover_ind, " & _
                        "vp.practice_id, pp.active_ind, pp.policy_eff_date, pp.policy_exp_date, pp.person_payer_id," & _
                        " dental_ind, pm.alt_payer_ind, pm.alt_req_both_payments_ind, pm.alt_payer_name, prp.bill_with_primary_ind, vp.assign_benefits_code "
                    .FormatCol(CShort(3)) = TransTypeFormat.iDateTime
                    .FormatCol(CShort(5)) = TransTypeFormat.iInteger
                    .FormatCol(CShort(7)) = TransTypeFormat.iCurrency
                    .FormatCol(CShort(8)) = TransTypeFormat.iCurrency
                    .FormatCol(CShort(14)) = TransTypeFormat.IDate
                    .FormatCol(CShort(15)) = TransTypeFormat.IDate
                    .CodeListFile(CShort(10)) = "ct_claim_type"
                    ' Practice and encounter ids go through SqlLiteralText before being placed
                    ' inside the quoted literals.
                    .Where = "WHERE ((vp.practice_id = '" & SqlLiteralText(objSource.PracticeID) & "' AND " & _
                        "vp.enc_id = '" & SqlLiteralText(objSource.EncounterID) & "') AND " & _
                        "pp.person_payer_id = vp.person_payer_id) AND " & _
                        "pp.person_id = per.person_id AND pp.payer_id = pm.payer_id and prp.payer_id = pm.payer_id and prp.practice_id = vp.practice_id"
                    .OrderBy = "ORDER BY vp.cob"
                End If
            End With

            ' The loop below reads rows 1 through iEnd from v, addressed as v(column, row).
            Load = gcMisc.Process(gcODBC.DBLoadArray(objLib, v, iStart, iEnd))

            ' Reset so a reload after Clear starts a fresh list. Len of Nothing is 0, so the first
            ' id gets no leading comma.
            msPayerIDList = Nothing
            For i = 1 To iEnd

                objPayer = New MITAREXPayer
                With objPayer
                    .Parent = Parent
                    .PracticeID = v(12, i)
                    .Id = v(1, i)
                    If Len(msPayerIDList) > 0 Then
                        msPayerIDList &= ","
                    End If
                    msPayerIDList &= "'" & .Id & "'"
                    ' Index is zero-based and equals the payer's position in the collection, which
                    ' Next_, Previous and Remove rely on.
                    .Index = CShort(i - 1)
                    .InsuredHIN = v(2, i)
                    .TimeStamp = v(3, i)
                    .PolicyNumber = v(6, i)
                    .PayerName = v(4, i)
                    .InsuredName = v(5, i)
                    .COB = CShort(Val(v(9, i)))
                    .ClaimType = v(10, i)
                    ' These indicators count as True only for Y, compared case-insensitively. The
                    ' two indicators read further down compare with Y case-sensitively.
                    .CrossOver = IIf(UCase(v(11, i)) = "Y", True, False)
                    .ActiveIndicator = IIf(UCase(v(13, i)) = "Y", True, False)
                    .EffectiveDate = v(14, i)
                    .ExpirationDate = v(15, i)
                    .NetworkPayerID = v(16, i)
                    .DentalPayer = IIf(UCase(v(17, i)) = "Y", True, False)
                    .AltPayerExist = IIf(UCase(v(18, i)) = "Y", True, False)
                    .AltReqBothPayments = IIf(UCase(v(19, i)) = "Y", True, False)
                    .AltPayerName = v(20, i)
                    .BillWithPriorInd = (v(21, i) = "Y")
                    .AssignBenefitsCode = (v(22, i) = "Y")
                    .SetCheckPoint()

                    ' Add to the collection.
                    mcolPayers.Add(objPayer, .NetworkPayerID)

                End With

            Next

            ' The cursor starts on the first loaded payer.
            If mcolPayers.Count > 0 Then
                mobjCurrent = mcolPayers.Item(0)

            End If

            ' Gathers the encounter values used to look up the service item library id. A failed
            ' Guid.TryParse leaves that value as Guid.Empty.
            If Not objSource Is Nothing Then
                If TypeOf objSource Is MITAREXEncounter Then
                    Guid.TryParse(objSource.EncounterID, objEncounterGuid)
                    Guid.TryParse(objSource.RenderingID, objRenderingGuid)
                    Guid.TryParse(objSource.LocationID, objLocationGuid)
                    If objSource.Payers.Count > 0 Then
                        Guid.TryParse(objSource.Payers.First.Id, objPayerGuid)
                    End If
                    ' The effective date comes from the encounter and falls back to the database's
                    ' current date when blank.
                    If String.IsNullOrEmpty(objSource.DateTime) Then
                        objEffectiveDate = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"))
                    Else
                        objEffectiveDate = objSource.DateTime
                    End If
                    ' A current charge overrides the rendering, payer, location and effective
                    ' date, with the same database-date fallback.
                    If objSource.CurrentCharge IsNot Nothing Then
                        Guid.TryParse(objSource.CurrentCharge.RenderingID, objRenderingGuid)
                        Guid.TryParse(objSource.CurrentCharge.PrimaryPayer, objPayerGuid)
                        If String.IsNullOrEmpty(objSource.CurrentCharge.BeginServiceDate) Then
                            objEffectiveDate = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"))
                        Else
                            objEffectiveDate = objSource.CurrentCharge.BeginServiceDate
                        End If
                        Guid.TryParse(objSource.CurrentCharge.LocationID, objLocationGuid)
                    End If
                    ' An empty encounter id uses the lookup built from the gathered values plus
                    ' the enterprise and practice of gcMisc. Otherwise, the explicit database
                    ' user, password and DSN are passed when all three are non-blank, and the
                    ' encounter-only form is used if not. The result is upper-cased so it can be
                    ' compared with the upper-cased Guid string below.
                    If String.IsNullOrEmpty(objSource.EncounterID) Then
                        objCptJsonCode = BizGetSimLibIdForEncounter(objEncounterGuid,
                                                                    gcMisc.EnterpriseID,
                                                                    gcMisc.PracticeID,
                                                                    objRenderingGuid,
                                                                    objPayerGuid,
                                                                    objLocationGuid,
                                                                    objChargeGuid,
                                                                    objEffectiveDate,
                                                                    objAltCptLibSource,
                                                                    "").ToString.ToUpper
                    ElseIf String.IsNullOrWhiteSpace(gsDBUser) = False AndAlso String.IsNullOrWhiteSpace(gsDBPassword) = False AndAlso Not String.IsNullOrWhiteSpace(gsDSN) Then
                        objCptJsonCode = BizGetSimLibIdByEncounter(objEncounterGuid,
                                                                   objAltCptLibSource,
                                                                   gsDBUser,
                                                                   gsDBPassword,
                                                                   gsDSN).ToString.ToUpper
                    Else
                        objCptJsonCode = BizGetSimLibIdByEncounter(objEncounterGuid,
                                                                   objAltCptLibSource).ToString.ToUpper
                    End If
                End If
            End If

            ' An all-zero library id means no service item library applies. The three lookups
            ' below are skipped, but mbLoaded is still set. A source that is not an encounter leaves
            ' the code empty, so it takes Case Else but only sets mbLoaded.
            Select Case objCptJsonCode
                Case Guid.Empty.ToString.ToUpper
                    mbLoaded = True
                Case Else

                    'AltCPTCandidate
                    If bCheckAltCPT And mcolPayers.Count > 0 And TypeOf objSource Is MITAREXEncounter Then

                        ' Runs one query per payer. AltCPTCandidate becomes True when
                        ' sim_lib_payer_defaults holds any row for that payer and library id.
                        For Each objPayer In mcolPayers
                            With objLib
                                .Init()
                                .Trans = "SELECT"
                                .Table = "sim_lib_payer_defaults sl "
                                .Columns = "service_item_id"
                                .Where = "WHERE payer_id = '" & SqlLiteralText(objPayer.Id) & "' AND service_item_lib_id = '" & SqlLiteralText(objCptJsonCode) & "'"
                            End With ' objLib
                            gcMisc.Process(gcODBC.DBLoadArray(objLib, v, iStart, iEnd))
                            objPayer.AltCPTCandidate = (iEnd > 0)
                        Next
                        objPayer = Nothing

                    End If

                    'AltPayerExist
                    If mcolPayers.Count > 0 And TypeOf objSource Is MITAREXEncounter Then

                        ' Only payers flagged as having an alternate payer are queried. The first
                        ' matching row supplies the three default values; with no row, the payer
                        ' keeps whatever values it had.
                        For Each objPayer In mcolPayers
                            If objPayer.AltPayerExist Then
                                With objLib
                                    .Init()
                                    .Trans = "SELECT"
                                    .Table = "practice_payers pp, practice_location_alt_payer ap "
                                    .Columns = "pp.alt_def_pay_tran, pp.alt_def_adj_tran, pp.alt_def_reason_code "
                                    ' The row must also match the encounter's location through
                                    ' practice_location_alt_payer.
                                    .Where = "WHERE pp.practice_id = '" & SqlLiteralText(objSource.PracticeID) & "' and pp.payer_id = '" & _
                                    SqlLiteralText(objPayer.Id) & "' and ap.practice_id = pp.practice_id " & _
                                    " and ap.payer_id = pp.payer_id " & _
                                    " and ap.location_id = '" & SqlLiteralText(objSource.LocationID) & "' "
                                End With ' objLib
                                gcMisc.Process(gcODBC.DBLoadArray(objLib, v, iStart, iEnd))
                                If iEnd > 0 Then
                                    With objPayer
                                        .AltDefPayTran = v(1, 1)
                                        .AltDefAdjTran = v(2, 1)
                                        .AltDefReasonCode = v(3, 1)
                                    End With
                                End If
                            End If
                        Next
                        objPayer = Nothing
                    End If


                    'IsPayerWithAnySimAlert
                    If mcolPayers.Count > 0 And TypeOf objSource Is MITAREXEncounter Then

                        ' Each payer's flag is reset to False before its lookup. Any row with a
                        ' non-blank alert_msg for that payer and library sets both the payer's
                        ' flag and the collection flag.
                        For Each objPayer In mcolPayers
                            With objLib
                                .Init()
                                .Trans = "SELECT"
                                .Table = "sim_lib_payer_groups "
                                .Columns = "alert_msg"
                                .Where = "WHERE payer_id = '" & SqlLiteralText(objPayer.Id) & "' AND service_item_lib_id = '" & SqlLiteralText(objCptJsonCode) & "' "
                                .Where = .Where & "AND " & gcODBC.GetDBIsNotBlankOrNull("alert_msg") & " "
                            End With ' objLib
                            gcMisc.Process(gcODBC.DBLoadArray(objLib, v, iStart, iEnd))
                            objPayer.IsPayerWithAnySimAlert = False
                            If iEnd > 0 Then
                                objPayer.IsPayerWithAnySimAlert = True
                                Me.mbIsAtLeastOnePayerWithAnySimAlert = True
                            End If
                        Next
                        objPayer = Nothing
                    End If

                    ' Set to load...
                    mbLoaded = True

            End Select

        End If 'encounterid

' Common exit for success and for handled errors; it releases the query object and the loop
' variable.
exit_function:
        objLib = Nothing
        objPayer = Nothing
        Exit Function

' In silent mode the error is re-raised as 30003 with the original description. The lines after it
' then do not run, so the message is appended and False returned only when a message was shown
' instead.
exit_err:
        If gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(Me) & ".Load", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
        Load = False
        GoTo exit_function

    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s. A Nothing string gives an empty string.
    ''' </summary>
    Private Shared Function SqlLiteralText(ByVal vValue As Object) As String
        Dim sValue As String = CStr(vValue)
        If sValue Is Nothing Then
            Return String.Empty
        End If
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Clear both releases any earlier state and creates the collection, so a new instance is ready
    ''' for Load.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Destroy runs first and releases the payers, cursor and Parent. The fresh collection and
    ''' reset flags then let Load query again.
    ''' </summary>
    Public Sub Clear()
        Destroy()
        InstantiateObjects()
        mbIsAtLeastOnePayerWithAnySimAlert = False
        msPayerIDList = Nothing
        mbDestroy = False
        mbLoaded = False

    End Sub

    Private Sub InstantiateObjects()
        mcolPayers = New ValueKeyCollection

    End Sub

    ''' <summary>
    ''' Destroys each payer and drops the collection. Afterwards Count is 0 and First, Last and Item
    ''' return Nothing, while enumerating, Load and Remove need Clear to run first.
    ''' </summary>
    Public Sub Destroy()

        Dim objPayer As MITAREXPayer

        mobjCurrent = Nothing
        mobjParent = Nothing

        If Not mcolPayers Is Nothing Then
            For Each objPayer In mcolPayers
                objPayer.Destroy()
                objPayer = Nothing
            Next objPayer
            mcolPayers = Nothing
            mobjCurrent = Nothing
        End If

        mbDestroy = True

    End Sub

    ''' <summary>
    ''' Moves the cursor forward before removing, then renumbers the payers after the removed
    ''' position so Index matches position again. For example, removing Index 1 of four payers
    ''' shifts the last two to positions 1 and 2, and the loop sets their Index to 1 and 2. Only
    ''' Short positions and String keys are handled; other key types remove nothing and still return
    ''' True.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean
        On Error GoTo exit_err

        Dim iCounter As Short
        Dim iDeleted As Short

        If mcolPayers.Count > 0 Then
            Current = Next_
            Select Case VarType(vValue)
                Case VariantType.Short
                    ' The removed payer's Index is read before that payer is destroyed and
                    ' removed.
                    iDeleted = Item(CShort(vValue)).Index
                    mcolPayers.Item(CShort(vValue)).Destroy()
                    mcolPayers.Remove(CShort(vValue))
                Case VariantType.String
                    iDeleted = Item(CStr(vValue)).Index
                    mcolPayers.Item(CStr(vValue)).Destroy()
                    mcolPayers.Remove(CStr(vValue))
            End Select

            If iDeleted Then
                For iCounter = iDeleted To Count - 1
                    Item(iCounter).Index = iCounter
                Next
            End If


        End If

        Remove = True
        Exit Function
' In silent mode the error is re-raised as 30003. Otherwise a message is shown, the error text is
' appended to gsErrorMessage, and False is returned.
exit_err:
        If gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(Me) & ".Remove", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False

    End Function

End Class
