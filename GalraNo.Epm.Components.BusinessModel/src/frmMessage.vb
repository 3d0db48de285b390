' Modal prompt asking where an unapplied amount should go, offering two targets and an optional
' Cancel. The caller sets FormatType (3 or 4) and ForceUnapp, then calls Go, which clears RESULT
' and shows the dialog. On load, the form sets the tab order, applies form defaults and lays out
' the buttons for the chosen format. A click, or a letter key pressed while a button has focus,
' stores the button's index in RESULT as text and closes the form, so the caller reads RESULT
' after Go returns.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmMessage
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only 3 and 4 have a layout and key shortcuts; any other value leaves the buttons as
    ''' designed, and keys do nothing.
    ''' </summary>
    Private miFormatType As Short
    Private mbDirty As Boolean
    Private miStatus As Short
    Private msResult As String
    Private mbForceUnapp As Boolean

    ''' <summary>
    ''' Members number 0 to 4, so ngcommandcount is 4, matching the cmdAction buttons indexed 0 to 3
    ''' that SetTabOrder walks.
    ''' </summary>
    Private Enum CommandButtons
        ngAccount
        ngVisit
        ngOk
        ngCancel
        ngcommandcount
    End Enum

    Public Property FormatType() As Short
        Get
            FormatType = miFormatType
        End Get
        Set(ByVal Value As Short)
            miFormatType = Value
        End Set
    End Property

    Public Property RESULT() As String
        Get
            RESULT = msResult
        End Get
        Set(ByVal Value As String)
            msResult = Value
        End Set
    End Property


    Public Sub Go()
        ' Clearing first means a form closed without pressing a button leaves RESULT as Nothing
        ' rather than an earlier answer.
        msResult = Nothing
        ShowDialog()
    End Sub

    Private Sub cmdAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAction.Click
        Dim index As Short = cmdAction.GetIndex(eventSender)

        ' Index 0 is Encounter or Invoice, 1 is Account and 3 is Cancel, so the caller receives
        ' "0", "1" or "3".
        msResult = CStr(index)
        Me.Close()
    End Sub

    Private Sub cmdAction_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmdAction.KeyDown
        ' For letter keys the KeyCode value equals the uppercase character code (Keys.E is 69),
        ' which HandleKeyPress turns back into "E".
        Dim KeyAscii As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        Dim index As Short = cmdAction.GetIndex(eventSender)
        HandleKeyPress(index, KeyAscii)
    End Sub

    Private Sub frmMessage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Call SetTabOrder()
        modPass.gcMisc.SetFormDefaults(Me, True)
        ' Must run after FormatType and ForceUnapp are set, because it reads both to choose
        ' captions and to hide Cancel.
        Call FormatForm()
        Call ValidateData(False)
        mbDirty = False
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmMessage_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If UnloadMode = System.Windows.Forms.CloseReason.None Then
            miStatus = 2
            Me.Close()
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub FormatForm()
        Dim Index As Short


        If (Me.StartPosition <> Windows.Forms.FormStartPosition.CenterScreen) Then
            ' Centers on the primary screen in twips. At 15 twips per pixel, a 1920-pixel screen
            ' is 28800 twips, and a 4800-twip form gets a left of (28800 - 4800) \ 2 = 12000
            ' twips, or 800 pixels. The size used is the one before the resize below.
            Me.SetBounds(CInt(VB6.TwipsToPixelsX((((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2)))), CInt(VB6.TwipsToPixelsY((((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2)))), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        End If

        Select Case miFormatType
            Case 4
                ' account/visit message


                ' size the form
                Me.Height = CInt(VB6.TwipsToPixelsY(1810))
                Me.Width = CInt(VB6.TwipsToPixelsX(5250))

                For Index = 0 To 3
                    GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdAction(Index), "")
                Next Index
                ' Button 2 is hidden in both layouts, so only buttons 0, 1 and 3 can set RESULT.
                Me.cmdAction(2).Visible = False
                ' Each button is placed left of the next one by that button's width plus 120
                ' twips; with button 3 at 4000 twips and 1000 wide, button 1 lands at 2880.
                Me.cmdAction(1).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.cmdAction(3).Left) - VB6.PixelsToTwipsX(Me.cmdAction(3).Width) - 120))
                Me.cmdAction(0).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.cmdAction(1).Left) - VB6.PixelsToTwipsX(Me.cmdAction(1).Width) - 120))
                Me.cmdAction(0).Text = "&Encounter"
                Me.cmdAction(1).Text = "&Account"

                ' With ForceUnapp set, Cancel is hidden, so the user must pick one of the two
                ' targets.
                If Not ForceUnapp Then
                    Me.cmdAction(3).Text = "&Cancel"
                Else
                    Me.cmdAction(3).Visible = False
                End If
                Me.lblmessage.Text = "An unapplied amount will be created." & vbCrLf & "Where would you like the unapplied amount to be applied?"
            Case 3
                ' account/visit message

                ' form sizing
                Me.Height = CInt(VB6.TwipsToPixelsY(1810))
                Me.Width = CInt(VB6.TwipsToPixelsX(5250))

                For Index = 0 To 3
                    GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdAction(Index), "")
                Next Index
                Me.cmdAction(2).Visible = False
                Me.cmdAction(1).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.cmdAction(3).Left) - VB6.PixelsToTwipsX(Me.cmdAction(3).Width) - 120))
                Me.cmdAction(0).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.cmdAction(1).Left) - VB6.PixelsToTwipsX(Me.cmdAction(1).Width) - 120))
                Me.cmdAction(0).Text = "&Invoice"
                Me.cmdAction(1).Text = "&Account"

                If Not ForceUnapp Then
                    Me.cmdAction(3).Text = "&Cancel"
                Else
                    Me.cmdAction(3).Visible = False
                End If
                Me.lblmessage.Text = "An unapplied amount will be created." & vbCrLf & "Where would you like the unapplied amount to be applied?"

        End Select
    End Sub

    Private Sub SetTabOrder()
        Dim index As Short

        ' Set the Tab order to a sequential order, programatically.
        For index = 0 To CommandButtons.ngcommandcount - 1
            Me.cmdAction(index).TabIndex = index
        Next index
    End Sub

    ''' <summary>
    ''' Neither format has checks, so bResult keeps its default of False. On an error, the message
    ''' is reported through gcMisc and appended to gsErrorMessage before returning.
    ''' </summary>
    Private Function ValidateData(ByVal bFlag As Boolean) As Boolean

        Dim bResult As Boolean

        On Error GoTo ErrorHandler

        Select Case miFormatType
            Case 4, 3
           
                ' no validation for message

        End Select

