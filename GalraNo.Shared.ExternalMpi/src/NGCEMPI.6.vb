' Translates codes sent by an external system into internal master-list values (address type,
' country, county), checks whether a person was modified recently, and maps between external IDs
' and internal person IDs. Every method follows the same path: it fills a MITAREXTransType with
' the SELECT keyword, the joined tables, the columns and a WHERE clause, passes it to
' mcODBC.DBLoadArray inside mcMisc.Process, and reads saResults with the column as the first index
' and the row as the second, both starting at 1. The methods share the class fields
' msExternalSystemID, msUseQRFInd, mbExtMPI, msInterfaceType, msInputID and mlLastWriteCheck.
' Errors jump to PROC_ERR, which falls through to the PROC_EXIT cleanup.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Partial Public Class NGCEMPI

#Region "Private variables"


#End Region
    ''' <summary>
    ''' Updates both ByRef strings only when exactly one mapping row is found, so zero or several
    ''' matches leave the caller's values as they were. Because external_rec_id is the selected
    ''' column, sAddressTypeID ends up holding the external code whichever branch below matched.
    ''' </summary>
    Private Sub ConvertAddressType(ByRef sAddressType As String, ByRef sAddressTypeID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Short
        Dim sExtRecID As String = String.Empty

        saResults = Nothing
        ' The lookup runs only when the external MPI flag is set and msUseQRFInd is "Y". Otherwise
        ' the sub exits before any query and leaves all arguments untouched.
        If mbExtMPI And msUseQRFInd = "Y" Then
            sExtRecID = sAddressTypeID
        Else
            Exit Sub
        End If
        With cSelect
            .Init()
            .Trans = "SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table = .Table & " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id "
            .Table = .Table & " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id "
            .Columns = " external_rec_id, ml.mstr_list_item_desc "
            .Where = "where xt.code_type = 'address_type '"
            ' A value shorter than 36 characters is matched as an external code, and a longer one
            ' as an internal ID. For example, "H" has length 1, so it takes the external_rec_id
            ' branch.
            If sExtRecID.Length < 36 Then
                ' Doubling single quotes keeps the value inside its SQL string literal. Every
                ' other method here does the same.
                .Where = .Where & "AND xt.external_rec_id = '" & Replace(sExtRecID, "'", "''") & " '"
            Else
                .Where = .Where & "AND xt.internal_rec_id = '" & Replace(sExtRecID, "'", "''") & " ' "
            End If
            .Where = .Where & "AND xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'address_type' "
        End With
        ' lRows receives the row count that DBLoadArray reports, and the test below relies on it.
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, 0, lRows, Nothing))
        If lRows = 1 Then
            sAddressTypeID = saResults(1, 1)
            sAddressType = saResults(2, 1)
        End If
PROC_EXIT:
        saResults = Nothing
        Exit Sub

PROC_ERR:
        cSelect = Nothing
        GoTo PROC_EXIT
    End Sub
    ''' <summary>
    ''' Unlike the address-type lookup, this one is not gated by the QRF flag. It matches only on
    ''' external_rec_id and returns the internal ID together with its description.
    ''' </summary>
    Private Sub ConvertCountry(ByVal sRawCountry As String, ByRef sCountry As String, ByRef sCountryID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Short

        saResults = Nothing

        With cSelect
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table = .Table & " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table = .Table & " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'country' and xt.external_rec_id = '" & Replace(sRawCountry, "'", "''") & "' "
            .Where = .Where & " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "'"

        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, 0, lRows, Nothing))

        If lRows = 1 Then
            sCountryID = saResults(1, 1)
            sCountry = saResults(2, 1)
        End If
PROC_EXIT:
        saResults = Nothing
        Exit Sub

PROC_ERR:
        cSelect = Nothing
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Works the same way as ConvertCountry, but with code_type 'county'. A result is taken only
    ''' when the match is unique.
    ''' </summary>
    Private Sub ConvertCounty(ByVal sRawCounty As String, ByRef sCounty As String, ByRef sCountyID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Short

        saResults = Nothing

        With cSelect
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table = .Table & " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table = .Table & " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'county' and xt.external_rec_id = '" & Replace(sRawCounty, "'", "''") & "' "
            .Where = .Where & " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "'"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, 0, lRows, Nothing))

        If lRows = 1 Then
            sCountyID = saResults(1, 1)
            sCounty = saResults(2, 1)
        End If
PROC_EXIT:
        saResults = Nothing
        Exit Sub

PROC_ERR:
        cSelect = Nothing
        GoTo PROC_EXIT
    End Sub
    ''' <summary>
    ''' Returns 0 when the check is disabled (mlLastWriteCheck = 0), when there is no msInputID, or
    ''' when an error happens before the count is assigned. Otherwise it returns the number of xref
    ''' rows whose person was modified less than mlLastWriteCheck seconds ago.
    ''' </summary>
    Private Function RecentWrites() As Integer
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Short
        Dim lReturnRows As Integer
        Dim iSeconds As Integer = 0
        saResults = Nothing
        If mlLastWriteCheck = 0 OrElse String.IsNullOrEmpty(msInputID) = True Then GoTo PROC_EXIT
        With cSelect
            .Init()
            .Trans = " SELECT "
            .Table = " person pe inner join person_external_xref pex on pex.person_id = pe.person_id "
            .Columns = " DateDiff(ms, pe.modify_timestamp, getdate()) "
            ' The filter compares in seconds, while the selected column is in milliseconds. For
            ' example, with mlLastWriteCheck = 5 and a modification 2 seconds ago, DateDiff(ss) =
            ' 2 is under 5, so the row is returned.
            .Where = " Where DateDiff(ss, pe.modify_timestamp, getdate()) <  " & mlLastWriteCheck
            .Where = .Where & " and pex.external_id = '" & Replace(msInputID, "'", "''") & "' "
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, 0, lReturnRows, Nothing))

        If lReturnRows > 0 Then
            ' The return value is the row count, not the elapsed time. Callers should treat any
            ' nonzero value as meaning a recent write was found.
            iSeconds = lReturnRows

            LogEvent(TypeName(Me), "RecentWrites", "Prevented EAD read- EEID: " & msInputID & " Seconds: " & saResults(1, 1) & " ")


        End If
