#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports Statements"

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base

#End Region

''' <summary>
''' Shared state and helpers for the eligibility and referral forms.
''' </summary>
Friend Module modEligRef

#Region "Declarations"

    ''' <summary>
    ''' Used by GetLocalDirectory when no local directory is configured. It already ends with a
    ''' backslash.
    ''' </summary>
    Const mmRequiredPath As String = "C:\GalraNo\"
    ''' <summary>
    ''' Global variables
    ''' </summary>
    ''' <remarks></remarks>
    ' The signature an update of a practice row carries (who changed it and when), and the date
    ' format a request's dates are written in (ccyymmdd, from the screen's mm/dd/ccyy).
    Public Const sieUpdate As GalraNo.Epm.Components.Odbc.SignatureFormat = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigPartial
    Public Const DBFormatDate As GalraNo.Epm.Components.Odbc.TransTypeFormat = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateBizDocsList
    Public msTransactionSuccessful As String
    Public miCPT4sAllowed As Short
    Public miDiagsAllowed As Short
    Public mbProcessEpmBatch As Boolean
    ''' <summary>
    ''' ANSI entry point. It fills lpBuffer and returns the path length, or 0 on failure.
    ''' </summary>
    Declare Function GetTempPath Lib "Kernel32" _
        Alias "GetTempPathA" _
        (ByVal nBufferLength As Integer, _
        ByVal lpBuffer As String) As Integer
    ''' <summary>
    ''' Form Pointers
    ''' </summary>
    ''' <remarks></remarks>
    Public mfrmNewReferralEntry As frmNewReferralEntry
    Public mfrmEligibilityBatch As frmBatchEligibility
    Public mfrmSearch As frmSearch
    ''' <summary>
    ''' Global components
    ''' </summary>
    ''' <remarks></remarks>
    Public mcBBPSupport As Epm.Components.Bbp.BbpSupport.NGCBBPSupport
#End Region

#Region "Enumerations"

    Enum eReportType
        mmSystemReport = 1
    End Enum

#End Region

