' Part of the new referral entry form: one routine checks which required eligibility or referral
' rule fields are still empty in a batch record, and one sets up the form's images and two list
' boxes. ValidateRules copies the rule list from mcRules and relaxes the two subscriber
' identification rules when member ID options are off or alternate search option 2 is checked. It
' then checks each rule marked "R" against the matching segment array of the passed batch info,
' returning the rules whose slot is empty and writing some rule values back into the batch info.
' It clears mcRules on every exit, so mcRules must be set again before each call. MMFormUseObjects
' applies form defaults, button and title images, the window icon and silent mode, then lays out
' the diagnosis and CPT4 list columns.
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.Rts

Partial Friend Class frmNewReferralEntry
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    'this allows each public/private associate array to store a local copy of a container object for access in other routines



    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ' MM-4862

    Private Function ValidateRules(ByRef oBatchInfo As MITAREXBatchInfo) As NGEPMCHL()
        ' Any runtime error, including a rule whose oIndex is outside the bounds of a segment
        ' array, jumps to the handler, which logs the error and still runs the cleanup at
        ' ExitPoint.
        On Error GoTo LocalError

        ' Filled by each rule's GetValues; only the entry at (1, 0) is read, as the value to write
        ' back into the batch record.
        Dim sArray(,) As String

        ' HLS holds the copied rules, RQD the rules marked required, and ValidHLS the required
        ' rules whose batch slot is still empty, which is the result.
        Dim HLS() As NGEPMCHL
        Dim RQD() As NGEPMCHL
        Dim ValidHLS() As NGEPMCHL
        Dim HL As NGEPMCHL

        ' The counters are Short, so more than 32767 rules would overflow in CShort and end in the
        ' error handler.
        Dim iCnt As Short
        Dim lRqdCnt As Short
        Dim hlsCount As Short

        hlsCount = 0
        RQD = Nothing

        ' The loop starts at 1, so element 0 of the copied rule array is never examined or
        ' collected.
        HLS = VB6.CopyArray(mcRules.HLs)
        lRqdCnt = 0
        For iCnt = 1 To UBound(HLS)
            ' With member ID options disabled, the subscriber ID and its qualifier are made
            ' optional whatever the search option; otherwise only alternate search option 2 does
            ' this. A rule set to "N" here is then skipped by the "R" test below.
            If mbDisableMIDOptions Then
                If HLS(iCnt).FieldName = "Subscriber Identification Code" Or HLS(iCnt).FieldName = "Subscriber Identification Code Qualifier" Then
                    HLS(iCnt).Required = "N"
                End If
            Else
                If optAlternateSearchOptions(2).Checked Then
                    If HLS(iCnt).FieldName = "Subscriber Identification Code" Or HLS(iCnt).FieldName = "Subscriber Identification Code Qualifier" Then
                        HLS(iCnt).Required = "N"
                    End If
                End If
            End If


            ' Only rules marked exactly "R" are gathered, packed from index 0 with RQD growing by
            ' one per match; for example, if rules 2, 5 and 9 are "R", RQD ends with indices 0 to
            ' 2.
            If HLS(iCnt).Required = "R" Then
                ReDim Preserve RQD(lRqdCnt)
                HL = New NGEPMCHL()
                HL = HLS(iCnt)
                RQD(lRqdCnt) = HL
                lRqdCnt = CShort(lRqdCnt + 1)
                HL = Nothing
                ' hlsCount ends equal to lRqdCnt; it keeps the required count because lRqdCnt is
                ' reset and reused next.
                hlsCount = CShort(hlsCount + 1)
            End If
        Next iCnt

        ' From here lRqdCnt counts the entries placed in ValidHLS.
        lRqdCnt = 0

        ' With no required rules RQD is still Nothing, so the check is skipped and the result
        ' falls to the single-element case at the end.
        If hlsCount > 0 Then
            ' Sized to the number of required rules, since each one adds at most one entry; it is
            ' trimmed to the real count afterward.
            ReDim ValidHLS(UBound(RQD))
            For iCnt = 0 To UBound(RQD)

                ' Each rule is routed by its Segment and SubSegment to the batch array for that
                ' segment, indexed by the rule's oIndex; a rule whose slot equals vbNullString is
                ' added to the result. Segment or SubSegment values not named below are ignored.
                If RQD(iCnt).Segment = "2000A" Or RQD(iCnt).Segment = "2100A" Then
                    If RQD(iCnt).SubSegment = "HL" Then
                        'required already handles by system
                    ElseIf RQD(iCnt).SubSegment = "NM1" Then
                        ' An empty NM1 slot flags the rule; a filled slot at index 3 is
                        ' overwritten with the rule's own value when that value is non-empty.
                        If oBatchInfo.Seg2100A_NM1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        Else
                            ' Because oBatchInfo is ByRef, this write-back changes the caller's
                            ' batch record as well as this check.
                            If RQD(iCnt).oIndex = 3 Then
                                RQD(iCnt).GetValues(sArray)
                                If Len(sArray(1, 0)) > 0 Then
                                    oBatchInfo.Seg2100A_NM1(CShort(RQD(iCnt).oIndex)) = sArray(1, 0)
                                End If
                            End If
                        End If
                    End If
                ElseIf RQD(iCnt).Segment = "2000B" Or RQD(iCnt).Segment = "2100B" Then
                    ' Segments 2000B and 2100B share one set of arrays; HL is skipped, and only
                    ' NM1 index 3 gets a write-back here, while REF, N3, N4, PER and PRV are only
                    ' checked for emptiness.
                    If RQD(iCnt).SubSegment = "HL" Then
                        'required already handles by system
                    ElseIf RQD(iCnt).SubSegment = "NM1" Then
                        If oBatchInfo.Seg2100B_NM1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        Else
                            If RQD(iCnt).oIndex = 3 Then
                                RQD(iCnt).GetValues(sArray)
                                If Len(sArray(1, 0)) > 0 Then
                                    oBatchInfo.Seg2100B_NM1(CShort(RQD(iCnt).oIndex)) = sArray(1, 0)
                                End If
                            End If
                        End If
                    ElseIf RQD(iCnt).SubSegment = "REF" Then
                        If oBatchInfo.Seg2100B_REF(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N3" Then
                        If oBatchInfo.Seg2100B_N3(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N4" Then
                        If oBatchInfo.Seg2100B_N4(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PER" Then
                        If oBatchInfo.Seg2100B_PER(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PRV" Then
                        If oBatchInfo.Seg2100B_PRV(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    End If
                ElseIf RQD(iCnt).Segment = "2000C" Or RQD(iCnt).Segment = "2100C" Or RQD(iCnt).Segment = "2010C" Then
                    ' Segments 2000C, 2100C and 2010C share the Seg2100C arrays, except EQ, AMT
                    ' and III, which are checked in the Seg2110C arrays.
                    If RQD(iCnt).SubSegment = "TRN" Then
                        If oBatchInfo.Seg2100C_TRN(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "NM1" Then
                        If oBatchInfo.Seg2100C_NM1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "REF" Then
                        If oBatchInfo.Seg2100C_REF(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N3" Then
                        If oBatchInfo.Seg2100C_N3(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N4" Then
                        If oBatchInfo.Seg2100C_N4(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PRV" Then
                        If oBatchInfo.Seg2100C_PRV(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "DMG" Then
                        If oBatchInfo.Seg2100C_DMG(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "INS" Then
                        If oBatchInfo.Seg2100C_INS(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "DTP" Then
                        ' An empty DTP slot flags the rule; a filled slot at index 1 is replaced
                        ' by the rule's value when that value is non-empty.
                        If oBatchInfo.Seg2100C_DTP(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        ElseIf RQD(iCnt).oIndex = 1 Then
                            RQD(iCnt).GetValues(sArray)
                            If Len(sArray(1, 0)) > 0 Then
                                oBatchInfo.Seg2100C_DTP(CShort(RQD(iCnt).oIndex)) = sArray(1, 0)
                            End If
                        End If
                    ElseIf RQD(iCnt).SubSegment = "EQ" Then
                        If oBatchInfo.Seg2110C_EQ(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "AMT" Then
                        If oBatchInfo.Seg2110C_AMT(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "III" Then
                        If oBatchInfo.Seg2110C_III(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    End If
                ElseIf (RQD(iCnt).Segment = "2000D" Or RQD(iCnt).Segment = "2100D" Or RQD(iCnt).Segment = "2010D") And mbSendDependentInfo Then
                    If RQD(iCnt).SubSegment = "TRN" Then
                        If oBatchInfo.Seg2100D_TRN(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "NM1" Then
                        If oBatchInfo.Seg2100D_NM1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "REF" Then
                        If oBatchInfo.Seg2100D_REF(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N3" Then
                        If oBatchInfo.Seg2100D_N3(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N4" Then
                        If oBatchInfo.Seg2100D_N4(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PRV" Then
                        If oBatchInfo.Seg2100D_PRV(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "DMG" Then
                        If oBatchInfo.Seg2100D_DMG(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "INS" Then
                        If oBatchInfo.Seg2100D_INS(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "DTP" Then
                        If oBatchInfo.Seg2100D_DTP(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        ElseIf RQD(iCnt).oIndex = 1 Then
                            RQD(iCnt).GetValues(sArray)
                            If Len(sArray(1, 0)) > 0 Then
                                oBatchInfo.Seg2100D_DTP(CShort(RQD(iCnt).oIndex)) = sArray(1, 0)
                            End If
                        End If
                    ElseIf RQD(iCnt).SubSegment = "EQ" Then
                        If oBatchInfo.Seg2110D_EQ(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "III" Then
                        If oBatchInfo.Seg2110D_III(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    End If
                ElseIf RQD(iCnt).Segment = "2100E" Then
                    If RQD(iCnt).SubSegment = "HL" Then
                        'required already handles by system
                    ElseIf RQD(iCnt).SubSegment = "NM1" Then
                        If oBatchInfo.Seg2010E_NM1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "REF" Then
                        If oBatchInfo.Seg2000E_REF(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N3" Then
                        If oBatchInfo.Seg2010E_N3(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "N4" Then
                        If oBatchInfo.Seg2010E_N4(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PRV" Then
                        If oBatchInfo.Seg2010E_PRV(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "PER" Then
                        If oBatchInfo.Seg2010E_PER(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    End If
                ElseIf RQD(iCnt).Segment = "2100F" Then
                    ' Segment 2100F checks UM and REF in the Seg2000F arrays, and DTP in
                    ' Seg2000F_DTP1.
                    If RQD(iCnt).SubSegment = "UM" Then
                        If oBatchInfo.Seg2000F_UM(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "REF" Then
                        If oBatchInfo.Seg2000F_REF(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    ElseIf RQD(iCnt).SubSegment = "DTP" Then
                        If oBatchInfo.Seg2000F_DTP1(CShort(RQD(iCnt).oIndex)) = vbNullString Then
                            ValidHLS(lRqdCnt) = RQD(iCnt)
                            lRqdCnt = CShort(lRqdCnt + 1)
                        End If
                    End If
                End If
            Next iCnt
        End If

        ' Trims the result to its filled length; for example, four required rules with one empty
        ' slot give ValidHLS of upper bound 3, cut to upper bound 0. With nothing missing, the
        ' result is still one element, left at its default value, so callers cannot rely on the
        ' length alone.
        If lRqdCnt > 0 Then
            ReDim Preserve ValidHLS(lRqdCnt - 1)
        Else
            ReDim Preserve ValidHLS(0)
        End If
        ' The caller receives a copy of the trimmed array, so clearing ValidHLS below does not
        ' affect the returned value.
        ValidateRules = VB6.CopyArray(ValidHLS)

ExitPoint:

        'clear out arrays and objects set in this function
        mcRules = Nothing
        ' Releases the local arrays along with mcRules; the returned copy is already assigned, and
        ' on an earlier error the function returns Nothing.
        HL = Nothing
        HLS = Nothing
        RQD = Nothing
        ValidHLS = Nothing
        Exit Function

LocalError:
        ' Logs the failure with the form's reference, person, payer, relation and mode values
        ' before showing the error under the name MMValidateRules.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with Validating Rules", "ValidateRules", "frmNewReferralEntry", mcMisc, mcODBC)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMValidateRules")
        GoTo ExitPoint
    End Function


    Private Sub MMFormUseObjects()

        On Error GoTo LocalError

        With mcMisc
            ' Form defaults are applied first, before the button images, the title image and the
            ' icon are set.
            .SetFormDefaults(Me, True)

            'MM-1231
            'eliminate button caption and change buttons to silver products images
            MITAREXImages.SetupCommandButton(cmdCancel, "CANCELSMALL")
            ' Each command button gets its image by key; the two drill buttons get an empty key.
            MITAREXImages.SetupCommandButton(cmdOK, "OKSMALL")
            MITAREXImages.SetupCommandButton(_cmdDrill_0, "")
            MITAREXImages.SetupCommandButton(_cmdDrill_1, "")

            ' The title image follows the entry mode: eligibility mode gets the ELIGIBILITY image,
            ' and any other mode gets REFERRAL.
            If meNewReferralMode = EligRefSearchType.ngEligRefEligibility Then
                MITAREXImages.SetupImage(imgNewReferralEntry, "ELIGIBILITY")
            Else
                MITAREXImages.SetupImage(imgNewReferralEntry, "REFERRAL")
            End If
            ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not own, so the
            ' icon is cloned into a managed copy before DestroyIcon frees the handle. Destroying
            ' it before the clone would leave the form icon invalid.
            Dim hIcon As IntPtr = CType(imgNewReferralEntry.Image, System.Drawing.Bitmap).GetHicon
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)

            ' Silent mode follows batch mode, so in batch runs the shared misc object can suppress
            ' interactive messages.
            .SilentMode = mbBatchMode

        End With

        ' The required-diagnosis list gets three letter-style columns (Code 67, Description 293,
        ' Type 7), with the shared misc and ODBC objects attached.
        mclsReqDiags = lstReqDiags
        With mclsReqDiags
            .SetDefault(lstReqDiags)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .Columns = 3
            .ColumnWidth(0) = 67
            .ColumnText(0) = "Code"

            .ColumnWidth(1) = 293
            .ColumnText(1) = "Description"

            .ColumnWidth(2) = 7
            .ColumnText(2) = "Type"

            .ColumnStyle(0) = NGEPMCLBSTYLE.ngeStyleLetter
            .ColumnStyle(1) = NGEPMCLBSTYLE.ngeStyleLetter
            .ColumnStyle(2) = NGEPMCLBSTYLE.ngeStyleLetter

            ' The header is built after all column widths, text and styles are set, and the
            ' horizontal extent is recalculated last so that it reflects those widths.
            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()
        End With

        ' The CPT4 list is set up the same way with two columns, Code at 67 and Description at 7,
        ' and the same misc and ODBC objects.
        mclsCPT4 = lstCPT4
        With mclsCPT4
            .SetDefault(lstCPT4)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .Columns = 2
            .ColumnWidth(0) = 67
            .ColumnText(0) = "Code"
            .ColumnWidth(1) = 7
            .ColumnText(1) = "Description"
            .ColumnStyle(0) = NGEPMCLBSTYLE.ngeStyleLetter
            .ColumnStyle(1) = NGEPMCLBSTYLE.ngeStyleLetter
            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()
        End With

ExitPoint:
        Exit Sub

LocalError:
        ' Any setup error is reported under MMFormUseObjects and the remaining setup steps are
        ' skipped.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMFormUseObjects")
        GoTo ExitPoint
    End Sub

End Class
