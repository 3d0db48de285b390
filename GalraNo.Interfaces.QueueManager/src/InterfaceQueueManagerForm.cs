/*
 * Builds the queue manager's main window and then puts the user through a chain of gates: database
 * connection, login, database version and View permission. Each failed gate shows a message,
 * closes the application and leaves Authorized false. Only when every gate passes does it wire the
 * business-logic objects into the shared HTApplication singleton and the UI controls. Saved
 * window, splitter and grid settings are applied after the gate and written back when the form
 * closes. The form also registers as the queue grid's row-count listener and shows visible and
 * database row counts in the status bar.
 */
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinStatusBar;
using System;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.Data.Model;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.Database.Query.Criteria;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;
using GalraNo.Interfaces.QueueManager.Matching;
using GalraNo.Interfaces.QueueManager.Permissions;
using GalraNo.Interfaces.QueueManager.Preferences;
using GalraNo.Interfaces.QueueManager.UI;
using GalraNo.Interfaces.QueueManager.UI.Error;
using GalraNo.Interfaces.QueueManager.UI.Matching;
using GalraNo.Interfaces.QueueManager.UI.Security;
using GalraNo.Interfaces.QueueManager.UI.Query;
using GalraNo.Interfaces.QueueManager.Processing;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using GalraNo.Shared.Licensing.License;
using GalraNo.Shared.UserSecurity;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.BatchProcessing.Processing;
using GalraNo.Interfaces.QueueManager.UI.Processing;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.BatchProcessing.QRDA;

namespace GalraNo.Interfaces.QueueManager
{
    /// <summary>
    /// Main form holding the queue grid control in the top split panel and the master/detail
    /// control in the bottom one. As an IRowCountListener it receives row counts from the queue
    /// grid once InjectDependencies has registered it.
    /// </summary>
    public class InterfaceQueueManagerForm : Form, IRowCountListener
    {
        private System.ComponentModel.IContainer components = null;
        private Infragistics.Win.Misc.UltraButton changePracticeButton;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraButton aboutButton;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private InterfaceQueueControl interfaceQueueControl1;
        private Infragistics.Win.UltraWinStatusBar.UltraStatusBar statusBar;
        private GalraNo.Interfaces.QueueManager.UI.MasterDetailControl masterDetailControl1;

        /// <summary>
        /// Set to true only at the end of Authorize, after login, the version check, the permission
        /// check and the per-user initialization have all completed without returning early.
        /// </summary>
        private bool authorized;
        public bool Authorized
        {
            get
            {
                return authorized;
            }
        }

        /// <summary>
        /// The setter forwards each new value to masterDetailControl1, so the form and the detail
        /// control always report the same mode.
        /// </summary>
        private bool advancedMode;
        public bool AdvancedMode
        {
            get { return advancedMode; }
            set
            {
                advancedMode = value;
                masterDetailControl1.AdvancedMode = value;
            }
        }

        /// <summary>
        /// Latest count of rows visible in the grid view, shown on the left of the status bar text.
        /// </summary>
        private int visibleRowCount;
        private int VisibleRowCount
        {
            get { return visibleRowCount; }
            set { visibleRowCount = value; }
        }

        /// <summary>
        /// Latest total row count reported for the database query, shown on the right of the status
        /// bar text.
        /// </summary>
        private int databaseRowCount;
        private int DatabaseRowCount
        {
            get { return databaseRowCount; }
            set { databaseRowCount = value; }
        }

        /// <summary>
        /// Created as a field initializer, so it exists before the constructor body runs Authorize
        /// and VersionCheck reads the EMR version through it.
        /// </summary>
        IEMRVersionRepository emrVersionRepository = new EMRVersionRepository(new LogWriterWrapper(Logger.DefaultLogTarget));

