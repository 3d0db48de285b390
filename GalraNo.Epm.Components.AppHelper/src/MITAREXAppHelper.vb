Imports System.IO
Imports GalraNo.Ics.Components.Impersonator
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App

<ComClass(MITAREXAppHelper.ClassId, MITAREXAppHelper.InterfaceId, MITAREXAppHelper.EventsId)>
Public Class MITAREXAppHelper

 #Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "B5B59C56-161B-4531-97E1-2F69F4E01685"
    Public Const InterfaceId As String = "543A613E-FAC6-48DB-85B0-96C43EEA3D6B"
    Public Const EventsId As String = "3B7B27EF-22DF-4E70-B4BD-F209E1A0F674"
 #End Region

    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.
    Public Sub InitCom(oMisc As MITAREXMisc, oODBC As NGEPMCDB)
        McMisc = Omisc
        mcODBC = oODBC
    End Sub
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        Me.New()
        McMisc = omisc
        mcODBC = oODBC
    End Sub

    Private mcODBC As NGEPMCDB = Nothing
    Private mcMisc As MITAREXMisc = Nothing
    Private msUserName As String = String.Empty
    Private msMachineName As String = String.Empty
    Private msLocationID As String = String.Empty

    Private msScanTo As String = String.Empty
    Private msFileFrom As String = String.Empty
    Private mbFileTransferMgr As Boolean
    Private miSleepInterval As Short
    Private msNTDomain As String = String.Empty
    Private msNTUserName As String = String.Empty
    Private msNTPassword As String = String.Empty
    Private moImpersonator As ZENREROImpersonate
    Private mbEncrypted As Boolean
    Private mbRemoteScanning As Boolean
    Private msArchiveLocation As String = String.Empty
    Private mlLeft As Integer
    Private mlTop As Integer
    Private mlWidth As Integer
    Private mlHeight As Integer
    Private msServerPath As String = String.Empty
    Private Const ngCryptKey As String = "CRYPT_KEY_PLACEHOLDER"

    Sub New()
        msLocationID = String.Empty
    End Sub

    Public Property MMMisc() As MITAREXMisc
        Get
            Return mcMisc
        End Get
        Set(ByVal Value As MITAREXMisc)
            mcMisc = Value
        End Set
    End Property

    Public Property MMODBC() As NGEPMCDB
        Get
            Return mcODBC
        End Get
        Set(ByVal Value As NGEPMCDB)
            mcODBC = Value
        End Set
    End Property

    Public Property SingleLocationID() As String
        Get
            Return msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property

    Public Property FormLeft() As Integer
        Get
            Return mlLeft
        End Get
        Set(ByVal Value As Integer)
            mlLeft = Value
        End Set
    End Property

    Public Property FormTop() As Integer
        Get
            Return mlTop
        End Get
        Set(ByVal Value As Integer)
            mlTop = Value
        End Set
    End Property

    Public Property FormWidth() As Integer
        Get
            Return mlWidth
        End Get
        Set(ByVal Value As Integer)
            mlWidth = Value
        End Set
    End Property

    Public Property FormHeight() As Integer
        Get
            Return mlHeight
        End Get
        Set(ByVal Value As Integer)
            mlHeight = Value
        End Set
    End Property

    Public Property NTDomain() As String
        Get
            If String.IsNullOrEmpty(msNTDomain) Then
                msNTDomain = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BDW_NTDOMAIN)
            End If

            If mbEncrypted Then
                msNTDomain = mcODBC.EncryptPassword(msNTDomain, ngCryptKey)
            ElseIf msNTDomain.StartsWith("~") Then
                msNTDomain = Right(msNTDomain, Len(msNTDomain) - 1) 'Remove padding
                msNTDomain = mcODBC.DecryptPassword(msNTDomain, ngCryptKey)
            End If

            Return msNTDomain
        End Get
        Set(ByVal Value As String)
            msNTDomain = Value
        End Set
    End Property

    Public Property NTUserName() As String
        Get
            If String.IsNullOrEmpty(msNTUserName) Then
                msNTUserName = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BDW_NTUSER)
            End If

            If mbEncrypted Then
                msNTUserName = mcODBC.EncryptPassword(msNTUserName, ngCryptKey)
            ElseIf msNTUserName.StartsWith("~") Then
                msNTUserName = Right(msNTUserName, Len(msNTUserName) - 1) 'Remove padding
                msNTUserName = mcODBC.DecryptPassword(msNTUserName, ngCryptKey)
            End If


            Return msNTUserName
        End Get
        Set(ByVal Value As String)
            msNTUserName = Value
        End Set
    End Property

    Public Property NTPassword() As String
        Get
            If String.IsNullOrEmpty(msNTPassword) Then
                msNTPassword = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BDW_NTPASSWORD)
            End If

            If mbEncrypted Then
                msNTPassword = mcODBC.EncryptPassword(msNTPassword, ngCryptKey)
            Else
                ' Remove padding
                If msNTPassword.StartsWith("~") Then
                    msNTPassword = Right(msNTPassword, Len(msNTPassword) - 1)
                    msNTPassword = mcODBC.DecryptPassword(msNTPassword, ngCryptKey)
                End If
            End If

            Return msNTPassword
        End Get
        Set(ByVal Value As String)
            msNTPassword = Value
        End Set
    End Property

    Public ReadOnly Property ImpersonateValid() As Boolean
        Get
            Return moImpersonator.LoginValid
        End Get
    End Property

    Public Property RemoteScanning() As Boolean
        Get
            Return mbRemoteScanning
        End Get
        Set(ByVal Value As Boolean)
            mbRemoteScanning = Value
        End Set
    End Property

    Public Property ArchiveLocation() As String
        Get
            Return msArchiveLocation
        End Get
        Set(ByVal Value As String)
            msArchiveLocation = Value
        End Set
    End Property

    Public Property ScanTo() As String
        Get
            Return msScanTo
        End Get
        Set(ByVal Value As String)
            msScanTo = Value
        End Set
    End Property

    Public Property FileFrom() As String
        Get
            Return msFileFrom
        End Get
        Set(ByVal Value As String)
            msFileFrom = Value
        End Set
    End Property

    Public ReadOnly Property TempDirectory() As String
        Get
            Dim sTempPath As String = mcODBC.GetTempFilePath()
            If Not String.IsNullOrEmpty(sTempPath) Then
                Return sTempPath
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Property ServerPath() As String
        Get
            Return msServerPath
        End Get
        Set(ByVal value As String)
            msServerPath = value
        End Set
    End Property

    Public Sub SaveFormLocation(ByVal sName As String, ByVal lLeft As Integer, ByVal lTop As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal sProductId As String)
        SaveFormLocation(sName, sName, lLeft, lTop, lWidth, lHeight, sProductId)
    End Sub

    Public Sub SaveFormLocation(ByVal sScreenName As String, ByVal sControlName As String, ByVal lLeft As Integer, ByVal lTop As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal sProductId As String)
        ' Store in TWIPs
        Dim lRecs As Integer
        Dim vHoldIt(,) As String
        Dim tTrn As MITAREXTransType
        Dim iFunc As Short
        Dim iErrNum As Short

        Dim tTS() As MITAREXTransTSType

        Try
            If sScreenName IsNot Nothing Then sScreenName = sScreenName.Replace("'", "''")
            If sControlName IsNot Nothing Then sControlName = sControlName.Replace("'", "''")
            If sProductId IsNot Nothing Then sProductId = sProductId.Replace("'", "''")

            lLeft = lLeft * 15
            lTop = lTop * 15
            lWidth = lWidth * 15
            lHeight = lHeight * 15

            If lLeft < 0 Then lLeft = 0
            If lTop < 0 Then lTop = 0
            If lLeft >= 0 AndAlso lTop >= 0 AndAlso lWidth >= 0 AndAlso lHeight >= 0 Then
                vHoldIt = Nothing
                tTrn = New MITAREXTransType
                With tTrn
                    .Init()
                    .Trans = "SELECT"
                    .Table = "user_listcolumn_preferences"
                    .Columns = "user_id"
                    .Where = "WHERE user_id = " & McMisc.User & " "
                    .Where = .Where & "AND screen_name = '" & sScreenName & "' "
                    .Where = .Where & "AND product_id = '" & sProductId & "' "
                End With
                iErrNum = mcMisc.Process(mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs))

                Dim sSql As String
                If lRecs > 0 Then
                    tTS = Nothing
                    ReDim tTS(1)
                    tTS(1) = New MITAREXTransTSType
                    sSql = "UPDATE user_listcolumn_preferences "
                    sSql = sSql & "SET modify_timestamp = GETDATE(), "
                    sSql = sSql & "modified_by = " & McMisc.User & ", "
                    sSql = sSql & "form_left = " & lLeft & ", "
                    sSql = sSql & "form_top = " & lTop & ", "
                    sSql = sSql & "form_width = " & lWidth & ", "
                    sSql = sSql & "form_height = " & lHeight & " "
                    sSql = sSql & "WHERE user_id = " & McMisc.User & " "
                    sSql = sSql & "AND screen_name = '" & sScreenName & "' "
                    sSql = sSql & "AND product_id = '" & sProductId & "' "

                    tTS(1).Sql = sSql
                    iErrNum = mcMisc.Process(mcODBC.DBExecManyTS(tTS, False))
                Else
                    tTS = Nothing
                    ReDim tTS(1)
                    tTS(1) = New MITAREXTransTSType
                    sSql = "INSERT INTO user_listcolumn_preferences " & _
                           "(product_id, user_id, screen_name, control_name, " & _
                           "form_left, form_top, form_width, form_height, " & _
                           "create_timestamp, created_by, modify_timestamp, " & _
                           "modified_by) " & _
                           " VALUES ('" & sProductId & "', " & mcMisc.User & ", '" & _
                                sScreenName & "','" & sControlName & "'," & _
                                lLeft & ", " & lTop & "," & lWidth & "," & _
                                lHeight & ", GETDATE(), " & McMisc.User & ", " & _
                                "GETDATE(), " & McMisc.User & ")"
                    tTS(1).Sql = sSql
                    iErrNum = mcMisc.Process(mcODBC.DBExecManyTS(tTS, False))
                End If
            End If
        Finally
            tTS = Nothing
            vHoldIt = Nothing
            tTrn = Nothing
        End Try
    End Sub

    Public Function LoadFormLocation(ByVal sName As String, ByVal sProductId As String) As Boolean
        Dim lRecs As Integer
        Dim vHoldIt(,) As String
        Dim tTrn As MITAREXTransType
        Dim iFunc As Short
        Dim iErrNum As Short

        Dim tTS() As MITAREXTransTSType

        Try
            If sName IsNot Nothing Then sName = sName.Replace("'", "''")
            If sProductId IsNot Nothing Then sProductId = sProductId.Replace("'", "''")

            ' Retrieve from TWIPs
            LoadFormLocation = False
            vHoldIt = Nothing
            tTrn = New MITAREXTransType()
            With tTrn
                .Init()
                .Trans = "SELECT"
                .Table = "user_listcolumn_preferences"
                .Columns = "form_left,form_top,form_width,form_height"
                .Where = "WHERE user_id = " & McMisc.User & " AND screen_name = '" & sName & "'  AND product_id = '" & sProductId & "' "
            End With
            iErrNum = mcMisc.Process(mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs))

            If (lRecs = 0) And (Not sName.ToUpper().StartsWith("FRM")) Then
                sName = "frm" & sName
                tTrn = New MITAREXTransType()
                With tTrn
                    .Init()
                    .Trans = "SELECT"
                    .Table = "user_listcolumn_preferences"
                    .Columns = "form_left,form_top,form_width,form_height"
                    .Where = "WHERE user_id = " & McMisc.User & " AND screen_name = '" & sName & "'  AND product_id = '" & sProductId & "' "
                End With
                iErrNum = mcMisc.Process(mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs))
            End If

            If lRecs > 0 Then
                FormLeft = CInt(vHoldIt(1, 1)) / 15
                FormTop = CInt(vHoldIt(2, 1)) / 15
                FormWidth = CInt(vHoldIt(3, 1)) / 15
                FormHeight = CInt(vHoldIt(4, 1)) / 15
                LoadFormLocation = True
            Else
                LoadFormLocation = False
            End If
        Finally
            tTS = Nothing
            vHoldIt = Nothing
            tTrn = Nothing
        End Try
    End Function

    Public Function ShowLocation() As Boolean
        Dim lRecs As Integer
        Dim vHoldIt As String(,) = Nothing
        Dim tTrn As MITAREXTransType = New MITAREXTransType
        Dim iFunc As Short
        Dim iErrNum As Short

        ShowLocation = False

        With tTrn
            .Init()
            .Trans = "SELECT"
            .Table = "practice_location_xref lpx, location_mstr l"
            .Columns = "l.location_id"
            .Where = "WHERE l.location_id = lpx.location_id  AND lpx.practice_id = '" & mcMisc.PracticeID & "' AND l.delete_ind = 'N' "
        End With
        iErrNum = mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs)

        Try
            If lRecs > 1 Then
                ShowLocation = True
                Exit Function
            ElseIf lRecs = 1 And msLocationID = Nothing Then
                msLocationID = Trim(vHoldIt(1, 1))
            End If
        Finally
            vHoldIt = Nothing
            tTrn = Nothing
        End Try
    End Function

    Public Function GetUDSearchFieldCriteria() As String
        Dim iUDFieldNumberToSearch As Integer
        Dim sUDSearchField As String

        iUDFieldNumberToSearch = Val(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_SEARCH_FIELD))

        sUDSearchField = Nothing

        Select Case iUDFieldNumberToSearch
            Case 1
                sUDSearchField = "ud_demo1"
            Case 2
                sUDSearchField = "ud_demo2"
            Case 3
                sUDSearchField = "ud_demo3"
            Case 4
                sUDSearchField = "ud_demo4"
            Case 5
                sUDSearchField = "ud_demo5"
            Case 6
                sUDSearchField = "ud_demo6"
            Case 7
                sUDSearchField = "ud_demo7"
            Case 8
                sUDSearchField = "ud_demo8"
            Case 9
                sUDSearchField = "ud_demo9"
            Case 10
                sUDSearchField = "ud_demo10"
            Case 11
                sUDSearchField = "ud_demo11"
            Case 12
                sUDSearchField = "ud_demo12"
            Case 13
                sUDSearchField = "ud_demo13"
            Case 14
                sUDSearchField = "ud_demo14"
            Case Else
                sUDSearchField = Nothing
        End Select

        GetUDSearchFieldCriteria = sUDSearchField
    End Function


    Public Function GetUDSearchFieldCaption() As String
        Dim iUDFieldNumberToSearch As Integer
        Dim sCaption As String

        iUDFieldNumberToSearch = Val(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_SEARCH_FIELD))

        sCaption = Nothing

        Select Case iUDFieldNumberToSearch
            Case 1
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO1)).Equals(Nothing), "UD Demo 1", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO1))
            Case 2
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO2)).Equals(Nothing), "UD Demo 2", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO2))
            Case 3
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO3)).Equals(Nothing), "UD Demo 3", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO3))
            Case 4
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO4)).Equals(Nothing), "UD Demo 4", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO4))
            Case 5
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO5)).Equals(Nothing), "UD Demo 5", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO5))
            Case 6
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO6)).Equals(Nothing), "UD Demo 6", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO6))
            Case 7
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO7)).Equals(Nothing), "UD Demo 7", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO7))
            Case 8
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO8)).Equals(Nothing), "UD Demo 8", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO8))
            Case 9
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO9)).Equals(Nothing), "UD Demo 9", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO9))
            Case 10
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO10)).Equals(Nothing), "UD Demo 10", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO10))
            Case 11
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO11)).Equals(Nothing), "UD Demo 11", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO11))
            Case 12
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO12)).Equals(Nothing), "UD Demo 12", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO12))
            Case 13
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO13)).Equals(Nothing), "UD Demo 13", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO13))
            Case 14
                sCaption = IIf((mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO14)).Equals(Nothing), "UD Demo 14", mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO14))
            Case Else
                sCaption = Nothing
        End Select
        GetUDSearchFieldCaption = sCaption
    End Function


    Public Function ShowSchedulableLocation() As Boolean
        Dim lRecs As Integer
        Dim vHoldIt As String(,) = Nothing
        Dim tTrn As MITAREXTransType = New MITAREXTransType
        Dim iFunc As Short
        Dim iErrNum As Short

        ShowSchedulableLocation = False

        With tTrn
            .Init()
            .Trans = "SELECT"
            .Table = "practice_location_xref lpx, location_mstr l"
            .Columns = "l.location_id"
            .Where = "WHERE l.location_id = lpx.location_id  AND lpx.practice_id = '" & mcMisc.PracticeID & "' AND l.delete_ind = 'N' AND l.location_schedulable_ind = 'Y'"
        End With
        iErrNum = mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs)
        tTrn = Nothing
        Try
            If lRecs > 1 Then
                ShowSchedulableLocation = True
                Exit Function
            ElseIf lRecs = 1 And msLocationID = Nothing Then
                ' Get the only schedulable location as long as it has not already been set
                msLocationID = Trim(vHoldIt(1, 1))
            End If
        Finally
            vHoldIt = Nothing
            tTrn = Nothing
        End Try
    End Function

    Public Function SchedulableLocation() As Boolean
        Dim lRecs As Integer
        Dim vHoldIt As String(,) = Nothing
        Dim tTrn As MITAREXTransType = New MITAREXTransType
        Dim iFunc As Short
        Dim iErrNum As Short

        SchedulableLocation = False

        If mcMisc Is Nothing Then
            SchedulableLocation = False
            Exit Function
        End If

        vHoldIt = Nothing
        With tTrn
            .Init()
            .Trans = "SELECT"
            .Table = "practice_location_xref lpx, location_mstr l"
            .Columns = "l.location_id"
            .Where = "WHERE l.location_id = lpx.location_id  AND lpx.practice_id = '" & mcMisc.PracticeID & "' AND l.delete_ind = 'N' AND l.location_schedulable_ind = 'Y'"
        End With
        iErrNum = mcODBC.DBLoadArray(tTrn, vHoldIt, iFunc, lRecs)

        Try
            If lRecs > 1 Then
                SchedulableLocation = True
                Exit Function
            End If
            If lRecs = 1 Then
                SchedulableLocation = True
                msLocationID = Trim(vHoldIt(1, 1))
            End If
        Finally
            vHoldIt = Nothing
            tTrn = Nothing
        End Try

    End Function

    Public Sub Impersonate()
        If moImpersonator Is Nothing Then moImpersonator = New ZENREROImpersonate
        If Len(Trim(NTDomain)) > 0 And Len(Trim(NTUserName)) > 0 Then
            With moImpersonator
                .Domain = NTDomain
                .UserName = NTUserName
                .Password = NTPassword
                .ServerPath = msServerPath
                .Go()
            End With
        End If
    End Sub

    Public Sub TestImpersonation()
        If moImpersonator Is Nothing Then moImpersonator = New ZENREROImpersonate
        If Len(Trim(NTDomain)) > 0 And Len(Trim(NTUserName)) > 0 Then
            With moImpersonator
                .Domain = NTDomain
                .UserName = NTUserName
                .Password = NTPassword
                .ServerPath = msServerPath
                .GoTest()
            End With
        End If
    End Sub

    Public Sub RevertToSelf()
        If moImpersonator IsNot Nothing Then moImpersonator.RevertToSelf()
    End Sub

    ' This method is used to set the delete_ind of any table 
    ' to 'Y' for Hide or 'N' for UnHide.  This method should
    ' be used whenever possible to minimize unique code.
    '   sTable is the table name
    ' bBoolean is the boolean value to set the delete_ind to ( True = 'Y')
    '     sID is the primary key value of the record to update
    '     vId2 is an optional second parameter to determine the specific record
    '         Required for some tables, see code below
    Public Function Hide(ByVal sTable As String, ByVal bBoolean As Boolean, ByVal sID As String, Optional ByVal vId2 As String = "") As Boolean
        Dim sSql As String = String.Empty
        Dim sIdCol As String = String.Empty
        Dim sExtra As String = String.Empty
        Dim iUpdateInd As String = String.Empty
        Dim i As Integer
        Dim iErrNum As Short

        ' Use TS in order to use Signatures to insert records into the delete table 
        Dim tTS(8) As MITAREXTransTSType

        For i = tTS.GetLowerBound(0) To tTS.GetUpperBound(0)
            tTS(i) = New MITAREXTransTSType
        Next

        If bBoolean Then
            iUpdateInd = "Y"
        Else
            iUpdateInd = "N"
        End If

        If sID IsNot Nothing Then sID = sID.Replace("'", "''")
        If vId2 IsNot Nothing Then vId2 = vId2.Replace("'", "''")

        ' Map the unique table names to the tables and specific fields required.
        ' The checks are not case sensitive.
        ' Many cases just use the ID passed and also use the ID as the LKUP... field
        Select Case sTable.Trim().ToUpper()

            Case "LBAM"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'AM'"
            Case "LBDIAGS"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'DG'"
            Case "LBSIMS"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'SI'"
            Case "LBPOS"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'PS'"
            Case "LBTAXRATE"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'TX'"
            Case "LBTOS"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'TS'"
            Case "ANES_MODIFIER_MSTR"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for ANES_MODIFIER_MSTR", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sTable = "ANES_MODIFIER_MSTR"
                sIdCol = "library_id"
                sExtra = " and anes_modifier = '" & vId2 & "'"
            Case "PLACE_OF_SERVICE_MSTR"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for PLACE_OF_SERVICE_MSTR", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sTable = "place_of_service_mstr"
                sIdCol = "library_id"
                sExtra = " and place_of_service = '" & vId2 & "'"
            Case "TYPE_OF_SERVICE_MSTR"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for TYPE_OF_SERVICE_MSTR", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sTable = "type_of_service_mstr"
                sIdCol = "library_id"
                sExtra = " and type_of_service = '" & vId2 & "'"
            Case "LBRC"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'RC'"
            Case "TAX_RATE_MSTR"
                sTable = "tax_rate_mstr"
                sIdCol = "tax_rate_id"
            Case "CPT4_RVU_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'RV'"
            Case "GPCI_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " and library_type = 'GP'"
            Case "CONTRACT_MSTR"
                sIdCol = "contract_id"
            Case "FACILITY_MSTR"
                sIdCol = "facility_id"
            Case "FORMAT_MSTR"
                sIdCol = "format_id"
            Case "DOC_FIELD_MSTR"
                sIdCol = "doc_field_id"
            Case "DOC_TYPE_MSTR"
                sIdCol = "doc_type_id"
            Case "ICS_SERVICE"
                sIdCol = "service_id"
            Case "PAYER_MSTR"
                sIdCol = "payer_id"
            Case "ROLE_MSTR"
                sIdCol = "role_id"
                ' was originally missing practice_id in the Where
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "EMPLOYER_MSTR"
                sIdCol = "employer_id"
            Case "PROVIDER_MSTR"
                sIdCol = "provider_id"
            Case "GROUP_MSTR"
                sIdCol = "group_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "TRAN_CODE_MSTR"
                sIdCol = "tran_code_id"
            Case "EPM_USER_PREF"
                sIdCol = "user_id"
            Case "ZIP_MSTR"
                sIdCol = "zip"
            Case "PRACTICE"
                sIdCol = "practice_id"
            Case "REPORT_TYPE_MSTR"
                sIdCol = "report_type_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "MARKETING_MSTR"
                sIdCol = "plan_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "NETWORK_ALERTS"
                sIdCol = "alert_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "AGENCY_MSTR"
                sIdCol = "agency_id"
            Case "RECALL_PLAN_MSTR"
                sIdCol = "recall_plan_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "DUNNING_MSG_MSTR"
                sIdCol = "dunning_mstr_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "REVENUE_CODE_MSTR"
                sIdCol = "revenue_code_id"
            Case "CODE_TABLES"
                sIdCol = "code"
                sExtra = " and code_type = '" & vId2 & "'"
            Case "MSTR_LISTS"
                sIdCol = "mstr_list_item_id"
                sExtra = " and mstr_list_type = '" & vId2 & "'"
            Case "EMPLOYER_PAYERS"
                sIdCol = "payer_id"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for EMPLOYER_PAYERS", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sExtra = " and employer_id = '" & vId2 & "'"
            Case "PERSON_PAYERS"
                sIdCol = "payer_id"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for PERSON_PAYERS", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sExtra = " and person_id = '" & vId2 & "'"
            Case "LOCATION_MSTR"
                sIdCol = "location_id"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for LOCATION_MSTR", MsgBoxStyle.Critical)
                    Exit Function
                End If
            Case "SIM_GROUPS"
                sIdCol = "service_item_group_name"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for SIM_GROUPS", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sExtra = " and service_item_lib_id = '" & vId2 & "'"
            Case "SIM_EXCEPTION"
                sIdCol = "sim_exception_id"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for SIM_EXCEPTION", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sExtra = " and service_item_lib_id = '" & vId2 & "'"
            Case "CONTRACT_EXCEPTION"
                sIdCol = "contract_exception_id"
                If IsNothing(vId2) Then
                    mcMisc.ShowMessageBox("Unexpected condition.  vId2 missing from Hide for CONTRACT_EXCEPTION", MsgBoxStyle.Critical)
                    Exit Function
                End If
                sExtra = " and contract_id = '" & vId2 & "'"
            Case "TASK_MSTR"
                sIdCol = "task_id"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "TASK_TYPE_MSTR"
                sIdCol = "task_type_id"
            Case "PATIENT_STATUS_MSTR"
                sIdCol = "patient_status_id"
            Case "SPECIALTY_MSTR"
                sIdCol = "specialty_code"
            Case "SLIDING_FEE_SCHED_MSTR"
                sIdCol = "sliding_fee_id"
            Case "DME_MSTR"
                sIdCol = "dme_rc_id"
            Case "LBCLMEDITS"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'CE'"
            Case "LBCLMPRINT"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'CP'"
            Case "TAXONOMY_MSTR"
                sIdCol = "taxonomy_id"
            Case "PATIENT_ALERTS"
                sTable = "patient_alerts"
                sIdCol = "alert_id"
            Case "RESOURCES"
                sIdCol = "resource_id"
            Case "EVENTS"
                sIdCol = "event_id"
            Case "APPT_TEMPLATES"
                sTable = "appt_templates"
                sIdCol = "appt_template_id"
            Case "PERSON_RELATIONSHIP"
                sIdCol = "related_person_id"
                sExtra = " AND person_id = '" & vId2 & "'"
            Case "PERSON_SUPPORT_ROLE"
                sIdCol = "person_id"
                sExtra = " AND support_role_id = '" & vId2 & "'"
            Case "ALLERGY_MSTR"
                sIdCol = "allergy_id"
                sExtra = " AND description = '" & vId2 & "'"
            Case "ALLERGY_RXNS_MSTR"
                sIdCol = "id"
            Case "ICD_CATEGORY_MSTR"
                sIdCol = "icd_category_id"
            Case "ICD9CM_CODE_MSTR"
                sIdCol = "icd9cm_code_id"
            Case "CPT4_CODE_MSTR"
                sIdCol = "cpt4_code_id"
            Case "DIAGNOSIS_SEVERITY_MSTR" '''NOT SURE ABOUT THIS ONE IN PAS
                sIdCol = "severity_ID"
            Case "DIAGNOSIS_STATUS_MSTR" '''NOT SURE ABOUT THIS ONE IN PAS
                sIdCol = "status_id"
            Case "PROBLEM_CLINICAL_STATUS_MSTR"
                sIdCol = "status_id"
            Case "ENTERPRISE"
                sIdCol = "enterprise_id"
            Case "LAB_COMPONENTS_MSTR"
                sIdCol = "system_id"
                sExtra = " AND lab_component_key = '" & vId2 & "'"
            Case "RES_NOTIFY"
                sIdCol = "res_notify_id"
            Case "LAB_TESTS_XREF"
                sIdCol = "system_id"
                sExtra = " AND labtest_key = '" & vId2 & "'"
            Case "LAB_XREF"
                sIdCol = "system_id"
            Case "MOD_CATEGORY_MSTR"
                sIdCol = "mod_category_id"
            Case "PHARMACY_MSTR"
                sIdCol = "pharmacy_id"
            Case "SVC_CATEGORY_MSTR"
                sIdCol = "svc_category_id"
            Case "USER_IMG_DESC"
                sIdCol = "user_id"
            Case "VIEW_CATEGORIES_MSTR"
                sIdCol = "cat_id"
            Case "FDB_MEDICATION"
                sIdCol = "ndc_id"
            Case "RX_UNITS_MSTR"
                sIdCol = "unit_id"
            Case "SUBMITTER_PROFILE_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'SU'"
            Case "SIG_MSTR"
                sIdCol = "sig_key"
            Case "MODIFIER_MSTR"
                sIdCol = "modifier_id"
            Case "SUBMITTER_GROUP_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'SG'"
            Case "EQUIPMENT_FIELD_MAP"
                sTable = "equipment_field_map"
                sIdCol = "equip_report_num"
            Case "INTRF_EXT_MAPPED_VALUE"
                sTable = "intrf_ext_mapped_value"
                sIdCol = "ext_system_id"
                Dim vId As String()
                vId = Split(vId2, ",")
                sExtra = " AND provider_id = '" & vId(0) & "' AND location_id = '" & vId(1) & "'  AND type_id = '" & vId(2) & "'"

            Case "VACCINE_ORDERS"
                sTable = "vaccine_orders"
                sIdCol = "vaccine_order_id"
            Case "CT_LOCATIONS"
                sIdCol = "ct_loc_id"
            Case "CT_REPORTS"
                sIdCol = "report_id"
            Case "CT_PRINT_PRIORITY"
                sIdCol = "priority"
            Case "CT_PRINT_TYPES"
                sIdCol = "type"
                sExtra = " AND report_id = '" & vId2 & "'"
            Case "WORKGROUP"
                sIdCol = "workgroup_id"
            Case "STORAGE"
                sIdCol = "storage_id"
            Case "CONNECTION"
                sIdCol = "connection_id"
            Case "QUICK_INDEX_HOTKEY_MSTR"
                sIdCol = "quick_index_hotkey_id"
            Case "QUICK_INDEX_MSTR"
                sIdCol = "quick_index_id"
            Case "ENCOUNTER_RATE_BILLING_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'ER'"
            Case "OPK_ADJUSTMENT_REASON"
                sIdCol = "reason_id"
            Case "OPK_BRAND"
                sIdCol = "brand_id"
            Case "OPK_BRIDGE"
                sIdCol = "bridge_id"
            Case "OPK_CATTYPE"
                sIdCol = "cattype_id"
            Case "OPK_FRAMEMATERIAL"
                sIdCol = "frame_material_id"
            Case "OPK_LABINF"
                sIdCol = "labinf_id"
            Case "OPK_LITPER"
                sIdCol = "litper_id"
            Case "OPK_REMACT"
                sIdCol = "rem_act_id"
            Case "OPK_REMAKE"
                sIdCol = "remake_id"
            Case "OPK_TEMPLE"
                sIdCol = "temple_id"
            Case "OPK_TEMPRT"
                sIdCol = "temprt_id"
            Case "OPK_VENDOR"
                sIdCol = "vendor_id"
            Case "OPK_DMX_LABEL_CONFIG" 'DMX label Config
                sIdCol = "label_id"
            Case "EXT_SYSTEM_SETUP"
                sIdCol = "ext_system_setup_id"
            Case "DEFAULT_USER_PREFS"
                sIdCol = "user_pref_id"
            Case "AUTOFLOW_SEQUENCES"
                sIdCol = "autoflow_seq_id"
            Case "REMITTANCE_PROFILE_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'RP'"
            Case "STATEMENT_LIBRARY_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'ST'"
            Case "BUDGET_LIBRARY_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'BT'"
            Case "STATEMENT_MESSAGE_MSTR"
                sIdCol = "statement_msg_id"
            Case "FIN_CLASS_STMT_LIB_MSTR"
                sIdCol = "financial_class"
                sExtra = " and practice_id = '" & mcMisc.PracticeID & "'"
            Case "TASK_WORKGROUP_MSTR"
                sIdCol = "workgroup_id"
            Case "LABEL_PRODUCTS"
                sIdCol = "label_product_id"
            Case "OPK_RETAIL_PRICE_FORMULA"
                sIdCol = "calculation_id"
            Case "SCAN_SETTINGS"
                sIdCol = "setting_id"
                sExtra = " OR description = '" & vId2 & "'"
            Case "CLAIM_STATUS_PROFILE_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
            Case "ELIGIBILITY_PROFILE_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
            Case "PATIENT_CASE_CONTACT_MSTR"
                sIdCol = "case_contact_id"
            Case "LAB_TESTS_MSTR"
                sIdCol = "ng_labtest_key"
            Case "LAB_CATEGORIES"
                sIdCol = "lab_category_id"
            Case "LAB_FAVORITE_MSTR"
                sIdCol = "lab_favorite_id"
            Case "LAB_AOE_ANSWER_CODES_MSTR"
                sIdCol = "system_id"
                sExtra = " AND lab_answer_code = '" & vId2 & "'"
            Case "LAB_AOE_QUESTIONS_MSTR"
                sIdCol = "system_id"
                sExtra = " AND question_code = '" & vId2 & "'"
            Case "LAB_PERFORMING_ENTITY_LOC"
                sIdCol = "location_id"
            Case "LIBRARY_MSTR"
                sIdCol = "library_id"
            Case "PRICING_REGION_MSTR"
                sIdCol = "pricing_region_id"
            Case "APPROVAL_PROFILE_MSTR"
                sIdCol = "approval_profile_id"
            Case "TAX_LOCATION_MSTR"
                sIdCol = "tax_location_id"
            Case "CMN_MSTR"
                sIdCol = "cmn_id"
            Case "LAB_SPCMN_CHARGES_MSTR"
                sIdCol = "specimen_id"
            Case "NDC_MSTR"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'DC'"
            Case "BH_BILLING_LIB_MSTR"
                'BH Billing Library
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'BH'"
            Case "NC_SIM_LIB_MSTR"
                'Non-coded SIM library
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'NC'"
            Case "IMM_REGISTRY_VFC_XREF"
                sIdCol = "external_system_id"
                sExtra = " AND vfc_code = '" & vId2 & "'"
            Case "IMM_VACCINE_RELATIONS"
                sIdCol = " primary_cvx "
                sExtra = " AND secondary_cvx = '" & vId2 & "'"
            Case "ASA_CROSSWALK_LIB"
                sIdCol = "asa_crosswalk_lib_id "
            Case "ASA_CROSSWALK_DETAIL"
                sIdCol = "asa_crosswalk_lib_id "
                sExtra = " AND anes_cpt4_code_id = '" & vId2 & "'"
            Case "AC_AUDIT_LIB_CONFIG"
                sTable = "library_mstr"
                sIdCol = "library_id"
                sExtra = " AND library_type = 'AC'"
            Case "CM_CASE_TYPE_CATEGORY"
                sIdCol = "case_type_category_id"
            Case Else
                mcMisc.ShowMessageBox("Unexpected condition.  Invalid parameter passed to Hide.  sTable = " & sTable, MsgBoxStyle.Critical)
                Exit Function
        End Select


        ' Create where clause and sql statement
        sSql = "UPDATE " & sTable & " SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'" & sExtra
        tTS(1).Sql = sSql
        tTS(1).Signature = SignatureFormat.Old_MMddyy_hmmtt

        ' Put in special cases for similar tables and updates
        If UCase(sTable) = "PRACTICE" Then
            sSql = "UPDATE practice_budget SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(2).Sql = sSql
            tTS(2).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_as SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(3).Sql = sSql
            tTS(3).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_forms SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(4).Sql = sSql
            tTS(4).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_misc SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(5).Sql = sSql
            tTS(5).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_ud SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(6).Sql = sSql
            tTS(6).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_defaults SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(7).Sql = sSql
            tTS(7).Signature = SignatureFormat.Old_MMddyy_hmmtt
            sSql = "UPDATE practice_alerts SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(8).Sql = sSql
            tTS(8).Signature = SignatureFormat.Old_MMddyy_hmmtt
        End If
        If (UCase(sTable) = "PATIENT_ALERTS") And Len(vId2) > 0 Then
            Dim vId As String
            vId = vId2
            sSql = "UPDATE patient_alerts SET delete_ind ='" & iUpdateInd & "' WHERE link_id ='" & vId & "'"
            tTS(2).Sql = sSql
            tTS(2).Signature = SignatureFormat.Old_MMddyy_hmmtt
        End If
        If UCase(sTable) = "FDB_MEDICATION" Then
            sSql = "UPDATE fdb_med_single SET delete_ind = '" & iUpdateInd & "' WHERE " & sIdCol & " = '" & sID & "'"
            tTS(2).Sql = sSql
            tTS(2).Signature = SignatureFormat.Old_MMddyy_hmmtt
        End If

        If (UCase(sTable) = "PHARMACY_MSTR" And UCase(iUpdateInd) = "Y") Then
            sSql = "DELETE FROM erx_pharmacy_xref WHERE pharmacy_id = '" & sID & "'"
            tTS(2).Sql = sSql
            tTS(2).Signature = SignatureFormat.Old_MMddyy_hmmtt
        End If

        ' Handle the icd9cm_code_id
        If UCase(sTable) = "ICD9CM_CODE_MSTR" Then
            If bBoolean = True Then ' hide
                sSql = String.Format("DELETE FROM diag_search WHERE icd = '{0}'", sID)
                tTS(2).Sql = sSql


                sSql = String.Format("UPDATE diagnosis_synonyms SET active_ind = 'N' WHERE icd = '{0}'", sID)
                tTS(3).Sql = sSql


                sSql = String.Format("DELETE FROM diagnosis_favorite_xref WHERE diagnosis_code_id = '{0}'", sID)
                tTS(4).Sql = sSql

            Else 'unhide
                sSql = String.Format("INSERT INTO diag_search " &
                                     "(term, " &
                                     "icd, " &
                                     "comm_coefficient, " &
                                     "hcc_inst_coefficient, " &
                                     "hcc_description, " &
                                     "hcc_id, " &
                                     "rxhcc_inst_coefficient, " &
                                     "over65, " &
                                     "under65, " &
                                     "lowincome_over65, " &
                                     "lowincome_under65, " &
                                     "rxhcc_description, " &
                                     "rxhcc_id, " &
                                     "icd_description, " &
                                     "display_ind, " &
                                     "eff_date, " &
                                     "exp_date, " &
                                     "description_id, " &
                                     "nghcc_id, " &
                                     "ngrxhcc_id, " &
                                     "synonym_ind, " &
                                     "practice_id, " &
                                     "user_id, " &
                                     "searchcolumn) " &
                                     "SELECT " &
                                     "icd.description, " &
                                     "icd.icd9cm_code_id, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "icd.description, " &
                                     "'Y' AS display_ind, " &
                                     "icd.eff_date, " &
                                     "icd.exp_date, " &
                                     "icd.icd9cm_code_id, " &
                                     "NULL, " &
                                     "NULL, " &
                                     "'U', " &
                                     "'{0}', " &
                                     "'{1}', " &
                                     "icd.description + ' ' + " &
                                         "CASE " &
                                             "WHEN ISNULL(icd.icd9cm_code_id, '0') = '0' THEN 'No ICD' " &
                                             "ELSE icd.icd9cm_code_id " &
                                         "END + ' ' + " &
                                         "icd.description AS searchcolumn " &
                                    "FROM " &
                                    "icd9cm_code_mstr icd " &
                                    "WHERE icd.icd9cm_code_id = '{2}'", mcMisc.PracticeID, mcMisc.User, sID)
                tTS(2).Sql = sSql

                ' make active=Y for diagnosis_synonyms for this icd
                sSql = String.Format("UPDATE diagnosis_synonyms SET active_ind = 'Y' WHERE icd = '{0}'", sID)
                tTS(3).Sql = sSql

            End If

        End If

        iErrNum = mcMisc.Process(mcODBC.DBExecManyTS(tTS))
        Hide = (iErrNum = -1)
        tTS = Nothing
    End Function

    Public Function VerifyPath(ByVal sPath As String, ByVal bCreate As Boolean, ByVal sCredentialID As String, ByVal bDisplayMsg As Boolean) As Boolean
        ' sPath              - Path to be verified
        ' iCreate        - 0 = verify path exists, don't create
        '                - 1 = if path does not exist, create it
        Dim bStatus As Boolean
        Dim sServerPath As String
        Dim iIdx As Integer

        Try
            If Not String.IsNullOrEmpty(sCredentialID) Then
                iIdx = sPath.LastIndexOf("\2")

                If iIdx > -1 Then
                    sServerPath = sPath.Substring(0, sPath.LastIndexOf("\2")) 'sverpath is just d: or z:
                Else
                    sServerPath = Path.Combine(sPath, "")
                End If


                SetNetworkCredentials(sServerPath, sCredentialID)
            End If

            ' Check for path existence
            If Directory.Exists(sPath) = False Then
                If bCreate Then
                    Directory.CreateDirectory(sPath)
                    ' Path wasn't there, but it is now!
                    bStatus = True
                Else
                    bStatus = False
                End If
            Else
                ' Yes, Path is there!
                bStatus = True
            End If

            Return bStatus
        Catch ex As Exception
            If bDisplayMsg Then
                mcMisc.ShowMessageBox(String.Format("Unable to access the network folder for storing images.{0}Please contact your IT staff and have them verify that your user account has FULL access to the folder:{1}{2}", vbCr, vbCr, sPath), MsgBoxStyle.Exclamation)
            End If
        Finally
            'Stop the impersonation
            RevertToSelf()
        End Try
    End Function


    Public Function VerifyPath(ByVal sPath As String, ByVal bCreate As Boolean, ByVal sCredentialID As String) As Boolean
        Return VerifyPath(sPath, bCreate, sCredentialID, True)
    End Function

    Public Sub SetNetworkCredentials(ByVal sPath As String, ByVal sCredentialId As String)
        Try
            'Need to remove file name if we set network credentials
            If Path.HasExtension(sPath) Then
                sPath = Path.GetDirectoryName(sPath)
            End If

            If sCredentialId IsNot Nothing AndAlso sCredentialId.Length > 0 And sPath.IndexOf(":") < 1 Then
                Dim oCredentials As New Ics.Components.SystemSetup.ZENREROCredential(mcMisc, mcODBC)
                oCredentials.CredentialID = sCredentialId
                oCredentials.Load()
                NTDomain = oCredentials.Domain
                NTUserName = oCredentials.UserName
                NTPassword = oCredentials.Password
                ServerPath = sPath
                Impersonate()
                If Not ImpersonateValid Then
                    Err.Raise(-2147221504, , "Impersonation Credentials Could Not Be Validated.")
                End If
            End If

        Catch ex As Exception
            mcMisc.WriteToLogFile("NGEPMAppHelper.log", _
                          DateTime.Now.ToString & _
                          "    SetNetworkCredentials error. System error: " & _
                          ex.Message)
        End Try
    End Sub

End Class
