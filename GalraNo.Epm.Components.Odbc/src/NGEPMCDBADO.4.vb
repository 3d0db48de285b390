' Provides the transaction-ending, direct-SQL and row-count members of the ADO database class.
' Each public method first tries to forward the call to moParent.RemoteDB when the parent is
' distributed and running client-side. If that remote call throws, distribution is switched off
' and the environment is reinitialised, so the method and later calls use the local path instead.
' The local code shares the class's mDbTransaction, mDbReader, mDbCommand and connection state.
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Data
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

#Region " Member Variables "

#End Region   'Member Variables

#Region " Methods "

#Disable Warning BC40000 ' Type or member is obsolete
    Public Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short Implements INGEPMCDB.DBEndTrans
        ' Falls through to the local commit when the remote call fails, because IsDistributed has
        ' been set to False by then.
        If moParent.IsDistributed Then
            If Not moParent.IsServerSide Then
                Try
                    DBEndTrans = moParent.RemoteDB.DBEndTrans(Hdbc, Hstmt, sProc)
                    Exit Function
                Catch exh As System.Exception
                    CheckRemotingException(exh)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
        End If
        Try
            Dim rc As Short
            rc = -1
            ' A commit is attempted only for a local transaction that still has a connection. The
            ' reader is closed first because ADO.NET will not run another command on a connection
            ' that has an open DataReader.
            If Not mDbTransaction Is Nothing Then
                If Not mDbTransaction.Connection Is Nothing Then
                    If Not moParent.IsServerSide Then
                        Try
                            If (Not mDbReader Is Nothing AndAlso Not mDbReader.IsClosed) = True Then
                                mDbReader.Close()
                            End If
                            mDbTransaction.Commit()
                        Catch
                            mDbReader.Close()
                            mDbTransaction.Commit()
                        End Try
                    End If
                End If
            End If
            ' The connection is closed whether or not a commit ran. The method returns rc, which
            ' stays -1 on this path.
            Call CloseConnection()
            DBEndTrans = rc
        Catch
        End Try

        Exit Function
    End Function
#Enable Warning BC40000 ' Type or member is obsolete


#Disable Warning BC40000 ' Type or member is obsolete
    Public Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short Implements INGEPMCDB.DBExecDirect
#Enable Warning BC40000 ' Type or member is obsolete
        If moParent.IsDistributed Then
            If Not moParent.IsServerSide Then
                Try
                    Return moParent.RemoteDB.DBExecDirect(lHstmt, sSQL, sError)
                Catch exh As System.Exception
                    CheckRemotingException(exh)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
        End If
        Dim rc As Short
        rc = -1

        ' The SQL is first normalised by DBCheckSQL, then recorded for logging and set on
        ' mDbCommand after the connection is opened. msSaveLastSQL is cleared afterwards, while
        ' mcMisc.LastSQL keeps the text.
        sSQL = DBCheckSQL(sSQL)

        msSaveLastSQL = sSQL
        mcMisc.LastSQL = msSaveLastSQL
        Call OpenConnection()
        mDbCommand.CommandText = sSQL
        msSaveLastSQL = String.Empty
        DBExecDirect = rc
        Exit Function
    End Function

    ''' <summary>
    ''' Narrows DBRowCount's result to Short.
    ''' </summary>
    Private Function SqlDbRowCount(ByVal lHstmt As Integer) As Short
        Dim iReturn As Int32

        iReturn = DBRowCount(lHstmt)

        Return iReturn
    End Function

    Public Function DBRowCount(ByVal lHstmt As Integer) As Short Implements INGEPMCDB.DBRowCount
        Dim rc As Int32
        Dim iReturn, iTmp, Tmpiresult As Integer

        rc = -1
        On Error Resume Next
        If Not mDbReader Is Nothing Then
            ' Collapses RecordsAffected to a flag: a nonzero value such as 5 gives 1, and 0 gives
            ' 0.
            iReturn = IIf(mDbReader.RecordsAffected, 1, 0)
        Else
            iReturn = iTmp
        End If
        On Error GoTo 0

        ' When SQL logging is on, the count and rc are appended to allsql.log in the SQL log
        ' directory.
        If gbLogSQLtoFile Then
            Tmpiresult = mcMisc.WriteToLogFile((GetSQLLogDirectory() & "allsql.log"), "*** Rows affected = " & Trim(Str(iReturn)) & "; iRC = " & rc)
        End If
        If Err.Number <> 0 Then
            DBRowCount = -1
        Else
            DBRowCount = iReturn
        End If
        Exit Function
    End Function


#End Region ' Methods

End Class
