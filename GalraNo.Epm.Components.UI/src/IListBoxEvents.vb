''' <summary>
''' Declares the events a list box raises to its host, each passing the raising control as sender.
''' The caret and item click events carry an item Index plus column and area numbers, while the
''' mouse, key and drag events carry the raw input values.
''' </summary>
Public Interface IListBoxEvents
	Event LBCaretChange(ByVal sender As Object, ByVal Index As Integer)

	Event LBItemDblClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
	''' <summary>
	''' The mouse, key and drag events pass their values ByRef, so a handler that assigns to them
	''' changes the raiser's variables.
	''' </summary>
	Event LBMouseMove(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Event LBKeyDownEvent(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
	Event LBKeyUpEvent(ByVal sender As Object, ByRef KeyCode As Short, ByRef Shift As Short)
	Event LBDragDrop(ByVal sender As Object, ByRef Source As Object, ByRef x As Single, ByRef y As Single)
	Event LBMouseDown(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Event LBItemClick(ByVal sender As Object, ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
	Event LBClick(ByVal sender As Object)
	Event LBMouseUp(ByVal sender As Object, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
	Event LBDragStarting(ByVal sender As Object, ByVal Button As Short, ByVal Shift As Short)
	Event LBColumnsReordered(ByVal sender As Object)
	Event LBColumnSize(ByVal sender As Object)
End Interface