#Region "Other Methods:"

    ''' <summary>
    ''' Always returns a path ending in "\". A Nothing or empty setting compares equal to Nothing
    ''' and falls back to mmRequiredPath. For example, "D:\Epm" becomes "D:\Epm\".
    ''' </summary>
    Public Function GetLocalDirectory(ByVal oMisc As Components.Misc.MITAREXMisc) As String

        ''--------------------------------------------------------------------------------
        '' Purpose: Get Settings from INI, appending "\" when necessary
        ''--------------------------------------------------------------------------------
        Dim sLocalDirectory As String

        ''Retrieve source directory from .ini file
        sLocalDirectory = oMisc.LocalDirectory

        ''If no directory is set then use the default path.
        If sLocalDirectory = Nothing Then
            sLocalDirectory = mmRequiredPath
        End If

        If Not sLocalDirectory = Nothing Then

            If Not Right(sLocalDirectory, 1) = "\" Then
                sLocalDirectory = sLocalDirectory & "\"
            End If

        End If

        Return sLocalDirectory

    End Function
    Public Function GetTempDirectory() As String
        ''--------------------------------------------------------------------------------
        '' Purpose: Retrieve Windows temporary directory for PC
        ''--------------------------------------------------------------------------------
        Dim sTempPath As String
        Dim iReturn As Integer
        ' 260 null characters give the API a fixed buffer. The text after the path stays
        ' null-filled.
        sTempPath = New String(ChrW(0), 260)
        iReturn = GetTempPath(260, sTempPath)
        ' Any nonzero length counts as success. On failure an empty string is returned.
        If iReturn Then
            ' Cut at the first null so the padding is dropped. For example, "C:\Temp\" followed by
            ' nulls gives "C:\Temp\".
            GetTempDirectory = Left(sTempPath, InStr(sTempPath, Chr(0)) - 1)
        Else
            GetTempDirectory = vbNullString
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive match against each open form's Name or Tag. Returns False when nothing
    ''' matches.
    ''' </summary>
    Public Function FormLoaded(ByRef sFormName As String) As Boolean
        '--------------------------------------------------------------------------------
        '' Purpose:  Determine whether a particular form is loaded
        ''--------------------------------------------------------------------------------
        Dim i As Short
        ''Don't set the Tag property in the FORM_LOAD event because using vs.net,
        ''FORM_LOAD is called BEFORE assigning the Tag value.
        ''Set the Tag property in NGEPM.SET_FORM_DEFAULTS (which is called AFTER
        ''FORM_LOAD) so the Tag property is set when vs.net calls FORM_LOAD
        For i = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            If UCase(System.Windows.Forms.Application.OpenForms.Item(i).Name) = UCase(sFormName) Or UCase(System.Windows.Forms.Application.OpenForms.Item(i).Tag) = UCase(sFormName) Then
                FormLoaded = True
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Centers on the whole primary screen, not the working area or the parent. Sizes go through
    ''' twips and back. For example, a 400 px wide form on a 1920 px screen at 15 twips per pixel
    ''' gives (28800 - 6000) \ 2 = 11400 twips, which is 760 px from the left.
    ''' </summary>
    Public Sub CenterForm(ByRef frmIN As NGEPMBaseForm)
        ''--------------------------------------------------------------------------------
        '' Purpose:  Centers form clientwise
        ''--------------------------------------------------------------------------------
        Dim iTopPOS As Short, iLeftPOS As Short

        ' Maximized or minimized forms are left unchanged.
        If System.Convert.ToInt32(frmIN.WindowState) <> System.Convert.ToInt32(FormWindowState.Normal) Then
            Exit Sub
        End If

        iTopPOS = CShort((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(frmIN.Height)) \ 2)
        iLeftPOS = CShort((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(frmIN.Width)) \ 2)
        ' Only X and Y are applied, so the zero width and height are ignored.
        frmIN.SetBounds(CInt(VB6.TwipsToPixelsX(iLeftPOS)), CInt(VB6.TwipsToPixelsY(iTopPOS)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

    End Sub
    ''' <summary>
    ''' Inserts one row into elig_ref_log. Any runtime error jumps to vbErrorHandler, which only
    ''' releases the objects, so a failed insert is not raised to the caller.
    ''' </summary>
    Public Sub MMLogEligRefError(ByRef sSubmitNumber As String, ByRef sPersonID As String, ByRef sPayerID As String, ByRef sDependentID As String, ByRef sEligRefTypeInd As String, ByRef sErrorMsg As String, ByRef sSubFunction As String, ByRef sErrorModule As String, ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB)
        ''--------------------------------------------------------------------------------
        '' Purpose: Insert error information into the elig_ref_log table.
        ''--------------------------------------------------------------------------------
        Dim lReturn As Short
        Dim sLogID As String
        Dim vDBCode As Object
        Dim MMTTDBCode As New Components.Odbc.MITAREXTransType   '' Used for calls to the DB

        On Error GoTo vbErrorHandler

        ' A new GUID per call gives each row its own log_id.
        sLogID = oODBC.CreateGUID()
        ''---Insert the data into the database
        ''1) Clear out MMTTDBCode variables
        MMTTDBCode = New Components.Odbc.MITAREXTransType
        vDBCode = Nothing
        ''2) Load the database properties
        With MMTTDBCode
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_log"
            ' Vars(1) to Vars(10) map by position to these columns: sPersonID goes to hin,
            ' oMisc.PracticeID to practice_id and sSubmitNumber to response_id. Changing the
            ' column list means reordering Vars to match.
            .VarColumns = "log_id, hin, practice_id, payer_id, dependent_id, elig_ref_type_ind, error_msg, sub_function, error_module, response_id "
            .Vars(1) = sLogID
            .Vars(2) = sPersonID
            .VarFormat(2) = Components.Odbc.TransTypeFormat.mmTTqtString
            .Vars(3) = oMisc.PracticeID
            .Vars(4) = sPayerID
            .VarFormat(4) = Components.Odbc.TransTypeFormat.mmTTqtString
            .Vars(5) = sDependentID
            .VarFormat(5) = Components.Odbc.TransTypeFormat.mmTTqtString
            .Vars(6) = sEligRefTypeInd
            .Vars(7) = sErrorMsg
            .Vars(8) = sSubFunction
            .Vars(9) = sErrorModule
            .Vars(10) = sSubmitNumber
            .Signature = Components.Odbc.SignatureFormat.mmTTeSFall
        End With
        ''3) Do the transaction
        lReturn = oMisc.Process(oODBC.DBTransSingle(vDBCode, MMTTDBCode))

vbExitHandler:
        MMTTDBCode = Nothing
        vDBCode = Nothing
        Exit Sub

vbErrorHandler:
        GoTo vbExitHandler

    End Sub

#End Region

End Module

''' <summary>
''' The report messages this part posts to the playbook: the eligibility submit report and the claim
''' status report.
''' </summary>
Friend NotInheritable Class QBCodes
    Public Const EligRefTransAsol As GalraNo.Epm.Components.Playbook.QBCalls = GalraNo.Epm.Components.Playbook.QBCalls.ngWRRptEligibilitySubmit
    Public Const EligRefClaimStatus As GalraNo.Epm.Components.Playbook.QBCalls = GalraNo.Epm.Components.Playbook.QBCalls.mmWRRptClaimStatus
End Class
