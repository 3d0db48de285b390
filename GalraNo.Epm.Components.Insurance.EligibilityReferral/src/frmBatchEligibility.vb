' Runs a batch of real-time eligibility requests, either submitting them from this dialog or
' handing them off to be processed as a batch afterwards. Callers build the form with the service
' objects and then call Go, which resets the shared success flag in modEligRef. When SubmitForm is
' ngFromBBP, Go submits at once without showing anything. Otherwise it shows the dialog modally,
' and OK either calls SubmitBatchEligibility or, when mbRequestBatch is set, only sets
' mbProcessEpmBatch and closes. Cancel closes the idle dialog, or during processing only raises
' mbCancel after the user confirms.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Claims.Status
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager.ErrorManagerClient
Imports GalraNo.RT.ErrorManager.ErrorManagerShared
Imports System.Linq
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Insurance.Rts
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmBatchEligibility
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' This parameterless constructor only builds the controls; unlike the constructor that takes
    ''' services, it assigns none of mcMisc, mcODBC, mcPlaybook, mcSigEvents or mcLicense.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose, so the component container is released
        ' only then; the base class is told in both cases.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkBatchMode As System.Windows.Forms.CheckBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Public WithEvents imgImage As System.Windows.Forms.PictureBox
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents Line6 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkBatchMode = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pbProgress = New System.Windows.Forms.ProgressBar
        Me.imgImage = New System.Windows.Forms.PictureBox
        Me.lblProgress = New System.Windows.Forms.Label
        Me.Line6 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ctlHelpBatchEligibility = New GalraNo.Epm.Components.UI.TALBETRAHelp
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Line6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkBatchMode
        '
        Me.chkBatchMode.BackColor = System.Drawing.SystemColors.Control
        Me.chkBatchMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBatchMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBatchMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBatchMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBatchMode.Location = New System.Drawing.Point(8, 114)
        Me.chkBatchMode.Name = "chkBatchMode"
        Me.chkBatchMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBatchMode.Size = New System.Drawing.Size(173, 21)
        Me.chkBatchMode.TabIndex = 5
        Me.chkBatchMode.Text = "Submit in batch mode"
        Me.chkBatchMode.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(207, 114)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(293, 114)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(8, 157)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(360, 21)
        Me.pbProgress.TabIndex = 0
        '
        'imgImage
        '
        Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgImage.Location = New System.Drawing.Point(335, 8)
        Me.imgImage.Name = "imgImage"
        Me.imgImage.Size = New System.Drawing.Size(32, 32)
        Me.imgImage.TabIndex = 6
        Me.imgImage.TabStop = False
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblProgress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgress.Location = New System.Drawing.Point(8, 142)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgress.Size = New System.Drawing.Size(358, 17)
        Me.lblProgress.TabIndex = 3
        Me.lblProgress.Text = "Ready..."
        '
        'ctlHelpBatchEligibility
        '
        Me.ctlHelpBatchEligibility.HelpText = ""
        Me.ctlHelpBatchEligibility.Location = New System.Drawing.Point(8, 24)
        Me.ctlHelpBatchEligibility.Mode = 1
        Me.ctlHelpBatchEligibility.Name = "ctlHelpBatchEligibility"
        Me.ctlHelpBatchEligibility.Size = New System.Drawing.Size(317, 79)
        Me.ctlHelpBatchEligibility.TabIndex = 452
        Me.ctlHelpBatchEligibility.TitleText = "title"
        '
        'frmBatchEligibility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(379, 185)
        Me.Controls.Add(Me.ctlHelpBatchEligibility)
        Me.Controls.Add(Me.chkBatchMode)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me.lblProgress)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(446, 542)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchEligibility"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Real-Time Eligibility Batch Request"
        CType(Me.imgImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Line6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Help panel whose text and mode MMSetupForm sets according to mbRequestBatch.
    ''' </summary>
    Friend WithEvents ctlHelpBatchEligibility As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region

