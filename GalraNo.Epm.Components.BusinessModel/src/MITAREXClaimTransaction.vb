' Keeps one claim_transactions row in memory, with its detail lines, and turns edits into SQL
' statements. Load reads the row, or prepares a new one with a generated id, fills the properties
' and calls SetCheckPoint, which copies the current values into mcolProperties. Dirty copies the
' current values again into mcolCompareProperties and compares the two by position. Save sums the
' detail allowed amounts and calls Process, which queues in mobjTransTS an INSERT or an UPDATE of
' the changed columns, plus delete-and-reinsert statements for details and their adjustments.
' ExecuteSQL, or a caller through SQLTS, takes that queue, while Delete builds and runs its own
' three deletes with a timestamp check.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Public Class MITAREXClaimTransaction
    ''' <summary>
    ''' Key values of the row. Their setters RTrim them, and Process quotes all three into the
    ''' UPDATE where clause and the detail delete statements.
    ''' </summary>
    Private msClaimTransID As String
    Private msTransID As String

    Private msPracticeID As String
    ''' <summary>
    ''' The segment texts are stored exactly as given, without the trimming applied to the key
    ''' strings.
    ''' </summary>
    Private msMOASegment As String
    Private msMIASegment As String

    ''' <summary>
    ''' One amount per money column of claim_transactions. Save overwrites AllowedAmount with the
    ''' sum of the detail allowed amounts before Process compares it with the checkpoint.
    ''' </summary>
    Private mcAllowedAmount As Decimal
    Private mcPatRespAmount As Decimal
    Private mcCoveredAmount As Decimal
    Private mcDiscountAmount As Decimal
    Private mcPerDayLimitAmount As Decimal
    Private mcTaxAmount As Decimal
    Private mcBeforeTaxAmount As Decimal
    Private mcPayerPaidAmount As Decimal

    ''' <summary>
    ''' Load sets this only when no row exists, and it makes Process choose INSERT instead of
    ''' UPDATE.
    ''' </summary>
    Private mbNewTransaction As Boolean
    Private mdtAdjudicationDate As Date
    ''' <summary>
    ''' COB and PayerID are filled by the second lookup in Load and have no entry in the property
    ''' collections, so Dirty, UndoChanges and Process never see them.
    ''' </summary>
    Private miCOB As Short
    Private msPayerID As String

    ''' <summary>
    ''' Records that Destroy has run, so the terminate routine does not run it a second time.
    ''' </summary>
    Private mbDestroy As Boolean
    Private mbFormLoaded As Boolean
    Private moFormFloat As Object
    Private miIndex As Short

    ''' <summary>
    ''' Created on demand by the Details getter and replaced by Load through the setter, which
    ''' destroys the previous details first.
    ''' </summary>
    Private mobjDetails As MITAREXClaimTransDetails

    ''' <summary>
    ''' Stored as Object although the public Parent property is typed. Load reads Parent.Parent to
    ''' find a batch adjudication date.
    ''' </summary>
    Private mobjParent As Object
    ''' <summary>
    ''' Kept in step with SQL.Trans by the SQLTransType setter, which accepts only Insert and
    ''' Update.
    ''' </summary>
    Private menumSQLTransType As MITAREXBusinessEnums.SQLTransTypeConstants
    ''' <summary>
    ''' Queue of generated statements, filled from index 1. Appending code reads UBound under On
    ''' Error Resume Next, so an unset array yields 0 and the first ReDim Preserve creates slots 0
    ''' and 1. The first statement therefore lands at 1, the index SQLTS and ExecuteSQL start from.
    ''' </summary>
    Private mobjTransTS() As MITAREXTransTSType
    Private mobjSQL As MITAREXTransType
    Private mobjTimeStamp As MITAREXTransTSType
    ''' <summary>
    ''' mcolProperties is the checkpoint: one named entry per saved field, carrying a column name
    ''' and a format. mcolCompareProperties holds the same names in the same order, without SQL
    ''' metadata, and receives the current values each time Dirty runs. Process pairs the two
    ''' collections by position.
    ''' </summary>
    Private mcolProperties As Collection
    Private mcolCompareProperties As Collection

    ''' <summary>
    ''' RaiseDetailChange is the route for raising ClaimTransactionDetailChanged from outside the
    ''' class.
    ''' </summary>
    Public Event ClaimTransactionDetailChanged(objClaimDetail As Object)
    Public Event AmountChanged(vOldAmount As Object, vNewAmount As Object)
    Public Event TransCodeChanged(sOldTransCode As String, sNewTransCode As String)
    Public Event ValidationError(ErrorCode As TransactionValidationErrorConstants)
    Public Event AdjudicationDatechanged(vOldDate As Object, vNewDate As Object)

    Public Property FormLoaded() As Boolean
        Get
            FormLoaded = mbFormLoaded
        End Get
        Set(value As Boolean)
            mbFormLoaded = value
        End Set
    End Property

    Public Property COB() As Short
        Get
            COB = miCOB
        End Get
        Set(value As Short)
            miCOB = value
        End Set
    End Property

    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
        Set(value As String)
            ' Trailing spaces are dropped, as for the key strings, so padded database values are
            ' stored trimmed.
            msPayerID = RTrim(value)
        End Set
    End Property


    Public Property AllowedAmount() As Decimal
        Get
            AllowedAmount = mcAllowedAmount
        End Get
        Set(value As Decimal)
            mcAllowedAmount = value
        End Set
    End Property

    Public Property ClaimTransId() As String
        Get
            ClaimTransId = msClaimTransID
        End Get
        Set(value As String)
            msClaimTransID = RTrim(value)
        End Set
    End Property


    Public Property TransID() As String
        Get
            TransID = msTransID
        End Get
        Set(value As String)
            msTransID = RTrim(value)
        End Set
    End Property


    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(value As String)
            msPracticeID = RTrim(value)
        End Set
    End Property

    Public Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(value As Short)
            miIndex = value
        End Set
    End Property


    ''' <summary>
    ''' Save returns at once while this is Nothing. Load's new-record path reads Parent.Parent, so
    ''' Parent must be set before Load is called.
    ''' </summary>
    Public Property Parent() As MITAREXTransaction
        Get
            Parent = mobjParent
        End Get
        Set(value As MITAREXTransaction)
            mobjParent = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the checkpoint collection, not the current values. UndoChanges reads saved values
    ''' from it, and Process reads column names and formats from it.
    ''' </summary>
    Public ReadOnly Property Properties() As Object
        Get
            Properties = mcolProperties
        End Get
    End Property

    Public Property FormFloat() As Object
        Get
            FormFloat = moFormFloat
        End Get
        Set(value As Object)
            moFormFloat = value
        End Set
    End Property

    Public Property Details() As MITAREXClaimTransDetails
        Get
            ' Always return a details collection
            If mobjDetails Is Nothing Then
                mobjDetails = New MITAREXClaimTransDetails
                mobjDetails.Parent = Me
            End If

            Details = mobjDetails
        End Get
        Set(value As MITAREXClaimTransDetails)
            ' If destroying an old detail fails, the handler resumes at the clean-up label and
            ' exits before the new value is assigned.
            On Error GoTo PropertySet_Details_Error

            Dim objDetail As MITAREXClaimTransDetail

            If Not mobjDetails Is Nothing Then
                ' Each detail of the collection being replaced is destroyed before the new
                ' collection is stored.
                For Each objDetail In Details
                    objDetail.Destroy()
                Next 'objDetail
                objDetail = Nothing
            End If

            mobjDetails = value

