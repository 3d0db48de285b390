' Turns an image key into a cursor, icon or bitmap and hands it to a target object. The key is
' either passed in or taken from the target's name, upper-cased, and matched in one large Select
' Case that calls LoadImageCursor, LoadImageIcon or LoadImageBitmap; for some keys UseLowResImage
' picks between two variants. A second Select then delivers the image according to the target's
' run-time type name. Bitmap and Picture targets are replaced through the ByRef argument, Panel,
' PictureBox and MITAREXFpBtn targets get it through a property, and any other object is offered
' an IPicture icon, then an IPicture picture, then a transparent bitmap copy. A key that matches
' nothing leaves a new 1x1 bitmap as the result.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports GalraNo.Shared

Partial Public Class MITAREXImages

   '%%_ NEW APPROACH THE VALUE IS INSIDE FILE AND NOT DEFAULTED TO 24 BIT, FALL BACKS TO SCREEN DEPTH
   '%%_ UseLowResImage FILE NAME STILL ADDS 256 WHEN SCREEN DEPTH IS 8 BIT, IF NOT NOT READ
   '%%_ BITMAP OBJECTS ARE INSTANIATED IN REAL TIME --------------------------------------------------------------------------------
   Public Shared Sub SetupImage(ByRef oCtrl As Object, Optional ByVal sType As String = "")
      ' Holds the image chosen by the key. It starts as a 1x1 bitmap and is overwritten by
      ' whichever case matches. On the fallback path it is disposed in the Finally block once the
      ' control has its copy. On the Bitmap, Picture, Panel, PictureBox and MITAREXFpBtn paths the
      ' same object is handed on and stays in use by its new holder.
      Dim oTemp As Image
      ' Used only on the fallback path, where it is the source that IconToIPicture converts for
      ' the Icon or Picture property.
      Dim oIcon As Icon
      ' Separate copy of oTemp used only by the last fallback. Making the corner colour
      ' transparent therefore leaves oTemp unchanged, and the picture the control receives
      ' survives the Dispose of oTemp in the Finally block.
      Dim oBitmap As Bitmap
      ' Raw icon handle from GetHicon, kept only long enough to clone an Icon from it before it is
      ' released.
      Dim hIcon As IntPtr

      ' Default result. If no case below matches, this 1x1 bitmap reaches the target. Because it
      ' is a Bitmap, the fallback path's cast to Bitmap still succeeds. For example, sType
      ' "NOSUCHKEY" leaves oTemp as this image, and a PictureBox target ends up showing a single
      ' pixel.
      oTemp = New Bitmap(1, 1)

      ' With no key given, the key is the target's name minus its first three characters. Example:
      ' a control named "imgCheck" has length 8, Right keeps the last 5 characters, "Check", which
      ' becomes "CHECK" and loads BitmapType.Check. A name of exactly three characters gives an
      ' empty key and falls through to the default. A shorter name asks Right for a negative
      ' length, which it rejects with an ArgumentException. Name is read late bound, so the object
      ' needs a Name member.
      If String.IsNullOrEmpty(sType) AndAlso oCtrl IsNot Nothing Then sType = VB.Right(oCtrl.Name, Len(oCtrl.Name) - 3)
      ' All labels below are upper case, so upper-casing the key lets "Check", "check" and "CHECK"
      ' reach the same case. A key passed in sType is normalised the same way as one taken from a
      ' name; spaces are neither trimmed nor collapsed.
      sType = UCase(sType)

      ' Select Case tests labels from top to bottom and stops at the first match, so a key added
      ' below a label that already lists it is never reached. One case may list several keys
      ' separated by commas. Each case assigns oTemp from a loader call, either directly or, for
      ' two-variant keys, through an If on UseLowResImage. Keys with a space or hyphen, such as
      ' "PATIENT INS ENCOUNTER" or "LISTHIDE-16", must be passed exactly as written.
      Select Case sType
         '%%_ CURSORS ---------------------------------------------------------------------------------------------------------------
         Case "DBCURSOR"
            ' These eight cursor keys are the only places LoadImageCursor is called. The result is
            ' stored in oTemp like any other image and goes through the same hand-off to the
            ' target at the end.
            oTemp = LoadImageCursor(CursorType.DBWait)
         Case "LABEL_DRAGFIELD"
            oTemp = LoadImageCursor(CursorType.DragField)
         Case "DRAG_CHARGE_ITEM"
            oTemp = LoadImageCursor(CursorType.MoveHand)
         Case "POINTER_WITH_NO"
            oTemp = LoadImageCursor(CursorType.PointerWithNo)
         Case "CUSTOMAPI"
            oTemp = LoadImageCursor(CursorType.CustomAPI)
         Case "CURSORELIGREFER"
            oTemp = LoadImageCursor(CursorType.EligRefer)
         Case "CURSOR_UPDOWN"
            oTemp = LoadImageCursor(CursorType.UpDown)
         Case "CURSOR_NO"
            oTemp = LoadImageCursor(CursorType.No)

            '%%_ ICONS -----------------------------------------------------------------------------------------------------------------
         Case "EXPIRED"
            ' Icon keys call LoadImageIcon with an IconType member. The key text and the member
            ' name need not match: "PRINTSTMTS" loads PrintStatements and "SMNEXTMD" loads
            ' smNextMD.
            oTemp = LoadImageIcon(IconType.Expired)
         Case "VETERAN"
            oTemp = LoadImageIcon(IconType.Veteran)
         Case "SMOKER"
            oTemp = LoadImageIcon(IconType.Smoker)

         Case "PRINTSTMTS"
            oTemp = LoadImageIcon(IconType.PrintStatements)
         Case "APPTCOPY"
            oTemp = LoadImageIcon(IconType.ApptCopy)
         Case "APPTCUT"
            oTemp = LoadImageIcon(IconType.ApptCut)
         Case "SMNEXTMD"
            oTemp = LoadImageIcon(IconType.smNextMD)

            '%%_ BITMAPS ---------------------------------------------------------------------------------------------------------------
         Case "UNKNOWNTINY"
            ' Bitmap keys call LoadImageBitmap. The key is not always the member name:
            ' "UNKNOWNTINY" loads PlanetTiny and "ENCOUNTERTINY" loads VisitTiny. When changing an
            ' image, search here by key rather than by enum member.
            oTemp = LoadImageBitmap(BitmapType.PlanetTiny)
         Case "WORLDTINY"
            oTemp = LoadImageBitmap(BitmapType.WorldTiny)
         Case "ENCOUNTERTINY"
            oTemp = LoadImageBitmap(BitmapType.VisitTiny)

         Case "THERAPY"
            oTemp = LoadImageBitmap(BitmapType.Therapy)
         Case "ALLERGY"
            oTemp = LoadImageBitmap(BitmapType.Allergy)
         Case "DRUG"
            oTemp = LoadImageBitmap(BitmapType.Drug)
         Case "IMMUN"
            oTemp = LoadImageBitmap(BitmapType.Immun)
         Case "DIAG"
            oTemp = LoadImageBitmap(BitmapType.Diag)
         Case "PROC"
            oTemp = LoadImageBitmap(BitmapType.Proc)
         Case "CHECK"
            oTemp = LoadImageBitmap(BitmapType.Check)
         Case "TRANSPARENTCHECK"
            oTemp = LoadImageBitmap(BitmapType.TransparentCheck)
         Case "CHECKMARK"
            oTemp = LoadImageBitmap(BitmapType.CheckMark)

         Case "TAG"
            oTemp = LoadImageBitmap(BitmapType.Tag)
         Case "LEAF"
            oTemp = LoadImageBitmap(BitmapType.Leaf)
         ' Both spellings share one case, so either key loads ListHide. A comma-separated label
         ' aliases a key without repeating the loader call.
         Case "LISTHIDE", "LISTHIDDEN"
            oTemp = LoadImageBitmap(BitmapType.ListHide)
         Case "LISTMONEY"
            oTemp = LoadImageBitmap(BitmapType.MoneySmall)
         Case "LISTSORTDESC"
            ' Sort-direction keys reuse the arrow bitmaps. "LISTSORTDESC" gets BitmapType.Down and
            ' "LISTSORTASC" gets BitmapType.Up, the same members the "DOWN" and "UP" keys load
            ' further down, so changing those bitmaps changes both uses.
            oTemp = LoadImageBitmap(BitmapType.Down)
         Case "LISTSORTASC"
            oTemp = LoadImageBitmap(BitmapType.Up)
         Case "LISTEVENT"
            oTemp = LoadImageBitmap(BitmapType.Event)

         Case "LISTSEARCHCOL"
            oTemp = LoadImageBitmap(BitmapType.LookUp)

         Case "HEIGHT"
            ' The vital-sign keys map one to one onto Vital members; for example, "BP" loads
            ' VitalBP. Keys are matched whole, so "BPS" would match nothing and fall to the
            ' default.
            oTemp = LoadImageBitmap(BitmapType.VitalHeight)
         Case "WEIGHT"
            oTemp = LoadImageBitmap(BitmapType.VitalWeight)
         Case "PULSE"
            oTemp = LoadImageBitmap(BitmapType.VitalPulse)
         Case "BP"
            oTemp = LoadImageBitmap(BitmapType.VitalBP)
         Case "TEMP"
            oTemp = LoadImageBitmap(BitmapType.VitalTemp)

         Case "CHECKERS"
            oTemp = LoadImageBitmap(BitmapType.Checkers)
         Case "TAGS"
            oTemp = LoadImageBitmap(BitmapType.ListTags)
         Case "LISTACTIVEBATCH"
            oTemp = LoadImageBitmap(BitmapType.ActiveBatch)

            '%%_ LIST ICONS --------------------------------------------------------------------------------------------------------------
         Case "LISTBUDGET"
            ' List-icon keys. Most take the member named after the LIST prefix, but several
            ' differ, such as "LISTFOLDER" to MailFolder, "LISTOPENFOLDER" to MailOpenFolder and
            ' "LISTAFTERCARE" to AfterCare.
            oTemp = LoadImageBitmap(BitmapType.ListBudget)
         Case "LISTHISTORYSTATUS"
            oTemp = LoadImageBitmap(BitmapType.HistoryStatus)
         Case "DISABLEDCHECK"
            ' "DISABLEDCHECK" and "LISTBUFFER" both load BitmapType.ListBuffer, so they show the
            ' same image.
            oTemp = LoadImageBitmap(BitmapType.ListBuffer)
         Case "LISTBUFFER"
            oTemp = LoadImageBitmap(BitmapType.ListBuffer)
         Case "LISTREFERRAL"
            oTemp = LoadImageBitmap(BitmapType.ListReferral)
         Case "LISTELIGIBILITY"
            oTemp = LoadImageBitmap(BitmapType.ListEligibility)
         Case "LISTFOLDER"
            oTemp = LoadImageBitmap(BitmapType.MailFolder)
         Case "LISTOPENFOLDER"
            oTemp = LoadImageBitmap(BitmapType.MailOpenFolder)
         Case "LISTMAN"
            oTemp = LoadImageBitmap(BitmapType.ListMan)
         Case "LISTWOMAN"
            oTemp = LoadImageBitmap(BitmapType.ListWoman)
         Case "LISTENVELOPE"
            oTemp = LoadImageBitmap(BitmapType.ListEnvelope)
         Case "LISTAFTERCARE"
            oTemp = LoadImageBitmap(BitmapType.AfterCare)

         Case "LISTREQUIRED"
            oTemp = LoadImageBitmap(BitmapType.Required)
         Case "LISTCHAIN"
            oTemp = LoadImageBitmap(BitmapType.ListChain)
         Case "LISTEMPTY"
            oTemp = LoadImageBitmap(BitmapType.ListEmpty)
         Case "LISTREADMAIL"
            oTemp = LoadImageBitmap(BitmapType.ListReadMail)
         Case "LISTPRIORITYTITLE"
            oTemp = LoadImageBitmap(BitmapType.ListPriorityTitle)
         Case "LISTHIGHPRIORITY"
            oTemp = LoadImageBitmap(BitmapType.ListHighPriority)

         Case "LISTPRACTICE"
            oTemp = LoadImageBitmap(BitmapType.Practices)

         Case "LISTCAMERA"
            ' "LISTCAMERA" and "PATPHOTOS" both load PatPhoto. "LISTMSWORD", "FILEWORDTEMPLATE"
            ' and "NOTETEMPLATES" all load FileWordTemplate, so these images are shared across
            ' keys in separate cases.
            oTemp = LoadImageBitmap(BitmapType.PatPhoto)
         Case "LISTMSWORD"
            oTemp = LoadImageBitmap(BitmapType.FileWordTemplate)

         Case "LISTQUICKNOTE", "PATNOTES"
            oTemp = LoadImageBitmap(BitmapType.PatNotes)

         Case "LISTLOCK"
            ' LISTLOCK loads ListDollar, the same bitmap as the LISTDOLLAR case further down.
            oTemp = LoadImageBitmap(BitmapType.ListDollar)

         Case "LISTORDERS"
            oTemp = LoadImageBitmap(BitmapType.ListOrders)
         Case "LISTRESULTS"
            oTemp = LoadImageBitmap(BitmapType.ListResults)
         Case "LISTPROBLEMS"
            oTemp = LoadImageBitmap(BitmapType.ListProblems)
         Case "LISTHEADDOC"
            oTemp = LoadImageBitmap(BitmapType.ListHeadDoc)
         Case "LISTHEADFLAG"
            oTemp = LoadImageBitmap(BitmapType.ListHeadFlag)
         Case "LISTPERSONAL"
            oTemp = LoadImageBitmap(BitmapType.ListPersonal)
         Case "LISTREGISTRATION"
            oTemp = LoadImageBitmap(BitmapType.ListRegistration)
         Case "LISTSHARED"
            oTemp = LoadImageBitmap(BitmapType.ListShared)

         Case "LISTINSURANCE"
            ' LISTINSURANCE and INSCARDS both load InsCards, and LISTEMPLOYER and FACTORYLIST both
            ' load FactoryList.
            oTemp = LoadImageBitmap(BitmapType.InsCards)

         Case "LISTDATA"
            oTemp = LoadImageBitmap(BitmapType.ListData)
         Case "LISTEMPLOYER"
            oTemp = LoadImageBitmap(BitmapType.FactoryList)
         Case "LISTSYSTEM"
            oTemp = LoadImageBitmap(BitmapType.ListSystem)
         Case "LISTFEETICKET"
            oTemp = LoadImageBitmap(BitmapType.ListFeeTicket)
         Case "LISTDATAFIELD"
            oTemp = LoadImageBitmap(BitmapType.ListDataField)

         Case "LISTALERT"
            oTemp = LoadImageBitmap(BitmapType.ListAlert)

         ' Separate from "LISTHIDE": the hyphen and suffix are part of the key, and the two keys
         ' load different members, ListHide16 and ListHide.
         Case "LISTHIDE-16"
            oTemp = LoadImageBitmap(BitmapType.ListHide16)

         ' The two list keys share ListLocation. The FACILITY and LOCATION keys without the LIST
         ' prefix load two separate icons, Facility and Location.
         Case "LISTFACILITY", "LISTLOCATION"
            oTemp = LoadImageBitmap(BitmapType.ListLocation)
         Case "LISTEXPIRED"
            oTemp = LoadImageBitmap(BitmapType.ListExpired)
         Case "LISTINACTIVE"
            oTemp = LoadImageBitmap(BitmapType.ListInactive)
         Case "LISTRECALL"
            oTemp = LoadImageBitmap(BitmapType.ListRecall)
         Case "LISTFUTURE"
            oTemp = LoadImageBitmap(BitmapType.ListFuture)

         Case "LISTCOMANAGED"
            oTemp = LoadImageBitmap(BitmapType.ListCoManaged)
         Case "LISTHISTORY"
            oTemp = LoadImageBitmap(BitmapType.ListHistory)

         Case "LISTDOLLAR"
            oTemp = LoadImageBitmap(BitmapType.ListDollar)
         Case "LISTUNAPPLIED"
            oTemp = LoadImageBitmap(BitmapType.ListUnapplied)
         Case "LISTWAITLIST"
            oTemp = LoadImageBitmap(BitmapType.ListWaitList)
         Case "LISTAPPT"
            oTemp = LoadImageBitmap(BitmapType.ListAppt)

         Case "LISTINTERNETMAIL"
            oTemp = LoadImageBitmap(BitmapType.ListInternetMail)
         Case "LISTINTERNETINBOX"
            oTemp = LoadImageBitmap(BitmapType.ListInternetInbox)
         Case "LISTINTERNETTRASH"
            oTemp = LoadImageBitmap(BitmapType.ListInternetTrash)
         Case "LISTINTERNETSENT"
            oTemp = LoadImageBitmap(BitmapType.ListInternetSent)

            '%%_ TROPHY CASE LIST ICONS |||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||
         Case "LISTENTERPRISECHART"
            ' This block follows the same pattern. "LISTCOLLECTIONLETTERS" and "LISTCOLLECTIONS"
            ' share one case, and "LISTFEETICKETPREF" reuses ListFeeTicket, the bitmap
            ' "LISTFEETICKET" loads above.
            oTemp = LoadImageBitmap(BitmapType.EnterpriseChart)
         Case "LISTAPPTREMINDER"
            oTemp = LoadImageBitmap(BitmapType.ListApptReminders)
         Case "LISTICS"
            oTemp = LoadImageBitmap(BitmapType.ListICS)
         Case "LISTENTCHART"
            oTemp = LoadImageBitmap(BitmapType.ListEntChart)
         Case "LISTAPPTMULTIRESOURCE"
            oTemp = LoadImageBitmap(BitmapType.ListApptMultiResource)
         Case "LISTBUDGET"
            oTemp = LoadImageBitmap(BitmapType.ListBudget)
         Case "LISTCLAIMS"
            oTemp = LoadImageBitmap(BitmapType.ListClaims)
         Case "LISTCOLLECTIONLETTERS", "LISTCOLLECTIONS"
            oTemp = LoadImageBitmap(BitmapType.ListCollectionLetters)
         Case "LISTDAYTIMER"
            oTemp = LoadImageBitmap(BitmapType.ListDayTimer)
         Case "LISTDEFAULTPRINTER"
            oTemp = LoadImageBitmap(BitmapType.ListDefaultPrinter)
         Case "LISTENCOUNTERBILL"
            oTemp = LoadImageBitmap(BitmapType.ListEncounterBills)
         Case "LISTFEETICKETPREF"
            oTemp = LoadImageBitmap(BitmapType.ListFeeTicket)
         Case "LISTFORMTEMPLATE"
            oTemp = LoadImageBitmap(BitmapType.ListFormTemplates)
         Case "LISTINVOICES"
            oTemp = LoadImageBitmap(BitmapType.ListInvoices)
         Case "LISTLABELTEMPLATE"
            oTemp = LoadImageBitmap(BitmapType.ListLabelTemplates)
         Case "LISTPATIENTDATASHEET"
            oTemp = LoadImageBitmap(BitmapType.ListPatientDataSheet)

         Case "LISTPATIENTDETAILDATASHEET"
            oTemp = LoadImageBitmap(BitmapType.ListPatientDetailDataSheet)
         Case "LISTREPORTS"
            oTemp = LoadImageBitmap(BitmapType.ListReports)
         Case "LISTSTATEMENTS"
            oTemp = LoadImageBitmap(BitmapType.ListStatements)
         Case "LISTERAEOB"
            oTemp = LoadImageBitmap(BitmapType.ListERAEOB)

         Case "NOTEPADTITLE"
            oTemp = LoadImageBitmap(BitmapType.NotePadWithTitle)
         Case "NOTEPADNOTITLE"
            oTemp = LoadImageBitmap(BitmapType.NotePadNoTitle)

            '%%_ LEVEL BUTTONS ------------------------------------------------------------------------------------------------------
         Case "LIBRARYBUTTON"
            ' LIBRARYBUTTON loads DashboardButton; the key and member name differ.
            oTemp = LoadImageBitmap(BitmapType.DashboardButton)

            '%%_ UP DOWN ARROWS AND CHECK BOX HELPERS -------------------------------------------------------------------------------
         Case "UP"
            oTemp = LoadImageBitmap(BitmapType.Up)
         Case "DOWN"
            oTemp = LoadImageBitmap(BitmapType.Down)
         Case "UNCHECKED"
            oTemp = LoadImageBitmap(BitmapType.Unchecked)

            '%%_ BITMAPS ------------------------------------------------------------------------------------------------------------
         Case "FILEMISSING"
            ' File-type keys. FILEJPEG loads FileJPG, and FILETEXT shares its case with
            ' LISTWORDPAD, so both show FileText.
            oTemp = LoadImageBitmap(BitmapType.FileMissing)
         Case "FILEINVALID"
            oTemp = LoadImageBitmap(BitmapType.FileInvalid)
         Case "WINDOWIMAGE"
            oTemp = LoadImageBitmap(BitmapType.WindowImage)
         Case "WINDOWSBMP"
            oTemp = LoadImageBitmap(BitmapType.WindowBMP)
         Case "FILEGIF"
            oTemp = LoadImageBitmap(BitmapType.FileGIF)
         Case "FILEJPEG"
            oTemp = LoadImageBitmap(BitmapType.FileJPG)
         Case "FILEWORD"
            oTemp = LoadImageBitmap(BitmapType.FileWord)
         Case "FILEWORDTEMPLATE"
            oTemp = LoadImageBitmap(BitmapType.FileWordTemplate)
         Case "FILEWMF"
            oTemp = LoadImageBitmap(BitmapType.FileWMF)
         Case "FILELEAD"
            oTemp = LoadImageBitmap(BitmapType.FileLEAD)
         Case "FILETEXT", "LISTWORDPAD"
            oTemp = LoadImageBitmap(BitmapType.FileText)
         Case "MMEDIMAGES"
            oTemp = LoadImageBitmap(BitmapType.MMEDImages)

         Case "CATEGORY"
            ' CATEGORY loads CategoryImages, and PRACTICES and LISTPRACTICE both load Practices.
            oTemp = LoadImageBitmap(BitmapType.CategoryImages)

         Case "APPTBINDER"
            oTemp = LoadImageBitmap(BitmapType.ApptBinder)
         Case "PRACTICES"
            oTemp = LoadImageBitmap(BitmapType.Practices)
         Case "PROVIDERS"
            oTemp = LoadImageBitmap(BitmapType.Providers)
         Case "LOGOS"
            oTemp = LoadImageBitmap(BitmapType.Logos)
         Case "PEOPLEPIC"
            oTemp = LoadImageBitmap(BitmapType.PeoplePic)
         Case "PATPHOTOS"
            oTemp = LoadImageBitmap(BitmapType.PatPhoto)
         Case "INSCARDS"
            oTemp = LoadImageBitmap(BitmapType.InsCards)

         Case "NOTETEMPLATES"
            oTemp = LoadImageBitmap(BitmapType.FileWordTemplate)

         Case "PATNAME"
            oTemp = LoadImageBitmap(BitmapType.PatName)
         Case "FACTORYLIST"
            oTemp = LoadImageBitmap(BitmapType.FactoryList)
         Case "CLAIM"
            oTemp = LoadImageBitmap(BitmapType.Claim)
         Case "ALARM"
            oTemp = LoadImageBitmap(BitmapType.Alarm)
         Case "PERSON"
            oTemp = LoadImageBitmap(BitmapType.Person)
         Case "TODO"
            oTemp = LoadImageBitmap(BitmapType.ToDo)
         Case "STOPSIGN"
            oTemp = LoadImageBitmap(BitmapType.StopSign)

         Case "AMEX"
            oTemp = LoadImageBitmap(BitmapType.AMEX)
         Case "DISCOVER"
            oTemp = LoadImageBitmap(BitmapType.Discover)
         Case "MASTERCARD"
            oTemp = LoadImageBitmap(BitmapType.MasterCard)
         Case "VISA"
            oTemp = LoadImageBitmap(BitmapType.VISA)
         Case "HAT"
            oTemp = LoadImageBitmap(BitmapType.Hat)

            '%%_ ICONS ---------------------------------------------------------------------------------------------------------
         Case "ACROSSDOWN"
            ' This group mixes loaders. ACROSSDOWN, DOWNACROSS, FACILITY, LOCATION and HISTORY
            ' call LoadImageIcon, while TRASHCAN, INBOX, MAILBOX, SENT and POSTED call
            ' LoadImageBitmap. ACROSSDOWN loads LabelsAcross and DOWNACROSS loads LabelsDown.
            oTemp = LoadImageIcon(IconType.LabelsAcross)
         Case "DOWNACROSS"
            oTemp = LoadImageIcon(IconType.LabelsDown)
         Case "TRASHCAN"
            oTemp = LoadImageBitmap(BitmapType.TrashCan)
         Case "INBOX"
            oTemp = LoadImageBitmap(BitmapType.Inbox)
         Case "MAILBOX"
            oTemp = LoadImageBitmap(BitmapType.Mailbox)
         Case "SENT"
            oTemp = LoadImageBitmap(BitmapType.Sent)

         Case "FACILITY"
            oTemp = LoadImageIcon(IconType.Facility)
         Case "LOCATION"
            oTemp = LoadImageIcon(IconType.Location)
         Case "HISTORY"
            oTemp = LoadImageIcon(IconType.History)

         Case "POSTED"
            oTemp = LoadImageBitmap(BitmapType.Post)

         Case "AUTHMAINT"
            ' First two-variant key. UseLowResImage is called while the case runs: True loads
            ' AuthMaint95, False loads AuthMaint. It is called again on each SetupImage call, so
            ' the choice is made per call.
            If UseLowResImage() Then oTemp = LoadImageIcon(IconType.AuthMaint95) Else oTemp = LoadImageIcon(IconType.AuthMaint)

         Case "OUTLOOKDOWNLOAD"
            oTemp = LoadImageIcon(IconType.OutlookDownload)

         Case "SIMEXCEPTIONS"
            oTemp = LoadImageIcon(IconType.SIMExceptions)
         Case "ELIGREFER"
            oTemp = LoadImageIcon(IconType.EligRefer)
         Case "MERGE"
            oTemp = LoadImageIcon(IconType.Merge)

         Case "FORMATS"
            oTemp = LoadImageIcon(IconType.Formats)

         Case "ELIGIBILITY"
            oTemp = LoadImageIcon(IconType.Eligibility)
         Case "REFERRAL"
            oTemp = LoadImageIcon(IconType.Referral)

         Case "SIMGROUP"
            oTemp = LoadImageIcon(IconType.SIMGroup)

         Case "BLUECROSS"
            oTemp = LoadImageIcon(IconType.BlueCross)

         Case "WAITLIST"
            oTemp = LoadImageIcon(IconType.WaitList)
         Case "APPTDETAIL"
            oTemp = LoadImageIcon(IconType.ApptDetail)
         Case "FLOW"
            oTemp = LoadImageIcon(IconType.Flow)
         Case "FINISH"
            oTemp = LoadImageIcon(IconType.Finish)
         Case "DROPDOWN"
            oTemp = LoadImageIcon(IconType.DropDown)

         Case "ENCOUNTERBADDEBT"
            ' ENCOUNTERBADDEBT reuses FileInvalid, the bitmap the FILEINVALID key loads.
            oTemp = LoadImageBitmap(BitmapType.FileInvalid)
         Case "ENCOUNTERINPROGRESS"
            oTemp = LoadImageBitmap(BitmapType.InProgressStatus)

         Case "LETTERHEAD"
            oTemp = LoadImageBitmap(BitmapType.LetterHead)
         Case "DISTLISTITEM"
            oTemp = LoadImageBitmap(BitmapType.ListDistributionList)
         Case "LISTTASK"
            oTemp = LoadImageBitmap(BitmapType.ListTasks)

         Case "LISTUNAPPLIEDALERT"
            oTemp = LoadImageBitmap(BitmapType.ListUnappliedAlert)
         Case "LISTPATIENTSTATUS"
            oTemp = LoadImageBitmap(BitmapType.ListPatientStatus)
         Case "LISTNEXTMDMAIL"
            oTemp = LoadImageBitmap(BitmapType.ListNextMDMail)
         Case "LISTNEXTMDAPPTS"
            oTemp = LoadImageBitmap(BitmapType.ListNextMDAppts)
         Case "LISTNEXTMDCOMM"
            oTemp = LoadImageBitmap(BitmapType.ListNextMDComm)
         Case "PATIENTBALANCE"
            oTemp = LoadImageBitmap(BitmapType.PatientBalance)

         Case "LISTINTERFACEINFO"
            oTemp = LoadImageBitmap(BitmapType.IntrfcGroup)

            '%%_ ICONS ----------------------------------------------------------------------------------------------------------
         Case "YELLOWCHECK"
            ' YELLOWCHECK loads IconType.TCheck, SHEETCHECK loads IconType.Check and CHECK loads
            ' BitmapType.Check. These are three different images despite the similar keys.
            oTemp = LoadImageIcon(IconType.TCheck)

         Case "WORKLOG"
            oTemp = LoadImageIcon(IconType.Worklog)
         Case "PATBALANCE"
            oTemp = LoadImageIcon(IconType.PatBalance)
         Case "PATPROVIDER"
            oTemp = LoadImageIcon(IconType.PatientProvider)
         Case "PATSTATUS"
            oTemp = LoadImageIcon(IconType.PatientStatus)

         Case "ACTIVEPATIENT"
            oTemp = LoadImageIcon(IconType.ActivePatient)
         Case "ACTIVEACCOUNT"
            oTemp = LoadImageIcon(IconType.ActiveAccount)
         Case "PREVIOUSPATIENT"
            oTemp = LoadImageIcon(IconType.PreviousPatient)
         Case "PREVIOUSACCOUNT"
            oTemp = LoadImageIcon(IconType.PreviousAccount)

         Case "REQUIREDTAB"
            oTemp = LoadImageIcon(IconType.RequiredTab)

         Case "ENTERPRISEPREFS"
            oTemp = LoadImageIcon(IconType.EnterprisePrefs)

         Case "HL7ERROR"
            oTemp = LoadImageIcon(IconType.HL7Error)

         Case "HL7EDIT"
            oTemp = LoadImageIcon(IconType.HL7Edit)

         Case "NEXTMD"
            oTemp = LoadImageIcon(IconType.NextMD)

         Case "TASKTRAY"
            oTemp = LoadImageIcon(IconType.TaskTray)

         Case "ADDRESSBOOK"
            oTemp = LoadImageIcon(IconType.AddressBook)

         Case "CCOWLINKENABLED"
            oTemp = LoadImageIcon(IconType.CCOWLinkEnabled)
         Case "CCOWLINKBROKEN"
            oTemp = LoadImageIcon(IconType.CCOWLinkBroken)
         Case "CCOWCONTEXTCHANGE"
            oTemp = LoadImageIcon(IconType.CCOWContextChange)
         Case "BADDEBT"
            oTemp = LoadImageIcon(IconType.BadDebt)

         Case "PRACTICECLOSING"
            oTemp = LoadImageIcon(IconType.PracticeClosing)

         Case "RPTOPTIONS"
            oTemp = LoadImageIcon(IconType.RptOptions)
         Case "GROUPS"
            oTemp = LoadImageIcon(IconType.Groups)

         Case "SESSIONSETTING"
            oTemp = LoadImageIcon(IconType.SessionSetting)
         Case "CLASS"
            oTemp = LoadImageIcon(IconType.Class)

         Case "BOLT"
            oTemp = LoadImageIcon(IconType.Bolt)
         Case "BOLT2"
            oTemp = LoadImageIcon(IconType.Bolt2)

         Case "KEY"
            oTemp = LoadImageIcon(IconType.Key)

         Case "SMALLWORD"
            oTemp = LoadImageIcon(IconType.WordNoBackground)
         Case "SMALLSEARCH"
            oTemp = LoadImageIcon(IconType.SmallSearch)

         Case "MAN"
            oTemp = LoadImageIcon(IconType.Man)
         Case "WOMAN"
            oTemp = LoadImageIcon(IconType.Woman)
         Case "MAN2"
            ' MAN2 and WOMAN2 load IconMan and IconWoman, which are different icons from the Man
            ' and Woman members used by MAN and WOMAN.
            oTemp = LoadImageIcon(IconType.IconMan)
         Case "WOMAN2"
            oTemp = LoadImageIcon(IconType.IconWoman)
         Case "UNKNOWNPERSON"
            oTemp = LoadImageIcon(IconType.UnknownPerson)

         Case "DRAG"
            oTemp = LoadImageIcon(IconType.Drag)
         Case "NODRAG"
            oTemp = LoadImageIcon(IconType.NoDrag)
         Case "LEAFSMALL"
            oTemp = LoadImageIcon(IconType.LeafSmall)
         Case "WORLDSMALL"
            oTemp = LoadImageIcon(IconType.WorldSmall)
         Case "NOTESSMALL"
            oTemp = LoadImageIcon(IconType.ChartNotes)
         Case "MEDICALSMALL"
            oTemp = LoadImageIcon(IconType.MedicalSmall)
         Case "ENCOUNTERSMALL"
            oTemp = LoadImageIcon(IconType.VisitSmall)
         Case "MONEYSMALL"
            oTemp = LoadImageIcon(IconType.MoneySmall)
         Case "ALLERGYICON"
            oTemp = LoadImageIcon(IconType.Allergy1)
         Case "DRUGICON"
            oTemp = LoadImageIcon(IconType.Drug1)
         Case "IMMUNICON"
            oTemp = LoadImageIcon(IconType.Immun1)

         Case "SHEETCHECK"
            oTemp = LoadImageIcon(IconType.Check)

         Case "COACH"
            ' Several keys load members ending in Lee, such as COACH with Coach1Lee, STATEMENTS
            ' with StmtsLee and ENCOUNTER with VisitLee, so the member cannot be guessed from the
            ' key.
            oTemp = LoadImageIcon(IconType.Coach1Lee)

         Case "NEWMAILALT"
            oTemp = LoadImageIcon(IconType.NewMailAlt)
         Case "FEETICKET"
            oTemp = LoadImageIcon(IconType.FeeTicket)
         Case "SPREADCONFIRMED"
            oTemp = LoadImageIcon(IconType.SpreadConfirmed)
         Case "SPREADKEPT"
            oTemp = LoadImageIcon(IconType.SpreadKept)
         Case "GROUCHO"
            oTemp = LoadImageIcon(IconType.Groucho)
         Case "VACCINE"
            oTemp = LoadImageIcon(IconType.Vaccine)

         Case "INTERFACES"
            oTemp = LoadImageIcon(IconType.Interfaces)

         Case "ADVANCEDSEARCH"
            oTemp = LoadImageIcon(IconType.AdvancedSearch)

         Case "DBPICKLIST"
            oTemp = LoadImageIcon(IconType.DBPickList)

         Case "FORMULARIES"
            oTemp = LoadImageIcon(IconType.Formularies)

         Case "INTEGRATEDEQUIPMENT"
            oTemp = LoadImageIcon(IconType.IntegratedEquipment)

         Case "DOCTYPES"
            oTemp = LoadImageIcon(IconType.DocumentTypes)
         Case "DOCFIELDS"
            oTemp = LoadImageIcon(IconType.DocumentFields)

         Case "CHARTLOCATIONS"
            oTemp = LoadImageIcon(IconType.ChartLocations)

         Case "CHARTTRACKINGPREFS"
            oTemp = LoadImageIcon(IconType.ChartTrackingPrefs)

         Case "PRINTPRIORITY"
            oTemp = LoadImageIcon(IconType.PrintPriority)

         Case "TRACKINGPREFS"
            oTemp = LoadImageIcon(IconType.TrackingPrefs)

         Case "APPLESORANGES"
            oTemp = LoadImageIcon(IconType.ApplesOranges)

         Case "ROLODEX"
            oTemp = LoadImageIcon(IconType.Rolodex)

         Case "RAYBANS"
            oTemp = LoadImageIcon(IconType.Raybans)

         Case "EXCLAIM"
            oTemp = LoadImageIcon(IconType.Exclaim)

         Case "BCBS"
            oTemp = LoadImageIcon(IconType.BCBS)

         ' Keys with spaces, like this one, "HAS BEEN SIGNED", "REMIT IMPORT" and "RISK ADJUST
         ' DIAG", must be passed with single spaces exactly as written, since upper-casing leaves
         ' spacing as it is.
         Case "PATIENT INS ENCOUNTER"
            oTemp = LoadImageIcon(IconType.PatientInsEncounter)

         Case "SAFE"
            oTemp = LoadImageIcon(IconType.Safe)

         Case "PEOPLE"
            oTemp = LoadImageIcon(IconType.People)

            '' icons moved to User Prefs from Benefits Accrual
         Case "USERPREFSGENERAL"
            oTemp = LoadImageIcon(IconType.UserPrefsGeneral)
         Case "USERPREFSSCHEDULING"
            oTemp = LoadImageIcon(IconType.UserPrefsScheduling)

         Case "STATEMENTS"
            oTemp = LoadImageIcon(IconType.StmtsLee)

         Case "STATEMENTLIBRARY"
            oTemp = LoadImageIcon(IconType.StmtLibrary)

         Case "STATEMENTMESSAGES"
            oTemp = LoadImageIcon(IconType.StmtMessages)

         Case "BUDGETSTATEMENTLIBRARY"
            oTemp = LoadImageIcon(IconType.BudgetStmtLibrary)

         Case "BUDGETSTATEMENTMESSAGES"
            oTemp = LoadImageIcon(IconType.BudgetStmtMessages)

         Case "STATEMENTMAPPINGS"
            oTemp = LoadImageIcon(IconType.StmtMappings)

         Case "APPTLOOKUP"
            oTemp = LoadImageIcon(IconType.ApptLookUpLee)

         Case "BARGRAPH"
            oTemp = LoadImageIcon(IconType.BarGraph)

         Case "ENCOUNTER"
            oTemp = LoadImageIcon(IconType.VisitLee)

         Case "BANK"
            oTemp = LoadImageIcon(IconType.Bank)

         Case "DOCTORBAG"
            oTemp = LoadImageIcon(IconType.DoctorBag)

         Case "SPOTLIGHT"
            oTemp = LoadImageIcon(IconType.SpotLight)

         Case "WINDOW"
            oTemp = LoadImageIcon(IconType.Window)
         Case "WORLD"
            oTemp = LoadImageIcon(IconType.World)
         Case "NOTES"
            oTemp = LoadImageIcon(IconType.Notes)

         Case "COLUMNS"
            oTemp = LoadImageIcon(IconType.Columns)

         Case "CHARGEIT"
            oTemp = LoadImageIcon(IconType.ChargeItLee)

         Case "SHAPES"
            oTemp = LoadImageIcon(IconType.Shapes)

         Case "ASSIGNTEMPLATES"
            oTemp = LoadImageIcon(IconType.AssignTemplates)

         Case "FOLDER"
            oTemp = LoadImageIcon(IconType.Folder)

         Case "EKG"
            oTemp = LoadImageIcon(IconType.EKG)

         Case "BOOKS"
            oTemp = LoadImageIcon(IconType.Books)

         Case "SEARCH"
            oTemp = LoadImageIcon(IconType.Search)
         Case "PRICETAGS"
            oTemp = LoadImageIcon(IconType.PriceTagsLee)

         Case "MEDICAL"
            oTemp = LoadImageIcon(IconType.PracticeLogoLee)

         ' MONEY and MONEY2 share IconType.Money, while MONEYSMALL loads the separate MoneySmall
         ' icon.
         Case "MONEY", "MONEY2"
            oTemp = LoadImageIcon(IconType.Money)

         Case "CHAIN"
            oTemp = LoadImageIcon(IconType.Chain)

         Case "CAPTAIN"
            oTemp = LoadImageIcon(IconType.Captain)

         Case "HCFA1500"
            oTemp = LoadImageIcon(IconType.HCFA1500Lee)

         Case "ENCOUNTERAPPTLINK"
            oTemp = LoadImageIcon(IconType.VisitApptLink)

         Case "RECYCLE"
            oTemp = LoadImageIcon(IconType.Recycle)

         Case "ICS"
            oTemp = LoadImageIcon(IconType.ICSToolbar)

         Case "SIREN"
            oTemp = LoadImageIcon(IconType.Siren)

         Case "HAS BEEN SIGNED"
            oTemp = LoadImageIcon(IconType.HasBeenSigned)

         Case "RT_ELIGIBILITY"
            oTemp = LoadImageIcon(IconType.RTEligibility)
         Case "RT_CLAIM_STATUS"
            oTemp = LoadImageIcon(IconType.RTClaimStatus)

         Case "SCANTEMPLATESCONFIG"
            oTemp = LoadImageIcon(IconType.ScanTemplate)

         Case "ICSIMAGEPROPRERTIES"
            oTemp = LoadImageIcon(IconType.ICSImageProperties)

            '%%_ TOOL BAR ICONS
         Case "SEND"
            oTemp = LoadImageIcon(IconType.Send2Lee)
         Case "FOREMAN"
            oTemp = LoadImageIcon(IconType.ForeMan)
         Case "ECLIPSE"
            oTemp = LoadImageIcon(IconType.Eclipse2)
         Case "NEEDLE"
            oTemp = LoadImageIcon(IconType.Needle)

         Case "MICROMEDMAIL"
            oTemp = LoadImageIcon(IconType.Mail)

         ' The four corner keys map directly onto the UpperLeft, UpperRight, LowerLeft and
         ' LowerRight icons.
         Case "UPPERLEFT"
            oTemp = LoadImageIcon(IconType.UpperLeft)
         Case "UPPERRIGHT"
            oTemp = LoadImageIcon(IconType.UpperRight)
         Case "LOWERLEFT"
            oTemp = LoadImageIcon(IconType.LowerLeft)
         Case "LOWERRIGHT"
            oTemp = LoadImageIcon(IconType.LowerRight)

         Case "ACCOUNT"
            oTemp = LoadImageIcon(IconType.Account)
         Case "ACCOUNTEMPLOYER"
            oTemp = LoadImageIcon(IconType.AccountEMP)

         Case "REPORTCOLUMN"
            oTemp = LoadImageIcon(IconType.ReportColumn)
         Case "REPORTCURSOR"
            oTemp = LoadImageIcon(IconType.ReportCursor)
         Case "REPORTDRILL"
            oTemp = LoadImageIcon(IconType.ReportDrill)

         Case "RESETCOUNTER"
            ' RESETCOUNTER loads DevTools; the key and member differ.
            oTemp = LoadImageIcon(IconType.DevTools)

         Case "LIBRARYACCESS"
            oTemp = LoadImageIcon(IconType.LibraryAccess)

         Case "SEALNOTE"
            oTemp = LoadImageIcon(IconType.SealNote)

         Case "FORMSIGEVENTS"
            oTemp = LoadImageIcon(IconType.FormSigEvents)

         Case "MRKT_INFO"
            oTemp = LoadImageIcon(IconType.MrktInfo)

         Case "SYSTEMINFO"
            oTemp = LoadImageIcon(IconType.SystemAbout)

         Case "BALANCE"
            oTemp = LoadImageIcon(IconType.Balance)
         Case "TRANSACTION"
            oTemp = LoadImageIcon(IconType.Transaction)

         Case "ENCOUNTERBILL"
            oTemp = LoadImageIcon(IconType.VisitBill)

         Case "DIAGNOSIS"
            oTemp = LoadImageIcon(IconType.Diagnosis)

         Case "ELEC_SUBMIT"
            oTemp = LoadImageIcon(IconType.ElecSubmit)

         Case "ICSGAMMA"
            oTemp = LoadImageIcon(IconType.ICSGamma)

         Case "ICSCUSTOMCHART"
            oTemp = LoadImageIcon(IconType.ICSCustomChart)

         Case "ICSBATCHHEADER"
            oTemp = LoadImageIcon(IconType.ICSBatchHeader)

         Case "ICSTODO"
            oTemp = LoadImageIcon(IconType.ICSToDo)

         Case "ICSINDEXING"
            oTemp = LoadImageIcon(IconType.ICSIndexing)

         Case "ICSBATCH"
            oTemp = LoadImageIcon(IconType.ICSBatch)

         Case "ICSSEARCH"
            oTemp = LoadImageIcon(IconType.ICSSearchDoc)
         Case "ICS_SCAN_AND_FILE"
            oTemp = LoadImageIcon(IconType.ICSScanFile)
         Case "ICSTHUMBNAIL"
            oTemp = LoadImageIcon(IconType.ICSThumbNail)

         Case "ENCRATEBILLING"
            oTemp = LoadImageIcon(IconType.LBEncounterRateBilling)
         Case "BHBILLING"
            oTemp = LoadImageIcon(IconType.LBBHBilling)
         Case "NONCOORDINATED"
            oTemp = LoadImageIcon(IconType.LBNonCoordinated)

         Case "ALERT"
            oTemp = LoadImageIcon(IconType.Alert)

         Case "INVOICE"
            ' INVOICE and ENCOUNTERBILL both load VisitBill.
            oTemp = LoadImageIcon(IconType.VisitBill)

         Case "VCP_ERROR"
            oTemp = LoadImageIcon(IconType.VCPError)

         Case "DIAGNOSIS1"
            oTemp = LoadImageIcon(IconType.Diagnosis1)
         Case "DIAGNOSIS2"
            oTemp = LoadImageIcon(IconType.Diagnosis2)
         Case "DIAGNOSIS3"
            oTemp = LoadImageIcon(IconType.Diagnosis3)
         Case "DIAGNOSIS4"
            oTemp = LoadImageIcon(IconType.Diagnosis4)

         Case "DISTLIST"
            oTemp = LoadImageIcon(IconType.DistList)

         Case "INTERNETMAIL"
            oTemp = LoadImageIcon(IconType.InternetMail)
         Case "INTERNETMAILATTACH"
            oTemp = LoadImageIcon(IconType.InternetMailAttach)

         Case "QUICKFILEHOTKEYS"
            oTemp = LoadImageIcon(IconType.QuickIndex)

         Case "REMOTESCANNING"
            oTemp = LoadImageIcon(IconType.RemoteScanning)

         Case "QUICKFILECONFIG"
            oTemp = LoadImageIcon(IconType.QuickFileHotKey)

         Case "HOLIDAY"
            oTemp = LoadImageIcon(IconType.Holidays)

         Case "PENDINGCHARGE"
            oTemp = LoadImageIcon(IconType.PendingCharge)

         Case "CLOSEWINDOWX"
            oTemp = LoadImageIcon(IconType.CloseWindowX)

         Case "AUTOFLOW"
            oTemp = LoadImageIcon(IconType.AutoFlowSequences)

            ' This displays the icon used by the Remit Import button in Monarch
         Case "REMIT IMPORT"
            oTemp = LoadImageIcon(IconType.ERA)

            ' This displays the icon used by the Retrospective Diagnosis button in Monarch
         Case "RISK ADJUST DIAG"
            oTemp = LoadImageIcon(IconType.RiskAdjustedDiagnosis)
         Case "CASECONTACT"
            oTemp = LoadImageIcon(IconType.CaseContact)

         Case "UNSIGNEDDOCUMENTS"
            ' The Btn icon group. Most keys load a member named Btn plus the key, but several
            ' differ, such as RECALLPLANS to BtnRecall, SCANNING to BtnScanner, REPORTVIEWER to
            ' BtnReportView and HELP to ImgHelp.
            oTemp = LoadImageIcon(IconType.BtnUnsignedDocuments)

         Case "BONEDENSITY"
            oTemp = LoadImageIcon(IconType.BtnBoneDensity)
         Case "WEIGHTSCALE"
            oTemp = LoadImageIcon(IconType.BtnWeightScale)


         Case "BIGSTATEMENTS"
            oTemp = LoadImageIcon(IconType.BtnStatements)

         Case "APPOINTMENTS"
            oTemp = LoadImageIcon(IconType.BtnAppointments)

         Case "SCANNING"
            oTemp = LoadImageIcon(IconType.BtnScanner)

         Case "SPEEDOMETER"
            oTemp = LoadImageIcon(IconType.Speedometer)

         Case "PAPSMEAR"
            oTemp = LoadImageIcon(IconType.BtnPapSmear)
         Case "MAMMOGRAM"
            oTemp = LoadImageIcon(IconType.BtnMammogram)
         Case "CAD"
            oTemp = LoadImageIcon(IconType.BtnCAD)

         Case "FINANCIALREPORTS"
            oTemp = LoadImageIcon(IconType.BtnFinancialReports)

         Case "COLORWHEEL"
            oTemp = LoadImageIcon(IconType.BtnColorWheel)

         Case "BMI"
            oTemp = LoadImageIcon(IconType.BtnBMI)
         Case "AR"
            oTemp = LoadImageIcon(IconType.BtnAR)
         Case "ARBYAGE"
            oTemp = LoadImageIcon(IconType.BtnARByAge)
         Case "CLAIMSSUMMARY"
            oTemp = LoadImageIcon(IconType.BtnClaimsSummary)
         Case "CLINICALREPORTS"
            oTemp = LoadImageIcon(IconType.BtnClinicalReports)
         Case "REFERRINGPROVIDER"
            oTemp = LoadImageIcon(IconType.BtnReferringProvider)

         Case "SQL"
            oTemp = LoadImageIcon(IconType.BtnSQL)
         Case "SQLSTOREDPROCEDURE"
            oTemp = LoadImageIcon(IconType.BtnStoredProcedure)
         Case "REPORTVIEWER"
            oTemp = LoadImageIcon(IconType.BtnReportView)

         Case "LAGDAYSCREATION"
            oTemp = LoadImageIcon(IconType.BtnLAGCreation)
         Case "LAGDAYSVELOCITY"
            oTemp = LoadImageIcon(IconType.BtnLAGVelocity)

         Case "PENDINGCHARGES"
            oTemp = LoadImageIcon(IconType.BtnPendingCharges)

         Case "ENCFINANCIALCLASS"
            oTemp = LoadImageIcon(IconType.BtnEncFinancialClass)

         Case "CLAIMMEDIA"
            oTemp = LoadImageIcon(IconType.BtnClaimMedia)

         Case "HELP"
            oTemp = LoadImageIcon(IconType.ImgHelp)

         Case "LETTERTYPE"
            oTemp = LoadImageIcon(IconType.BtnLetterType)

         Case "TASKSTATUS"
            oTemp = LoadImageIcon(IconType.BtnTaskStatus)

         Case "REPORTCHART"
            oTemp = LoadImageIcon(IconType.BtnReportChart)

         Case "ENCSTATUS"
            oTemp = LoadImageIcon(IconType.BtnEncStatus)

         Case "PSA"
            oTemp = LoadImageIcon(IconType.BtnPSA)

         Case "MARKETINGPLANS"
            oTemp = LoadImageIcon(IconType.BtnMarketingPlans)
         Case "RECALLPLANS"
            oTemp = LoadImageIcon(IconType.BtnRecall)

         Case "REFILEDDOCUMENTS"
            oTemp = LoadImageIcon(IconType.BtnReFiledDocuments)

         Case "APPOINTMENTOVERVIEW"
            oTemp = LoadImageIcon(IconType.BtnAppointmentOverview)

         Case "ARCHIVEDCLAIMS"
            oTemp = LoadImageIcon(IconType.BtnArchivedClaims)

         Case "SCANNINGPROGRESS"
            oTemp = LoadImageIcon(IconType.BtnScanningProgress)

         Case "BLOODPRESSURE"
            oTemp = LoadImageIcon(IconType.BtnBloodPressure)

         Case "CHF"
            oTemp = LoadImageIcon(IconType.BtnCHF)

         Case "HARDDISK"
            oTemp = LoadImageIcon(IconType.BtnHardDisk)

            '''' Validations GalraNo Tools --------------------------
            ''' Labitory Toys Ticketed
         Case "PLACEOFSERVICELIB"
            ' Library keys map to IconType members of nearly the same name, except
            ' COLLECTIONAGENCY, which loads CollectAgency.
            oTemp = LoadImageIcon(IconType.PlaceOfServiceLib)
         Case "TAXRATELIB"
            oTemp = LoadImageIcon(IconType.TaxRateLib)
         Case "REASONCODELIB"
            oTemp = LoadImageIcon(IconType.ReasonCodeLib)
         Case "SLIDINGFEESCHED"
            oTemp = LoadImageIcon(IconType.SlidingFeeSched)
         Case "PATIENTRESP"
            oTemp = LoadImageIcon(IconType.PatientResp)
         Case "DUNNING"
            oTemp = LoadImageIcon(IconType.Dunning)
         Case "COLLECTIONAGENCY"
            oTemp = LoadImageIcon(IconType.CollectAgency)

         Case "CUBE"
            oTemp = LoadImageIcon(IconType.Cube)
         Case "SCROLL"
            oTemp = LoadImageIcon(IconType.Scroll)
         Case "FACTORY"
            oTemp = LoadImageIcon(IconType.Factory)
         Case "POSTOFFICE"
            oTemp = LoadImageIcon(IconType.PostOffice)
         Case "PHYSICIAN"
            oTemp = LoadImageIcon(IconType.Physician)

         Case "LETTERS"
            oTemp = LoadImageIcon(IconType.LettersFormLee)

         Case "REPORTS"
            oTemp = LoadImageIcon(IconType.ReportsFormLee)
         Case "LABELS"
            oTemp = LoadImageIcon(IconType.Labels)
         Case "PRACTICE LOGO"
            oTemp = LoadImageIcon(IconType.PracticeLogoLee)
         Case "CONTRACT"
            oTemp = LoadImageIcon(IconType.Contract)
         Case "LIBRARY"
            oTemp = LoadImageIcon(IconType.Library)
         Case "SIMMAINT"
            oTemp = LoadImageIcon(IconType.SIMForm)
            'TEL-710 CRM UOF
         Case "RECALLPLAN"
            oTemp = LoadImageIcon(IconType.RecallPlan)

         Case "FORMTEMPLATES"
            oTemp = LoadImageIcon(IconType.FormTemplates)

         Case "TASKS"
            oTemp = LoadImageIcon(IconType.Tasks)

         ' Keys starting with MF mostly map to an MF-prefixed IconType member. The exceptions
         ' include MFMSGRULE, which loads BRILELIXMassageRule, and MFSERVICECATEGORIES, which
         ' loads MFSvcCategories, so the enum name cannot be derived from the key.
         Case "MFALLERGIES"
            oTemp = LoadImageIcon(IconType.MFAllergies)
         Case "MFALLERGYREACTIONS"
            oTemp = LoadImageIcon(IconType.MFAllergyReactions)
         Case "MFAPPTREMINDERS"
            oTemp = LoadImageIcon(IconType.MFApptReminders)
         Case "MFDIAGCATEGORIES"
            oTemp = LoadImageIcon(IconType.MFDiagCategories)
         Case "MFDIAGSEVERITIES"
            oTemp = LoadImageIcon(IconType.MFDiagSeverities)
         Case "MFDIAGSTATUSES"
            oTemp = LoadImageIcon(IconType.MFDiagStatuses)
         Case "MFENTERPRISES"
            oTemp = LoadImageIcon(IconType.MFEnterprises)
         Case "MFGROUPS"
            oTemp = LoadImageIcon(IconType.MFGroups)
         Case "MFLABCOMPONENTS"
            oTemp = LoadImageIcon(IconType.MFLabComponents)
         Case "MFLABRESULTNOTIFICATIONS"
            oTemp = LoadImageIcon(IconType.MFLabResultNotifications)
         Case "MFLABRESULTSEQUENCES"
            oTemp = LoadImageIcon(IconType.MFLabResultSeq)
         Case "MFLABTESTGROUPS"
            oTemp = LoadImageIcon(IconType.MFLabTestGroups)
         Case "MFLABTESTS"
            oTemp = LoadImageIcon(IconType.MFLabTests)
         Case "MFMEDPAYER"
            oTemp = LoadImageIcon(IconType.MFMedPayer)
         Case "MFMEDPAYERGROUP"
            oTemp = LoadImageIcon(IconType.MFMedPayerGroup)
         Case "MFMEDPROBLEM"
            oTemp = LoadImageIcon(IconType.MFMedProblem)
         Case "MFMEDPROVIDER"
            oTemp = LoadImageIcon(IconType.MFMedProvider)
         Case "MFMEDPRACTICE"
            oTemp = LoadImageIcon(IconType.MFMedPractice)
         Case "MFMEDICATIONS"
            oTemp = LoadImageIcon(IconType.MFMedications)
         Case "MFMODCATEGORIES"
            oTemp = LoadImageIcon(IconType.MFModCategories)
         Case "MFMODIFIERS"
            oTemp = LoadImageIcon(IconType.MFModifiers)
         Case "MFPAYERS"
            oTemp = LoadImageIcon(IconType.MFPayers)
         Case "MFMSGRULE"
            oTemp = LoadImageIcon(IconType.BRILELIXMassageRule)
         Case "MFPHARMACIES"
            oTemp = LoadImageIcon(IconType.MFPharmacies)
         Case "MFREVENUECODES"
            oTemp = LoadImageIcon(IconType.MFRevenueCodes)
         Case "MFRXUNITS"
            oTemp = LoadImageIcon(IconType.MFRxUnits)
         Case "MFSERVICECATEGORIES"
            oTemp = LoadImageIcon(IconType.MFSvcCategories)
         Case "MFSIGS"
            oTemp = LoadImageIcon(IconType.MFSIGs)
         Case "MFSPECIALTIES"
            oTemp = LoadImageIcon(IconType.MFSpecialties)
         Case "MFTAXONOMYCODES"
            oTemp = LoadImageIcon(IconType.MFTaxonomyCodes)
         Case "MFUSERIMAGEDESC"
            oTemp = LoadImageIcon(IconType.MFUserImageDesc)
         Case "MFUSERNOTEDESC"
            oTemp = LoadImageIcon(IconType.MFUserNoteDesc)
         Case "MFVIEWCATEGORIES"
            oTemp = LoadImageIcon(IconType.MFViewCategories)

         Case "LBCLAIMPRINT"
            oTemp = LoadImageIcon(IconType.LBClaimPrint)
         Case "LBANESMODIFIERS"
            oTemp = LoadImageIcon(IconType.LBAnesModifiers)
         Case "LBTYPEOFSERVICE"
            oTemp = LoadImageIcon(IconType.LBTypeOfService)

            '''' GalraNo Tools UOF Location Maintenance
         Case "MFSTORAGELOCATIONS"
            oTemp = LoadImageIcon(IconType.MFStorageLocations)
         Case "MFREMOTECONNECTIONS"
            oTemp = LoadImageIcon(IconType.MFRemoteConnections)
         Case "MFWORKGROUPS"
            oTemp = LoadImageIcon(IconType.MFWorkgroups)

         Case "MFLENSMAITENANCE"
            ' From here the MF lens keys load Opk-prefixed members. MFLENSMAITENANCE loads
            ' OpkLensMaitenance, which OPTIK_MDIOPTIK further down also loads.
            oTemp = LoadImageIcon(IconType.OpkLensMaitenance)
         Case "MFLENSPROGRESSIVETYPES"
            oTemp = LoadImageIcon(IconType.OpkProgressiveTypes)
         Case "MFLENSMATERIALS"
            oTemp = LoadImageIcon(IconType.OpkLensMaterials)
         Case "MFLENSSTYLES"
            oTemp = LoadImageIcon(IconType.OpkLensStyles)
         Case "MFLENSCHARGES"
            oTemp = LoadImageIcon(IconType.OpkLensCharges)
         Case "MFLENSTINTS"
            oTemp = LoadImageIcon(IconType.OpkLensTints)
         Case "MFLENSOPTIONS"
            oTemp = LoadImageIcon(IconType.OpkLensOptions)
         Case "MFLABORATORY"
            oTemp = LoadImageIcon(IconType.OpkLaboratory)
         Case "MFVENDORS"
            oTemp = LoadImageIcon(IconType.OpkVendors)
         Case "MFADDITIONALLENSCHARGES"
            oTemp = LoadImageIcon(IconType.OpkAdditionalLensCharges)
         Case "MFBRAND"
            oTemp = LoadImageIcon(IconType.OpkBrand)
         Case "MFBRIDGES"
            oTemp = LoadImageIcon(IconType.OpkBridges)
         Case "MFCATEGORYTYPE"
            oTemp = LoadImageIcon(IconType.OpkCategoryType)
         Case "MFFRAMEMATERIAL"
            oTemp = LoadImageIcon(IconType.OpkFrameMaterial)
         Case "MFINVENTORYADJUSTMENTREASON"
            oTemp = LoadImageIcon(IconType.OpkInventoryAdjustmentReason)
         Case "MFTEMPLES"
            oTemp = LoadImageIcon(IconType.OpkTemples)
         Case "MFLENSTINTGRADIENT"
            oTemp = LoadImageIcon(IconType.OpkLensTintGradient)
         Case "MFLOCATIONTAX"
            oTemp = LoadImageIcon(IconType.OpkLocationTax)
         Case "MFREMAKEACCOUNTABILITY"
            oTemp = LoadImageIcon(IconType.OpkRemakeAccountability)
         Case "MFTEMPLEENGRAVEMENT"
            oTemp = LoadImageIcon(IconType.OpkTempleEngravement)
         Case "MFREMAKEREASON"
            oTemp = LoadImageIcon(IconType.OpkRemakeReason)
         Case "MFSIMMAPPING"
            oTemp = LoadImageIcon(IconType.OpkSIMMapping)

         ' RESCHEDHIST loads ApptReschedHist, and APPTCANCEL and APPTCONFIRM map to members with
         ' the same words.
         Case "RESCHEDHIST"
            oTemp = LoadImageIcon(IconType.ApptReschedHist)

         Case "APPTCANCEL"
            oTemp = LoadImageIcon(IconType.ApptCancel)

         Case "APPTCONFIRM"
            oTemp = LoadImageIcon(IconType.ApptConfirm)

         Case "ICSBARCODE"
            oTemp = LoadImageIcon(IconType.ICSBarcode)

         Case "ICSREDFOLDER"
            oTemp = LoadImageIcon(IconType.ICSRedFolder)

         ' CURRENTVALUECOL is a bitmap key placed among icon keys. The loader it calls, not its
         ' position, decides what kind of image it is.
         Case "CURRENTVALUECOL"
            oTemp = LoadImageBitmap(BitmapType.CurrentValueCol)

            '''' OPKs
         Case "MFBARCODECONFIG"
            oTemp = LoadImageIcon(IconType.OpkBarCodeConfig)

            '''' CT Pref Icon
         Case "MFCTRESOURCEPREF"
            oTemp = LoadImageIcon(IconType.CTResourcePref)

            '''' Printer Alias
         Case "MFPRINTERALIAS"
            oTemp = LoadImageIcon(IconType.PrinterAlias)

            '''' External System Setup
         Case "MFEXTSYSTEMSETUP"
            oTemp = LoadImageIcon(IconType.ExtSystemSetup)

            '''' Validations GalraNo Tools - Task Workgroups
         Case "MFTASKWORKGROUPS"
            oTemp = LoadImageIcon(IconType.MFTaskWorkgroups)

         Case "MFWEBSERVICE"
            oTemp = LoadImageIcon(IconType.WebService)

         Case "MFOPKLENSSHAPE"
            oTemp = LoadImageIcon(IconType.OpkLensShape)

         Case "MFIMAGECOMPONENTGALLERY"
            oTemp = LoadImageIcon(IconType.ImageComponentGallery)

         Case "MFIMAGECOMPONENTTOOLBAR"
            oTemp = LoadImageIcon(IconType.ImageComponentToolbar)

         Case "CASEMAN"
            oTemp = LoadImageIcon(IconType.CaseMan)

         Case "MFCASETYPECATEGORY"
            oTemp = LoadImageIcon(IconType.CaseTypeCategory)

         Case "BUDGET"
            oTemp = LoadImageIcon(IconType.Budget)

         Case "MFRETAILPRICEFORMULA"
            oTemp = LoadImageIcon(IconType.RetailPriceFormula)

         Case "MFLABELPRODUCTS"
            oTemp = LoadImageIcon(IconType.MFLabelProducts)

            '' caseman tiny
         Case "CASEMANTINY"
            ' CASEMANTINY loads the LogonButton5PushHiRes bitmap, while CASEMAN loads the CaseMan
            ' icon.
            oTemp = LoadImageBitmap(BitmapType.LogonButton5PushHiRes)

         Case "DASHBOARDSECURE"
            oTemp = LoadImageIcon(IconType.DashboardSecure)

         Case "BANKCHECK"
            oTemp = LoadImageIcon(IconType.BankCheck)

         Case "EDIDOWNLOAD"
            oTemp = LoadImageIcon(IconType.EDIFileDownload)

         Case "MFAOEQUESTIONS"
            oTemp = LoadImageIcon(IconType.AOEquestions)

         Case "MFAOEANSWERS"
            oTemp = LoadImageIcon(IconType.AOEanswers)

            '' LABTOYS
         Case "MFTESTFAVORITES"
            ' Lab keys. MFLOINC loads LoincCodes and MFTESTFAVORITES loads Testfavorites, and NDC
            ' is matched as the bare three letters.
            oTemp = LoadImageIcon(IconType.Testfavorites)

         Case "MFTESTS"
            oTemp = LoadImageIcon(IconType.Tests)

         Case "MFLOINC"
            oTemp = LoadImageIcon(IconType.LoincCodes)

         Case "NDC"
            oTemp = LoadImageIcon(IconType.NDC)

            '' Anesthesia
         Case "LBANESCONCURAUDIT"
            ' LBANESCONCURAUDIT loads AnesConcurLib, a member whose name differs from the key's
            ' ending.
            oTemp = LoadImageIcon(IconType.AnesConcurLib)

         Case "LBANESCONCURASA"
            oTemp = LoadImageIcon(IconType.AnesConcurASA)

         Case "PATPORTALINDICATOR"
            oTemp = LoadImageIcon(IconType.PatientPortalIndIcon)

            '' reporting server splash screen
         Case "RPTSRVSPLASH"
            ' Reporting-server keys load the logon button bitmaps directly, with no UseLowResImage
            ' check. RPTSRVCANCEL always gets LogonCancel, whereas LOGONCANCEL below can get
            ' LogonCancelHigh.
            oTemp = LoadImageBitmap(BitmapType.RptServerSplash)
            '' reporting server CANCEL BUTTON
         Case "RPTSRVCANCEL"
            oTemp = LoadImageBitmap(BitmapType.LogonCancel)
         Case "RPTSRVCANCELDOWN"
            oTemp = LoadImageBitmap(BitmapType.LogonCancelDown)
         Case "RPTSRVCANCELUP"
            oTemp = LoadImageBitmap(BitmapType.LogonCancelUp)
            '' reporting server SIGNON BUTTON
         Case "RPTSRVSIGNON"
            oTemp = LoadImageBitmap(BitmapType.LogonSignon)
         Case "RPTSRVSIGNONDOWN"
            oTemp = LoadImageBitmap(BitmapType.LogonSignonDown)
         Case "RPTSRVSIGNONUP"
            oTemp = LoadImageBitmap(BitmapType.LogonSignonUp)

         Case "LBCPT4RVUMAINT"
            oTemp = LoadImageIcon(IconType.RVUForm)
         Case "LBGPCIMAINT"
            oTemp = LoadImageIcon(IconType.GPCIForm)

         Case "LOGONSPLASH"
            ' Logon keys make the per-call choice. True gives the first member and False the
            ' second, which for the buttons is the High one. Example: LOGONSIGNONDOWN gives
            ' LogonSignonDown when UseLowResImage returns True and LogonSignonDownHigh when it
            ' returns False.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonSplashA) Else oTemp = LoadImageBitmap(BitmapType.LogonSplashB)
         Case "LOGONCANCEL"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonCancel) Else oTemp = LoadImageBitmap(BitmapType.LogonCancelHigh)
         Case "LOGONCANCELDOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonCancelDown) Else oTemp = LoadImageBitmap(BitmapType.LogonCancelDownHigh)
         Case "LOGONCANCELUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonCancelUp) Else oTemp = LoadImageBitmap(BitmapType.LogonCancelUpHigh)
         Case "LOGONSIGNON"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonSignon) Else oTemp = LoadImageBitmap(BitmapType.LogonSignonHigh)
         Case "LOGONSIGNONDOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonSignonDown) Else oTemp = LoadImageBitmap(BitmapType.LogonSignonDownHigh)
         Case "LOGONSIGNONUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.LogonSignonUp) Else oTemp = LoadImageBitmap(BitmapType.LogonSignonUpHigh)

         Case "ABOUT"
            ' The About keys use the same choice. Most name an A member for True and a B member
            ' for False; for example, ABOUTCLOSEUP gives AboutCloseUpA or AboutCloseUpB.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutA) Else oTemp = LoadImageBitmap(BitmapType.AboutB)
         Case "ABOUTEPM"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.NewLogonCircleTitleEPM) Else oTemp = LoadImageBitmap(BitmapType.NewLogonCircleTitleEPM)
         Case "ABOUTICS"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.NewLogonCircleTitleICS) Else oTemp = LoadImageBitmap(BitmapType.NewLogonCircleTitleICS)
         Case "ABOUTCLOSE"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutCloseA) Else oTemp = LoadImageBitmap(BitmapType.AboutCloseB)
         Case "ABOUTCLOSEDOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutCloseDownA) Else oTemp = LoadImageBitmap(BitmapType.AboutCloseDownB)
         Case "ABOUTCLOSEUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutCloseUpA) Else oTemp = LoadImageBitmap(BitmapType.AboutCloseUpB)
         Case "ABOUTWEBNORMAL"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutWebNormalA) Else oTemp = LoadImageBitmap(BitmapType.AboutWebNormalB)
         Case "ABOUTWEBHILIGHT"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutWebHilightA) Else oTemp = LoadImageBitmap(BitmapType.AboutWebHilightB)
         Case "ABOUTINFO"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutInfoA) Else oTemp = LoadImageBitmap(BitmapType.AboutInfoB)
         Case "ABOUTINFODOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutInfoDownA) Else oTemp = LoadImageBitmap(BitmapType.AboutInfoDownB)
         Case "ABOUTINFOUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutInfoUpA) Else oTemp = LoadImageBitmap(BitmapType.AboutInfoUpB)
         Case "ABOUTDASH"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AboutDash) Else oTemp = LoadImageBitmap(BitmapType.AboutDash)

         Case "LOADING"
            ' LOADING gives SplashLowRes when UseLowResImage returns True and Splash otherwise.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.SplashLowRes) Else oTemp = LoadImageBitmap(BitmapType.Splash)

         Case "ALERTS"
            ' The Alerts and WhoWhen keys follow the same A and B pattern. WHOWHENCLOSE,
            ' WHOWHENCLOSEDOWN and WHOWHENCLOSEUP map to the Reg, Push and Fly members
            ' respectively.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AlertsA) Else oTemp = LoadImageBitmap(BitmapType.AlertsB)
         Case "ALERTSCLOSE"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AlertsCloseA) Else oTemp = LoadImageBitmap(BitmapType.AlertsCloseB)
         Case "ALERTSCLOSEDOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AlertsCloseDownA) Else oTemp = LoadImageBitmap(BitmapType.AlertsCloseDownB)
         Case "ALERTSCLOSEUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AlertsCloseUpA) Else oTemp = LoadImageBitmap(BitmapType.AlertsCloseUpB)

         Case "WHOWHEN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.WhoWhenA) Else oTemp = LoadImageBitmap(BitmapType.WhoWhenB)
         Case "WHOWHENCLOSE"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.WhoWhenCloseRegA) Else oTemp = LoadImageBitmap(BitmapType.WhoWhenCloseRegB)
         Case "WHOWHENCLOSEDOWN"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.WhoWhenClosePushA) Else oTemp = LoadImageBitmap(BitmapType.WhoWhenClosePushB)
         Case "WHOWHENCLOSEUP"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.WhoWhenCloseFlyA) Else oTemp = LoadImageBitmap(BitmapType.WhoWhenCloseFlyB)

            '------------------------------------------------------------------------------    IGNORE THESE
         Case "OPTIK_MDIOPTIK"
            ' These OPTIK_ keys are live cases in the same Select and load images like any other
            ' key. Several reuse icons from other areas, such as OPTIK_MDIOPTIK with
            ' OpkLensMaitenance, OPTIK_SHOWREPORTS with ReportsNeutralLee and OPTIK_PATIENTSEARCH
            ' with Rolodex, so changing those shared icons changes these buttons too.
            oTemp = LoadImageIcon(IconType.OpkLensMaitenance)

            ''' Main Buttons
         Case "OPTIK_SHOWINVENTORYALLOCATION"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryAllocation)
         Case "OPTIK_SHOWINVENTORYPURCHASEADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryPurchaseAddNew)
         Case "OPTIK_SHOWINVENTORYPURCHASELOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryPurchaseLookup)

         Case "OPTIK_SHOWACCESSORIES"
            oTemp = LoadImageIcon(IconType.OptikShowAccessories)

         Case "OPTIK_SHOWCONTAX"
            oTemp = LoadImageIcon(IconType.OptikShowContax)

         Case "OPTIK_SHOWEYEGLASS"
            oTemp = LoadImageIcon(IconType.OptikShowEyeglass)

         Case "OPTIK_SHOWREPORTS"
            oTemp = LoadImageIcon(IconType.ReportsNeutralLee)

         Case "OPTIK_ENCOUNTERPROPERTIES"
            oTemp = LoadImageIcon(IconType.OptikEncounterProperties)

         Case "OPTIK_DISABLEDDELETEORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledDeleteOrder)
         Case "OPTIK_DISABLEDTRAYNUMBER"
            oTemp = LoadImageIcon(IconType.OptikDisabledTrayNumber)
         Case "OPTIK_DISABLEDCOPYORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledCopyOrder)
         Case "OPTIK_DISABLEDDISPENSEORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledDispenseOrder)
         Case "OPTIK_DISABLEDENCOUNTERPROPERTIES"
            oTemp = LoadImageIcon(IconType.OptikDisabledEncounterProperties)
         Case "OPTIK_DISABLEDREMAKEORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledRemakeOrder)
         Case "OPTIK_DISABLEDMARKORDERSRECEIVED"
            oTemp = LoadImageIcon(IconType.OptikDisabledMarkOrdersReceived)
         Case "OPTIK_DISABLEDPRINTORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledPrintOrder)
         Case "OPTIK_DISABLEDPRINTRECEIPT"
            oTemp = LoadImageIcon(IconType.OptikDisabledPrintReceipt)
         Case "OPTIK_DISABLEDSAVEORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledSaveOrder)

         Case "OPTIK_DISABLEDCHARGEDETAIL"
            oTemp = LoadImageIcon(IconType.OptikDisabledChargeDetail)
         Case "OPTIK_DISABLEDCHARGEADJUSTMENT"
            oTemp = LoadImageIcon(IconType.OptikDisabledChargeAdjustment)

         Case "OPTIK_DISABLEDACCESSORIES"
            oTemp = LoadImageIcon(IconType.OptikDisabledAccessories)
         Case "OPTIK_DISABLEDCONTACTS"
            oTemp = LoadImageIcon(IconType.OptikDisabledContacts)
         Case "OPTIK_DISABLEDEYEGLASSES"
            oTemp = LoadImageIcon(IconType.OptikDisabledEyeglasses)

         Case "OPTIK_CANCELEDCONTACTS"
            oTemp = LoadImageIcon(IconType.OptikCanceledContacts)
         Case "OPTIK_CANCELEDEYEGLASS"
            oTemp = LoadImageIcon(IconType.OptikCanceledEyeglass)
         Case "OPTIK_CANCELEDACCESSORIES"
            oTemp = LoadImageIcon(IconType.OptikCanceledAccessories)

         Case "OPTIK_FAXSTATUS"
            oTemp = LoadImageIcon(IconType.OptikFaxStatus)

         Case "OPTIK_HOLDACCESSORIES"
            oTemp = LoadImageIcon(IconType.OptikHoldAccessories)
         Case "OPTIK_HOLDCONTACTS"
            oTemp = LoadImageIcon(IconType.OptikHoldContacts)
         Case "OPTIK_HOLDEYEGLASS"
            oTemp = LoadImageIcon(IconType.OptikHoldEyeglass)

         Case "OPTIK_ENCOUNTER"
            oTemp = LoadImageIcon(IconType.VisitLee)

         Case "OPTIK_DELETEORDER"
            ' OPTIK_DELETEORDER loads DeleteEnabled, and OPTIK_CANCELORDER reuses NoDrag, the icon
            ' of the NODRAG key.
            oTemp = LoadImageIcon(IconType.DeleteEnabled)

         Case "OPTIK_CANCELORDER"
            oTemp = LoadImageIcon(IconType.NoDrag)

         Case "OPTIK_COPYORDER"
            oTemp = LoadImageIcon(IconType.OptikCopyOrder)

         Case "OPTIK_DISPENCEORDER"
            oTemp = LoadImageIcon(IconType.OptikDispenceOrder)

         Case "OPTIK_REMAKEORDER"
            oTemp = LoadImageIcon(IconType.OptikRemakeOrder)

         Case "OPTIK_PRINTORDER"
            oTemp = LoadImageIcon(IconType.OptikPrintOrder)

         Case "OPTIK_PRINTRECEIPT"
            oTemp = LoadImageIcon(IconType.OptikPrintReceipt)

         Case "OPTIK_SAVEORDER"
            oTemp = LoadImageIcon(IconType.OptikSaveOrder)

         Case "OPTIK_SHOWCHARGES"
            oTemp = LoadImageIcon(IconType.InvoiceModeEnabled)

         Case "OPTIK_TRAYNUMBER"
            oTemp = LoadImageIcon(IconType.OptikTrayNumber)

         Case "OPTIK_SHOWADJUSTMENTS"
            oTemp = LoadImageIcon(IconType.Bank)
         Case "OPTIK_SHOWINVENTORYMASTERADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryMasterAddNew)
         Case "OPTIK_SHOWINVENTORYMASTERLOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryMasterLookup)
         Case "OPTIK_SHOWINVENTORYRETURNADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryReturnAddNew)
         Case "OPTIK_SHOWINVENTORYRETURNLOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryReturnLookup)
         Case "OPTIK_SHOWINVENTORYTRANSFERADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryTransferAddNew)
         Case "OPTIK_SHOWINVENTORYTRANSFERLOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryTransferLookup)
         Case "OPTIK_SHOWINVENTORYWRITEOFFADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryWriteOffAddNew)
         Case "OPTIK_SHOWINVENTORYWRITEOFFLOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryWriteOffLookup)
         Case "OPTIK_SHOWINVENTORYRECONCILIATIONADDNEW"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryReconciliationAddNew)
         Case "OPTIK_SHOWINVENTORYRECONCILIATIONLOOKUP"
            oTemp = LoadImageIcon(IconType.OptikShowInventoryReconciliationLookup)

         Case "OPTIK_SHOWINVENTORYPRINTLABELS"
            oTemp = LoadImageIcon(IconType.OpkBarCodeConfig)

         Case "OPTIK_SHOWTRAYNUMBER"
            oTemp = LoadImageIcon(IconType.OptikTrayNumber)

         Case "OPTIK_SHOWLOADINVENTORY"
            oTemp = LoadImageIcon(IconType.OptikShowLoadInventory)

         Case "OPTIK_SHOWLARKORDERRECEIVED"
            oTemp = LoadImageIcon(IconType.OptikShowLarkOrderReceived)
         Case "OPTIK_SHOWREMAKEACCOUNT"
            oTemp = LoadImageIcon(IconType.OpkRemakeAccountability)
         Case "OPTIK_SHOWREMAKEREASON"
            oTemp = LoadImageIcon(IconType.OpkRemakeReason)

         Case "OPTIK_SHOWSALEFORECAST"
            oTemp = LoadImageIcon(IconType.OptikShowSaleForecast)
         Case "OPTIK_PATIENTSEARCH"
            oTemp = LoadImageIcon(IconType.Rolodex)
         Case "OPTIK_PATIENTENCOUNTER"
            oTemp = LoadImageIcon(IconType.OptikPatientEncounter)

         Case "OPTIK_DEPOSIT"
            ' OPTIK_DEPOSIT and OPTIK_DISABLEDDEPOSIT load DemandBill1Lee and
            ' DemandBill1NeutralLee respectively.
            oTemp = LoadImageIcon(IconType.DemandBill1Lee)

         Case "OPTIK_VISIONWEBSENDORDER"
            ' The three VisionWeb keys borrow BarGraph, Tasks and ApptSearchLee; the first two are
            ' also what the BARGRAPH and TASKS keys load.
            oTemp = LoadImageIcon(IconType.BarGraph)
         Case "OPTIK_VISIONWEBCHECKORDER"
            oTemp = LoadImageIcon(IconType.Tasks)
         Case "OPTIK_VISIONWEBSHOWORDERXML"
            oTemp = LoadImageIcon(IconType.ApptSearchLee)

         Case "OPTIK_DISABLEDCANCELORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledCancelOrder)
         Case "OPTIK_DISABLEDDEPOSIT"
            oTemp = LoadImageIcon(IconType.DemandBill1NeutralLee)
         Case "OPTIK_FAXSEND"
            oTemp = LoadImageIcon(IconType.OptikFaxSend)
         Case "OPTIK_DISABLEDFAXSEND"
            oTemp = LoadImageIcon(IconType.OptikDisabledFaxSend)
         Case "OPTIK_DISABLEDFAXSTATUS"
            oTemp = LoadImageIcon(IconType.OptikDisabledFaxStatus)

         Case "OPTIK_HOLDORDER"
            ' OPTIK_HOLDORDER loads ICSBatchFile, and OPTIK_HOLDORDERAPPROVE loads Contract, the
            ' icon of the CONTRACT key.
            oTemp = LoadImageIcon(IconType.ICSBatchFile)
         Case "OPTIK_DISABLEDHOLDORDER"
            oTemp = LoadImageIcon(IconType.OptikDisabledHoldOrder)
         Case "OPTIK_HOLDORDERAPPROVE"
            oTemp = LoadImageIcon(IconType.Contract)

         Case "OPTIK_ENABLEDEYEGLASS"
            oTemp = LoadImageIcon(IconType.OptikHoldEyeglass)
         Case "OPTIK_DISABLEDEYEGLASS"
            oTemp = LoadImageIcon(IconType.OptikHoldEyeglass)

         Case "OPTIK_OPTIK_SECURITY"
            oTemp = LoadImageIcon(IconType.Raybans)
         Case "OPTIK_CALCULATEPRICE"
            ' OPTIK_CALCULATEPRICE reuses RetailPriceFormula, the icon of MFRETAILPRICEFORMULA.
            oTemp = LoadImageIcon(IconType.RetailPriceFormula)
         Case "OPTIK_FRAMETRACE"
            oTemp = LoadImageIcon(IconType.OptikFrameTrace)
         Case "OPTIK_DISABLEDFRAMETRACE"
            oTemp = LoadImageIcon(IconType.OptikFrameTraceDisabled)

         Case "PRICINGREGION"
            oTemp = LoadImageIcon(IconType.PricingRegion)

         Case "MFPERFORMINGENTITYLOCS"
            oTemp = LoadImageIcon(IconType.PerformingEntity)

         Case "MFSPECIMENCHARGES"
            oTemp = LoadImageIcon(IconType.SpecimenCharges)

         Case "CDCSCHEDULE"
            oTemp = LoadImageIcon(IconType.CDCSchedule)

         Case "VACCINEGROUP"
            oTemp = LoadImageIcon(IconType.VaccineGroup)

         Case "VACCINELOT"
            oTemp = LoadImageIcon(IconType.VaccineLot)

         Case "MFVFCREASONS"
            oTemp = LoadImageIcon(IconType.VFCReasons)

         Case "VISDOCUMENTS"
            oTemp = LoadImageIcon(IconType.VISDocuments)

         Case "VACCINERELSHP"
            oTemp = LoadImageIcon(IconType.VaccineRelations)

         Case "VACCINESETUP"
            oTemp = LoadImageIcon(IconType.VaccineSetUp)

         Case "CHARGEENTRY"
            ' CHARGEENTRY is a two-variant key like the logon ones: ChargeEntryA when
            ' UseLowResImage returns True, ChargeEntryB otherwise.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.ChargeEntryA) Else oTemp = LoadImageBitmap(BitmapType.ChargeEntryB)

            '%%_ BACKGROUNDS ---------------------------------------------------------------------------------------------------
         Case "LEE BACKGROUND"
            ' Background keys. LEE BACKGROUND loads MainAppToolbar, and the coloured toolbar keys
            ' load MainAppToolbar variants, except ORANGE TOOLBAR, which loads TreeLeaf. Their
            ' spaces must be passed exactly.
            oTemp = LoadImageBitmap(BitmapType.MainAppToolbar)
         Case "GREEN TOOLBAR"
            oTemp = LoadImageBitmap(BitmapType.MainAppToolbarGreen)
         Case "GREY TOOLBAR"
            oTemp = LoadImageBitmap(BitmapType.MainAppToolbarGrey)
         Case "ORANGE TOOLBAR"
            oTemp = LoadImageBitmap(BitmapType.TreeLeaf)
         Case "RED TOOLBAR"
            oTemp = LoadImageBitmap(BitmapType.MainAppToolbarRed)

         Case "TASK BACKGROUND"
            ' TASK BACKGROUND picks TaskBackground256 when UseLowResImage returns True. WOOD,
            ' FORMICA and WHITEBACK make the same A and B choice, with FORMICA loading the Account
            ' members and WHITEBACK the TransToolbar members.
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.TaskBackground256) Else oTemp = LoadImageBitmap(BitmapType.TaskBackground)

         Case "WOOD"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.WoodA) Else oTemp = LoadImageBitmap(BitmapType.WoodB)
         Case "FORMICA"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.AccountA) Else oTemp = LoadImageBitmap(BitmapType.AccountB)
         Case "WHITEBACK"
            If UseLowResImage() Then oTemp = LoadImageBitmap(BitmapType.TransToolbarA) Else oTemp = LoadImageBitmap(BitmapType.TransToolbarB)

            '%%_ TITLE BANNERS/HEADER (ChargeEntry)
         Case "CHARGEENTRYDISCOUNTSBANNER"
            ' The charge entry banners have one variant each and are loaded without a
            ' UseLowResImage check.
            oTemp = LoadImageBitmap(BitmapType.ChargeEntryDiscountsBanner)

         Case "CHARGEENTRYPENDINGAPPROVALBANNER"
            oTemp = LoadImageBitmap(BitmapType.ChargeEntryPendingApprovalBanner)

            '%%_ Anesthesia
         Case "ANESCONAUDITPROCESSOVERRIDE"
            ' ANESCONAUDITPROCESSOVERRIDE is a bitmap, while VACCINEBILLING right after it is an
            ' icon. The loader follows the member's type, not the heading above.
            oTemp = LoadImageBitmap(BitmapType.AnesConAuditProcessOverride)
         Case "VACCINEBILLING"
            oTemp = LoadImageIcon(IconType.VaccineBilling)

         Case "ENCOUNTERBADDEBTZEROBALANCESMALL"
            oTemp = LoadImageBitmap(BitmapType.EncounterBadDebtZeroBalanceSmall)

         Case "PHONE"
            oTemp = LoadImageIcon(IconType.Phone)
         Case "VOICE"
            oTemp = LoadImageIcon(IconType.Voice)
         Case "TALK"
            oTemp = LoadImageIcon(IconType.Talk)
         Case "EMAIL"
            oTemp = LoadImageIcon(IconType.Email)

         Case "APPTPATPORTALINDICATOR"
            ' Last key. There is no Case Else, so a key that matches no label, including an empty
            ' one, leaves oTemp as the 1x1 bitmap from the top of the method.
            oTemp = LoadImageIcon(IconType.ApptPatientPortalIndIcon)

      End Select

      ' Second dispatch, on the target's short type name without namespace. A class derived from
      ' PictureBox or Panel has its own name, so it takes the Case Else path rather than its base
      ' type's property assignment. Members are set late bound because oCtrl is typed Object.
      Select Case oCtrl.GetType().Name
         Case "Bitmap"
            ' For a Bitmap target the ByRef parameter is rebound to the loaded image. The caller's
            ' variable now refers to oTemp, and the bitmap it held before is left untouched.
            ' Example: passing a Bitmap variable with sType "CHECK" returns with that variable
            ' holding the Check bitmap.
            oCtrl = oTemp
         Case "Panel"
            ' The image becomes the panel's BackgroundImage. oTemp is not disposed on this path
            ' because the panel now uses it.
            oCtrl.BackgroundImage = oTemp
         Case "Picture"
            ' A target whose type is named Picture is replaced through the ByRef parameter in the
            ' same way as a Bitmap.
            oCtrl = oTemp
         Case "PictureBox"
            ' PictureBox and MITAREXFpBtn targets take the image through an Image property. The
            ' object is kept and only that property changes.
            oCtrl.Image = oTemp
         Case "MITAREXFpBtn"
            ' Late-bound assignment, so this type needs a settable Image member that accepts what
            ' oTemp holds.
            oCtrl.Image = oTemp
         Case Else
            ' Any type not listed above is treated as one that takes an icon. The cast needs oTemp
            ' to be a Bitmap at run time, which the 1x1 default satisfies. The icon is a copy that
            ' owns its handle, so the handle GetHicon builds is destroyed at once.
            hIcon = CType(oTemp, Bitmap).GetHicon()
            oIcon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
            DestroyIcon(hIcon)
            ' The fallback tries three ways to hand over the image, each inside a nested Catch. A
            ' target lacking a member raises an exception under late binding, which moves control
            ' on to the next way: an Icon property given an IPicture, then a Picture property
            ' given an IPicture, then a Picture property given a plain bitmap.
            Try
               ' IconToIPicture from the Visual Basic 6 compatibility library turns the cloned
               ' Icon into an OLE IPicture for assignment to the target.
               oCtrl.Icon = Microsoft.VisualBasic.Compatibility.VB6.IconToIPicture(oIcon)
            Catch
               Try
                  ' Reached when setting Icon throws; the same IPicture conversion is tried on the
                  ' Picture member.
                  oCtrl.Picture = Microsoft.VisualBasic.Compatibility.VB6.IconToIPicture(oIcon)
               Catch
                  ' Last resort. It uses a clone of the bitmap rather than oTemp itself, because
                  ' oTemp is disposed in the Finally block right after this branch runs.
                  oBitmap = CType(CType(oTemp, Bitmap).Clone(), Bitmap)
                  ' The colour of the top-left pixel becomes transparent, so a bitmap drawn on a
                  ' flat background shows through at its edges. For the 1x1 default, its only
                  ' pixel becomes transparent.
                  oBitmap.MakeTransparent(oBitmap.GetPixel(0, 0))
                  ' Lower-case picture still binds to a Picture member, because late-bound member
                  ' lookup in Visual Basic ignores case. If this assignment throws too, the
                  ' exception leaves the method after the Finally block runs.
                  oCtrl.picture = oBitmap
               End Try
            Finally
               ' Runs whether a branch succeeded or all failed. Only this fallback path disposes
               ' oTemp, because here the target holds an IPicture or a bitmap copy rather than
               ' oTemp itself.
               oTemp.Dispose()
            End Try
      End Select
      ' Clears the local reference only. On the other paths the image stays in use in the target
      ' or in the caller's ByRef variable.
      oTemp = Nothing
   End Sub

End Class