        /// <summary>
        /// The controls must exist before Authorize, because per-user initialization configures
        /// them. Settings are loaded even when Authorize stops early. An exception from any step is
        /// shown in a dialog and logged, not rethrown.
        /// </summary>
        public InterfaceQueueManagerForm()
        {
            try
            {
                InitializeComponent();
                Authorize();
                LoadUserSettings(LocalUserSettings.LocalUserSettings.Instance.MainApp);
            }
            catch (Exception exception)
            {
                ExceptionDisplayForm displayException = new ExceptionDisplayForm(exception);
                displayException.ShowDialog();
                Logger.Error("Unhandled Exception caught : " + exception);
            }
        }

        /// <summary>
        /// Restores form placement, the splitter position computed from the current panel heights,
        /// and grid settings. It then reapplies ribbon settings so the queue control reflects the
        /// grid settings it was just given.
        /// </summary>
        public void LoadUserSettings(MainAppSettings appSettings)
        {
            appSettings.FormSettings.Apply(this);
            splitContainer1.SplitterDistance = appSettings.SplitterSetting.GetSplitterDistance(splitContainer1.Panel1.Height, splitContainer1.Panel2.Height);
            interfaceQueueControl1.GridSettings = appSettings.GridSetting;
            interfaceQueueControl1.ApplyRibbonSettings();
        }

        /// <summary>
        /// Mirror of LoadUserSettings: it copies the current form state, both panel heights and the
        /// grid settings into the settings object, so the next LoadUserSettings can restore them.
        /// </summary>
        public void SaveUserSettings(MainAppSettings appSettings)
        {
            appSettings.FormSettings.Load(this);
            appSettings.SplitterSetting.Panel1Height = splitContainer1.Panel1.Height;
            appSettings.SplitterSetting.Panel2Height = splitContainer1.Panel2.Height;
            appSettings.GridSetting = interfaceQueueControl1.GridSettings;
        }

        /// <summary>
        /// Each step returns false after already showing its message and closing the application,
        /// so the chain simply stops. Per-user initialization and the authorized flag are reached
        /// only when all three checks succeed.
        /// </summary>
        private void Authorize()
        {
            if (!Login()) { return; }
            if (!VersionCheck()) { return; }
            if (!PermissionsCheck()) { return; }
            InitializeApplicationForLoggedInUser();
            authorized = true;
        }

        /// <summary>
        /// Requires EMR version 5.6 or later. For example, 5.5 fails because Major is 5 and Minor
        /// is below 6, 4.9 fails on Major, and 5.6 and 6.0 pass. By C# precedence, &amp;&amp; binds
        /// tighter than ||, so the test reads as Major &lt; 5 or (Major == 5 and Minor &lt; 6).
        /// </summary>
        private bool VersionCheck()
        {
            Version version = emrVersionRepository.GetEMRVersion();
            if (version.Major < 5 || version.Major == 5 && version.Minor < 6)
            { 
                AlertUserOfVersionAndExit();             
                return false;
            }

            return true;
        }