PropertySet_Details_CleanUp_Premature:
            objDetail = Nothing
            Exit Property

PropertySet_Details_Error:
            Resume PropertySet_Details_CleanUp_Premature
        End Set
    End Property

    Private Property SQLTransType() As MITAREXBusinessEnums.SQLTransTypeConstants
        Get
            SQLTransType = menumSQLTransType
        End Get
        Set(value As MITAREXBusinessEnums.SQLTransTypeConstants)
            ' Any value other than Insert or Update raises error 380 and leaves both the stored
            ' type and SQL.Trans unchanged. The matching word is written to SQL.Trans so the
            ' descriptor reflects the chosen statement type.
            Select Case value
                Case MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert, MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
                    menumSQLTransType = value
                    If value = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                        SQL.Trans = "INSERT"
                    Else
                        SQL.Trans = "UPDATE"
                    End If
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Holds the descriptor whose Where text Process fills for an UPDATE and later appends to the
    ''' statement.
    ''' </summary>
    Public Property SQL() As MITAREXTransType
        Get
            SQL = mobjSQL
        End Get
        Set(value As MITAREXTransType)
            mobjSQL = value
        End Set
    End Property


    Public Property MOASegment() As String
        Get
            MOASegment = msMOASegment
        End Get
        Set(value As String)
            msMOASegment = value
        End Set
    End Property


    Public Property MIASegment() As String
        Get
            MIASegment = msMIASegment
        End Get
        Set(value As String)
            msMIASegment = value
        End Set
    End Property


    Public Property PatRespAmount() As Decimal
        Get
            PatRespAmount = mcPatRespAmount
        End Get
        Set(value As Decimal)
            mcPatRespAmount = value
        End Set
    End Property


    Public Property CoveredAmount() As Decimal
        Get
            CoveredAmount = mcCoveredAmount
        End Get
        Set(value As Decimal)
            mcCoveredAmount = value
        End Set
    End Property


    Public Property DiscountAmount() As Decimal
        Get
            DiscountAmount = mcDiscountAmount
        End Get
        Set(value As Decimal)
            mcDiscountAmount = value
        End Set
    End Property

    Public Property PerDayLimitAmount() As Decimal
        Get
            PerDayLimitAmount = mcPerDayLimitAmount
        End Get
        Set(value As Decimal)
            mcPerDayLimitAmount = value
        End Set
    End Property

    Public Property TaxAmount() As Decimal
        Get
            TaxAmount = mcTaxAmount
        End Get
        Set(value As Decimal)
            mcTaxAmount = value
        End Set
    End Property


    Public Property BeforeTaxAmount() As Decimal
        Get
            BeforeTaxAmount = mcBeforeTaxAmount
        End Get
        Set(value As Decimal)
            mcBeforeTaxAmount = value
        End Set
    End Property


    Public Property PayerPaidAmount() As Decimal
        Get
            PayerPaidAmount = mcPayerPaidAmount
        End Get
        Set(value As Decimal)
            mcPayerPaidAmount = value
        End Set
    End Property


    Public Property AdjudicationDate() As Date
        Get
            AdjudicationDate = mdtAdjudicationDate
        End Get
        Set(value As Date)
            mdtAdjudicationDate = value
        End Set
    End Property

    Public Property NewTransaction() As Boolean
        Get
            NewTransaction = mbNewTransaction
        End Get
        Set(value As Boolean)
            mbNewTransaction = value
        End Set
    End Property

    ''' <summary>
    ''' The mode depends on whether colProperties already has entries. On a filled collection it
    ''' writes the 14 current property values into Value and DBValue by position. On an empty one it
    ''' creates the entries, with column name and format only when the collection is mcolProperties.
    ''' The name, value, column and format lists must keep the same order, since entries are matched
    ''' by index alone.
    ''' </summary>
    Private Sub BuildPropertyCollection(colProperties As Collection)
        Dim iProp As Short
        Dim objProp As MITAREXProperty
        Dim avNames As Object
        Dim avValues As Object
        Dim avDBValues As Object
        Dim avColumns As Object
        Dim avUBound As Object

        ' Build collection of properties.
        If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then
            ' Item iProp + 1 of the 1-based Collection receives element iProp of this 0-based
            ' array. For example, element 0 (ClaimTransId) goes to item 1, named ClaimTransID.
            avValues = New Object() {ClaimTransId, TransID, PracticeID, MOASegment, MIASegment, AllowedAmount, PatRespAmount, CoveredAmount, DiscountAmount, PerDayLimitAmount, PayerPaidAmount, TaxAmount, BeforeTaxAmount, AdjudicationDate}
            avDBValues = New Object() {ClaimTransId, TransID, PracticeID, MOASegment, MIASegment, AllowedAmount, PatRespAmount, CoveredAmount, DiscountAmount, PerDayLimitAmount, PayerPaidAmount, TaxAmount, BeforeTaxAmount, AdjudicationDate}

            For iProp = LBound(avValues) To UBound(avValues)
                colProperties.Item(iProp + 1).Value = avValues(iProp)
                colProperties.Item(iProp + 1).DBValue = avDBValues(iProp)
            Next
        Else
            avNames = New Object() {"ClaimTransID", "TransID", "PracticeID", "MOASegment", "MIASegment", "AllowedAmount", "PatRespAmount", "CoveredAmount", "DiscountAmount", "PerDayLimitAmount", "PayerPaidAmount", "TaxAmount", "BeforeTaxAmount", "AdjudicationDate"}

            If Not colProperties Is mcolProperties Then
                ' Build simpler collection for compare object
                For iProp = LBound(avNames) To UBound(avNames)
                    objProp = New MITAREXProperty
                    objProp.Name = avNames(iProp)
                    colProperties.Add(objProp, objProp.Name)
                    objProp = Nothing
                Next
            Else
                ' avColumns and avUBound list 18 entries, including four audit columns, but the
                ' loop runs over the 14 names only. The audit columns reach the database through
                ' the UPDATE text built in Process.
                avColumns = New Object() {"claim_trans_id", "trans_id", "practice_id", "moa_segment", "mia_segment", "allowed_amt", "pat_resp_amt", "covered_amt", "discount_amt", "per_day_limit_amt", "payer_paid_pat_amt", "tax_amt", "before_tax_amt", "adjudication_date", "create_timestamp", "created_by", "modify_timestamp", "modified_by"}

                avUBound = New Object() {TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeMoney, TransTypeFormat.mmTransTypeDate, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeChar}

                ' Build full collection that matches table
                For iProp = LBound(avNames) To UBound(avNames)
                    objProp = New MITAREXProperty
                    With objProp
                        .Name = avNames(iProp)
                        ' Index is the 0-based array position, one less than the entry's position
                        ' in the Collection.
                        .Index = iProp
                        .SQLColumn = avColumns(iProp)
                        .SQLColFormat = CStr(avUBound(iProp))
                    End With

                    colProperties.Add(objProp, objProp.Name)
                    objProp = Nothing
                Next
            End If
        End If

        objProp = Nothing
    End Sub

    ''' <summary>
    ''' The order matters. InstantiateObjects must create both collections before
    ''' BuildPropertyCollection fills them, and mbDestroy is reset after Destroy has set it. Both
    ''' collections start empty, so the first build gives mcolProperties full metadata and the
    ''' second gives mcolCompareProperties bare names.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Destroy()

        InitializeProperties()
        InstantiateObjects()

        mbDestroy = False
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)
    End Sub


    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


    ''' <summary>
    ''' Drops the checkpoint collection, then runs Destroy unless it has already run.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mcolProperties = Nothing
        If Not (mbDestroy) Then
            Destroy()
        End If
    End Sub

    ''' <summary>
    ''' Clears only the details; the claim transaction's own fields keep their values. An error
    ''' stops the loop at the failing detail and is reported through MMErrorMsg.
    ''' </summary>
    Public Sub Clear()
        On Error GoTo ClearErr

        Dim objDetail As MITAREXClaimTransDetail

        For Each objDetail In Details
            objDetail.Clear()
        Next
        objDetail = Nothing

