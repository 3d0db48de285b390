Imports System.Drawing
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components

Imports System.Text.RegularExpressions
Imports System.IO
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile
Imports System.Data.SqlClient

Imports GalraNo.Core.Types
Imports GalraNo.Data.Sql


Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

#Region "Declarations and Events"
    Private mcMisc As MITAREXMisc
    Private mcApp As New MITAREXApp
    Private mcFloatingStatus As New MITAREXFloatingSts


    ''' <summary>
    ''' Bound 1 gives two slots, indexed by meConnectionID.
    ''' </summary>
    Private macConstants(1) As NGEPMCDBConstants
    Private msSaveLastSQL As String = String.Empty
    Private msBuff As String = String.Empty
#Region " Constant Tables "

    Private Shared masCodeTables(,) As String
    Private Shared matCTIndex() As MasterIndexType
    Private Shared masMasterLists(,) As String
    Private Shared matMLIndex() As MasterIndexType

    Private Shared msSaveTSCT As String = String.Empty
    Private Shared msSaveTSML As String = String.Empty
    Private Shared gobjSyncML As New Object
    Private Shared gobjSyncCT As New Object
    Private Shared gsServer As String = String.Empty
    Private Shared gsDBName As String = String.Empty

    Private Shared ReadOnly Property MasterLists As String(,)
        Get
            ' The lock covers only fetching the shared array reference. Callers get the shared
            ' array itself, and reads of its contents are not locked.
            SyncLock gobjSyncML
                Return masMasterLists
            End SyncLock
        End Get
    End Property

    Private Shared ReadOnly Property CodeTables As String(,)
        Get
            SyncLock gobjSyncCT
                Return masCodeTables
            End SyncLock
        End Get
    End Property


#End Region
#Region " Performance Globals "

    '** assigned keys settings
    Private msTempDirPath As String = String.Empty
    Private msDBName As String = String.Empty

    Private meDBMS As DBMSList = DBMSList.ngSqlServer
    Private msDBMSName As String = String.Empty
    Private msDBMSVersion As String = String.Empty
    Private msDBServer As String = String.Empty
    Private mlSessionID As Int32

    Private msAppName As String = String.Empty
    Private msError As String = String.Empty
    Private miLastExecManyErrorIndex As Integer


    Private msApptNbrLastModified As String = String.Empty
    Private msDocumentNbrLastModified As String = String.Empty
    Private msBatchNbrLastModified As String = String.Empty
    Private msDBLastDateTime As String = String.Empty
    Private msNowLastDateTime As String = String.Empty
    Private Shared mlCTTimer As Integer
    Private Shared mlMLTimer As Integer
    Private pMousePointer As Image = New Bitmap(1, 1)
    Private pSaveMouseIcon As Image = New Bitmap(1, 1)
    Private mbReportServer As Boolean
    Private mbReportServerSite As Boolean
    Private mbAsync As Boolean
    Private mbCheckAsync As Boolean

    Private msAppBuild As String = String.Empty
    Private mobjLock As New Object

    Private Const mmAssignedKeys As Short = 100
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 101 entries, 0 through mmAssignedKeys.
    ''' </summary>
    Private masAssignedKeys(mmAssignedKeys) As String
    Private miLastKeyPosition As Int16

    ' Key values
    Private Const ngUserKey As String = "AUUMLSUMSUAUA"
    Private Const ngPassKey As String = "UFUTUSCVUUKUGA"
    Private mcolDBColumns As New ValueKeyCollection

    Private matTableMaxLengths() As TableMaxLengthsType
    Private Const MAX_TABLES As Short = 35

    ' used to delimit a combobox with two columns of data
    Private Const COMBO_COL_DELIM As Short = 9

    Private Const DEVL_SHOW_SQL As Boolean = False
    Private Const DEVL_SHOW_ERROR As Boolean = False
    Private gbTSEnableFlag As Boolean

    Private Const ngComboDeselectItem As String = "<none>"
    '##############################################################

    Private Const ngNonCacheTempFilePrefix As String = "~TempNG"
    Private Const ngCacheTempFilePrefix As String = "~NG"
    Private Const ngImageCacheExt As String = "SAV"
    '################################################################

    Private Const ngStoredProcedureNullParm As String = "NULL"
    Private Const ngStoredProcedureIgnoreParm As String = "~"
    Private gsErrorLogfile As String = String.Empty

