' Saves practice preferences and fills combo lists. The parameterless SaveResourcesInfo deletes
' the current practice's practice_resources rows and then calls its overload once for each of five
' modules. The overload inserts three URL rows and adds a history row only when a URL changed.
' SaveEligRefServiceCodes joins the checked service codes and spreads them over three columns,
' while the last two routines fill combo lists from code_tables and enterprise preferences. Every
' statement is built in the shared mcTrans and run through moTrans, so each build starts with
' Init.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.EMR.Data

#End Region

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

#Region "Variable Declaration"

#End Region

#Region "Save Procedures"

    'save resources URL
    Private Sub SaveResourcesInfo()

        Dim lRtn As Short
        Const lTRANS_CNT As Short = 6

        Dim sVars(2) As String
        Dim sMsg As String

        On Error GoTo ErrHandler

        'delete all the previous configuration information related to the resources
        With mcTrans
            .Init()
            .Trans = "delete"
            .Table = "practice_resources"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' "
        End With

        ' The delete must run before the five overload calls, because the overload inserts every
        ' URL row unconditionally and would otherwise add to rows from earlier saves.
        lRtn = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

        ' Each call pairs the edited grid table with the history table named after the same module
        ' enum value and passes that module's id.
        SaveResourcesInfo(dtResourcesDiagnosis, mdsResourcesHistory.Tables(PracticePreferences.ResourcesModules.Diagnosis.ToString), PracticePreferences.ResourcesModules.Diagnosis)
        SaveResourcesInfo(dtResourcesProcedure, mdsResourcesHistory.Tables(PracticePreferences.ResourcesModules.Procedure.ToString), PracticePreferences.ResourcesModules.Procedure)
        SaveResourcesInfo(dtResourcesMedication, mdsResourcesHistory.Tables(PracticePreferences.ResourcesModules.Medication.ToString), PracticePreferences.ResourcesModules.Medication)
        SaveResourcesInfo(dtResourcesLab, mdsResourcesHistory.Tables(PracticePreferences.ResourcesModules.Lab.ToString), PracticePreferences.ResourcesModules.Lab)
        SaveResourcesInfo(dtResourcesAllergy, mdsResourcesHistory.Tables(PracticePreferences.ResourcesModules.Allergy.ToString), PracticePreferences.ResourcesModules.Allergy)

' Both the normal path and the error handler end here.
Leave1:
        gcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        'Display the error message and clean up
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveResourcesInfo")
        GoTo Leave1
    End Sub
