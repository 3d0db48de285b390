' Shared helpers for this component: id generation locally or from the database, next-number
' lookup, path and file checks, and wrappers that run SQL through NGEPMCDB. Each wrapper builds a
' MITAREXTransType and passes the call's result code to MITAREXMisc.Process. GetDataArray_ serves
' the GUID and next-number lookups. ExecuteManySQL_ runs the batch that ZENREROFields.Save builds.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports Microsoft.VisualBasic.Compatibility.VB6

Module modFunctions

    Private Const RPC_S_OK = 0
    Private Const RPC_S_UUID_LOCAL_ONLY = 1824
    Private Const RPC_S_UUID_NO_ADDRESS = 1739

    '----- Public Variables -----
    Public gsUser As String
    Public Const ngMessageBoxTitle As String = "GalraNo"
    ''' <summary>
    ''' Compared in ZENREROFields under Option Compare Text, so case does not matter. The id there has
    ''' already had its braces removed by FixGUID_.
    ''' </summary>
    Public Const ngMRNIndexTypeID As String = "F7178EAF-7263-4EA6-B5B3-6E33DA78E78D"

    Public Enum Attributes
        ngNone
        ngNumeric
        ngPhoneNumber
        ngSSN
        ngZip5
        ngZip9
        ngMoney
    End Enum

    ''' <summary>
    ''' Makes the id locally without the database, upper-cased in the hyphenated form with no
    ''' braces.
    ''' </summary>
    Public Function CreateGUID_() As String

        ' purpose : create a globally unique id

        CreateGUID_ = Guid.NewGuid.ToString.ToUpper

    End Function

    ''' <summary>
    ''' CreateField calls this for each new id, one database round trip per call.
    ''' </summary>
    Public Function GetGuid_(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB) As String
        ' generates the guid from the db, then parses out the {}
        GetGuid_ = FixGUID_(GetGUIDDB(oMisc, oODBC))
    End Function

    ''' <summary>
    ''' An empty first cell yields 1, and a value such as "41" is returned as 41. A non-numeric
    ''' value makes CInt raise.
    ''' </summary>
    Public Function GetNextNumber_(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sTable As String, ByVal sColumn As String) As Integer

        ' purpose : generate the next value in a table's column

        'Variable declarations
        Dim iCols As Short
        Dim lRows As Integer
        Dim arrData(,) As String

        Try
            ' Apostrophes in the table and column names are doubled so each stays one quoted
            ' argument.
            arrData = GetDataArray_(oMisc, oODBC, "ng_get_nextnumber '" & Replace(sTable, "'", "''") & "','" & Replace(sColumn, "'", "''") & "'", iCols, lRows)
            If String.IsNullOrEmpty(arrData(1, 1)) Then
                GetNextNumber_ = 1
            Else
                GetNextNumber_ = CInt(arrData(1, 1))
            End If
        Finally
            arrData = Nothing
        End Try
    End Function

    Private Function GetGUIDDB(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB) As String
        ' purpose : build a new guid

        'Variable declarations
        Dim lCols As Short
        Dim lRows As Integer
        Dim arrData(,) As String

        Try
            arrData = GetDataArray_(oMisc, oODBC, "ng_get_GUID", lCols, lRows)
            ' Only the first cell of the first row is used.
            Return arrData(1, 1)
        Finally
            arrData = Nothing
        End Try

    End Function

    ''' <summary>
    ''' For example, a path ending in "data" gets a backslash appended, while one already ending in
    ''' a backslash is returned unchanged.
    ''' </summary>
    Public Function FixPath_(ByVal sPath As String) As String

        ' purpose : append a \ to the path if it's not already there

        If Not sPath.EndsWith("\") Then
            FixPath_ = sPath & "\"
        Else
            FixPath_ = sPath
        End If

    End Function

    ''' <summary>
    ''' CreateDirectory also creates any missing parent folders, and its errors propagate to the
    ''' caller.
    ''' </summary>
    Public Function VerifyPath_(ByVal sPath As String, ByVal bCreate As Boolean) As Boolean
        ' purpose : if the path exists, return true   
        ' otherwise create the path if specified, then return true.
        '           if not specified, return false

        ' create the path if it doesn't exist
        If Not System.IO.Directory.Exists(sPath) Then
            If bCreate Then
                System.IO.Directory.CreateDirectory(sPath)
                VerifyPath_ = True
            Else
                VerifyPath_ = False
            End If
        Else
            VerifyPath_ = True
        End If

    End Function

    Public Function FileExists_(ByVal sFileName As String) As Boolean
        FileExists_ = System.IO.File.Exists(sFileName)
    End Function

    ''' <summary>
    ''' Files count as equal only when both exist with the same last write time and length; contents
    ''' are not compared. A file missing on either side returns False.
    ''' </summary>
    Public Function CompareFiles_(ByVal sPath1 As String, ByVal sPath2 As String, ByVal sFileName As String) As Boolean

        Dim bFile1Exists As Boolean
        Dim bFile2Exists As Boolean
        Dim oFileInfo1 As System.IO.FileInfo
        Dim oFileInfo2 As System.IO.FileInfo

        Try

            bFile1Exists = System.IO.File.Exists(sPath1 & "\" & sFileName)
            bFile2Exists = System.IO.File.Exists(sPath2 & "\" & sFileName)

            If bFile1Exists Then
                If bFile2Exists Then
                    oFileInfo1 = New System.IO.FileInfo(sPath1 & "\" & sFileName)
                    oFileInfo2 = New System.IO.FileInfo(sPath2 & "\" & sFileName)
                    If oFileInfo1.LastWriteTime = oFileInfo2.LastWriteTime AndAlso _
                       oFileInfo1.Length = oFileInfo2.Length Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If

            Return False

        Finally
            oFileInfo1 = Nothing
            oFileInfo2 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' aLongCols lists column numbers to load in full memo format. The result is a copy made with
    ''' Support.CopyArray, so clearing the local array in Finally leaves the returned one intact.
    ''' </summary>
    Public Function GetDataArray_(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sSQL As String, ByRef iCols As Short, ByRef lRows As Integer, Optional ByVal aLongCols() As Short = Nothing) As String(,)

        'Variable declarations
        Dim iRetVal As Short
        Dim arrData(,) As String
        Dim oTT As MITAREXTransType

        Try
            oTT = New MITAREXTransType
            Dim iEnd As Integer
            Dim iCtr As Integer

            With oTT
                .Init()
                If Not aLongCols Is Nothing Then
                    iEnd = UBound(aLongCols)
                    For iCtr = 0 To iEnd
                        .FormatCol(aLongCols(iCtr)) = TransTypeFormat.FMT_MEMO_FULL
                    Next
                End If
                .Trans = sSQL
            End With

            iRetVal = oMisc.Process(oODBC.DBLoadArray(oTT, arrData, iCols, lRows, Nothing))

            GetDataArray_ = CType(Support.CopyArray(arrData), String(,))
        Finally
            arrData = Nothing
            oTT = Nothing
        End Try
    End Function

    ''' <summary>
    ''' When a user id is given and the statement starts with UPDATE in any case, the moddate and
    ''' signature assignments are appended to its end. Such a statement must therefore end with its
    ''' SET list.
    ''' </summary>
    Public Sub ExecuteSqlStatement_(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sSQL As String, Optional ByVal sUserID As String = "")

        'Variable declarations
        Dim iRetVal As Short
        Dim arrParams() As Object
        Dim oTT As MITAREXTransType

        Try
            If Not String.IsNullOrEmpty(sUserID) Then
                If UCase(Left(sSQL, 6)) = "UPDATE" Then
                    sSQL &= ", moddate = GETDATE(), signature = '" & Replace(sUserID, "'", "''") & "'"
                End If
            End If
            oTT = New MITAREXTransType
            With oTT
                .Init()
                .Trans = sSQL
            End With
            ' arrParams is passed without values.
            iRetVal = oMisc.Process(oODBC.DBTransSingle(arrParams, oTT, Nothing))
        Finally
            arrParams = Nothing
            oTT = Nothing
        End Try
    End Sub

    Public Sub ExecuteManySQL_(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByRef asSql() As String)

        'Variable declarations
        Dim iRetVal As Short
        Dim asTransUnit() As MITAREXTransTSType
        Dim lNum As Integer

        'Build array of structures
        Try
            ReDim asTransUnit(0)
            For lNum = LBound(asSql) To UBound(asSql)
                ' The first pass grows the array from one element to two, so slot 0 never gets a
                ' statement. For example, three statements give an array of four, with elements 1
                ' to 3 holding the SQL in order.
                If UBound(asTransUnit) = 0 Then
                    ReDim asTransUnit(1)
                Else
                    ReDim Preserve asTransUnit(UBound(asTransUnit) + 1)
                End If
                Dim iReplace As Integer = UBound(asTransUnit)
                asTransUnit(iReplace) = New MITAREXTransTSType
                asTransUnit(iReplace).Sql = asSql(lNum)
            Next lNum

            iRetVal = oMisc.Process(oODBC.DBExecManyTS(asTransUnit, False, False))

        Finally
            asTransUnit = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes every brace, so "{AB-12}" becomes "AB-12"; Nothing or an empty string returns
    ''' Nothing rather than an empty string.
    ''' </summary>
    Public Function FixGUID_(ByVal sGuid As String) As String
        If Not String.IsNullOrEmpty(sGuid) Then
            Return sGuid.Replace("{", "").Replace("}", "")
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Save quotes this result and then replaces 'NULL' with a bare NULL.
    ''' </summary>
    Public Function CheckNull_(ByVal sString As String) As String

        ' purpose : return the string "NULL" if the string is empty

        If String.IsNullOrEmpty(sString) Then
            CheckNull_ = "NULL"
        Else
            CheckNull_ = sString
        End If

    End Function

End Module
