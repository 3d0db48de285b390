/*
 * Builds a patient information bar user control and prepares it for use before any patient is
 * loaded. The constructor lays out the designer controls, records their starting positions and
 * sizes, sets colors for the drop-down buttons, and creates the hover tables with their headers
 * and column widths. It then sets tooltips and calls Clear. Last, it asks PatientInfoDataAccess
 * which features and template tables exist and stores the answers in boolean fields, including
 * whether popups should be shown. The control's other code can then read these fields without
 * going back to the database.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Core.DataAccess;
using GalraNo.Core.Debugging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Messaging;
using GalraNo.Core.Security;
using GalraNo.Controls;
using GalraNo.EMR.BusinessLogic.Audit;
using GalraNo.EMR.BusinessLogic.Diagnosis;
using GalraNo.EMR.Data;
using GalraNo.EMR.EventRegistration.ExternalInterfaces;
using GalraNo.EMR.EventRegistration.ExternalInterfaces.PatientSummary;
using GalraNo.EMR.ExamControl;
using GalraNo.EMR.GlobalCache;
using GalraNo.EMR.Security;
using GalraNo.EMR.Data.VitalSigns;
using Helper.Contracts.Galrano.NextMD.Business.Common.Service.EHR.DTO;
using GalraNo.EMR.SharedObjects;
using GalraNo.NextMD.UI;
using GalraNo.Shared.Common;
using GalraNo.Shared.EncounterPayer;
using GalraNo.Shared.Messaging;
using GalraNo.Shared.PayerManagement;
using GalraNo.Util;
using GalraNo.Util.Patient;
using GalraNo.Exchange.Client.Delegates;
using GalraNo.EMR.BasicMapping.DataAccess;
using GalraNo.EMR.EHSR.DataAccess;
using GalraNo.EMR.CPReferral.Contracts;
using GalraNo.Emr.ExternalMessageQueue.Client;
using GalraNo.Emr.ExternalMessageQueue.Client.Delegates;
using GalraNo.EMR.Utilities;
using GalraNo.EMR.Prescriptions;
using GalraNo.EMR.Prescriptions.Business;


namespace GalraNo.EMR.PatientInfoControl
{
    public partial class PatientInfoBar : UserControl
    {
        #region Events
        /// <summary>
        /// Header texts passed to SetColumnNames in the constructor; the contact info and insurance
        /// tables get an empty second header, so only their first column has a title.
        /// </summary>
        public const string AllergyHoverColumn1 = "Medication Allergy";
        public const string AllergyHoverColumn2 = "Reaction";
        public const string ProblemHoverColumn1 = "Problem Description";
        public const string ProblemHoverColumn2 = "Onset Date";
        public const string DiagnosisHoverColumn1 = "Diagnosis Description";
        public const string DiagnosisHoverColumn2 = "Encounter";
        public const string MedicationHoverColumn1 = "Medication";
        public const string MedicationHoverColumn2 = "SIG Description";
        public const string ContactInfoHoverColumn1 = "Contact Info";
        public const string ContactInfoHoverColumn2 = "";
        public const string InsuranceHoverColumn1 = "Insurance Info";
        public const string InsuranceHoverColumn2 = "";
        public const string AlertsHoverColumn1 = "Type";
        public const string AlertsHoverColumn2 = "Alert";
        public const string ContactInfoEmail                = "E-Mail";
        public const string ContactInfoHomePhone            = "Home";
        public const string ContactInfoDayPhone             = "Day";
        public const string ContactInfoAltPhone             = "Alt";
        public const string ContactInfoSecHomePhone         = "Sec Home";
        public const string ContactInfoCellPhone            = "Cell";
        public const string BadgeTextUnknown                = "?";
        public const string BadgeTextNone                   = "0";
        
        /// <summary>
        /// Settable from outside; the constructor neither reads nor sets it.
        /// </summary>
        public string EncounterId { get; set; }

        #region NPM Team custom events
        public event EventHandler ToggleViewEvent;

        private HoverDropDown m_lastDropDown = null;

        public event EventHandler LaunchAllergyModuleEvent;
        public event LaunchDiagnosisModuleDelegate LaunchDiagnosisModuleEvent;
        public event EventHandler LaunchMedicationModuleEvent;
        public event EventHandler SendEmailEvent;
        public event LaunchTemplateDelegate LaunchTemplateEvent;
        public event EventHandler LaunchModifyPatientEvent;
        public event LaunchXchangeModuleHandler LaunchXchangeModuleEvent;
        #endregion

        #endregion Events

        #region Properties

        #region NPM Team optimized properties
        /// <summary>
        /// Only this class can change it; the constructor starts it at false.
        /// </summary>
        public bool IsMinimized { get; private set; }
        public bool IsVisible { get; set; }
        public IntPtr MFCAppHWnd { get; set; } 
        #endregion

        #endregion Properties

        #region Private Members

        /// <summary>
        /// Two fixed colors for template states; the other four colors here start as Color.Empty
        /// and get no value in the constructor.
        /// </summary>
        private Color EmptyTemplateColor = Color.FromArgb(81, 124, 255);
        private Color FilledTemplateColor = Color.FromArgb(195, 83, 253);
        private Color MenuColor = Color.Empty;
        private Color SeparatorColor = Color.Empty;
        private Color HoverOutlineColor = Color.Empty;
        private Color HoverFillColor = Color.Empty;

        private const int MaximizeIndex = 0;
        private const int MinimizeIndex = 1;
        private const int RefreshIndex = 2;

        private const int AlertsOff = 0;
        private const int AlertsOn = 1;

        private const int EmailIndex = 0;
        private const int PhoneIndex = 1;
        private const int TaskingIndex = 2;
        private const int TrackerIndex = 3;

        /// <summary>
        /// Pound/kilogram factors, which are reciprocals of each other: 150 lb × 0.45359237 ≈ 68.04
        /// kg, and 68.04 kg × 2.20462262185 ≈ 150 lb.
        /// </summary>
        private const double CONVERT_TO_KG_FACTOR = 0.45359237;
        private const double CONVERT_TO_LB_FACTOR = 2.20462262185;

        private const string EmptyTemplateString = "v";
        private const string FilledTemplateString = "u";

        private const int DemographicsMassageValue = 32;

        private IntrfPracticeData m_IntrfPractice = null;
        private GalraNo.EMR.Data.PersonData m_personData;
        /// <summary>
        /// Set once in the constructor to the combined height of the contact info panel and the
        /// template links panel, taken from the designer sizes (for example 40 + 24 = 64).
        /// </summary>
        private int m_bottomPanelHeight;
        private GalraNo.Shared.EncounterPayer.ZENREROEncounterPayer m_encounterPayer = null;

        private string m_personName = string.Empty;
        private string m_defaultSpecialty = string.Empty;
        private string m_lastEncounterId = string.Empty;
        private AuditManager m_auditManager = new AuditManager();
        private SnomedManager m_snomedManager = new SnomedManager();
        private DiagnosisManager m_diagnosisManager = new DiagnosisManager();

        private const string InfoBarStateUserPref = "EHR Patient Info Bar State";

        private PatientInfoBarSettings m_settings = new PatientInfoBarSettings();
        
        /// <summary>
        /// Created in the constructor with scroll bars turned off, so any content larger than the
        /// control is clipped rather than scrolled.
        /// </summary>
        private System.Windows.Forms.WebBrowser m_shareHover;
        private GalraNo.Controls.HoverTableControl m_allergyHover = null;
        private GalraNo.Controls.HoverTableControl m_problemHover = null;
        private GalraNo.Controls.HoverTableControl m_diagnosisHover = null;
        private GalraNo.Controls.HoverTableControl m_medicationHover = null;
        private GalraNo.Controls.HoverTableControl m_contactInfoHover = null;
        private GalraNo.Controls.HoverTableControl m_insurancesHover = null;
        private GalraNo.Controls.HoverTableControl m_alertsHover = null;
        /// <summary>
        /// Starts as an empty list, while the data lists below start as null, so code that reads
        /// them must handle both null and empty.
        /// </summary>
        private List<Tuple<string, string>> m_shareData = new List<Tuple<string, string>>();
        private GalraNo.Controls.HoverTableControl m_vitalsignsHover = null;
        private String shareHoverContent;
        private Size shareHoverSize = new Size();

        /// <summary>
        /// Hover data lists, all null at construction; the medication entries carry an extra bool
        /// besides their two strings.
        /// </summary>
        private List<Tuple<string, string>> m_allergyData = null;
        private List<Tuple<string, string>> m_diagnosisData = null;
        private List<Tuple<string, string>> m_problemData = null;
        private List<Tuple<string, string, bool>> m_medicationData = null;
        private List<Tuple<string, string>> m_contactInfo = null;
        private List<string> m_insurances = null;
        private List<Tuple<string, string>> m_alertsData = null;
        private List<VitalSignsData> m_vitalsignsData = null;
        private VitalSignsDataAccess vsda = null;

        private string m_templateFieldData1 = string.Empty;
        private string m_templateFieldData2 = string.Empty;
        private string m_templateFieldData3 = string.Empty;

        /// <summary>
        /// Base template names; the constructor adds "_" to each to build the table name it probes,
        /// for example "to_do" becomes "to_do_".
        /// </summary>
        private String EyeTelephoneCallTemplateName = "eyetelephonecall";
        private String TelephoneCallTemplateName = "telephone_call";
        private String TaskingTemplateName = "to_do";
        private String PatientTrackingTemplateName = "patientTracking";

        /// <summary>
        /// Per-patient state flags; all start false except m_controlledSubstancesHighlighted, which
        /// starts true.
        /// </summary>
        private bool m_patientHasStickyNoteData = false;
        private bool m_patientHasReferringProviderData = false;
        private bool m_patientHasHIPAAData = false;
        private bool m_patientHasAdvanceDirectivesData = false;
        private bool m_patientHasScreeningSummaryData = false;
        private bool m_patientEnrolledNextMD = false;
        private bool m_patientHasStandardAlerts = false;
        private bool m_controlledSubstancesHighlighted = true;
        private bool m_otherNoKnownCodes = false;
        private bool m_patientHasNoUnresolvedAllergies = false;
        private bool m_patientHasNoActiveDiagnoses = false;
        private bool m_patientHasNoActiveProblems = false;
        private bool m_patientHasNoActiveMeds = false;
        private bool m_canViewTemplateField1 = false;
        private bool m_canViewTemplateField2 = false;
        private bool m_canViewTemplateField3 = false;
        private bool m_canModifyAllergies = false;
        private bool m_canModifyDiagnoses = false;
        private bool m_canModifyMedications = false;

        /// <summary>
        /// Feature flags filled only by the constructor's data access probe; each stays false if
        /// its check is skipped or an earlier call throws.
        /// </summary>
        private bool m_isKBM83Installed = false;
        private bool m_doesMasterIMExist = false;
        private bool m_doesStickyNotesExist = false;
        private bool m_doesPatientProvidersExist = false;
        private bool m_doesHIPAAExist = false;
        private bool m_doesAdvanceDirectivesExist = false;
        private bool m_doesScreeningSummaryExist = false;
        private bool m_doesObgynDetailsExist = false;
        private bool m_doesBirthHistoryExist = false;
        private bool m_doesTelephoneCallExist = false;
        private bool m_doesEyeTelephoneCallExist = false;
        private bool m_doesTaskingExist = false;
        private bool m_doesPatientTrackingExist = false;
        private bool m_UseNewAlerts = false;

        /// <summary>
        /// Computed at the end of the constructor from eight of the table flags above.
        /// </summary>
        private bool m_shouldDisplayPopups = false;

        // CR 567500 - added titles to each of the sections
        private const string ObgynDetailsLabel = "OBGYN Details";
        /// <summary>
        /// The constructor copies five of these labels onto link labels; the OBGYN and birth
        /// history labels are not assigned there.
        /// </summary>
        private const string BirthHistoryLabel = "Birth History";
        private const string StickyNoteLabel = "Sticky Note";
        private const string ReferringProviderLabel = "Referring Provider";
        private const string HIPAALabel = "HIPAA";
        private const string AdvanceDirectivesLabel = "Advance Directives";
        private const string ScreeningSummaryLabel = "Screening Summary";

        // CR: 808781 - change to name to master templates from EMR_NamingConventions to the new naming convention (based off the deleted __ nomenclature)
        private const string MasterIMTemplateName = "master_im";
        /// <summary>
        /// Like the names above, these get a "_" suffix to form table names; the cardiology and
        /// ophthalmology alert names are not probed in the constructor.
        /// </summary>
        private const string CardiologyAlertsTemplateName = "CARD_PatientAlerts";
        private const string OphthalmologyAlertsTemplateName = "oph_alerts";
        private const string ObgynDetailsTemplateName = "obgyn_synopsis";
        private const string BirthHistoryTemplateName = "birth_hx";
        private const string StickyNotesTemplateName = "customer_service";
        private const string ReferringProviderTemplateName = "patient_providers";
        private const string HIPAATemplateName = "hippa_disclosure";
        private const string AdvanceDirectivesTemplateName = "advance_directives";
        private const string ScreeningSummaryTemplateName = "jcaho_screenings";

        /// <summary>
        /// Starts true, unlike the two view flags after it.
        /// </summary>
        private bool m_displayflaggedalerts = true;
        private bool m_showFullMinimizedView = false;
        private bool m_showFullMaximizedView = false;

        private Image m_imageNoPatient = null;

        private DnButtonConfig m_dnButtonConfig = null;

        private System.ComponentModel.BackgroundWorker m_bwThread;
        private PatientImageHelper m_patientImageHelper = null;

        /// <summary>
        /// Designer positions captured by the constructor; they stay Point.Empty until then, and
        /// m_ptDefaultAllergyLabel is not set there.
        /// </summary>
        private Point m_ptDemographicsHeader1 = Point.Empty;
        private Point m_ptDemographicsHeader2 = Point.Empty;
        private Point m_ptDemographicsHeader3 = Point.Empty;

        private Point m_ptDefaultAllergyLabel = Point.Empty;
        private Point m_ptDefaultTemplateLinks = Point.Empty;

        private Size m_sizeDefaultDemographics = Size.Empty;

        // CR: 629911 & 629912 - Created separate tooltips but changed code in to use dynamically
        private ToolTip m_genderTooltip = new ToolTip();
        private ToolTip m_patientNameTooltip = new ToolTip();
        private ToolTip m_emailTooltip = new ToolTip();
        private ToolTip m_phoneTooltip = new ToolTip();
        private ToolTip m_taskingTooltip = new ToolTip();
        private ToolTip m_trackerTooltip = new ToolTip();
        private ToolTip m_allergiesTooltip = new ToolTip();
        private ToolTip m_diagnosisTooltip = new ToolTip();
        private ToolTip m_problemsTooltip = new ToolTip();
        private ToolTip m_medicationsTooltip = new ToolTip();
        private ToolTip m_shareTooltip = new ToolTip();


        #region DropDown Back Colors
        /// <summary>
        /// Filled in the constructor with three shades of blue, a start and end normal color plus a
        /// hover color.
        /// </summary>
        private Color m_dropDownBackColorNormalFrom = Color.Empty;
        private Color m_dropDownBackColorNormalTo = Color.Empty;
        private Color m_dropDownBackColorHover = Color.Empty;
        #endregion

        #endregion Private Members

        #region Constructors

        /// <summary>
        /// Sets up layout, colors, hover tables and tooltips, resets the display with Clear, then
        /// probes the database for feature flags; any data access exception is handled and does not
        /// stop construction.
        /// </summary>
        public PatientInfoBar()
        {
            // Must run first; every step after it reads or changes controls that
            // InitializeComponent creates, and they would be null before it.
            InitializeComponent();

            // these styles are added to avoid draggin a patient charge (galrano.ba.patientcharges) control over the 
            // PatientInfoStrip user control getting incorrect graphics.
            AdjustWindowStyles(pnlContactInfo, 0, NativeMethods.WindowStyles.WS_CLIPCHILDREN, 0, 0);
            AdjustWindowStyles(pnlTopMid, 0, NativeMethods.WindowStyles.WS_CLIPCHILDREN, 0, 0);
            AdjustWindowStyles(pnlDemographics, 0, NativeMethods.WindowStyles.WS_CLIPCHILDREN, 0, 0);
            AdjustWindowStyles(pnlTemplateInfo, 0, NativeMethods.WindowStyles.WS_CLIPCHILDREN, 0, 0);
            AdjustWindowStyles(pnlEncounterInfo, 0, NativeMethods.WindowStyles.WS_CLIPCHILDREN, 0, 0);

            //Store some original control sizes
            m_sizeDefaultDemographics        = lblMRNHeader.Size;
            // These values are read right after InitializeComponent and before Clear, so they are
            // the designer values and not positions changed by later layout.
            m_ptDemographicsHeader1          = lblMRNHeader.Location;
            m_ptDemographicsHeader2          = lblInsuranceHeader.Location;
            m_ptDemographicsHeader3          = lblNicknameHeader.Location;
            m_ptDefaultTemplateLinks         = pnlTemplateLinks.Location;

            //Dropdown back colors            
            Color backColorNormalFrom       = Color.FromArgb(0, 153, 215);
            Color backColorNormalTo         = Color.FromArgb(0, 118, 166);
            Color backColorHover            = Color.FromArgb(0, 179, 254);
            Color foreColor                 = Color.FromArgb(255, 255, 255);

            // White text goes on the four clinical drop-down buttons and on the data notification
            // button.
            btnAllergies.ForeColor          = foreColor;
            btnProblems.ForeColor           = foreColor;
            btnDiagnoses.ForeColor          = foreColor;
            btnMedications.ForeColor        = foreColor;
            btnDataNotification.ForeColor   = foreColor;

            // Copied into fields so that code outside the constructor can reach the same colors.
            m_dropDownBackColorNormalFrom   = backColorNormalFrom;
            m_dropDownBackColorNormalTo     = backColorNormalTo;
            m_dropDownBackColorHover        = backColorHover;

            // A new bar starts maximized and visible.
            this.IsMinimized                = false;
            this.IsVisible                  = true;
            // Taken before any minimize, so it holds the full height of the two bottom panels.
            m_bottomPanelHeight             = pnlContactInfo.Height + pnlTemplateLinks.Height;

            LoadImages();

            // remove the outline of the minmax and refresh buttons
            btnMinMax.FlatAppearance.BorderSize = 0;
            btnRefresh.FlatAppearance.BorderSize = 0;

            // The share hover is a WebBrowser rather than a HoverTableControl, unlike the other
            // hovers.
            m_shareHover = new System.Windows.Forms.WebBrowser();
            m_shareHover.ScrollBarsEnabled = false;

            // Each hover table gets two headers and two widths; this one is 250 + 550 = 800 pixels
            // wide in total.
            m_allergyHover = new HoverTableControl(false);
            m_allergyHover.SetColumnNames(AllergyHoverColumn1, AllergyHoverColumn2);
            m_allergyHover.SetColumnSizes(250, 550);

            // Problems and diagnoses reverse the split: a wide 550 description column and a narrow
            // 100 date or encounter column.
            m_problemHover = new HoverTableControl(false);
            m_problemHover.SetColumnNames(ProblemHoverColumn1, ProblemHoverColumn2);
            m_problemHover.SetColumnSizes(550, 100);

            m_diagnosisHover = new HoverTableControl(false);
            m_diagnosisHover.SetColumnNames(DiagnosisHoverColumn1, DiagnosisHoverColumn2);
            m_diagnosisHover.SetColumnSizes(550, 100);

            m_medicationHover = new HoverTableControl(false);
            m_medicationHover.SetColumnNames(MedicationHoverColumn1, MedicationHoverColumn2);
            m_medicationHover.SetColumnSizes(250, 550);

            // Contact info uses a 100 + 200 layout with an empty second header.
            m_contactInfoHover = new HoverTableControl(false);
            m_contactInfoHover.SetColumnNames(ContactInfoHoverColumn1, ContactInfoHoverColumn2);
            m_contactInfoHover.SetColumnSizes(100, 200);

            // Insurance uses one 250-pixel column; the second width is 0 and its header is empty.
            m_insurancesHover = new GalraNo.Controls.HoverTableControl(false);
            m_insurancesHover.SetColumnNames(InsuranceHoverColumn1, InsuranceHoverColumn2);
            m_insurancesHover.SetColumnSizes(250, 0);

            m_alertsHover = new GalraNo.Controls.HoverTableControl(false);
            m_alertsHover.SetColumnNames(AlertsHoverColumn1, AlertsHoverColumn2);
            m_alertsHover.SetColumnSizes(250, 550);

            #region Translation Mapping
            // Link texts come from the label constants so that the titles are kept in one place.
            lblStickyNote.Text = StickyNoteLabel;
            lblReferringProviderLink.Text = ReferringProviderLabel;
            lblHIPAA.Text = HIPAALabel;
            lblAdvancedDirectives.Text = AdvanceDirectivesLabel;
            lblScreeningSummary.Text = ScreeningSummaryLabel;
            #endregion

            #region Tooltips
            // CR: 629911 & 629912 - Tooltip override fix for truncated labels
            m_genderTooltip.ShowAlways = true;
            // ShowAlways lets these tooltips appear even when the form is not active; the empty
            // text here is set again when a patient's name and gender are known.
            m_genderTooltip.SetToolTip(lblGender, String.Empty);
            m_patientNameTooltip.ShowAlways = true;
            m_patientNameTooltip.SetToolTip(lblPatientName, String.Empty);

            // The four action buttons get fixed tooltip texts that never change.
            m_emailTooltip.ShowAlways = true;
            m_emailTooltip.SetToolTip(btnEmail, "Send Email");
            m_phoneTooltip.ShowAlways = true;
            m_phoneTooltip.SetToolTip(btnPhone, "Telephone Call");
            m_taskingTooltip.ShowAlways = true;
            m_taskingTooltip.SetToolTip(btnTasking, "To Do");
            m_trackerTooltip.ShowAlways = true;
            m_trackerTooltip.SetToolTip(btnTracker, "Patient Tracking");
            #endregion

            // Clear runs after the hover tables and tooltips exist and before any database call,
            // so the bar shows its empty state even if the probes below fail.
            Clear();

            // If any call in this block throws, the exception goes to ExceptionHandler and
            // construction goes on; flags set before the failure keep their values, and all later
            // ones stay false.
            try
            {
                // With &&, GetTemplateKBMVersion is only queried when the column exists. A version
                // of 8.2 gives false, while 8.3 or higher gives true.
                bool alertsRepositoryIndicatorExists = PatientInfoDataAccess.DoesColumnExist("btu_version", "modified_timestamp");
                m_isKBM83Installed = alertsRepositoryIndicatorExists && PatientInfoDataAccess.GetTemplateKBMVersion() >= 8.3;

                // In the same way, IsAlertsEnabled is only called once the sys_info column is
                // found.
                m_UseNewAlerts = PatientInfoDataAccess.DoesColumnExist("sys_info", "enable_alerts_ind") && PatientInfoDataAccess.IsAlertsEnabled();

                // The table probes run only when m_isKBM83Installed is true; otherwise every
                // m_does...Exist flag stays false.
                if (this.m_isKBM83Installed)
                {
                    // Each probe checks for the template name plus "_", for example "master_im"
                    // becomes "master_im_".
                    this.m_doesMasterIMExist = PatientInfoDataAccess.DoesTableExist(MasterIMTemplateName + "_");
                    this.m_doesStickyNotesExist = PatientInfoDataAccess.DoesTableExist(StickyNotesTemplateName + "_");
                    this.m_doesPatientProvidersExist = PatientInfoDataAccess.DoesTableExist(ReferringProviderTemplateName + "_");
                    this.m_doesHIPAAExist = PatientInfoDataAccess.DoesTableExist(HIPAATemplateName + "_");
                    this.m_doesAdvanceDirectivesExist = PatientInfoDataAccess.DoesTableExist(AdvanceDirectivesTemplateName + "_");
                    this.m_doesScreeningSummaryExist = PatientInfoDataAccess.DoesTableExist(ScreeningSummaryTemplateName + "_");
                    this.m_doesObgynDetailsExist = PatientInfoDataAccess.DoesTableExist(ObgynDetailsTemplateName + "_");
                    this.m_doesBirthHistoryExist = PatientInfoDataAccess.DoesTableExist(BirthHistoryTemplateName + "_");
                    this.m_doesTelephoneCallExist = PatientInfoDataAccess.DoesTableExist(this.TelephoneCallTemplateName + "_");
                    this.m_doesEyeTelephoneCallExist = PatientInfoDataAccess.DoesTableExist(this.EyeTelephoneCallTemplateName + "_");
                    this.m_doesTaskingExist = PatientInfoDataAccess.DoesTableExist(this.TaskingTemplateName + "_");
                    this.m_doesPatientTrackingExist = PatientInfoDataAccess.DoesTableExist(this.PatientTrackingTemplateName + "_");
                }

                // Read whether or not the template check passed; it stays null if any earlier call
                // in the block throws.
                this.m_dnButtonConfig = PatientInfoDataAccess.RetrieveDnButtonConfig();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }

            // True if any of the eight popup template tables exists. The telephone, eye telephone,
            // tasking and tracking tables are left out, and because the probes run only when
            // m_isKBM83Installed is true, this is false whenever that flag is false.
            m_shouldDisplayPopups = (m_doesMasterIMExist
                    || m_doesStickyNotesExist
                    || m_doesPatientProvidersExist
                    || m_doesAdvanceDirectivesExist
                    || m_doesScreeningSummaryExist
                    || m_doesHIPAAExist
                    || m_doesObgynDetailsExist
                    || m_doesBirthHistoryExist);
        }

        #endregion Constructors
    }
}