#End Region

    ''' <summary>
    ''' Walks rows 0 to 2 of the edited and history tables, so both tables need at least three rows;
    ''' otherwise the row index raises and control goes to the handler. The row position becomes
    ''' resource_id, so row 0 is saved as resource 1.
    ''' </summary>
    Private Sub SaveResourcesInfo(ByVal dt As DataTable, ByVal dtHistory As DataTable, ByVal moduleID As Short)

        Dim lRtn As Short
        Const lTRANS_CNT As Short = 3
        Dim lResourceId As Integer
        Dim index As Integer

        On Error GoTo ErrHandler

        For index = 0 To lTRANS_CNT - 1
            lResourceId = index + 1

            Dim oldValue As String
            Dim newValue As String

            ' A database null cell is not Nothing, and its ToString gives an empty string, so null
            ' URLs compare as "" either way.
            If (dt.Rows(index)("URL") Is Nothing) Then
                newValue = ""
            Else
                newValue = dt.Rows(index)("URL").ToString()
            End If


            If (dtHistory.Rows(index)("URL") Is Nothing) Then
                oldValue = ""
            Else
                oldValue = dtHistory.Rows(index)("URL").ToString()
            End If


            'save URL
            With mcTrans
                .Init()
                .Trans = "insert"
                .Table = "practice_resources"
                .VarColumns = "practice_id, module_id, resource_id, URL"
                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = moduleID
                .Vars(3) = lResourceId
                .Vars(4) = newValue
                .Signature = SignatureFormat.String
            End With
            ' Inserted even when unchanged, because the caller already deleted every resource row
            ' for the practice.
            lRtn = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

            'save the history data
            If newValue = oldValue Then Continue For

            ' Reached only when the URL differs. For example, old "" and new "x" adds a history
            ' row, while old "x" and new "x" was skipped by Continue For.
            With mcTrans
                .Init()
                .Trans = "insert"
                .Table = "practice_resources_history"
                .VarColumns = "uniq_hist_id, practice_id, module_id, resource_id, OLD_URL, NEW_URL"
                ' A fresh Guid gives each history row its own id, even for repeated changes to the
                ' same resource.
                .Vars(1) = Guid.NewGuid().ToString()
                .Vars(2) = gcMisc.PracticeID
                .Vars(3) = moduleID
                .Vars(4) = lResourceId
                .Vars(5) = oldValue
                .Vars(6) = newValue
                .Signature = SignatureFormat.String
            End With
            lRtn = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

        Next

Leave1:
        gcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        'Display the error message and clean up
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveResourcesInfo")
        GoTo Leave1
    End Sub

    ''' <summary>
    ''' Builds a semicolon-separated list from column 1 of each checked row and writes it to up to
    ''' three practice_misc columns. When nothing is checked, all three slots stay Nothing and the
    ''' update still runs.
    ''' </summary>
    Private Sub SaveEligRefServiceCodes()
        Const lTRANS_CNT As Short = 3
        Dim oServiceCodes(lTRANS_CNT - 1) As String
        Dim lRtn As Short
        Dim oData(,) As String
        Dim sMsg As String = String.Empty
        Dim lRow As Integer


        On Error GoTo ErrHandler

        ' msServiceCodes is a form field, so it is cleared here; otherwise it would keep appending
        ' to the codes from the previous save.
        msServiceCodes = String.Empty

        If lstListing.CheckedCount > 0 Then
            For lRow = 0 To lstListing.ListCount - 1
                If lstListing.Checked(lRow) Then
                    msServiceCodes = msServiceCodes & mclstListing.TextMatrix(lRow, 1) & ";"
                End If
            Next

            ' Drops the trailing separator, so codes A and B give "A;B;" and then "A;B". This runs
            ' only when at least one row is checked, so the length is at least 1.
            msServiceCodes = Strings.Left(msServiceCodes, msServiceCodes.Length - 1)
            oServiceCodes(0) = Strings.Left(msServiceCodes, 255)

            If msServiceCodes.Length > 255 Then
                ' Each column holds up to 255 characters. A 600-character list is stored as
                ' 255, 255 and 90 characters. The third part takes up to 255, and anything
                ' past character 765 is not saved.
                oServiceCodes(1) = Mid(msServiceCodes, 256, 255)

            End If
            ' Splits fall at fixed 255-character offsets, so one code can be cut across two
            ' columns.
            If msServiceCodes.Length > 510 Then
                oServiceCodes(2) = Mid(msServiceCodes, 511, 255)

            End If

        End If
        'save service codes
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .VarColumns = "elig_ref_service_codes_1, elig_ref_service_codes_2, elig_ref_service_codes_3"
            .Table = "practice_misc "
            ' This is an update only, so it changes nothing if the practice has no practice_misc
            ' row.
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "'"
            .Vars(1) = oServiceCodes(0)
            .Vars(2) = oServiceCodes(1)
            .Vars(3) = oServiceCodes(2)
        End With

        lRtn = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

Leave1:
        Erase oData

        gcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        'Display the error message and clean up
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveEligRefServiceCodes")
        GoTo Leave1
    End Sub
    ''' <summary>
    ''' Adds each code_tables entry of type sys_user_defs_2 to the third fee ticket user combo. It
    ''' has no error handler, so failures go to the caller.
    ''' </summary>
    Private Sub AddAdditionalCodeValues()
        Dim RptList(,) As String
        Dim quantity As Short
        Dim count As Integer
        Dim index As Integer
        Dim r As Short

        'load the code table values
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "description, code"
            .Table = "code_tables"
            .Where = "WHERE code_type = 'sys_user_defs_2'"
        End With

        r = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RptList, quantity, count))

        ' Array rows are 1-based: row 1 holds the description shown and row 2 the code stored with
        ' the item. A count of 0 adds nothing.
        For index = 1 To count
            cboFeeTicketUser(2).ListItems.Add(-1, Nothing, RptList(1, index), Nothing, Nothing, 0, False, True, RptList(2, index), Nothing)
        Next
        RptList = Nothing
    End Sub

    ''' <summary>
    ''' Loads the Merchant Processor vendors into the ComboEx from the enterprise preferences.
    ''' </summary>

    Private Sub LoadCCProcessorVendors()

        Dim aData(,) As String

        Try
            ' Clear list box
            cboProcessor.Clear()

            ' The blank entry with value "0" comes first, so the user can leave the processor
            ' unset.
            cboProcessor.ListItems.Add(0, Nothing, String.Empty, Nothing, Nothing, 0, False, True, "0", Nothing)
            ' Each processor is listed only when its Active preference is true, under its
            ' configured display name. The last argument is 1 for the first processor and 2 for
            ' the second.
            If CType(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.USAePayActive, False), Boolean) = True Then
                cboProcessor.ListItems.Add(-1, Nothing, CType(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.USAePayDisplayName, False), String), Nothing, Nothing, 0, False, True, Nothing, 1)
            End If

            If CType(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.TransFirstActive, False), Boolean) = True Then
                cboProcessor.ListItems.Add(-1, Nothing, CType(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.TransFirstDisplayName, False), String), Nothing, Nothing, 0, False, True, Nothing, 2)
            End If

            Return
        Catch ex As Exception
            ' Any failure ends loading quietly and keeps whatever entries were already added.
            Return
        Finally
            Erase aData
        End Try
    End Sub

End Class
