''' <summary>
''' A note-style help panel. Callers set Mode, TitleText and HelpText and then call Go, which paints
''' a lined yellow bitmap with a red margin into pnlNote and copies the texts into lblTitle and
''' lblHelpDetail. Mode 0 draws a title band and shows lblTitle; every other value, including each
''' enum value below except ngTitleEnabled and eView, hides the title and starts the lines near the
''' top. The property setters alone change nothing on screen until Go runs.
''' </summary>
Public Class TALBETRAHelp
    Inherits MITAREXReleaserControl

    Private msTitleText As String
    Private msHelpText As String
    Private miMode As Integer
    Private mbVisible As Boolean = True

    Public Enum HelpMode
        ngTitleEnabled = 0
        ngTitleDisabled = 1
        ' Person lookup (094): names its screens use.
        AddTitle = 9401
        InitForm = 9402
    End Enum

    ' Another version's modes (100 EligibilityReferral): the help text viewed, or edited.
    Public Enum eMode
        eView = 0
        eEdit = 1
    End Enum

    ' The display mode the insurance screens (060 Insurance) give Mode; no mode above stands for it.
    Public Enum DisplayMode
        CollapsedText = 9801
    End Enum


    ' Other versions' mode names (094 PersonLookup). Mode 0 alone keeps the title band (see Go).
    Public Enum HelpModes
        ListBoxHelp = 9401
        Warning = 9402
    End Enum
    Public Enum Modes
        One = 9403
    End Enum
    ' Other versions' mode names (139 EncounterPayer): a read-only list of several items, and the
    ' automatic mode its designer gives the lab help. Mode 0 alone keeps the title band (see Go).
    Public Enum ControlMode
        MultipleItemRead = 13901
    End Enum
    Public Enum FormModes
        Auto = 13902
    End Enum
    ''' <summary>
    ''' Turning off Selectable keeps the panel from taking focus.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SetStyle(ControlStyles.Selectable, False)
    End Sub

    ''' <summary>
    ''' Only SetupControl reads it, so a new mode shows after the next Go.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return miMode
        End Get

        Set(ByVal Value As Integer)
            miMode = Value
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return msTitleText
        End Get

        Set(ByVal Value As String)
            msTitleText = Value
        End Set
    End Property

    Public Property HelpText() As String
        Get
            Return msHelpText
        End Get

        Set(ByVal Value As String)
            msHelpText = Value
        End Set
    End Property

    ''' <summary>
    ''' Renders a bitmap the control's current size and installs it as pnlNote's background. A zero
    ''' Width or Height makes the Bitmap constructor throw.
    ''' </summary>
    Private Sub SetupControl()
        Dim liHght As Integer
        Dim liWdth As Integer = Me.Width
        liHght = Me.Height
        Dim loImg As Image = New Bitmap(liWdth, liHght)

        With loImg

            Dim lclrYllw As Color = Color.FromArgb(255, 248, 243, 174)
            Dim lpenRed As New Pen(Color.FromArgb(255, 241, 13, 35))
            Dim lpenGrn1 As New Pen(Color.FromArgb(255, 123, 204, 176))
            Dim lpenGrn2 As New Pen(Color.FromArgb(255, 217, 233, 174))
            Dim lbrYllw As New SolidBrush(lclrYllw)

            If miMode = 0 Then 'Normal Help
                Using lg As Graphics = Graphics.FromImage(loImg)
                    lg.FillRectangle(lbrYllw, 0, 0, .Size.Width, .Size.Height)

                    lg.DrawLine(lpenGrn1, 0, 18, liWdth, 18)
                    lg.DrawLine(lpenGrn2, 0, 19, liWdth, 19)

                    ' Double lines every 12 pixels below the title band, e.g. at 30, 42 and 54 on
                    ' a 60-pixel-high control.
                    For i As Integer = 30 To liHght Step 12
                        lg.DrawLine(lpenGrn1, 0, i, liWdth, i)
                        lg.DrawLine(lpenGrn2, 0, i + 1, liWdth, i + 1)
                    Next

                    lg.DrawLine(lpenRed, 20, 0, 20, liHght)
                End Using

                lblTitle.Visible = True
                lblHelpDetail.Padding = New Padding(20, 0, 0, 0)
                ' AutoSize is off so the fixed 18-pixel height matches the band above the first
                ' green line.
                lblTitle.AutoSize = False
                lblTitle.Height = 18
                lblTitle.Padding = New Padding(20, 0, 0, 0)
            Else
                Using lg As Graphics = Graphics.FromImage(loImg)
                    lg.FillRectangle(lbrYllw, 0, 0, .Size.Width, .Size.Height)

                    ' Without a title the lines start at 9, e.g. 9, 21, 33, 45 and 57 on a
                    ' 60-pixel-high control; the 9-pixel top padding below lines the detail text
                    ' up with them.
                    For i As Integer = 9 To liHght Step 12
                        lg.DrawLine(lpenGrn1, 0, i, liWdth, i)
                        lg.DrawLine(lpenGrn2, 0, i + 1, liWdth, i + 1)
                    Next

                    lg.DrawLine(lpenRed, 20, 0, 20, liHght)
                End Using

                lblTitle.Visible = False
                lblHelpDetail.Padding = New Padding(20, 9, 0, 0)
            End If

            lbrYllw.Dispose()
            lpenRed.Dispose()
            lpenGrn1.Dispose()
            lpenGrn2.Dispose()

            ' The old bitmap is disposed only after the panel points at the new one, so repeated
            ' calls to Go do not keep earlier images alive.
            Dim loOldImg As Image = pnlNote.BackgroundImage
            pnlNote.BackgroundImage = loImg
            If loOldImg IsNot Nothing AndAlso loOldImg IsNot loImg Then loOldImg.Dispose()

        End With
    End Sub


    ''' <summary>
    ''' Returns the last value assigned instead of the base value, which also depends on the
    ''' parent's visibility.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Call after setting Mode so the layout matches; the texts are copied only here, so later
    ''' changes to TitleText or HelpText need another Go.
    ''' </summary>
    Public Sub Go()
        SetupControl()
        lblHelpDetail.Text = msHelpText
        lblTitle.Text = msTitleText
    End Sub
End Class

' Other versions' TALBETRAHelp modes (094 PersonLookup designers).
Public Enum NGEPMModeConstants
    ngSimpleHtml = 9404
End Enum
Public Enum TALBETRAHelpMode
    NONE = 9405
End Enum
