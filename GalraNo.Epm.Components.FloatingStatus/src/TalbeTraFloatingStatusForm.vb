''*******************************************************************************
''  TalbeTraFloatingStatusForm - Holds the Fixed and Detail format of Floating Status
''*******************************************************************************
Friend Class TalbeTraFloatingStatusForm

#Region "Internal Declarations For Form Mode"

    ''' <summary>
    ''' Selects one of two layouts. The Load handler reads it once, so changing it after the form
    ''' has loaded does not rearrange the controls.
    ''' </summary>
    Friend Enum FormModeType
        Regular
        Detail
    End Enum

    ''' <summary>
    ''' Defaults to Regular, which gives the short splash-image layout unless the constructor asks
    ''' for Detail.
    ''' </summary>
    Private meFormMode As FormModeType = FormModeType.Regular

#End Region

#Region "Private Properties"

    Private Property FormMode() As FormModeType

        Get
            Return meFormMode
        End Get

        Set(ByVal value As FormModeType)
            meFormMode = value
        End Set

    End Property

#End Region

#Region "Public Constructor"

    ''' <summary>
    ''' The mode is stored after InitializeComponent and before the form is shown, so it is already
    ''' set when the Load handler chooses a layout.
    ''' </summary>
    Public Sub New(ByVal eFormMode As FormModeType)

        MyBase.New()
        InitializeComponent()

        FormMode = eFormMode

    End Sub

#End Region

#Region "Process Flow: Form Load"

    ''' <summary>
    ''' Lays out the controls for the chosen mode and fills the captions from the shared
    ''' MITAREXFloatingSts state. It then sets GlobalIsLoaded last, so code that polls that flag
    ''' sees the form only once it is fully prepared.
    ''' </summary>
    Private Sub TalbeTraFloatingStatusMainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim liIndex As Integer

        ' Detail mode makes a taller form (3120 twips, about 208 pixels at 96 DPI, against 1635
        ' twips for Regular) so it has room for six caption/value rows above the progress bar.
        If (Me.FormMode = FormModeType.Detail) Then

            'set size
            Me.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(3120))

            'set new bounds...
            Me.lblPanel.SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120)),
                                  CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(120)),
                                  CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(5700)), 0,
                                  Windows.Forms.BoundsSpecified.X Or
                                  Windows.Forms.BoundsSpecified.Y Or
                                  Windows.Forms.BoundsSpecified.Width)
            ' Only the location is specified here, so the label keeps the width and height it was
            ' given at design time.
            Me.lblSub.SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(480)),
                                CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(2330)), 0, 0,
                                Windows.Forms.BoundsSpecified.Location)
            Me.lblCancel.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(2570))

            'set backcolor
            Me.BackColor = System.Drawing.Color.Black

            'set new bounds...
            With Me.prgBar
                .SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(540)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(1940)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(5700)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(225)))
                .Visible = True
                .Value = 1
            End With

            ' Each pass fills one row: caption at x = 480 twips and value at x = 2500 twips. Both
            ' sit at y = 440 + index × 240, so row 0 is at 440 and row 5 is at 1640, just above
            ' the progress bar at 1940. Both shared arrays need at least six entries.
            For liIndex = 0 To 5
                ' The zero height passed to SetBounds below is ignored because Height is left out
                ' of BoundsSpecified, so each label keeps its designer height.
                Me.lblDetail(liIndex).Text = MITAREXFloatingSts.GlobalDetailCaptionArray(liIndex)
                Me.lblDetail(liIndex).SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(480)),
                                                CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((440 + (liIndex * 240)))),
                                                CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(2950)), 0,
                                                Windows.Forms.BoundsSpecified.X Or
                                                Windows.Forms.BoundsSpecified.Y Or
                                                Windows.Forms.BoundsSpecified.Width)
                Me.lblDetail(liIndex).Visible = True
                ' Values are copied only at load time, so later changes to the shared value array
                ' do not reach this form through this code.
                Me.lblDetailValue(liIndex).Text = MITAREXFloatingSts.GlobalDetailValueArray(liIndex)
                Me.lblDetailValue(liIndex).SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(2500)),
                                                     CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((440 + (liIndex * 240)))),
                                                     CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(4000)), 0,
                                                     Windows.Forms.BoundsSpecified.X Or
                                                     Windows.Forms.BoundsSpecified.Y Or
                                                     Windows.Forms.BoundsSpecified.Width)
                Me.lblDetailValue(liIndex).Visible = True
            Next

        Else

            'set size
            Me.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(1635))

            'set new bounds...
            Me.lblPanel.SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(480)),
                                  CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(240)),
                                  CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(5700)), 0,
                                  Windows.Forms.BoundsSpecified.X Or
                                  Windows.Forms.BoundsSpecified.Y Or
                                  Windows.Forms.BoundsSpecified.Width)
            Me.lblSub.Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(480))
            Me.lblSub.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(960))
            Me.lblCancel.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(1260))

            'load image
            Me.BackgroundImage = Images.MITAREXImages.LoadImageBitmap(Images.MITAREXImages.BitmapType.SplashScreen)

            'set new bounds...
            With Me.prgBar
                .SetBounds(CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(540)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(675)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(5700)),
                           CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(225)))
                .Visible = True
                .Value = 1
            End With

            ' The Regular layout hides all six detail rows, because the shorter form has no room
            ' for them.
            For liIndex = 0 To 5
                Me.lblDetail(liIndex).Visible = False
                Me.lblDetailValue(liIndex).Visible = False
            Next

        End If

        'print caption
        Me.lblPanel.Text = MITAREXFloatingSts.GlobalCaption

        'print cancel caption
        If (Not MITAREXFloatingSts.GlobalCancelCaption Is Nothing) AndAlso
           (MITAREXFloatingSts.GlobalCancelCaption.Trim.Length > 0) Then
            ' A custom cancel caption replaces the designer text only when it is non-null and not
            ' blank. The label is then widened to 7000 twips to fit longer text; otherwise the
            ' default caption and width stay.
            Me.lblCancel.Text = MITAREXFloatingSts.GlobalCancelCaption
            Me.lblCancel.Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(7000))
        End If
        ' Raises the panel label above the background and the other controls so that its caption
        ' is not covered.
        Me.lblPanel.BringToFront()
        'prepare label
        Me.lblCancel.Visible = MITAREXFloatingSts.GlobalIsAllowCancel
        'set flag
        MITAREXFloatingSts.GlobalIsLoaded = True

    End Sub

#End Region

#Region "Keypress Routine"

    ''' <summary>
    ''' Any key press counts as user interaction; the key itself is not examined. The flag is set in
    ''' the shared state, for the code that reads it.
    ''' </summary>
    Private Sub TalbeTraFloatingStatusMainForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'set flag
        MITAREXFloatingSts.GlobalIsUserInteraction = True
    End Sub

#End Region

#Region "Process Cycle: FormClosed"

    ''' <summary>
    ''' Resets the shared cancel state so that the next form starts with cancelling disabled, no
    ''' pending cancel and the default cancel caption. It also clears GlobalIsLoaded to match the
    ''' flag set at the end of Load.
    ''' </summary>
    Private Sub TalbeTraFloatingStatusMainForm_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        '
        'CLear Global Variables
        '

        'unload flag
        MITAREXFloatingSts.GlobalIsLoaded = False

        'dislable
        MITAREXFloatingSts.GlobalIsAllowCancel = False

        'set flag
        MITAREXFloatingSts.GlobalIsUserCancelled = False

        'blank
        MITAREXFloatingSts.GlobalCancelCaption = Nothing

    End Sub

#End Region

End Class
