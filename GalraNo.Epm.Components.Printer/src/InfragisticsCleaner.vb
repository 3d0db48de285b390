' Detaches every subscriber from three static Infragistics events and empties three internal lists
' of the library's accessible-text manager, reaching non-public members through reflection.
' StaticPropertyHolder pairs a private static delegate field with its public event.
' AcessibleTextManagerCleaner captures the manager's dictionaries once, when its shared field is
' first initialized. ClearEventBinding runs each holder's ClearEvents, then clears the captured
' dictionaries. All member lookups happen in static initializers, so a missing member surfaces
' when this class is first used.
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Reflection

Public Class InfragisticsCleaner
    Private Class StaticPropertyHolder
        Private eventInfo As EventInfo
        Private field As FieldInfo

        Public Sub New(type As Type, delegateFieldName As String, eventName As String)
            field = type.GetField(delegateFieldName, BindingFlags.NonPublic Or BindingFlags.[Static])
            eventInfo = type.GetEvent(eventName)
        End Sub
        Public Sub ClearEvents()
            ' Reads the static backing delegate with a Nothing target and removes each subscriber
            ' one by one through the event's remove accessor; with no subscribers the field is
            ' Nothing and nothing happens.
            Dim eventHandler = TryCast(field.GetValue(Nothing), [Delegate])
            If eventHandler IsNot Nothing Then
                For Each handler As [Delegate] In eventHandler.GetInvocationList()
                    eventInfo.RemoveEventHandler(Nothing, handler)
                Next
            End If
        End Sub
    End Class

    Private Class AcessibleTextManagerCleaner
        ''' <summary>
        ''' Built once on first use; the type search, the Instance lookup and the three property
        ''' reads all run here, so later calls only clear the stored references.
        ''' </summary>
        Private Shared cleaner As AcessibleTextManagerCleaner = New AcessibleTextManagerCleaner(GetAccesibleTextManagerType(), New String() {"SubclassList", "ControlList", "EditorList"})
        Private dictionaries As ListDictionary()

        Private Sub New(accessibleTextManagerType As Type, dictionaryPropertyNames As String())

            Dim instance As Object = accessibleTextManagerType.GetProperty("Instance", BindingFlags.NonPublic Or BindingFlags.[Static]).GetValue(Nothing, Nothing)
            ' VB sizes arrays by upper bound, so Length - 1 gives one slot per name, three for the
            ' names passed above.
            dictionaries = New ListDictionary(dictionaryPropertyNames.Length - 1) {}
            For i As Integer = 0 To dictionaryPropertyNames.Length - 1
                dictionaries(i) = ReflectListDictionary(dictionaryPropertyNames(i), instance, accessibleTextManagerType)
            Next
        End Sub
        Public Shared Sub CleanDictionaries()
            For Each dictionary As ListDictionary In cleaner.dictionaries
                dictionary.Clear()
            Next
        End Sub

        Private Shared Function GetAccesibleTextManagerType() As Type
            Dim types As Type() = System.Reflection.Assembly.GetAssembly(GetType(Infragistics.Win.EditorWithMask)).GetTypes()
            For Each type As Type In types
                ' Matches by substring on the simple type name and takes the first hit in GetTypes
                ' order from the assembly that defines EditorWithMask.
                If type.Name.IndexOf("AccessibleTextManager") <> -1 Then
                    Return type
                End If
            Next
            Return Nothing
        End Function

        Private Shared Function ReflectListDictionary(propertyName As String, instance As Object, type As Type) As ListDictionary
            Dim dictionary As ListDictionary = DirectCast(type.GetProperty(propertyName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(instance, Nothing), ListDictionary)
            Return dictionary
        End Function
    End Class

    Private Shared properyHolders As StaticPropertyHolder() = New StaticPropertyHolder() {
        New StaticPropertyHolder(GetType(Infragistics.Win.AppStyling.StyleManager), "styleChangedDelegate", "StyleChanged"),
        New StaticPropertyHolder(GetType(Infragistics.Win.Office2007ColorTable), "colorSchemeChanged", "ColorSchemeChanged"),
        New StaticPropertyHolder(GetType(Infragistics.Win.XPThemes), "themeChangedDelegate", "ThemeChanged")
    }
    Public Shared Sub ClearEventBinding()
        For Each holder As StaticPropertyHolder In InfragisticsCleaner.properyHolders
            holder.ClearEvents()
        Next
        AcessibleTextManagerCleaner.CleanDictionaries()
    End Sub

End Class