#Region "Main Form Declarations"
#Region "variables"
    Private msPersonID As String
    Private msPatienName As String
    Private msLocationID As String
    Private msDatabaseID As String
    Private msPayer As String
    Private msPayerName As String
    Private msPayerID As String
    Private msProviderID As String
    Private msRelation As String                                        'Patient Relationship to insured or policy holder
    Private msTypeOfService As String
    Private msServiceFromDate As String
    Private msServiceToDate As String

    Private msPracticeID As String
    Private msReferenceID As String
    Private msImageId As String
    Private msNetworkPayerID As String
    Private msRelationPersonID As String
    Private msPriorTransID As String
    Private msLocalDirectory As String
    Private msFormType As String
    ''' <summary>
    ''' A field initializer creates this wizard form, so every instance of this dialog constructs
    ''' one, even if it is never shown.
    ''' </summary>
    Private mfRulesWizard As New GalraNo.Epm.Components.Insurance.EligibilityReferral.frmRulesWizard
    Private mbWizardComplete As Boolean
    Private mbSendDependentInfo As Boolean
    Private mbBatchMode As Boolean
    Private msTransactionType As String
    Private miCount As Short
    Private msAppointmentID As String
    Private msFinancialClass As String
    Private msEncounterID As String
    Private msResubTransID As String
    Private msNewReferralMode As String                                 'Mod*765
    Private msTempDirectory As String       'MSC-17-658
    Private msTempTableBenefits As String   'MSC-17-658
    Private msTempTableReports As String    'MSC-17-658
    Private miSubmitCount As Short
    Private miErrorCount As Short
    Private miMaxPerBatch As Integer        'MSC 383
    Private msTempBatchId As String
    Private mcolBatches As Collection       'MSC 383
    Private msVersion As String             'Mod *2912
    Private mbMultiLocation As Boolean
    'START MSC 725
    Private msCurrentRenderingID As String
    Private msCurrentSpecialtyID As String
    'END MSC 725

    Private msSubmitID As String
    Private msBatchID As String
    'START MSC-17-636
    Private mbDemoMode As Boolean
    'END MSC-17-636

    'START MSC-17-4231 - EDI Camera Ready Claims
    Private mbShowForm As Boolean 'Flag to hide functionality in form when called from the (non RTS) claim scrubber function
    'END MSC-17-4231 - EDI Camera Ready Claims

    'Subscriber Info - MSC-20-966
    Private msSubscriberPersonID As String

    'MSC-22-726, Requirement 5 and 6
    Private mbRequestBatch As Boolean
    ' Start 53669 - CPU spiking up issue
    Private mbProcessing As Boolean
    ''' <summary>
    ''' Only raised by a confirmed Cancel; it stops nothing by itself, and work ends only where code
    ''' reads it.
    ''' </summary>
    Private mbCancel As Boolean
    ' End 53669

    ' Start 75624: Typo in index has crashed application
    Private Const ngEligLastSubmitPeriodCode As Short = 1
    ''' <summary>
    ''' These index codes run 1 through 68 without gaps or repeats. The names pair a loop label such
    ''' as 2100C with a segment element such as NM108. A new code must take an unused number so
    ''' existing indexes keep their meaning.
    ''' </summary>
    Private Const ngEligTypeOfSerciceCode As Short = 2
    Private Const ngElig2100ANm1Code01 As Short = 3
    Private Const ngElig2100ANm1Code02 As Short = 4
    Private Const ngElig2100ANm1Val03 As Short = 5
    Private Const ngElig2100ANm1Code08 As Short = 6
    Private Const ngElig2100ANm1Ind09 As Short = 7
    Private Const ngElig2100BNm1Code01 As Short = 8
    Private Const ngElig2100BNm1Code02 As Short = 9
    Private Const ngElig2100BNm1Val03 As Short = 10
    Private Const ngElig2100BNm1Code08 As Short = 11
    Private Const ngElig2100BNm1Val09 As Short = 12
    Private Const ngElig2100BRefCode01 As Short = 13
    Private Const ngElig2100BRefVal02 As Short = 14
    Private Const ngElig2100CNm1Ind03 As Short = 15
    Private Const ngElig2100CNm1Ind04 As Short = 16
    Private Const ngElig2100CNm1Code08 As Short = 17
    Private Const ngElig2100CNm1Ind09 As Short = 18
    Private Const ngElig2100CRefCode01 As Short = 19
    Private Const ngElig2100CRefInd02 As Short = 20
    Private Const ngElig2100CPrvCode01 As Short = 21
    Private Const ngElig2100CPrvCode02 As Short = 22
    Private Const ngElig2100CPrvInd03 As Short = 23
    Private Const ngElig2100CDmgInd02 As Short = 24
    Private Const ngElig2100CDtpCode01 As Short = 25
    Private Const ngElig2100CDtpCode02 As Short = 26
    Private Const ngElig2110CEqCode03 As Short = 27
    Private Const ngElig2110CEqCode04 As Short = 28
    Private Const ngElig2110CIiiCode01 As Short = 29
    Private Const ngElig2110CIiiCode02 As Short = 30
    Private Const ngElig2110CRefCode01 As Short = 31
    Private Const ngElig2110CRefInd02 As Short = 32
    Private Const ngElig2110CDtpCode01 As Short = 33
    Private Const ngElig2110CDtpCode02 As Short = 34
    Private Const ngElig2110CDtpInd03 As Short = 35
    Private Const ngElig2100DRefCode01 As Short = 36
    Private Const ngElig2100DRefInd02 As Short = 37
    Private Const ngElig2100DPrvCode01 As Short = 38
    Private Const ngElig2100DPrvCode02 As Short = 39
    Private Const ngElig2100DPrvInd03 As Short = 40
    Private Const ngElig2100DDtpCode01 As Short = 41
    Private Const ngElig2100DDtpCode02 As Short = 42
    Private Const ngElig2110DEqCode03 As Short = 43
    Private Const ngElig2110DEqCode04 As Short = 44
    Private Const ngElig2110DIiiCode01 As Short = 45
    Private Const ngElig2110DIiiCode02 As Short = 46
    Private Const ngElig2110DRefCode01 As Short = 47
    Private Const ngElig2110DRefInd02 As Short = 48
    Private Const ngElig2110DDtpCode01 As Short = 49
    Private Const ngElig2110DDtpCode02 As Short = 50
    Private Const ngElig2110DDtpInd03 As Short = 51

    ''' <summary>
    ''' The numbering continues at 52 from the group above, so these cannot clash with the earlier
    ''' codes.
    ''' </summary>
    Private Const ngElig2100BPerInd01 As Short = 52
    Private Const ngElig2100BPerInd02 As Short = 53
    Private Const ngElig2100BPerCode03 As Short = 54
    Private Const ngElig2100BPerInd04 As Short = 55
    Private Const ngElig2100BPrvCode01 As Short = 56
    Private Const ngElig2100BPrvInd02 As Short = 57
    Private Const ngElig2100BPrvInd03 As Short = 58

    Private Const ngElig2100CDtpInd03 As Short = 59
    Private Const ngElig2100DDtpInd03 As Short = 60

    ''' <summary>
    ''' The last group occupies 61 through 68; the next new code would be 69.
    ''' </summary>
    Private Const ngElig2100CRef1Code01 As Short = 61
    Private Const ngElig2100DRef1Code01 As Short = 62
    Private Const ngElig2100BRef1Code01 As Short = 63
    Private Const ngElig2100BRef1Val02 As Short = 64
    Private Const ngElig2100BRef2Code01 As Short = 65
    Private Const ngElig2100BRef2Val02 As Short = 66
    Private Const ngElig2100BRef3Code01 As Short = 67
    Private Const ngElig2100BRef3Val02 As Short = 68
    ' End 75624: Typo in index has crashed application
    ' Start  29278 - EDI: Need to check for the Validation Files '

    Private mbSkip2100C_NM108 As Boolean
    Private mbSkip2100C_NM109 As Boolean
    Private mbSkip2100C_REF01 As Boolean
    Private mbSkip2100C_REF02 As Boolean
    Private mbSkip2100C_REF_All As Boolean
    Private mbSkip2100C_INS_All As Boolean

    Private mbSkip2000D_All As Boolean
    Private mbSkip2100D_NM108 As Boolean
    Private mbSkip2100D_NM109 As Boolean
    Private mbSkip2100D_REF01 As Boolean
    Private mbSkip2100D_REF02 As Boolean
    Private mbSkip2100D_REF_All As Boolean
    Private mbSkip2100D_INS_All As Boolean
    Private mbSkip2100C_NM103 As Boolean
    Private mbSkip2100C_NM104 As Boolean
    Private mbSkip2100C_NM105 As Boolean
    Private mbSkip2100C_DMG02 As Boolean

    ' End  29278 - EDI: Need to check for the Validation Files '
    'Flags to allow the patient record to use a customized patient name
    Private mbDisableMIDOptions As Boolean
    Private mbDisableDOBOptions As Boolean
    Private mbDisableLastNameOptions As Boolean
    ''Start 72771:Need flexibility to search with first name and subscriber id on the patient profile 
    Private ngEligProfLibPatSearchOptn As String

    'Mod*4232 - PI-14654  -  Ability to customize batch eligibilities
    Private mcolBatchInfo As Collection

    ''End 72771 
    Private meSubmitForm As EligRefSubmitFrom
    ''' <summary>
    ''' Object holding the eligibility and referral work for this form.
    ''' </summary>
    Private moEligRef As MITAREXEligRef
#End Region
#End Region

#Region "Constants"
    Private Const ngMessageBoxTitle As String = "Eligibility and Referral Request"
    Private Const ngMessageBoxEligRefTableError As String = "Error writing Eligibility and Referral Transaction."

    ''' <summary>
    ''' Entity type qualifier used for a person; "2" below is used for a non-person entity.
    ''' </summary>
    Private Const ngEntityTypePerson As String = "1"
    Private Const ngEntityTypeNonPerson As String = "2"
    Private Const ngInsured = "IL"      'Insurance Policy Holder
    Private Const ngMemberIdNbr = "MI"  'This is the Individual Player Id Number
    Private Const ngMutuallyDefined = "ZZ" 'ED-2195 - Mod*3055 - PI-15793
    Private Const ngMutuallyDefined5010 = "PXC" 'ED-2195 - Mod*3055 - PI-15793
    ''' <summary>
    ''' In X12, D8 marks a date written as a single CCYYMMDD value, as opposed to a range.
    ''' </summary>
    Private Const ngSingleDateFormat = "D8"
    ''' <summary>
    ''' Date qualifiers: "291" is used for plan dates and "472" for service dates.
    ''' </summary>
    Private Const ngPlanDate = "291"
    Private Const ngServiceDate = "472"
    ''' <summary>
    ''' Version strings for the 5010 and 4010 formats.
    ''' </summary>
    Private Const ng5010 As String = "5010"
    Private Const ng4010 As String = "4010"
    ''' <summary>
    ''' X12 identification qualifier marking an NPI.
    ''' </summary>
    Private Const ngNPI = "XX"
    Private Const ngProvider = "1P"


