' Declares the list box control as a partial class, a typed control array of it, and a comparer
' that orders two grid cells by their values: by number when both values read as numbers, and as
' text otherwise.
Option Strict Off
Option Explicit On

Imports System
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports System.Drawing.Graphics
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Shared
Imports Infragistics.Win
Imports System.Windows.Forms

Partial Public Class MITAREXListBox
    Inherits UI.MITAREXReleaserControl
    Implements UI.IListBoxEvents

    '*******************************************************************************
    '*
    '* DESCRIPTION:    Listbox Constituent Control for NG7000
    '*
    '*******************************************************************************

End Class
Public Class MITAREXListBoxArray
    Inherits UI.MITAREXControlArray(Of MITAREXListBox)

End Class

Friend Class UltraGridComparer
    Implements IComparer

    ''' <summary>
    ''' Both arguments must be UltraGridCell, or the casts throw. For example, "9" and "10" both
    ''' parse, so 9 sorts before 10; "9" and "x" fall back to text order.
    ''' </summary>
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim vgx As UltraGridCell = CType(x, UltraGridCell)
        Dim vgy As UltraGridCell = CType(y, UltraGridCell)
        Dim sx As String = vgx.Value.ToString()
        Dim sy As String = vgy.Value.ToString()

        Dim nCompare As Integer = Integer.MinValue
        If IsNumeric(sx) And IsNumeric(sy) Then
            Dim inx As Double = CDbl(sx), iny As Double = CDbl(sy)
            nCompare = inx.CompareTo(iny)
            Return nCompare
        Else
            ' String.Compare here is culture-sensitive and case-sensitive.
            Return String.Compare(sx, sy)
        End If
    End Function


End Class
