' Models one diagnosis on a charge or an encounter and tracks whether it has changed since the
' last checkpoint. Description, ICD9, Index and RiskAdjInd are copied into two keyed property
' collections: mcolProperties holds the checkpoint, and mcolCompareProperties is refilled from the
' live values on every Dirty call and compared position by position. BuildPropertyCollection does
' both jobs: on an empty collection it adds the four named entries, and on a filled one it
' overwrites their Value and DBValue. Once a parent is set and the ICD9 entry still has no SQL
' column, it also assigns column names according to the parent's type.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.App

Public Class MITAREXDiagnosis
    Dim mbDestroy As Boolean
    Dim mbNew As Boolean
    Dim msICD9Code As String
    Dim msDescription As String
    Dim miIndex As Short
    ''' <summary>
    ''' Checked by the DiagnosisType setter, but not one of the four values copied into the property
    ''' collections, so changing it does not make Dirty return True.
    ''' </summary>
    Dim menumDiagnosisType As DiagnosisTypeConstants
    Dim mbRiskAdjInd As Boolean
    Dim mobjParent As Object
    Dim mcolProperties As Collection
    Dim mcolCompareProperties As Collection

    Public Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            ' Description and ICD9 are trimmed on entry, so values that differ only by surrounding
            ' spaces compare as equal in Dirty.
            msDescription = Trim(Value)
        End Set
    End Property


    Public Property DiagnosisType() As DiagnosisTypeConstants
        Get
            DiagnosisType = menumDiagnosisType
        End Get
        Set(ByVal Value As DiagnosisTypeConstants)
            ' Only the diagnostic and procedural constants are accepted; any other value raises
            ' error 380 and keeps the previous type.
            Select Case Value
                Case DiagnosisTypeConstants.mmDiagTypeDiagnostic, DiagnosisTypeConstants.mmDiagTypeProcedural
                    menumDiagnosisType = Value
                Case Else
                    Err.Raise(380, TypeName(Me), ".DiagnosisType")
            End Select
        End Set
    End Property


    Public Property ICD9() As String
        Get
            ICD9 = msICD9Code
        End Get
        Set(ByVal Value As String)
            msICD9Code = Trim(Value)
        End Set
    End Property


    Public Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property


    Public Property NewDiagnosis() As Boolean
        Get
            NewDiagnosis = mbNew
        End Get
        Set(ByVal Value As Boolean)
            mbNew = Value
        End Set
    End Property


    Public Property Parent() As Object

        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    Public ReadOnly Property Properties() As Collection
        Get
            Properties = mcolProperties
        End Get
    End Property


    Public Property RiskAdjInd() As Boolean
        Get
            RiskAdjInd = mbRiskAdjInd
        End Get
        Set(ByVal Value As Boolean)
            mbRiskAdjInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Releases the parent reference and sets the destroy flag; the property collections are left
    ''' as they are.
    ''' </summary>
    Public Sub Destroy()
        mobjParent = Nothing
        mbDestroy = True
    End Sub


    ''' <summary>
    ''' With no name, reports True if any of the four entries differs from the checkpoint; with a
    ''' name, compares just that entry. For example, after SetCheckPoint with ICD9 "A1", setting
    ''' ICD9 to "B2" makes both Dirty() and Dirty("ICD9") return True.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        Dim sMsg As String

        ' The comparison copy is refreshed from the live properties first, so the result reflects
        ' the values at the moment of the call.
        Call BuildPropertyCollection(mcolCompareProperties)

        If Len(sProperty) = 0 Then
            ' A size mismatch cannot be compared. In silent mode error 30022 is raised; otherwise
            ' a message box is shown and the function returns False.
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                sMsg = "Internal Error: Collections are not of equal size (" & TypeName(Me) & ".Dirty)." & vbNewLine & gcMisc.ErrorContactMsg
                gsErrorMessage &= vbNewLine & sMsg
                If gcMisc.SilentMode Then
                    Call Err.Raise(30022, TypeName(Me), ".Dirty")
                Else
                    Call gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                End If
            Else
                Dim s As Short
                For s = 1 To mcolProperties.Count
                    If mcolCompareProperties.Item(s).Value <> mcolProperties.Item(s).Value Then
                        Dirty = True
                        Exit For
                    End If
                Next s
            End If
        Else
            ' Looks the entry up by its key in both collections, so a name other than the four
            ' property names raises a collection error.
            If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then
                Dirty = True
            End If
        End If


    End Function


    ''' <summary>
    ''' Refreshes the checkpoint once a parent has been assigned, so BuildPropertyCollection can
    ''' fill in the SQL column names. It also overwrites the checkpoint values with the current ones
    ''' without clearing NewDiagnosis.
    ''' </summary>
    Public Sub SetParent()
        If Not Properties Is Nothing Then
            If Properties.Count > 0 Then
                Call BuildPropertyCollection(mcolProperties)
            End If
        End If
    End Sub


    ''' <summary>
    ''' With no argument, snapshots the current values into the checkpoint and marks the diagnosis
    ''' as no longer new. With a collection, fills that collection instead and leaves the checkpoint
    ''' and the flag untouched.
    ''' </summary>
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)
        If colPropertyValues Is Nothing Then
            Call BuildPropertyCollection(mcolProperties)
            NewDiagnosis = False
        Else
            Call BuildPropertyCollection(colPropertyValues)
        End If
    End Sub

    Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
        Dim Prefix As String = String.Empty
        Dim i As Short
        Dim oProperty As MITAREXProperty
        Dim asPropertyNames As Object = Nothing
        Dim asPropertyValue As Object = Nothing
        Dim asPropertyDBValue As Object = Nothing
        Dim asPropertyFormat As Object = Nothing
        Dim Fields As Object = Nothing


        ' SQL column names are assigned only once the checkpoint has entries, a parent exists and
        ' the ICD9 column is still blank, so this block runs only once per diagnosis.
        If (mcolProperties.Count > 0) AndAlso Len(Trim(CStr(mcolProperties("ICD9").SQLColumn))) = 0 AndAlso (Parent IsNot Nothing) Then

            If TypeOf Parent Is MITAREXCharge Then
                ' For a charge, a diagnosis at Index 2 with MaxDiagnoses 4 gets Prefix "_3" and
                ' the columns "icd9cm_code_desc_3" and "icd9cm_code_id_3". Index 0 adds no suffix,
                ' and an Index of MaxDiagnoses or more leaves without refreshing any values.
                If Index = 0 Then
                    Prefix = Nothing
                ElseIf Index < Parent.MaxDiagnoses Then
                    Prefix = "_" & CStr(Index + 1)
                Else
                    Exit Sub
                End If

                Fields = New Object() {"icd9cm_code_desc" & Prefix, "icd9cm_code_id" & Prefix}

            ElseIf TypeOf Parent Is MITAREXEncounter Then
                ' An encounter maps a third column, "seq_nbr", to the Index entry.
                Fields = New Object() {"icd9cm_code_desc", "icd9cm_code_id", "seq_nbr"}
            End If


            For i = LBound(Fields) To UBound(Fields)

                If Not IsNothing(Fields) Then

                    ' Fields are assigned by position, so the order here must match the name order
                    ' below: Description, then ICD9, then Index.
                    mcolProperties(i + 1).SQLColumn = CStr(Fields(i))
                End If
            Next i
        End If


        If (colProperties IsNot Nothing) AndAlso (colProperties.Count > 0) Then
            ' The two arrays follow the name order used when the entries were added; DBValue
            ' differs only in holding Index as a string.
            asPropertyValue = New Object() {Description, ICD9, Index, RiskAdjInd}
            asPropertyDBValue = New Object() {Description, ICD9, CStr(Index), RiskAdjInd}
            For i = LBound(asPropertyValue) To UBound(asPropertyValue)
                colProperties(i + 1).Value = asPropertyValue(i)
                colProperties(i + 1).DBValue = asPropertyDBValue(i)
            Next i


        Else

            asPropertyNames = New Object() {"Description", "ICD9", "Index", "RiskAdjInd"}

            ' Only the checkpoint collection gets SQL column formats; the comparison copy and
            ' caller-supplied collections get names only.
            If colProperties IsNot mcolProperties Then
                For i = LBound(asPropertyNames) To UBound(asPropertyNames)
                    oProperty = New MITAREXProperty
                    oProperty.Name = CStr(asPropertyNames(i))
                    colProperties.Add(oProperty, oProperty.Name)
                    oProperty = Nothing
                Next i
            Else

                asPropertyFormat = New Object() {TransTypeFormat.gbCDIAGNOSIS_FT, TransTypeFormat.gbCDIAGNOSIS_FT, TransTypeFormat.giCDIAGNOSIS_FC, TransTypeFormat.gbCDIAGNOSIS_FT}

                For i = LBound(asPropertyNames) To UBound(asPropertyNames)
                    oProperty = New MITAREXProperty
                    With oProperty
                        .Name = CStr(asPropertyNames(i))
                        ' Each format constant is converted through a string to the Short that
                        ' SQLColFormat expects.
                        .SQLColFormat = CShort(CStr(asPropertyFormat(i)))
                    End With
                    colProperties.Add(oProperty, oProperty.Name)
                    oProperty = Nothing
                Next i
            End If
        End If

        oProperty = Nothing

    End Sub

#Region " Constructors "

    '- constructors -----------------------------------------------------------------------
    Public Sub New()
        mbNew = True
        mbDestroy = False
        Call InstantiateObjects()
        ' Both collections are built empty here, which adds the four named entries to each, so
        ' Dirty finds them the same size.
        Call BuildPropertyCollection(mcolProperties)
        Call BuildPropertyCollection(mcolCompareProperties)
    End Sub
    Private Sub InstantiateObjects()
        mcolProperties = New Collection
        mcolCompareProperties = New Collection
    End Sub

    '-eof constructors --------------------------------------------------------------------

#End Region

End Class
