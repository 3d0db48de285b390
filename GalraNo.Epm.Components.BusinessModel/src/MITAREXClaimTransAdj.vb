' Holds one claim transaction adjustment and, once ValidateData passes, builds an insert statement
' for claim_trans_adjustments that Process stores in the SQL property instead of running it.
' Beside the values it keeps two collections of MITAREXProperty items, both built in the same
' eight-field order. mcolProperties is the checkpoint that SetCheckPoint sets, and
' mcolCompareProperties is refreshed from the live values each time Dirty runs. UndoChanges walks
' the checkpoint and writes back each field that Dirty reports as changed. The constructor must
' build both collections first, because refreshing assumes their items already exist in that
' order.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Misc.modPass

Public Class MITAREXClaimTransAdj


    Public Property ClaimTransId() As String
        Get
            Return msClaimTransID
        End Get
        Set(ByVal Value As String)
            msClaimTransID = Value

        End Set
    End Property


    Public Property TransID() As String
        Get
            Return msTransID
        End Get
        Set(ByVal Value As String)
            msTransID = Value

        End Set
    End Property


    Public Property ChargeID() As String
        Get
            Return msChargeID
        End Get
        Set(ByVal Value As String)
            msChargeID = Value

        End Set
    End Property


    Public Property GroupCode() As String
        Get
            Return msGroupCode
        End Get
        Set(ByVal Value As String)
            msGroupCode = Value

        End Set
    End Property


    Public Property ReasonCode() As String
        Get
            Return msReasonCode
        End Get
        Set(ByVal Value As String)
            msReasonCode = Value

        End Set
    End Property


    Public Property ReasonCodeAmount() As Decimal
        Get
            Return mcReasonCodeAmount
        End Get
        Set(ByVal Value As Decimal)
            mcReasonCodeAmount = Value

        End Set
    End Property


    Public Property Quantity() As String
        Get
            Return msQuantity
        End Get
        Set(ByVal Value As String)
            msQuantity = Value

        End Set
    End Property


    Public Property IncludeInd() As String '01/04/2013
        Get
            Return msIncludeInd
        End Get
        Set(Value As String)
            msIncludeInd = Value
        End Set
    End Property


    ''' <summary>
    ''' KeyID and Index are not in the property collections, so Dirty never sees changes to them and
    ''' UndoChanges never restores them.
    ''' </summary>
    Public Property KeyID() As String
        Get
            Return msKeyID
        End Get
        Set(ByVal Value As String)
            msKeyID = Value

        End Set
    End Property


    Public Property Index() As Short
        Get
            Return miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value

        End Set
    End Property

    Private msClaimTransID As String

    Private msTransID As String

    Private msChargeID As String

    Private msGroupCode As String

    Private msReasonCode As String

    Private mcReasonCodeAmount As Decimal

    Private msQuantity As String

    Private miIndex As Short

    Private msKeyID As String

    ''' <summary>
    ''' Set only by a Process call that passes validation; a failed validation leaves whatever it
    ''' held before.
    ''' </summary>
    Private msSQL As String

    Public ReadOnly Property SQL() As String
        Get
            Return msSQL
        End Get
    End Property

    ''' <summary>
    ''' Scratch copy rebuilt from the live values on every Dirty call, then compared against
    ''' mcolProperties by key or by position.
    ''' </summary>
    Private mcolCompareProperties As Collection

    ''' <summary>
    ''' Checkpoint copy, also returned by Properties; only its items carry SQL column names and
    ''' formats.
    ''' </summary>
    Private mcolProperties As Collection

    Private mbDestroy As Boolean '2002.09.16

    Private msIncludeInd As String '01/04/2013

    Public Function Destroy() As Boolean
        'Nothing to do here, just get out
    End Function


    ''' <summary>
    ''' Returns success only when ValidateData passes and the statement is built; no database call
    ''' happens here, so callers read SQL afterward to run it. Any runtime error is logged, appended
    ''' to gsErrorMessage and turned into failure.
    ''' </summary>
    Public Function Process() As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo PROC_ERR

        Dim mmReturn As MITAREXBusinessEnums.ReturnCodeConstants

        ' Failure is preset so every path that does not reach the end, failed validation included,
        ' returns it without another assignment.
        Process = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        'Validate data in properties before processing
        If Not ValidateData() Then
            'Return value stays at failure
        Else


            Dim sFields As String

            Dim sValues As String

            'Compile requisite fields and values
            sFields = "claim_trans_id, trans_id, charge_id, group_code, reason_code, reason_code_amt, quantity, add_to_837 "
            ' Each text value is wrapped in single quotes after SqlText doubles any quotes inside
            ' it; the amount is quoted too but concatenated straight from the Decimal. The order
            ' must match sFields one to one.
            sValues = "'" & SqlText(ClaimTransId) & "', '" & SqlText(TransID) & "', '" & SqlText(ChargeID) & "', '" & SqlText(GroupCode) & "', '" & SqlText(ReasonCode) & "', '" & ReasonCodeAmount & "', '" & SqlText(Quantity) & "', '" & SqlText(IncludeInd) & "'"


            msSQL = "insert into claim_trans_adjustments "
            msSQL = msSQL & "(" & sFields & ") VALUES (" & sValues & ")"


            mmReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

            'Set return value to a successful execution
            Process = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

        End If


PROC_EXIT:
        mmReturn = Process

        ' Reached on both the success and error paths, since PROC_ERR resumes here.
        gcMisc.ReRaiseError()

        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
        gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".Process")

        Process = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        Resume PROC_EXIT
    End Function


    ''' <summary>
    ''' Example: A'B becomes A''B, which SQL reads back as A'B.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        'Double single quotes so the value stays inside its SQL literal
        Return Replace(sValue, "'", "''")
    End Function


    ''' <summary>
    ''' Checks only that ClaimTransId, ChargeID and TransID are non-empty, in that order, and stops
    ''' at the first one missing; a Nothing string also has length zero. On failure the error is
    ''' logged and appended to gsErrorMessage, and the function returns its default False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        On Error GoTo PROC_ERR

        'Validate instance values before inserting or updating database
        '(Check for integrity, null fields, apprpriate values, etc.)
        If Len(ClaimTransId) = 0 Then
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
            gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".ValidateData")
        ElseIf Len(ChargeID) = 0 Then
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
            gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".ValidateData")
        ElseIf Len(TransID) = 0 Then
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
            gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".ValidateData")
        Else
            ValidateData = True

        End If


PROC_EXIT:
        Exit Function

' Any runtime error also leaves the result at False.
PROC_ERR:
        'Set the consumers return value to negate processing
        Resume PROC_EXIT
    End Function


    ''' <summary>
    ''' With no argument, copies the current values into mcolProperties so later Dirty and
    ''' UndoChanges calls compare against them. With a collection, refreshes that collection if it
    ''' already has items, or builds a name-only set if it is empty, and leaves the checkpoint
    ''' untouched.
    ''' </summary>
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)
        'Update revert point for property collection

        If IsNothing(colPropertyValues) Or colPropertyValues Is Nothing Then

            ' InstantiateObjects replaces both collections with empty ones, so the build below
            ' creates the items with their column metadata but no values.
            If mcolProperties Is Nothing Then
                'Instantiate property collections
                InstantiateObjects()
            End If

            'Update revert point for property collection
            BuildPropertyCollection(mcolProperties)

        Else
            BuildPropertyCollection(colPropertyValues)

        End If

    End Sub


    ''' <summary>
    ''' Refreshes mcolCompareProperties from the current values, then compares it against the
    ''' checkpoint: by key when sProperty is given, otherwise item by item, stopping at the first
    ''' difference. Errors, such as a name the collection lacks, go to PROC_EXIT and return False.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        On Error GoTo PROC_ERR

        If mcolCompareProperties Is Nothing Then
            'Instantiate property collection objects
            InstantiateObjects()

        End If

        'Update property collection
        BuildPropertyCollection(mcolCompareProperties)


        'Compare all properties
        If Len(sProperty) Then
            'Compare a named property
            If mcolCompareProperties(sProperty).Value <> mcolProperties(sProperty).Value Then
                Dirty = True
            End If

        Else
            'Compare all Properties

            'Handle removal of objects from collection
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                ' Differing counts are logged and reported as not dirty.
                gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
                gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".Dirty")
                GoTo PROC_EXIT
            End If

            Dim i As Short
            For i = 1 To mcolProperties.Count
                ' Positions line up because both collections were built from the same field order.
                If mcolCompareProperties.Item(i).Value <> mcolProperties.Item(i).Value Then
                    Dirty = True
                    Exit For
                End If

            Next i

        End If


PROC_EXIT:
        Exit Function

PROC_ERR:
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Both collections are empty here, so each BuildPropertyCollection call creates the eight
    ''' items rather than copying values into them; the items hold no property values until
    ''' SetCheckPoint runs.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Destroy()

        'Instantiate objects
        InstantiateObjects()

        'Update revert point with current object state
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        If Not mbDestroy Then Destroy()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Always discards any existing collections, so calling it after a checkpoint loses that
    ''' checkpoint.
    ''' </summary>
    Private Sub InstantiateObjects()
        'Run the settup routine for this Business Object

        If Not mcolProperties Is Nothing Then mcolProperties = Nothing
        If Not mcolCompareProperties Is Nothing Then mcolCompareProperties = Nothing

        'INSTANTIATE OBJECTS HERE
        mcolProperties = New Collection
        mcolCompareProperties = New Collection
    End Sub

    ''' <summary>
    ''' Fills or creates MITAREXProperty items for the eight fields ClaimTransId through IncludeInd;
    ''' every array here must keep that same order.
    ''' </summary>
    Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
        Dim i As Short

        Dim Item As MITAREXProperty

        Dim vabyProps1 As Object

        Dim vabyProps2 As Object

        Dim vabyFields As Object

        Dim vabyFormats As Object

        'Build default property collection, or
        'Refresh both compare property collections
        If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then
            ' Two identical snapshots: one feeds Value and the other DBValue, so both end up
            ' holding the current values.
            vabyProps1 = New Object() {ClaimTransId, TransID, ChargeID, GroupCode, ReasonCode, ReasonCodeAmount, Quantity, IncludeInd}
            vabyProps2 = New Object() {ClaimTransId, TransID, ChargeID, GroupCode, ReasonCode, ReasonCodeAmount, Quantity, IncludeInd}


            For i = LBound(vabyProps1) To UBound(vabyProps1)
                ' Collection items are 1-based, so array index i maps to item i + 1. For example,
                ' ReasonCodeAmount at index 5 lands in item 6, which was built with column
                ' reason_code_amt and format CTmmDec.
                colProperties.Item(i + 1).Value = vabyProps1(i)
                colProperties.Item(i + 1).DBValue = vabyProps2(i)
            Next i

        Else
            vabyFields = New Object() {"ClaimTransId", "TransID", "ChargeID", "GroupCode", "ReasonCode", "ReasonCodeAmount", "Quantity", "IncludeInd"}
            ' Only the checkpoint collection gets column metadata; any other empty collection,
            ' including mcolCompareProperties or one passed to SetCheckPoint, gets names only.
            If colProperties IsNot mcolProperties Then
                'Build compare collections
                For i = LBound(vabyFields) To UBound(vabyFields)
                    Item = New MITAREXProperty
                    Item.Name = CStr(vabyFields(i))

                    ' The name doubles as the key, which is what Dirty uses for a lookup by name.
                    colProperties.Add(Item, Item.Name)
                    Item = Nothing

                Next i

            Else
                vabyProps1 = New Object() {"claim_trans_id", "trans_id", "charge_id", "group_code", "reason_code", "reason_code_amt", "quantity", "add_to_837"}
                vabyFormats = New Object() {TransTypeFormat.CTChar, TransTypeFormat.CTChar, TransTypeFormat.CTChar, TransTypeFormat.CTChar, TransTypeFormat.CTChar, TransTypeFormat.CTmmDec, TransTypeFormat.CTChar, TransTypeFormat.CTChar}

                'Build default property collection
                For i = LBound(vabyFields) To UBound(vabyFields)
                    Item = New MITAREXProperty
                    With Item
                        .Name = CStr(vabyFields(i))
                        ' Index is zero-based here, unlike the 1-based collection position.
                        .Index = i
                        .SQLColumn = CStr(vabyProps1(i))
                        .SQLColFormat = CStr(vabyFormats(i))
                    End With

                    colProperties.Add(Item, Item.Name)
                    Item = Nothing

                Next i

            End If

        End If

        Item = Nothing
    End Sub


    ''' <summary>
    ''' Exits at once if nothing changed; otherwise walks the checkpoint items and writes each
    ''' changed value back through its property setter. Each Dirty(name) call rebuilds the compare
    ''' collection, so properties restored earlier in the loop already read as unchanged.
    ''' </summary>
    Public Sub UndoChanges()
        On Error GoTo PROC_ERR
        Dim Item As MITAREXProperty

        If Not Dirty() Then GoTo PROC_EXIT

        For Each Item In Properties()
            If Dirty(Item.Name) Then
                'Restore each property value
                With Item
                    Select Case .Name
                        Case "ClaimTransId"
                            ClaimTransId = .Value
                        Case "TransID"
                            TransID = .Value
                        Case "ChargeID"
                            ChargeID = .Value
                        Case "GroupCode"
                            GroupCode = .Value
                        Case "ReasonCode"
                            ReasonCode = .Value
                        Case "ReasonCodeAmount"
                            ' Relies on Option Strict Off to convert the stored value back to
                            ' Decimal.
                            ReasonCodeAmount = .Value
                        Case "Quantity"
                            Quantity = .Value
                        Case "IncludeInd"
                            IncludeInd = .Value
                    End Select
                End With

            End If

        Next

PROC_EXIT:
        Item = Nothing


        ' Reached on both normal and error exits.
        gcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        gsErrorMessage += (ControlChars.NewLine + Err.Description + ":  " + TypeName(Me) + ".UndoChanges")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Returns the checkpoint collection itself rather than a copy, so callers who change its items
    ''' change what Dirty and UndoChanges compare against.
    ''' </summary>
    Public ReadOnly Property Properties() As Collection
        Get
            Return mcolProperties
        End Get
    End Property

End Class