#End Region

#Region "Initialization"
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.PlayBook.MITAREXPlayBook, ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents, ByVal oLicense As GalraNo.Shared.Licensing.License.ZENREROLicense)
        MyBase.New()
        ' These services are stored in fields the rest of the form uses; mcMisc, for example,
        ' shows the message boxes and reports errors.
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents
        'MSC-14-365 - Mod 1845 Eligibility For Multiple Claims
        mcLicense = oLicense
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    '---------------------------------------------------------------------------------------------
    ' Procedure : cmdCancel_Click
    ' DateTime  : 8/6/2009 13:46
    ' Purpose   : Aborts Processing
    ' Mod       : MSC 1393
    '---------------------------------------------------------------------------------------------
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' While a submission runs, Cancel asks for confirmation and sets only a flag; when idle it
        ' closes the dialog.
        If mbProcessing Then
            If mcMisc.ShowMessageBox("You are requesting to cancel processing. " & vbNewLine & "Do you wish to cancel?", MsgBoxStyle.YesNo, "Cancel Processing") = MsgBoxResult.Yes Then
                mbCancel = True
            End If
        Else
            Me.Close()
        End If

    End Sub

    '---------------------------------------------------------------------------------------------
    ' Procedure : cmdOk_Click
    ' DateTime  : 8/5/2009 15:40
    ' Purpose   : Submit Refremence or eligibility request.
    ' Mod       : MSC 1345
    '
    ' Mod       : MSC-22-726, Requirement 5
    '---------------------------------------------------------------------------------------------
    '
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'MSC 1345
        mbProcessing = True
        ' Both buttons are disabled before the work starts, so a second click cannot start another
        ' submission while this one runs.
        cmdOK.Enabled = False
        cmdCancel.Enabled = False
        Try

            ' mbRequestBatch chooses the path: submit from this form now, or only mark the batch
            ' for later processing and close.
            If mbRequestBatch = False Then
                mbProcessEpmBatch = False 'No need to request a RT.ProcessBatch for this batch, because we plan to perform a submit on this form.
                SubmitBatchEligibility(Me.SubmitForm)
            Else
                mbProcessEpmBatch = True 'Need to request a RT.ProcessBatch after BulkX is done.
                Me.Close()
            End If

        Catch ex As Exception
            ' Errors are handed to mcMisc for reporting instead of propagating from the click
            ' handler.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdOk_Click")
        Finally
            ' Restoring the cursor in Finally resets it after both success and failure, before
            ' mcMisc re-raises any recorded error.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            mcMisc.ReRaiseError()
        End Try

    End Sub