#End Region

#Region " DB Constants "

    Private gsTSUser As String = String.Empty
    Private gsComputerName As String = String.Empty
    Private gsUserName As String = String.Empty

    Private giLogoutMinutes As Short
    Private glLogoutTimer As Int32
    Private gbLogoutBypassFlag As Short
    Private gbShowDBMousePointer As Boolean
    Private gbLogSQLtoFile As Boolean
    Private gbDBProcessing As Boolean
    Private gbDBSubsetMode As Boolean
    Private mbEnableAutoCommit As Boolean
    Private miPreActionSelectedCount As Short

    Private CloseOnDisconnect As Boolean = False

    ''' <summary>
    ''' VB6 FixedLengthString pads or truncates every assignment to giBufflen (256) characters.
    ''' </summary>
    Private gsBuff As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(giBufflen)

    Private Const giBufflen As Short = 256
    Private _GalraNoDBClient As GalraNo.Data.DatabaseClient = Nothing
    Private _GalraNoReportServer As GalraNo.Data.DatabaseClient = Nothing

    Private mDbCommand As SqlClient.SqlCommand

#End Region


#Region " DB Variables "

    Private mDbReader As Object
    Private mDbTransaction As Object

#End Region

#End Region

#Region " Timestamp Constants "
    Private Const TIMESTAMP_INIT As String = "INIT"
    Private Const TIMESTAMP_NONE As String = "NONE"
    Private Const USE_SQL As Short = 2
#End Region

#Region " Error Constants "
    Private Const ngSPError As Int16 = 30000
    Private Const ERROR_DUPKEY As Int16 = 9
    Private Const ERROR_TIMESTAMP As Int16 = -1500
    Private Const ERROR_DEADLOCK As Int16 = 1205
    Private Const DBSYS_SKIP_MAX_LEN As Short = 10
#End Region

#Region " DBMS Constants "

    Private Const ngAccess As Short = 99

#End Region

#Region "Declarations"

    Private moParent As NGEPMCDB = Nothing
    Private malTempTables As New ArrayList

    Private msIniFileName As String = String.Empty
    Private msDSN As String = String.Empty
    Private mbKeepSessionAlive As Boolean = False
    Private mpSaveCursor As System.Windows.Forms.Cursor

#End Region

#Region " ADO declarations "


    Private mcolCachedProcedureParms As New ValueKeyCollection
    Private mcolProcedureIndex As New ValueKeyCollection

#End Region
#Region "Properties"

    Private gatBindParms() As BindParmType
    Private Const SPECIAL_INSERT_LISTBOX As Short = 10000

#End Region



    Private meConnectionID As ConnectionType

    Private meImageStorage As ImageStorageType
    Private msImageStorageDSN As String

    Private msUNCPath As String
    Private mbAltDSNFailed As Boolean


#Region " Private Subs "
    Public Sub New(oParent As NGEPMCDB)
        moParent = oParent
        meConnectionID = ConnectionType.ngConnectionPrimary
        mbAltDSNFailed = False
        mbEnableAutoCommit = False
        gbSuppressMessageBox = False

        ' Both slots are created up front so GetDatabaseClient can index either slot without a
        ' null check.
        macConstants(0) = New NGEPMCDBConstants
        macConstants(1) = New NGEPMCDBConstants
    End Sub


    Protected Overrides Sub Finalize()
        Try
            Dim sFile As String = String.Empty

            ' With no temp path set, or a missing folder, nothing is deleted.
            If (Not String.IsNullOrEmpty(msTempDirPath) AndAlso Directory.Exists(msTempDirPath)) Then
                ' Only "~TempNG" files are removed. Cached "~NG" files, including the image cache,
                ' stay in the folder.
                Dim files() As String = Directory.GetFiles(msTempDirPath, ngNonCacheTempFilePrefix & "*.*")
                For Each sFile In files
                    Try
                        ' A locked or already-deleted file is skipped so the remaining files are
                        ' still attempted.
                        File.Delete(sFile)
                    Catch
                    End Try
                Next
                sFile = Nothing
            End If
        Catch oex As Exception
            ' Exceptions are not propagated out of the finalizer.
        End Try
    End Sub


    Public Function GetDatabaseClient() As GalraNo.Data.DatabaseClient Implements INGEPMCDB.GetDatabaseClient
        Dim oRet As GalraNo.Data.DatabaseClient = Nothing

        ' One client is cached per connection slot. The first call for a slot creates the client,
        ' and later calls return that same instance.
        If (macConstants(meConnectionID).DbCLient Is Nothing) Then
            oRet = SetDatabaseClient(Nothing)
            macConstants(meConnectionID).DbCLient = oRet
        Else
            oRet = CType(macConstants(meConnectionID).DbCLient, GalraNo.Data.DatabaseClient)
        End If

        Return oRet
    End Function


    Public Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String Implements INGEPMCDB.CreateTempTableConversion
        '****  inputs  **** assumes DBLibObject collection is set
        '       sTableName  - Optional if wanting to create one, leave as empty string
        '       sTableNamePrefix
        sTableName = GetTempTableName(sTableName, sTableNamePrefix)

        '***  if DB Server, pass it over to the server side
        If (moParent.IsDistributed AndAlso moParent.IsServerSide() = False) Then
            Try ' capture a remote error
                ' The name is resolved locally first so the client and the server use the same
                ' table name. If the remote call fails, this instance switches to local mode and
                ' reinitialises, then builds the statement locally.
                moParent.RemoteDB.CreateTempTableConversion(sTableName, sTableNamePrefix)

            Catch oEx As System.Exception
                CheckRemotingException(oEx)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try

        End If

        '***  Add table to the temp table collection    
        malTempTables.Add(sTableName)

        '***  Start the create piece  ****
        If DBMS = DBMSList.ngOracle Then
            ' Oracle global temporary tables delete their rows on commit by default. Append
            ' CreateTempTableOnCommitPreserveRows after the column list to keep them.
            Return "CREATE GLOBAL TEMPORARY TABLE " & sTableName
        Else  ' Other DBMSs just create w/out special syntax
            Return "CREATE TABLE " & sTableName
        End If

    End Function


#End Region

#Region " DBMS to DBMS Conversion Subs  "

    Public Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String Implements INGEPMCDB.GetTempTableName

        '***  inputs  **** assumes DBLibObject collection is set
        '       sTableName  - Optional if wanting to create one, leave as empty string
        '       sTableNamePrefix

        '- check to see if table name is passed in.  If not create one
        If String.IsNullOrEmpty(sTableName) Then
            ' An empty name means the caller wants a generated one built from the prefix.
            sTableName = DBGetKey2(sTableNamePrefix)
        End If

        '***  Prefix needed arond temp tables for each DBMS. Check to see if its been attached here.
        If DBMS = DBMSList.ngSqlServer Then
            ' The "#" makes SQL Server create a session-local temporary table. The prefix check
            ' makes this call idempotent, so a name that already went through here is not prefixed
            ' twice.
            If Strings.Left(sTableName, 1) <> "#" Then
                sTableName = "#" & sTableName
            End If
        ElseIf DBMS = DBMSList.ngOracle Then
            '***  Oracle GLobal temp tables need be named starting with TT
            If Strings.Left(sTableName, 2) <> "TT" Then
                ' Oracle has no "#" form, so the "TT" prefix is used instead, with the same rule
                ' against adding it twice.
                sTableName = "TT" & sTableName
            End If
        End If

        GetTempTableName = sTableName

    End Function

    Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String Implements INGEPMCDB.OracleUpdateStatementConversion
        Dim iSourceEndPos As Short
        Dim iSrcStartPos As Short
        Dim iDestStartPos As Short
        Dim iSetPos As Short
        Dim iFromPos As Short
        '- sSourceFields - fields to be placed in subselect.  Set to source of statement for single update
        Dim sSourceFields As String = String.Empty
        Dim sDestFields As String = String.Empty
        Dim sResult As String = String.Empty
        Dim sUpdateClause As String = String.Empty

        '- format statment to be read
        If DBMS = DBMSList.ngOracle Then
            ' Line breaks are replaced by spaces, so the keyword searches below also match SET
            ' and FROM next to a line break.
            If (InStr(1, sUpdateStatement, vbCrLf) <> 0) Then
                sUpdateStatement = Replace(sUpdateStatement, vbCrLf, " ")
            End If

            '- all update statements must have the set follow the update and if there is to be any data
            '   transferred, it will need a where clause.  Decipher source and dest fields here
            iSetPos = InStr(1, UCase(sUpdateStatement), " SET ")
            ' The searches run on an upper-cased copy so the keywords match in any case. The
            ' positions found are then applied to the original string, which keeps its casing.
            iFromPos = InStr(1, UCase(sUpdateStatement), " FROM ")

            '- if there is no from clause there is no data transfer, so the statement must be a prewrite code
            If iSetPos = 0 Or iFromPos = 0 Then
                sResult = sUpdateStatement
                Return sResult
            End If

            '- get rid of the update clause
            sUpdateClause = Mid(sUpdateStatement, iSetPos + 5, iFromPos - (iSetPos + 5))

            '- loop thru set statement
            iSrcStartPos = 1
            iSourceEndPos = InStr(1, sUpdateClause, "=")
            ' Each "=" ends a destination column name, and that column's source expression runs to
            ' the next sDelimit. So the example yields destinations "a, b" and sources "s.x, s.y".
            Do While iSourceEndPos > 0

                '- add delimiter if needed
                If Len(sDestFields) > 0 Then
                    sDestFields = sDestFields & ", "
                End If
                sDestFields = sDestFields & Trim(Mid(sUpdateClause, iSrcStartPos, iSourceEndPos - iSrcStartPos))

                '- add delimiter if needed
                If Len(sSourceFields) > 0 Then
                    sSourceFields = sSourceFields & ", "
                End If
                iDestStartPos = InStr(iSourceEndPos, sUpdateClause, sDelimit)
                ' The last assignment has no trailing delimiter, so its source runs to the end of
                ' the clause. Resetting iDestStartPos makes the next "=" search start just past
                ' this "=".
                If iDestStartPos = 0 Then
                    sSourceFields += (Trim(Mid(sUpdateClause, iSourceEndPos + 1)))
                    iDestStartPos = iSourceEndPos
                Else
                    sSourceFields += (Trim(Mid(sUpdateClause, iSourceEndPos + 1, iDestStartPos - iSourceEndPos - 1)))
                End If

                iSrcStartPos = iDestStartPos + 1
                iSourceEndPos = InStr(iSrcStartPos, sUpdateClause, "=")
            Loop

            '- now put back together the statement
            If Len(sDestFields) > 0 And Len(sSourceFields) > 0 Then

                '- rebuild update statement 
                sResult = Mid(sUpdateStatement, 1, iSetPos - 1) & " SET  (" & sDestFields & ") = "
                sResult = sResult & "(SELECT " & sSourceFields & " " & Mid(sUpdateStatement, iFromPos) & ")"

                '- add where clause to correct and update on missing records
                sResult = sResult & " where exists (SELECT * " & Mid(sUpdateStatement, iFromPos) & ")"
            End If

        Else
            '- need to change the delimiters into commas since Oracle syntax differes from SQL server
            sResult = Replace(sUpdateStatement, sDelimit, ",")
        End If

        ' Under Oracle, if no "=" is found between SET and FROM, sResult is still empty at this
        ' point and an empty string is returned.
        Return sResult

    End Function

    Public Function CreateTempTableOnCommitPreserveRows() As String Implements INGEPMCDB.CreateTempTableOnCommitPreserveRows

        If DBMS = DBMSList.ngOracle Then
            Return (" ON COMMIT PRESERVE ROWS ")
        Else  ' Other DBMSs just create w/out special syntax
            Return String.Empty
        End If

    End Function


    Public Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String Implements INGEPMCDB.CreateIndexConversion
        Dim sTemp As String = String.Empty

        '****  inputs  **** assumes DBLibObject collection is set
        '       bUnique - true if index is unique
        '       bClustered - true if index is clustered

        '         Unique keyword needed, but clustered keyword is imcompletable on Access DB and acceptable in SQL
        '******************

        sTemp = "CREATE "

        ' Oracle has no CLUSTERED keyword, so bClustered is ignored here.
        If DBMS = DBMSList.ngOracle Then
            If bUnique = True Then
                sTemp = sTemp & "UNIQUE INDEX "
            Else  ' nonunique could be either clustered or not
                sTemp = sTemp & "INDEX "
            End If
        Else   ' Access and SQL code shares same syntax for index creation
            If bUnique = True Then sTemp = sTemp & "UNIQUE "
            If bClustered = True Then sTemp = sTemp & "CLUSTERED "
            sTemp = sTemp & "INDEX "
        End If

        Return sTemp

    End Function

    Public Function GetGUIDFunctionName() As String Implements INGEPMCDB.GetGUIDFunctionName

        '- returns the function name that creates a GUID in the back end

        Dim sRet As String = String.Empty

        Select Case DBMS
            Case DBMSList.ngSqlServer : sRet = "NEWID()"
            Case DBMSList.ngOracle : sRet = "fnGetGUID()"
            ' DBMSs other than SQL Server and Oracle get an empty string, so callers must not
            ' splice the result into SQL unchecked.
            Case Else : sRet = String.Empty
        End Select
        Return sRet

    End Function

    Public Function CreateGUID() As String Implements INGEPMCDB.CreateGUID

        'there is no GUID's in VBA, instead of wraping VB 6 API call the built in .NET version is used for the same purpose.

        Return Guid.NewGuid().ToString().Trim().ToUpper()

    End Function

    Public Sub DBAddComboDeselect(ByVal cCtrl As Object) Implements INGEPMCDB.DBAddComboDeselect

        '- adds the "none" item to the combobox in case user wants to deselect item
        cCtrl.ListItems.Add(, , ngComboDeselectItem, , , , , , )

    End Sub

    Public Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean Implements INGEPMCDB.DBCheckComboDeselect

        Dim bRet As Boolean

        ' Matching uses the run-time type name in upper case, so any other control type is never
        ' treated as deselected.
        Select Case TypeName(cCtrl).ToUpper.Replace("MITAREX", "NGEPMC")
            Case "SSCOMBOBOXEX", "NGEPMCCOMBOEX"
                Try
                    ' A blank first item also counts as deselecting. Any exception from a control
                    ' lacking these members is swallowed, and the method returns False.
                    If cCtrl.Text = ngComboDeselectItem OrElse
                        (cCtrl.ListIndex = 0 AndAlso
                         String.IsNullOrEmpty(cCtrl.Text)) Then
                        bRet = True
                        cCtrl.SelectedIndex = -1
                    End If
                Catch ex As Exception
                Finally
                End Try
            Case "COMBOBOX"
                If cCtrl.Text = ngComboDeselectItem Then
                    cCtrl.SelectedIndex = -1
                    cCtrl.Text = String.Empty
                    bRet = True
                End If
            Case Else
                bRet = False
        End Select

        Return bRet

    End Function

#End Region

End Class
