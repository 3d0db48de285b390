' Holds the settings of one database request as a serializable, COM-visible object: SQL pieces
' (table, columns, values, where, order by), display metadata, row and subset counters, and five
' per-column arrays of 411 slots each. Most properties only store and return a field. The Table
' and Trans setters rewrite their input when the global geDBMS is Oracle, removing NOLOCK hints
' and everything from a TOP clause on. geDBMS is read only when a value is assigned, so a later
' change of DBMS does not re-filter values already stored. Init returns an instance to its empty
' state, and CopyTrans fills one instance from another field by field.
Option Strict Off
Option Explicit On
''' <summary>
''' The three GUIDs below fix this class's COM identity, so changing any of them breaks COM clients
''' that registered the old IDs. Serializable covers every field, so MITAREXProcedure must also be
''' serializable or serialization throws.
''' </summary>
<Serializable(), ComClass(MITAREXTransType.ClassId, MITAREXTransType.InterfaceId, MITAREXTransType.EventsId)> Public Class MITAREXTransType

    Public Const ClassId As String = "383CE751-FA08-44A6-AD0F-A059F08FD46F"
    Public Const InterfaceId As String = "B11FD1A9-8152-4C09-8874-13307DD4D941"
    Public Const EventsId As String = "4AAE4CBC-65AE-45BC-BDD3-E9AA2F3391EF"

    ''' <summary>
    ''' String fields start as String.Empty rather than Nothing, so each string getter returns an
    ''' empty string until a caller assigns something else, including Nothing.
    ''' </summary>
    Private msTrans As String = String.Empty
    Private msTable As String = String.Empty
    Private msColumns As String = String.Empty
    Private msValues As String = String.Empty
    Private msWhere As String = String.Empty
    Private msOrderBy As String = String.Empty
    Private msColNames As String = String.Empty
    Private msColWidths As String = String.Empty
    Private msTimestamp As String = String.Empty

    Private msTimestamp2 As String = String.Empty
    ''' <summary>
    ''' Until Init runs, this holds the enum's zero value; Init sets it to mmSigNone explicitly.
    ''' </summary>
    Private meSignature As SignatureFormat
    Private msVarColumns As String = String.Empty
    Private mlMaxRecords As Integer
    Private msTransSet As String = String.Empty
    Private msSql As String = String.Empty
    Private miBlankCol As Short
    Private miGenSQL As Short
    Private msRowCol As String = String.Empty
    Private miDBSys As Short
    Private mlRows As Integer
    Private miCols As Short
    Private miSpecial As Short
    Private mbPreCount As Boolean
    Private mlPreCountRows As Integer
    Private mbShowStatus As Boolean
    Private mbSubset As Boolean
    Private mlSubsetInc As Integer
    Private miSubsetPass As Short
    Private mbSubsetLast As Boolean
    Private miNativeCols As Short
    Private mbSetKey As Boolean
    Private miKeyColumn As Short
    ''' <summary>
    ''' Each array is declared with upper bound 410, so valid indexes are 0 through 410 (411 slots).
    ''' The indexed properties below pass iPos straight through with no range check, so any index
    ''' outside 0 to 410 throws IndexOutOfRangeException.
    ''' </summary>
    Private maiFormatCol(410) As Short
    Private masCodeListFile(410) As String
    Private maiCodeListFileFormat(410) As Short
    Private masVars(410) As String
    Private maiVarFormat(410) As Short
    Private msSetStr As String = String.Empty

    ''' <summary>
    ''' A fresh procedure object exists from construction, so Procedure is not Nothing unless a
    ''' caller assigns Nothing. Init replaces it with another new, initialized instance.
    ''' </summary>
    Private mcProcedure As New MITAREXProcedure


    ''' <summary>
    ''' The getter hands out the stored reference itself, so changes a caller makes through it are
    ''' seen by this object. Anything else holding the same procedure shares those changes too.
    ''' </summary>
    Public Property Procedure() As MITAREXProcedure
        Get
            Procedure = mcProcedure
        End Get
        Set(ByVal Value As MITAREXProcedure)
            mcProcedure = Value
        End Set
    End Property
    Public Property SetStr() As String
        Get
            SetStr = msSetStr
        End Get
        Set(ByVal Value As String)
            msSetStr = Value
        End Set
    End Property

    Public Property SetKey() As Boolean
        Get
            SetKey = mbSetKey
        End Get
        Set(ByVal Value As Boolean)
            mbSetKey = Value
        End Set
    End Property


    Public Property KeyColumn() As Short
        Get
            KeyColumn = miKeyColumn
        End Get
        Set(ByVal Value As Short)
            miKeyColumn = Value
        End Set
    End Property


    ''' <summary>
    ''' The value is kept in a Short array and converted to and from TransTypeFormat implicitly,
    ''' which Option Strict Off allows.
    ''' </summary>
    Public Property VarFormat(ByVal iPos As Short) As TransTypeFormat
        Get
            VarFormat = maiVarFormat(iPos)
        End Get
        Set(ByVal Value As TransTypeFormat)
            maiVarFormat(iPos) = Value
        End Set
    End Property

    Public Property Vars(ByVal iPos As Short) As String
        Get
            Vars = masVars(iPos)
        End Get
        Set(ByVal Value As String)
            masVars(iPos) = Value
        End Set
    End Property
    Public Property CodeListFile(ByVal iPos As Short) As String
        Get
            CodeListFile = masCodeListFile(iPos)
        End Get
        Set(ByVal Value As String)
            masCodeListFile(iPos) = Value
        End Set
    End Property

    Public Property CodeListFileFormat(ByVal iPos As Short) As TransTypeFormat
        Get
            CodeListFileFormat = maiCodeListFileFormat(iPos)
        End Get
        Set(ByVal Value As TransTypeFormat)
            maiCodeListFileFormat(iPos) = Value
        End Set
    End Property

    Public Property FormatCol(ByVal iPos As Short) As TransTypeFormat
        Get
            FormatCol = maiFormatCol(iPos)
        End Get
        Set(ByVal Value As TransTypeFormat)
            maiFormatCol(iPos) = Value
        End Set
    End Property

    Public Property NativeCols() As Short
        Get
            NativeCols = miNativeCols
        End Get
        Set(ByVal Value As Short)
            miNativeCols = Value
        End Set
    End Property

    Public Property SubsetLast() As Boolean
        Get
            SubsetLast = mbSubsetLast
        End Get
        Set(ByVal Value As Boolean)
            mbSubsetLast = Value
        End Set
    End Property

    Public Property SubsetPass() As Short
        Get
            SubsetPass = miSubsetPass
        End Get
        Set(ByVal Value As Short)
            miSubsetPass = Value
        End Set
    End Property

    Public Property SubsetInc() As Integer
        Get
            SubsetInc = mlSubsetInc
        End Get
        Set(ByVal Value As Integer)
            mlSubsetInc = Value
        End Set
    End Property

    Public Property Subset() As Boolean
        Get
            Subset = mbSubset
        End Get
        Set(ByVal Value As Boolean)
            mbSubset = Value
        End Set
    End Property

    Public Property ShowStatus() As Boolean
        Get
            ShowStatus = mbShowStatus
        End Get
        Set(ByVal Value As Boolean)
            mbShowStatus = Value
        End Set
    End Property

    Public Property PreCountRows() As Integer
        Get
            PreCountRows = mlPreCountRows
        End Get
        Set(ByVal Value As Integer)
            mlPreCountRows = Value
        End Set
    End Property

    Public Property PreCount() As Boolean
        Get
            PreCount = mbPreCount
        End Get
        Set(ByVal Value As Boolean)
            mbPreCount = Value
        End Set
    End Property

    Public Property Special() As Short
        Get
            Special = miSpecial
        End Get
        Set(ByVal Value As Short)
            miSpecial = Value
        End Set
    End Property

    Public Property Cols() As Short
        Get
            Cols = miCols
        End Get
        Set(ByVal Value As Short)
            miCols = Value
        End Set
    End Property

    Public Property Rows() As Integer
        Get
            Rows = mlRows
        End Get
        Set(ByVal Value As Integer)
            mlRows = Value
        End Set
    End Property

    Public Property DBSys() As Short
        Get
            DBSys = miDBSys
        End Get
        Set(ByVal Value As Short)
            miDBSys = Value
        End Set
    End Property

    Public Property RowCol() As String
        Get
            RowCol = msRowCol
        End Get
        Set(ByVal Value As String)
            msRowCol = Value
        End Set
    End Property

    Public Property GenSQL() As Short
        Get
            GenSQL = miGenSQL
        End Get
        Set(ByVal Value As Short)
            miGenSQL = Value
        End Set
    End Property

    Public Property BlankCol() As Short
        Get
            BlankCol = miBlankCol
        End Get
        Set(ByVal Value As Short)
            miBlankCol = Value
        End Set
    End Property

    Public Property Sql() As String
        Get
            Sql = msSql
        End Get
        Set(ByVal Value As String)
            msSql = Value
        End Set
    End Property

    Public Property TransSet() As String
        Get
            TransSet = msTransSet
        End Get
        Set(ByVal Value As String)
            msTransSet = Value
        End Set
    End Property

    Public Property MaxRecords() As Integer
        Get
            MaxRecords = mlMaxRecords
        End Get
        Set(ByVal Value As Integer)
            mlMaxRecords = Value
        End Set
    End Property

    Public Property VarColumns() As String
        Get
            VarColumns = msVarColumns
        End Get
        Set(ByVal Value As String)
            msVarColumns = Value
        End Set
    End Property

    Public Property Signature() As SignatureFormat
        Get
            Signature = meSignature
        End Get
        Set(ByVal Value As SignatureFormat)
            meSignature = Value
        End Set
    End Property

    Public Property Timestamp2() As String
        Get
            Timestamp2 = msTimestamp2
        End Get
        Set(ByVal Value As String)
            msTimestamp2 = Value
        End Set
    End Property

    Public Property Timestamp() As String
        Get
            Timestamp = msTimestamp
        End Get
        Set(ByVal Value As String)
            msTimestamp = Value
        End Set
    End Property

    Public Property ColWidths() As String
        Get
            ColWidths = msColWidths
        End Get
        Set(ByVal Value As String)
            msColWidths = Value
        End Set
    End Property

    Public Property ColNames() As String
        Get
            ColNames = msColNames
        End Get
        Set(ByVal Value As String)
            msColNames = Value
        End Set
    End Property

    Public Property OrderBy() As String
        Get
            OrderBy = msOrderBy
        End Get
        Set(ByVal Value As String)
            msOrderBy = Value
        End Set
    End Property

    Public Property Where() As String
        Get
            Where = msWhere
        End Get
        Set(ByVal Value As String)
            msWhere = Value
        End Set
    End Property

    Public Property Values() As String
        Get
            Values = msValues
        End Get
        Set(ByVal Value As String)
            msValues = Value
        End Set
    End Property

    Public Property Columns() As String
        Get
            Columns = msColumns
        End Get
        Set(ByVal Value As String)
            msColumns = Value
        End Set
    End Property

    Public Property Table() As String
        Get
            Table = msTable
        End Get
        Set(ByVal Value As String)
            ' With Option Strict Off, the Integer that InStr returns is narrowed into these Short
            ' variables.
            Dim iLoop, iPos As Short
            Dim sTempTable As String
            sTempTable = String.Empty
            ' Only the Oracle branch rewrites the text; for every other DBMS value the input is
            ' stored exactly as given.
            If geDBMS = DBMSList.ngOracle Then
                '******************************************************************************************
                '* Oracle does not have an equivalent "NOLOCK" command. It does have a like command, but
                '* if I change this in the generation of code list phrases (any phrase with a nested query)
                '* to change NOLOCK to the database specific locking command, then it blanks out the phrases
                '* in other areas besides the code lists when moving from SQL Server to Oracle. Rather than
                '* taking the time to figure it all out, this code simply strips out the NOLOCK stuff that
                '* may appear in the code list phrase and can be restored on a move back to SQL Server. I know
                '* it is lazy, but that is just the way that it goes...
                '******************************************************************************************
                sTempTable = Value
                ' A control flag of -1 keeps the loop running and 0 stops it. Each pass removes
                ' one occurrence and searches again from the start, so every " (NOLOCK)" is
                ' removed, however many there are.
                iLoop = -1
                Do
                    ' The search runs on an uppercased copy, so the hint is found in any letter
                    ' case, while the cut below is taken from the original text and keeps its
                    ' casing.
                    iPos = InStr(1, UCase(sTempTable), " (NOLOCK)", CompareMethod.Binary)
                    If iPos > 0 Then
                        ' Left keeps the text before the 9-character token and Right keeps what
                        ' follows it. For "T1 (NOLOCK) WHERE" (length 17), iPos is 3, Left(2)
                        ' gives "T1", and Right(17 - 3 - 8 = 6) gives " WHERE", which yields "T1
                        ' WHERE".
                        sTempTable = Left(sTempTable, iPos - 1) & Right(sTempTable, Len(sTempTable) - iPos - 8)
                    Else
                        iLoop = 0
                    End If
                Loop While iLoop <> 0

                ' This second pass catches hints written without a leading space. It runs after
                ' the spaced pass so that, in "T1 (NOLOCK) X", the space goes too. Run the other
                ' way round, the text would become "T1  X" with a doubled space.
                iLoop = -1
                Do
                    iPos = InStr(1, UCase(sTempTable), "(NOLOCK)", CompareMethod.Binary)
                    If iPos > 0 Then
                        ' This cut removes the 8-character token. For "T1(NOLOCK)" (length 10),
                        ' iPos is 3, Left(2) gives "T1", and Right(10 - 3 - 7 = 0) gives "", which
                        ' yields "T1".
                        sTempTable = Left(sTempTable, iPos - 1) & Right(sTempTable, Len(sTempTable) - iPos - 7)
                    Else
                        iLoop = 0
                    End If
                Loop While iLoop <> 0

                msTable = sTempTable
            Else
                msTable = Value
            End If
        End Set
    End Property

    Public Property Trans() As String
        Get
            Trans = msTrans
        End Get
        Set(ByVal Value As String)
            Dim iPos As Short
            If geDBMS = DBMSList.ngOracle Then
                ' * Oracle specific change (with the assumption the orig is with SQL Server)
                iPos = InStr(1, UCase(Value), " TOP ", CompareMethod.Binary)
                If iPos > 0 Then
                    msTrans = Left(Value, iPos - 1)
                Else
                    msTrans = Value
                End If
            Else
                msTrans = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Resets every scalar to empty, zero or False and the signature to mmSigNone. It also replaces
    ''' the procedure with a new instance, so a caller still holding the old procedure keeps it, but
    ''' this object no longer refers to it.
    ''' </summary>
    Public Sub Init()

        Dim iLoop As Short

        msTrans = String.Empty
        msTable = String.Empty
        msColumns = String.Empty
        msValues = String.Empty
        msWhere = String.Empty
        msOrderBy = String.Empty
        msColNames = String.Empty
        msColWidths = String.Empty
        msTimestamp = String.Empty
        msTimestamp2 = String.Empty
        mbSetKey = False
        miKeyColumn = 0
        meSignature = SignatureFormat.mmSigNone
        msVarColumns = String.Empty
        mlMaxRecords = 0
        msTransSet = String.Empty

        msSql = String.Empty
        miBlankCol = 0
        miGenSQL = 0
        msRowCol = String.Empty
        miDBSys = 0
        mlRows = 0
        miCols = 0
        miSpecial = 0
        mbPreCount = False
        mlPreCountRows = 0
        mbShowStatus = False
        mbSubset = False
        mlSubsetInc = 0

        miSubsetPass = 0
        mbSubsetLast = False

        miNativeCols = 0
        msSetStr = String.Empty
        mcProcedure = New MITAREXProcedure
        mcProcedure.Init()
        ' The loop covers all 411 slots, but slot 0 is cleared only in maiFormatCol. Slot 0 of the
        ' other four arrays keeps whatever was last assigned to it.
        For iLoop = 0 To 410
            If iLoop = 0 Then
                maiFormatCol(iLoop) = 0
            Else
                maiFormatCol(iLoop) = 0
                masCodeListFile(iLoop) = String.Empty
                masVars(iLoop) = String.Empty
                maiVarFormat(iLoop) = 0
                maiCodeListFileFormat(iLoop) = 0
            End If
        Next iLoop
    End Sub

    ''' <summary>
    ''' Copies through the source's public getters and writes this object's fields directly, so the
    ''' Oracle rewriting in the Table and Trans setters is not applied again. Values come across
    ''' exactly as the source stored them, whatever geDBMS is now. Passing Nothing throws
    ''' NullReferenceException on the first property read. The Procedure reference is not copied:
    ''' this object keeps its own.
    ''' </summary>
    Public Sub CopyTrans(ByVal oTrans As MITAREXTransType)
        Dim cTrans As MITAREXTransType = oTrans
        Dim iLoop As Short

        ' * copies all the properties from input to current object
        msTrans = cTrans.Trans
        msTable = cTrans.Table
        msColumns = cTrans.Columns
        msValues = cTrans.Values
        msWhere = cTrans.Where
        msOrderBy = cTrans.OrderBy
        msColNames = cTrans.ColNames
        msColWidths = cTrans.ColWidths
        msTimestamp = cTrans.Timestamp
        msTimestamp2 = cTrans.Timestamp2
        mbSetKey = cTrans.SetKey
        miKeyColumn = cTrans.KeyColumn
        meSignature = cTrans.Signature
        msVarColumns = cTrans.VarColumns
        mlMaxRecords = cTrans.MaxRecords
        msTransSet = cTrans.TransSet
        msSql = cTrans.Sql
        miBlankCol = cTrans.BlankCol
        miGenSQL = cTrans.GenSQL
        msRowCol = cTrans.RowCol
        miDBSys = cTrans.DBSys
        mlRows = cTrans.Rows
        miCols = cTrans.Cols
        miSpecial = cTrans.Special
        mbPreCount = cTrans.PreCount
        mlPreCountRows = cTrans.PreCountRows
        mbShowStatus = cTrans.ShowStatus
        mbSubset = cTrans.Subset
        mlSubsetInc = cTrans.SubsetInc
        miSubsetPass = cTrans.SubsetPass
        mbSubsetLast = cTrans.SubsetLast
        miNativeCols = cTrans.NativeCols
        msSetStr = cTrans.SetStr

        ' This matches Init's pattern: slot 0 is copied only for FormatCol, and slots 1 to 410 are
        ' copied for all five arrays. Slot 0 of the other four arrays keeps this object's previous
        ' value.
        For iLoop = 0 To 410
            If iLoop = 0 Then
                maiFormatCol(iLoop) = cTrans.FormatCol(iLoop)
            Else
                maiFormatCol(iLoop) = cTrans.FormatCol(iLoop)
                masCodeListFile(iLoop) = cTrans.CodeListFile(iLoop)
                masVars(iLoop) = cTrans.Vars(iLoop)
                maiVarFormat(iLoop) = cTrans.VarFormat(iLoop)
                maiCodeListFileFormat(iLoop) = cTrans.CodeListFileFormat(iLoop)
            End If
        Next iLoop

        ' This clears only the local variable; the caller's object is not changed.
        cTrans = Nothing
    End Sub

    ''' <summary>The FilterSQLType of a temp-table statement (082 Sql.General): 134 ReportSQL.mmReportStandardSQL.</summary>
    Public Const kSQLTypeTempTable As Byte = 1

End Class
