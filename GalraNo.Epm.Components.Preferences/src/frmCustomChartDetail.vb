' Edits one row of the ics_custom_chart table: a description, four check boxes and an XML criteria
' string, with a readable summary of the XML shown in txtCriteria. The caller sets Mode,
' CustomChartID, KeyID and DefaultUserPrefMode, then calls Go. The Load handler builds the form,
' runs SQL("INIT"), and in edit mode runs SQL("LOAD") to fill the controls and the XML. The lookup
' button passes the XML to gcPersonLookup and reads back the edited copy. OK runs SQL("INSERT") or
' SQL("UPDATE"). Option Compare Text makes every string comparison here, such as "Y", "DATE" or a
' GUID, case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.PersonLookup

''' <summary>
''' Modal detail form; all its state sits in module fields, and FormClosed clears most of them so
''' one instance can be shown again.
''' </summary>
Friend Class frmCustomChartDetail
	Inherits NGEPMBaseForm

    'Variable Dimensions
    Private mcTrans As New MITAREXTransType
    Private masSQLData(,) As String
    ''' <summary>
    ''' Slots 1 to 5 hold the controls handed to the data layer, in the same order as the Columns
    ''' list of the current query; slot 0 is left empty.
    ''' </summary>
    Private moTrans(10) As Object
    ''' <summary>
    ''' Keeps the value gcMisc.Process returns for the INIT and LOAD queries.
    ''' </summary>
    Private miRC As Short

    ''' <summary>
    ''' New leads OK to insert a row, while Edit makes Load read the existing row first.
    ''' </summary>
    Private meMode As frmPracticeHoliday.FormModes

    'XML Column Constants

    Private Const ngFieldTypeDesc As Short = 0
    ''' <summary>
    ''' Child positions inside one criteria node, used with ChildNodes(...) in DisplayXMLCriteria;
    ''' the node's kind decides which meaning a position has, so several constants share a value.
    ''' </summary>
    Private Const ngDocFieldIDNode As Short = 1
    Private Const ngXMLValue As Short = 2
    Private Const ngBeginningDate As Short = 3
    Private Const ngEndDate As Short = 4
    Private Const ngDateFieldDescription As Short = 5
    Private Const ngScannedByField As Short = 3
    Private Const ngFieldName As Short = 3
    Private Const ngScannedByName As Short = 4
    Private Const ngCustomDatePickListValue As Short = 8

    '-- Fields by GUID
    Private Const ngPickListDTGuid As String = "65988B88-A24C-4EE1-A8ED-5D55605C1D6D"
    Private Const ngRenderingDTGuid As String = "7C902379-BD8D-4707-993E-D41C42F91F3D"
    Private Const ngScannedDateGuid As String = "59EBA669-50B6-4C25-BE2A-C545D36C24F1"
    Private Const ngDateIndexTypeId As String = "484DB114-DAC1-43AD-BFAC-9923C0BBB3B9"
    ''' <summary>
    ''' Matched against child 1 of a Fields node to choose the "name: scanned-by name" display line.
    ''' </summary>
    Private Const ngScannedByGuid As String = "75BDC735-BBF1-4FCA-8CF2-C98D263D790D"
    Private Const ngPayerNameDTGuid As String = "3124AF79-18A6-452E-8372-9DC1B2BE1875"
    Private Const ngEncounterIndexTypeId As String = "FB803A80-B918-430E-B984-0B8EC65AB74A"

    ''' <summary>
    ''' Set by control changes and read by OK; while it is False, OK closes without writing.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Set by the caller for an edit, or filled with a new GUID by the INSERT branch.
    ''' </summary>
    Private msCustomChartID As String
    ''' <summary>
    ''' Read by the LOAD query, changed by the person lookup, and written back by INSERT and UPDATE.
    ''' </summary>
    Private msXMLCriteria As String
    ''' <summary>
    ''' True while Load or the lookup is running, so text changes made by code don't set mbDirty and
    ''' the lookup button can't re-enter.
    ''' </summary>
    Private mbLoading As Boolean
    ''' <summary>
    ''' When True, every query uses -97 as user_id in place of gcMisc.User.
    ''' </summary>
    Private mbDefaultUserPrefMode As Boolean    'TTP 2947
    ''' <summary>
    ''' Becomes user_pref_id in every query; Load puts an all-zero GUID string here if none was
    ''' given.
    ''' </summary>
    Private msKeyID As String

    ''' <summary>
    ''' Frees the unmanaged icon handle made by Bitmap.GetHicon in the Load handler.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Property Dirty() As Boolean
        Get

            Dirty = mbDirty

        End Get
        Set(ByVal Value As Boolean)

            mbDirty = Value

        End Set
    End Property
    ''' <summary>
    ''' These check box handlers ignore mbLoading, so a check state set by the LOAD query also sets
    ''' mbDirty.
    ''' </summary>
    Private Sub chkActivePatient_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkActivePatient.CheckStateChanged

        mbDirty = True

    End Sub
    Private Sub chkLastEncounter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLastEncounter.CheckStateChanged

        mbDirty = True

    End Sub
    Private Sub chkSigned_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSigned.CheckStateChanged

        mbDirty = True

        ' Signed and Unsigned never stay checked together: checking one clears the other, but both
        ' may be cleared.
        If chkSigned.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkUnsigned.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' Mode, CustomChartID, KeyID and DefaultUserPrefMode must be set before this call, because the
    ''' Load handler reads them.
    ''' </summary>
    Public Sub Go()

        ShowDialog()

    End Sub
    Private Sub chkUnsigned_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnsigned.CheckStateChanged

        mbDirty = True

        If chkUnsigned.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkSigned.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' ValidateData(True) must pass before anything is written.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If ValidateData(True) Then

            ' A form with no changes closes the same way Cancel does, and nothing is saved.
            If Not mbDirty Then
                cmdCancel_Click(cmdCancel, New System.EventArgs())
                Exit Sub
            End If

            ' Edit mode goes to UPDATE, which does nothing unless msCustomChartID is set.
            If meMode = frmPracticeHoliday.FormModes.mmModeNew Then

                SQL("INSERT")

            ElseIf mbDirty Then
                System.Windows.Forms.Application.DoEvents()
                SQL("UPDATE")

            End If
            mbDirty = False

            Me.Close()

        End If

    End Sub
    Private Sub cmdPersonLookup_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPersonLookup.ClickEvent

        If Not mbLoading Then
            NGConfigureCriteria()
        End If

    End Sub
    ''' <summary>
    ''' Sets up the shared gcPersonLookup as a search-only lookup driven by this chart's XML, shows
    ''' it, and then copies its possibly edited XML back into msXMLCriteria.
    ''' </summary>
    Private Sub NGConfigureCriteria()

        On Error GoTo Trap

        ' Blocks a second click from starting another lookup while this one is open; the error
        ' trap clears it too.
        mbLoading = True

        With gcPersonLookup

            .Clear()

            .SourceApp = SourceApplication.ngChart

            .PersonID = Nothing
            .Mode = SearchMode.fSelectOrAddModify
            .SearchOnly = True
            .AddModifyPatient = False
            .AddModifyPerson = False

            '-- Set XML Criteria

            .CustomChartXML = msXMLCriteria

            .UseCustomChartXML = True

            .CustomChartSilentMode = False

            .EnterpriseID = gcMisc.EnterpriseID
            .PracticeID = gcMisc.PracticeID
            .User = gcMisc.User

            .NGSecurity = gcSecurity

            .Go()

            ' The copy is taken before the object's XML is set to Nothing, so the shared lookup
            ' keeps no criteria from this form.
            msXMLCriteria = .CustomChartXML

            DisplayXMLCriteria()

            .CustomChartXML = Nothing

            If Not .LookupStatus = LookupSearchStatus.Success Then

                mbDirty = True

            End If

        End With

        mbLoading = False

        Exit Sub

