''' <summary>
''' Handler signature for events reporting a button click with ButtonClickedEventArgs.
''' </summary>
Public Delegate Sub ButtonClickedEventHandler(ByVal sender As Object, ByVal e As ButtonClickedEventArgs)
