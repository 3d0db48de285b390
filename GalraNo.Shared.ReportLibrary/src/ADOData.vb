' Reads schema information for report stored procedures and views over either SqlClient or ODBC,
' with the provider chosen once in the constructor. Each public schema method branches on the
' connection type, gets a cached connection from the matching Connect function and passes it to a
' private overload that builds a command and returns the reader's GetSchemaTable result. Procedure
' column discovery first calls GetProcedureSchema to learn the parameters, then executes the
' procedure with placeholder arguments to read the shape of its first result set. View column
' discovery runs a SchemaOnly select. The list functions return open readers over the two name
' queries held in fields.
Option Explicit On
Option Strict Off

' This class part of TempTablePopulation Module to resolve stored procedure and view columns

Imports System.Data.SqlClient
Imports System.Data.Odbc

<Serializable()> _
Friend Class ADOData

    ''' <summary>
    ''' Connection string for every connection this instance opens; its form must suit the provider
    ''' picked by meConnType.
    ''' </summary>
    Private msConnString As String
    Private meConnType As ConnectionType

    ''' <summary>
    ''' Cached connections, created on first use by the Connect functions and kept open for reuse
    ''' across calls.
    ''' </summary>
    Private mobjConnODBC As OdbcConnection
    Private mobjConnSQL As SqlConnection

    ''' <summary>
    ''' Lists stored procedures whose names start with ngsprep, read from sysobjects and ordered by
    ''' name.
    ''' </summary>
    Private mstrSQLProcedureList As String = "Select so.name " & _
                                             "FROM sysobjects so " & _
                                             "WHERE so.type ='P' " & _
                                             "AND so.name like 'ngsprep%' " & _
                                             "Order By so.name"
    ''' <summary>
    ''' Same query for views (type V) whose names start with ngvwrep.
    ''' </summary>
    Private mstrSQLViewList As String = "Select so.name " & _
                                        "FROM sysobjects so " & _
                                        "WHERE so.type ='V' " & _
                                        "AND so.name like 'ngvwrep%' " & _
                                        "Order By so.name"
    Public Enum ConnectionType
        ODBCType
        SQLClientType
    End Enum

    Public Sub New(ByVal ConnString As String, ByVal eConnType As ConnectionType)
        msConnString = ConnString
        meConnType = eConnType
    End Sub

    ''' <summary>
    ''' Opens a fresh connection on first use or when the cached one is Closed or Broken; otherwise
    ''' the cached connection is returned as is.
    ''' </summary>
    Private Function SQL_Connect() As SqlConnection
        If mobjConnSQL Is Nothing Then
            mobjConnSQL = SQL_OpenConnection()
        ElseIf mobjConnSQL.State = ConnectionState.Broken Or _
            mobjConnSQL.State = ConnectionState.Closed Then
            mobjConnSQL = SQL_OpenConnection()
        End If
        Return mobjConnSQL
    End Function

    ''' <summary>
    ''' Opens at once, so a bad connection string or unreachable server surfaces as an exception
    ''' from whichever public method triggered the connect.
    ''' </summary>
    Private Function SQL_OpenConnection() As SqlConnection
        SQL_OpenConnection = New SqlConnection(msConnString)
        SQL_OpenConnection.Open()
    End Function

    ''' <summary>
    ''' ODBC counterpart of SQL_Connect, with the same reuse and reopen rules.
    ''' </summary>
    Private Function ODBC_Connect() As OdbcConnection
        If mobjConnODBC Is Nothing Then
            mobjConnODBC = ODBC_OpenConnection()
        ElseIf mobjConnODBC.State = ConnectionState.Broken Or _
            mobjConnODBC.State = ConnectionState.Closed Then
            mobjConnODBC = ODBC_OpenConnection()
        End If
        Return mobjConnODBC
    End Function


    Private Function ODBC_OpenConnection() As OdbcConnection
        ODBC_OpenConnection = New OdbcConnection(msConnString)
        ODBC_OpenConnection.Open()
    End Function

    ''' <summary>
    ''' Quotes each part of a (possibly owner qualified) object name as an identifier
    ''' </summary>
    Private Shared Function QuoteObjectName(ByVal sName As String) As String
        If String.IsNullOrEmpty(sName) Then Return sName
        ' Example: dbo.my]proc becomes [dbo].[my]]proc]; an already bracketed [dbo].[x] has its
        ' brackets trimmed first, so it comes out as [dbo].[x] again rather than doubly wrapped.
        Dim sParts() As String = sName.Split("."c)
        For iPart As Integer = 0 To sParts.Length - 1
            sParts(iPart) = "[" & sParts(iPart).Trim("["c, "]"c).Replace("]", "]]") & "]"
        Next
        Return String.Join(".", sParts)
    End Function

    Public Function GetProcedureSchema(ByVal ProcedureName As String) As DataTable
        ' Four restriction slots for the ProcedureParameters collection; only slot 2, the
        ' procedure name, is set, and the Nothing entries leave the other restrictions unfiltered.
        Dim ResType(3) As String
        Dim objConnSQL As SqlConnection
        Dim objConnODBC As OdbcConnection

        ResType(2) = ProcedureName
        ' Stays Nothing if meConnType holds neither enum value.
        GetProcedureSchema = Nothing

        If meConnType = ConnectionType.ODBCType Then
            objConnODBC = ODBC_Connect()
            GetProcedureSchema = objConnODBC.GetSchema("ProcedureParameters", ResType)
        ElseIf meConnType = ConnectionType.SQLClientType Then
            objConnSQL = SQL_Connect()
            GetProcedureSchema = objConnSQL.GetSchema("ProcedureParameters", ResType)
        End If

    End Function

    ''' <summary>
    ''' Create SQL or ODBC connection and open to pass to GetProcedureColumnSchema
    ''' </summary>
    ''' <param name="ProcedureName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProcedureColumnSchema(ByVal ProcedureName As String) As DataTable
        ' Returned empty if meConnType matches neither branch; the connection's static type
        ' selects the SqlClient or ODBC overload.
        Dim dTbl As New DataTable
        Dim conn As OdbcConnection

        If meConnType = ConnectionType.ODBCType Then
            conn = ODBC_Connect()
            dTbl = GetProcedureColumnSchema(conn, ProcedureName)

        ElseIf meConnType = ConnectionType.SQLClientType Then
            Dim conn2 As SqlConnection = SQL_Connect()
            dTbl = GetProcedureColumnSchema(conn2, ProcedureName)

        End If

        Return dTbl

    End Function

    ''' <summary>
    ''' Get ProcedureColumn Schema provided SQLClient Connection and Stored Procedure Name
    ''' Query the parameters to compose the query.
    ''' </summary>
    ''' <param name="conn">SqlConnection</param>
    ''' <param name="ProcedureName">Stored Procedure Name</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Private Function GetProcedureColumnSchema(ByVal conn As SqlConnection, ByVal ProcedureName As String) As DataTable
        ' sTypeName is never assigned, so each parameter is added with an empty string as its
        ' value, and the procedure runs with those placeholder arguments.
        Dim sTypeName As String = String.Empty
        Dim sColumnName As String = String.Empty
        Dim comm As New SqlCommand(ProcedureName, conn)
        comm.CommandType = CommandType.StoredProcedure
        ' Parameter names come from the PARAMETER_NAME column; one SqlParameter is added per
        ' schema row.
        Dim dtSchema As DataTable = GetProcedureSchema(ProcedureName)
        For Each row As DataRow In dtSchema.Rows
            For Each col As DataColumn In dtSchema.Columns
                If col.ColumnName = "PARAMETER_NAME" Then
                    sColumnName = row.Item(col).ToString
                    comm.Parameters.Add(New SqlParameter(sColumnName, sTypeName))
                End If
            Next
        Next

        Dim myReader As SqlDataReader
        ' Actually executes the procedure, so its side effects happen; SingleResult limits the
        ' reader to the first result set, whose column layout GetSchemaTable returns.
        myReader = comm.ExecuteReader(CommandBehavior.SingleResult)
        GetProcedureColumnSchema = myReader.GetSchemaTable
        myReader.Close()

    End Function
    ''' <summary>
    ''' Get ProcedureColumn Schema provided ODBC Connection and Stored Procedure Name
    ''' Query the parameters to compose the query.
    ''' </summary>
    ''' <param name="conn">OdbcConnection</param>
    ''' <param name="ProcedureName">Stored Procedure Name</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Private Function GetProcedureColumnSchema(ByVal conn As OdbcConnection, ByVal ProcedureName As String) As DataTable
        ' sParameter accumulates one ODBC placeholder per parameter row.
        Dim sTypeName As String = String.Empty
        Dim sColumnName As String = String.Empty
        Dim sParameter As String = String.Empty
        Dim comm As New OdbcCommand(ProcedureName, conn)
        comm.CommandType = CommandType.StoredProcedure
        ' The schema rows are read through COLUMN_NAME and TYPE_NAME; the @RETURN_VALUE row is
        ' skipped so it gets neither a placeholder nor a parameter.
        Dim dtSchema As DataTable = GetProcedureSchema(ProcedureName)
        For Each row As DataRow In dtSchema.Rows
            For Each col As DataColumn In dtSchema.Columns
                If col.ColumnName = "COLUMN_NAME" And row.Item(col).ToString <> "@RETURN_VALUE" Then
                    sColumnName = row.Item(col).ToString
                    sParameter = sParameter & " ?,"
                End If
                ' The parameter is added when TYPE_NAME is reached, using the name captured
                ' earlier in the same row, so this relies on COLUMN_NAME preceding TYPE_NAME in
                ' the schema's column order.
                If col.ColumnName = "TYPE_NAME" AndAlso row.Item("COLUMN_NAME").ToString <> "@RETURN_VALUE" Then
                    comm.Parameters.Add(New OdbcParameter(sColumnName, sTypeName))
                End If
            Next
        Next
        ' Example: two parameters give " ?, ?,"; the trailing comma is cut and parentheses added,
        ' making "( ?, ?)". With none, no parentheses are emitted.
        If sParameter.Length > 0 Then
            sParameter = sParameter.Substring(0, sParameter.Length - 1)
            sParameter = "(" & sParameter & ")"
        End If
        ' Builds ODBC call escape syntax such as {call [dbo].[ngsprepA]( ?, ?)}, replacing the
        ' text given to the command at construction.
        comm.CommandText = "{call " & QuoteObjectName(ProcedureName) & sParameter & "}"
        Dim myReader As OdbcDataReader
        ' As on the SqlClient path, this runs the procedure and keeps only the first result set's
        ' schema.
        myReader = comm.ExecuteReader(CommandBehavior.SingleResult)
        GetProcedureColumnSchema = myReader.GetSchemaTable
        myReader.Close()

    End Function

    ''' <summary>
    ''' The reader is returned open on the shared cached connection; closing it is left to the
    ''' caller.
    ''' </summary>
    Function GetProceduresListODBC() As OdbcDataReader
        Dim conn As OdbcConnection = ODBC_Connect()
        Dim oCmd As New OdbcCommand(mstrSQLProcedureList, conn)
        Dim OdbcDR As OdbcDataReader
        OdbcDR = oCmd.ExecuteReader()

        Return OdbcDR

    End Function
    ''' <summary>
    ''' Unless the connection string enables multiple active result sets, other commands on the
    ''' cached connection fail while this reader stays open.
    ''' </summary>
    Function GetProceduresListSQL() As SqlDataReader
        Dim conn As SqlConnection = SQL_Connect()
        Dim oCmd As New SqlCommand(mstrSQLProcedureList, conn)
        Dim SqlDR As SqlDataReader
        SqlDR = oCmd.ExecuteReader()

        Return SqlDR

    End Function


    ''' <summary>
    ''' Same as GetProceduresListODBC, over the view-name query.
    ''' </summary>
    Function GetViewListODBC() As OdbcDataReader
        Dim conn As OdbcConnection = ODBC_Connect()
        Dim oCmd As New OdbcCommand(mstrSQLViewList, conn)
        Dim OdbcDR As OdbcDataReader
        OdbcDR = oCmd.ExecuteReader()

        Return OdbcDR

    End Function

    Function GetViewListSQL() As SqlDataReader
        Dim conn As SqlConnection = SQL_Connect()
        Dim oCmd As New SqlCommand(mstrSQLViewList, conn)
        Dim SqlDR As SqlDataReader
        SqlDR = oCmd.ExecuteReader()

        Return SqlDR

    End Function

    ''' <summary>
    ''' Dispatches to the provider-specific overload; returns an empty table if meConnType matches
    ''' neither branch.
    ''' </summary>
    Public Function GetViewColumnSchema(ByVal ViewName As String) As DataTable
        Dim dTbl As New DataTable
        Dim conn As OdbcConnection

        If meConnType = ConnectionType.ODBCType Then
            conn = ODBC_Connect()
            dTbl = GetViewColumnSchema(conn, ViewName)
        ElseIf meConnType = ConnectionType.SQLClientType Then
            Dim conn2 As SqlConnection = SQL_Connect()
            dTbl = GetViewColumnSchema(conn2, ViewName)
        End If

        Return dTbl

    End Function


    ''' <summary>
    ''' Get View Column Schema provided SQLClient Connection and View Name
    ''' </summary>
    ''' <param name="conn">SqlConnection</param>
    ''' <param name="ViewName">View Name</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Private Function GetViewColumnSchema(ByVal conn As SqlConnection, ByVal ViewName As String) As DataTable
        Dim comm As New SqlCommand
        comm.CommandType = CommandType.Text
        ' The view name passes through QuoteObjectName before being concatenated into the SELECT.
        comm.CommandText = "Select * from " & QuoteObjectName(ViewName)
        comm.Connection = conn

        Dim myReader As SqlDataReader
        ' SchemaOnly returns column metadata without fetching rows, so the view's size does not
        ' matter.
        myReader = comm.ExecuteReader(CommandBehavior.SchemaOnly)
        GetViewColumnSchema = myReader.GetSchemaTable
        myReader.Close()

    End Function

    ''' <summary>
    ''' Get View Column Schema provided ODBC Connection and View Name
    ''' </summary>
    ''' <param name="conn">OdbcConnection</param>
    ''' <param name="ViewName">View Name</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Private Function GetViewColumnSchema(ByVal conn As OdbcConnection, ByVal ViewName As String) As DataTable
        Dim comm As New OdbcCommand
        comm.CommandType = CommandType.Text
        comm.CommandText = "Select * from " & QuoteObjectName(ViewName)
        comm.Connection = conn

        Dim myReader As OdbcDataReader
        ' Same SchemaOnly technique over ODBC.
        myReader = comm.ExecuteReader(CommandBehavior.SchemaOnly)
        GetViewColumnSchema = myReader.GetSchemaTable
        myReader.Close()

    End Function

End Class
