' Keeps three Boolean flags and a write-only title for callers to set and read, and collects
' defined messages into a list that CCOWBuildDefinedMessage joins into one comma-separated string.
' InitializeCollection must create the list before any message is added. CCOWDefinedMessageDestroy
' or TerminateCollection releases the list, and it must then be created again before more messages
' are added.
Imports GalraNo.Epm.Collections

Public Class NGEPMCCCOWMisc

  Private mbCCOWPreventPatientContextChange As Boolean
  Private mbCCOWPreventUserContextChange As Boolean
  Private mbCCOWDoNotSaveChanges As Boolean
  Private mcDefinedMessage As ValueKeyCollection

  Private msMessageBoxTitle As String = String.Empty

  Public WriteOnly Property MessageBoxTitle As String

    Set(ByVal value As String)
      msMessageBoxTitle = value
    End Set
  End Property
  Public Property PreventPatientContextChange() As Boolean

    Get
      Return mbCCOWPreventPatientContextChange
    End Get
    Set(ByVal Value As Boolean)
      mbCCOWPreventPatientContextChange = Value
    End Set
  End Property

  Public Property PreventUserContextChange() As Boolean

    Get
      Return mbCCOWPreventUserContextChange
    End Get
    Set(ByVal Value As Boolean)
      mbCCOWPreventUserContextChange = Value
    End Set
  End Property

  Public Property CCOWDoNotSaveChanges() As Boolean

    Get
      Return mbCCOWDoNotSaveChanges
    End Get
    Set(ByVal Value As Boolean)
      mbCCOWDoNotSaveChanges = Value
    End Set
  End Property

  Public WriteOnly Property CCOWDefinedMessage() As String

    Set(ByVal Value As String)
      ' Throws if InitializeCollection has not created the list yet; each assignment calls Add, so
      ' values accumulate instead of replacing one another.
      mcDefinedMessage.Add(Value, Nothing)
    End Set
  End Property

  Private ReadOnly Property CCOWDefinedMessageCount() As Integer

    Get
      If mcDefinedMessage Is Nothing Then
        ' Nothing becomes 0 for an Integer, so a missing list reports zero items.
        Return Nothing
      Else
        Return mcDefinedMessage.Count
      End If
    End Get
  End Property

  Private Property CCOWDefinedMessageItem(ByVal iKey As Integer) As String

    Get
      If mcDefinedMessage.Count > 0 Then
        ' The list counts from 0; the key counts from 1.
        Return DirectCast(mcDefinedMessage(iKey - 1), String)
      Else
        Return String.Empty
      End If
    End Get
    Set(ByVal Value As String)
      mcDefinedMessage(iKey - 1) = Value
    End Set
  End Property

  Public Sub CCOWDefinedMessageDestroy()
    If Not mcDefinedMessage Is Nothing Then
      mcDefinedMessage.Clear()
      mcDefinedMessage = Nothing
    End If
  End Sub

  Public Function CCOWBuildDefinedMessage() As String

    Dim sTemp As String = String.Empty
    Dim iLoop As Integer

    ' A count of zero, from an empty or missing list, leaves the function with its default result,
    ' Nothing, and not an empty string.
    If CCOWDefinedMessageCount = Nothing Then
      Exit Function
    End If

    ' Items "A", "B" and "C" give "A, B, C": the first item sets the text, and each later item is
    ' appended after a comma and space.
    For iLoop = 1 To CCOWDefinedMessageCount
      If iLoop = 1 Then
        sTemp = CCOWDefinedMessageItem(iLoop)
      Else
        sTemp &= ", " & CCOWDefinedMessageItem(iLoop)
      End If
    Next

    Return sTemp

  End Function
  Public Sub InitializeCollection()
    mcDefinedMessage = New ValueKeyCollection()

  End Sub
  Public Sub TerminateCollection()

    ' Unlike CCOWDefinedMessageDestroy, this drops the reference without clearing the list first.
    mcDefinedMessage = Nothing
  End Sub

End Class