#End Region

#Region "Load Form and Setup"
    Private Sub mfrmBatchEligibility_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers button, image and help setup and is reset once MMSetupForm
        ' returns.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor 'Mod*1834
        MMSetupForm()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'Mod*1834
    End Sub
    Private Sub MMSetupForm()
        Call SetTabOrder()
        Images.MITAREXImages.SetupCommandButton(cmdOK)
        Images.MITAREXImages.SetupCommandButton(cmdCancel)
        Images.MITAREXImages.SetupImage(imgImage, "ELIGIBILITY")

        ' When the batch is only being requested, the batch-mode checkbox is hidden, because the
        ' choice it offers is not used on that path.
        With ctlHelpBatchEligibility
            .Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.eMode.eView
            If Not mbRequestBatch Then
                .HelpText = "This application will process the selected transactions in either a batch or real-time mode.  " &
                                "Processing in batch mode greatly decreases the processing time and network traffic.  It is recommended if there are many transactions."
                chkBatchMode.Visible = True
            Else
                .HelpText = "This application will request the batch.  Processing time will vary depending on the amount of transactions and network traffic. Please be patient."

                chkBatchMode.Visible = False
            End If

            ' Go runs after Mode and HelpText are assigned; keep that order if the text changes.
            .Go()
        End With
        ' This cast assumes SetupImage has put a Bitmap into imgImage; any other image type throws
        ' here. GetHicon creates an unmanaged handle that Icon.FromHandle does not own. The form
        ' keeps a clone, the Using block disposes the temporary icon, and DestroyIcon then frees
        ' the handle.
        Dim hIcon As IntPtr = CType(imgImage.Image, Bitmap).GetHicon()
        Using oTempIcon As Icon = Icon.FromHandle(hIcon)
            Me.Icon = CType(oTempIcon.Clone(), Icon)
        End Using
        DestroyIcon(hIcon)
        ' Batch mode is preselected each time the form loads, including when the checkbox is
        ' hidden.
        chkBatchMode.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' P/Invoke declaration; the empty body is supplied by user32.dll at run time.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Private Sub SetTabOrder()
        Call SetToTopTabIndex(cmdCancel)
        Call SetToTopTabIndex(cmdOK)
    End Sub
    ''' <summary>
    ''' On the ngFromBBP path the form is never shown, so Load and MMSetupForm do not run, and the
    ''' help text, icon and checkbox stay unset during that submission.
    ''' </summary>
    Public Sub Go()
        ' Resetting the shared success flag to "0" first stops a result from an earlier run from
        ' carrying over into this one.
        modEligRef.msTransactionSuccessful = "0"
        If SubmitForm = EligRefSubmitFrom.ngFromBBP Then
            SubmitBatchEligibility(EligRefSubmitFrom.ngFromBBP)
        Else
            ' ShowDialog blocks until the form closes; on this path submission happens only
            ' through the OK button.
            Me.ShowDialog()
        End If
    End Sub
#End Region
End Class