Trap:

        gcMisc.MMErrorMsg(
            Err(),
            TypeName(Me),
            "NGConfigureCriteria")
        mbLoading = False

    End Sub
    ''' <summary>
    ''' Turns msXMLCriteria into text with four sections: Categories, Document Types, Non-Person
    ''' Criteria and Field Search Criteria. Each section walks the children of every element with
    ''' that tag name. A heading is written even when its tag is missing, and any error leaves
    ''' txtCriteria as it was.
    ''' </summary>
    Private Sub DisplayXMLCriteria()

        Dim olEnumNodes As New System.Xml.XmlDocument
        Dim olChildNodes As System.Xml.XmlNodeList
        Dim olNode As System.Xml.XmlNode
        Dim olParentNode As System.Xml.XmlNode
        Dim olElement As System.Xml.XmlElement
        Dim olChartNode As System.Xml.XmlNode
        Dim olChartElement As System.Xml.XmlElement
        Dim ssCriteriaDescription As String

        ssCriteriaDescription = String.Empty

        On Error GoTo Trap

        ' In Visual Basic a string equals Nothing when it is Nothing or empty, so both cases leave
        ' the text box unchanged.
        If msXMLCriteria = Nothing Then
            GoTo CleanUp
        End If

        olEnumNodes.LoadXml(msXMLCriteria)

        '-- Display Categories

        olChildNodes = olEnumNodes.GetElementsByTagName("Categories")

        ssCriteriaDescription = "Categories: " & vbCrLf

        For Each olParentNode In olChildNodes
            For Each olNode In olParentNode.ChildNodes

                ' Each category or document type node shows only the text of its second child,
                ' indented by five spaces.
                ssCriteriaDescription = ssCriteriaDescription & "     " & olNode.ChildNodes(ngDocFieldIDNode).InnerText & vbCrLf

            Next
            olNode = Nothing
        Next
        olParentNode = Nothing

        '-- Display Document Types

        olChildNodes = olEnumNodes.GetElementsByTagName("DocTypes")

        ssCriteriaDescription = ssCriteriaDescription & "Document Types: " & vbCrLf

        For Each olParentNode In olChildNodes
            For Each olNode In olParentNode.ChildNodes
                ssCriteriaDescription = ssCriteriaDescription & "     " & olNode.ChildNodes(ngDocFieldIDNode).InnerText & vbCrLf
            Next
            olNode = Nothing
        Next
        olParentNode = Nothing

        '-- Display Non Person Criteria

        olChildNodes = olEnumNodes.GetElementsByTagName("NonPerson")

        ssCriteriaDescription = ssCriteriaDescription & "Non-Person Criteria: " & vbCrLf

        For Each olParentNode In olChildNodes
            For Each olNode In olParentNode.ChildNodes
                ' Only NonPersonInd and NonPersonValue nodes produce lines; "Y" in either case
                ' gives Yes, and any other value gives No.
                If olNode.LocalName = "NonPersonInd" And olNode.InnerText = "Y" Then
                    ssCriteriaDescription = ssCriteriaDescription & "     " & "Search Non Person Images: " & "Yes " & vbCrLf
                ElseIf olNode.LocalName = "NonPersonInd" Then
                    ssCriteriaDescription = ssCriteriaDescription & "     " & "Search Non Person Images: " & "No " & vbCrLf
                End If
                If olNode.LocalName = "NonPersonValue" Then
                    ssCriteriaDescription = ssCriteriaDescription & "     " & "Non Person Value: " & olNode.InnerText & vbCrLf
                End If
            Next
            olNode = Nothing
        Next
        olParentNode = Nothing

        '-- Display Fields

        olChildNodes = olEnumNodes.GetElementsByTagName("Fields")

        ssCriteriaDescription = ssCriteriaDescription & "Field Search Criteria: " & vbCrLf

        For Each olParentNode In olChildNodes
            For Each olNode In olParentNode.ChildNodes

                ' A DATE node has this layout: child 5 is the label, child 3 the begin value and
                ' child 4 the end value, each formatted by gcOdbc.DBFormat. This gives a line like
                ' "     label Begin: x End: y".
                If olNode.ChildNodes(ngFieldTypeDesc).InnerText = "DATE" Then

                    ssCriteriaDescription = ssCriteriaDescription & "     " &
                         olNode.ChildNodes(ngDateFieldDescription).InnerText & " Begin: " &
                         gcOdbc.DBFormat(olNode.ChildNodes(ngBeginningDate).InnerText,
                         TransTypeFormat.ngDateList,
                         True) & " End: " &
                         gcOdbc.DBFormat(olNode.ChildNodes(ngEndDate).InnerText, TransTypeFormat.ngDateList, True) & vbCrLf

                ElseIf olNode.ChildNodes(ngDocFieldIDNode).InnerText = ngScannedByGuid Then

                    ' The scanned-by node shows the field name from child 3 and a person name from
                    ' child 4.
                    ssCriteriaDescription = ssCriteriaDescription & "     " &
                       olNode.ChildNodes(ngFieldName).InnerText & ": " &
                       olNode.ChildNodes(ngScannedByName).InnerText & vbCrLf

                Else
                    ' Any other field shows the name from child 3 and the raw value from child 2,
                    ' as "name = value".
                    ssCriteriaDescription = ssCriteriaDescription & "     " &
                       olNode.ChildNodes(ngFieldName).InnerText & " = " &
                       olNode.ChildNodes(ngXMLValue).InnerText & vbCrLf
                End If

            Next
            olNode = Nothing
        Next
        olParentNode = Nothing

        ' The text box is filled only after the full summary has been built, so a node with too
        ' few children, which makes InnerText fail, leaves the box unchanged.
        Me.txtCriteria.Text = ssCriteriaDescription

