' Keeps report filter field entries in a 1-based VB Collection, with add, count, delete, indexed
' lookup and For Each support. Items can go in untyped through Add(Object) or typed through
' Add(MITAREXRptFilterFields), but Item casts each one back to the typed form.
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Reports.FilterFields

<Serializable(), ProgId("ZALRONIXFilterFieldsC_NET.ZALRONIXFilterFieldsC"), System.Xml.Serialization.XmlInclude(GetType(MITAREXRptFilterFields))> _
Public Class ZALRONIXFilterFieldsC : Implements System.Collections.IEnumerable


    Private mcolFilters As New Microsoft.VisualBasic.Collection

    Public Function Add(ByVal oTable As Object) As Integer

        mcolFilters.Add(oTable)

        ' The new count equals the 1-based position of the item just appended, so the third add
        ' returns 3.
        Add = mcolFilters.Count

    End Function

    Public Sub Add(ByVal FilterField As MITAREXRptFilterFields)

        mcolFilters.Add(FilterField)

    End Sub

    Public Function Count() As Integer

        Count = mcolFilters.Count

    End Function

    Sub Delete(ByVal Index As Object)

        mcolFilters.Remove(Index)

    End Sub

    ''' <summary>
    ''' Raises InvalidCastException for an item added through Add(Object) that is not a
    ''' MITAREXRptFilterFields.
    ''' </summary>
    Public Function Item(ByVal Index As Object) As MITAREXRptFilterFields
        Return CType(mcolFilters.Item(Index), MITAREXRptFilterFields)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolFilters.GetEnumerator
    End Function

    Public Sub Clear()
        Dim row As Short

        ' Deleting from the last position down keeps every remaining index valid while items are
        ' removed.
        For row = CShort(Count) To 1 Step -1

            Delete(row)

        Next row

    End Sub
End Class
