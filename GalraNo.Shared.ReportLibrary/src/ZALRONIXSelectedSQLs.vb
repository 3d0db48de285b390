' Holds search criteria entries and keeps them in a keyed collection. Each entry pairs SQL text
' with XML selection data, has-had, has-not-had and never-had flags, a before or after comparison
' with a date, year, month and day offsets, and a date range. The entry keeps a restore copy of
' its SQL, taken from the first non-empty SQL it is given, so the original text can be recovered.
' The collection wraps KeyedCollectionBase with typed add, lookup, insert and delete members. Its
' five-argument Add builds an entry, sets RestoreSQL before SQL, and generates the key from the
' current count.
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

<Serializable()>
Public Class ZALRONIXSelectedSQL

    ''' <summary>
    ''' Filled only while empty, either by the SQL setter or lazily by the RestoreSQL getter, so
    ''' later SQL changes do not overwrite it.
    ''' </summary>
    Private msRestoreSQL As String = String.Empty
    Private msXML As String = String.Empty
    Private msSQL As String = String.Empty
    Private mbInclude As Boolean = False
    Private mbPatientHaveHad As Boolean = False
    Private mbPatientHaveNotHad As Boolean = False
    Private mbPatientHaveNeverHad As Boolean = False
    Private miBeforeAfterIndex As Short = 0
    Private msBeforeAfter As String = String.Empty
    Private msBeforeAfterDate As String = String.Empty
    Private mbAndSQL As Boolean = False
    Private msKey As String = String.Empty
    Private miYearAgo As Short = 0
    Private miMonthAgo As Short = 0
    Private miDayAgo As Short = 0
    Private msSQLResult As String = String.Empty
    Private msTempTableName As String = String.Empty
    Private mobjUtility As Utility = New Utility
    Private msDateValueTo As String = String.Empty
    Private msDateValueFrom As String = String.Empty
    Private mbIncludeGeneric As Boolean

    Public Property XML() As String
        Get
            XML = msXML
        End Get
        Set(ByVal Value As String)
            msXML = Value
        End Set
    End Property

    Public Property SQL() As String
        Get
            SQL = msSQL
        End Get
        Set(ByVal Value As String)
            ' Only the first non-empty SQL is copied, with its SQL tags renamed. For example,
            ' "<SQL>a</SQL>" yields "<RestoreSQL>a</RestoreSQL>". A restore copy that was set
            ' explicitly blocks this step.
            If Len(Value) > 0 And Len(msRestoreSQL) = 0 Then
                msRestoreSQL = Replace(Value, "<SQL>", "<RestoreSQL>")
                msRestoreSQL = Replace(msRestoreSQL, "</SQL>", "</RestoreSQL>")
            End If
            ' Concatenating with vbNullString turns Nothing into an empty string, so msSQL is
            ' never Nothing and Dirty can read msSQL.Length.
            msSQL = Value & vbNullString
        End Set
    End Property

    Public Property RestoreSQL() As String
        Get
            ' If no restore copy exists, the current SQL becomes the restore copy on first read.
            ' It stays fixed after that, because the SQL setter only fills an empty restore copy.
            If Len(msRestoreSQL) = 0 Then msRestoreSQL = msSQL
            RestoreSQL = msRestoreSQL
        End Get
        Set(ByVal Value As String)
            msRestoreSQL = Value & vbNullString
        End Set
    End Property

    Public Property Include() As Boolean
        Get
            Include = mbInclude
        End Get
        Set(ByVal Value As Boolean)
            mbInclude = Value
        End Set
    End Property

    Public Property BeforeAfterIndex() As Short
        Get
            BeforeAfterIndex = miBeforeAfterIndex
        End Get
        Set(ByVal Value As Short)
            miBeforeAfterIndex = Value
            ' Index 1 gives the operator ">" and index 2 gives "<=". Any other index, including 0,
            ' clears both the operator and the stored date.
            If miBeforeAfterIndex = 1 Then
                'Before the date
                msBeforeAfter = ">"
            ElseIf miBeforeAfterIndex = 2 Then
                'After the date
                msBeforeAfter = "<="
            Else
                msBeforeAfter = vbNullString
                msBeforeAfterDate = vbNullString
            End If
        End Set
    End Property

    Public Property BeforeAfterDate() As String
        Get
            BeforeAfterDate = msBeforeAfterDate
        End Get
        Set(ByVal Value As String)
            ' Only values of exactly eight characters are accepted. Any other length is ignored
            ' and the previous date is kept.
            If Len(Value) = 8 Then
                msBeforeAfterDate = Value
            End If
        End Set
    End Property

        Public ReadOnly Property BeforeAfter() As String
            Get
                BeforeAfter = msBeforeAfter
            End Get
        End Property

        Public Property PatientHaveHad() As Boolean
            Get
                PatientHaveHad = mbPatientHaveHad
            End Get
            Set(ByVal Value As Boolean)
                mbPatientHaveHad = Value
                ' Clearing this flag also blanks the operator and the date, but miBeforeAfterIndex
                ' keeps its value. BeforeAfterIndex can then report 1 or 2 while BeforeAfter is
                ' empty, until the index is set again.
                If mbPatientHaveHad = False Then
                msBeforeAfter = vbNullString
                msBeforeAfterDate = vbNullString
                End If
            End Set
        End Property

        Public Property PatientHaveNotHad() As Boolean
            Get
                PatientHaveNotHad = mbPatientHaveNotHad
            End Get
            Set(ByVal Value As Boolean)
                mbPatientHaveNotHad = Value
            End Set
        End Property

        Public Property PatientHaveNeverHad() As Boolean
            Get
                PatientHaveNeverHad = mbPatientHaveNeverHad
            End Get
            Set(ByVal Value As Boolean)
                mbPatientHaveNeverHad = Value
            End Set
        End Property

        Public Property ANDSQL() As Boolean
            Get
                ANDSQL = mbAndSQL
            End Get
            Set(ByVal Value As Boolean)
                mbAndSQL = Value
            End Set
        End Property

        Public Property Key() As String
            Get
                Key = msKey
            End Get
            Set(ByVal Value As String)
                msKey = Value
            End Set
        End Property

        Public Property YearAgo() As Short
            Get
                YearAgo = miYearAgo
            End Get
            Set(ByVal Value As Short)
                miYearAgo = Value
            End Set
        End Property

        Public Property MonthAgo() As Short
            Get
                MonthAgo = miMonthAgo
            End Get
            Set(ByVal Value As Short)
                miMonthAgo = Value
            End Set
        End Property

        Public Property DayAgo() As Short
            Get
                DayAgo = miDayAgo
            End Get
            Set(ByVal Value As Short)
                miDayAgo = Value
            End Set
        End Property

        ''' <summary>
        ''' Passes the year, month and day offsets to Utility.ConvertDate. When the flag is True,
        ''' the result is also passed through ConvertDateToString. The ByRef flag is only read,
        ''' never changed.
        ''' </summary>
        Public Function DateVariable(ByRef blnConvertDateToString As Boolean) As String
            If blnConvertDateToString = True Then
                DateVariable = mobjUtility.ConvertDateToString(mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo))
            Else
                DateVariable = mobjUtility.ConvertDate(miYearAgo, miMonthAgo, miDayAgo)
            End If
        End Function

        Public Property SQLResult() As String
            Get
                SQLResult = msSQLResult
            End Get
            Set(ByVal Value As String)
                msSQLResult = Value
            End Set
        End Property

        ''' <summary>
        ''' The entry counts as dirty when it has SQL text or any of the has-had, has-not-had or
        ''' never-had flags is set. Include, ANDSQL, the dates and the offsets do not affect the
        ''' result.
        ''' </summary>
        Public Function Dirty() As Boolean
            Dim blnDirty As Boolean = False
            If blnDirty = False Then
                'Search Editor value has been entered
                blnDirty = msSQL.Length > 0
            End If
            If blnDirty = False Then
                'Table - Aware Options
                blnDirty = mbPatientHaveHad Or mbPatientHaveNeverHad Or mbPatientHaveNotHad Or mbPatientHaveNeverHad
            End If
            Dirty = blnDirty
        End Function

        Public Property TempTableName() As String
            Get
                TempTableName = msTempTableName
            End Get
            Set(ByVal Value As String)
                msTempTableName = Value
            End Set
        End Property

        Public Property DateFrom() As String
            Get
                DateFrom = msDateValueFrom
            End Get
            Set(ByVal Value As String)
                ' Nothing is stored as an empty string, so DateFrom always returns a non-null
                ' string.
                If Value Is Nothing Then
                    Value = String.Empty
                End If
                msDateValueFrom = Value
            End Set
        End Property

        Public Property DateTo() As String
            Get
                DateTo = msDateValueTo
            End Get
            Set(ByVal Value As String)
                ' Nothing is stored as an empty string, the same as in DateFrom.
                If (Value Is Nothing) Then
                    Value = String.Empty
                End If
                msDateValueTo = Value
            End Set
        End Property

        Public Property IncludeGeneric() As Boolean
            Get
                IncludeGeneric = mbIncludeGeneric
            End Get
            Set(ByVal Value As Boolean)
                mbIncludeGeneric = Value
            End Set
        End Property

    End Class

