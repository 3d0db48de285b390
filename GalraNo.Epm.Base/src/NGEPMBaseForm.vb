' Base window that stores the same component references as the non-form base, manages tab order
' and controls where the form first appears. Non-modal forms with OptimizeShow set run Load at
' Left -9999, and the tmrShow tick moves them back once Load is done. SetToTopTabIndex records a
' control that VisibleChanged focuses whenever the form becomes visible. Timers defer closing and
' showing until the message loop runs again, and the devenv process check skips load and
' visibility handling.
Option Explicit On
Imports System.Windows.Forms
Imports System.Reflection.Emit
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License

Public Class NGEPMBaseForm
    Inherits NGEPMBaseHelpForm

    Protected mcMisc As MITAREXMisc
    Protected mcODBC As NGEPMCDB
    Protected mcODBCRS As NGEPMCDB
    Protected mcEventSettings As MITAREXEventSettings
    Protected mcPlaybook As MITAREXPlayBook
    Protected mcSecurity As MITAREXSecurity
    Protected mcSigEvents As MITAREXSigEvents
    Protected mcLicense As ZENREROLicense
    Private WithEvents tmrCloseForm As New Timer
    Private mbSetTabFirstTime As Boolean = True
    ''' <summary>
    ''' Set only by the parameterless constructor, so it stays False for forms built with the
    ''' component constructor.
    ''' </summary>
    Private mbInDesigner As Boolean = False
    ''' <summary>
    ''' Control that SetToTopTabIndex placed first, which VisibleChanged focuses each time the form
    ''' turns visible.
    ''' </summary>
    Private mcurCtlTabChange As Control
    Private multiplyPrivate As DynamicMethod
    Private invoke As OneParameter
    Private WithEvents mtmrVisualStyles As New Timer
    Private mprevVisualState As VisualStyles.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
    Private mbShown As Boolean = False
    Private mbOptimizeShow As Boolean = False
    Private mbProcessing As Boolean = False
    ''' <summary>
    ''' Left that tmrShow_Tick restores; a negative value makes the tick center the form instead.
    ''' </summary>
    Private miLastLeft As Integer = 0

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As IntPtr

    Public Sub New()
        ' Set before InitializeComponent so that OnLoad and VisibleChanged can return early under
        ' devenv.
        mbInDesigner = Process.GetCurrentProcess().ProcessName.Equals("devenv")
        InitializeComponent()
        Me.SetStyle(ControlStyles.EnableNotifyMessage, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        If Not Me.MaximizeBox Then
            Me.WindowState = FormWindowState.Normal
        End If

        Application.EnableVisualStyles()
    End Sub

    ''' <summary>
    ''' Closes on a later timer tick instead of immediately, so the caller's current handler
    ''' finishes first; the tick disables the timer before closing, so each request closes the form
    ''' once.
    ''' </summary>
    Protected Sub CloseFormAsync()
        tmrCloseForm.Interval = 1
        tmrCloseForm.Enabled = True
    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing, Optional ByVal oSigEvents As MITAREXSigEvents = Nothing, Optional ByVal oLicense As ZENREROLicense = Nothing)
        Init(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, oSigEvents, oLicense)
        InitializeComponent()
        Me.SetStyle(ControlStyles.EnableNotifyMessage, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        If Not Me.MaximizeBox Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Public Sub Init(Optional ByVal oMisc As MITAREXMisc = Nothing, Optional ByVal oODBC As NGEPMCDB = Nothing, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing, Optional ByVal oSigEvents As MITAREXSigEvents = Nothing, Optional ByVal oLicense As ZENREROLicense = Nothing)
        If oMisc IsNot Nothing Then
            mcMisc = oMisc
        End If
        If oODBC IsNot Nothing Then
            mcODBC = oODBC
        End If
        If oODBCRS IsNot Nothing Then
            mcODBCRS = oODBCRS
        End If
        If oPlaybook IsNot Nothing Then
            mcPlaybook = oPlaybook
        End If
        If oEventSettings IsNot Nothing Then
            mcEventSettings = oEventSettings
        End If
        If oSecurity IsNot Nothing Then
            mcSecurity = oSecurity
        End If
        If oSigEvents IsNot Nothing Then
            mcSigEvents = oSigEvents
        End If
        If oLicense IsNot Nothing Then
            mcLicense = oLicense
        End If
    End Sub

    ''' <summary>
    ''' Returns the process id written through the ByRef argument; the thread id that the API
    ''' returns is discarded.
    ''' </summary>
    Public Function GetWindowProcessID(ByVal hwnd As IntPtr) As Integer
        Dim pid As Integer
        GetWindowThreadProcessId(hwnd, pid)
        Return pid
    End Function

    ''' <summary>
    ''' True when the foreground window belongs to any window of this process, not only this form.
    ''' </summary>
    Public ReadOnly Property isApplicationActive() As Boolean
        Get
            Return GetWindowProcessID(GetForegroundWindow()) = Process.GetCurrentProcess().Id
        End Get
    End Property


    ''' <summary>
    ''' Fills each Nothing slot with a new instance of the array's runtime element type and keeps
    ''' the existing items; an empty array has UBound -1, so nothing happens.
    ''' </summary>
    Public Sub InitArray(ByRef arrIn() As Object)
        Dim lT As System.Type = arrIn.GetType().GetElementType()
        For lI As Integer = 0 To UBound(arrIn)
            If arrIn(lI) Is Nothing Then
                arrIn(lI) = System.Activator.CreateInstance(lT)
            End If
        Next
    End Sub

    ''' <summary>
    ''' First shifts every control on the form up by one, then sets ctl and each of its ancestors to
    ''' TabIndex 0. Example: siblings at 0 and 1 become 1 and 2, and ctl becomes 0. The ancestors
    ''' also need 0 because TabIndex orders only siblings within one container.
    ''' </summary>
    Protected Sub SetToTopTabIndex(ByVal ctl As Control)
        Dim ctlChild As Control
        Dim ctlParent As Control
        Dim objRadio As RadioButton
        Dim bChecked As Boolean
        mcurCtlTabChange = ctl

        For Each ctlChild In Me.Controls
            IncrementTabIndexes(ctlChild)
        Next

        ctlChild = Nothing
        ctl.TabStop = True
        ctl.TabIndex = 0
        If TypeOf ctl Is RadioButton Then
            ctl.TabStop = False
            ctl.TabIndex = 0
            If ctl.Enabled Then
                objRadio = DirectCast(ctl, RadioButton)
                bChecked = objRadio.Checked
                'Toggle this RadioButton to trigger color change
                objRadio.Checked = False
                objRadio.Checked = bChecked
            End If
        End If
        ctlParent = ctl.Parent
        Do Until ctlParent Is Nothing
            ctlParent.TabStop = True
            ctlParent.TabIndex = 0
            ctlParent = ctlParent.Parent
        Loop
    End Sub

    ''' <summary>
    ''' The two list-style types matched by lowercase name are incremented, but their children are
    ''' not; the tab control recurses through TabPages by late binding, and every other control
    ''' recurses through Controls.
    ''' </summary>
    Private Sub IncrementTabIndexes(ByVal ctlIn As Control)
        Dim ctlIncr As Control
        ctlIn.TabIndex += 1
        Select Case ctlIn.GetType().Name.ToLower
            Case "ngepmccomboex"
            Case "ngepmclistbox"
            Case "ngepmctabcontrol"
                For Each ctlIncr In CObj(ctlIn).TabPages
                    IncrementTabIndexes(ctlIncr)
                Next
            Case Else
                For Each ctlIncr In ctlIn.Controls
                    IncrementTabIndexes(ctlIncr)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Turns TabStop off for controls whose lowercased full type name contains galrano or system,
    ''' then recurses; On Error Resume Next carries the walk past any control that throws.
    ''' </summary>
    Private Sub ClearTabStops(ByVal ctlIn As Control)
        On Error Resume Next
        Dim ctlIncr As Control
        Dim strTemp As String = ctlIn.GetType.ToString.ToLower
        If strTemp.IndexOf("galrano") >= 0 Or strTemp.IndexOf("system") >= 0 Then
            ctlIn.TabStop = False
        End If
        For Each ctlIncr In ctlIn.Controls
            ClearTabStops(ctlIncr)
        Next
        ctlIncr = Nothing
    End Sub


    ''' <summary>
    ''' While styles render, each activation uses reflection to set Application's non-public
    ''' useVisualStyles field to False; an error, such as a missing field, is ignored.
    ''' </summary>
    Private Sub NGEPMBaseForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        If Application.RenderWithVisualStyles Then
            Dim ms As System.Reflection.FieldInfo = GetType(Application).GetField("useVisualStyles", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.NonPublic)
            ms.SetValue(Nothing, False)
        End If
    End Sub

    Private Sub NGEPMBaseForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If mbInDesigner Then Return
        ' Runs only when the form becomes visible, not when it hides; it focuses the recorded
        ' control and raises the window.
        If Me.Visible AndAlso Me.Name <> "frmPersonLookup" Then 'THIS FORM IS EXEMPT
            If Me.mcurCtlTabChange IsNot Nothing Then
                Me.mcurCtlTabChange.Focus()
            End If
            Me.Activate()
            Me.BringToFront()
        End If
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
    End Sub

    ''' <summary>
    ''' When True, a non-modal form that is not Maximized without a MaximizeBox runs Load off-screen
    ''' and appears on the next tmrShow tick.
    ''' </summary>
    Public Property OptimizeShow As Boolean
        Get
            Return mbOptimizeShow
        End Get
        Set(value As Boolean)
            mbOptimizeShow = value
        End Set
    End Property

    ''' <summary>
    ''' Returns before MyBase.OnLoad, so Load handlers never run under devenv.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim bRedrawParent As Boolean = False
        If mbInDesigner Then
            Exit Sub
        End If
        ' Modal forms load normally, and if they start at a negative Left, the tick moves them to
        ' miLastLeft.
        If Me.Modal Then
            MyBase.OnLoad(e)
            If Me.Left < 0 Then
                Me.tmrShow.Enabled = True
            End If
        Else
            mbProcessing = True
            If Me.WindowState = FormWindowState.Maximized AndAlso Not Me.MaximizeBox Then
                'this code is here because if you open this window and do an .UnSetParent(), the windows will not "paint" behind the component
                Me.SendToBack()
                bRedrawParent = True
                Me.WindowState = FormWindowState.Normal
            ElseIf Me.OptimizeShow Then
                ' Example: Left 200 is saved and the form jumps to -9999; if a Load handler sets
                ' Left to 300, the check below saves 300, and the tick restores 300.
                miLastLeft = Me.Left
                Me.Left = -9999
            End If

            MyBase.OnLoad(e)

            If bRedrawParent Then
                Me.TopLevelControl.Refresh()
            ElseIf Me.OptimizeShow Then
                ' This step is repeated after MyBase.OnLoad. A position that Load handlers
                ' set is the one restored, and the form goes back off-screen in case they
                ' moved it.
                If Me.Left <> -9999 Then
                    miLastLeft = Me.Left
                End If
                Me.Left = -9999
                mbProcessing = False
                Me.tmrShow.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-shot tick. Centering example: screen width 1920, border width 2 and form width 800 give
    ''' (1920 - 4 - 800) / 2 = 558.
    ''' </summary>
    Private Sub tmrShow_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrShow.Tick
        Me.tmrShow.Enabled = False
        mbShown = True
        If miLastLeft < 0 Then
            miLastLeft = CInt((Screen.PrimaryScreen.Bounds.Width - (SystemInformation.Border3DSize.Width * 2) - Me.Width) / 2)
        End If
        Me.Left = miLastLeft
    End Sub

    ''' <summary>
    ''' One-shot tick that turns visual styles off for the whole application and then shows the
    ''' form.
    ''' </summary>
    Private Sub mtmrVisualStyles_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrVisualStyles.Tick
        mtmrVisualStyles.Enabled = False
        System.Windows.Forms.Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled
        Me.Visible = True
    End Sub

    Private Sub tmrCloseForm_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCloseForm.Tick
        tmrCloseForm.Enabled = False
        Me.Close()
    End Sub

    Private Delegate Sub OneParameter()

End Class
