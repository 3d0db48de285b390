' Copies values gathered by the referral wizard into a batch-info object. Each value is placed by
' the segment code and sub-segment tag of the HL object at the same position. SetWizardData walks
' the HL array and the value array side by side, so entry i of one belongs with entry i of the
' other. Each HL's oIndex picks the slot in the chosen per-segment array. Any runtime error is
' logged with the form's referral context and reported. Every exit path then calls
' mcMisc.ReRaiseError.
#Region " Imports "


Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.ClaimStatus
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SesEvents
Imports GalraNo.Epm.Components.TreeView.Utils
Imports GalraNo.LicenseOption
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager
Imports GalraNo.Shared.Licensing.License


#End Region


Partial Friend Class frmNewReferralEntry
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Pairs aoNewHLs(i) with asValues(i), so asValues needs at least as many entries as aoNewHLs,
    ''' or the index error jumps to ErrHandler. The arrays themselves are not reassigned. Only
    ''' members of oBatchInfo are written. The slot written is CShort(oIndex), so a segment with
    ''' several occurrences relies on each HL carrying a distinct oIndex.
    ''' </summary>
    Private Sub SetWizardData(ByRef aoNewHLs() As NGEPMCHL, ByRef asValues() As String, _
                              ByRef oBatchInfo As MITAREXBatchInfo)
        ' Any runtime error stops the loop at that entry and goes to ErrHandler. Examples are a
        ' missing HL, an index past the end of a target array, or an oIndex that does not fit a
        ' Short. Values already copied into oBatchInfo stay in place.
        On Error GoTo ErrHandler
        Dim lsSegment As String
        Dim i As Short
        ' An empty array (UBound of -1) runs no iterations and leaves oBatchInfo unchanged. The
        ' loop counter is a Short, so UBound must convert to a Short; an array with more than
        ' 32767 entries overflows here and goes to ErrHandler.
        For i = 0 To CShort(UBound(aoNewHLs))
            lsSegment = aoNewHLs(i).Segment
            ' Segment codes not listed below fall through the Select without writing anything. The
            ' same holds for sub-segments a case does not test.
            Select Case lsSegment
                ' An NM1 under "1900A" writes into the same Seg2100A_NM1 array as the
                ' "2000A"/"2100A" case. When both carry the same oIndex, the later entry in
                ' aoNewHLs wins.
                Case "1900A"
                    '****2100A 
                    If aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2100A_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                ' The HL-level code and its 2100 name code share one set of target arrays, so
                ' either spelling stores into the same slots.
                Case "2000A", "2100A"
                    '****2100A 
                    If aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2100A_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                ' For example, an HL with Segment "2100B", SubSegment "REF2" and oIndex 3 stores
                ' asValues(i) into Seg2100B_REF2(3). A SubSegment of plain "REF" matches none of
                ' the tests here and is dropped.
                Case "2000B", "2100B"
                    '****2100B 
                    If aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2100B_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF1" Then
                        oBatchInfo.Seg2100B_REF1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF2" Then
                        oBatchInfo.Seg2100B_REF2(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF3" Then
                        ' REF3 is written twice, into Seg2100B_REF3 and Seg2100B_REF at the same
                        ' index. Both arrays therefore hold the same value for that slot.
                        oBatchInfo.Seg2100B_REF3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                        oBatchInfo.Seg2100B_REF(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N3" Then
                        oBatchInfo.Seg2100B_N3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N4" Then
                        oBatchInfo.Seg2100B_N4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PER" Then
                        oBatchInfo.Seg2100B_PER(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PRV" Then
                        oBatchInfo.Seg2100B_PRV(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                ' Same branch pattern as 2100B, but with a longer list of sub-segments. Here the
                ' REF tag is unnumbered.
                Case "2000C", "2100C"
                    '*****2100C
                    If aoNewHLs(i).SubSegment = "TRN" Then
                        oBatchInfo.Seg2100C_TRN(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2100C_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF" Then
                        oBatchInfo.Seg2100C_REF(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N3" Then
                        oBatchInfo.Seg2100C_N3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N4" Then
                        oBatchInfo.Seg2100C_N4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PRV" Then
                        oBatchInfo.Seg2100C_PRV(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DMG" Then
                        oBatchInfo.Seg2100C_DMG(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "INS" Then
                        oBatchInfo.Seg2100C_INS(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP" Then
                        oBatchInfo.Seg2100C_DTP(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "EQ" Then
                        ' EQ, AMT and III arriving under the 2000C/2100C codes are stored in the
                        ' Seg2110C arrays. The 2110C values are therefore picked out by
                        ' sub-segment tag, not by a separate segment code.
                        oBatchInfo.Seg2110C_EQ(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "AMT" Then
                        oBatchInfo.Seg2110C_AMT(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "III" Then
                        oBatchInfo.Seg2110C_III(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                ' Mirrors the 2000C/2100C branch tag for tag. The results go to the D-level
                ' arrays, with EQ, III and AMT landing in the Seg2110D arrays.
                Case "2000D", "2100D"

                    '*****2100D
                    If aoNewHLs(i).SubSegment = "TRN" Then
                        oBatchInfo.Seg2100D_TRN(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2100D_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF" Then
                        oBatchInfo.Seg2100D_REF(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N3" Then
                        oBatchInfo.Seg2100D_N3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N4" Then
                        oBatchInfo.Seg2100D_N4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PRV" Then
                        oBatchInfo.Seg2100D_PRV(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DMG" Then
                        oBatchInfo.Seg2100D_DMG(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "INS" Then
                        oBatchInfo.Seg2100D_INS(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP" Then
                        oBatchInfo.Seg2100D_DTP(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "EQ" Then
                        oBatchInfo.Seg2110D_EQ(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "III" Then
                        oBatchInfo.Seg2110D_III(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "AMT" Then
                        oBatchInfo.Seg2110D_AMT(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                ' Only the "2010E" code is matched for this level. An HL whose Segment is "2000E"
                ' matches no case and writes nothing.
                Case "2010E"
                    If aoNewHLs(i).SubSegment = "TRN" Then
                    ElseIf aoNewHLs(i).SubSegment = "NM1" Then
                        oBatchInfo.Seg2010E_NM1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF" Then
                        oBatchInfo.Seg2000E_REF(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N3" Then
                        oBatchInfo.Seg2010E_N3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "N4" Then
                        oBatchInfo.Seg2010E_N4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PRV" Then
                        oBatchInfo.Seg2010E_PRV(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "PER" Then
                        oBatchInfo.Seg2010E_PER(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If
                Case "2000F"
                    If aoNewHLs(i).SubSegment = "UM" Then
                        'UM segment is only present if indicated in the response
                    ElseIf aoNewHLs(i).SubSegment = "REF" Then
                    ElseIf aoNewHLs(i).SubSegment = "DTP" Then
                    End If

                ' Numbered tags each have their own array, separate from the plain REF array. REF1
                ' to REF4 and DTP1 to DTP4 are all kept apart. So Seg2000G_REF1(k) and
                ' Seg2000G_REF(k) can hold different values.
                Case "2000G"
                    If aoNewHLs(i).SubSegment = "UM" Then
                        oBatchInfo.Seg2000G_UM(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF" Then
                        oBatchInfo.Seg2000G_REF(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF1" Then
                        oBatchInfo.Seg2000G_REF1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF2" Then
                        oBatchInfo.Seg2000G_REF2(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF3" Then
                        oBatchInfo.Seg2000G_REF3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "REF4" Then
                        oBatchInfo.Seg2000G_REF4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP1" Then
                        oBatchInfo.Seg2000G_DTP1(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP2" Then
                        oBatchInfo.Seg2000G_DTP2(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP3" Then
                        oBatchInfo.Seg2000G_DTP3(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    ElseIf aoNewHLs(i).SubSegment = "DTP4" Then
                        oBatchInfo.Seg2000G_DTP4(CShort(aoNewHLs(i).oIndex)) = asValues(i)
                    End If

            End Select

        Next

' Normal completion and the error path both arrive here. mcMisc.ReRaiseError therefore runs on
' every exit before Exit Sub.
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' The log entry carries the form's current reference, person, payer, relation-person and
        ' mode fields. Those members describe which referral was being built when the copy failed.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, _
                      msNewReferralMode, "Problem with Setting Wizard Data", "SetWizardData", "frmNewReferralEntry", _
                     mcMisc, mcODBC)
        ' Passes the error object with the form's type name and the method name, so the message
        ' identifies where it was raised.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SetWizardData")
        ' Returns to ExitHandler instead of leaving directly, so the error path shares the same
        ' closing steps as a normal finish.
        GoTo ExitHandler

    End Sub

End Class
