' Shows a fixed-width alert list window whose selection logic works on a type code held as text in
' one list column, and keeps a picture-box close button in step with the mouse. Load sizes the
' form from the list and centers it, Resize keeps the list 1085 twips shorter than the form, and
' the cursor saved on load is put back on close. Clicks, and keys caught by a hidden text box,
' both end in SelectAlert, which highlights the current row and, for some types, one neighbour.
' The shared index fields carry the last position between these handlers so that one-row steps can
' be told from jumps.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI.Utilities
Imports System.Drawing
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Friend Class frmAlert
	''' <summary>
	''' Kept from the constructor and also handed to the list's Init.
	''' </summary>
	Dim mcMisc As MITAREXMisc
	Dim mcODBC As NGEPMCDB
	
	''' <summary>
	''' Row index left current by the last click or key handler; the click handler compares the new
	''' index with it to tell a one-row step from a jump.
	''' </summary>
	Dim mlLastIndex As Integer
	Dim mbJump As Boolean
	''' <summary>
	''' Scratch values shared by the click and Ctrl+Page handlers: the row being processed, the row
	''' count and the row to move to.
	''' </summary>
	Dim mlWorkIndex As Integer
	Dim mlNewIndex As Integer
	Dim mlWorkCount As Integer
	
	Dim moOriginalCursor As System.Windows.Forms.Cursor
	
	''' <summary>
	''' Column whose cell text holds the row type code, compared below as the strings "0" to "3".
	''' </summary>
	Private Const mlAlertTypeCol As Integer = 2
	
	Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		mcMisc = oMisc
		mcODBC = oODBC
		
		' Runs after InitializeComponent because the list control only exists once the designer
		' code has built it.
		Call lstAlertsTree.Init(mcMisc, mcODBC)
		
	End Sub
	
	
	Private Sub frmAlert_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' A 1x1 bitmap is created to receive the ALERTS image, which is then stretched over the
        ' panel as its background.
        Dim lpImage As Image
        lpImage = New Bitmap(1, 1)

        Call MITAREXImages.SetupImage(lpImage, "ALERTS")
        Call MITAREXImages.SetupImage(picCloseButton, "ALERTSCLOSE")
        Call MITAREXImages.SetupImage(picCloseButtonStatic, "ALERTSCLOSE")
        Call MITAREXImages.SetupImage(picCloseButtonDown, "ALERTSCLOSEDOWN")
        Call MITAREXImages.SetupImage(picCloseButtonHigh, "ALERTSCLOSEUP")
        pnlAlert.BackgroundImage = lpImage
        pnlAlert.BackgroundImageLayout = ImageLayout.Stretch


        ' The form is made 1085 twips taller than the list; Resize applies the same margin in
        ' reverse.
        Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstAlertsTree.Height) + 1085)

        ' Centers the form on the primary screen; only X and Y are applied, so the zero width and
        ' height are ignored.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        ' Saved here and restored in FormClosed.
        moOriginalCursor = Cursor.Current
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub frmAlert_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        With Me

            ' Width is pinned at 8910 twips and height kept at no less than 3000 twips, whatever
            ' size the user drags to.
            If VB6.PixelsToTwipsX(.Width) <> 8910 Then .Width = VB6.TwipsToPixelsX(8910)
            If VB6.PixelsToTwipsY(.Height) < 3000 Then .Height = VB6.TwipsToPixelsY(3000)

        End With

        With Me.lstAlertsTree
            ' List height follows the form minus the 1085-twip margin used on load, then the list
            ' recomputes its horizontal extent.
            .Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) - 1085)
            .RecalcHorizontalExtent()
        End With

    End Sub

    Private Sub frmAlert_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles _
        MyBase.FormClosed
        Cursor.Current = moOriginalCursor
    End Sub
	
	Private Sub pnlAlert_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pnlAlert.MouseMove

        ' Moving over any area outside the close button resets it to its static image, ending the
        ' hover look.
        picCloseButton.Image = picCloseButtonStatic.Image

    End Sub

    Private Sub lblCaption_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblCaption.MouseMove

        picCloseButton.Image = picCloseButtonStatic.Image

    End Sub

    Private Sub lstAlertsTree_Click() Handles lstAlertsTree.Click

        Dim lRet As Integer


        ' Redraw of the form is frozen while the selection is cleared and rebuilt, and released
        ' with 0 at the end.
        lRet = LockWindowUpdate(Me.Handle.ToInt32)

        With lstAlertsTree

            mlWorkIndex = .ListIndex
            mlWorkCount = .ListCount
            mlNewIndex = mlWorkIndex

            ' All rows are deselected first; SelectAlert then selects one or two rows afresh.
            .SelectRange(0, mlWorkCount - 1, False)

            ' mbJump is False only when the new row is directly above or below the last one, as
            ' with arrow keys; e.g. last 4 and clicked 5 gives False, clicked 8 gives True.
            mbJump = (mlWorkIndex <> (mlLastIndex - 1)) And (mlWorkIndex <> (mlLastIndex + 1))

            If Not mbJump Then

                ' handles arrow up and arrow down cases
                ' moving UP
                If mlWorkIndex > mlLastIndex Then

                    ' Index grew by one. At the last row the target steps back one; if the row
                    ' left behind has type 3 or 1 the target stays; otherwise it advances one
                    ' more, e.g. last 4, clicked 5 of 10 rows with row 4 of type 0 gives 6.
                    If (mlWorkIndex + 1) > (mlWorkCount - 1) Then
                        mlNewIndex = mlWorkIndex - 1
                    ElseIf (.CellText(mlLastIndex, mlAlertTypeCol) = CStr(3)) Or (.CellText(mlLastIndex, mlAlertTypeCol) = CStr(1)) Then
                        ' Not a valid alert type...
                        mlNewIndex = mlWorkIndex
                    Else
                        mlNewIndex = mlWorkIndex + 1
                    End If

                Else '              moving DOWN

                    ' Index shrank by one: row 0 stays, a type 3 or 1 row stays, and any other row
                    ' moves up one more.
                    If mlWorkIndex = 0 Then
                        mlNewIndex = mlWorkIndex
                    ElseIf (.CellText(mlWorkIndex, mlAlertTypeCol) = CStr(3)) Or (.CellText(mlWorkIndex, mlAlertTypeCol) = CStr(1)) Then
                        ' Not a valid alert type...
                        mlNewIndex = mlWorkIndex
                    Else
                        mlNewIndex = mlWorkIndex - 1
                    End If

                End If
            Else
                ' highlight subtitle row... skip title rows
                Select Case .CellText(mlWorkIndex, mlAlertTypeCol)
                    ' A jump lands on the clicked row, except that a type 2 row moves to the row
                    ' above it; any other code also leaves the clicked row.
                    Case CStr(0) ' AlertSendingGroupNab
                        mlNewIndex = mlWorkIndex
                    Case CStr(2) ' AlertSendingGroupTitle, AlertReceivingGroupTitle
                        mlNewIndex = mlWorkIndex - 1
                    Case CStr(3), CStr(1) ' AlertType
                        mlNewIndex = mlWorkIndex
                End Select
            End If

            ' make sure Bat has index <= count of entries
            If mlNewIndex > mlWorkCount - 1 Then mlNewIndex = mlWorkCount - 1
            ' make sure Bat has index >= 0
            If mlNewIndex < 0 Then mlNewIndex = 0

            ' The clamps above keep the target within 0 to count-1, e.g. 10 becomes 9 in a 10-row
            ' list, and -1 becomes 0.
            mlWorkIndex = mlNewIndex
            .ListIndex = mlNewIndex
            Call SelectAlert()

        End With

        ' Recorded after the move, so the next click compares against the adjusted row rather than
        ' the clicked one.
        mlLastIndex = lstAlertsTree.ListIndex

        ' Focus goes back to the hidden text box so that keyboard input keeps reaching
        ' txtDummyInput_KeyDown.
        txtDummyInput.Focus()
        lRet = LockWindowUpdate(0)

    End Sub

    Private Sub lstAlertsTree_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstAlertsTree.Enter

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picCloseButton.Click

        Me.Close()

    End Sub

    Private Sub cmdClose_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picCloseButton.MouseDown

        ' The button shows the down image while pressed and the highlight image once released.
        picCloseButton.Image = picCloseButtonDown.Image

    End Sub

    Private Sub cmdClose_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picCloseButton.MouseMove

        ' Switches to the highlight only while the static image is shown, so a held press keeps
        ' the down image.
        If picCloseButton.Image.Equals(picCloseButtonStatic.Image) Then picCloseButton.Image = picCloseButtonHigh.Image

    End Sub

    Private Sub cmdClose_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picCloseButton.MouseUp

        picCloseButton.Image = picCloseButtonHigh.Image

    End Sub

    Private Sub lstAlertsTree_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstAlertsTree.MouseMove

        picCloseButton.Image = picCloseButtonStatic.Image

    End Sub

    Private Sub txtDummyInput_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDummyInput.KeyDown

        Dim shGoofyShift As Short
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier flags sit above bit 16 of KeyData, so dividing by &H10000 gives 1 for Shift, 2
        ' for Control and 4 for Alt.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Any error raised while closing jumps to DoExit and leaves the handler quietly.
            On Error GoTo DoExit
            Me.Close()
            Exit Sub
        End If

        ' True converts to -1 (all bits set) and False to 0, so this is -1 only while Control is
        ' held.
        shGoofyShift = CShort((Shift And &H2) > 0)

        ' Focus moves to the list for every key except bare modifier keys, so the SendKeys calls
        ' below reach the list.
        If Not (KeyCode = System.Windows.Forms.Keys.ControlKey Or KeyCode = System.Windows.Forms.Keys.ShiftKey Or KeyCode = System.Windows.Forms.Keys.Menu) Then
            lstAlertsTree.Focus()
        End If

        Select Case KeyCode

            Case System.Windows.Forms.Keys.Down

                System.Windows.Forms.SendKeys.Send("{down}")

            Case System.Windows.Forms.Keys.Up

                System.Windows.Forms.SendKeys.Send("{up}")

            ' With Control held, Keys.PageDown And -1 is Keys.PageDown and this case catches the
            ' key; without it the expression is 0, so PageDown falls to the plain case below.
            ' PageUp, End and Home use the same pattern.
            Case System.Windows.Forms.Keys.PageDown And shGoofyShift

                System.Windows.Forms.SendKeys.Send("{pgdn}")

                With lstAlertsTree

                    mlWorkIndex = .ListIndex
                    mlWorkCount = .ListCount
                    mlNewIndex = mlWorkIndex

                    .SelectRange(0, mlWorkCount - 1, False)

                    ' On the last row the target becomes the row before it; otherwise a type 2 row
                    ' moves up one, a type 3 or 1 row moves down one, and type 0 stays.
                    If (mlWorkIndex + 1) > (mlWorkCount - 1) Then
                        mlNewIndex = mlWorkCount - 2
                    Else

                        Select Case .CellText(mlWorkIndex, mlAlertTypeCol)
                            Case CStr(0) ' AlertSendingGroupNab
                                Exit Select
                            Case CStr(2) ' AlertSendingGroupTitle, AlertReceivingGroupTitle
                                mlNewIndex = mlWorkIndex - 1
                            Case CStr(3), CStr(1) ' AlertType
                                mlNewIndex = mlWorkIndex + 1
                        End Select
                    End If

                    .ListIndex = mlNewIndex

                    Call SelectAlert()

                End With

            Case System.Windows.Forms.Keys.PageDown
                System.Windows.Forms.SendKeys.Send("{pgdn}")

            Case System.Windows.Forms.Keys.PageUp And shGoofyShift

                System.Windows.Forms.SendKeys.Send("{pgup}")

                With lstAlertsTree

                    mlWorkIndex = .ListIndex
                    mlWorkCount = .ListCount
                    mlNewIndex = mlWorkIndex

                    .SelectRange(0, mlWorkCount - 1, False)

                    ' Ctrl+PageUp: row 0 stays, a type 2 row moves up one, and other types stay.
                    If mlWorkIndex <= 0 Then
                        mlNewIndex = 0
                    Else

                        Select Case .CellText(mlWorkIndex, mlAlertTypeCol)
                            Case CStr(0) ' AlertSendingGroupNab
                                mlNewIndex = mlWorkIndex
                            Case CStr(2) ' AlertSendingGroupTitle, AlertReceivingGroupTitle
                                mlNewIndex = mlWorkIndex - 1
                            Case CStr(3), CStr(1) ' AlertType
                                mlNewIndex = mlWorkIndex
                        End Select
                    End If

                    .ListIndex = mlNewIndex

                    Call SelectAlert()

                End With

            Case System.Windows.Forms.Keys.PageUp
                System.Windows.Forms.SendKeys.Send("{pgup}")

            Case System.Windows.Forms.Keys.End And shGoofyShift

                With lstAlertsTree
                    .SelectRange(0, .ListCount - 1, False)
                    ' Ctrl+End lands on the last row, or on the one before it when the last row is
                    ' type 2.
                    If .CellText(.ListCount - 1, mlAlertTypeCol) = CStr(2) Then
                        .ListIndex = .ListCount - 2
                    Else
                        .ListIndex = .ListCount - 1
                    End If

                    Call SelectAlert()
                End With

            Case System.Windows.Forms.Keys.End
                System.Windows.Forms.SendKeys.Send("{end}")

            Case System.Windows.Forms.Keys.Home And shGoofyShift

                With lstAlertsTree
                    .SelectRange(0, .ListCount - 1, False)
                    ' Ctrl+Home selects only row 0 and skips SelectAlert, so no neighbouring row
                    ' is added.
                    .ListIndex = 0
                    .Selected(.ListIndex) = True
                End With

            Case System.Windows.Forms.Keys.Home
                System.Windows.Forms.SendKeys.Send("{home}")

            Case Else

        End Select
        ' Stored for the next click's adjacency test, and focus returns to the hidden text box.
        mlLastIndex = lstAlertsTree.ListIndex
        txtDummyInput.Focus()
        Exit Sub

DoExit:

        Exit Sub

    End Sub

    ''' <summary>
    ''' Selects the current row and, depending on its type, one neighbour: types 3 and 1 stand
    ''' alone, type 2 adds the row above, and any other code adds the row below unless the current
    ''' row is last. E.g. row 6 of type 0 in 10 rows selects 6 and 7. Every caller clears the
    ''' selection first.
    ''' </summary>
    Private Sub SelectAlert()

        With lstAlertsTree

            If (.CellText(.ListIndex, mlAlertTypeCol) = CStr(3)) Or (.CellText(.ListIndex, mlAlertTypeCol) = CStr(1)) Then
                .Selected(.ListIndex) = True
            Else
                .Selected(.ListIndex) = True
                If (.CellText(.ListIndex, mlAlertTypeCol) = CStr(2)) Then
                    If .ListIndex <= .ListCount - 1 Then
                        .Selected(.ListIndex - 1) = True
                    End If
                Else
                    If .ListIndex < .ListCount - 1 Then
                        .Selected(.ListIndex + 1) = True
                    End If
                End If
            End If
        End With

    End Sub

End Class