CleanUp:

        olEnumNodes = Nothing
        olChartElement = Nothing
        olElement = Nothing
        olChartNode = Nothing
        olChildNodes = Nothing
        olParentNode = Nothing
        olNode = Nothing

        Exit Sub

Trap:

        gcMisc.MMErrorMsg(
            Err(),
            TypeName(Me),
            "DisplayXMLCriteriaError")
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' The order of steps matters: the key default and mbLoading come first, InitForm sets text
    ''' limits, and then LOAD fills the controls. An error jumps to Trap, and mbLoading stays True.
    ''' </summary>
    Private Sub frmCustomChartDetail_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

        On Error GoTo Trap

        '-- Make sure we have a KeyID

        If msKeyID = Nothing Then
            ' Gives the user_pref_id filter a fixed value when the caller passed no KeyID.
            msKeyID = "00000000-0000-0000-0000-000000000000"
        End If

        mbLoading = True

        gcMisc.SetFormDefaults(Me, True)

        Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Images.MITAREXImages.SetupCommandButton(cmdCancel, "")

        Images.MITAREXImages.SetupImage(imgForm, "PEOPLE")
        Images.MITAREXImages.SetupCommandButton(cmdPersonLookup, "DRILL")
        Images.MITAREXImages.SetupImage(imgForm, "ICSCUSTOMCHART")
        ' Icon.FromHandle doesn't own the handle, so the icon is cloned before DestroyIcon
        ' releases the handle from GetHicon.
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        InitForm()

        If meMode = frmPracticeHoliday.FormModes.mmModeEdit Then
            SQL("LOAD")
        End If

        ' Runs the same check as OK with the flag False, after the fields are filled.
        ValidateData(False)

        mbLoading = False

        Exit Sub

