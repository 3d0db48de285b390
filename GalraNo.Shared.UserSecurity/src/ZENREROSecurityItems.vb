Imports System.Collections.Generic
''' <summary>
''' Security items keyed by "S" plus the permission position.
''' </summary>
Public Class ZENREROSecurityItems
    Inherits Dictionary(Of String, ZENREROSecurityItem)

    ''' <summary>
    ''' Permission position of the flag item whose rights sys_info.hide_enc_void_ind takes away when
    ''' group permissions are loaded. No position for it is known here: -1 matches no item.
    ''' </summary>
    Public Const SECURITY_ITEM_ENC_VOID_IND As Integer = -1

    Public Function IsOperation(ByVal iPermPos As Integer) As Boolean
        Dim bIsOperation As Boolean
        Dim oTempItem As ZENREROSecurityItem
        Dim sKey As String = String.Empty
        oTempItem = Nothing
        bIsOperation = False

        ' Position 12 gives key "S12"; a missing key or a Nothing entry yields False.
        sKey = "S" & iPermPos
        If Me.ContainsKey(sKey) Then
            oTempItem = Me(sKey)
            If oTempItem IsNot Nothing Then
                If oTempItem.OperationMode = ZENREROSecurityItem.OperationModeType.BOOLEAN_OPERATION Then
                    bIsOperation = True
                End If
            End If
            oTempItem = Nothing
        End If
        Return bIsOperation
    End Function


End Class
