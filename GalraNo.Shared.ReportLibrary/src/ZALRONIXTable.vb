' Describes one table chosen for a report template: its name and alias, whether it is selected,
' the owning template's ID, name and type, and its column collection. ZALRONIXTables builds these
' entries and keys them by table name, and UnselectAll clears the template check mark on each
' column.
Imports System.Runtime.InteropServices

<ProgId("ZALRONIXTable_NET.ZALRONIXTable"), Serializable()> Public Class ZALRONIXTable

    Private mlTemplateID As Integer
    Private msTableName As String
    ''' <summary>
    ''' The alias starts equal to TableName whenever ZALRONIXTables creates the entry.
    ''' </summary>
    Private msTableNameAlias As String
    Private mbSelected As Boolean
    Private mcColumns As ZALRONIXColumns
    Private msTemplateName As String
    Private msTemplateType As String

    Public Property TableName() As String
        Get
            TableName = msTableName
        End Get
        Set(value As String)
            msTableName = value
        End Set
    End Property

    Public Property TableNameAlias() As String
        Get
            TableNameAlias = msTableNameAlias
        End Get
        Set(value As String)
            msTableNameAlias = value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Selected = mbSelected
        End Get
        Set(ByVal Value As Boolean)
            mbSelected = Value
        End Set
    End Property

    Public Property TemplateId() As Integer
        Get
            TemplateId = mlTemplateID
        End Get
        Set(ByVal Value As Integer)
            mlTemplateID = Value
        End Set
    End Property

    Public Property Columns() As ZALRONIXColumns
        Get
            Columns = mcColumns
        End Get
        Set(ByVal Value As ZALRONIXColumns)
            mcColumns = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        'key for table name in tables collection
        Get
            Key = msTableName
        End Get

    End Property

    Public Property TemplateName() As String
        Get
            TemplateName = msTemplateName
        End Get
        Set(ByVal Value As String)
            msTemplateName = Value
        End Set
    End Property

    Public Property TemplateType() As String
        Get
            TemplateType = msTemplateType
        End Get
        Set(ByVal Value As String)
            msTemplateType = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts with an empty column collection. The Columns setter can still replace it with
    ''' Nothing, which UnselectAll tolerates.
    ''' </summary>
    Public Sub New()
        mcColumns = New ZALRONIXColumns
    End Sub

    Public Sub UnselectAll()
        'unselect all columns and loop thru values for each column
        Dim cColumn As ZALRONIXColumn
        If mcColumns Is Nothing Then Exit Sub
        For Each cColumn In mcColumns
            ' Only CheckedTemplateColumn is reset; all other column state is left as it was.
            cColumn.CheckedTemplateColumn = False
        Next 'cColumn
        cColumn = Nothing

    End Sub

End Class
