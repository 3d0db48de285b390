' Groups AxFXRtext controls into one indexed control array on top of the VB6 compatibility base
' class BaseOcxArray, which holds the members and their Short indexes. Through IExtenderProvider,
' each AxFXRtext gets an Index property whose get, set, reset and serialize calls all go to the
' base. Callers reach a member through the default Item property and find a member's place with
' GetIndex. When the base hooks up a member, each of its events that already has an array-level
' subscriber is routed to a private handler, which re-raises the matching array event with the
' original sender.
Option Strict Off
Option Explicit On
<System.ComponentModel.ProvideProperty("Index", GetType(AxFXRTX50GLib.AxFXRtext))> Public Class AxFXRtextArray
	Inherits Microsoft.VisualBasic.Compatibility.VB6.BaseOcxArray
	Implements System.ComponentModel.IExtenderProvider
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal Container As System.ComponentModel.IContainer)
		MyBase.New(Container)
	End Sub
	
	''' <summary>
	''' A target that is not an AxFXRtext skips the Return, so the function ends with its default
	''' value False; for an AxFXRtext the answer is whatever BaseCanExtend decides.
	''' </summary>
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Function CanExtend(ByVal target As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
		If TypeOf target Is AxFXRTX50GLib.AxFXRtext Then _
            Return BaseCanExtend(target)
	End Function
	
	''' <summary>
	''' The ProvideProperty attribute on the class pairs this getter with SetIndex under the name
	''' Index, so the value read here is the one the base stored for this control.
	''' </summary>
	Public Function GetIndex(ByVal o As AxFXRTX50GLib.AxFXRtext) As Short
		GetIndex = BaseGetIndex(o)
	End Function
	
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Sub SetIndex(ByVal o As AxFXRTX50GLib.AxFXRtext, ByVal Index As Short)
		BaseSetIndex(o, Index)
	End Sub
	
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Function ShouldSerializeIndex(ByVal o As AxFXRTX50GLib.AxFXRtext) As Boolean
		ShouldSerializeIndex = BaseShouldSerializeIndex(o)
	End Function
	
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Sub ResetIndex(ByVal o As AxFXRTX50GLib.AxFXRtext)
		BaseResetIndex(o)
	End Sub
	
	''' <summary>
	''' This is the default property, so arr(3) yields the member with index 3; the base hands back
	''' Object, and CType narrows it to the control type.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal Index As Short) As AxFXRTX50GLib.AxFXRtext
		Get
			Item = CType(BaseGetItem(Index), AxFXRTX50GLib.AxFXRtext)
		End Get
	End Property
	
	''' <summary>
	''' Tells the base class which control type its members are.
	''' </summary>
	Protected Overrides Function GetControlInstanceType() As System.Type
		Return GetType(AxFXRTX50GLib.AxFXRtext)
	End Function
	
	''' <summary>
	''' The cast assumes o is an AxFXRtext. Base wiring runs first, then each control event is
	''' attached only if the matching array event has a handler at this moment. That is tested
	''' through the hidden field VB creates per event: Change gives ChangeEvent, and NotifyEvent
	''' gives NotifyEventEvent.
	''' </summary>
	Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
		Dim ctl As AxFXRTX50GLib.AxFXRtext = CType(o, AxFXRTX50GLib.AxFXRtext)
		MyBase.HookUpControlEvents(o)
		If Not ChangeEvent Is Nothing Then AddHandler ctl.Change, New System.EventHandler(AddressOf HandleChange)
		If Not NotifyEventEvent Is Nothing Then AddHandler ctl.NotifyEvent, New System.EventHandler(AddressOf HandleNotifyEvent)
		If Not ClickEventEvent Is Nothing Then AddHandler ctl.ClickEvent, New System.EventHandler(AddressOf HandleClickEvent)
		If Not DblClickEvent Is Nothing Then AddHandler ctl.DblClick, New System.EventHandler(AddressOf HandleDblClick)
		If Not MouseDownEventEvent Is Nothing Then AddHandler ctl.MouseDownEvent, New AxFXRTX50GLib._DFxrtx50gEvents_MouseDownEventHandler(AddressOf HandleMouseDownEvent)
		If Not MouseMoveEventEvent Is Nothing Then AddHandler ctl.MouseMoveEvent, New AxFXRTX50GLib._DFxrtx50gEvents_MouseMoveEventHandler(AddressOf HandleMouseMoveEvent)
		If Not MouseUpEventEvent Is Nothing Then AddHandler ctl.MouseUpEvent, New AxFXRTX50GLib._DFxrtx50gEvents_MouseUpEventHandler(AddressOf HandleMouseUpEvent)
		If Not GotFocusEventEvent Is Nothing Then AddHandler ctl.GotFocusEvent, New System.EventHandler(AddressOf HandleGotFocusEvent)
		If Not LostFocusEventEvent Is Nothing Then AddHandler ctl.LostFocusEvent, New System.EventHandler(AddressOf HandleLostFocusEvent)
		If Not PaintNotifyEventEvent Is Nothing Then AddHandler ctl.PaintNotifyEvent, New System.EventHandler(AddressOf HandlePaintNotifyEvent)
	End Sub
	
	''' <summary>
	''' The array events mirror the control events one to one with the same argument types, so a
	''' single handler can serve every member.
	''' </summary>
	Public Event Change(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event NotifyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event MouseDownEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseDownEvent)
	Public Event MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseMoveEvent)
	Public Event MouseUpEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseUpEvent)
	Public Event GotFocusEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event LostFocusEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event PaintNotifyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	
	''' <summary>
	''' Each handler passes sender on unchanged, so a subscriber can call GetIndex with sender cast
	''' to AxFXRtext to learn which member fired.
	''' </summary>
	Private Sub HandleChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent Change(sender, e)
	End Sub
	
	Private Sub HandleNotifyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent NotifyEvent(sender, e)
	End Sub
	
	Private Sub HandleClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent ClickEvent(sender, e)
	End Sub
	
	Private Sub HandleDblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent DblClick(sender, e)
	End Sub
	
	''' <summary>
	''' The mouse handlers keep the library's own argument types, and the same e object reaches the
	''' array subscriber.
	''' </summary>
	Private Sub HandleMouseDownEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseDownEvent)
		RaiseEvent MouseDownEvent(sender, e)
	End Sub
	
	Private Sub HandleMouseMoveEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseMoveEvent)
		RaiseEvent MouseMoveEvent(sender, e)
	End Sub
	
	Private Sub HandleMouseUpEvent(ByVal sender As System.Object, ByVal e As AxFXRTX50GLib._DFxrtx50gEvents_MouseUpEvent)
		RaiseEvent MouseUpEvent(sender, e)
	End Sub
	
	Private Sub HandleGotFocusEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent GotFocusEvent(sender, e)
	End Sub
	
	Private Sub HandleLostFocusEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent LostFocusEvent(sender, e)
	End Sub
	
	''' <summary>
	''' Like the other handlers, this one runs only for controls that were hooked while
	''' PaintNotifyEvent had a subscriber.
	''' </summary>
	Private Sub HandlePaintNotifyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent PaintNotifyEvent(sender, e)
	End Sub
End Class