PROC_EXIT:
        cSelect = Nothing
        saResults = Nothing
        Return iSeconds

PROC_ERR:
        GoTo PROC_EXIT
    End Function
    ''' <summary>
    ''' Returns the person_id of the first matching row. It returns vbNullString when sEEID is blank
    ''' or nothing matches, and the function's default Nothing if an error occurs before the result
    ''' is assigned.
    ''' </summary>
    Public Function GetPersonIDFromEEID(ByVal sEEID As String) As String
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Integer
        Dim iStartRow As Integer
        Dim lReturnRows As Long
        Dim lErrNumber As Long
        Dim sErrDescription As String

        saResults = Nothing

        ' Comparing with Nothing treats an empty string as Nothing, so a blank or all-space EEID
        ' skips the query. lReturnRows then stays 0.
        If Trim(sEEID) <> Nothing Then

            With cSelect
                .Init()
                .Trans = "SELECT"
                .Table = " person_external_xref pex inner join external_system es  "
                .Table = .Table & " ON es.external_system_id = pex.external_system_id "
                ' The external system is chosen in the join condition. With the QRF flag it comes
                ' from msInterfaceType, and otherwise a fixed system name is used.
                If msUseQRFInd = "Y" Then 'QRF change
                    .Table = .Table & " AND external_system_name = '" & Replace(msInterfaceType, "'", "''") & "' "
                Else
                    .Table = .Table & " AND external_system_name = 'Siemens' "
                End If
                .Columns = "person_id"
                .Where = "WHERE external_id = '" & Replace(sEEID, "'", "''") & "'"
            End With

            ' iStartRow is never assigned, so 0 is passed as the start row, matching the other
            ' lookups.
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, iStartRow, lReturnRows, Nothing))
        End If

        If lReturnRows > 0 Then
            GetPersonIDFromEEID = saResults(1, 1)
        Else
            GetPersonIDFromEEID = vbNullString
        End If

PROC_EXIT:
        saResults = Nothing
        cSelect = Nothing
        Exit Function

PROC_ERR:
        lErrNumber = Err.Number
        sErrDescription = Err.Description
        ' The error is reported through MMErrorMsg and also logged, then cleanup runs. The
        ' captured number and description are kept because the first call receives Err itself.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPersonIDFromEEID")
        LogEvent(TypeName(Me), "GetExternalID", "Error in GetPersonIDFromEEID: " & lErrNumber & " - " & sErrDescription)
        GoTo PROC_EXIT

    End Function
    ''' <summary>
    ''' Reverse of GetPersonIDFromEEID: it returns the external_id of the first row for this person
    ''' under the same system-name rule. It returns vbNullString when the ID is blank or unmatched.
    ''' </summary>
    Public Function GetExternalIDFromPersonID(ByVal sPersonID As String) As String
        On Error GoTo PROC_ERR

        Dim cSelect As New MITAREXTransType
        Dim saResults(,) As String
        Dim iReturn As Integer
        Dim iStartRow As Integer
        Dim lReturnRows As Long
        Dim lErrNumber As Long
        Dim sErrDescription As String

        saResults = Nothing

        If Trim(sPersonID) <> Nothing Then
            With cSelect
                .Init()
                .Trans = "SELECT"
                .Table = " person_external_xref pex inner join external_system es  "
                .Table = .Table & " ON es.external_system_id = pex.external_system_id "
                If msUseQRFInd = "Y" Then 'QRF change
                    .Table = .Table & " AND external_system_name = '" & Replace(msInterfaceType, "'", "''") & "' "
                Else
                    .Table = .Table & " AND external_system_name = 'Siemens' "
                End If
                .Columns = "external_id"
                .Where = "WHERE person_id = '" & Replace(sPersonID, "'", "''") & "'"
            End With

            ' If a person has several xref rows for the chosen system, only the first row returned
            ' is used.
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(cSelect, saResults, iStartRow, lReturnRows, Nothing))
        End If

        If lReturnRows > 0 Then
            GetExternalIDFromPersonID = saResults(1, 1)
        Else
            GetExternalIDFromPersonID = vbNullString
        End If

PROC_EXIT:
        saResults = Nothing
        cSelect = Nothing
        Exit Function

PROC_ERR:
        lErrNumber = Err.Number
        sErrDescription = Err.Description
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalIDFromPersonID")
        LogEvent(TypeName(Me), "GetExternalIDFromPersonID", "Error in GetExternalIDFromPersonID: " & lErrNumber & " - " & sErrDescription)
        GoTo PROC_EXIT

    End Function
End Class
