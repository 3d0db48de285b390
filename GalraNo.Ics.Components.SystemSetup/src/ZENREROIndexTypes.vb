' Reads every row of the index_type table into ZENREROIndexType objects and keeps them in a
' Collection keyed by ColKey, which is the brace-stripped GUID. Go must run before Item can find
' anything. ZENREROFields holds one shared instance and resolves each field's index_type_id
' through Item.
Option Compare Text
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Keyed collection of ZENREROIndexType, keyed by GUID because ColKey falls back to it.
''' </summary>
Public Class ZENREROIndexTypes : Implements System.Collections.IEnumerable

    Private mcolIndexTypes As Collection

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcTrans As New MITAREXTransType

    Public Sub New( _
        ByVal oMisc As MITAREXMisc, _
        ByVal oODBC As NGEPMCDB)
        MyBase.New()

        mcMisc = oMisc
        mcODBC = oODBC

        mcolIndexTypes = New Collection
    End Sub

    Public Sub Go()
        BuildIndexTypesCollection()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolIndexTypes.Count
        End Get
    End Property

    ''' <summary>
    ''' A duplicate GUID makes Collection.Add raise an error; an empty key drops the item silently.
    ''' </summary>
    Public Sub Add(ByVal oIndexType As ZENREROIndexType)
        If Not String.IsNullOrEmpty(oIndexType.ColKey) Then
            mcolIndexTypes.Add(oIndexType, oIndexType.ColKey)
        End If
    End Sub

    Public Sub Remove(ByVal sColKey As String)
        mcolIndexTypes.Remove(sColKey)
    End Sub

    ''' <summary>
    ''' Unlike ZENREROFields.Item, a missing key raises an error here instead of returning Nothing. A
    ''' numeric string is read as a 1-based position.
    ''' </summary>
    Public Function Item(ByVal sColKey As String) As ZENREROIndexType
        Dim vKey As Object

        If IsNumeric(sColKey) Then
            vKey = CInt(sColKey)
        Else
            vKey = sColKey
        End If

        Item = CType(mcolIndexTypes.Item(vKey), ZENREROIndexType)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolIndexTypes.GetEnumerator()
    End Function

    Private Sub BuildIndexTypesCollection()

        ' Purpose : Read the file types table

        ' Variable declarations
        Dim lRows As Integer
        Dim lCols As Short
        Dim lRow As Integer
        Dim iRetVal As Short
        Dim arrData(,) As String
        Dim oIndexType As ZENREROIndexType

        ' There is no Catch, so a failure reaches the caller of Go after Finally runs, and index
        ' types added before it stay in the collection.
        Try
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "index_type"
                .Columns = "index_type_id, description, index_type, group_id, system_col_name "
                ' An empty Where loads every row.
                .Where = ""
            End With

            iRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrData, lCols, lRows, Nothing))

            For lRow = 1 To lRows

                oIndexType = New ZENREROIndexType

                With oIndexType
                    .GUID = arrData(1, lRow)
                    .Desc = arrData(2, lRow)
                    ' Desc is assigned first because the "S" code checks the description.
                    .SetAttribute(arrData(3, lRow))
                    ' A blank group_id leaves GroupID at 0, and a non-numeric one makes CInt
                    ' raise.
                    If Not String.IsNullOrEmpty(arrData(4, lRow)) Then
                        .GroupID = CInt(arrData(4, lRow))
                    End If
                    .SysColName = arrData(5, lRow)

                    ' A description of "Date" in any case also marks the type as a date type,
                    ' whatever its type code is.
                    If UCase(arrData(2, lRow)) = "DATE" Then
                        .SetAttribute("DATE")
                    End If
                End With

                Add(oIndexType)

                oIndexType = Nothing

            Next lRow

        Finally
            oIndexType = Nothing
            arrData = Nothing
        End Try
    End Sub

End Class