        /// <summary>
        /// Checks the View permission of the user logged on by Login; without it the user is told
        /// and the application exits.
        /// </summary>
        private bool PermissionsCheck()
        {
            if (!UserSession.Instance.User.Permissions.View)
            {
                AlertUserOfPermissionsAndExit();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Only a dialog result of OK triggers a reload through RefreshBL and a title update, so a
        /// cancelled dialog leaves the grid and title unchanged.
        /// </summary>
        private void changePracticeButton_Click(object sender, EventArgs e)
        {
            ChangePracticeForm changePracticeForm = new ChangePracticeForm(UserSession.Instance.User.UserId);

            if (changePracticeForm.ShowDialog() == DialogResult.OK)
            {
                HTApplication.Instance.RefreshBL.Refresh();
                RefreshTitleBar();
            }
        }

        private void aboutButton_Click(object sender, EventArgs e)
        {
            AboutDialog dialog = new AboutDialog();
            dialog.ShowDialog(this);
        }

        /// <summary>
        /// Runs the static agent import and passes back its boolean result.
        /// </summary>
        private bool ImportStaticAgentsSuccess() 
        {
            StaticAgentImporter importer = new StaticAgentImporter();
            bool importResult = importer.ImportAllAgents();
            return importResult;
        }

        /// <summary>
        /// The database probe runs first, so the login screen is never shown without a working
        /// connection. The token asks for a core license check for the MU2 product. If
        /// GetLoginScreen returns false, the application exits. Otherwise the session is logged on
        /// with a User built from the token. Any exception is shown as non-recoverable, logged, and
        /// ends the application.
        /// </summary>
        private bool Login()
        {
            if (CanConnectToDatabase() == false) { return false; }
            try
            {
                ZENREROUserAccessToken zenreRoUserAccessToken = new ZENREROUserAccessToken();
                zenreRoUserAccessToken.CoreLicenseCheck = true;
                zenreRoUserAccessToken.ProductType = Product.MU2;

                if (zenreRoUserAccessToken.GetLoginScreen() == false)
                {
                    ExitApplication();
                    return false;
                }

                UserSession.Instance.Logon(new GalraNo.Interfaces.QueueManager.Permissions.User(zenreRoUserAccessToken));
                return true;
            }
            catch (Exception e)
            {
                ExceptionDisplayForm displayException = new ExceptionDisplayForm(e);
                displayException.TitleBarText = "Login Screen Error";
                displayException.ErrorIsRecoverable = false;
                displayException.SummaryText = "An error was encountered while displaying the Login screen.";
                displayException.ShowDialog();
                Logger.Error("InterfaceQueueManagerForm.Login threw exception : " + e);
                ExitApplication();
                return false;
            }
        }

        /// <summary>
        /// The 1=0 condition means the query can match no rows. Any exception from creating the
        /// client or building the table is reported as a connection failure. The using block
        /// disposes the client on both the return and the exception path.
        /// </summary>
        private bool CanConnectToDatabase()
        {
            try
            {
                using (GalraNo.Data.DatabaseClient db = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    string query = "select first_name from person where 1=0";
                    GalraNo.Data.SmartDataTable table = new GalraNo.Data.SmartDataTable(query, db);
                    return true;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Can't connect to Database. Check that the settings NGConfig.ini are correct.", "Database Connection Failure");
                Logger.Error("InterfaceQueueManagerForm.CanConnectToDatabase failed: " + ex);
                ExitApplication();
                return false;
            }
        }

        /// <summary>
        /// Closes the form, asks the message loop to exit and logs the session off. Callers still
        /// return false afterwards, so code after the failed check does not run.
        /// </summary>
        private void ExitApplication()
        {
            Close();
            Application.Exit();
            UserSession.Instance.Logoff();
        }

        /// <summary>
        /// Shown when PermissionsCheck finds no View permission; the user is informed and the
        /// application closes.
        /// </summary>
        private void AlertUserOfPermissionsAndExit()
        {
            InformationBox infoBox = new InformationBox();
            infoBox.Info = "You do not have permission to access this application. Please contact your administrator.";
            infoBox.ShowDialog();
            Logger.Info("User failed to log in or is missing 'View' Permissions.");
            ExitApplication();
        }

        /// <summary>
        /// Shown when VersionCheck rejects the database version; the user is informed, the failure
        /// is logged and the application closes.
        /// </summary>
        private void AlertUserOfVersionAndExit()
        {
            InformationBox infoBox = new InformationBox();
            infoBox.Info = "Selected database version is invalid - GalraNo EHR version 5.6 or greater is required.";
            infoBox.ShowDialog();
            Logger.Info("GalraNo database version was not 5.6 or greater - application will close.");
            ExitApplication();
        }

        /// <summary>
        /// Dependencies must be injected before the controls' InitializeUIForUser calls and before
        /// RefreshTitleBar, because those read HTApplication and UserSession state set up here.
        /// </summary>
        private void InitializeApplicationForLoggedInUser()
        {
            ImportStaticAgentsSuccess();
            InjectDependencies();
            interfaceQueueControl1.InitializeUIForUser();
            masterDetailControl1.InitializeUIForUser(HTApplication.Instance, UserSession.Instance.GuiPermissionsMediator);
            RefreshTitleBar();
        }

        /// <summary>
        /// The title combines the product name with the practice name of the logged-in user, so it
        /// is refreshed again after a practice change.
        /// </summary>
        private void RefreshTitleBar()
        {
            Text = "Rosetta Holding Tank" + "  -  " + GalraNo.Interfaces.QueueManager.HoldingTankApplication.UserSession.Instance.User.PracticeName;
        }

        /// <summary>
        /// Builds one logger, queue repository, database repository and message updater, and shares
        /// them across every business-logic object stored on HTApplication. Preferences are
        /// assigned first because RefreshBL, the patient cross-reference updater and the agent
        /// factory read HTApplication.Instance.Preferences. agentInfoFactory is shared by
        /// reprocessing and QRDA. Reading Handle for PersonFormInput makes WinForms create the
        /// window handle if it does not exist yet. The form registers as the grid's row-count
        /// listener last, after the grid has been wired.
        /// </summary>
        private void InjectDependencies()
        {
            ICoreLogger coreLogger = new LogWriterWrapper(Logger.DefaultLogTarget);
            IDatabaseClientProvider provider = new DefaultDatabaseClientProvider();
            IntrfQueueRepository queueRepository = new IntrfQueueRepository(coreLogger);
            NGDatabaseRepository databaseRepository = new NGDatabaseRepository(coreLogger);
            MessageUpdater messageUpdater = new MessageUpdater(new NullErrorReporter());
            IAllergyPreProcessor allergyPreProcessor = new AllergyPreProcessor(new AllergyRepository(coreLogger), coreLogger);
            ILabResultsPreProcessor labResultsPreProcessor = new LabResultsPreProcessor(coreLogger);

            HTApplication.Instance.Preferences = new GalraNo.Interfaces.QueueManager.Preferences.Preferences(new PreferenceRepository(coreLogger, provider));
            HTApplication.Instance.MessageSelection = UserSession.Instance.MessageSelectionMediator;
            HTApplication.Instance.BatchSelection = UserSession.Instance.BatchSelectionMediator;
            HTApplication.Instance.Logger = coreLogger;
            HTApplication.Instance.GridUI = interfaceQueueControl1.QueueGridControl;
            HTApplication.Instance.RefreshBL = new RefreshBusinessLogic(UserSession.Instance.User, interfaceQueueControl1.QueueGridControl, queueRepository,
                LocalUserSettings.LocalUserSettings.Instance, coreLogger, HTApplication.Instance.Preferences, this, interfaceQueueControl1);
            HTApplication.Instance.OrphanBL = new OrphanedRecordBusinessLogic(UserSession.Instance.User, coreLogger, queueRepository,
                UserSession.Instance.Auditor, messageUpdater, new OrphanConfirmInput());
            HTApplication.Instance.MatchMedicationBL = new MatchMedicationBL(coreLogger, queueRepository, messageUpdater,
                new MedicationFormInput(LocalUserSettings.LocalUserSettings.Instance.MatchMedicationSettings), UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchLabOrderBL = new MatchLabOrderBL(coreLogger, queueRepository, messageUpdater,
                new LabOrderFormInput(UserSession.Instance.User, LocalUserSettings.LocalUserSettings.Instance.MatchLabOrderSettings),
                UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchLabTestBL = new MatchLabTestBL(coreLogger, queueRepository, messageUpdater,
                new LabOrderedTestFormInput(UserSession.Instance.User, LocalUserSettings.LocalUserSettings.Instance.MatchLabTestSettings),
                UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchAllergyBL = new MatchAllergyBL(coreLogger, queueRepository, messageUpdater,
                new AllergyFormInput(LocalUserSettings.LocalUserSettings.Instance.MatchAllergySettings), UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchProviderBL = new MatchProviderBL(coreLogger, queueRepository, messageUpdater,
                new ProviderFormInput(LocalUserSettings.LocalUserSettings.Instance.MatchProviderSettings), UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchLocationBL = new MatchLocationBL(coreLogger, queueRepository, messageUpdater,
                new LocationFormInput(LocalUserSettings.LocalUserSettings.Instance.MatchLocationSettings), UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchCategoriesBL = new MatchCategoriesBL(coreLogger, queueRepository, messageUpdater,
                new CategoryFormInput(LocalUserSettings.LocalUserSettings.Instance.MatchCategorySettings), UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchPersonBL = new MatchPersonBL(coreLogger, queueRepository, messageUpdater,
                new PersonFormInput(Handle.ToInt32(), UserSession.Instance.User), UserSession.Instance.Auditor, UserSession.Instance.User,
                new LabRepository(coreLogger), new LabDemographicsConflictDetector(new LabRepository(coreLogger)), new LabDemographicsConflictActionFormInput());
            HTApplication.Instance.DeleteBL = new DeleteBusinessLogic(coreLogger, queueRepository, UserSession.Instance.User);
            HTApplication.Instance.AutoMatchBL = new AutoMatchBL(coreLogger, messageUpdater, queueRepository, new LabRepository(coreLogger),
                UserSession.Instance.Auditor, UserSession.Instance.User, new GalraNo.Interfaces.QueueManager.LabResults.LabResultAutoMatcher(new LabRepository(coreLogger),
                new GalraNo.Interfaces.LabResultsEntry.Repository.AutoMatchCriteriaFileRepository(coreLogger)));
            HTApplication.Instance.MarkInvalidBL = new MarkInvalidPlacerNumberBL(coreLogger, queueRepository, messageUpdater,
                UserSession.Instance.Auditor,
                UserSession.Instance.User);
            HTApplication.Instance.RevertBL = new RevertBusinessLogic(coreLogger, queueRepository, messageUpdater, new RevertFormInput(),
                UserSession.Instance.Auditor, UserSession.Instance.User);
            HTApplication.Instance.MatchExternalSystemBL = new MatchExternalSystemBL(coreLogger, queueRepository, messageUpdater, new ExternalSystemFormInput(), UserSession.Instance.Auditor, UserSession.Instance.User);

            AgentInfoFactory agentInfoFactory = new AgentInfoFactory(new AgentOptionsEngineFactory(HTApplication.Instance.Preferences, UserSession.Instance.User, queueRepository));
            FormReprocessBusinessLogic formReprocessBusinessLogic = new FormReprocessBusinessLogic(
            new ReprocessBusinessLogic(coreLogger, new MessageProcessor(coreLogger, queueRepository, messageUpdater,
            new MessagePreProcessor(databaseRepository, coreLogger, allergyPreProcessor, labResultsPreProcessor),
            new HoldingTankAgentFactory(agentInfoFactory), new PatientXRefUpdater(UserSession.Instance.User, coreLogger, databaseRepository,
            HTApplication.Instance.Preferences), UserSession.Instance.User, UserSession.Instance.Auditor)));
            HTApplication.Instance.AppCommitBL = new AppCommitBL(coreLogger, UserSession.Instance.MessageSelectionMediator,
                interfaceQueueControl1.QueueGridControl, new CommitConfirmFormInput(),
                new CommitResultFormReporter(), new CommitBusinessLogic(new CommitDeleteBusinessLogic(coreLogger, queueRepository,
                UserSession.Instance.Auditor, UserSession.Instance.User), formReprocessBusinessLogic));
            BatchProcessingRepository batchRepository = new BatchProcessingRepository(coreLogger);
            HTApplication.Instance.RefreshBatch = new RefreshBatchGridBL(UserSession.Instance.User, interfaceQueueControl1.BatchGrid, batchRepository);
            HTApplication.Instance.ClinicalSummaryBL = new ClinicalSummaryBL(new DefaultClinicalSummaryInput(UserSession.Instance.User, batchRepository), batchRepository);
            HTApplication.Instance.QRDABL = new QRDABL(new DefaultQRDAInput(UserSession.Instance.User, batchRepository), batchRepository, new QualityReportingAgentParameterBuilder(agentInfoFactory),
                new DefaultHQMFilteringBL(agentInfoFactory));
            HTApplication.Instance.BatchProcessingBL = new BatchProcessingBL(batchRepository);
            interfaceQueueControl1.MainApp = HTApplication.Instance;
            interfaceQueueControl1.QueueGridControl.AddListener(this);
        }

        /// <summary>
        /// Logs the session off, then saves the window, splitter and grid settings so
        /// LoadUserSettings can restore them on the next start.
        /// </summary>
        private void InterfaceQueueManagerForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            UserSession.Instance.Logoff();
            SaveUserSettings(LocalUserSettings.LocalUserSettings.Instance.MainApp);
        }

        #region Status Bar Functionality
        /// <summary>
        /// Only stores the count from the event args; the status bar text changes on the next
        /// SetVisibleAndTotalRowCounts, SetTotalRowCount or SetVisibleRowCount call.
        /// </summary>
        private void interfaceQueueControl1_ViewRowCountChanged(object sender, EventArgs e)
        {
            VisibleRowCount = ((RowCountEventArgs)e).Count;
        }

        /// <summary>
        /// Like the view handler, this stores the database count without refreshing the status bar
        /// text.
        /// </summary>
        private void interfaceQueueControl1_DatabaseRowCountChanged(object sender, EventArgs e)
        {
            DatabaseRowCount = ((RowCountEventArgs)e).Count;
        }

        /// <summary>
        /// Rebuilds the whole status text from both stored counts, so updating one count still
        /// shows the other's last value.
        /// </summary>
        private void RefreshStatusBar()
        {
            statusBar.Text = GetStatusBarText();
        }

        /// <summary>
        /// For example, 25 visible rows out of 300 gives "25 Rows Visible / 300 Database Rows".
        /// </summary>
        private string GetStatusBarText()
        {
            return visibleRowCount + " Rows Visible / " + databaseRowCount + " Database Rows";
        }

        /// <summary>
        /// IRowCountListener entry point that updates both counts and then redraws the status bar
        /// once.
        /// </summary>
        public void SetVisibleAndTotalRowCounts(int visibleRowCount, int totalRowCount)
        {
            VisibleRowCount = visibleRowCount;
            DatabaseRowCount = totalRowCount;
            RefreshStatusBar();
        }

        /// <summary>
        /// Updates only the database total; the visible count keeps its previous value in the
        /// redrawn text.
        /// </summary>
        public void SetTotalRowCount(int totalRowCount)
        {
            DatabaseRowCount = totalRowCount;
            RefreshStatusBar();
        }

        /// <summary>
        /// Updates only the visible count; the database total keeps its previous value in the
        /// redrawn text.
        /// </summary>
        public void SetVisibleRowCount(int visibleRowCount)
        {
            VisibleRowCount = visibleRowCount;
            RefreshStatusBar();
        }
        #endregion

        /// <summary>
        /// Standard designer disposal: the components container is disposed only on an explicit
        /// dispose, then the base form releases its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Designer layout with a horizontal split that has the queue control on top and the detail
        /// control below, both docked to fill their panels. It hooks the two row-count events, the
        /// two header buttons and FormClosed. The splitter distance of 232 set here is replaced by
        /// LoadUserSettings.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InterfaceQueueManagerForm));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.interfaceQueueControl1 = new InterfaceQueueControl();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.aboutButton = new Infragistics.Win.Misc.UltraButton();
            this.changePracticeButton = new Infragistics.Win.Misc.UltraButton();
            this.statusBar = new Infragistics.Win.UltraWinStatusBar.UltraStatusBar();
            this.masterDetailControl1 = new GalraNo.Interfaces.QueueManager.UI.MasterDetailControl();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.statusBar)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.BackColor = System.Drawing.Color.Gainsboro;
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.splitContainer1.Location = new System.Drawing.Point(0, 50);
            this.splitContainer1.Margin = new System.Windows.Forms.Padding(4);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.interfaceQueueControl1);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.masterDetailControl1);
            this.splitContainer1.Size = new System.Drawing.Size(756, 488);
            this.splitContainer1.SplitterDistance = 232;
            this.splitContainer1.SplitterWidth = 7;
            this.splitContainer1.TabIndex = 0;
            // 
            // interfaceQueueControl1
            // 
            this.interfaceQueueControl1.BackColor = System.Drawing.Color.LightGray;
            this.interfaceQueueControl1.DatabaseRowCount = 0;
            this.interfaceQueueControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.interfaceQueueControl1.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.interfaceQueueControl1.Location = new System.Drawing.Point(0, 0);
            this.interfaceQueueControl1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
            this.interfaceQueueControl1.MinimumSize = new System.Drawing.Size(0, 203);
            this.interfaceQueueControl1.Name = "interfaceQueueControl1";
            this.interfaceQueueControl1.Size = new System.Drawing.Size(754, 230);
            this.interfaceQueueControl1.TabIndex = 0;
            this.interfaceQueueControl1.ViewRowCount = 0;
            this.interfaceQueueControl1.DatabaseRowCountChanged += new System.EventHandler(this.interfaceQueueControl1_DatabaseRowCountChanged);
            this.interfaceQueueControl1.ViewRowCountChanged += new System.EventHandler(this.interfaceQueueControl1_ViewRowCountChanged);
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.ForeColor = System.Drawing.Color.DimGray;
            this.ultraLabel1.Appearance = appearance1;
            this.ultraLabel1.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None;
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ultraLabel1.Location = new System.Drawing.Point(5, 6);
            this.ultraLabel1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(750, 45);
            this.ultraLabel1.TabIndex = 0;
            this.ultraLabel1.Text = "Rosetta Holding Tank";
            this.ultraLabel1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // aboutButton
            // 
            this.aboutButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.aboutButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.aboutButton.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.aboutButton.Location = new System.Drawing.Point(656, 9);
            this.aboutButton.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.aboutButton.Name = "aboutButton";
            this.aboutButton.Size = new System.Drawing.Size(91, 28);
            this.aboutButton.TabIndex = 12;
            this.aboutButton.Text = "About";
            this.aboutButton.Click += new System.EventHandler(this.aboutButton_Click);
            // 
            // changePracticeButton
            // 
            this.changePracticeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            appearance2.Image = resources.GetObject("appearance2.Image");
            this.changePracticeButton.Appearance = appearance2;
            this.changePracticeButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.changePracticeButton.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.changePracticeButton.Location = new System.Drawing.Point(488, 9);
            this.changePracticeButton.Name = "changePracticeButton";
            this.changePracticeButton.Size = new System.Drawing.Size(162, 28);
            this.changePracticeButton.TabIndex = 14;
            this.changePracticeButton.Text = "Change Practice";
            this.changePracticeButton.Click += new System.EventHandler(this.changePracticeButton_Click);
            // 
            // statusBar
            // 
            this.statusBar.Location = new System.Drawing.Point(0, 540);
            this.statusBar.Name = "statusBar";
            this.statusBar.Size = new System.Drawing.Size(756, 21);
            this.statusBar.TabIndex = 13;
            this.statusBar.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2007;
            // 
            // masterDetailControl1
            // 
            this.masterDetailControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.masterDetailControl1.Location = new System.Drawing.Point(0, 0);
            this.masterDetailControl1.Name = "masterDetailControl1";
            this.masterDetailControl1.Size = new System.Drawing.Size(754, 247);
            this.masterDetailControl1.TabIndex = 0;
            // 
            // InterfaceQueueManagerForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(756, 561);
            this.Controls.Add(this.statusBar);
            this.Controls.Add(this.changePracticeButton);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.aboutButton);
            this.Controls.Add(this.ultraLabel1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.MinimumSize = new System.Drawing.Size(570, 459);
            this.Name = "InterfaceQueueManagerForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds;
            this.Text = "Rosetta Holding Tank";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.InterfaceQueueManagerForm_FormClosed);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.statusBar)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion
    }
}
