' Keeps a set of controls of one type as an indexed array, where each element is addressed by an
' integer key, and re-raises each element's events through one set of class events. Elements enter
' through SetIndex, which pads the underlying list, stores the element, wires its handlers through
' Add and records it in two hashtables: one maps key to element and the other maps element back to
' key. Load clones an existing element into a new key, and Unload takes one out of its container
' and out of the list. The indexer and GetIndex read the hashtables rather than list positions, so
' lookups by key keep working after Unload shifts the list. The LB and PartSelected relays tag
' each event with the sender's key from GetIndex; the other relays pass the sender through
' unchanged. The object also serves as its own IComponent and ISite, with fixed and mostly empty
' service behavior.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

''' <summary>
''' T is unconstrained. Add checks each element's type before wiring handlers, but Load and Unload
''' convert elements straight to Control, so those two need Control elements.
''' </summary>
Public Class MITAREXControlArray(Of T)
    Inherits List(Of T)
    Implements System.ComponentModel.ISupportInitialize, IDisposable, System.ComponentModel.IComponent, System.ComponentModel.ISite, System.ComponentModel.IExtenderProvider

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The relays below fill the first Index argument of these LB events with GetIndex(sender),
    ''' which is the sender's key or -1. That value is a function result, so a handler that changes
    ''' Index changes only a temporary. Arguments that a relay itself receives ByRef do flow back to
    ''' the control that raised the event.
    ''' </summary>
    Public Event LBItemDblClick(ByRef iIndex As Short, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
    Public Event LBMouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Event LBDragStarting(ByRef Index As Short, ByVal Button As Short, ByVal Shift As Short)
    Public Event LBItemClick(ByRef Index As Short, ByVal lIndex As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
    Public Event LBKeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    Public Event LBKeyUp(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    Public Event LBDragDrop(ByRef Index As Short, ByRef Source As Object, ByRef X As Single, ByRef Y As Single)
    Public Event LBMouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Event LBMouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Event LBCaretChange(ByRef Index As Short, ByVal CaretIndex As Integer)
    Public Event LBColumnsReordered(ByRef Index As Short)
    Public Event LBColumnSize(ByRef Index As Short)
    Public Event LBClick(ByRef Index As Short)
    ''' <summary>
    ''' Key-to-element map, read by the indexer and by Unload. A key with no entry reads back as
    ''' Nothing rather than raising an error.
    ''' </summary>
    Private moKeysToObjectsHashtable As New Hashtable
    ''' <summary>
    ''' Element-to-key map used by GetIndex. Hashtable compares keys through Equals and GetHashCode,
    ''' which for controls means reference identity unless the control type overrides them.
    ''' </summary>
    Private moObjectsToKeysHashtable As New Hashtable

    ''' <summary>
    ''' These fields back the ISite members. Only the two-argument constructor sets them, and
    ''' nothing in the class ever sets DesignMode to True.
    ''' </summary>
    Private m_curComponent As System.ComponentModel.IComponent
    Private m_curContainer As System.ComponentModel.IContainer
    Private m_bDesignMode As Boolean
    Private m_sSiteName As String

    Public Event Disposed(ByVal sender As Object, ByVal e As EventArgs) Implements System.ComponentModel.IComponent.Disposed

    ''' <summary>
    ''' Makes this object the site of prntCmpnt within actvCntr. The list starts empty and the site
    ''' name starts unset.
    ''' </summary>
    Public Sub New(ByVal actvCntr As System.ComponentModel.IContainer, ByVal prntCmpnt As System.ComponentModel.IComponent)
        m_curComponent = prntCmpnt
        m_curContainer = actvCntr
        m_bDesignMode = False
        m_sSiteName = Nothing
    End Sub

    Public ReadOnly Property Component() As System.ComponentModel.IComponent Implements System.ComponentModel.ISite.Component
        Get
            Return m_curComponent
        End Get
    End Property

    Public ReadOnly Property Container() As System.ComponentModel.IContainer Implements System.ComponentModel.ISite.Container
        Get
            Return m_curContainer
        End Get
    End Property

    Public ReadOnly Property DesignMode() As Boolean Implements System.ComponentModel.ISite.DesignMode
        Get
            Return m_bDesignMode
        End Get
    End Property

    Public Property Name() As String Implements System.ComponentModel.ISite.Name
        Get
            Return m_sSiteName
        End Get
        Set(ByVal Value As String)
            m_sSiteName = Value
        End Set
    End Property

    ''' <summary>
    ''' Raising Disposed is all this does: elements stay in the list, their handlers stay attached,
    ''' both maps are kept and no control is disposed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

    Private m_curSite As System.ComponentModel.ISite
    Public Property Site() As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site
        Get
            Return m_curSite
        End Get
        Set(ByVal Value As System.ComponentModel.ISite)
            m_curSite = Value
        End Set
    End Property

    ''' <summary>
    ''' No services are offered, so every request gets Nothing.
    ''' </summary>
    Public Function GetService(ByVal serviceType As System.Type) As Object Implements System.IServiceProvider.GetService
        Return Nothing
    End Function

    ''' <summary>
    ''' Reports that it can extend any object, although the class declares no extender properties of
    ''' its own.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        Return True
    End Function

    ''' <summary>
    ''' Places oObject at key iIndex and makes it a live member by updating the list slot, the event
    ''' wiring and both maps. Load depends on this. Calling Add on this class only wires handlers
    ''' and does not store the element, so outside code should place elements here.
    ''' </summary>
    Public Sub SetIndex(ByVal oObject As T, ByVal iIndex As Integer)
        If iIndex > (Me.Count() - 1) Then
            Dim h As Integer
            ' Pads with Nothing until the slot exists. With Count 2 and iIndex 4 the loop runs for
            ' 2, 3 and 4, adding three empty slots, so Count becomes 5 and slot 4 can be assigned
            ' below.
            For h = Me.Count() To iIndex
                MyBase.Add(Nothing)
            Next
        End If
        ' Goes through the default Item_Renamed setter, so both the list slot and the key map are
        ' written. An element already at this key is replaced but keeps any handlers Add attached
        ' to it.
        Me(iIndex) = oObject
        ' Add wires the element's events without appending it, so the element appears in the list
        ' only once. Each call attaches another set of handlers, so one element placed twice would
        ' have its events relayed twice.
        Add(oObject)
        moKeysToObjectsHashtable(iIndex) = oObject
        ' This reverse entry lets GetIndex, and through it the LB relays, map a sender back to its
        ' key.
        moObjectsToKeysHashtable(oObject) = iIndex
    End Sub

    ''' <summary>
    ''' Returns the key stored for oObject, or -1 if the element was never placed with SetIndex or
    ''' was removed by Unload's non-tab-page path. The stored Integer is narrowed to Short, so keys
    ''' must fit in Short's range.
    ''' </summary>
    Public Function GetIndex(ByVal oObject As T) As Short
        Dim iReturn As Short = -1

        If moObjectsToKeysHashtable.ContainsKey(oObject) Then
            iReturn = CShort(DirectCast(moObjectsToKeysHashtable(oObject), Integer))
        End If
        Return iReturn
    End Function

    'UPGRADE_NOTE: Item was upgraded to Item_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Default Public Overloads Property Item_Renamed(ByVal iIndex As Integer) As T
        Get
            ' Reads the key map, not the list, so a key stays valid after Unload shifts list
            ' positions. A key that was never set returns Nothing (the default of T) instead of
            ' throwing.
            Return CType(moKeysToObjectsHashtable(iIndex), T)
        End Get
        Set(ByVal Value As T)
            ' The list write requires iIndex to be below Count; otherwise List raises
            ' ArgumentOutOfRangeException before the map is touched. The reverse map is not
            ' updated here; SetIndex writes it itself.
            MyBase.Item(iIndex) = Value
            moKeysToObjectsHashtable(iIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the element at key iIndex from its container and from the list. Another element
    ''' serves as the template that shows which container the controls live in.
    ''' </summary>
    Public Sub Unload(ByVal iIndex As Integer)

        ' Element 0 is the preferred template. If that slot is empty, the first non-Nothing
        ' element is used instead; if none is found, the container step below is skipped.
        Dim oCtl As T = Item_Renamed(0)
        If oCtl Is Nothing Then
            Dim i As Integer
            For i = 0 To Me.Count() - 1
                If Not Me.Item_Renamed(i) Is Nothing Then
                    oCtl = Me.Item_Renamed(i)
                    Exit For
                End If
            Next i
        End If
        Dim oVBCtl As Object = oCtl
        ' The element to remove comes from the key map. An unknown key gives Nothing, and then the
        ' method does nothing at all.
        Dim oCtlVictom As Object = moKeysToObjectsHashtable(iIndex)
        If Not oCtlVictom Is Nothing Then
            ' Option Strict Off lets these Object-to-Control conversions compile. They fail at run
            ' time if the elements are not Controls.
            Dim ctlParent As Control = oVBCtl
            Dim ctlVictom As Control = oCtlVictom
            ' The victim is assumed to share the template's container, as copies made by Load do.
            ' A MITAREXTabPage template removes the victim from its TCParent collection; any other
            ' template must have a Parent, or no container removal happens.
            If Not oVBCtl Is Nothing Then
                'UPGRADE_TODO: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD50F-94DD-4A2C-A8CC-F8DDE09E40F7"'
                If TypeOf ctlParent Is MITAREXTabPage Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object oCtl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    CType(ctlParent, MITAREXTabPage).TCParent.Controls.Remove(CType(oCtlVictom, MITAREXTabPage))
                ElseIf Not ctlParent.Parent Is Nothing Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object oCtl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    ctlParent.Parent.Controls.Remove(ctlVictom)
                    ' Only this branch drops the two map entries. In the MITAREXTabPage branch
                    ' they remain, so the indexer and GetIndex still answer for the removed page.
                    If moKeysToObjectsHashtable.ContainsKey(iIndex) Then
                        moKeysToObjectsHashtable.Remove(iIndex)
                    End If
                    If moObjectsToKeysHashtable.ContainsKey(oCtlVictom) Then
                        moObjectsToKeysHashtable.Remove(oCtlVictom)
                    End If
                End If
            End If
            ' List.Remove takes out the first matching element and shifts later ones down.
            ' Removing key 1 from keys 0, 1 and 2 leaves Count 2 and UBound 1, while Item(2) still
            ' finds its element through the key map.
            MyBase.Remove(oCtlVictom)
        End If
    End Sub

    ''' <summary>
    ''' Creates a new element at key iIndex by copying the type, container and layout of an existing
    ''' element. At least one non-Nothing element must already be present, or hOld.GetType is called
    ''' on Nothing.
    ''' </summary>
    Public Sub Load(ByVal iIndex As Integer)

        Dim h As Integer
        ' Uses the same template search as Unload: element 0 first, otherwise the first
        ' non-Nothing element.
        Dim hOld As T = Item_Renamed(0)
        Dim hNew As Object
        If hOld Is Nothing Then
            For h = 0 To Me.Count() - 1
                If Not Me.Item_Renamed(h) Is Nothing Then
                    hOld = Me.Item_Renamed(h)
                    Exit For
                End If
            Next
        End If

        Dim oVBCtl As Object = hOld
        ' Activator.CreateInstance needs a public parameterless constructor on the template's
        ' runtime type. The copy starts with that constructor's defaults; only the properties
        ' copied below come from the template.
        hOld = DirectCast(Activator.CreateInstance(hOld.GetType), T)
        ' SetIndex pads the list, stores the copy, wires its events and records both map entries
        ' before the copy is added to any container.
        SetIndex(hOld, iIndex)
        hNew = hOld
        ' Unless the template is an MITAREXTabPage, it must have a Parent, or adding the copy
        ' throws NullReferenceException.
        Dim cntlOld As Control = oVBCtl
        Dim cntlNew As Control = hNew
        'UPGRADE_TODO: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD50F-94DD-4A2C-A8CC-F8DDE09E40F7"'
        If TypeOf cntlOld Is MITAREXTabPage Then
            CType(cntlOld, MITAREXTabPage).TCParent.Controls.Add(hNew)
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object hOld. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cntlOld.Parent.Controls.Add(hNew)
        End If
        ' The name is the template's name with the key appended; for example, template "cmdGo" and
        ' iIndex 3 give "cmdGo3".
        cntlNew.Name = cntlOld.Name & iIndex.ToString
        With cntlNew
            ' Left and Top are copied unchanged, so the copy sits exactly over the template until
            ' the caller moves it.
            .Left = cntlOld.Left
            .Top = cntlOld.Top
            .Width = cntlOld.Width
            .Height = cntlOld.Height
            .BackgroundImage = cntlOld.BackgroundImage
            .BackgroundImageLayout = cntlOld.BackgroundImageLayout

            'UPGRADE_TODO: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD50F-94DD-4A2C-A8CC-F8DDE09E40F7"'
            If TypeOf cntlNew Is MITAREXFpBtn Then
                ' FlatStyle is the only extra property carried over for MITAREXFpBtn copies.
                With CType(cntlNew, MITAREXFpBtn)
                    'UPGRADE_WARNING: Couldn't resolve default property of object cntlOld. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .FlatStyle = CType(cntlOld, MITAREXFpBtn).FlatStyle
                End With
            End If

            'UPGRADE_TODO: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD50F-94DD-4A2C-A8CC-F8DDE09E40F7"'
            If TypeOf cntlNew Is MITAREXPanel Then
                With CType(cntlNew, MITAREXPanel)
                    ' MITAREXPanel copies carry their own array index.
                    .Index = iIndex
                End With
            End If
        End With

    End Sub

    ''' <summary>
    ''' No batch initialization is done; both ISupportInitialize calls are empty.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    'Required for Windows Form Designer support
    Public Sub New()
        ' InitializeComponent is empty, so this constructor leaves the ISite fields unset, and
        ' Component, Container and Name return Nothing.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        'UPGRADE_VISUAL_STUDIO_DESIGNER_FORM_WARNING: Rule does not apply for component/designer types. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9DD53C79-2184-4396-BC70-E5DB9A555A9A"'
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The components argument is ignored and InitializeComponent is not called, so the result
    ''' matches the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal components As Object)
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' This is Count - 1, which includes the Nothing padding from SetIndex. After Unload it
    ''' reflects the shrunken list, not the largest key still in the map, and an empty array gives
    ''' -1.
    ''' </summary>
    Public ReadOnly Property UBound() As Integer
        Get
            Return Count - 1
        End Get
    End Property


    ''' <summary>
    ''' Wires oItemToAdd's events to this class's relay methods without storing it in the list.
    ''' SetIndex calls this after storing the element.
    ''' </summary>
    Public Overloads Sub Add(ByVal oItemToAdd As T)
        Dim oVBCtl As Object = oItemToAdd
        If TypeOf oItemToAdd Is System.Windows.Forms.Control Then
            With CType(oVBCtl, System.Windows.Forms.Control)
                ' These ten handlers give each Control element relays for clicks, mouse movement
                ' and buttons, focus changes and Resize.
                AddHandler .MouseUp, AddressOf Me.OnMouseUpEvent
                AddHandler .DoubleClick, AddressOf Me.OnDblClickEvent
                AddHandler .Click, AddressOf Me.OnClickEvent
                AddHandler .MouseMove, AddressOf Me.OnMouseMove
                AddHandler .MouseEnter, AddressOf Me.OnMouseEnter
                AddHandler .MouseLeave, AddressOf Me.OnMouseLeave
                AddHandler .MouseDown, AddressOf Me.OnMouseDownEvent
                AddHandler .Leave, AddressOf Me.OnLeave
                AddHandler .Resize, AddressOf Me.OnResize
                AddHandler .Enter, AddressOf Me.OnEnter
            End With
        End If

        ' Only the first matching branch of this chain runs, so a type that passes several tests
        ' gets just the earliest branch's handlers; keep a derived type above its base. The
        ' Control block above is separate and applies to every Control. The empty MITAREXToolButton
        ' and MITAREXPanel branches give those types only the Control handlers and keep them from
        ' reaching the later tests.
        If TypeOf oItemToAdd Is System.Windows.Forms.ComboBox Then
            With CType(oVBCtl, System.Windows.Forms.ComboBox)
                AddHandler .KeyDown, AddressOf Me.OnKeyDown
                AddHandler .DropDown, AddressOf Me.OnDropDown
                AddHandler .TextChanged, AddressOf Me.OnChange
                AddHandler .Validating, AddressOf Me.OnValidating
                AddHandler .SelectedIndexChanged, AddressOf Me.OnSelectedIndexChanged
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXComboEx Then
            With CType(oVBCtl, MITAREXComboEx)
                ' ClickEvent goes to OnClickEvent, the same relay as the Control Click hooked
                ' above, so either one raises ClickEvent on this class.
                AddHandler .ClickEvent, AddressOf Me.OnClickEvent
                ' KeyDown and KeyDownEvent are both routed to OnKeyDown, so KeyDownEvent on this
                ' class is raised for either one.
                AddHandler .KeyDown, AddressOf Me.OnKeyDown
                AddHandler .KeyDownEvent, AddressOf Me.OnKeyDown
                AddHandler .DropDown, AddressOf Me.OnDropDown
                AddHandler .Change, AddressOf Me.OnChange
                AddHandler .Validating, AddressOf Me.OnValidating
                AddHandler .SelectedIndexClick, AddressOf Me.OnSelectedIndexClick
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXFpBtn Then
            With CType(oVBCtl, MITAREXFpBtn)
                AddHandler .DragOver, AddressOf Me.OnDragOver
                AddHandler .DragDrop, AddressOf Me.OnDragDrop
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXToolButton Then

        ElseIf TypeOf oItemToAdd Is MITAREXMaskedNumericBoxEx Then
            With CType(oVBCtl, MITAREXMaskedNumericBoxEx)
                AddHandler .Change, AddressOf Me.OnChange
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXMaskedCurrencyBoxEx Then
            With CType(oVBCtl, MITAREXMaskedCurrencyBoxEx)
                AddHandler .Change, AddressOf Me.OnChange
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXMaskedTextBoxEx Then
            With CType(oVBCtl, MITAREXMaskedTextBoxEx)
                AddHandler .Change, AddressOf Me.OnChange
                AddHandler .KeyDown, AddressOf Me.OnKeyDown
                AddHandler .KeyPress, AddressOf Me.OnKeyPress
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXSpinner Then
            With CType(oVBCtl, MITAREXSpinner)
                ' The spinner's ValueChanged is surfaced as this class's Change event, alongside
                ' the Change events of the other editors.
                AddHandler .ValueChanged, AddressOf Me.OnChange
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXTabControl Then
            With CType(oVBCtl, MITAREXTabControl)
                AddHandler .Switch, AddressOf Me.OnSwitch
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXSpread Then
            With CType(oVBCtl, MITAREXSpread)
                ' The spread's click, right-click and double-click keep their argument types and
                ' go to the Spread-prefixed events. EditChange, EditError and ComboSelChange keep
                ' their own names on this class.
                AddHandler .ClickEvent, AddressOf Me.OnSpreadClickEvent
                AddHandler .EditChange, AddressOf Me.OnSpreadEditChange
                AddHandler .RightClick, AddressOf Me.OnSpreadRightClick
                AddHandler .EditError, AddressOf Me.OnSpreadEditError
                AddHandler .DblClick, AddressOf Me.OnSpreadDblClick
                AddHandler .ComboSelChange, AddressOf Me.OnComboSelChange
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXDateCombo Then
            With CType(oVBCtl, MITAREXDateCombo)
                AddHandler .ContextDateChange, AddressOf Me.OnContextDateChange
                AddHandler .Change, AddressOf Me.OnChange
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXChart Then
            With CType(oVBCtl, MITAREXChart)
                AddHandler .PartSelected, AddressOf Me.OnPartSelected
            End With
        ElseIf TypeOf oItemToAdd Is MITAREXPanel Then

        ElseIf TypeOf oItemToAdd Is GalraNo.Epm.Components.UI.IListBoxEvents Then
            ' An element implementing IListBoxEvents reaches this branch only if none of the
            ' earlier tests matched. Its events are relayed through the LB events with the key
            ' that GetIndex adds.
            With CType(oVBCtl, GalraNo.Epm.Components.UI.IListBoxEvents)
                AddHandler .LBItemDblClick, AddressOf Me.OnLBItemDblClick
                AddHandler .LBMouseUp, AddressOf Me.OnLBMouseUp
                AddHandler .LBDragDrop, AddressOf Me.OnLBDragDrop
                AddHandler .LBDragStarting, AddressOf Me.OnLBDragStarting
                AddHandler .LBItemClick, AddressOf Me.OnLBItemClick
                AddHandler .LBClick, AddressOf Me.OnLBClick
                AddHandler .LBKeyUpEvent, AddressOf Me.OnLBKeyUp
                AddHandler .LBKeyDownEvent, AddressOf Me.OnLBKeyDown
                AddHandler .LBCaretChange, AddressOf Me.OnLBCaretChange
                AddHandler .LBColumnSize, AddressOf Me.OnLBColumnSize
                AddHandler .LBColumnsReordered, AddressOf Me.OnLBColumnsReordered
                AddHandler .LBMouseDown, AddressOf Me.OnLBMouseDown
                AddHandler .LBMouseMove, AddressOf Me.OnLBMouseMove
            End With
        End If
    End Sub

    ''' <summary>
    ''' Always 0. Together with UBound, it lets callers loop over the elements as over a zero-based
    ''' array.
    ''' </summary>
    Public ReadOnly Property LBound() As Integer
        Get
            Return 0
        End Get
    End Property

    ' Events for controls with events.
    Public Event Resize(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event SpreadClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)
    Public Event EditChange(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event SpreadRightClick(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)
    Public Event SpreadDblClick(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)
    Public Event EditError(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadEditErrorArgs)
    Public Event DblClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event Change(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadComboSelChangeArgs)
    Public Event Switch(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs)
    Public Event DropDown(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event Enter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Event KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Event Leave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event OutOfRange(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Declared with the MITAREXDateCombo delegate type so the relay can pass the date combo's
    ''' arguments through unchanged.
    ''' </summary>
    Public Event ContextDateChange As MITAREXDateCombo.ContextDateChangeDel
    Public Event LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    ''' <summary>
    ''' Index here is the sender's key from GetIndex. bCancel is ByRef end to end, so a value a
    ''' handler sets travels back to the chart that raised PartSelected.
    ''' </summary>
    Public Event PartSelected(ByVal Index As Integer, ByVal selectedPart As MITAREXChart.ChartPart, ByVal mouseFlags As Short, ByRef bCancel As Boolean)
    Public Event DragOverEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs)
    Public Event DragDropEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs)
    ' add from vb6 (not version one though)
    Public Event MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    Public Event Validating(ByVal eventsender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs)
    Public Event SelectedIndexClick(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
    Public Event SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)

    ''' <summary>
    ''' Each LB relay follows one pattern: it looks up the sender's key with GetIndex (-1 if the
    ''' sender is not a member) and raises the matching LB event with the remaining arguments
    ''' unchanged.
    ''' </summary>
    Public Sub OnLBMouseMove(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseMove(GetIndex(sender), Button, Shift, X, Y)
    End Sub

    Public Sub OnLBMouseDown(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseDown(GetIndex(sender), Button, Shift, X, Y)
    End Sub

    Public Sub OnLBCaretChange(ByVal sender As Object, ByVal CaretIndex As Integer)
        RaiseEvent LBCaretChange(GetIndex(sender), CaretIndex)
    End Sub

    Public Sub OnLBColumnsReordered(ByVal sender As Object)
        RaiseEvent LBColumnsReordered(GetIndex(sender))
    End Sub

    Public Sub OnLBColumnSize(ByVal sender As Object)
        RaiseEvent LBColumnSize(GetIndex(sender))
    End Sub

    Public Sub OnLBItemDblClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBItemDblClick(GetIndex(sender), Index, ColNum, AreaType, Button, Shift)
    End Sub

    Public Sub OnLBMouseUp(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBMouseUp(GetIndex(sender), Button, Shift, X, Y)
    End Sub

    Public Sub OnLBDragStarting(ByVal sender As Object, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBDragStarting(GetIndex(sender), Button, Shift)
    End Sub

    Public Sub OnLBClick(ByVal sender As Object)
        RaiseEvent LBClick(GetIndex(sender))
    End Sub

    Public Sub OnLBItemClick(ByVal sender As Object, ByVal lIndex As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
        RaiseEvent LBItemClick(GetIndex(sender), lIndex, ColNum, AreaType, Button, Shift)
    End Sub

    Public Sub OnLBKeyDown(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
        RaiseEvent LBKeyDown(GetIndex(sender), KeyCode, Shift)
    End Sub

    Public Sub OnLBKeyUp(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
        RaiseEvent LBKeyUp(GetIndex(sender), KeyCode, Shift)
    End Sub

    Public Sub OnLBDragDrop(ByVal sender As Object, ByRef Source As Object, ByRef X As Single, ByRef Y As Single)
        RaiseEvent LBDragDrop(GetIndex(sender), Source, X, Y)
    End Sub

    ''' <summary>
    ''' From here on, relays pass the sender and arguments through unchanged. A handler that needs
    ''' the element's key calls GetIndex(eventSender).
    ''' </summary>
    Public Sub OnClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent ClickEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnSelectedIndexClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent SelectedIndexClick(eventSender, eventArgs)
    End Sub

    Public Sub OnSpreadClickEvent(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)

        RaiseEvent SpreadClickEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnSpreadEditChange(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent EditChange(eventSender, eventArgs)

    End Sub

    Public Sub OnSpreadRightClick(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)

        RaiseEvent SpreadRightClick(eventSender, eventArgs)
    End Sub

    Public Sub OnSpreadDblClick(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs)

        RaiseEvent SpreadDblClick(eventSender, eventArgs)

    End Sub

    Public Sub OnSpreadEditError(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadEditErrorArgs)

        RaiseEvent EditError(eventSender, eventArgs)
    End Sub

    Public Sub OnDblClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent DblClickEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnContextDateChange(ByVal eventSender As Object, ByVal eventArgs As MITAREXDateCombo.ContextDateChangeArgs)

        RaiseEvent ContextDateChange(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' Add wires none of OnCloseUp, OnLostFocus, OnOutOfRange or OnKeyUp, so their events are
    ''' raised only if something hooks these methods to a control.
    ''' </summary>
    Public Sub OnCloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent CloseUp(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' A tab index change is reported as Change, the same event the value-change relays raise.
    ''' </summary>
    Public Sub OnTabIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent Change(eventSender, eventArgs)

    End Sub
    Public Sub OnPartSelected(ByVal sender As Object, ByVal selectedPart As GalraNo.Epm.Components.UI.MITAREXChart.ChartPart, ByVal mouseFlags As Short, ByRef bCancel As Boolean)
        RaiseEvent PartSelected(Me.GetIndex(sender), selectedPart, mouseFlags, bCancel)
    End Sub
    ''' <summary>
    ''' Change gathers ComboBox TextChanged, the Change events of the MITAREX editors and date
    ''' combo, and spinner ValueChanged. Handlers check eventSender to learn which kind of control
    ''' changed.
    ''' </summary>
    Public Sub OnChange(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent Change(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' The same CancelEventArgs object is passed on, so setting Cancel in a handler reaches the
    ''' validating control.
    ''' </summary>
    Public Sub OnValidating(ByVal eventsender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs)

        RaiseEvent Validating(eventsender, eventArgs)
    End Sub
    Public Sub OnComboSelChange(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadComboSelChangeArgs)

        RaiseEvent ComboSelChange(eventSender, eventArgs)
    End Sub

    Public Sub OnSwitch(ByVal eventSender As Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs)

        RaiseEvent Switch(eventSender, eventArgs)

    End Sub

    Public Sub OnDropDown(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent DropDown(eventSender, eventArgs)
    End Sub

    Public Sub OnResize(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent Resize(eventSender, eventArgs)
    End Sub

    Public Sub OnEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent Enter(eventSender, eventArgs)

    End Sub

    Public Sub OnMouseDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseDownEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnMouseEnter(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent MouseEnter(eventSender, eventArgs)
    End Sub

    Public Sub OnMouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent MouseLeave(eventSender, eventArgs)
    End Sub

    Public Sub OnMouseUpEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        RaiseEvent MouseUpEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnMouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        RaiseEvent MouseMoveEvent(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' Holds the key code of the most recent KeyDown that OnKeyDown received from any element.
    ''' </summary>
    Dim mkeyLastDown As System.Windows.Forms.Keys

    Public Sub OnKeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        mkeyLastDown = eventArgs.KeyCode
        RaiseEvent KeyDownEvent(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Re-raises a character press as KeyPressEvent, with KeyEventArgs built from the character
    ''' code. KeyCode therefore holds a character value, not a key: 'A' gives 65, which equals
    ''' Keys.A, but 'a' gives 97, which is Keys.NumPad1.
    ''' </summary>
    Public Sub OnKeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)

        ' an ansi key press event can not be triggered by a non-ansi key (arrow keys)
        ' it must be an ansi key press so we will pass the last key pressed that was
        ' an ansi char. convert it to it's value and lighten the char
        Dim eventArgs2 As New System.Windows.Forms.KeyEventArgs(Asc(eventArgs.KeyChar))

        ' The new args object starts with Handled False, so the original's Handled ends up as
        ' whatever the handlers leave, which clears any True set before this relay ran.
        RaiseEvent KeyPressEvent(eventSender, eventArgs2)

        ' return the value the user set the handle too
        eventArgs.Handled = eventArgs2.Handled

    End Sub

    Public Sub OnKeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)

        RaiseEvent KeyUpEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent Leave(eventSender, eventArgs)
    End Sub

    Public Sub OnTmrLostFocusClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        ' nothing is done by the user so nothing is raised 

    End Sub

    Public Sub OnLostFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent LostFocus(eventSender, eventArgs)
    End Sub

    Public Sub OnOutOfRange(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent OutOfRange(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Add wires only MITAREXFpBtn elements to this relay and to OnDragDrop; list-box drag drops
    ''' use LBDragDrop instead.
    ''' </summary>
    Public Sub OnDragOver(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs)

        RaiseEvent DragOverEvent(eventSender, eventArgs)
    End Sub

    Public Sub OnDragDrop(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs)

        RaiseEvent DragDropEvent(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Through Add, only plain ComboBox elements reach this relay. MITAREXComboEx elements are
    ''' wired in their own branch and relay SelectedIndexClick instead.
    ''' </summary>
    Public Sub OnSelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        RaiseEvent SelectedIndexChanged(eventSender, eventArgs)
    End Sub
End Class