''' <summary>
''' Typed wrapper over KeyedCollectionBase. Each member casts to or from ZALRONIXSelectedSQL and
''' forwards the call to the base collection.
''' </summary>
<ProgId("ZALRONIXSelectedSQLs_NET.ZALRONIXSelectedSQLs")> _
<Serializable()> _
<XmlInclude(GetType(ZALRONIXSelectedSQL))> _
Public Class ZALRONIXSelectedSQLs
    Inherits KeyedCollectionBase
    Private miMostRecentRecords As Short
    Private miConvertToNumeric As Short
    Private miPatientsNoOccurences As Short

    Public Function Add(ByVal Item As ZALRONIXSelectedSQL) As Integer
        Return MyBase.Add(Item)
    End Function

    Public Function Add(ByVal Item As ZALRONIXSelectedSQL, ByVal Key As Object) As Integer
        Return MyBase.Add(Item, Key)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXSelectedSQL
        Get
            ' Looks up an entry by its string key. The cast assumes every stored item is a
            ' ZALRONIXSelectedSQL.
            Return CType(MyBase.Item(Key), ZALRONIXSelectedSQL)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXSelectedSQL
        Get
            ' Looks up an entry by its position in the list, as opposed to the string-key overload
            ' above.
            Return CType(MyBase.Item(Index), ZALRONIXSelectedSQL)
        End Get
    End Property

    Public Sub Remove(ByVal Item As ZALRONIXSelectedSQL)
        MyBase.Remove(Item)
    End Sub

    Public Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXSelectedSQL)
        ' Inserts the new item at the position that IndexOf returns for the given key, which
        ' places it ahead of the item that currently holds that key.
        MyBase.Insert(IndexOf(Key), Item)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXSelectedSQL)
        MyBase.Insert(Index, Item)
    End Sub

    Public Function Contains(ByVal Item As ZALRONIXSelectedSQL) As Boolean
        Return MyBase.Contains(Item)
    End Function

    Public Sub New()
        ' "Key" is passed to the base as the key member, which matches the entry's Key property
        ' set by the five-argument Add.
        MyBase.New("Key")
    End Sub

    Public Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub


    Public Function Add(ByVal SQL As String, ByVal XML As String, ByVal RestoreSQL As String, ByVal IncludeSearch As Boolean, ByVal ANDSQL As Boolean) As ZALRONIXSelectedSQL
        'Creates a new instance of ZALRONIXSelectedSQL object and a corresponding key
        Dim objZALRONIXSelectedSQL As ZALRONIXSelectedSQL = New ZALRONIXSelectedSQL
        With objZALRONIXSelectedSQL
            ' RestoreSQL is assigned before SQL on purpose. A non-empty RestoreSQL is kept as
            ' given, while an empty one lets the SQL setter derive it. For example, RestoreSQL ""
            ' with SQL "<SQL>x</SQL>" gives "<RestoreSQL>x</RestoreSQL>".
            .RestoreSQL = RestoreSQL                                    ' Restore SQL
            .SQL = SQL                                                  ' SQL Text Without Criteria
            .XML = XML                                                  ' XML with selected codes,MRC, and conversion factor
            .Include = IncludeSearch                                    ' Is it selectecd for searching
            .ANDSQL = ANDSQL                                            ' Or, And, Not And
            ' The key is built from the count before adding. With two items already stored, the
            ' new key is "Key3". Because keys depend on the count, a key generated after a removal
            ' can match one already in the collection.
            .Key = "Key" & MyBase.Count + 1
        End With
        MyBase.Add(objZALRONIXSelectedSQL)                                'Adds the value and the key to the collection
        Add = objZALRONIXSelectedSQL

    End Function

    ''' <summary>
    ''' Adds a blank entry under the caller's key. The entry's own Key property stays empty, and
    ''' sKey is read but not changed.
    ''' </summary>
    Public Function CollectionAddMethod(Optional ByRef sKey As String = "") As ZALRONIXSelectedSQL
        'Creates a new instance of ZALRONIXSelectedSQL object and a corresponding key
        Dim objZALRONIXSelectedSQL As ZALRONIXSelectedSQL = New ZALRONIXSelectedSQL
        MyBase.Add(objZALRONIXSelectedSQL, sKey)
        CollectionAddMethod = objZALRONIXSelectedSQL
    End Function

    Public Sub Delete(ByVal Index As Integer)
        ' Removes by numeric position.
        RemoveAt(Index)
    End Sub

    Public Sub Delete(ByVal Index As String)
        ' The string key is passed as Object, so the base RemoveAt overload that takes an Object
        ' receives it instead of the positional one.
        RemoveAt(CObj(Index))
    End Sub

    Public Sub Delete(ByVal Index As Object)
        ' Removes the given object through the base Remove, the same path used by Remove(Item).
        MyBase.Remove(Index)
    End Sub

    ''' <summary>
    ''' Reads List.Count, while the five-argument Add reads MyBase.Count when it builds keys.
    ''' </summary>
    Public Function Count() As Integer
        'Returns the number of items in the collection
        Count = List.Count
    End Function
End Class
