Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

<ProgId("ZALRONIXTemplates_NET.ZALRONIXTemplates"), Serializable(), XmlInclude(GetType(ZALRONIXTemplate))>
Public Class ZALRONIXTemplates
    Inherits KeyedCollectionBase

    Public Function Add(Item As ZALRONIXTemplate) As Integer

        Return MyBase.Add(Item)

    End Function

    Public Function Add(Item As ZALRONIXTemplate, Key As Object) As Integer

        Return MyBase.Add(Item, Key)

    End Function

    Default Public ReadOnly Property Item(Key As String) As ZALRONIXTemplate

        Get
            Return DirectCast(MyBase.Item(Key), ZALRONIXTemplate)
        End Get

    End Property
    Default Public ReadOnly Property Item(Index As Integer) As ZALRONIXTemplate

        Get
            Return DirectCast(MyBase.Item(Index), ZALRONIXTemplate)
        End Get

    End Property

    Public Sub Remove(Item As ZALRONIXTemplate)
        MyBase.Remove(Item)
    End Sub

    Public Sub Insert(Key As Object, Item As ZALRONIXTemplate)
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Sub Insert(Index As Integer, Item As ZALRONIXTemplate)
        MyBase.Insert(Index, Item)
    End Sub

    Public Function Contains(Item As ZALRONIXTemplate) As Boolean
        Return MyBase.Contains(Item)
    End Function

    Public Sub New()
        ' This matches the Add methods below, which use TemplateName as the key.
        MyBase.New("TemplateName")

    End Sub

    Public Sub New(KeyMember As String)

        MyBase.New(KeyMember)

    End Sub
    Public Sub Delete(Index As Integer)

        RemoveAt(Index)

    End Sub
    ''' <summary>
    ''' A String argument binds to this overload rather than the Object one, so names go through
    ''' RemoveAt and any other key type goes through Remove.
    ''' </summary>
    Public Sub Delete(Index As String)

        RemoveAt(Index)

    End Sub
    Public Sub Delete(Index As Object)

        MyBase.Remove(Index)

    End Sub
    Public Sub UnselectAll()
        ' Returning early skips the loop when the collection holds no templates.
        If keys.Count = 0 Then
            Exit Sub
        End If
        Dim iTemplate As ZALRONIXTemplate
        Dim iTable As ZALRONIXTable
        ' With Option Strict Off, each element of keys is converted to ZALRONIXTemplate at run
        ' time, so an element that is not a template throws InvalidCastException.
        For Each iTemplate In keys

            ' The template's own flag is cleared first, then its items, then the items of
            ' every table it holds.
            iTemplate.Selected = False
            iTemplate.UnselectAll
            For Each iTable In iTemplate.Tables
                iTable.UnselectAll
            Next
            iTable = Nothing
        Next
        iTemplate = Nothing
    End Sub

    Public Function Add(TemplateId As Integer, TemplateName As String, ByVal TemplateType As Object, Optional ByRef objTables As ZALRONIXTables = Nothing) As ZALRONIXTemplate
        '**********************************************************************************
        'Description:   Creates a new template and adds it to the collection, keyed by
        '               its name.
        'Parameters;    TemplateId -- The id of the template
        '               TemplateName -- The name of the template
        '               TemplateType -- The type of the template
        '               objTables -- Optional tables object which gets assigned to the new
        '               template's tables object. Using this method however, the template's
        '               Tables collection's MemberTemplateId will not get assigned.
        'Returns:       The new instance of the template
        '**********************************************************************************
        Dim Template As New ZALRONIXTemplate

        Template.TemplateId = TemplateId
        Template.TemplateName = TemplateName
        Template.TemplateType = TemplateType
        ' When no tables are passed, the template keeps the Tables it was created with instead
        ' of being given Nothing.
        If objTables IsNot Nothing Then
            Template.Tables = objTables
        End If
        ' The template is returned only after it has been added, so a failed add leaves the
        ' caller with no reference to it.
        MyBase.Add(Template, TemplateName)
        Add = Template

    End Function

    Public Function CollectionAddMethod(Optional TemplateName As String = "") As ZALRONIXTemplate
        '*****************************************************************************************
        'Description:   Creates a new template with the given name and adds it to the collection,
        '               keyed by its name.
        'Parameters;    TemplateName -- The name of the template
        'Returns:       The new instance of the template
        '*****************************************************************************************
        Dim Template As New ZALRONIXTemplate
        Template.TemplateName = TemplateName

        MyBase.Add(Template, TemplateName)
        CollectionAddMethod = Template
    End Function

End Class
