' Holds the serializable descriptions that this ODBC component passes around for a database call,
' with all values kept as strings. MITAREXProcedure carries the SQL text, a procedure name, a
' parameter-list string and a collection of MITAREXProcedureParm objects keyed by parameter name.
' AddParmObject, AddParmVar and CopyParm each build a new parameter and add it to that collection.
' AddParmObject and AddParmVar turn the input into a formatted value string as they add it.
' MITAREXTransTSType is exposed to COM and bundles SQL, table, where clause, timestamp, user,
' signature, row counts, an isolation level and one MITAREXProcedure. Each class's Init resets its
' state for reuse. Option Strict Off is what lets AddParmVar read .Text late-bound and convert an
' Object straight to String.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc

#Region "Imported DLLs"
#End Region 'Imported DLLs

#Region "Public Parameters"
#End Region 'Public Parameters

#Region "Public Structures"
<Serializable()> Public Class MITAREXProcedure
    Private msSql As String
    ''' <summary>
    ''' Neither Init nor InitParms clears this field, so a value set here survives a reset; only the
    ''' constructor starts it as String.Empty.
    ''' </summary>
    Private msParmList As String
    Private msProcedureName As String

    ''' <summary>
    ''' The constructor creates this collection and Init or InitParms replaces it, so the add
    ''' methods can run without an Init call first. Every add method uses the parameter name as the
    ''' key.
    ''' </summary>
    Private mcolParms As Collections.ValueKeyCollection

#Region "Properties"
    Public Property Sql() As String
        Get
            Return msSql
        End Get
        Set(ByVal value As String)
            msSql = value
        End Set
    End Property

    Public Property ParmList() As String
        Get
            Return msParmList
        End Get
        Set(ByVal value As String)
            msParmList = value
        End Set
    End Property

    Public Property ProcedureName() As String
        Get
            Return msProcedureName
        End Get
        Set(ByVal value As String)
            msProcedureName = value
        End Set
    End Property

    ''' <summary>
    ''' The integer overload reads or replaces an entry by position, and the string overload by the
    ''' name used as the key when the parameter was added.
    ''' </summary>
    Default Public Property Parm(ByVal iIndex As Integer) As MITAREXProcedureParm
        Get
            Parm = mcolParms.Item(iIndex)
        End Get
        Set(ByVal value As MITAREXProcedureParm)
            mcolParms.Item(iIndex) = value
        End Set
    End Property

    Default Public Property Parm(ByVal sKey As String) As MITAREXProcedureParm
        Get
            Parm = mcolParms.Item(sKey)
        End Get
        Set(ByVal value As MITAREXProcedureParm)
            mcolParms.Item(sKey) = value
        End Set
    End Property
#End Region 'Properties

#Region "Public Procedures and Functions"
    ''' <summary>
    ''' The collection's count is narrowed to Short on return.
    ''' </summary>
    Public Function ParmCount() As Short
        ParmCount = mcolParms.Count
    End Function
    ''' <summary>
    ''' Replacing the collection drops all parameters. Parameter objects a caller still holds are
    ''' left untouched.
    ''' </summary>
    Public Sub Init()
        msSql = String.Empty
        msProcedureName = String.Empty
        mcolParms = New Collections.ValueKeyCollection
    End Sub
    ''' <summary>
    ''' Clears only the parameters and keeps the SQL text and procedure name, so the same call can
    ''' be rebuilt with new values.
    ''' </summary>
    Public Sub InitParms()
        mcolParms = New Collections.ValueKeyCollection
    End Sub
    ''' <summary>
    ''' When oInput is Nothing, ParmValue keeps its initial String.Empty. Otherwise GetControlData
    ''' converts the control or value, using iParmFormat. The format is recorded either way.
    ''' </summary>
    Public Sub AddParmObject(ByRef sParmName As String, Optional ByRef oInput As Object = Nothing, Optional ByRef iParmFormat As TransTypeFormat = TransTypeFormat.mmFormatText)
        Dim cParm As MITAREXProcedureParm

        cParm = New MITAREXProcedureParm

        cParm.ParmName = sParmName

        'can be passed as a control whole number, or string
        'must be cleaned up prior to initializing a parameter object by caller
        If oInput IsNot Nothing Then
            cParm.ParmValue = GetControlData(oInput, iParmFormat)
        End If

        cParm.ParmFormat = iParmFormat

        mcolParms.Add(cParm, sParmName)
    End Sub
    ''' <summary>
    ''' Unlike AddParmObject, the value is always run through quoting, so ParmValue ends up as text
    ''' ready to place into SQL.
    ''' </summary>
    Public Sub AddParmVar(ByVal sParmName As String, Optional ByVal inVal As Object = Nothing, Optional ByVal iParmFormat As TransTypeFormat = TransTypeFormat.mmFormatText)
        Dim cParm As MITAREXProcedureParm
        Dim sInput As String

        cParm = New MITAREXProcedureParm

        ' A TextBox contributes its Text. Any other value is converted implicitly to String, which
        ' relies on Option Strict Off.
        If TypeOf inVal Is System.Windows.Forms.TextBox Then sInput = inVal.Text Else sInput = inVal

        cParm.ParmName = sParmName
        ' The Oracle date formats take this path only when geDBMS is Oracle. The quoted input is
        ' wrapped in TO_DATE with a 24-hour mask, and the mmFormatBlanktoNull quoting rule is used
        ' instead of the parameter's own format.
        If (iParmFormat = TransTypeFormat.mmFormatOracleToDate24H) And (geDBMS = DBMSList.ngOracle) Then
            cParm.ParmValue = "TO_DATE(" & FormatQuotesBase(CheckSingleQuotes(sInput), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"
        ElseIf (iParmFormat = TransTypeFormat.mmFormatOracleToDate12H) And (geDBMS = DBMSList.ngOracle) Then
            cParm.ParmValue = "TO_DATE(" & FormatQuotesBase(CheckSingleQuotes(sInput), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
        Else
            ' This path formats the raw input, checks single quotes, then applies the quoting
            ' for the same iParmFormat, in that order. The Oracle branches above skip
            ' FormatBase.
            cParm.ParmValue = FormatQuotesBase(CheckSingleQuotes(FormatBase(sInput, iParmFormat, False)), iParmFormat)
        End If
        ' The requested format is stored even when an Oracle branch built the value, so readers
        ' see the format asked for, not the quoting rule actually used.
        cParm.ParmFormat = iParmFormat

        mcolParms.Add(cParm, sParmName)
    End Sub

    ''' <summary>
    ''' Builds a new parameter object field by field, so later changes to cInputParm do not reach
    ''' the copy. ParmBindColumn is not among the copied fields and stays 0 in the copy. The key is
    ''' the source's ParmName.
    ''' </summary>
    Public Sub CopyParm(ByVal cInputParm As MITAREXProcedureParm)
        Dim cParm As MITAREXProcedureParm

        cParm = New MITAREXProcedureParm

        With cParm
            .ParmName = cInputParm.ParmName
            .ParmValue = cInputParm.ParmValue
            .ParmLength = cInputParm.ParmLength
            .ParmType = cInputParm.ParmType
            .ParmSQLDataType = cInputParm.ParmSQLDataType
            .ParmDirection = cInputParm.ParmDirection
            .ParmFormat = cInputParm.ParmFormat
            .ParmDefault = cInputParm.ParmDefault
            .ParmScale = cInputParm.ParmScale
        End With

        mcolParms.Add(cParm, cParm.ParmName)
    End Sub
#End Region 'Public Procedures and Functions

#Region "Initialize"
    ''' <summary>
    ''' Starts every string as String.Empty and creates the parameter collection, so a new instance
    ''' can take parameters at once.
    ''' </summary>
    Public Sub New()
        msSql = String.Empty
        msParmList = String.Empty
        msProcedureName = String.Empty
        mcolParms = New Collections.ValueKeyCollection
    End Sub
#End Region 'Initialize
End Class

''' <summary>
''' A plain holder for one parameter. The name and value start as String.Empty, and the numeric and
''' enum fields start at their type defaults. When AddParmVar fills ParmValue, it holds
''' already-quoted SQL text, not the raw input.
''' </summary>
<Serializable()> Public Class MITAREXProcedureParm
    Private msParmName As String = String.Empty
    Private msParmValue As String = String.Empty
    Private mbParmDefault As Boolean
    Private meParmType As ParmType
    Private miParmSQLDataType As Short
    Private miParmBindColumn As Short
    Private miParmLength As Integer
    Private meParmDirection As ParmDirection
    Private meParmFormat As TransTypeFormat
    Private meParmScale As Short

    Public Property ParmName() As String
        Get
            Return msParmName
        End Get
        Set(ByVal value As String)
            msParmName = value
        End Set
    End Property

    Public Property ParmValue() As String
        Get
            Return msParmValue
        End Get
        Set(ByVal value As String)
            msParmValue = value
        End Set
    End Property

    Public Property ParmDefault() As Boolean
        Get
            Return mbParmDefault
        End Get
        Set(ByVal value As Boolean)
            mbParmDefault = value
        End Set
    End Property

    Public Property ParmType() As ParmType
        Get
            Return meParmType
        End Get
        Set(ByVal value As ParmType)
            meParmType = value
        End Set
    End Property

    Public Property ParmSQLDataType() As Short
        Get
            Return miParmSQLDataType
        End Get
        Set(ByVal value As Short)
            miParmSQLDataType = value
        End Set
    End Property

    Public Property ParmBindColumn() As Short
        Get
            Return miParmBindColumn
        End Get
        Set(ByVal value As Short)
            miParmBindColumn = value
        End Set
    End Property

    Public Property ParmLength() As Integer
        Get
            Return miParmLength
        End Get
        Set(ByVal value As Integer)
            miParmLength = value
        End Set
    End Property

    Public Property ParmDirection() As ParmDirection
        Get
            Return meParmDirection
        End Get
        Set(ByVal value As ParmDirection)
            meParmDirection = value
        End Set
    End Property

    Public Property ParmFormat() As TransTypeFormat
        Get
            Return meParmFormat
        End Get
        Set(ByVal value As TransTypeFormat)
            meParmFormat = value
        End Set
    End Property

    Public Property ParmScale() As Short
        Get
            Return meParmScale
        End Get
        Set(ByVal value As Short)
            meParmScale = value
        End Set
    End Property
End Class

''' <summary>
''' ComClass uses the three GUID constants below as the COM class, interface and events identifiers.
''' Changing them changes the identity that COM clients bind to.
''' </summary>
<Serializable()> <ComClass(MITAREXTransTSType.ClassId, MITAREXTransTSType.InterfaceId, MITAREXTransTSType.EventsId)> _
Public Class MITAREXTransTSType

    Public Const ClassId As String = "D1A7A823-B8B0-4812-9FF1-B968E7700633"
    Public Const InterfaceId As String = "BC015EEA-1B7F-43F8-A443-A2B5362E39EE"
    Public Const EventsId As String = "FF02CD89-31AD-4696-A217-036D117B2988"

    Private msSql As String = String.Empty
    Private msTable As String = String.Empty
    Private msWhere As String = String.Empty
    Private msTimestamp As String = String.Empty
    Private msUser As String = String.Empty
    Private meSignature As SignatureFormat
    Private miRows As Integer
    Private msSaveTimestamp As String = String.Empty
    Private miSaveRows As Integer
    ''' <summary>
    ''' Created with the instance, so Procedure is not Nothing unless the setter assigns Nothing.
    ''' Init calls mcProcedure.Init, which needs a non-Nothing object.
    ''' </summary>
    Private mcProcedure As New MITAREXProcedure
    ''' <summary>
    ''' Starts as ReadCommitted, and Init restores that value.
    ''' </summary>
    Private mISO As IsolationLevel = IsolationLevel.ReadCommitted

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property SetIsolationLevel() As IsolationLevel
        Get
            Return mISO
        End Get
        Set(ByVal value As IsolationLevel)
            mISO = value
        End Set
    End Property

    Public Property SaveRows() As Integer
        Get
            Return miSaveRows
        End Get
        Set(ByVal value As Integer)
            miSaveRows = value
        End Set
    End Property

    Public Property Procedure() As MITAREXProcedure
        Get
            Return mcProcedure
        End Get
        Set(ByVal value As MITAREXProcedure)
            mcProcedure = value
        End Set
    End Property

    Public Property SaveTimestamp() As String
        Get
            Return msSaveTimestamp
        End Get
        Set(ByVal value As String)
            msSaveTimestamp = value
        End Set
    End Property

    Public Property Rows() As Integer
        Get
            Return miRows
        End Get
        Set(ByVal value As Integer)
            miRows = value
        End Set
    End Property

    Public Property Signature() As SignatureFormat
        Get
            Return meSignature
        End Get
        Set(ByVal value As SignatureFormat)
            meSignature = value
        End Set
    End Property

    Public Property User() As String
        Get
            Return msUser
        End Get
        Set(ByVal value As String)
            msUser = value
        End Set
    End Property

    Public Property Timestamp() As String
        Get
            Return msTimestamp
        End Get
        Set(ByVal value As String)
            msTimestamp = value
        End Set
    End Property

    Public Property Where() As String
        Get
            Return msWhere
        End Get
        Set(ByVal value As String)
            msWhere = value
        End Set
    End Property

    Public Property Table() As String
        Get
            Return msTable
        End Get
        Set(ByVal value As String)
            msTable = value
        End Set
    End Property

    Public Property Sql() As String
        Get
            Return msSql
        End Get
        Set(ByVal value As String)
            msSql = value
        End Set
    End Property

    ''' <summary>
    ''' Returns every field to its starting value and resets the contained procedure in place rather
    ''' than replacing it. Through MITAREXProcedure.Init, the procedure's ParmList is kept while its
    ''' SQL, name and parameters are cleared.
    ''' </summary>
    Public Sub Init()
        msSql = String.Empty
        msTable = String.Empty
        msWhere = String.Empty
        msTimestamp = String.Empty
        msUser = String.Empty
        meSignature = SignatureFormat.mmSigNone
        miRows = 0
        msSaveTimestamp = String.Empty
        miSaveRows = 0
        mcProcedure.Init()
        mISO = IsolationLevel.ReadCommitted
    End Sub
End Class
#End Region 'Public Structures

#Region "Public Constants"
#End Region 'Public Constants

#Region "Public Enumerations"
#End Region 'Public Enumerations

#Region "Public Variables"
#End Region 'Public Variables

#Region "Internal Constants"
#End Region 'Internal Constants

#Region "Internal Structures"
#End Region 'Internal Structures

#Region "Internal Variables"
#End Region 'Internal Variables
