' Configures a button-like control according to a keyword. Each recognised keyword loads one icon
' through LoadImageIcon and may also set tab stop, caption, size and alignment. Because the
' control is passed as Object, every property is resolved at run time, so each branch needs a
' control that exposes the properties it touches. Keywords that are not listed fall through the
' Select and leave the control unchanged.
Imports System.Windows.Forms

Partial Public Class MITAREXImages

    ''' <summary>
    ''' cCtrl is late-bound, so a control without a property used in the chosen branch, such as
    ''' AlignPictureH, fails only when that branch runs. sType must match a Case literal exactly,
    ''' for example "DROPDOWN".
    ''' </summary>
    Private Shared Sub SetupPictureCommandButton(ByVal cCtrl As Object, ByVal sType As String)

        ' Only the FLOW and FINISH branches use sCaption, holding the caption while the image is
        ' replaced.
        Dim sCaption As String = String.Empty
        Select Case sType
            Case "DATE"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDate)
                    .TabStop = False
                End With
            Case "MENU"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNMenu)
                    .TabStop = False
                    ' Clearing Text leaves the icon as the only content of MENU, DRILLFULL, DRILL
                    ' and DRILLSMALL buttons.
                    .Text = String.Empty
                End With
            Case "DRILLFULL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDrillFull)
                    .TabStop = False
                    .Text = String.Empty
                End With
            Case "DRILL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDrill)
                    .TabStop = False
                    .Text = String.Empty
                End With
            Case "WHOWHENSMALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                End With
            Case "WHOWHEN"
                With cCtrl
                    ' WHOWHEN is the only keyword that fixes the size (79 by 27), sets a caption
                    ' and sets both text and picture alignment. WHOWHENSMALL uses the same icon
                    ' but changes none of these.
                    .Width = 79
                    .Height = 27
                    ' In Windows Forms captions an ampersand marks the next letter as the access
                    ' key, here W. The backslash is shown literally.
                    .Text = "&Who\When"
                    .AlignTextH = 2
                    .AlignPictureH = 0
                    .Image = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                End With
            Case "DRILLSMALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDrillSmall)
                    .TabStop = False
                    .Text = String.Empty
                End With
            Case "QUESTION"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNQuestion)
                    .TabStop = False
                End With
            Case "CALENDER"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNCalendar)
                    .TabStop = False
                    ' DoEvents processes pending window messages before returning. Other event
                    ' handlers can therefore run at this point, and callers must allow for that
                    ' re-entry. Only CALENDER, DROPDOWN/ARROW, ADD, LOOKUP, PROMOTE and DEMOTE do
                    ' this.
                    Application.DoEvents()
                End With
            ' Two keywords share this branch. MATTSEARCH further down applies the same icon,
            ' TabStop and Text but skips DoEvents.
            Case "DROPDOWN", "ARROW"
                With cCtrl
                    .Image = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .Text = String.Empty
                    Application.DoEvents()
                End With
            Case "ADD"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNAdd)
                    .TabStop = False
                    Application.DoEvents()
                End With
            Case "LOOKUP"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNLookUp)
                    .TabStop = False
                    Application.DoEvents()
                End With
            Case "FLASHLIGHT"
                With cCtrl
                    .Image = LoadImageIcon(IconType.SearchEnabled)
                    .TabStop = False
                End With
            Case "NOTEPAD"
                With cCtrl
                    .Image = LoadImageIcon(IconType.NotePad)
                    .TabStop = False
                End With
            Case "PROMOTE"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNPromote)
                    .TabStop = False
                    Application.DoEvents()
                End With
            Case "DEMOTE"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDemote)
                    .TabStop = False
                    Application.DoEvents()
                End With
            ' SMALLTOOLAPPT, like REFRESH, sets only the image, so TabStop and Text keep whatever
            ' values the control already had.
            Case "SMALLTOOLAPPT"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNSmallToolAppt)
                End With
            Case "FLOW"
                With cCtrl
                    ' The caption is saved and cleared, the image is reset to Nothing and
                    ' reloaded, and alignment is set. Then the saved caption is written back, so
                    ' the visible text ends the same as before the call.
                    sCaption = .Text
                    .Text = String.Empty
                    .Image = Nothing
                    .Image = LoadImageIcon(IconType.Flow)
                    .AlignPictureH = 2
                    .Text = sCaption
                End With
            Case "FINISH"
                With cCtrl
                    ' Same sequence as FLOW, differing only in the icon loaded.
                    sCaption = .Text
                    .Text = String.Empty
                    .Image = Nothing
                    .Image = LoadImageIcon(IconType.Finish)
                    .AlignPictureH = 2
                    .Text = sCaption
                End With
            ' The direction keywords LEFT through UPALL set only the image and AlignPictureH to 3,
            ' leaving TabStop and Text untouched.
            Case "LEFT"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNLeft)
                    .AlignPictureH = 3
                End With
            Case "RIGHT"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNRight)
                    .AlignPictureH = 3
                End With
            Case "LEFTALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.LeftAll)
                    .AlignPictureH = 3
                End With
            Case "RIGHTALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.RightAll)
                    .AlignPictureH = 3
                End With
            Case "DOWN"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDown)
                    .AlignPictureH = 3
                End With
            Case "UP"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNUp)
                    .AlignPictureH = 3
                End With
            Case "DOWNALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNDownAll)
                    .AlignPictureH = 3
                End With
            Case "UPALL"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BTNUpAll)
                    .AlignPictureH = 3
                End With
            Case "REFRESH"
                With cCtrl
                    .Image = LoadImageIcon(IconType.BtnRefresh)
                End With
            ' Apart from the missing DoEvents call, this matches the DROPDOWN/ARROW settings.
            Case "MATTSEARCH"
                With cCtrl
                    .Image = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .Text = String.Empty
                End With
        End Select

    End Sub
End Class
