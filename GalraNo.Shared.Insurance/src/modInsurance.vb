Module modInsurance
    ' Insurance Module

    ' Private Constants
    Private Const mmRequiredPath As String = "C:\GalraNo\"

    ' The status frmAMIns hands back: 3006 when the add is cancelled, 3011 once the policy is saved.
    Public Const NGStatusCanceled As Short = 3006
    Public Const NGStatusAppended As Short = 3011

    ''' <summary>
    ''' Shared by every instance in the process. The value set last wins.
    ''' </summary>
    Public glMainApphWnd As Integer
    Public geSource As GalraNo.Epm.Components.Misc.SourceApplication
    Public geSourceForm As GalraNo.Epm.Components.Misc.SourceCallingForm

    Public Sub ProcessChangeEvent(ByRef eSaveMode As frmAMEmployer.EmployerModificationMode, ByRef sPersonID As String)

    End Sub

    ''' <summary>
    ''' -1 maps to NoErrors without calling oMisc. Any other code goes through oMisc.Process, which
    ''' also overwrites iReturnCode: 0 maps to SyntaxError and the rest to Undefined.
    ''' </summary>
    Public Function ProcessInsuranceError(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByRef iReturnCode As Short) As ZENREROInsurance.InsuranceErrorCodes

        Select Case iReturnCode
            Case -1
                ' In order to avoid a compile error using -1, iErrorCode -1 is a place holder 
                ' to prevent down the road compile errors when adding values.
                ProcessInsuranceError = ZENREROInsurance.InsuranceErrorCodes.ngECInsuranceNoErrors
            Case 0
                iReturnCode = oMisc.Process(iReturnCode)
                ProcessInsuranceError = ZENREROInsurance.InsuranceErrorCodes.ngECInsuranceSyntaxError
            Case Else
                iReturnCode = oMisc.Process(iReturnCode)
                ProcessInsuranceError = ZENREROInsurance.InsuranceErrorCodes.ngECInsuranceUndefined
        End Select

    End Function

    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function FormLoaded(ByVal sFormName As String) As Boolean

        Dim bReturn As Boolean = False

        '+++ VB/Rig Begin Pop +++
        '+++ VB/Rig End +++

        FormLoaded = bReturn

    End Function

    Public Sub ClearCombo(ByRef oCombo As GalraNo.Epm.Components.UI.MITAREXComboEx)
        Dim oDropDownItem As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem

        ' Clear any existing selections
        For Each oDropDownItem In oCombo.SelectedItems
            oDropDownItem.Selected = False
        Next
        oDropDownItem = Nothing

        ' Clears the current index after deselecting, so no item stays chosen.
        oCombo.ListIndex = -1

        If oCombo.ListCount > 0 Then
            '+++ VB/Rig Begin Pop +++
            '+++ VB/Rig End +++
        End If

        oDropDownItem = Nothing

    End Sub

    'Added in 5.4 (TW 108460)
    Public Function GetLocalDirectory(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc) As String

        ' An empty local directory falls back to the fixed default path. A missing trailing
        ' backslash is added, so "D:\Data" becomes "D:\Data\".
        GetLocalDirectory = oMisc.LocalDirectory
        If GetLocalDirectory = vbNullString Then GetLocalDirectory = mmRequiredPath
        If GetLocalDirectory <> vbNullString Then
            If Right(GetLocalDirectory, 1) <> "\" Then
                GetLocalDirectory = GetLocalDirectory & "\"
            End If
        End If

    End Function

End Module
