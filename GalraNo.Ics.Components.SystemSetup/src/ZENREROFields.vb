' Loads document index fields from the database into a keyed collection. With no DocTypeId it
' loads every row of doc_field_mstr, ordered by description. With a DocTypeId it loads only the
' fields linked to that document type in doc_type_field_xref, ordered by their sequence there. Go
' first fills the Shared index-type lookup once per process, then one builder turns each result
' row into a ZENREROField, attaches its index type and a cached pick list, and hands it to Add,
' which raises IndexFieldsChanged. CreateField makes unsaved fields with database-issued ids, and
' Save writes every dirty field in one batch of ng_save_index_fields calls. Option Compare Text
' makes the "Y" flag and "Pick List" comparisons case-insensitive.
Option Compare Text
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Keyed collection of ZENREROField objects. Set DocTypeId before calling Go. Index types and pick
''' lists are Shared, so every instance in the process sees the same copies.
''' </summary>
Public Class ZENREROFields : Implements System.Collections.IEnumerable

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    ''' <summary>
    ''' Keyed by each field's ColKey, which the builders set to its GUID; enumeration follows
    ''' insertion order, so it matches the query's ORDER BY.
    ''' </summary>
    Private mcolFields As Collection
    ''' <summary>
    ''' Set by the first Go of any instance and never replaced, so later instances reuse it even if
    ''' they were built with a different mcMisc or mcODBC.
    ''' </summary>
    Private Shared moIndexTypes As ZENREROIndexTypes

    ' Transfer Type
    Private mcTrans As New MITAREXTransType

    ''' <summary>
    ''' Raised once for each field Add accepts, so loading 20 rows raises it 20 times;
    ''' CheckUpdatedFields raises it at most once per call.
    ''' </summary>
    Public Event IndexFieldsChanged()

    ''' <summary>
    ''' Nothing until some instance has run Go.
    ''' </summary>
    Public Shared ReadOnly Property IndexTypes() As ZENREROIndexTypes
        Get
            Return moIndexTypes
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolFields.Count
        End Get
    End Property

    Public Sub New( _
        ByVal oMisc As MITAREXMisc, _
        ByVal oODBC As NGEPMCDB)

        MyBase.New()

        mcMisc = oMisc
        mcODBC = oODBC

        mcolFields = New Collection
    End Sub

    Public Sub Go()

        ' Index types must exist before either builder runs, because each row's index_type_id is
        ' resolved through moIndexTypes.Item.
        If moIndexTypes Is Nothing Then
            moIndexTypes = New ZENREROIndexTypes(mcMisc, mcODBC)
            moIndexTypes.Go()
        End If

        ' Both Nothing and an empty string select the unfiltered load.
        If String.IsNullOrEmpty(msDocTypeID) Then
            BuildFieldsCollection()
        Else
            BuildFieldsForDocType()
        End If
    End Sub

    Private Sub BuildFieldsForDocType()

        ' Purpose : Read the field table

        ' Variable declarations
        Dim lRows As Integer
        Dim lCols As Short
        Dim lRow As Integer
        Dim iRetVal As Short
        Dim arrData(,) As String
        Dim oField As ZENREROField

        ' Any error inside the loop jumps to ErrBlock, shows a message and ends the load. Examples
        ' are a blank sequence number or a duplicate key. Fields added before the failing row stay
        ' in the collection.
        On Error GoTo ErrBlock

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "doc_field_mstr df"
            ' Apostrophes in the id are doubled so it stays one SQL string literal.
            .Table &= " join doc_type_field_xref dtf on dtf.doc_field_id = df.doc_field_id and doc_type_id = '" & _
                      Replace(msDocTypeID, "'", "''") & _
                      "' "
            ' The loop reads arrData as (column, row), both counted from 1, in this column order:
            ' 2 is delete_ind, 6 sequence_nbr, 7 required_ind, 8 visible_ind and 9
            ' auto_search_ind.
            .Columns = "df.doc_field_id, df.delete_ind, df.description, df.index_type_id, df.fld_format, dtf.sequence_nbr, dtf.required_ind, " & _
                       "dtf.visible_ind, dtf.auto_search_ind, dtf.emr_toc_ind, dtf.emr_date_field_ind"
            .OrderBy = "ORDER BY dtf.sequence_nbr"
        End With

        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrData, lCols, lRows, Nothing))

        ' With zero rows the body never runs and the collection is left as it was.
        For lRow = 1 To lRows
            oField = New ZENREROField(mcMisc, mcODBC)

            With oField
                .GUID = arrData(1, lRow)
                .ColKey = .GUID
                ' A delete_ind of "Y" marks the field Hidden instead of leaving it out.
                .Hidden = (arrData(2, lRow) = "Y")
                .Desc = arrData(3, lRow)

                ' CShort raises on an empty or non-numeric sequence number, which ends the load
                ' through ErrBlock.
                .DisplaySequence = CShort(arrData(6, lRow))

                ' ZENREROIndexTypes.Item raises an error for an unknown id, which also ends the load
                ' through ErrBlock.
                .IndexType = moIndexTypes.Item(FixGUID_(arrData(4, lRow)))

                .Visible = arrData(8, lRow) = "Y"
                .Trigger = arrData(9, lRow) = "Y"
                .Required = arrData(7, lRow) = "Y"
                ' The pick list reference is the field's own id, so each loaded field has its pick
                ' list cached under its own id.
                .PickListRefID = arrData(1, lRow)

                If (.IndexType.Desc = "Pick List") AndAlso Not String.IsNullOrEmpty(.PickListRefID) Then
                    .PickList = GetPickListItems(oField)
                End If

                ' A key type whose GUID is not ngMRNIndexTypeID gets FormatIndex 1 whatever
                ' fld_format holds. The MRN type and every non-key type take CInt of fld_format.
                If .IndexType.IsKey _
                    And (.IndexType.GUID <> ngMRNIndexTypeID) Then
                    ' Specify a "Global" format index for values stored in the key index table
                    .FormatIndex = 1
                Else
                    .FormatIndex = CInt(arrData(5, lRow))
                End If
            End With

            ' A field with an empty GUID is skipped by Add without an error.
            Add(oField)

            oField = Nothing

        Next lRow

' Reached both after the last row and after ErrBlock has shown its message.
ExitBlock:
        arrData = Nothing
        oField = Nothing
        Exit Sub

ErrBlock:
        mcMisc.ShowMessageBox(Err.Description + " ZENREROSystem:ZENREROFields:BuildFieldsCollection.", MsgBoxStyle.Critical, "")

        GoTo ExitBlock
    End Sub

    Private msDocTypeID As String
    ''' <summary>
    ''' Go reads this only to choose which builder runs; setting it later does not change fields
    ''' already loaded.
    ''' </summary>
    Public Property DocTypeId() As String
        Get
            Return msDocTypeID
        End Get
        Set(ByVal value As String)
            msDocTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' Loads every field regardless of document type. Visible, Trigger and Required are not read
    ''' here, so those keep the values a new ZENREROField has.
    ''' </summary>
    Private Sub BuildFieldsCollection()

        ' Purpose : Read the field table

        ' Variable declarations
        Dim lRows As Integer
        Dim lCols As Short
        Dim lRow As Integer
        Dim iRetVal As Short
        Dim arrData(,) As String
        Dim oField As ZENREROField

        On Error GoTo ErrBlock

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "doc_field_mstr"
            ' fld_format is column 5 and seq_nbr column 6, matching the indexes the loop reads.
            .Columns = "doc_field_id, delete_ind, description, index_type_id, fld_format, seq_nbr "
            .OrderBy = "ORDER BY description"
        End With

        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrData, lCols, lRows, Nothing))

        For lRow = 1 To lRows

            oField = New ZENREROField(mcMisc, mcODBC)

            With oField
                .GUID = arrData(1, lRow)
                .ColKey = .GUID
                .Hidden = (arrData(2, lRow) = "Y")
                .Desc = arrData(3, lRow)

                .DisplaySequence = CShort(arrData(6, lRow))

                .IndexType = moIndexTypes.Item(FixGUID_(arrData(4, lRow)))
                .PickListRefID = arrData(1, lRow)

                If (.IndexType.Desc = "Pick List") AndAlso Not String.IsNullOrEmpty(.PickListRefID) Then
                    .PickList = GetPickListItems(oField)
                End If

                If .IndexType.IsKey _
                    And (.IndexType.GUID <> ngMRNIndexTypeID) Then
                    ' Specify a "Global" format index for values stored in the key index table
                    .FormatIndex = 1
                Else
                    .FormatIndex = CInt(arrData(5, lRow))
                End If
            End With

            Add(oField)

            oField = Nothing

        Next lRow

ExitBlock:
        arrData = Nothing
        oField = Nothing
        Exit Sub

ErrBlock:
        mcMisc.ShowMessageBox(Err.Description + " ZENREROSystem:ZENREROFields:BuildFieldsCollection.", MsgBoxStyle.Critical, "")
        GoTo ExitBlock
    End Sub

    ''' <summary>
    ''' Shared by all instances, keyed by PickListRefID and never cleared, so each pick list is read
    ''' from the database once per process.
    ''' </summary>
    Private Shared mcolCachedPickLists As New Dictionary(Of String, ZENREROPickList)

    ''' <summary>
    ''' On the first request for a reference id, this runs Go on a new ZENREROPickList and caches
    ''' it. Later requests return that same object, so fields with the same reference share one
    ''' instance.
    ''' </summary>
    Private Function GetPickListItems(ByRef oField As ZENREROField) As ZENREROPickList
        Dim oPL As ZENREROPickList
        If mcolCachedPickLists.ContainsKey(oField.PickListRefID) Then
            oPL = mcolCachedPickLists(oField.PickListRefID)
        Else
            oPL = New ZENREROPickList(mcMisc, mcODBC)
            oPL.Go(oField.PickListRefID)
            mcolCachedPickLists.Add(oField.PickListRefID, oPL)
        End If

        Return oPL
    End Function

    ''' <summary>
    ''' Collection.Add raises an error if the key is already present, and then no event is raised.
    ''' </summary>
    Public Sub Add(ByVal oField As ZENREROField)
        If Not String.IsNullOrEmpty(oField.ColKey) Then
            mcolFields.Add(oField, oField.ColKey)
            RaiseEvent IndexFieldsChanged()
        End If
    End Sub

    ''' <summary>
    ''' Raises no IndexFieldsChanged event; a missing key raises an error from the Collection.
    ''' </summary>
    Public Sub Remove(ByVal sColKey As String)
        mcolFields.Remove(sColKey)
    End Sub

    Public Function Item(ByVal sColKey As String) As ZENREROField
        Dim vKey As Object

        ' A numeric string is read as a 1-based position, so "2" returns the second field added; a
        ' GUID containing letters and dashes is looked up as a key.
        If IsNumeric(sColKey) Then
            vKey = CInt(sColKey)
        Else
            vKey = sColKey
        End If

        If KeyExists(vKey) Then
            Item = CType(mcolFields.Item(vKey), ZENREROField)
        Else
            ' A missing key or out-of-range position returns Nothing instead of raising.
            Item = Nothing
        End If
    End Function

    ''' <summary>
    ''' Probes the Collection and treats any error from Item as a missing key.
    ''' </summary>
    Private Function KeyExists(ByVal vColKey As Object) As Boolean
        Dim vTemp As Object

        On Error Resume Next
        vTemp = CType(mcolFields.Item(vColKey), ZENREROField)
        KeyExists = Err.Number = 0

        ' Restores normal error handling so later errors in the caller are not swallowed.
        On Error GoTo 0
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolFields.GetEnumerator()
    End Function

    ''' <summary>Initializes a new field</summary>
    Public Function CreateField(ByVal sDescription As String, ByVal bHidden As Boolean, _
                                Optional ByVal oPickList As ZENREROPickList = Nothing, _
                                Optional ByVal lFormatIndex As Integer = 0) As ZENREROField
        Dim oField As New ZENREROField(mcMisc, mcODBC)

        With oField
            ' Each id costs one database round trip. The new field is not added to this
            ' collection; IsDirty makes Save write it once the caller adds it.
            .GUID = GetGuid_(mcMisc, mcODBC)
            .Desc = sDescription
            .Hidden = bHidden
            If Not oPickList Is Nothing Then
                ' A new pick list gets its own id, unlike loaded fields, whose reference equals
                ' the field id.
                .PickListRefID = GetGuid_(mcMisc, mcODBC)
                .SetPickList(oPickList)
            End If
            .IsDirty = True
            .FormatIndex = lFormatIndex
        End With

        Return oField
    End Function

    Public Sub CheckUpdatedFields()
        Dim oField As ZENREROField
        For Each oField In mcolFields
            If oField.IsDirty Then
                RaiseEvent IndexFieldsChanged()
                Exit For
            End If
        Next
        oField = Nothing
    End Sub

    ''' <summary>
    ''' Builds one ng_save_index_fields call per dirty field, joined with "|", and runs them all in
    ''' a single DBExecManyTS batch. With no dirty field sSql stays empty and nothing is run.
    ''' </summary>
    Public Sub Save()
        Dim arrSql() As String
        Dim oField As ZENREROField
        Dim sSql As String = String.Empty
        Dim pickListDescription As String = String.Empty
        Dim pickListType As String = String.Empty

        Try
            ' Assemble the update / insert SQL
            For Each oField In mcolFields
                With oField
                    ' Only process dirty objects
                    If .IsDirty Then
                        ' With no pick list both values stay empty, and CheckNull_ later turns
                        ' them into NULL.
                        If oField.PickList Is Nothing Then
                            pickListDescription = String.Empty
                            pickListType = String.Empty
                        Else
                            pickListDescription = oField.PickList.GetItemDescription()
                            ' The type is the last character of the pick list description.
                            pickListType = Right(oField.PickList.GetItemDescription, 1)
                        End If

                        ' Arguments go in this order: description, hidden flag, index type id,
                        ' pick list id, pick list description, pick list type, field id, format
                        ' index and user. For example, a description of Patient's is sent as
                        ' 'Patient''s'.
                        sSql &= "ng_save_index_fields '" & _
                                Replace(.Desc, "'", "''") & "','" & _
                                Convert.ToString(IIf(.Hidden, "Y", "N")) & "','" & _
                                .IndexType.GUID & "','" & _
                                CheckNull_(.PickListRefID) & "','" & _
                                CheckNull_(Replace(pickListDescription, "'", "''")) & "','" & _
                                CheckNull_(Replace(pickListType, "'", "''")) & "','" & _
                                .GUID & "'," & _
                                .FormatIndex & _
                                ",'" & Replace(gsUser, "'", "''") & "'" & "|"
                    End If
                End With
            Next oField
            oField = Nothing

            If sSql = String.Empty Then Return

            ' CheckNull_ puts NULL inside the quotes, so 'NULL' is turned into a real SQL NULL
            ' here.
            sSql = Replace(sSql, "'NULL'", "NULL")
            ' Drops the trailing "|" so Split yields no empty last element.
            sSql = Left(sSql, Len(sSql) - 1)
            ' One array element per dirty field, in collection order.
            arrSql = Split(sSql, "|")

            ExecuteManySQL_(mcMisc, mcODBC, arrSql)
        Finally
            arrSql = Nothing
        End Try
    End Sub

End Class
