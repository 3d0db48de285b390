' Supplies a design-time designer for MITAREXTabControl and the panel that stands for one of its
' tab pages. The designer starts a one-second timer on its first adornment paint, and the timer's
' single tick cycles the control's CurrTab and repaints it. The designer also forwards each
' left-button-down point to SetTabForPos. MITAREXTabPage keeps its own copies of tab settings and,
' once given an UltraTabPageControl and a parent, mirrors Text and Visible onto that page's Tab.
' Its size follows layout only while the parent's CanSize is true.
Imports System.Windows.Forms.Design
Imports Infragistics.Win.UltraWinTabControl
''' <summary>
''' Designer for MITAREXTabControl. Me.Control is cast straight to MITAREXTabControl, so it must only
''' be attached to that control.
''' </summary>
Public Class MITAREXTabControlDesigner
    Inherits ParentControlDesigner
    Private frmOut As New Form
    Private lst As New ListBox
    ''' <summary>
    ''' Set to False on the first adornment paint, so the timer is started only once per designer
    ''' instance.
    ''' </summary>
    Dim mbFirstPaint As Boolean = True

    Protected Overrides Sub OnPaintAdornments(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintAdornments(pe)
        Try
            If mbFirstPaint Then
                mbFirstPaint = False
                ' With a 1000 ms interval, the tick fires about a second after the designer first
                ' paints.
                mtmr.Interval = 1000
                mtmr.Enabled = True
            End If
        Catch
        End Try
    End Sub

    Private WithEvents mtmr As New Timer
    Dim mbProcessing As Boolean = False
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim nLineOffset As Integer
        Dim nCharOffset As Integer
        Dim tc As MITAREXTabControl
        MyBase.WndProc(m)
        ' A message that arrives while SetTabForPos is still running is passed to the base handler
        ' and then ignored, so no click is handled twice in a nested call.
        If mbProcessing Then
            Exit Sub
        End If
        mbProcessing = True
        Try
            ' &H201 is WM_LBUTTONDOWN, whose LParam packs x in the low word and y in the high
            ' word. For LParam &H00280064, the masks give &H64 = 100 and &H00280000, which shifted
            ' right by 16 gives 40.
            If m.Msg = &H201 Then
                nCharOffset = (m.LParam.ToInt32) And &HFFFF
                nLineOffset = (m.LParam.ToInt32) And &HFFFF0000
                nLineOffset >>= 16
                tc = DirectCast(Me.Control, MITAREXTabControl)
                tc.SetTabForPos(nCharOffset, nLineOffset)
            End If
        Catch
        Finally
            ' The flag is cleared in Finally, so a swallowed exception does not leave every later
            ' click ignored.
            mbProcessing = False
        End Try


    End Sub

    Private Sub mtmr_Tick(sender As Object, e As System.EventArgs) Handles mtmr.Tick
        mtmr.Enabled = False
        Dim tc As MITAREXTabControl
        tc = DirectCast(Me.Control, MITAREXTabControl)
        ' CurrTab ends at 0 after briefly holding 1, and then the control is repainted.
        tc.CurrTab = 1
        tc.CurrTab = 0
        tc.Refresh()
    End Sub

End Class


<Serializable()>
Public Class MITAREXTabPage
	Inherits Panel
    Implements System.ComponentModel.ISupportInitialize



    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub


    Private mimgTab As Image = Nothing
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TabImage() As Image
		Get
			Return mimgTab
		End Get
		Set
			mimgTab = Value
		End Set
    End Property


    Private miAlign As Integer
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Align() As Integer
		Get
			Return miAlign
		End Get
		Set
			miAlign = Value
		End Set
	End Property

	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property UseVisualStyleBackColor() As Boolean
		Get

		End Get
		Set
		End Set
    End Property

    Private miAppearance As Integer = 0
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Appearance() As Integer
        Get
            Return miAppearance
        End Get
        Set
            miAppearance = Value
        End Set
    End Property


	Private mbVisible As Boolean = True
	Public Overloads Property Visible() As Boolean
		Get
			Return mbVisible
		End Get
		Set
			mbVisible = Value
			' Until both a parent and a tab page are attached, only the stored flag changes; the
			' getter returns that flag, not the tab's state.
			If moParent Is Nothing OrElse moTabPage Is Nothing Then Exit Property
			moParent.Processing = True
			If Not Me.moTabPage.Controls.Count = 0 Then
				If Not moTabPage.Tab.Visible = Value Then
					' The first child is moved back to the left edge only when the tab is actually
					' switching from hidden to shown and the page has children.
					If Value Then Me.moTabPage.Controls(0).Left = 0
				End If
			End If
			Me.moTabPage.Tab.Visible = Value
			moParent.Processing = False
		End Set
    End Property

    Private msText As String = String.Empty
    Public Overloads Overrides Property Text() As String
        Get
            ' Once a tab page is attached, the tab's own text wins and msText is only the
            ' fallback; attaching a page later does not copy msText onto it.
            If Not moTabPage Is Nothing Then
                Return Me.moTabPage.Tab.Text
            Else
                Return msText
            End If
        End Get

        Set(ByVal Value As String)
            msText = value
            If Not moTabPage Is Nothing Then
                Me.moTabPage.Tab.Text = Value
            End If
        End Set
    End Property

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' The Object value is converted implicitly to UltraTabPageControl, so any other type fails
    ''' with an InvalidCastException.
    ''' </summary>
    Public WriteOnly Property TabPage() As Object
        Set(ByVal Value As Object)
            Me.moTabPage = Value
        End Set
    End Property

    Private moTabPage As UltraTabPageControl
    Private msImageKey As String = String.Empty
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ImageKey() As String
		Get
			Return msImageKey
		End Get
		Set
			msImageKey = Value
		End Set
	End Property


    Private miImageIndex As Integer = -1
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ImageIndex() As Integer
        Get
            Return miImageIndex
        End Get
        Set
            miImageIndex = Value
        End Set
    End Property

    Private moParent As MITAREXTabControl = Nothing
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TCParent() As MITAREXTabControl
        Get
            Return moParent
        End Get
        Set
            moParent = Value
        End Set
    End Property

    Public Sub New()
    End Sub

	Private mbLoading As Boolean = False
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IsLoading() As Boolean
		Get
			Return mbLoading
		End Get
		Set
			mbLoading = Value
		End Set
	End Property

	''' <summary>
	''' The body is empty, so the base handler does not run and DockChanged is not raised for a
	''' page.
	''' </summary>
	Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)

	End Sub

    ''' <summary>
    ''' Holds the last size assigned through Size, which OnSizeChanged restores when resizing is not
    ''' allowed; until Size is set, it stays 0 x 0.
    ''' </summary>
    Private miSize As Size
    Public Overloads Property Size As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            miSize = value
            MyBase.Size = value
        End Set
    End Property

    ''' <summary>
    ''' With no parent, or with CanSize false, the change is undone instead of reported. For
    ''' example, after Size = 200 x 100, a layout resize to 300 x 150 snaps back to 200 x 100. The
    ''' nested size change this causes finds the same size, so it does not repeat.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        If TCParent IsNot Nothing AndAlso TCParent.CanSize Then
            MyBase.OnSizeChanged(e)
        Else
            MyBase.Size = miSize
        End If

    End Sub
End Class