ClearExit:
        objDetail = Nothing
        modPass.gcMisc.ReRaiseError()
        Exit Sub

ClearErr:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Clear")
        Resume ClearExit
    End Sub

    Private Function ValidateData() As MITAREXBusinessEnums.ReturnCodeConstants
    End Function

    ''' <summary>
    ''' Destroys and releases the details, then drops the parent link, queued statements, SQL
    ''' descriptor and form reference, and flags the object as destroyed. The property collections
    ''' are not released here, and the return value is always Nothing.
    ''' </summary>
    Public Function Destroy()
        If Not (mobjDetails Is Nothing) Then
            mobjDetails.Destroy()
            mobjDetails = Nothing
        End If

        mobjParent = Nothing
        mobjTransTS = Nothing
        mobjSQL = Nothing
        mobjTimeStamp = Nothing
        moFormFloat = Nothing
        mbDestroy = True

        Destroy = Nothing
    End Function

    ''' <summary>
    ''' Without a name, it refreshes mcolCompareProperties with the current values and compares
    ''' every Value with the checkpoint by position, stopping at the first difference. With a name,
    ''' it compares just that keyed entry. In both cases dirty details make the result True. For
    ''' example, after a checkpoint with TaxAmount 5, setting TaxAmount to 7 makes Dirty() and
    ''' Dirty("TaxAmount") True. Setting it back to 5 makes both False again, unless a detail has
    ''' changed.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        Dim bDirty As Boolean
        Dim iProp As Short
        bDirty = False
        BuildPropertyCollection(mcolCompareProperties)

        If Len(sProperty) = 0 Then
            ' A count mismatch means the two collections were built out of step. In silent mode
            ' error 30022 is raised to the caller; otherwise the error is shown and False is
            ' returned.
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                If modPass.gcMisc.SilentMode Then
                    Err.Raise(30022, TypeName(Me) & ".Dirty")
                Else
                    modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
                End If
                Exit Function
            Else
                For iProp = 1 To mcolProperties.Count
                    ' The comparison relies on both collections having been built from the same
                    ' name list in the same order.
                    If mcolCompareProperties(iProp).Value <> mcolProperties(iProp).Value Then
                        bDirty = True
                        Exit For
                    End If
                Next
            End If
        Else
            ' The name is the Collection key given in BuildPropertyCollection, such as
            ' "AdjudicationDate". A name outside that list makes the Collection lookup fail.
            If mcolCompareProperties(sProperty).Value <> mcolProperties(sProperty).Value Then
                bDirty = True
            End If
        End If

        ' The details are consulted even for a single-property check, so any changed detail makes
        ' every Dirty(name) call True.
        If Details.Dirty Then bDirty = True

        Dirty = bDirty
    End Function

    ''' <summary>
    ''' KillAction means the user discarded the changes. Cancel or Resume follow a failed validation
    ''' with prompting, and Failure follows it without prompting. Success or Failure come from
    ''' Process. With bExecSQL False, the default, Process only queues statements, so Success means
    ''' they were built, not written.
    ''' </summary>
    Public Function Save(Optional bPrompt As Boolean = True,
                         Optional ByVal bExecSQL As Boolean = False) As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo SaveErr

        Dim iAnswer As Short
        Dim objDetail As MITAREXClaimTransDetail
        Dim eReturnCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim dblTotAllowed As Decimal

        ' Without a parent nothing is saved, and the enum's default value is returned.
        If Parent Is Nothing Then GoTo SaveExit

        If bPrompt Then
            ' With bPrompt, only a dirty object outside silent mode gets past this point, and only
            ' if the answer is not No. An unchanged object, or silent mode, jumps straight to the
            ' exit.
            If Dirty And Not modPass.gcMisc.SilentMode Then
                ' Prompt to save changes?
                If Not modPass.gcMisc.SilentMode Then
                    iAnswer = modPass.gcMisc.ShowMessageBox("Transaction modified, save changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")
                    Select Case iAnswer
                        Case MsgBoxResult.No
                            ' User decided to kill changes
                            UndoChanges()
                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeKillAction
                            GoTo SaveExit

                        Case MsgBoxResult.Cancel
                            ' Kill save process - keep editing
                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                            GoTo SaveExit
                    End Select
                End If
            Else
                GoTo SaveExit
            End If
        Else
            ' Without prompting there is no dialog. An unchanged object with unchanged details
            ' ends Save with the default return value.
            If Not Dirty And Not Details.Dirty Then GoTo SaveExit
        End If

        ' Save changes
        If (Not mbNewTransaction) And Len(ClaimTransId) = 0 Then
            ' An existing record needs its ClaimTransId, because Process builds the UPDATE where
            ' clause from it. A missing id raises 30113 in silent mode, or shows an error
            ' otherwise, and Save ends.
            If modPass.gcMisc.SilentMode Then
                Err.Raise(30113, TypeName(Me) & ".Save")
            Else
                modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
            End If
            GoTo SaveExit
        End If

        ' Fatal exits at once and Success continues. Any other code becomes Resume or Cancel from
        ' the user's answer, or Failure when not prompting or in silent mode.
        Save = ValidateData()
        Select Case Save
            Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFatal
                ' Fatal condition, present valid error message
                GoTo SaveExit
            Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
            ' Data Validation successful
            Case Else
                ' Validation failed
                If bPrompt And Not modPass.gcMisc.SilentMode Then
                    iAnswer = modPass.gcMisc.ShowMessageBox("Not enough information was entered to complete the charge.  Resume editing?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")
                    If iAnswer = MsgBoxResult.Yes Then
                        ' Proceed with data entry, user initiation of save process
                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                    Else
                        ' User decided not to save
                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                    End If
                Else
                    Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                End If
                GoTo SaveExit
        End Select

        ' On successful validation, set amount properties
        mobjTransTS = Nothing

        ' Only non-empty numeric detail amounts are summed. For example, details holding "40", ""
        ' and "60.5" give 100.5. mobjDetails can be used directly here because the earlier Dirty
        ' call went through the Details getter, which creates the collection.
        For Each objDetail In mobjDetails
            With objDetail
                If Len(.AllowedAmount) > 0 Then
                    If IsNumeric(.AllowedAmount) Then dblTotAllowed = dblTotAllowed + CDec(.AllowedAmount)
                End If
            End With
        Next
        objDetail = Nothing

        AllowedAmount = dblTotAllowed

        ' bForceUpdate False lets Process skip all work when nothing changed, and bExecSQL decides
        ' whether the queue is run now.
        If Process(bExecSQL, False) Then
            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        Else
            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        End If

        If Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
        End If

