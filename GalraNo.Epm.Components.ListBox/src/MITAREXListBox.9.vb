' Works out which scroll bars an Infragistics grid is configured to show and returns them as a
' Windows Forms ScrollBars value.
#Region "   Imports"
Imports GalraNo.Epm.Components.UI
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
Imports System.Data.Odbc
Imports System.Runtime.InteropServices

Imports UltraGridLayout = Infragistics.Win.UltraWinGrid.UltraGridLayout
Imports TalbeTraComponentsMiscellaneous = GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports System.ComponentModel.Design
Imports Microsoft.VisualBasic.FileIO


#End Region

Partial Public Class MITAREXListBox
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

#Region "   [ Functions ]"


    Public Function ScrollBarVisibility(gridControl As Infragistics.Win.UltraWinGrid.UltraGrid) As System.Windows.Forms.ScrollBars

        ' Default result, kept for any view style other than XPThemed, so other styles always
        ' report None.
        ScrollBarVisibility = System.Windows.Forms.ScrollBars.None

        If gridControl.DisplayLayout.ScrollBarLook.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.XPThemed Then

            ' Each axis adds its flag when its setting is anything but Hidden, so this reflects
            ' configuration rather than whether a bar is on screen now. For example, both not
            ' Hidden gives Vertical (2) Or Horizontal (1) = 3, which is Both.
            ScrollBarVisibility = _
            IIf(gridControl.DisplayLayout.ScrollBarLook.VerticalScrollBarVisibility <> Infragistics.Win.UltraWinGrid.ScrollBarVisibility.Hidden, System.Windows.Forms.ScrollBars.Vertical, 0) Or _
            IIf(gridControl.DisplayLayout.ScrollBarLook.HorizontalScrollBarVisibility <> Infragistics.Win.UltraWinGrid.ScrollBarVisibility.Hidden, System.Windows.Forms.ScrollBars.Horizontal, 0)

        End If

    End Function

#End Region

End Class