ERROR_CONTINUE:
        ValidateData = bResult
        Exit Function

ErrorHandler:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
        GoTo ERROR_CONTINUE
    End Function

    Private Sub HandleKeyPress(ByVal Index As Short, ByVal iKeyAscii As Short)

        Dim sKeyAscii As String
        ' Chr and UCase turn the key code into a single uppercase letter to compare with the
        ' caption accelerators.
        sKeyAscii = CStr(UCase(Chr(iKeyAscii)))

        Select Case miFormatType
            Case 4 ' Account/visit message

                If sKeyAscii = "A" Then cmdAction_Click(Me.cmdAction(1), New System.EventArgs())
                If sKeyAscii = "E" Then cmdAction_Click(Me.cmdAction(0), New System.EventArgs())
                ' The C shortcut is ignored when ForceUnapp hides Cancel, matching the layout
                ' built in FormatForm.
                If sKeyAscii = "C" And Not ForceUnapp Then cmdAction_Click(Me.cmdAction(3), New System.EventArgs())

            Case 3 ' account/visit message


                If sKeyAscii = "A" Then cmdAction_Click(Me.cmdAction(1), New System.EventArgs())
                If sKeyAscii = "I" Then cmdAction_Click(Me.cmdAction(0), New System.EventArgs())
                If sKeyAscii = "C" And Not ForceUnapp Then cmdAction_Click(Me.cmdAction(3), New System.EventArgs())


        End Select
    End Sub

    Public Property ForceUnapp() As Boolean
        Get
            ForceUnapp = mbForceUnapp
        End Get
        Set(value As Boolean)
            mbForceUnapp = value
        End Set
    End Property
End Class