Trap:

        gcMisc.MMErrorMsg(
            Err(),
            TypeName(Me),
            "LoadError")

    End Sub
    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(chkUnsigned)
        SetToTopTabIndex(chkSigned)

        SetToTopTabIndex(chkLastEncounter)
        SetToTopTabIndex(chkActivePatient)

        SetToTopTabIndex(txtCriteria)
        SetToTopTabIndex(cmdPersonLookup)

        SetToTopTabIndex(txtCustomChart)

    End Sub
    ''' <summary>
    ''' Only index 1 of each array is filled, pairing txtCustomChart with its label.
    ''' gcMisc.ValidateForm decides the result, and bFlag is passed on unchanged.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        Dim lControls(1) As Object
        Dim lLabels(1) As Object

        lControls(1) = txtCustomChart
        lLabels(1) = lblCustomChart

        If gcMisc.ValidateForm(lControls, lLabels, bFlag) Then
            ValidateData = True
        Else
            ValidateData = False
        End If

        Array.Clear(lControls, 0, lControls.Length)
        Array.Clear(lLabels, 0, lLabels.Length)

    End Function
    ''' <summary>
    ''' Centers the form, sets the tab order, and caps the description text box through SQL("INIT");
    ''' the lookup object is prepared first.
    ''' </summary>
    Private Sub InitForm()

        On Error GoTo Trap

        MMInitPass(gcPersonLookup)

        If Me.StartPosition <> Windows.Forms.FormStartPosition.CenterScreen Then
            ' Centering is computed in twips and converted back to pixels. At 96 DPI, with 15
            ' twips per pixel, a 1920 px screen and an 800 px form give (28800 - 12000) \ 2 = 8400
            ' twips, so X is 560 px.
            Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        End If

        SetTabOrder()

        SQL("INIT")

        Exit Sub

Trap:

        gcMisc.MMErrorMsg(
            Err(),
            TypeName(Me),
            "InitFormError")

    End Sub
    ''' <summary>
    ''' Builds mcTrans for one of INIT, LOAD, INSERT or UPDATE and runs it. The controls in moTrans
    ''' are matched by position to the Columns list, and the non-control values go through Vars and
    ''' VarColumns. Errors are reported with the activity name.
    ''' </summary>
    Private Sub SQL(ByRef sActivity As String)

        On Error GoTo Trap

        Dim lRC As Object

        ' UCase lets callers pass the activity in any case.
        Select Case UCase(sActivity)

            Case "INIT"

                With mcTrans
                    .Init()
                    .Table = "ics_custom_chart"
                    .Columns = "description"
                End With

                moTrans(1) = txtCustomChart

                ' Only the description column is listed, so only txtCustomChart gets a length
                ' limit here.
                miRC = gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans))

            Case "LOAD"

                With mcTrans

                    .Init()

                    .Trans = "Select"
                    .Table = "ics_custom_chart"
                    .Columns = "description,use_active_patient_ind " &
                        ",since_last_encounter_ind " &
                        ",include_signed_documents_ind " &
                        ",include_unsigned_documents_ind,user_id"
                    .VarColumns = "xml_criteria"
                    ' Each quote in the ID and key is doubled so the value stays inside its SQL
                    ' string literal; for example O'Brien becomes O''Brien. The same row key of
                    ' chart, user and key is used by UPDATE.
                    .Where = "where custom_chart_id = '" & Replace(msCustomChartID, "'", "''") & "' and user_id=" & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " " & "and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"
                    .VarFormat(1) = TransTypeFormat.ngDBMedium

                End With

                ' Slot order follows Columns: description, active patient, since last encounter,
                ' signed, unsigned.
                moTrans(1) = txtCustomChart
                moTrans(2) = chkActivePatient
                moTrans(3) = chkLastEncounter
                moTrans(4) = chkSigned
                moTrans(5) = chkUnsigned

                miRC = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                Dim sCriteria As String

                ' The xml_criteria value comes back in Vars(1), after the controls are filled, and
                ' is shown right away.
                sCriteria = mcTrans.Vars(1)

                msXMLCriteria = sCriteria

                DisplayXMLCriteria()

            Case "INSERT"

                With mcTrans

                    .Init()
                    .Trans = "Insert"
                    .Table = "ics_custom_chart"
                    .Columns = " description, use_active_patient_ind " &
                                ",since_last_encounter_ind " &
                                ",include_signed_documents_ind " &
                                ",include_unsigned_documents_ind"
                    .VarColumns = " custom_chart_id,user_id,xml_criteria,seq_nbr,user_pref_id "
                    ' A new chart ID is created only when the caller didn't supply one, and it
                    ' stays in msCustomChartID so CustomChartID can return it.
                    If msCustomChartID = Nothing Then
                        msCustomChartID = gcOdbc.CreateGUID
                    End If
                    .Vars(1) = msCustomChartID
                    .Vars(2) = IIf(mbDefaultUserPrefMode, -97, gcMisc.User)
                    .Vars(3) = msXMLCriteria
                    .VarFormat(3) = TransTypeFormat.ngDBxMLFormat
                    ' Vars 1 to 5 follow VarColumns in order; seq_nbr is always 9999 for a new
                    ' row.
                    .Vars(4) = 9999
                    .Vars(5) = msKeyID
                    .Signature = SignatureFormat.ngSignKeysOEncKeyIdent

                End With

                moTrans(1) = txtCustomChart
                moTrans(2) = chkActivePatient
                moTrans(3) = chkLastEncounter
                moTrans(4) = chkSigned
                moTrans(5) = chkUnsigned

                lRC = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

            Case "UPDATE"

                ' Without a chart ID there is no row to match, so the update is skipped silently.
                If msCustomChartID <> Nothing Then

                    With mcTrans

                        .Init()
                        .Trans = "update"
                        .Table = "ics_custom_chart"
                        .Columns = " description, use_active_patient_ind " &
                            ",since_last_encounter_ind " &
                            ",include_signed_documents_ind " &
                            ",include_unsigned_documents_ind"
                        .VarColumns = " xml_criteria "

                        ' UPDATE writes the five control columns plus xml_criteria, and limits the
                        ' row by user, chart and key as LOAD does.
                        .Where = " where user_id=" &
                            IIf(mbDefaultUserPrefMode, -97, gcMisc.User) &
                            " and custom_chart_id='" & Replace(msCustomChartID, "'", "''") & "'" &
                            " and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"

                        .Vars(1) = msXMLCriteria

                        .VarFormat(1) = TransTypeFormat.ngDBxMLFormat
                        .Signature = SignatureFormat.ngSignKey

                    End With

                    moTrans(1) = txtCustomChart
                    moTrans(2) = chkActivePatient
                    moTrans(3) = chkLastEncounter
                    moTrans(4) = chkSigned
                    moTrans(5) = chkUnsigned

                    lRC = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans))

                End If

        End Select

        Exit Sub

