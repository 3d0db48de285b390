' Sets up a late-bound picture button from a type keyword. Each keyword picks an icon from
' LoadImageIcon and assigns it as both the normal and the disabled picture, then adjusts tab stop,
' focus drawing, caption, alignment or tooltip as that case needs. Because the control is passed
' as Object, every property write is resolved at run time, so a control lacking one of these
' properties fails only when its case runs. A keyword that matches no Case leaves the control
' untouched.
Imports System.Windows.Forms

Partial Public Class MITAREXImages
#Region " VSTO "
    ''' <summary>
    ''' Both arguments are ByRef but neither is reassigned here; only properties of cCtrl change.
    ''' sType must match a Case label exactly, and an empty or Nothing keyword matches none, so
    ''' nothing happens.
    ''' </summary>
    Private Shared Sub SetupPictureCommandButton_OLD(ByRef cCtrl As Object, ByRef sType As String)
        ' Load common icons associated with various components.
        Dim sToolTipText As String
        Select Case sType
            ' The same icon is loaded for Picture and PictureDisabled, so the button keeps its
            ' look when disabled; this case leaves the caption as it is.
            Case "DATE"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDate)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDate)
                    .TabStop = False
                    ' Most cases write 1 here; FLOW and FINISH write 3, and SMALLTOOLAPPT leaves
                    ' the value as it was.
                    .DrawFocusRect = 1
                End With
            ' MENU, DRILLFULL, DRILL and DRILLSMALL blank the caption, so only the icon shows.
            Case "MENU"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNMenu)
                    .PictureDisabled = LoadImageIcon(IconType.BTNMenu)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "DRILLFULL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrillFull)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrillFull)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "DRILL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrill)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrill)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            ' Unlike WHOWHEN below, this variant keeps the control's size and caption and only
            ' adds the icon.
            Case "WHOWHENSMALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.WhoWhen)
                    .PictureDisabled = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            ' Sizes the button and builds a one-cell captioned layout.
            Case "WHOWHEN"
                With cCtrl
                    .Width = 1185
                    .Height = 405
                    .CellCount = 1
                    ' The caption and font below are written while CellIndex is -1, and the cell
                    ' geometry only after it changes to 0, so moving these lines changes which
                    ' index is current when each property is written.
                    .CellIndex = -1
                    .Text = "&Who\When"
                    .FontName = "MS Sans Serif"
                    ' Passed as a string; the late-bound call converts it at run time to whatever
                    ' type the control's property expects.
                    .FontSize = "8"
                    .AlignTextH = 2
                    ' Cell 0 is given left 0, top 5, width 20 and height 85, with the picture
                    ' aligned by AlignPictureH = 1.
                    .CellIndex = 0
                    .CellLeft = 0
                    .CellTop = 5
                    .CellWidth = 20
                    .CellHeight = 85
                    .AlignPictureH = 1
                    .Picture = LoadImageIcon(IconType.WhoWhen)
                    .PictureDisabled = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "DRILLSMALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrillSmall)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrillSmall)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "QUESTION"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNQuestion)
                    .PictureDisabled = LoadImageIcon(IconType.BTNQuestion)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            ' The keyword is matched with this spelling, so callers must pass "CALENDER".
            Case "CALENDER"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNCalendar)
                    .PictureDisabled = LoadImageIcon(IconType.BTNCalendar)
                    .TabStop = False
                    .DrawFocusRect = 1
                    ' DoEvents lets queued window messages, such as a repaint after the picture
                    ' change, run before the method returns; other event handlers may also run at
                    ' this point.
                    Application.DoEvents()
                End With
            ' Both keywords share one setup. MATTSEARCH further down loads the same icon but also
            ' sets PictureStyle.
            Case "DROPDOWN", "ARROW"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.DropDown)
                    .PictureDisabled = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .DrawFocusRect = 1
                    .Text = String.Empty
                    Application.DoEvents()
                End With
            Case "ADD"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNAdd)
                    .PictureDisabled = LoadImageIcon(IconType.BTNAdd)
                    .TabStop = False
                    .DrawFocusRect = 1
                    Application.DoEvents()
                End With
            Case "LOOKUP"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNLookUp)
                    .PictureDisabled = LoadImageIcon(IconType.BTNLookUp)
                    .TabStop = False
                    .DrawFocusRect = 1
                    Application.DoEvents()
                End With
            Case "FLASHLIGHT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.SearchEnabled)
                    .PictureDisabled = LoadImageIcon(IconType.SearchEnabled)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "NOTEPAD"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.NotePad)
                    .PictureDisabled = LoadImageIcon(IconType.NotePad)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "PROMOTE"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNPromote)
                    .PictureDisabled = LoadImageIcon(IconType.BTNPromote)
                    .TabStop = False
                    .DrawFocusRect = 1
                    Application.DoEvents()
                End With
            Case "DEMOTE"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDemote)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDemote)
                    .TabStop = False
                    .DrawFocusRect = 1
                    Application.DoEvents()
                End With
            ' Only the pictures are set here; tab stop, focus drawing and caption keep their
            ' existing values.
            Case "SMALLTOOLAPPT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNSmallToolAppt)
                    .PictureDisabled = LoadImageIcon(IconType.BTNSmallToolAppt)
                End With
            ' The caption is saved, cleared, the pictures reset to Nothing and reloaded, then the
            ' caption is written back. For example, a caption of "Next" goes into sToolTipText,
            ' Text becomes empty while the icon is applied, and "Next" is restored afterwards.
            Case "FLOW"
                With cCtrl
                    sToolTipText = .Text
                    .Text = String.Empty
                    .Picture = Nothing
                    .PictureDisabled = Nothing
                    .Picture = LoadImageIcon(IconType.Flow)
                    .PictureDisabled = LoadImageIcon(IconType.Flow)
                    .AlignPictureH = 2
                    .Text = sToolTipText
                    ' Uses 3 rather than the 1 written by most other cases.
                    .DrawFocusRect = 3
                End With
            ' Same save, clear, reload and restore sequence as FLOW, with the Finish icon.
            Case "FINISH"
                With cCtrl
                    sToolTipText = .Text
                    .Text = String.Empty
                    .Picture = Nothing
                    .PictureDisabled = Nothing
                    .Picture = LoadImageIcon(IconType.Finish)
                    .PictureDisabled = LoadImageIcon(IconType.Finish)
                    .AlignPictureH = 2
                    .Text = sToolTipText
                    .DrawFocusRect = 3
                End With
            ' The LEFT, RIGHT, LEFTALL and RIGHTALL cases set AlignPictureH to 3 and do not touch
            ' TabStop, so these buttons keep whatever tab behaviour they already had.
            Case "LEFT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNLeft)
                    .PictureDisabled = LoadImageIcon(IconType.BTNLeft)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "RIGHT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNRight)
                    .PictureDisabled = LoadImageIcon(IconType.BTNRight)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "LEFTALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.LeftAll)
                    .PictureDisabled = LoadImageIcon(IconType.LeftAll)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "RIGHTALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.RightAll)
                    .PictureDisabled = LoadImageIcon(IconType.RightAll)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            ' The DOWN, UP, DOWNALL and UPALL cases write ToolTipText through cCtrl directly; it
            ' is the same object as the With target, so the effect is identical.
            Case "DOWN"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDown)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDown)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item down one position"
                    .DrawFocusRect = 1
                End With
            Case "UP"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNUp)
                    .PictureDisabled = LoadImageIcon(IconType.BTNUp)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item up one position"
                    .DrawFocusRect = 1
                End With
            Case "DOWNALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDownAll)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDownAll)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item to the last position"
                    .DrawFocusRect = 1
                End With
            Case "UPALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNUpAll)
                    .PictureDisabled = LoadImageIcon(IconType.BTNUpAll)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item to the first position"
                    .DrawFocusRect = 1
                End With
            ' Same drop-down icon as DROPDOWN, plus PictureStyle 0 and a blank caption.
            Case "MATTSEARCH"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.DropDown)
                    .PictureDisabled = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .PictureStyle = 0
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
        End Select
    End Sub

#End Region

End Class
