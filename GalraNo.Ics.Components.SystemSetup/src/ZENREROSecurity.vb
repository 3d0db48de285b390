' Holds the permissions one security group or user has on one document type, as flags decoded from
' a bit mask: 1 Create, 2 View, 4 Update, 8 Delete and 16 AllowPrint. SetPermission with a
' document type reads the perm_value rows from security_dynamic, ORs them together and applies the
' result. Save writes a mask back as an update, insert or delete, and also refreshes the flags.
' The single mcTrans is reset by every query, so these calls must not overlap. Go shows the
' security-groups form built in the constructor.
#Region " Option Statements "
Option Explicit On
Option Strict On
#End Region

#Region "Imports"
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI

#End Region

Public Class ZENREROSecurity


    #Region "Declarations"
    Private _
        mcMisc As MITAREXMisc, _
        mcODBC As NGEPMCDB

    Private _
        mbCreate As Boolean, _
        mbView As Boolean, _
        mbUpdate As Boolean, _
        mbDelete As Boolean, _
        mbAllowPrint As Boolean

    Private _
        mcTrans As New MITAREXTransType, _
        moTrans(0) As Object

    Private _
        mfrmSecurityGroups As frmSecurityGroups
    #End Region

    #Region " PROPERTIES "

    Public ReadOnly Property Create() As Boolean
        Get
            Return mbCreate
        End Get
    End Property

    Public ReadOnly Property View() As Boolean
        Get
            Return mbView
        End Get
    End Property

    Public ReadOnly Property Udpate() As Boolean
        Get
            Return mbUpdate
        End Get
    End Property

    Public ReadOnly Property Delete() As Boolean
        Get
            Return mbDelete
        End Get
    End Property

    Public ReadOnly Property AllowPrint() As Boolean
        Get
            Return mbAllowPrint
        End Get
    End Property

    Friend ReadOnly Property Access() As Boolean
        Get
            '# simply translating this to the View permission
            '# which would be literally correct.
            Return mbView
        End Get
    End Property

    ''' <summary>
    ''' This overload only turns flags on and never clears them, and zero or negative values change
    ''' nothing. For example, 19 (16+2+1) sets Create, View and AllowPrint.
    ''' </summary>
    Friend Sub SetPermission(ByVal iPermValue As Integer)
        If iPermValue > 0 Then
            If (iPermValue And 1) = 1 Then mbCreate = True
            If (iPermValue And 2) = 2 Then mbView = True
            If (iPermValue And 4) = 4 Then mbUpdate = True
            If (iPermValue And 8) = 8 Then mbDelete = True
            If (iPermValue And 16) = 16 Then mbAllowPrint = True
        End If
    End Sub

    #End Region

    #Region " METHODS "
    Friend Sub SetPermission(ByVal sDocTypeID As String, Optional ByVal sGroupID As String = "")
        Dim laSec(,) As String = Nothing
        Try
            Dim _
                lRows As Integer, lCols As Integer, _
                liMS As Short, liPermission As Short, _
                lRC As Short

            With mcTrans
                .Init()
                .Trans = "SELECT DISTINCT"
                .Table = "doc_type_mstr dt, security_dynamic sd, security_groups sg "
                .Columns = "sd.perm_value"
                .Where = "WHERE sd.doc_type_id = dt.doc_type_id AND sg.group_id = sd.group_id "

                ' With no group id, the rows are filtered by the current user from mcMisc.User
                ' instead.
                If Not String.IsNullOrEmpty(sGroupID) Then
                    .Where += " AND sg.group_id = '" & Replace(sGroupID, "'", "''") & "'"
                Else
                    .Where += " AND ugx.user_id = '" & Replace(mcMisc.User, "'", "''") & "'"
                End If
                .Where += " AND dt.doc_type_id = '" & Replace(FixGUID_(sDocTypeID), "'", "''") & "'"
            End With


            lRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, laSec, liMS, lRows))

            liPermission = 0

            If lRows > 0 Then
                For lCols = 1 To lRows
                    ' Every returned mask is ORed, so rows holding 3 and 16 give 19. Val turns
                    ' blank text into 0, and Convert.ToInt16 throws if the value is outside the
                    ' Short range.
                    liPermission = liPermission Or Convert.ToInt16(Val(laSec(1, lCols)))
                Next
                ' With no rows the flags stay as they were; they are not reset to False.
                Me.SetPermission(CInt(liPermission))
            End If
        Finally
            laSec = Nothing
        End Try
    End Sub


    Friend Sub _
        Save(ByVal iPermValue As Short, ByVal sGroupID As String,
             ByVal sDocTypeGuid As String,
             Optional ByVal bRemove As Boolean = False)

        ' Unlike SetPermission, each flag is assigned here, so cleared bits become False. For
        ' example, 6 sets View and Update and clears the rest. A zero mask leaves the flags
        ' unchanged.
        If iPermValue > 0 Then
            mbCreate = (iPermValue And 1) = 1
            mbView = (iPermValue And 2) = 2
            mbUpdate = (iPermValue And 4) = 4
            mbDelete = (iPermValue And 8) = 8
            mbAllowPrint = (iPermValue And 16) = 16
        End If

        Dim liRC As Short
        If Not bRemove Then
            With mcTrans
                .Init()
                .Trans = "UPDATE"
                .Table = "security_dynamic"
                .VarColumns = "perm_value"
                .Vars(1) = CStr(iPermValue)
                .Signature = SignatureFormat.iSig
                .Where = "WHERE group_id = '" & Replace(sGroupID, "'", "''") & "' AND doc_type_id = '" & Replace(sDocTypeGuid, "'", "''") & "'"
            End With
            liRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            ' If the update reports fewer than one row, no row exists for this group and document
            ' type, so one is inserted with a new security id.
            If mcTrans.Rows < 1 Then
                With mcTrans
                    .Init()
                    .Trans = "INSERT"
                    .Table = "security_dynamic"
                    .VarColumns = " security_id, group_id, doc_type_id, perm_value"
                    .Vars(1) = mcODBC.CreateGUID()
                    .Vars(2) = sGroupID
                    .Vars(3) = sDocTypeGuid
                    .Vars(4) = CStr(iPermValue)
                    .Signature = SignatureFormat.iSignup
                End With
                liRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            End If
        Else
            ' Removal deletes the row whatever the mask is, though the flags above were still set
            ' from it.
            With mcTrans
                .Init()
                .Trans = "delete "
                .Table = "security_dynamic"
                .Where = "WHERE group_id ='" & Replace(sGroupID, "'", "''") & "' and doc_type_id='" & Replace(sDocTypeGuid, "'", "''") & "'"
            End With
            liRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
        End If

    End Sub


    Public Sub Go()
        ' The form is always created by the only constructor, so it exists here.
        mfrmSecurityGroups.Go()
    End Sub

    #End Region

    #Region " CONSTRUCTOR "
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        ' The form gets the same helper objects as this class.
        mfrmSecurityGroups = New frmSecurityGroups(mcMisc, mcODBC)

    End Sub
    #End Region

End Class