Trap:

        gcMisc.MMErrorMsg(
            Err(),
            TypeName(Me),
            "SQL:" & sActivity)

    End Sub
    Public WriteOnly Property Mode() As frmPracticeHoliday.FormModes
        Set(ByVal Value As frmPracticeHoliday.FormModes)

            meMode = Value

        End Set
    End Property
    Public WriteOnly Property DefaultUserPrefMode() As Boolean
        Set(ByVal Value As Boolean)
            mbDefaultUserPrefMode = Value
        End Set
    End Property
    Public WriteOnly Property KeyID() As String
        Set(ByVal value As String)
            msKeyID = value
        End Set
    End Property
    Public Property CustomChartID() As String
        Get
            CustomChartID = msCustomChartID
        End Get
        Set(ByVal Value As String)

            msCustomChartID = Value

        End Set
    End Property
    ''' <summary>
    ''' Clears the fields a caller sets, so a reused instance doesn't keep a previous chart's ID,
    ''' XML, key or user mode; Mode is not cleared.
    ''' </summary>
    Private Sub frmCustomChartDetail_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        mbDirty = False
        msCustomChartID = Nothing
        msXMLCriteria = Nothing
        msKeyID = Nothing
        'TTP 2947
        mbDefaultUserPrefMode = False

    End Sub
    Private Sub txtCustomChart_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomChart.TextChanged

        ' Text set by code while loading isn't counted as an edit.
        If Not mbLoading Then
            mbDirty = True
        End If

        ' Runs on every change, including changes made while loading.
        gcEventSettings.CapitalizeFirstCharacter(txtCustomChart)

    End Sub
End Class
