#Region " Imports "
Option Strict Off
Imports GalraNo.Epm.Components.FloatingStatus.FrmFloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports StrRepository = GalraNo.Epm.Components.App.StringRepository
Imports Microsoft.VisualBasic.Compatibility
#End Region

Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB

#Region " Declares "

#End Region

#Region "DBTransText"

    '*****************************************************************************************
    '*
    '*  Procedure: DBTransText used to do multiple varations of insert, update, delete transactions
    '*        using text replacment to over come the text field data limit for the field set to 255 or less
    '*
    '*      IN: oTrans      - Control object associated with this transaction
    '*          cTrans      - Transaction definition
    '*     OUT: cTrans.Sql  - SQL statement that resulted from this transaction
    '*          cTrans.Rows - Number of rows affected by this transaction
    '* RETURN:  -1    - SQL succeeded (or SQL generated only)
    '*          other - SQL failed
    '*
    '*****************************************************************************************
    Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short Implements INGEPMCDB.DBTransText
        '
        Dim lsSave As String = String.Empty
        Dim lsPrivateTrans As String = String.Empty
        Dim lsPTrans As String = String.Empty
        Dim lsText As String = String.Empty
        Dim lsSQL1 As String = String.Empty
        Dim lsDefault As String = String.Empty
        Dim lTS1 As New MITAREXTransTSType

        Dim liStrLen As Integer = 25601

        Dim liName As Integer
        Dim liRetCode As Short
        Dim liCount As Integer
        Dim liNum As Short
        Dim liColLen As Integer
        '   
        '   Handle Insert's
        '   

        Try

            System.Threading.Monitor.Enter(mobjLock)

            Select Case UCase(VB.Left(cTrans.Trans, 3))
                '
                Case "SEL", "SP_"
                    msBuff = New String(Chr(0), liStrLen)
                    lsPTrans = String.Empty
                    If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
                        lsPTrans = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) & "."
                        If VB.Left(lsPTrans, 3) = "{oj" Then
                            lsPTrans = Trim(modODBC.String_parse(lsPTrans, " ", 2, 2)) & "."
                        ElseIf InStr(1, lsPTrans, " ") > 0 Then
                            lsPTrans = Trim(modODBC.String_parse(lsPTrans, " ", 2, 2))
                        End If
                    End If
                    '
                    If VB.UCase(VB.Left(cTrans.Trans, 3)) = "SP_" Then
                        lsPrivateTrans = cTrans.Trans
                    Else
                        Select Case Me.meDBMS
                            Case DBMSList.ngSqlServer
                                lsPrivateTrans = cTrans.Trans & " " & cTrans.Columns & "," & lsPTrans & "modify_timestamp from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
                            Case Else
                                lsPrivateTrans = cTrans.Trans & " " & cTrans.Columns & "," & lsPTrans & "row_timestamp from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
                        End Select
                    End If
                    cTrans.Sql = lsPrivateTrans
                    If cTrans.GenSQL Then
                        Return -1
                    Else
                        '
                        liRetCode = Me.DBStartTrans(Me.macConstants(CInt(meConnectionID)).Hdbc, Me.macConstants(CInt(meConnectionID)).Hstmt, "DBTransText", lsPrivateTrans, liNum)
                        '
                        liName = Me.macConstants(CInt(meConnectionID)).Hstmt
                        '
                        If liRetCode <> -1 Then
                            ' Error or No Data Found on Fetch        
                            Return liRetCode
                        ElseIf SQLFetch(liName) = SQL_SUCCESS Then
                            liRetCode = Attempt(SQLGetData(liName, 1, 1, gsBuff.Value, 256, liColLen), "DBTransText SQLGetData", 1)
                            If liColLen > 0 Then
                                lsSave = Trim(VB.Left(gsBuff.Value, liColLen))
                            Else
                                lsSave = String.Empty
                            End If
                            liRetCode = Me.DBGetData(liName, lsDefault, 2, 53, Nothing)
                            liRetCode = Attempt(SQLGetData(liName, 3, 1, gsBuff.Value, 256, liColLen), "DBTransText SQLGetData", 1)
                            If liColLen > 0 Then
                                cTrans.Timestamp = Trim(VB.Left(gsBuff.Value, liColLen))
                            Else
                                cTrans.Timestamp = String.Empty
                            End If

                        End If
                        ' Free statement handle
                        liRetCode = Me.DBEndTrans(Me.macConstants(CInt(meConnectionID)).Hdbc, Me.macConstants(CInt(meConnectionID)).Hstmt, "DBTransText")
                        msBuff = String.Empty
                        If lsSave <> String.Empty Then
                            oTrans.Text = lsSave
                        Else
                            oTrans.Text = lsDefault
                        End If
                    End If
                Case "INS"
                    '
                    '   Construct Insert Statement
                    '
                    If UCase(VB.TypeName(oTrans)) = "TEXTBOX" Then lsText = oTrans.Text
                    '
                    If VB.Len(Trim(lsText)) > liStrLen Then
                        lsText = VB.Left(lsText, liStrLen) '25601
                    End If
                    If UCase(VB.TypeName(oTrans)) = "TEXTBOX" Then lsText = DBCheckSingleQuotes(lsText)
                    If VB.Len(Trim(lsText)) <= 255 Then
                        lsSQL1 = "'" & lsText & "',NULL"
                    Else
                        lsSQL1 = "'','" & lsText & "'"
                    End If

                    If cTrans.Signature = SignatureFormat.mmSigPartial Then
                        lsPrivateTrans = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & lsSQL1 & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                    ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                        lsPrivateTrans = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & lsSQL1 & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                    Else
                        lsPrivateTrans = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & lsSQL1 & ")"
                    End If
                    '
                    cTrans.Sql = lsPrivateTrans
                    If cTrans.GenSQL Then
                        Return -1
                    Else
                        liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                        If liRetCode = -1 Then
                            cTrans.Rows = liCount
                        Else
                            Return liRetCode
                        End If
                    End If
                Case "UPD"
                    '
                    '   Construct Update Statement
                    '
                    If UCase(VB.TypeName(oTrans)) = "TEXTBOX" Then lsText = oTrans.Text
                    '
                    If VB.Len(Trim(lsText)) > liStrLen Then
                        lsText = VB.Left(lsText, liStrLen)
                    End If
                    If UCase(VB.TypeName(oTrans)) = "TEXTBOX" Then lsText = DBCheckSingleQuotes(lsText)
                    If VB.Len(Trim(lsText)) <= 255 Then
                        lsSQL1 = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "='" & lsText & "'"

                    Else
                        lsSQL1 = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "='',"
                        lsSQL1 = lsSQL1 & Trim(modODBC.String_parse(cTrans.Columns, ",", 2, 2)) & "='" & lsText & "'"
                    End If
                    lsText = String.Empty
                    If cTrans.Signature <> SignatureFormat.mmSigNone Then
                        lsPrivateTrans = cTrans.Trans & " " & cTrans.Table & " Set " & lsSQL1 & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
                    Else
                        lsPrivateTrans = cTrans.Trans & " " & cTrans.Table & " Set " & lsSQL1 & cTrans.Where
                    End If
                    cTrans.Sql = lsPrivateTrans

                    If cTrans.GenSQL Then
                        Return -1
                    Else
                        If gbTSEnableFlag Then
                            If Trim(cTrans.Timestamp) <> String.Empty Then
                                lTS1.Table = cTrans.Table
                                lTS1.Where = cTrans.Where
                                '*  Check for any timestamp mismatch
                                liRetCode = DBGetTimeStamp(lTS1, "SINGLE")
                                If Trim(lTS1.Timestamp) = Trim(cTrans.Timestamp) Then
                                    liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                                Else
                                    liRetCode = -1500
                                End If
                            Else
                                liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                            End If
                        Else
                            liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                        End If

                        If liRetCode = -1 Then
                            cTrans.Rows = liCount
                        Else
                            Return liRetCode
                        End If
                    End If
                Case "DEL"
                    '   
                    '   Construct Delete
                    '   
                    lsPrivateTrans = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
                    cTrans.Sql = lsPrivateTrans

                    If cTrans.GenSQL Then
                        Return -1
                    Else
                        If gbTSEnableFlag Then
                            If Trim(cTrans.Timestamp) <> String.Empty Then
                                lTS1.Table = cTrans.Table
                                lTS1.Where = cTrans.Where
                                '*  Check for any timestamp mismatch
                                liRetCode = DBGetTimeStamp(lTS1, "SINGLE")
                                If Trim(lTS1.Timestamp) = Trim(cTrans.Timestamp) Then
                                    liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                                Else
                                    liRetCode = -1500
                                End If
                            Else
                                liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                            End If
                        Else
                            liRetCode = DBExecOne(lsPrivateTrans, liCount, True)
                        End If

                        If liRetCode = -1 Then
                            cTrans.Rows = liCount
                        Else
                            Return liRetCode
                        End If
                    End If
            End Select
        Catch
            liRetCode = 0
        Finally
            System.Threading.Monitor.Exit(mobjLock)
        End Try
        '
        Return liRetCode
        '
    End Function

    Private Function [ParseCount](ByVal sInput As String, ByVal sDelim As String) As Short

        Dim sReturn As Short
        Dim iPos As Short
        Do
            iPos = InStr(iPos + 1, sInput, sDelim)
            sReturn = sReturn + 1
        Loop Until iPos = 0
        ParseCount = sReturn

    End Function
#End Region

    Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer) Implements INGEPMCDB.DBMousePointer
        '*
        '*      NOTE: If we used a stack-like push/pop mechanism to control
        '*      global cursor state, it might be possible to just call:
        '*
        '*          'DBMousePointer gbShowDBMousePointer, vbhourglass'
        '*
        '*      at the
        '*      start of each database function, and
        '*
        '*          'DBMousePointer gbShowDBMousePointer, vbdefault'
        '*
        '*      at every possible return point in each database function, without
        '*      having to worry about the state at the time of entry into the
        '*      DB function.  This would have to be done using Win32 calls rather
        '*      than the ones available in VB.
        '*
        '
        On Error Resume Next
        If gbShowDBMousePointer Then

            If bMode Then
                If DBGlobals.giCursorsDeep = 0 Then
                    mpSaveCursor = System.Windows.Forms.Cursor.Current

                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                    gbDBProcessing = True
                End If
                DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep + 1
            Else
                DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep - 1
                If DBGlobals.giCursorsDeep = 0 Then
                    System.Windows.Forms.Cursor.Current = mpSaveCursor
                    gbDBProcessing = False
                End If
            End If

        End If
    End Sub

End Class