' Every path, including the error handler, ends here; the return value set before the jump is
' kept.
SaveExit:
        eReturnCode = Save
        objDetail = Nothing
        modPass.gcMisc.ReRaiseError()
        Exit Function

SaveErr:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
        Resume SaveExit
    End Function

    ''' <summary>
    ''' With no collection given, it copies the current values into mcolProperties, making the
    ''' present state the baseline for Dirty and UndoChanges. A given collection is filled instead:
    ''' with values if it already has entries, or with bare named entries if it is empty. Each
    ''' detail's adjustments get their own checkpoint before the detail does.
    ''' </summary>
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing,
                             Optional ByVal sDataName As String = "",
                             Optional bForceTimeStamp As Boolean = False)

        ' By default, set the save point to the current object properties
        If IsNothing(colPropertyValues) Or colPropertyValues Is Nothing Then
            BuildPropertyCollection(mcolProperties)
        Else
            BuildPropertyCollection(colPropertyValues)
        End If

        ' Set save point for any details collection
        Dim objDetail As MITAREXClaimTransDetail
        Dim objClaimAdj As MITAREXClaimTransAdj
        If Not (mobjDetails Is Nothing) Then
            For Each objDetail In mobjDetails
                For Each objClaimAdj In objDetail.ClaimTransAdjustments
                    objClaimAdj.SetCheckPoint(Nothing)
                Next
                objDetail.SetCheckPoint(Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores each field whose current value differs from the checkpoint by assigning the saved
    ''' Value through the public setter, so key strings are RTrimmed again. COB and PayerID have no
    ''' checkpoint entry and keep their current values. Each Dirty(name) call rebuilds the compare
    ''' collection.
    ''' </summary>
    Public Sub UndoChanges()
        On Error GoTo UndoChanges_Error

        Dim objProperty As MITAREXProperty
        If Not Dirty() Then GoTo UndoChanges_CleanUp_Bypass

        ' Set object property values to last save point
        For Each objProperty In Properties
            If Dirty(objProperty.Name) Then
                Select Case objProperty.Name
                    Case "ClaimTransID"
                        ClaimTransId = objProperty.Value

                    Case "PracticeID"
                        PracticeID = objProperty.Value

                    Case "TransID"
                        TransID = objProperty.Value

                    Case "MOASegment"
                        MOASegment = objProperty.Value

                    Case "MIASegment"
                        MIASegment = objProperty.Value

                    Case "AllowedAmount"
                        AllowedAmount = objProperty.Value

                    Case "PatRespAmount"
                        PatRespAmount = objProperty.Value

                    Case "CoveredAmount"
                        CoveredAmount = objProperty.Value

                    Case "DiscountAmount"
                        DiscountAmount = objProperty.Value

                    Case "PerDayLimitAmount"
                        PerDayLimitAmount = objProperty.Value

                    Case "PayerPaidAmount"
                        PayerPaidAmount = objProperty.Value

                    Case "TaxAmount"
                        TaxAmount = objProperty.Value

                    Case "BeforeTaxAmount"
                        BeforeTaxAmount = objProperty.Value

                    Case "AdjudicationDate"
                        AdjudicationDate = objProperty.Value

                End Select
            End If
        Next
        objProperty = Nothing

        ' Undo changes on any details
        If Not (mobjDetails Is Nothing) Then
            mobjDetails.UndoChanges(False)
        End If

UndoChanges_CleanUp_Bypass:
        objProperty = Nothing
        modPass.gcMisc.ReRaiseError()
        Exit Sub

UndoChanges_Error:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        Resume UndoChanges_CleanUp_Bypass
    End Sub

    Private Sub InitializeProperties()
        ' Set each property to its initial value
        mbNewTransaction = False
    End Sub

    ''' <summary>
    ''' Must run before either property collection is built. SQL must exist before the SQLTransType
    ''' setter writes SQL.Trans.
    ''' </summary>
    Private Sub InstantiateObjects()
        mcolProperties = New Collection
        mcolCompareProperties = New Collection
        mobjSQL = New MITAREXTransType
    End Sub

    ''' <summary>
    ''' Appends this object's queued statements, from index 1, after any entries already in
    ''' aobjTransTS and returns the new upper bound. For example, an unset aobjTransTS and three
    ''' queued statements give entries 1 to 3 and a result of 3. An array already ending at 2 grows
    ''' to 5, and 5 is returned. With nothing queued, the UBound error jumps to the exit and 0 is
    ''' returned.
    ''' </summary>
    Public Function SQLTS(ByRef aobjTransTS() As MITAREXTransTSType) As Short
        On Error GoTo SQLTS_CleanUp
        ' Add elements of mobjTransTS to aobjTransTS
        ' Return the upper bound of aobjTransTS
        Dim iTrans As Short
        Dim iPrevUBound As Integer

        On Error Resume Next
        ' An undimensioned aobjTransTS makes UBound fail, leaving iPrevUBound at 0, so the first
        ' appended entry lands at index 1.
        iPrevUBound = UBound(aobjTransTS)

        On Error GoTo SQLTS_CleanUp
        For iTrans = 1 To UBound(mobjTransTS)
            ReDim Preserve aobjTransTS(iPrevUBound + 1)
            aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
            aobjTransTS(UBound(aobjTransTS)) = mobjTransTS(iTrans)
            iPrevUBound = UBound(aobjTransTS)
        Next

        SQLTS = UBound(aobjTransTS)

SQLTS_CleanUp_Bypass:
        Exit Function

SQLTS_CleanUp:
        Resume SQLTS_CleanUp_Bypass
    End Function

    ''' <summary>
    ''' Empties the queue, so a later SQLTS or ExecuteSQL cannot resend statements from an earlier
    ''' Process.
    ''' </summary>
    Public Sub ClearSQLTS()
        On Error GoTo ClearSQLTS_Error

        mobjTransTS = Nothing

ClearSQLTS_CleanUp:
        Exit Sub

ClearSQLTS_Error:
        Resume ClearSQLTS_CleanUp
    End Sub

    ''' <summary>
    ''' Builds the statements for this claim transaction into mobjTransTS and, when bExecuteSQL is
    ''' True, runs them through ExecuteSQL. It returns True when the statements were built and, if
    ''' asked, ran successfully. It returns False when nothing changed and bForceUpdate is False, or
    ''' when an error or a failing detail stops it. Field values come from mcolCompareProperties,
    ''' which the first Dirty call has just refreshed. Column names and formats come from the
    ''' checkpoint entry at the same position.
    ''' </summary>
    Public Function Process(Optional bExecuteSQL As Boolean = True,
                            Optional bForceUpdate As Boolean = False) As Boolean
        On Error GoTo Process_CleanUp

        Dim iTrans As Short
        Dim iTSIndex As Integer
        Dim aobjTransTS() As MITAREXTransTSType
        Dim eReturnCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim iProp As Short
        Dim objDetail As MITAREXClaimTransDetail
        Dim objClaimAdj As MITAREXClaimTransAdj
        Dim objProp As MITAREXProperty
        Dim sFields As String = Nothing
        Dim sSQL As String = Nothing
        Dim sWhere As String = Nothing

        ' bForceUpdate matters only when neither the fields nor the details changed. This Dirty
        ' call also loads the current values that the loop below reads.
        If Not Dirty() And Not Details.Dirty Then If Not bForceUpdate Then GoTo Process_CleanUp_Bypass

        ' Always reset mobjTransTS.
        ' Necessary to eliminate redundant SQL statements
        mobjTransTS = Nothing

        ' Insert/Update appropriate table
        If mbNewTransaction Then
            SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert
            ' The flag is cleared only after the statements are built and, when requested, run
            ' successfully.
        Else
            ' Each key is quoted after DBCheckSingleQuotes; for example, a PracticeID of 0001
            ' gives practice_id = '0001'. The clause is checked for emptiness before the UPDATE is
            ' finished.
            SQL.Where = "where practice_id = '" & modPass.gcODBC.DBCheckSingleQuotes(PracticeID) & "' and trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(TransID) & "' and claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"
            SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
        End If

        ' iProp walks the checkpoint collection in step with the For Each over the compare
        ' collection, which is how each current value is matched to its column and format.
        iProp = 1
        For Each objProp In mcolCompareProperties
            With objProp
                Select Case .Name
                    ' Key columns are written only on INSERT. On UPDATE they appear in the where
                    ' clause instead and are never changed.
                    Case "TransID", "PracticeID", "ClaimTransID"
                        If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sFields = sFields & Properties(iProp).SQLColumn & ", "
                            Select Case Properties(iProp).SQLColFormat
                                Case TransTypeFormat.mmTransTypeChar
                                    sSQL = sSQL & "'" & modPass.gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                Case TransTypeFormat.mmTransTypeInteger, TransTypeFormat.mmTransTypeMoney
                                    sSQL = sSQL & .DBValue & ", "
                            End Select
                        End If
                    Case Else
                        If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sFields = sFields & Properties(iProp).SQLColumn & ", "

                            ' An empty value or the text NULL becomes SQL NULL on insert. For
                            ' example, an unset MOASegment adds "moa_segment, " to the column list
                            ' and "NULL, " to the values.
                            If Len(.DBValue) = 0 Or StrComp(.DBValue, "NULL") = 0 Then
                                sSQL = sSQL & "NULL, "
                            Else
                                Select Case Properties(iProp).SQLColFormat
                                    Case TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeGUID
                                        sSQL = sSQL & "'" & modPass.gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                    Case TransTypeFormat.mmTransTypeInteger, TransTypeFormat.mmTransTypeMoney
                                        sSQL = sSQL & .DBValue & ", "
                                    Case TransTypeFormat.mmTransTypeLogical
                                        sSQL = sSQL & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
                                    Case TransTypeFormat.mmTransTypeDate
                                        ' A date equal to modBusinessModel.mmEmptyDate is stored
                                        ' as NULL. Any other date is written as a quoted
                                        ' eight-digit yyyyMMdd string.
                                        If CDate(.DBValue) = modBusinessModel.mmEmptyDate Then
                                            sSQL = sSQL & "NULL, "
                                        Else
                                            sSQL = sSQL & "'" & CDate(.DBValue).ToString("yyyyMMdd") & "', "
                                        End If
                                    Case TransTypeFormat.mmTransTypeTimeStamp
                                        sSQL = sSQL & modPass.gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
                                End Select
                            End If
                        ElseIf SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                            ' On UPDATE, only columns whose value differs from the checkpoint are
                            ' added, each as "column = value, ", and an emptied value becomes
                            ' NULL. Dirty(name) also reports changed details, so a change in any
                            ' detail puts every non-key column into the SET list.
                            If Dirty(.Name) Then
                                If Len(.DBValue) = 0 Then
                                    sFields = sFields & Properties(iProp).SQLColumn & " = NULL, "
                                Else
                                    Select Case Properties(iProp).SQLColFormat
                                        Case TransTypeFormat.mmTransTypeChar, TransTypeFormat.mmTransTypeGUID
                                            sFields = sFields & Properties(iProp).SQLColumn & " = '" & modPass.gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                        Case TransTypeFormat.mmTransTypeInteger, TransTypeFormat.mmTransTypeMoney
                                            sFields = sFields & Properties(iProp).SQLColumn & " = " & .DBValue & ", "
                                        Case TransTypeFormat.mmTransTypeLogical
                                            sFields = sFields & Properties(iProp).SQLColumn & " = " & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
                                        Case TransTypeFormat.mmTransTypeDate
                                            If CDate(.DBValue) = modBusinessModel.mmEmptyDate Then
                                                sFields = sFields & Properties(iProp).SQLColumn & " = NULL, "
                                            Else
                                                sFields = sFields & Properties(iProp).SQLColumn & " = '" & CDate(.DBValue).ToString("yyyyMMdd") & "', "
                                            End If
                                        Case TransTypeFormat.mmTransTypeTimeStamp
                                            sFields = sFields & Properties(iProp).SQLColumn & " = " & modPass.gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
                                    End Select
                                End If
                            End If
                        End If
                End Select
            End With
            iProp = iProp + 1
        Next
        objProp = Nothing

        ' Generate the transaction SQL statements
        If IntegrityCheck() Then
            ' The header statement is queued when Dirty reports a change, changed details
            ' included. INSERT or UPDATE was chosen above.
            If Dirty() Then
                ' Insert/Update appropriate table
                On Error Resume Next
                ' This uses the same UBound pattern as SQLTS: an empty queue yields 0, so this
                ' statement goes to slot 1.
                iTSIndex = UBound(mobjTransTS)
                On Error GoTo Process_CleanUp
                ReDim Preserve mobjTransTS(iTSIndex + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                    ' An INSERT with no columns or no values raises 30124 in silent mode, or shows
                    ' an error otherwise, and Process returns False.
                    If Len(sFields) = 0 Or Len(sSQL) = 0 Then
                        If modPass.gcMisc.SilentMode Then
                            Err.Raise(30124, TypeName(Me) & ".Process")
                        Else
                            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                        End If
                        GoTo Process_CleanUp_Bypass
                    End If

                    ' Drops the trailing ", " from both lists; for example, "claim_trans_id,
                    ' trans_id, " becomes "claim_trans_id, trans_id".
                    sFields = Left(sFields, Len(sFields) - 2)
                    sSQL = Left(sSQL, Len(sSQL) - 2)

                    mobjTransTS(UBound(mobjTransTS)).Sql = "insert into claim_transactions "
                    mobjTransTS(UBound(mobjTransTS)).Sql = mobjTransTS(UBound(mobjTransTS)).Sql & "(" & sFields & ") " & "VALUES" & " (" & sSQL & ")"
                ElseIf SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                    mobjTransTS(UBound(mobjTransTS)).Sql = "update claim_transactions "
                    sFields = Left(sFields, Len(sFields) - 2)
                    ' The audit columns are appended to the SET list: modified_by receives the
                    ' current user unquoted, and modify_timestamp receives getdate().
                    sFields = sFields & ", modified_by=" & modPass.gcMisc.User & ",modify_timestamp=getdate() "
                    mobjTransTS(UBound(mobjTransTS)).Sql = mobjTransTS(UBound(mobjTransTS)).Sql & "SET " & sFields

                    ' An empty where clause raises 30030 in silent mode, or shows an error
                    ' otherwise, and Process returns False.
                    If Len(SQL.Where) = 0 Then
                        If modPass.gcMisc.SilentMode Then
                            Err.Raise(30030, TypeName(Me) & ".Process")
                        Else
                            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                        End If
                        GoTo Process_CleanUp_Bypass
                    Else
                        mobjTransTS(UBound(mobjTransTS)).Sql = mobjTransTS(UBound(mobjTransTS)).Sql & " " & SQL.Where
                    End If
                End If
            End If

            If Details.Dirty Then
                ' Save cleared details to clear for later save
                ' Delete all details from database
                On Error Resume Next
                ' Details are rewritten wholesale. Two deletes keyed on claim_trans_id are queued
                ' first, removing every detail and adjustment row, and the inserts for each detail
                ' with a procedure code follow them.
                iTSIndex = UBound(mobjTransTS)
                On Error GoTo Process_CleanUp
                ReDim Preserve mobjTransTS(iTSIndex + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                mobjTransTS(UBound(mobjTransTS)).Sql = "delete from claim_trans_detail where claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"

                ' Delete all claim transaction adjustments from database
                ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                mobjTransTS(UBound(mobjTransTS)).Sql = "delete from claim_trans_adjustments where claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"

                ' Then insert in their place
                For Each objDetail In Details
                    ' Process charge adjustments
                    ' Every detail is inserted again, changed or not, as all were deleted above.
                    ' Dirty refreshes the values that objDetail.Process writes.
                    Call objDetail.Dirty()
                        ' A detail that has no procedure code gets no insert statement.
                        If Len(objDetail.HCPCSProcedureCode) > 0 Then
                            ' Each detail's insert is taken from objDetail.SQL once its Process
                            ' call succeeds, and is marked as a create. A failing detail ends this
                            ' Process with False.
                            ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                            mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                            eReturnCode = objDetail.Process()
                            If eReturnCode <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then GoTo Process_CleanUp_Bypass
                            ' Set signature to create
                            mobjTransTS(UBound(mobjTransTS)).Sql = objDetail.SQL
                            mobjTransTS(UBound(mobjTransTS)).Signature = SignatureFormat.mmSignatureCreate

                            ' Generate detail adjustment SQL
                            For Each objClaimAdj In objDetail.ClaimTransAdjustments
                                ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
                                eReturnCode = objClaimAdj.Process()
                                If eReturnCode <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then GoTo Process_CleanUp_Bypass
                                mobjTransTS(UBound(mobjTransTS)).Sql = objClaimAdj.SQL
                            Next
                        End If
                Next 'objDetail
                objDetail = Nothing
            End If

            ' Without bExecuteSQL, the statements stay in mobjTransTS for the caller to collect
            ' with SQLTS. With it, ExecuteSQL runs them and then empties the queue.
            If bExecuteSQL Then
                eReturnCode = ExecuteSQL()
                If eReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                    Process = True
                Else
                    Process = False
                End If
            Else
                Process = True
            End If
            If Process Then mbNewTransaction = False
        End If

        ' At this point, the BDO has generated the SQL statements in mobjTransTS.
        ' It is up to the calling function to exec/log/delete the SQL statements.

Process_CleanUp_Bypass:
        aobjTransTS = Nothing
        objProp = Nothing
        objDetail = Nothing
        modPass.gcMisc.ReRaiseError()
        Exit Function

Process_CleanUp:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
        Resume Process_CleanUp_Bypass
    End Function

    ''' <summary>
    ''' Sets its result to True before reaching the exit label, so Process continues past this check
    ''' unless an error is raised here.
    ''' </summary>
    Private Function IntegrityCheck() As Boolean
        On Error GoTo IntegrityCheck_CleanUp

        Dim objTransDetail As MITAREXTransDetail

        IntegrityCheck = True

IntegrityCheck_CleanUp_Bypass:
        objTransDetail = Nothing
        modPass.gcMisc.ReRaiseError()
        Exit Function

IntegrityCheck_CleanUp:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "IntegrityCheck")
        Resume IntegrityCheck_CleanUp_Bypass
    End Function

    ''' <summary>
    ''' Removes the claim transaction row, its detail rows and their adjustments in one
    ''' timestamp-checked batch. Each descriptor is passed to DBTransSingle with GenSQL = -1, and
    ''' its resulting Sql text is appended from index 1. The main row is matched on the practice
    ''' held by modPass.gcMisc, not on this object's PracticeID. The result is Success only when the
    ''' batch reports success through gcMisc.Process.
    ''' </summary>
    Public Function Delete() As MITAREXBusinessEnums.ReturnCodeConstants
        Dim iDBReturnCode As Short
        Dim eReturnCode As Short
        Dim aobjTransTS() As MITAREXTransTSType
        Dim avDBBuffer() As Object = Nothing
        Dim objDBTrans As MITAREXTransType = New MITAREXTransType

        On Error GoTo Delete_CleanUp

        ' Slot 0 is created and left empty, so the statements start at index 1 as in the other
        ' queues.
        ReDim aobjTransTS(0)

        With objDBTrans
            .Init()
            .Trans = "delete"
            .Table = "claim_transactions"

            .Where = "where practice_id = '" & modPass.gcODBC.DBCheckSingleQuotes(modPass.gcMisc.PracticeID) & "' and claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"
            .GenSQL = -1
        End With

        eReturnCode = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(avDBBuffer, objDBTrans, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objDBTrans.Sql

        With objDBTrans
            .Init()
            .Trans = "delete"
            .Table = "claim_trans_detail"

            .Where = "where claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"
            .GenSQL = -1
        End With

        eReturnCode = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(avDBBuffer, objDBTrans, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objDBTrans.Sql

        With objDBTrans
            .Init()
            .Trans = "delete"
            .Table = "claim_trans_adjustments"

            .Where = "where claim_trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(ClaimTransId) & "'"
            .GenSQL = -1
        End With

        eReturnCode = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(avDBBuffer, objDBTrans, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objDBTrans.Sql

        ' Add the timestamp database commit for concurrency checking
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)

        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType

        ' The last entry is a CHECK marker carrying the where clause, table, row count and
        ' timestamp copied from mobjTimeStamp.
        With aobjTransTS(UBound(aobjTransTS))
            .Sql = "CHECK"
            .Where = mobjTimeStamp.Where
            .Table = mobjTimeStamp.Table
            .Rows = mobjTimeStamp.Rows
            .Timestamp = mobjTimeStamp.Timestamp
        End With

        ' Turn ON Timestamp checking for deletions of billing group and timestamp table entry
        modPass.gcODBC.mmTSEnableFlag = True
        ' mmTSEnableFlag is on only for this batch and is switched off again once the batch has
        ' run.
        iDBReturnCode = modPass.gcODBC.DBExecManyTS(aobjTransTS, False, False)
        eReturnCode = modPass.gcMisc.Process(iDBReturnCode)
        ' The gcMisc.Process result is compared with True, so any other value, including a failed
        ' database call, gives Failure.
        If eReturnCode = True Then
            Delete = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        Else
            Delete = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        End If
        modPass.gcODBC.mmTSEnableFlag = False

Delete_CleanUp_Bypass:
        objDBTrans = Nothing
        avDBBuffer = Nothing
        Erase aobjTransTS
        modPass.gcMisc.ReRaiseError()
        Exit Function

Delete_CleanUp:
        ' Any error is reported through MMErrorMsg and Delete returns Failure.
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Delete")
        Delete = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        Resume Delete_CleanUp_Bypass
    End Function

    Public Sub RaiseDetailChange(objClaimDetail As Object)
        RaiseEvent ClaimTransactionDetailChanged(objClaimDetail)
    End Sub

    Public Sub RefreshUserDateTime()
    End Sub

    ''' <summary>
    ''' Collects the queue through SQLTS into a fresh array, then tags each statement by its first
    ''' six letters, ignoring case: INSERT gets the create signature and UPDATE the update
    ''' signature, while deletes keep theirs. All statements go to one DBExecManyTS call, and the
    ''' result is Success only if that reports True. ClearSQLTS empties the queue on every path, so
    ''' a failed run must be rebuilt by Process before retrying.
    ''' </summary>
    Public Function ExecuteSQL() As MITAREXBusinessEnums.ReturnCodeConstants
        Dim iTrans As Short
        Dim iSQL As Integer
        Dim aobjTransTS() As MITAREXTransTSType
        Dim iReturnCode As Short
        Dim sToken As String

        On Error GoTo ExecuteSQL_CleanUp

        aobjTransTS = Nothing
        ExecuteSQL = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        ' Update any timestamps to create UPDATE SQL statement
        SQLTS(aobjTransTS)

        ' With nothing queued, aobjTransTS stays unset and UBound raises an error; the handler
        ' reports it and the result stays Failure.
        For iSQL = 1 To UBound(aobjTransTS)
            ' GP2 DB Error Checking
            sToken = UCase(Left(aobjTransTS(iSQL).Sql, 6))
            Select Case sToken
                Case "INSERT"
                    ' Create inserted timestamp convert
                    aobjTransTS(iSQL).Signature = SignatureFormat.mmSignatureCreate
                Case "UPDATE"
                    aobjTransTS(iSQL).Signature = SignatureFormat.mmSignatureUpdate
            End Select
        Next

        iReturnCode = modPass.gcMisc.Process(modPass.gcODBC.DBExecManyTS(aobjTransTS, False, False))

        ' Clear db return variables by reporting success
        If iReturnCode = True Then
            ExecuteSQL = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        End If

        ' The calling function should delete each objTrans.mobjTransTS SQL statement after exec
        mobjTransTS = Nothing

ExecuteSQL_CleanUp_Bypass:
        ClearSQLTS()
        Erase aobjTransTS
        modPass.gcMisc.ReRaiseError()
        Exit Function

ExecuteSQL_CleanUp:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "ExecuteSQL")
        GoTo ExecuteSQL_CleanUp_Bypass
    End Function

    ''' <summary>
    ''' Marks a saved transaction and its new details as no longer new, and clears
    ''' ExpressLineItemBalance on the parent charge of each such detail. It then refreshes the user
    ''' and time values, sets a fresh checkpoint and empties the statement queue.
    ''' </summary>
    Private Sub ResetSavedTrans(objTrans As MITAREXClaimTransaction)
        Dim objTransDetail As MITAREXClaimTransDetail
        Dim objTrans2 As MITAREXClaimTransaction

        If objTrans Is Nothing Then Exit Sub

        objTrans2 = objTrans
        If objTrans2.NewTransaction Then objTrans2.NewTransaction = False
        For Each objTransDetail In objTrans2.Details
            If objTransDetail.NewDetail Then
                objTransDetail.NewDetail = False
                If Not objTransDetail.ParentCharge Is Nothing Then
                    objTransDetail.ParentCharge.ExpressLineItemBalance = Nothing
                End If
            End If
        Next 'objTransDetail
        objTransDetail = Nothing

        ' Refresh user and timestamp values
        objTrans2.RefreshUserDateTime()

        ' Reset checkpoint values to avoid resave
        objTrans2.SetCheckPoint(, , True)

        ' Clear existing transdetail (in case of resave before recharge)
        objTrans2.ClearSQLTS()

        objTrans2 = Nothing
        objTransDetail = Nothing
    End Sub

    ''' <summary>
    ''' Reads the claim transaction for objSource, used late-bound for its Id, PracticeID and
    ''' ApprovedAmount. With no matching row, it prepares a new record with a generated ClaimTransId
    ''' and zero amounts and flags it new. With one row, it restores the stored values and loads the
    ''' details; more than one row returns False. The checkpoint is then set so the loaded state is
    ''' not dirty, and an existing record gets a second query for COB and PayerID.
    ''' </summary>
    Public Function Load(Optional ByVal objSource As Object = Nothing,
                         Optional bOptimized As Boolean = True,
                         Optional ByVal sTransID As String = Nothing) As Boolean

        Dim iRetVal As Short
        Dim iRowsReturned As Integer
        Dim avDBBuffer(,) As String = Nothing
        Dim objDBSelectTrans As MITAREXTransType = New MITAREXTransType
        Dim iNumColumns As Short
        Dim iCharge As Short
        Dim objClaimTrans As MITAREXClaimTransaction
        Dim objClaimTransDetails As MITAREXClaimTransDetails
        Dim bLoaded As Boolean = True

        Try
            ' Cleared first; only the no-row path sets the flag again.
            mbNewTransaction = False

            With objDBSelectTrans
                .Init()
                .Trans = "SELECT"
                .Table = "transactions t (nolock) left join claim_transactions ct (nolock) on t.trans_id = ct.trans_id left join user_mstr um (nolock) on ct.created_by = um.user_id left join user_mstr um2 (nolock) on ct.modified_by = um2.user_id"
                ' The column order fixes the buffer indexes read below: 1 is practice_id and 14 is
                ' adjudication_date.
                .Columns = "ct.practice_id, ct.claim_trans_id, ct.trans_id, ct.moa_segment, ct.mia_segment, ct.allowed_amt, ct.pat_resp_amt, ct.covered_amt, ct.discount_amt, ct.per_day_limit_amt, ct.payer_paid_pat_amt, ct.tax_amt, ct.before_tax_amt, ct.adjudication_date, um.first_name, um.mi, um.last_name, ct.create_timestamp, um2.first_name, um2.mi, um2.last_name, ct.modify_timestamp "
                .Where = "WHERE ct.trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(objSource.Id) & "'"
                ' Column 14, adjudication_date, is marked with the date format.
                .FormatCol(14) = TransTypeFormat.mmTransTypeDate
            End With
            iRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(objDBSelectTrans, avDBBuffer, iNumColumns, iRowsReturned, Nothing))

            objClaimTrans = Nothing

            ' No claim_transactions row matched the source Id.
            If iRowsReturned = 0 Then
                ' Insert a new record
                PracticeID = objSource.PracticeID
                ' The new key comes from CreateGUID. TransID and PracticeID come from the source,
                ' and AllowedAmount starts at the source's ApprovedAmount.
                ClaimTransId = modPass.gcODBC.CreateGUID
                TransID = objSource.Id
                MOASegment = Nothing
                MIASegment = Nothing

                AllowedAmount = objSource.ApprovedAmount
                PatRespAmount = 0
                CoveredAmount = 0
                DiscountAmount = 0
                PerDayLimitAmount = 0
                TaxAmount = 0
                BeforeTaxAmount = 0

                ' The batch's adjudication date is copied only when the parent's parent is a
                ' MITAREXBatch. Parent must already be set, since Parent.Parent is read here.
                If TypeOf Parent.Parent Is MITAREXBatch Then
                    AdjudicationDate = Parent.Parent.AdjudicationDate
                End If

                mbNewTransaction = True
            ElseIf iRowsReturned > 1 Then
                ' Error condition...
                bLoaded = False
                Exit Try
            Else
                ' Restore existing record
                PracticeID = avDBBuffer(1, 1)
                ClaimTransId = avDBBuffer(2, 1)
                TransID = avDBBuffer(3, 1)
                MOASegment = avDBBuffer(4, 1)
                MIASegment = avDBBuffer(5, 1)

                ' Val yields 0 for an empty or non-numeric text; for example, "12.50" gives 12.5
                ' and "" gives 0.
                AllowedAmount = Val(avDBBuffer(6, 1))
                PatRespAmount = Val(avDBBuffer(7, 1))
                CoveredAmount = Val(avDBBuffer(8, 1))
                DiscountAmount = Val(avDBBuffer(9, 1))
                PerDayLimitAmount = Val(avDBBuffer(10, 1))
                PayerPaidAmount = Val(avDBBuffer(11, 1))
                TaxAmount = Val(avDBBuffer(12, 1))
                BeforeTaxAmount = Val(avDBBuffer(13, 1))
                ' An empty or unparseable date leaves AdjudicationDate unchanged.
                If IsDate(avDBBuffer(14, 1)) Then AdjudicationDate = avDBBuffer(14, 1)

                ' Load claim transaction details collection
                objClaimTransDetails = New MITAREXClaimTransDetails
                ' The details collection gets this object's Parent as its parent, while Me is
                ' passed to its Load. Assigning through the Details setter destroys any previous
                ' details.
                objClaimTransDetails.Parent = Parent
                objClaimTransDetails.Load(Me, Nothing)
                Details = objClaimTransDetails
                objClaimTransDetails = Nothing
            End If

            ' Save the current object property values
            SetCheckPoint()

            ' Runs only for an existing record and reuses the buffer and row counter. Exactly one
            ' distinct row is needed; otherwise COB and PayerID keep their current values.
            If iRowsReturned = 1 Then
                With objDBSelectTrans
                    .Init()
                    .Trans = "SELECT DISTINCT"
                    .Table = "transactions t (nolock) left join encounter_payer ep (nolock) on ep.enc_id = t.source_id and ep.payer_id = t.payer_id"
                    .Columns = "cob, t.payer_id"
                    .Where = "WHERE t.trans_id = '" & modPass.gcODBC.DBCheckSingleQuotes(TransID) & "' and t.payer_id is not null"
                End With
                iRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(objDBSelectTrans, avDBBuffer, iNumColumns, iRowsReturned, Nothing))

                If iRowsReturned = 1 Then
                    ' An empty cob value leaves COB unchanged. Otherwise the text is converted to
                    ' Short, since Option Strict is off.
                    If Not String.IsNullOrEmpty(avDBBuffer(1, 1)) Then
                        COB = avDBBuffer(1, 1)
                    End If

                    PayerID = avDBBuffer(2, 1)
                End If
            End If
        Catch ex As Exception
            ' The error is shown through MMErrorMsg and also appended, with its description and
            ' source, to modBusinessModel.gsErrorMessage.
            bLoaded = False
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
            modBusinessModel.gsErrorMessage = modBusinessModel.gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Load"

        Finally
            objDBSelectTrans = Nothing
            avDBBuffer = Nothing
            modPass.gcMisc.ReRaiseError()
            ' Load returns False after an exception or when more than one row is found.
            Load = bLoaded
        End Try
    End Function
End Class
