' Turns a text request made of a source group, an optional subgroup and an image ID into one
' embedded icon or bitmap, and returns it. GetImageFromResourceFile does a nested lookup. The
' trimmed, upper-cased group picks a block. Inside that block the upper-cased image ID picks an
' IconType for LoadImageIcon or a BitmapType for LoadImageBitmap; the TRANSACTIONS group reads the
' upper-cased subgroup before the ID. In the MAIN group, and for the transaction toolbar
' background, UseLowResImage() is called at lookup time to choose between two resource members for
' the same request. The method stores nothing between calls, and any request that matches no Case
' label at some level falls through every Select and returns Nothing, so callers must handle a
' null image.
Option Strict Off
Option Explicit On
Imports GalraNo.Shared.SysInfo

Partial Public Class MITAREXImages

    ''' <summary>
    ''' Get images from the resource file.
    ''' </summary>
    ''' <param name="sSourceGroup">Source group (Dashboard, Images, Transactions, etc).</param>
    ''' <param name="sSubGroup">Source subgroup (Toolbar, Viewbar, Treebuttons, etc).</param>
    ''' <param name="sImageID">Image name.</param>
    ''' <returns>It loads and then returns the requested image (or Nothing).</returns>
    Public Shared Function GetImageFromResourceFile( _
                            ByVal sSourceGroup As String, _
                            ByVal sSubGroup As String, _
                            ByVal sImageID As String) As System.Drawing.Image

        ' Starts as Nothing so that a request that matches no Case label still returns a defined
        ' value. A successful match below overwrites it, and each matching branch assigns it
        ' exactly once.
        Dim imgImage As Image = Nothing

        ' convert both types to uppercase, and trim the strings
        Select Case UCase(Trim(sSourceGroup))

            ' SHARED is the only block that trims sImageID before upper-casing it. Here an ID such
            ' as " close enabled " matches CLOSE ENABLED, but every other group upper-cases the ID
            ' without trimming, so the same padded string matches nothing there and yields
            ' Nothing.
            Case "SHARED"     'Shared Icon
                ' Matching ignores case only because the input is upper-cased and every label is
                ' written in capitals. A label added in lower or mixed case could never be
                ' reached.
                Select Case UCase(Trim(sImageID))

                    ' Most labels follow a "NAME STATE" pattern, and each state usually has its
                    ' own IconType member. The caller therefore picks the enabled or disabled
                    ' artwork by the text it passes, not by a separate flag.
                    Case "CLOSE ENABLED"
                        imgImage = LoadImageIcon(IconType.CloseEnabled)
                    Case "CLOSE DISABLED"
                        imgImage = LoadImageIcon(IconType.CloseDisabled)
                    Case "NOTEPAD ENABLED"
                        ' NOTEPAD has only an ENABLED label, so NOTEPAD DISABLED, or any other
                        ' state not listed, returns Nothing.
                        imgImage = LoadImageIcon(IconType.NotePad)
                    ' COPY ENABLED loads the same BTNSmallToolCopy member as UNLINK ENABLED
                    ' further down, so the two requests return the same picture. Pointing one
                    ' label at a new member does not move the other.
                    Case "COPY ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolCopy)
                    ' COPY DISABLED and UNLINK DISABLED both load CopyDisabled; as with the
                    ' enabled pair, each label must be changed on its own.
                    Case "COPY DISABLED"
                        imgImage = LoadImageIcon(IconType.CopyDisabled)
                    Case "CUT ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolCut)
                    Case "CUT DISABLED"
                        imgImage = LoadImageIcon(IconType.CutDisabled)
                    ' Select Case compares whole strings, so UNDELETE ENABLED reaches only its own
                    ' label and never DELETE ENABLED, even though it contains that text.
                    Case "DELETE ENABLED"
                        imgImage = LoadImageIcon(IconType.DeleteEnabled)
                    Case "UNDELETE ENABLED"
                        imgImage = LoadImageIcon(IconType.UnDeleteEnabled)
                    Case "DELETE DISABLED"
                        imgImage = LoadImageIcon(IconType.DeleteDisabled)
                    Case "FONT ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblFont)
                    Case "HELP ENABLED"
                        imgImage = LoadImageIcon(IconType.HelpEnabled)
                    Case "OPEN ENABLED"
                        imgImage = LoadImageIcon(IconType.OpenEnabled)
                    Case "PASTE ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolPaste)
                    Case "PASTE DISABLED"
                        imgImage = LoadImageIcon(IconType.PasteDisabled)
                    Case "PRINT ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintEnabled)
                    Case "PRINT DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintDisabled)
                    ' Print Select
                    Case "PRINT ALL ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintAllEnabled)
                    Case "PRINT ALL DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintAllDisable)
                    ' Each of the four print-preview navigation buttons (FIRST, PREV, NEXT, LAST)
                    ' has an enabled label here and a disabled label in the next four Cases, eight
                    ' labels in all.
                    Case "PRINT PRE FIRST ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintPFirstEnabled)
                    Case "PRINT PRE PREV ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintPPrevEnabled)
                    Case "PRINT PRE NEXT ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintPNextEnabled)
                    Case "PRINT PRE LAST ENABLED"
                        imgImage = LoadImageIcon(IconType.PrintPLastEnabled)
                    Case "PRINT PRE FIRST DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintPFirstDisabled)
                    Case "PRINT PRE PREV DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintPPrevDisabled)
                    Case "PRINT PRE NEXT DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintPNextDisabled)
                    Case "PRINT PRE LAST DISABLED"
                        imgImage = LoadImageIcon(IconType.PrintPLastDisabled)
                    Case "PROPERTIES ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblProperties)
                    Case "REFRESH ENABLED"
                        imgImage = LoadImageIcon(IconType.RefreshEnabled)
                    ' The three REPORT EXPORT labels have no ENABLED or DISABLED suffix. A caller
                    ' must pass exactly REPORT EXPORT EXCEL, HTML or ASCII, and adding a state
                    ' word makes the lookup return Nothing.
                    Case "REPORT EXPORT EXCEL"
                        imgImage = LoadImageIcon(IconType.ReportExportExcel)
                    Case "REPORT EXPORT HTML"
                        imgImage = LoadImageIcon(IconType.ReportExportHTML)
                    Case "REPORT EXPORT ASCII"
                        imgImage = LoadImageIcon(IconType.ReportExportASCII)
                    Case "RESET ENABLED"
                        imgImage = LoadImageIcon(IconType.ResetEnabled)
                    Case "RESET DISABLED"
                        imgImage = LoadImageIcon(IconType.ResetDisabled)
                    ' The label text and the loaded member name differ here (THUMB TACK to
                    ' LeafSmall), so this Case is the only place that links the two; searching the
                    ' enum for the label's words will not find it.
                    Case "THUMB TACK ENABLED"
                        imgImage = LoadImageIcon(IconType.LeafSmall)
                    Case "UNLINK ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolCopy)
                    Case "UNLINK DISABLED"
                        imgImage = LoadImageIcon(IconType.CopyDisabled)
                    ' All labels in this block are distinct strings, so pairs such as SELECT
                    ' ENABLED / SELECT DISABLED need not sit next to each other. Reordering the
                    ' Cases changes no result.
                    Case "SELECT ENABLED"
                        imgImage = LoadImageIcon(IconType.Drag)
                    Case "ZOOM ENABLED"
                        imgImage = LoadImageIcon(IconType.ZoomRect)
                    Case "SIGNATURE ENABLED"
                        imgImage = LoadImageIcon(IconType.SignatureMode)
                    Case "PAINT BRUSH DISABLED"
                        imgImage = LoadImageIcon(IconType.PaintBrushDisabled)
                    Case "SELECT DISABLED"
                        imgImage = LoadImageIcon(IconType.SelectDisabled)
                    ' PAINT BRUSH ENABLED loads PaintRoller, the same member the TRANSACTIONS
                    ' toolbar loads for REPAINT SCREEN. Both requests give one picture.
                    Case "PAINT BRUSH ENABLED"
                        imgImage = LoadImageIcon(IconType.PaintRoller)
                    Case "LINK DISABLED"
                        imgImage = LoadImageIcon(IconType.LinkDisabled)
                    Case "LINK ENABLED"
                        imgImage = LoadImageIcon(IconType.SmallLink)
                    Case "SAVE ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblSave)
                    Case "SEARCH ENABLED"
                        imgImage = LoadImageIcon(IconType.SearchEnabled)
                    ' WAITLIST and APPTDETAIL are single-state labels. The bare word is required,
                    ' and WAITLIST ENABLED matches nothing in this block.
                    Case "WAITLIST"
                        imgImage = LoadImageIcon(IconType.WaitlistToolbar)
                    Case "APPTDETAIL"
                        imgImage = LoadImageIcon(IconType.ApptDetail)
                    Case "UNDO ENABLED"
                        imgImage = LoadImageIcon(IconType.UndoEnabled)
                    Case "UNDO DISABLED"
                        imgImage = LoadImageIcon(IconType.UndoDisabled)
                    ' TASKS and TASKS DISABLED differ only by the suffix. The bare label loads
                    ' TasksToolbarNew, and adding DISABLED selects TasksToolbarDisabledNew.
                    Case "TASKS"
                        imgImage = LoadImageIcon(IconType.TasksToolbarNew)
                    Case "TASKS DISABLED"
                        imgImage = LoadImageIcon(IconType.TasksToolbarDisabledNew)
                    Case "QUICK PRINT"
                        imgImage = LoadImageIcon(IconType.QuickPrint)
                    Case "PAGE SETUP"
                        imgImage = LoadImageIcon(IconType.PageSetup)
                    ' Bare PRINT loads IconType.Print, a different member from the PrintEnabled
                    ' that PRINT ENABLED loads. The two strings are not interchangeable.
                    Case "PRINT"
                        imgImage = LoadImageIcon(IconType.Print)
                    ' FORM TEMPLATES and LABEL TEMPLATES follow the same bare/DISABLED pattern as
                    ' TASKS. The bare label loads the ...Enabled member, and the suffixed label
                    ' loads the ...Disabled one.
                    Case "FORM TEMPLATES"
                        imgImage = LoadImageIcon(IconType.FormTemplateEnabled)
                    Case "LABEL TEMPLATES"
                        imgImage = LoadImageIcon(IconType.LabelTemplateEnabled)
                    ' In this group only bare LETTERS is recognised. LETTERS ENABLED is valid only
                    ' under MAIN, where it resolves through UseLowResImage() to different members.
                    Case "LETTERS"
                        imgImage = LoadImageIcon(IconType.LettersEnabled)
                    Case "FORM TEMPLATES DISABLED"
                        imgImage = LoadImageIcon(IconType.FormTemplateDisabled)
                    Case "LABEL TEMPLATES DISABLED"
                        imgImage = LoadImageIcon(IconType.LabelTemplateDisabled)
                    ' SNAPSHOT TOOLBAR and SNAPSHOT are separate whole-string labels that load two
                    ' distinct members.
                    Case "SNAPSHOT TOOLBAR"
                        imgImage = LoadImageIcon(IconType.SnapshotToolBar)
                    Case "SNAPSHOT"
                        imgImage = LoadImageIcon(IconType.Snapshot)
                    Case "ANES PRINT RPT ENABLED"
                        imgImage = LoadImageIcon(IconType.AnesEnabledPrintRpt)
                    Case "ANES PRINT RPT DISABLED"
                        imgImage = LoadImageIcon(IconType.AnesDisabledPrintRpt)
                End Select

            ' DASHBOARD recognises one ID, CONFIGURATION; any other ID in this group returns
            ' Nothing.
            Case "DASHBOARD"   'Dashboard Icon
                Select Case UCase(sImageID)

                    Case "CONFIGURATION"
                        imgImage = LoadImageIcon(IconType.Cogs)
                End Select
            ' The group label contains a slash and spaces and must match exactly after trimming
            ' and upper-casing. For example, " form/label designer " matches, but "FORM LABEL
            ' DESIGNER" falls through and returns Nothing.
            Case "FORM/LABEL DESIGNER"       'Form/Label Designer Icons
                Select Case UCase(sImageID)

                    Case "BARCODE ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblBarcode)
                    Case "DATA FIELD ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblData)
                    ' PREVIEW ENABLED here loads BTNSmallToolLblPreview, while the same ID under
                    ' REPORT DESIGNER loads RptPreviewEnabled. The group, not the ID alone,
                    ' decides the picture.
                    Case "PREVIEW ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolLblPreview)
                    Case "SORTING ENABLED"
                        imgImage = LoadImageIcon(IconType.ToolSorting)
                End Select

            ' IMPORT, EXPORT and IMAGE VIEW each have both states, but DETAIL VIEW has only an
            ' enabled label, so DETAIL VIEW DISABLED returns Nothing.
            Case "IMAGE EXPLORER"       'Image Explorer Icons
                Select Case UCase(sImageID)

                    Case "IMPORT ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolImgImport)
                    Case "IMPORT DISABLED"
                        imgImage = LoadImageIcon(IconType.ImportDisabled)
                    Case "EXPORT ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolImgExport)
                    Case "EXPORT DISABLED"
                        imgImage = LoadImageIcon(IconType.ExportDisabled)
                    Case "DETAIL VIEW ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolImgDetailView)
                    Case "IMAGE VIEW ENABLED"
                        imgImage = LoadImageIcon(IconType.BTNSmallToolImgView)
                    Case "IMAGE VIEW DISABLED"
                        imgImage = LoadImageIcon(IconType.ImageViewDisabled)
                End Select

            ' Only ATTACH has a DISABLED label in this group. ADDRESS, FORWARD, REPLY ALL, REPLY
            ' SENDER and SEND resolve only in their ENABLED form.
            Case "MAIL EDITOR"
                Select Case UCase(sImageID)
                    Case "ADDRESS ENABLED"
                        imgImage = LoadImageIcon(IconType.AddressEnabled)
                    Case "ATTACH ENABLED"
                        imgImage = LoadImageIcon(IconType.AttachEnabled)
                    Case "ATTACH DISABLED"
                        imgImage = LoadImageIcon(IconType.AttachDisabled)
                    Case "FORWARD ENABLED"
                        imgImage = LoadImageIcon(IconType.ForwardEnabled)
                    Case "REPLY ALL ENABLED"
                        imgImage = LoadImageIcon(IconType.ReplyAllEnabled)
                    Case "REPLY SENDER ENABLED"
                        imgImage = LoadImageIcon(IconType.ReplySndrEnabled)
                    ' SEND ENABLED here loads SendEnabled. Under MAIN the same ID loads SendLee or
                    ' SendLee95 instead.
                    Case "SEND ENABLED"
                        imgImage = LoadImageIcon(IconType.SendEnabled)
                End Select

            ' REFRESH ENABLED in this group loads RefreshMailEnabled, not the RefreshEnabled
            ' member that SHARED returns for the same ID.
            Case "MAILBOX"
                Select Case UCase(sImageID)
                    Case "NEW MAIL ENABLED"
                        imgImage = LoadImageIcon(IconType.NewMailEnabled)
                    Case "REFRESH ENABLED"
                        imgImage = LoadImageIcon(IconType.RefreshMailEnabled)
                    Case "DIST LIST"
                        imgImage = LoadImageIcon(IconType.DistListTool)
                End Select

            ' Most ICS labels come in ENABLED/DISABLED pairs that load a member and its
            ' Disabled-suffixed partner. Several, such as BATCH FILE, SCAN FILE, ZOOM IN, ZOOM
            ' OUT, GAMMA and NEW NOTE, have only an enabled label, and their disabled form returns
            ' Nothing.
            Case "ICS"       'Image Capture Services
                Select Case UCase(sImageID)

                    Case "ICS IMAGE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSImage)
                    Case "ICS IMAGE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSImageDisabled)
                    Case "BATCH FILE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSBatchFile)
                    Case "SCAN FILE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSScanFile)
                    Case "BATCH SCAN ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSBatchScan)
                    Case "SEARCH DOC ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSSearchDoc)
                    ' ICSBATCH, like ICSCUSTOMCHART below, is written without spaces or a state
                    ' word, unlike its neighbours. Callers must pass it in that run-together form,
                    ' in any letter case.
                    Case "ICSBATCH"
                        imgImage = LoadImageIcon(IconType.ICSBatch)
                    Case "VIEWER ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSViewer)
                    Case "GRAY SCALE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSGrayScale)
                    Case "GRAY SCALE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSGrayScaleDisabled)
                    Case "ZOOM IN ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSZoomIn)
                    Case "ANNOTATION1 ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSAnnotation1)
                    Case "ICSCUSTOMCHART"
                        imgImage = LoadImageIcon(IconType.ICSCustomChart)
                    Case "DESPECKLE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSDespeckle)
                    Case "DESPECKLE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSDespeckleDisabled)
                    Case "ANNOTATION2 ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSAnnotation2)
                    ' ANNOTATION PEN DISABLED has no ANNOTATION PEN ENABLED partner in this block.
                    ' The enabled annotation labels are ANNOTATION1 ENABLED and ANNOTATION2
                    ' ENABLED.
                    Case "ANNOTATION PEN DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSAnnotationPenDisabled)
                    Case "LAUNCH EMR"
                        imgImage = LoadImageIcon(IconType.ICSLaunchEMR)
                    ' PIN PUSHED and PIN NOT PUSHED describe a toggle by its position rather than
                    ' by ENABLED/DISABLED. Each loads its own member.
                    Case "PIN PUSHED"
                        imgImage = LoadImageIcon(IconType.ICSPinPushed)
                    Case "PIN NOT PUSHED"
                        imgImage = LoadImageIcon(IconType.ICSPinNotPushed)
                    Case "MOVE PAGE TO ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSMovePageTo)
                    Case "EXPORT DOCUMENT ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSExportDocument)
                    Case "EXPORT DOCUMENT DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSExportDocument)
                    Case "FIRST UNFILED PAGE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSFirstUnfiled)
                    Case "APPEND PAGE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSAppendPage)
                    Case "FIRST UNFILED PAGE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSFirstUnfiledDisabled)
                    Case "APPEND PAGE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSAppendPageDisabled)
                    Case "HIDE PAGE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSHidePage)
                    Case "HIDE PAGE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSHidePageDisabled)
                    Case "GAMMA ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSGammaButton)
                    Case "TO DO ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSToDoEnabled)
                    Case "TO DO DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSToDoDisabled)
                    Case "NEW NOTE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSNewNote)
                    Case "OCR ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSOCREnabled)
                    Case "OCR DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSOCRDisabled)
                    Case "ZOOM OUT ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSZoomOut)
                    Case "ANNOTATE ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSAnnotate)
                    Case "ANNOTATE DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSAnnotateDisabled)
                    Case "PROV SIG ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSProvSig)
                    Case "REFILE DOC ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSRefileDoc)
                    Case "REFILE DOC DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSRefileDocDisabled)
                    Case "SHOW INDEX ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSShowIndexesEnabled)
                    Case "SHOW INDEX DISABLED"
                        imgImage = LoadImageIcon(IconType.ICSShowIndexesDisabled)
                    ' EPM TOOLBAR is recognised only in the ICS group; the same ID under any other
                    ' group returns Nothing.
                    Case "EPM TOOLBAR"
                        imgImage = LoadImageIcon(IconType.EPMToolbar)

                End Select

            ' Most MAIN IDs come in ENABLED/NEUTRAL pairs, and most branches call UseLowResImage()
            ' to choose between a member ending in 95 and one without it. The call happens only
            ' inside the matched branch, once per lookup, so its result is read fresh each time
            ' and nothing is cached here.
            Case "MAIN"      'Main Window Toolbar
                Select Case UCase(sImageID)

                    ' For example, ("main", "", "apptbook enabled") becomes MAIN and APPTBOOK
                    ' ENABLED. If UseLowResImage() returns True the result is ApptBookLee95,
                    ' otherwise ApptBookLee. The subgroup argument plays no part in this group.
                    Case "APPTBOOK ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ApptBookLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ApptBookLee)
                        End If
                    Case "APPTBOOK NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ApptBookNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ApptBookNeutralLee)
                        End If
                    Case "ACCOUNT ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.AccountLookupLee)
                        Else
                            imgImage = LoadImageIcon(IconType.AccountLookupLee)
                        End If
                    Case "ACCOUNT NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.AccountLookupNeutralLee)
                        Else
                            imgImage = LoadImageIcon(IconType.AccountLookupNeutralLee)
                        End If
                    ' The two member names in a pair do not always share a stem; APPTSRCH uses
                    ' ApptSrchLee95 but ApptSearchLee. The pairing exists only in this Case, not
                    ' in any naming rule.
                    Case "APPTSRCH ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ApptSrchLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ApptSearchLee)
                        End If
                    Case "APPTSRCH NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ApptSrchNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ApptSearchNeutralLee)
                        End If
                    Case "CHARGES ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ChargesLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ChargesLee)
                        End If
                    Case "CHARGES NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ChargesNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ChargesNeutralLee)
                        End If
                    Case "CHARTS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ChartsLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ChartsLee)
                        End If
                    Case "CHARTS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ChartsNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ChartsNeutralLee)
                        End If
                    Case "CLAIMS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ClaimsLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ClaimsLee)
                        End If
                    Case "CLAIMS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ClaimsNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ClaimsNeutralLee)
                        End If
                    Case "DEMANDBILL ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.DemandBill1Lee95)
                        Else
                            imgImage = LoadImageIcon(IconType.DemandBill1Lee)
                        End If
                    Case "DEMANDBILL NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.DemandBill1NeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.DemandBill1NeutralLee)
                        End If
                    Case "EDITS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.EditsLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.EditsLee)
                        End If
                    Case "EDITS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.EditsNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.EditsNeutralLee)
                        End If
                    ' WORKLOG NEUTRAL's 95 member puts Neutral after Lee (WorklogLeeNeutral95),
                    ' unlike its partner WorklogNeutralLee. A rename on one side does not imply a
                    ' matching name on the other.
                    Case "WORKLOG NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.WorklogLeeNeutral95)
                        Else
                            imgImage = LoadImageIcon(IconType.WorklogNeutralLee)
                        End If
                    Case "WORKLOG ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.WorklogLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.WorklogLee)
                        End If
                    Case "LETTERS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.LettersLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.LettersLee)
                        End If
                    Case "LETTERS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.LettersNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.LettersNeutralLee)
                        End If
                    Case "LOOKUP ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.LookUpLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.LookUpLee)
                        End If
                    Case "LOOKUP NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.LookUpNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.LookUpNeutralLee)
                        End If
                    Case "MAILBOX ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.MailBoxLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.MailBoxLee)
                        End If
                    Case "MAILBOX NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.MailBoxNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.MailBoxNeutralLee)
                        End If
                    ' MAILBOX NEW MAIL ENABLED is a separate, longer label from MAILBOX ENABLED.
                    ' Only the full string reaches the MailBoxFull members.
                    Case "MAILBOX NEW MAIL ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.MailBoxFullLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.MailBoxFullLee)
                        End If
                    Case "MAILBOX NEW MAIL NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.MailBoxFullNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.MailBoxFullNeutralLee)
                        End If
                    Case "POSTING ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.PostingLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.PostingLee)
                        End If
                    Case "POSTING NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.PostingNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.PostingNeutralLee)
                        End If
                    Case "PRACTICE ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.PracticeLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.PracticeLee)
                        End If
                    Case "PRACTICE NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.PracticeNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.PracticeNeutralLee)
                        End If
                        ' NOTE:-  Patient Sync never uses alternating high/low res folders!
                    Case "PATIENT SYNC NEUTRAL"
                        imgImage = LoadImageIcon(IconType.PatientSync)
                    ' Like PATIENT SYNC, the EMR, DASH, ICS, EDR, CLINICALS and FINANCIALS labels
                    ' load one fixed member with no UseLowResImage() check. Their image is the
                    ' same whatever that function returns.
                    Case "EMR ENABLED"
                        imgImage = LoadImageIcon(IconType.EMRHighlighted)
                    Case "EMR NEUTRAL"
                        imgImage = LoadImageIcon(IconType.EMRNeutral)
                    ' DASH, EDR, CLINICALS and FINANCIALS exist only in a NEUTRAL form here, so an
                    ' ENABLED request for any of them returns Nothing.
                    Case "DASH NEUTRAL"
                        imgImage = LoadImageIcon(IconType.Speedometer)
                    Case "ICS ENABLED"
                        imgImage = LoadImageIcon(IconType.ICSToolbarHighlight)
                    Case "ICS NEUTRAL"
                        imgImage = LoadImageIcon(IconType.ICSToolbar)
                    Case "EDR NEUTRAL"
                        imgImage = LoadImageIcon(IconType.EDRToolbar)
                    Case "CLINICALS NEUTRAL"
                        imgImage = LoadImageIcon(IconType.Clinicals)
                    Case "FINANCIALS NEUTRAL"
                        imgImage = LoadImageIcon(IconType.Financials)
                    ' From REPORTS to the end of the MAIN block, every label again chooses between
                    ' a 95 member and its partner through UseLowResImage().
                    Case "REPORTS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ReportsLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ReportsLee)
                        End If
                    Case "REPORTS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.ReportsNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.ReportsNeutralLee)
                        End If
                    Case "SEND ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.SendLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.SendLee)
                        End If
                    Case "SEND NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.SendNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.SendNeutralLee)
                        End If
                    Case "STATEMENTS ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.StatementsLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.StatementsLee)
                        End If
                    Case "STATEMENTS NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.StatementsNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.StatementsNeutralLee)
                        End If
                    ' ENCOUNTERSRCH maps to the VisitSrch members. The request word and the member
                    ' name differ, so the link is recorded only here.
                    Case "ENCOUNTERSRCH ENABLED"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.VisitSrchLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.VisitSrchLee)
                        End If
                    Case "ENCOUNTERSRCH NEUTRAL"
                        If UseLowResImage() Then
                            imgImage = LoadImageIcon(IconType.VisitSrchNeutralLee95)
                        Else
                            imgImage = LoadImageIcon(IconType.VisitSrchNeutralLee)
                        End If

                End Select

            ' Only enabled labels exist in this group. OPTIONS ENABLED loads RptOptionsEnabled
            ' here but SchdOptionsEnabled under SCHEDULER.
            Case "REPORT DESIGNER"      'Report Designer Icons
                Select Case UCase(sImageID)

                    Case "FILTER ENABLED"
                        imgImage = LoadImageIcon(IconType.FilterEnabled)
                    Case "GRAPH ENABLED"
                        imgImage = LoadImageIcon(IconType.GraphEnabled)
                    Case "HEADER ENABLED"
                        imgImage = LoadImageIcon(IconType.HeaderEnabled)
                    Case "OPTIONS ENABLED"
                        imgImage = LoadImageIcon(IconType.RptOptionsEnabled)
                    Case "PREVIEW ENABLED"
                        imgImage = LoadImageIcon(IconType.RptPreviewEnabled)
                    Case "RESIZE ENABLED"
                        imgImage = LoadImageIcon(IconType.ResizeEnabled)
                End Select

            ' Some SCHEDULER Cases list both states, so DATE, TODAY, PREV WEEK, NEXT WEEK and
            ' OPTIONS return the same ...Enabled member whether ENABLED or DISABLED is requested.
            Case "SCHEDULER"      'Scheduler Icons
                Select Case UCase(sImageID)

                    Case "DATE ENABLED", "DATE DISABLED"
                        imgImage = LoadImageIcon(IconType.DateEnabled)
                    ' For example, "Today Disabled" upper-cases to TODAY DISABLED, which matches
                    ' the second value of this Case and loads TodayEnabled.
                    Case "TODAY ENABLED", "TODAY DISABLED"
                        imgImage = LoadImageIcon(IconType.TodayEnabled)
                    Case "PREV WEEK ENABLED", "PREV WEEK DISABLED"
                        imgImage = LoadImageIcon(IconType.PrevWeekEnabled)
                    Case "NEXT WEEK ENABLED", "NEXT WEEK DISABLED"
                        imgImage = LoadImageIcon(IconType.NextWeekEnabled)
                    ' USER, GROUP, GROUP LOCATION, LOCATION, TEMPLATE, ADD, EDIT, RECURRING,
                    ' ADMIN, CHART, CHARGES and EDITS each keep separate enabled and disabled
                    ' members in this block.
                    Case "USER ENABLED"
                        imgImage = LoadImageIcon(IconType.UserEnabled)
                    Case "USER DISABLED"
                        imgImage = LoadImageIcon(IconType.UserDisabled)
                    ' GROUP ENABLED and GROUP LOCATION ENABLED are distinct whole strings, so
                    ' neither can catch the other, and they load different members (MultiPeople
                    ' and MultiGroupLocation).
                    Case "GROUP ENABLED"
                        imgImage = LoadImageIcon(IconType.MultiPeople)
                    Case "GROUP DISABLED"
                        imgImage = LoadImageIcon(IconType.MultiPeopleDisabled)

                    Case "GROUP LOCATION ENABLED"
                        imgImage = LoadImageIcon(IconType.MultiGroupLocation)
                    Case "GROUP LOCATION DISABLED"
                        imgImage = LoadImageIcon(IconType.MultiGroupLocationDisabled)
                    Case "LOCATION ENABLED"
                        imgImage = LoadImageIcon(IconType.MultiLocation)
                    Case "LOCATION DISABLED"
                        imgImage = LoadImageIcon(IconType.MultiLocationDisabled)

                    Case "TEMPLATE ENABLED"
                        imgImage = LoadImageIcon(IconType.MultiTemplateEnabled)
                    Case "TEMPLATE DISABLED"
                        imgImage = LoadImageIcon(IconType.MultiTemplateDisabled)
                    Case "ADD ENABLED"
                        imgImage = LoadImageIcon(IconType.AddEnabled)
                    Case "ADD DISABLED"
                        imgImage = LoadImageIcon(IconType.AddDisabled)
                    ' YELLOWCHECK ENABLED has no DISABLED partner and loads TCheck, whose name
                    ' shares nothing with the label.
                    Case "YELLOWCHECK ENABLED"
                        imgImage = LoadImageIcon(IconType.TCheck)
                    Case "EDIT ENABLED"
                        imgImage = LoadImageIcon(IconType.EditEnabled)
                    Case "EDIT DISABLED"
                        imgImage = LoadImageIcon(IconType.EditDisabled)
                    Case "RECURRING ENABLED"
                        imgImage = LoadImageIcon(IconType.RecurringEnabled)
                    Case "RECURRING DISABLED"
                        imgImage = LoadImageIcon(IconType.RecurringDisabled)
                    Case "OPTIONS ENABLED", "OPTIONS DISABLED"
                        imgImage = LoadImageIcon(IconType.SchdOptionsEnabled)
                    Case "ADMIN ENABLED"
                        imgImage = LoadImageIcon(IconType.AdminEnabled)
                    Case "ADMIN DISABLED"
                        imgImage = LoadImageIcon(IconType.AdminDisabled)
                    Case "CHART ENABLED"
                        imgImage = LoadImageIcon(IconType.ChartEnabled)
                    Case "CHART DISABLED"
                        imgImage = LoadImageIcon(IconType.ChartDisabled)
                    ' CHARGES ENABLED and EDITS ENABLED also exist under MAIN, where
                    ' UseLowResImage() picks a 95 member or its partner. Here they load the fixed
                    ' ChargesEnabledLee and EditsEnabledLee with no such check.
                    Case "CHARGES ENABLED"
                        imgImage = LoadImageIcon(IconType.ChargesEnabledLee)
                    Case "CHARGES DISABLED"
                        imgImage = LoadImageIcon(IconType.ChargesDisabledLee)
                    Case "EDITS ENABLED"
                        imgImage = LoadImageIcon(IconType.EditsEnabledLee)
                    Case "EDITS DISABLED"
                        imgImage = LoadImageIcon(IconType.EditsDisabledLee)
                    ' HIDE PATIENT NAMES and SHOW PATIENT NAMES name the two sides of a toggle
                    ' rather than using a state suffix. Each loads its own member.
                    Case "HIDE PATIENT NAMES"
                        imgImage = LoadImageIcon(IconType.HidePatientNames)
                    Case "SHOW PATIENT NAMES"
                        imgImage = LoadImageIcon(IconType.ShowPatientNames)
                End Select

            ' TRANSACTIONS is the only group that reads sSubGroup, and every other group ignores
            ' it. The subgroup is upper-cased but not trimmed, so an empty, unknown or padded
            ' subgroup skips every image ID and returns Nothing.
            Case "TRANSACTIONS"      'Transaction Bar Icons
                Select Case UCase(sSubGroup)

                    ' TOOLBAR uses both loaders. BACKGROUND is a BitmapType from LoadImageBitmap,
                    ' while every other toolbar label is an IconType from LoadImageIcon.
                    Case "TOOLBAR"
                        Select Case UCase(sImageID)

                            ' BACKGROUND is the only request outside MAIN that depends on
                            ' UseLowResImage(). True selects TransToolbarA, and False selects
                            ' TransToolbarB.
                            Case "BACKGROUND"
                                If UseLowResImage() Then
                                    imgImage = LoadImageBitmap(BitmapType.TransToolbarA)
                                Else
                                    imgImage = LoadImageBitmap(BitmapType.TransToolbarB)
                                End If
                            ' The ENCOUNTER labels load Visit* members, for example ENCOUNTER DIAG
                            ' ENABLED to VisitDiagEnabled. The request wording and the enum
                            ' wording differ throughout this block.
                            Case "EDIT MODE ENABLED"
                                imgImage = LoadImageIcon(IconType.EditModeEnabled)
                            Case "ENCOUNTER DIAG ENABLED"
                                imgImage = LoadImageIcon(IconType.VisitDiagEnabled)
                            Case "ENCOUNTER DIAG DISABLED"
                                imgImage = LoadImageIcon(IconType.VisitDiagDisabled)
                            Case "ENCOUNTER MAINT ENABLED"
                                imgImage = LoadImageIcon(IconType.VisitMaintEnabled)
                            Case "ENCOUNTER MAINT DISABLED"
                                imgImage = LoadImageIcon(IconType.VisitMaintDisabled)
                            Case "BAL CTRL ENABLED"
                                imgImage = LoadImageIcon(IconType.BalCtrlEnabled)
                            Case "BAL CTRL DISABLED"
                                imgImage = LoadImageIcon(IconType.BalCtrlDisabled)
                            Case "ENCOUNTER INS ENABLED"
                                imgImage = LoadImageIcon(IconType.VisitInsEnabled)
                            Case "ENCOUNTER INS DISABLED"
                                imgImage = LoadImageIcon(IconType.VisitInsDisabled)
                            ' PRACBATCHCHANGE, like ENCOUNTERRECALC, ANESCONCURSERVINFOPOPUP and
                            ' ANESCONCURAUDIT below, is a run-together ID with no state suffix. It
                            ' must be passed in that exact spelling, in any letter case.
                            Case "PRACBATCHCHANGE"
                                imgImage = LoadImageIcon(IconType.PracBatchChange)
                            Case "PATIENT INS ENCOUNTER ENABLED"
                                imgImage = LoadImageIcon(IconType.PatientInsEncounterEnabled)
                            Case "PATIENT INS ENCOUNTER DISABLED"
                                imgImage = LoadImageIcon(IconType.PatientInsEncounterDisabled)
                            Case "ENCOUNTER BILL ENABLED"
                                imgImage = LoadImageIcon(IconType.VisitBillEnabledNew)
                            Case "ENCOUNTER BILL DISABLED"
                                imgImage = LoadImageIcon(IconType.VisitBillDisabledNew)
                            Case "RECALL ENABLED"
                                imgImage = LoadImageIcon(IconType.RecallEnabledNew)
                            Case "RECALL DISABLED"
                                imgImage = LoadImageIcon(IconType.RecallDisabledNew)
                            Case "CHECKOUT ENABLED"
                                imgImage = LoadImageIcon(IconType.CheckOutEnabled)
                            Case "CHECKOUT DISABLED"
                                imgImage = LoadImageIcon(IconType.CheckOutDisabled)
                            Case "REPAINT SCREEN"
                                imgImage = LoadImageIcon(IconType.PaintRoller)
                            Case "CLEAR TAB ENABLED"
                                imgImage = LoadImageIcon(IconType.ClearTabEnabled)
                            Case "ENCOUNTER MODE ENABLED"
                                imgImage = LoadImageIcon(IconType.VisitModeEnabled)
                            Case "INVOICE MODE ENABLED"
                                imgImage = LoadImageIcon(IconType.InvoiceModeEnabled)
                            ' PAT BAL ENABLED has no DISABLED partner, so a disabled request for
                            ' it returns Nothing.
                            Case "PAT BAL ENABLED"
                                imgImage = LoadImageIcon(IconType.PatBalanceToolbar)
                            Case "DISCOUNT ENABLED"
                                imgImage = LoadImageIcon(IconType.DiscountEnabled)
                            Case "DISCOUNT DISABLED"
                                imgImage = LoadImageIcon(IconType.DiscountDisabled)
                            Case "RECURRING RENTAL ENABLED"
                                imgImage = LoadImageIcon(IconType.RecurringRentalEnabled)
                            Case "RECURRING RENTAL DISABLED"
                                imgImage = LoadImageIcon(IconType.RecurringRentalDisabled)
                            Case "CMN ENABLED"
                                imgImage = LoadImageIcon(IconType.CMNEnabled)
                            Case "CMN DISABLED"
                                imgImage = LoadImageIcon(IconType.CMNDisabled)
                            Case "NDC DISABLED"
                                imgImage = LoadImageIcon(IconType.NDCsmallDisabled)
                            Case "NDC ENABLED"
                                imgImage = LoadImageIcon(IconType.NDCsmallEnabled)
                            Case "ENCOUNTERRECALC"
                                imgImage = LoadImageIcon(IconType.EncounterRecalc)
                            Case "ANESCONCURSERVINFOPOPUP"
                                imgImage = LoadImageIcon(IconType.AnesConcurServInfoPopup)
                            Case "ANESCONCURAUDIT"
                                imgImage = LoadImageIcon(IconType.AnesConcurAudit)
                        End Select

                    ' VIEWBAR, TREE BUTTONS and MISCELLANEOUS return only bitmaps from
                    ' LoadImageBitmap, and none of them calls UseLowResImage().
                    Case "VIEWBAR"
                        Select Case UCase(sImageID)

                            ' These IDs use NEUTRAL/ACTIVE rather than ENABLED/DISABLED, so ARROW
                            ' ENABLED matches nothing and returns Nothing.
                            Case "ARROW NEUTRAL"
                                imgImage = LoadImageBitmap(BitmapType.ViewBarNeutral)
                            Case "ARROW ACTIVE"
                                imgImage = LoadImageBitmap(BitmapType.ViewBarActive)
                        End Select

                    ' This subgroup label contains a space and is not trimmed. " tree buttons"
                    ' upper-cases to " TREE BUTTONS" and fails, as does "TREEBUTTONS"; only the
                    ' exact text with one inner space matches.
                    Case "TREE BUTTONS"      'Tree Source Buttons (Trans tab)
                        Select Case UCase(sImageID)

                            ' Each of the three IDs (EXPANDABLE, EXPANDED, LEAF) loads its own
                            ' BitmapType member, and they carry no state suffix.
                            Case "EXPANDABLE"
                                imgImage = LoadImageBitmap(BitmapType.TreeExpandable)
                            Case "EXPANDED"
                                imgImage = LoadImageBitmap(BitmapType.TreeExpanded)
                            Case "LEAF"
                                imgImage = LoadImageBitmap(BitmapType.TreeLeaf)
                        End Select
                    Case "MISCELLANEOUS"
                        Select Case UCase(sImageID)

                            ' PAYMENT loads ListUnapplied and POSTED loads Post. The IDs do not
                            ' follow the member names, so this block is the only record of which
                            ' bitmap each ID means.
                            Case "PAYMENT"
                                imgImage = LoadImageBitmap(BitmapType.ListUnapplied)
                            Case "POSTED"
                                imgImage = LoadImageBitmap(BitmapType.Post)
                            ' LOOKUP here returns a bitmap and needs no suffix, unlike the LOOKUP
                            ' ENABLED/NEUTRAL icons of the MAIN group.
                            Case "LOOKUP"
                                imgImage = LoadImageBitmap(BitmapType.LookUp)
                        End Select
                End Select   ' Subgroup
        End Select      'Group

        ' Assigning to the function name sets the return value, and this is the only such
        ' assignment. Whatever imgImage holds at this point, including Nothing when no label
        ' matched, is what the caller receives.
        GetImageFromResourceFile = imgImage
        ' Clearing the local after the return value is set only drops this method's own variable.
        ' The return value already refers to the loaded image, so the caller still gets it.
        imgImage = Nothing

    End Function


End Class
