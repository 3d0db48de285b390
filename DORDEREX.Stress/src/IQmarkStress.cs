/*
 * Runs a stress test for a host application and exposes its results. The object holds patient
 * data, a stress configuration and, once a test has run or a report has been loaded, a
 * StressReport; every report property reads from that report. The configuration is reloaded from
 * StressConfig.cfg by InitStressConfig before the settings, review and test dialogs, and
 * SaveStressConfig writes it back, moving a temp-folder path to the app-data folder first.
 * StartStress runs environment checks, a pre-test dialog and the real-time test form, then keeps
 * the resulting report; SetStressReportFromFile and SetStressReportFromMemory load a report
 * instead. Printing and file export both go through StressPrintDocument, and file export is driven
 * by the CDIntfEx virtual printer driver.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

using System.Text.RegularExpressions;
using System.Reflection;
using System.Diagnostics;

using Microsoft.Win32;

using CDIntfEx;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Implements the IQmark Stress interface used for interacting with Stress from a third party application.
    /// </summary>
	public class IQmarkStress
    {
        #region Win32 External Functions

        /// <summary>
        /// Mirrors the native memory status structure field for field, in declaration order, so
        /// GlobalMemoryStatus can fill it by reference. StartStress reads only dwTotalPhys.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct MEMORYSTATUS
        {
            public uint dwLength;
            public uint dwMemoryLoad;
            /// <summary>
            /// Installed physical memory in bytes, compared with 128,000,000 in StartStress.
            /// Because the field is an unsigned 32-bit value, it cannot hold more than
            /// 4,294,967,295.
            /// </summary>
            public uint dwTotalPhys;
            public uint dwAvailPhys;
            public uint dwTotalPageFile;
            public uint dwAvailPageFile;
            public uint dwTotalVirtual;
            public uint dwAvailVirtual;

        }

        /// <summary>
        /// Display Context Information
        /// </summary>

        [DllImport("kernel32.dll")]
        internal static extern void GlobalMemoryStatus(ref MEMORYSTATUS MemStat);

        /// <summary>
        /// Native check called by StartStress. A return of 0 ends the start with the CPU warning;
        /// any other value lets the start continue.
        /// </summary>
        [DllImport("AnalysisIfDll")]
        internal static extern int IsPentiumIIOrHigher();

        /// <summary>
        /// StartStress calls this with BITSPIXEL on the pre-test form's device context and refuses
        /// colour depths below 16 bits per pixel.
        /// </summary>
        [DllImport("Gdi32.dll")]
        internal static extern int GetDeviceCaps(IntPtr hdc, int nIndex);

        [DllImport("kernel32.dll")]
        internal static extern int QueryPerformanceCounter(ref long PerfCount);

        [DllImport("kernel32.dll")]
        internal static extern int QueryPerformanceFrequency(ref long PerfFreq);
        
        /// <summary>
        /// StartStress treats a return of 0 as no key. Outside demo mode it then shows the security
        /// key form and refuses to start.
        /// </summary>
        [DllImport("AnalysisIfDll.dll")]
        static extern int EzStressKeyInstalled();

        #endregion

        /// <summary>
        /// The path of the stress config file.
        /// </summary>
        private const string STRESS_CONFIG_FILENAME = "StressConfig.cfg"; 

        /// <summary>
        /// BITSPIXEL value required by GetDeviceCaps(...). 
        /// BITSPIXEL: Number of bits-per-pixel. 
        /// </summary>
        private const int BITSPIXEL = 12;

        /// <summary>
        /// This constant is to dermine whether a computer is slow.
        /// </summary>
        private const double SlowComputerConstant = (0.006);

        /// <summary>
        /// For when we test this DLL on a real (slow) computer, we can use this value to determine if
        /// a computer is slow.
        /// </summary>
        private const double SlowComputerSpeed = (350.0);

        /// <summary>
        /// Patient data.
        /// </summary>
        private PatientData m_PatientData;

        /// <summary>
        /// String variable to keep stress configuration path.
        /// </summary>
        private string m_strStressConfigPath;

        /// <summary>
        /// String variable to keep the ecg waveform direcotry.
        /// </summary>
        private string m_strEcgWaveformDirectory;

        /// <summary>
        /// Common configuration data.
        /// </summary>
        private CommonConfig m_CommonConfig;

        /// <summary>
        /// Indication of the test.
        /// </summary>
        private string m_strIndication;

        /// <summary>
        /// The name of the physician who requested the stress test.
        /// </summary>
        private string m_strRequestedBy;

        /// <summary>
        /// The name of the person supervising the stress test.
        /// </summary>
        private string m_strSupervisingPhysician;

        /// <summary>
        /// The name of the person performing the stress test. 
        /// </summary>
        private string m_strTechnicianName;

        /// <summary>
        /// Printer name
        /// </summary>
        private string m_strPrinterName;

        /// <summary>
        /// Stress configuration data.
        /// </summary>
        private StressConfig m_StressConfig;
        
        /// <summary>
        /// Stress report.
        /// </summary>
        private StressReport m_StressReport;

        /// <summary>
        /// User name of current logon user.
        /// </summary>
        private string m_strUserName;

        /// <summary>
        /// Submodule flag for Electronic Signature
        /// </summary>
        private bool m_EnableElectronicSignature = false;

        /// <summary>
        /// Demo Mode flag.
        /// </summary>
        private bool m_DemoMode = false;

        /// <summary>
        /// Submodule flag for Review Risk Factors
        /// </summary>
        private bool m_EnableReviewRiskFactors = false;

        /// <summary>
        /// Event handler for request ecg waveform event.
        /// </summary>
        private EventHandler m_RequestEcg;

        /// <summary>
        /// Event for request ecg waveform.
        /// </summary>
        public event EventHandler RequestEcg
        {
            // Synchronized accessors lock on this instance, so handlers added or removed from
            // different threads cannot lose each other's updates to m_RequestEcg.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { m_RequestEcg += value; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { m_RequestEcg -= value; }
        }

        /// <summary>
        /// Exposed through UserPermissions. It starts as a fresh UserInfo, so it is non-null unless
        /// a caller assigns null.
        /// </summary>
        private UserInfo m_UserInfo = new UserInfo();
        /// <summary>
        /// Feature switches exposed as plain properties. All start true, and only ShowSummaryReport
        /// has a side effect when set.
        /// </summary>
        private bool m_EnableComboEdit = true;
        private bool m_ShowSummaryReport = true;
        private bool m_ShowFileButton = true;
        private bool m_ShowMedications = true;
        private bool m_EnableReanalysis = true;

        /// <summary>
        /// Pick lists for the name fields, exposed through the matching properties. Each starts
        /// empty, and each setter replaces the whole collection instead of copying into it, so the
        /// host and this object share one instance.
        /// </summary>
        private StringCollection m_RequestedByList = new StringCollection();
        private StringCollection m_ReviewedByList = new StringCollection();
        private StringCollection m_SupervisingPhysicianList = new StringCollection();
        private StringCollection m_TechnicianList = new StringCollection();
        /// <summary>
        /// Filled with the default interpretation statements by InitQuickEditStatements, which the
        /// constructor calls.
        /// </summary>
        private StringCollection m_QuickEditStatementsList = new StringCollection();

        /// <summary>
		/// Initializes a new instance of the IQmarkStress class.
		/// </summary>
		public IQmarkStress()
        {
			// Prefers StressConfig.cfg in the application data folder and falls back to the temp
			// folder when no file exists there. SaveStressConfig moves a temp-folder path back to
			// the app-data path on the first save, so the next construction finds the file.
			m_strStressConfigPath = GenFunc.GetAppDataPath() + STRESS_CONFIG_FILENAME;
			if ( !File.Exists ( m_strStressConfigPath ) )
			{
				m_strStressConfigPath = Path.GetTempPath() + STRESS_CONFIG_FILENAME;
			}
			// Full-disclosure ECG files go to the temp folder until a host sets
			// EcgWaveformDirectory. The temp path ends in a separator, which
			// FullDisclosureFilePath relies on.
			m_strEcgWaveformDirectory = Path.GetTempPath();
            m_CommonConfig = new CommonConfig(); 

            // Init other data member variables
            m_strIndication = "";
            m_strRequestedBy = "";
            m_strSupervisingPhysician = "";
            m_strTechnicianName = "";
            m_strUserName = "";
            m_strPrinterName = "";

            // A default configuration is built here so StressConfig is usable before any file is
            // read. InitStressConfig replaces this object when a dialog or a test starts.
            m_StressConfig = new StressConfig();
            m_StressConfig.BuildDefaultStressConfig();

            // There is no report until StartStress succeeds or a report is loaded. Every accessor
            // that needs a report tests this field first.
            m_StressReport = null;

            try
            {
                RegistryKey hkeyUser;
                RegistryKey hkeyMelvoria;
                string strData = "0";

                // bDemoMode
                hkeyUser = Registry.CurrentUser;
                // OpenSubKey returns null when the key does not exist, and that case leaves demo
                // mode off below.
                hkeyMelvoria = hkeyUser.OpenSubKey(@"Software\Melvoria Diagnostics Group\Stress");

                if (hkeyMelvoria != null)
                {
                    // Demo mode is enabled only by the exact string "1". A missing value gives
                    // null, and a non-string value makes the cast throw into the catch below; both
                    // end with demo mode off.
                    strData = (string)hkeyMelvoria.GetValue("DemoMode");

                    if (strData == "1")
                    {
                        m_DemoMode = true;
                    }
                    else
                    {
                        m_DemoMode = false;
                    };
                }
                else
                {
                    m_DemoMode = false;
                }

            }
            catch (Exception)
            {
                // assume this failed since a non-demo (product) version is
                // installed
                m_DemoMode = false;
            }

            // With no handler, PreviousEcgAvailable reports false and FireRequestPreviousEcg does
            // nothing.
            m_RequestEcg = null;

            // Called last, so the default statements are appended to the empty list created by the
            // field initializer.
            InitQuickEditStatements();
        }

		public string StressVersion
		{
			get
			{
				Version version;
				object[] attributes = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyFileVersionAttribute), false);
				if (attributes.Length > 0)
				{
					AssemblyFileVersionAttribute fileVersion = (AssemblyFileVersionAttribute)attributes[0];
					// The Version constructor throws if the attribute text is not a valid version
					// string, and the exception reaches the caller of this getter.
					version = new Version(fileVersion.Version);
				}
				else
				{
					version = Assembly.GetExecutingAssembly().GetName().Version;
				}
				return version.ToString(3);
			}
		}

		#region IC Events Functions

		/// <summary>
		/// True when at least one handler is subscribed to RequestEcg, which is the condition
		/// FireRequestPreviousEcg needs to reach the host.
		/// </summary>
		internal bool PreviousEcgAvailable
		{
			get
			{
				if (m_RequestEcg == null)
				{
					return false;
				}
				return true;
			}
		}

		/// <summary>
		/// Raises RequestEcg synchronously with empty event arguments. Nothing happens when no
		/// handler is subscribed.
		/// </summary>
		internal void FireRequestPreviousEcg()
		{
			if (m_RequestEcg != null)
			{
				EventArgs e = new EventArgs();
				m_RequestEcg(this, e);
			}
		}

		#endregion

		#region Public Properties

        /// <summary>
        /// Set/get patient data.
        /// </summary>
        public PatientData PatientData
        {
            get
            {
                return m_PatientData;
            }
            // Besides storing the value, the setter pushes it into a loaded report so the report
            // and the default file names use the same patient. Loading a report overwrites this
            // field with the report's own patient data.
            set
            {
                m_PatientData = value;
                if (m_StressReport != null)
                    m_StressReport.PatientData = value;
            }
        }

        /// <summary>
        /// Set/get testing indication.
        /// </summary> 
        public string Indication
        {
            // Before a report exists, the getter returns the locally stored value; afterwards it
            // returns the report's TestData.Indication.
            get
            {
                if (null == m_StressReport)
                    return m_strIndication;
                else
                    return m_StressReport.TestData.Indication;
            }
            set
            {
                // Only the local field is written here, so once a report is loaded an assignment
                // does not change what the getter returns.
                m_strIndication = value;
            }
        }

        /// <summary>
        /// Set/get the name of the physician who requested the stress test. 
        /// </summary>
        public string RequestedBy
        {
            get
            {
                if (null == m_StressReport)
                    return m_strRequestedBy;
                else
                    return m_StressReport.TestData.RequestedBy;
            }
            // Stores the value locally and, when a report is loaded, also writes it into the
            // report's TestData, so the getter returns the new value either way.
            set
            {
                m_strRequestedBy = value;
                if (null != m_StressReport)
                    m_StressReport.TestData.RequestedBy = value;
                
            }
        }

        /// <summary>
        /// Get the physician name who reviewed the report.
        /// </summary>
        public string ReviewedBy
        {
            // Throws when no report is loaded. Trailing colons and spaces are trimmed from the
            // localized label before it goes into the message, so a label ending in ": " appears
            // without them.
            get
            {
                if (null == m_StressReport)
                {
                    char[] charsToTrim = { ':', ' ' };
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("ReviewedBy").TrimEnd(charsToTrim)));
                }
                return m_StressReport.ReviewedBy;
            }
			// Throws without a report, using the same trimmed-label message as the getter.
			set
			{
				if (null == m_StressReport)
				{
					char[] charsToTrim = { ':', ' ' };
					string sFormat = GenFunc.LoadString("CannotSetStressReport");

					throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("ReviewedBy").TrimEnd(charsToTrim)));
				}

				m_StressReport.ReviewedBy = value;

				// An empty name clears the review date to DateTime.MinValue. Any other value, null
				// included, stamps the current time, so assigning the same reviewer again moves
				// the date forward.
				if (value == "")
				{
					m_StressReport.ReviewedDate = DateTime.MinValue;
				}
				else
				{
					m_StressReport.ReviewedDate = DateTime.Now;
				}
			}
        }

        /// <summary>
        /// Get the date of the report review. 
        /// </summary>
        public DateTime ReviewedDate
        {
            // Throws when no report is loaded. Otherwise it returns the report's review date.
            get
            {
                if (null == m_StressReport)
                {
                    /// throw an exception
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("ReviewDate")));
                }

                /// handle the edge case where ReviewedDate is assigned prematurely with ReviewedBy
                if ("" == m_StressReport.ReviewedBy)
                {
                    /// the date is irrelevant, since no reviewer was assigned
                    m_StressReport.ReviewedDate = DateTime.MinValue;
                }

                return m_StressReport.ReviewedDate;
            }
        }

        /// <summary>
        /// Get the date on which the report was printed, emailed, or viewed. 
        /// </summary>
        public DateTime ReportDate
        {
            // StartStress sets this to the current time when a test finishes with OK. A loaded
            // report keeps the date it was saved with.
            get
            {
                if (null == m_StressReport)
                {
                    /// throw an exception
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("ReportDate")));
                }

                return m_StressReport.ReportDate;
            }
        }

		/// <summary>
		/// Set / get QuickEdit statements.
		/// </summary>
        public StringCollection QuickEditStatementsList
		{
			// The collection is shared, not copied. Adding to the returned list changes this
			// object's statements, and assigning a new list drops the defaults added in the
			// constructor.
			get
			{
				return m_QuickEditStatementsList;
			}
			set
			{
				m_QuickEditStatementsList = value;
			}
		}

        /// <summary>
        /// Returns true if the selected profile is configured for electronic signature and the report has been signed; otherwise false. 
        /// </summary>
        public bool Signed
        {
            // Throws without a report; otherwise returns the report's own Signed flag.
            get
            {
                if (null == m_StressReport)
                {
                    /// throw an exception
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("Signed")));
                }

                return m_StressReport.Signed;
            }
        }

        /// <summary>
        /// Setting this property to either value also turns EnableReviewRiskFactors off. A host
        /// that wants both features must set ShowSummaryReport first and EnableReviewRiskFactors
        /// after it.
        /// </summary>
        public bool ShowSummaryReport
        {
            get
            {
                return m_ShowSummaryReport;
            }
            set
            {
                m_ShowSummaryReport = value;
                EnableReviewRiskFactors = false;
            }
        }

        public bool ShowFileButton
        {
            get
            {
                return m_ShowFileButton;
            }
            set
            {
                m_ShowFileButton = value;
            }
        }

        public bool ShowMedications
        {
            get
            {
                return m_ShowMedications;
            }
            set
            {
                m_ShowMedications = value;
            }
        }
        
		public bool EnableElectronicSignature
		{
			get
			{
				return m_EnableElectronicSignature;
			}
			set
			{
				m_EnableElectronicSignature = value;
			}
		}

		/// <summary>
		/// Read-only. It is fixed in the constructor from the DemoMode registry value, and
		/// StartStress uses it to skip the security key requirement.
		/// </summary>
		public bool DemoVersion
		{
			get
			{
				return m_DemoMode;
			}
		}
        
        public bool EnableReviewRiskFactors
        {
            get
            {
                return m_EnableReviewRiskFactors;
            }
            set
            {
                m_EnableReviewRiskFactors = value;
            }
        }

        public bool EnableReanalysis
        {
            get
            {
                return m_EnableReanalysis;
            }
            set
            {
                m_EnableReanalysis = value;
            }
        }

        #endregion

        #region Report Detail data

        /// <summary>
        /// Read-only view of the report's interpretation text. Throws with a trimmed-label message
        /// when no report is loaded.
        /// </summary>
        public string Interpretation
        {
            get
            {
                if (null == m_StressReport)
                {
                    char[] charsToTrim = { ':', ' ' };
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("Interpretation").TrimEnd(charsToTrim)));
                }

                return m_StressReport.Interpretation;

            }
        }

        public string SupervisingPhysician
        {
            // Same local-then-report pattern as RequestedBy, backed by the report's
            // TestData.SupervisedBy.
            get
            {
                if (null == m_StressReport)
                    return m_strSupervisingPhysician;
                else
                    return m_StressReport.TestData.SupervisedBy;
            }
            set
            {
                m_strSupervisingPhysician = value;
                if (null != m_StressReport)
                    m_StressReport.TestData.SupervisedBy = value;
            }
        }

        public string TechnicianName
        {
            // Returns the local value until a report exists, then the report's
            // TestData.PerformedBy. The setter writes both when a report is loaded.
            get
            {
                if (null == m_StressReport)
                    return m_strTechnicianName;
                else
                    return m_StressReport.TestData.PerformedBy;
            }
            set
            {
                m_strTechnicianName = value;
                if (null != m_StressReport)
                    m_StressReport.TestData.PerformedBy = value;
            }
        }

        #endregion

        #region UserMaintance

        public string CurrentUserName
		{
			get
			{
				return m_strUserName;
			}
			set
			{
                m_strUserName = value;
			}
		}

        public bool EnableComboEdit
        {
            get
            {
                return m_EnableComboEdit;
            }
            set
            {
                m_EnableComboEdit = value;
            }
        }

        #endregion

        #region StringCollections

        /// <summary>
        /// Getter and setter hand out and store the same collection instance as the backing field.
        /// </summary>
        public StringCollection RequestedByList
        {
            set
            {
                m_RequestedByList = value;
            }
            get
            {
                return m_RequestedByList;
            }
        }

        public StringCollection ReviewedByList
        {
            set
            {
                m_ReviewedByList = value;
            }
            get
            {
                return m_ReviewedByList;
            }
        }

        public StringCollection SupervisingPhysicianList
        {
            set
            {
                m_SupervisingPhysicianList = value;
            }
            get
            {
                return m_SupervisingPhysicianList;
            }
        }

        public StringCollection TechnicianList
        {
            set
            {
                m_TechnicianList = value;
            }
            get
            {
                return m_TechnicianList;
            }
        }

        #endregion
		
		#region File and Printer

        /// <summary>
        /// Do not goto the accessed member since it is the only exported variable writer
        /// </summary>
        public string EcgWaveformDirectory
        {
            // Write-only. The directory must already exist; otherwise DirectoryNotFoundException
            // is thrown and the previous directory is kept. A value without a trailing backslash
            // is accepted, because FullDisclosureFilePath adds one when it joins the path.
            set
            {
                string sDestDir = value;
                DirectoryInfo di = new DirectoryInfo(sDestDir);

                if (di.Exists == false)
                {
                    throw new System.IO.DirectoryNotFoundException(GenFunc.LoadString("EcgWaveformDirectoryNotExist"));
                }

                m_strEcgWaveformDirectory = sDestDir;
            }
        }

        /// <summary>
        /// PrintReport keeps the system default printer when this is an empty string and assigns
        /// any other name to the print document's settings. The field starts as "", so printing
        /// uses the default until a name is set.
        /// </summary>
        public string PrinterName
        {
            get
            {
                return m_strPrinterName;
            }
            set
            {
                m_strPrinterName = value;
            }
        }


		#endregion

		#region Config

        /// <summary>
        /// Do not goto the accessed member since it is the only exported variable writer
        /// </summary>
		public string StressConfigPath
		{
			// Write-only. The directory of the given path must exist; otherwise
			// DirectoryNotFoundException is thrown naming that directory, and the old path stays.
			set
			{
				FileInfo file = new FileInfo(value);
				DirectoryInfo di = file.Directory;

				if (di.Exists == false)
				{
					string strText = GenFunc.LoadString("DirectoryNotExist") + di.FullName;
					throw new System.IO.DirectoryNotFoundException(strText);
				}
				m_strStressConfigPath = value;
				// On success the configuration is reloaded at once from the new path. If the file
				// does not exist yet, a default configuration is built and saved there.
				InitStressConfig();
			}
		}

        /// <summary>
        /// May be set to null. DoConfiguration, DoReview and StartStress each create a fresh
        /// CommonConfig in that case.
        /// </summary>
        public CommonConfig CommonConfig
        {
            get
            {
                return m_CommonConfig;
            }
			set
			{
				m_CommonConfig = value;
			}
        }

        /// <summary>
        /// Internal access to the in-memory configuration. Each InitStressConfig call replaces the
        /// object, so a reference taken before such a call no longer matches the current
        /// configuration.
        /// </summary>
        internal StressConfig StressConfig
        {
            get
            {
                return m_StressConfig;
            }
            set
            {
                m_StressConfig = value;
            }
        }

        #endregion

		#region Methods

        /// <summary>
        /// Serializes the whole report with BinaryFormatter into RepDest, creating or overwriting
        /// the file and denying other access while it writes. Throws ArgumentException when no
        /// report is loaded.
        /// </summary>
        public void GetStressReportToFile(string RepDest)
        {
            if (null == m_StressReport)
            {
                throw new System.ArgumentException(GenFunc.LoadString("NoStressReport"), "GetStressReportToFile");
            }

            BinaryFormatter formatter = new BinaryFormatter();
            Stream stream = new FileStream(RepDest, FileMode.Create, FileAccess.Write, FileShare.None);
            formatter.Serialize(stream, m_StressReport);
            stream.Close();
        }

        /// <summary>
        /// Same serialization as GetStressReportToFile, but into a byte array that
        /// SetStressReportFromMemory can read back.
        /// </summary>
        public byte[] GetStressReportToMemory()
        {
            if (null == m_StressReport)
            {
                throw new System.ArgumentException(GenFunc.LoadString("NoStressReport"), "GetStressReportToMemory");
            }

            BinaryFormatter formatter = new BinaryFormatter();
            MemoryStream ms = new MemoryStream();
            formatter.Serialize(ms, m_StressReport);

            return ms.ToArray();
        }

        /// <summary>
        /// Passes zero resolution and compression. ExportStressReport chooses the output format
        /// from the file's extension, not from which public method was called.
        /// </summary>
        public bool GetStressReportToPdfFile(string sFileName)
        {
            if (null == m_StressReport)
            {
                throw new System.ArgumentException(GenFunc.LoadString("NoStressReport"), "GetStressReportToPdfFile");
            }

            return ExportStressReport(sFileName, 0, 0);
        }

        /// <summary>
        /// ExportStressReport applies resolution and compression only for a .jpg or .jpeg name; a
        /// .tif or .tiff name uses resolution only. Any other extension falls to the remaining
        /// branch.
        /// </summary>
        public bool GetStressReportToJpegFile(string sFileName, long Resolution, long Compression)
        {
            if (null == m_StressReport)
            {
                throw new System.ArgumentException(GenFunc.LoadString("NoStressReport"), "GetStressReportToJpegFile");
            }

            return ExportStressReport(sFileName, Resolution, Compression);
        }

        /// <summary>
        /// Accepts two to four report paths. A list of 1 or 5 throws before any export starts.
        /// </summary>
        public bool GetSerialCompareReportToPdfFile(StringCollection Reports, string sFileName)
        {
            if (Reports.Count < 2)
            {
                throw new System.Exception(GenFunc.LoadString("TooFewForSerialComparison"));
            }

            if (Reports.Count > 4)
            {
                throw new System.Exception(GenFunc.LoadString("TooManyForSerialComparison"));
            }

            return ExportSerialCompareReport(Reports, sFileName, 0, 0);
        }

        /// <summary>
        /// Same two-to-four guard as the PDF variant. The resolution and compression arguments are
        /// used according to the extension, as in ExportStressReport.
        /// </summary>
        public bool GetSerialCompareReportToJpegFile(StringCollection Reports, string sFileName , long Resolution, long Compression)
        {
            if (Reports.Count < 2)
            {
                throw new System.Exception(GenFunc.LoadString("TooFewForSerialComparison"));
            }

            if (Reports.Count > 4)
            {
                throw new System.Exception(GenFunc.LoadString("TooManyForSerialComparison"));
            }

            return ExportSerialCompareReport(Reports, sFileName, Resolution, Compression);
        }

        /// <summary>
        /// Reloads the configuration from disk before showing SettingsForm, so in-memory changes
        /// not yet saved are discarded. Returns true only when the dialog closes with OK and the
        /// form reports changed settings, and in that case the configuration is saved first. Every
        /// other outcome returns false without saving.
        /// </summary>
        public bool DoConfiguration()
        {
            if (null == m_CommonConfig)
                m_CommonConfig = new CommonConfig();

            InitStressConfig();
			
			SettingsForm frmSettings = new SettingsForm(m_StressConfig, m_CommonConfig);
			frmSettings.ShowDialog();

			if (frmSettings.DialogResult == DialogResult.OK)
			{
				if (frmSettings.SettingsChanged)
				{
					SaveStressConfig();
					return true;
				}
				return false;
			}

            return false;
        }

        public void PrintReport()
        {
            //stress print document
            if (null == m_StressReport)
            {
                throw new System.Exception(GenFunc.LoadString("NoStressReport"));
            }

            // The pages to print come from the selected profile of the configuration currently in
            // memory.
            ReportPagesInfo rPages = new ReportPagesInfo();
            rPages.ReportPages = m_StressConfig.SelectedProfile.ReportPages;

            StressPrintDocument prnDocument = new StressPrintDocument(m_StressReport, this, rPages);
            // MyPrintController replaces the document's default print controller for this job.
            prnDocument.PrintController = new MyPrintController();


            //print report
            if ("" != PrinterName)
            {
                prnDocument.PrinterSettings.PrinterName = PrinterName;
            }

                
            try
            {
                // Printing errors are shown to the user and not rethrown, so this call does not
                // tell the host whether printing succeeded. Only a missing report throws.
                prnDocument.Print();
            }
            catch (System.Exception e)
            {
                //handle error
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + e.Message);
            }
        }

        /// <summary>
        /// Builds the same document as PrintReport and shows it in a modal preview dialog. The
        /// dialog is sized from Scaling's XRes and YRes, and errors raised while it is shown are
        /// reported, not rethrown.
        /// </summary>
        public void PrintPreview()
        {
            if (null == m_StressReport)
            {
                throw new System.Exception(GenFunc.LoadString("NoStressReport"));
            }

            ReportPagesInfo rPages = new ReportPagesInfo();
            rPages.ReportPages = m_StressConfig.SelectedProfile.ReportPages;

            StressPrintDocument prnDocument = new StressPrintDocument(m_StressReport, this, rPages);

            prnDocument.PrintController = new MyPrintController();

            //print preview dialog
            Scaling scale = new Scaling();

            PrintPreviewDialog previewDlg = new PrintPreviewDialog();
            
            previewDlg.ClientSize = new System.Drawing.Size(scale.XRes, scale.YRes);
            previewDlg.Document = prnDocument;

            try
            {
                previewDlg.ShowDialog();
            }
            catch (System.Exception e)
            {
                //handle error
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + e.Message);
            }       
        }

        /// <summary>
        /// Loads a serialized report, replacing the current report and patient data with the
        /// report's own. The file must exist, or FileNotFoundException is thrown before any state
        /// changes.
        /// </summary>
        public void SetStressReportFromFile(string ReportFile ,string FullDisclosureFile)
        {
            FileInfo fileReport = new FileInfo(ReportFile);
            
            if (false == fileReport.Exists)
            {
                throw new System.IO.FileNotFoundException(GenFunc.LoadString("ReportFileNotFound"), ReportFile);
            }

            BinaryFormatter formatter = new BinaryFormatter();
            // StressReport's ReportBinder decides how the type names stored in the file are
            // resolved during deserialization.
            formatter.Binder = new StressReport.ReportBinder();
            Stream stream = new FileStream(ReportFile, FileMode.Open, FileAccess.Read, FileShare.Read);

            try
            {
                // The fields change only after deserialization and the cast both succeed. On
                // failure the previous report and patient data stay, and the exception propagates
                // after the finally block closes the stream.
                m_StressReport = (StressReport)formatter.Deserialize(stream);
                m_PatientData = m_StressReport.PatientData;
            }
            catch (System.Exception e)
            {
                throw e;
            }
            finally
            {
                stream.Close();                
            }
        }

        /// <summary>
        /// Counterpart of GetStressReportToMemory, using the same binder and the same
        /// replace-on-success behaviour as SetStressReportFromFile. A null array makes the
        /// MemoryStream constructor throw before anything changes.
        /// </summary>
        public void SetStressReportFromMemory(byte[] StressReportArray)
        {
            BinaryFormatter formatter = new BinaryFormatter();
            formatter.Binder = new StressReport.ReportBinder();
            MemoryStream ms = new MemoryStream(StressReportArray);

            try
            {
                m_StressReport = (StressReport)formatter.Deserialize(ms);
                m_PatientData = m_StressReport.PatientData;
            }
            catch (System.Exception e)
            {
                throw e;
            }
            finally
            {
                ms.Close();
            }
        }

        /// <summary>
        /// Builds the comparison form from two to four report paths. When Print is true the report
        /// is printed without showing the form; otherwise the form is shown modally.
        /// </summary>
        public void SerialComparison(StringCollection Reports, bool Print)
        {
            if (Reports.Count < 2)
            {
                throw new System.Exception(GenFunc.LoadString("TooFewForSerialComparison"));
            }

            if (Reports.Count > 4)
            {
                throw new System.Exception(GenFunc.LoadString("TooManyForSerialComparison"));
            }

            SerialComparisonForm sfComparison = new SerialComparisonForm(Reports, this);

            if(Print)
            {
                sfComparison.PrintReport();
            }
            else
            {
                sfComparison.ShowDialog();
            }
        }

		/// <summary>
		/// Requires a loaded report and reloads the configuration before showing ReviewForm, which
		/// is given this object. Returns true when the form reports that report data was changed or
		/// saved.
		/// </summary>
		public bool DoReview()
		{
			bool retValue = false;

			if (null == m_StressReport)
			{
				throw new System.Exception(GenFunc.LoadString("NoStressReport"));
			}

			if (null == m_CommonConfig)
				m_CommonConfig = new CommonConfig();	

			InitStressConfig();

			ReviewForm rfReview = new ReviewForm(this);
			
			rfReview.ShowDialog();

			retValue = (rfReview.ReportDataChanged || rfReview.ReportDataSaved);

			return retValue;
		}

        public UserInfo UserPermissions
        {
            get
            {
                return m_UserInfo;
            }
            set
            {
                m_UserInfo = value;
            }
        }

        /// <summary>
        /// Internal read-only access to the current report; null until a test completes or a report
        /// is loaded.
        /// </summary>
        internal StressReport StressReport
        {
            get
            {
                return m_StressReport;
            }
        }
        #endregion

        #region private functions

        /// <summary>
        /// Builds a base name from the patient's last name, first name and ID plus the current
        /// time, ending in a dot so callers append only the extension. Month, day, hour, minute and
        /// second are padded to two digits, so 7 becomes "07"; the year is printed in full because
        /// D2 only sets a minimum width. It reads m_PatientData directly, so the public wrappers
        /// check for null first.
        /// </summary>
        private string DefFileName
        {
            get
            {
                string strFile;

                DateTime dt = DateTime.Now;
                strFile = System.String.Format("{0}_{1}_{2}_Stress_{3:D2}{4:D2}{5:D2}_{6:D2}{7:D2}{8:D2}.", 
					m_PatientData.LastName, m_PatientData.FirstName, m_PatientData.PatientID,
                    dt.Month, dt.Day, dt.Year, dt.Hour, dt.Minute, dt.Second);

                return strFile;
            }
        }

        /// <summary>
        /// Report file name: the base name followed by "sdr". Throws ArgumentException until
        /// PatientData is set.
        /// </summary>
        public string DefaultReportFileName
        {
            get
            {
                if (null == m_PatientData)
                {
                    throw new System.ArgumentException(GenFunc.LoadString("SetPatientDataFirst"), "DefaultReportFileName");
                }

                return DefFileName + "sdr";
            }
        }

        /// <summary>
        /// ECG file name: the base name followed by "sed". It also requires PatientData and throws
        /// ArgumentException without it.
        /// </summary>
        public string DefaultEcgFileName
        {
            get
            {
                if (null == m_PatientData)
                {
                    throw new System.ArgumentException(GenFunc.LoadString("SetPatientDataFirst"), "DefaultEcgFileName");
                }

                return DefFileName + "sed";
            }
        }

        /// <summary>
        /// Returns true unconditionally.
        /// </summary>
        public bool FullDisclosureAvailable
        {
            get
            {
                return true;
            }
        }

        public string FullDisclosureFilePath
        {
            get
            {
                if (false == FullDisclosureAvailable)
                {
                    return "";
                }
                // Joins the waveform directory and the default ECG name with exactly one
                // backslash; a directory that already ends in '\\' is used as is. The name embeds
                // the current time to the second, so two reads can differ, and StartStress reads
                // the path once and passes that string on.
                int nLength = m_strEcgWaveformDirectory.Length;
                if (m_strEcgWaveformDirectory[nLength - 1] != '\\')
                {
                    return (m_strEcgWaveformDirectory + "\\" + DefaultEcgFileName);
                }
                return (m_strEcgWaveformDirectory + DefaultEcgFileName);
            }
        }

        /// <summary>
        /// Refreshes m_StressConfig from m_strStressConfigPath and discards the in-memory object.
        /// When the file is missing, a default configuration is built and saved, which may switch
        /// the path to the app-data folder. Otherwise the file is deserialized through
        /// StressDeserializationBinder, and read or cast errors propagate to the caller.
        /// </summary>
        private void InitStressConfig()
        {
            if (!File.Exists(m_strStressConfigPath))
            {
                m_StressConfig = new StressConfig();
                m_StressConfig.BuildDefaultStressConfig();
                SaveStressConfig();
                return;
            }

            BinaryFormatter formatter = new BinaryFormatter();
            formatter.Binder = new StressDeserializationBinder();
            Stream stream = new FileStream(m_strStressConfigPath, FileMode.Open, FileAccess.Read, FileShare.Read);
            m_StressConfig = (StressConfig)formatter.Deserialize(stream);
            stream.Close();

            return;
        }

        internal void SaveStressConfig()
        {
        	// A path still pointing at the temp-folder file is redirected to the app-data folder
        	// before writing, so the first save lands where the constructor looks first.
        	if (m_strStressConfigPath == Path.GetTempPath() + STRESS_CONFIG_FILENAME)
			{
				m_strStressConfigPath = GenFunc.GetAppDataPath() + STRESS_CONFIG_FILENAME;
			}
			BinaryFormatter formatter = new BinaryFormatter();
            try
            {
                // FileMode.Create truncates an existing file. Any failure is shown as an error
                // message and swallowed, so callers get no exception and do not learn that the
                // save failed.
                Stream stream = new FileStream(m_strStressConfigPath, FileMode.Create, FileAccess.Write, FileShare.None);
                formatter.Serialize(stream, m_StressConfig);
                stream.Close();

            }
            catch (System.Exception er)
            {
                GenFunc.ShowErrorMessage(er.Message);
                return;
            }
        }

        /// <summary>
        /// Clears the combo and adds every profile value from the configuration's StressProfiles.
        /// It then selects the profile stored under CurrentProfile; when that lookup gives null, no
        /// item is selected.
        /// </summary>
        internal void LoadProfileComboBox(ComboBox CBox)
        {
            CBox.Items.Clear();
            foreach (DictionaryEntry profile in m_StressConfig.StressProfiles)
            {
                CBox.Items.Add(profile.Value);
            }

            StressProfile stProfile = (StressProfile)m_StressConfig.StressProfiles[m_StressConfig.CurrentProfile];
            if(stProfile != null)
            {
                CBox.SelectedItem = stProfile;
            }

        }

        // Method to be bypassed for debug build
        [Conditional("RELEASE")]
        private void EstimateCpuSpeed(ref double EstMegaHz)
        {
            long t1 = 0;
            long t2 = 0;
            long tf = 0;
            int itemp = 0;
            int i;

            QueryPerformanceCounter(ref t1);
            for (i = 0; i < 1000000; i++)
            {
                itemp += 1;
            }
            QueryPerformanceCounter(ref t2);

            double timeDiff;
            if (t2 > t1)
            {
                timeDiff = t2 - t1;
            }
            else
            {
                timeDiff = long.MaxValue - t1 + t2;
            }

            QueryPerformanceFrequency(ref tf);
            double trueTime = timeDiff / tf;
            EstMegaHz = SlowComputerSpeed * (SlowComputerConstant / trueTime);
        }

        // Method to be bypassed for release build
        [Conditional("DEBUG")] 
        private void DebugBuild(ref bool IsDebug)
        { 
            IsDebug = true; 
        }

        /// <summary>
        /// Start stress test.
        /// </summary>
        public bool StartStress()
        {
            // The checks below run in this order: security key, OS platform, screen width, memory,
            // CPU, remote session, patient data, colour depth, then the pre-test dialog. Each
            // failure shows a message or form and returns false. True is returned only when the
            // real-time form closes with OK.
            bool bRet = false;
          
            int ret = EzStressKeyInstalled();

			// In demo mode the key requirement is skipped. Without a key in normal mode, the
			// security key form is shown and the start is refused.
			if (0 == ret && false == m_DemoMode && false == bRet)
            {
                SecurityKeyForm skForm = new SecurityKeyForm();
                skForm.ShowDialog();

                return false;
            }

            OperatingSystem os = Environment.OSVersion;
            // Only the Win32NT platform family passes this check.
            if (os.Platform != PlatformID.Win32NT)
            {
				MessageBox.Show(GenFunc.LoadString("OsVersionWarningError"));
                return false;
            }

            // The primary screen must be wider than 800 pixels: a width of exactly 800 is refused,
            // while 1024 passes.
            if (SystemInformation.PrimaryMonitorSize.Width <= 800)
            {
                MessageBox.Show(GenFunc.LoadString("DisplayResWarning"));
                return false;
            }

            MEMORYSTATUS MemStat;
            MemStat = new MEMORYSTATUS();
            GlobalMemoryStatus(ref MemStat);
            // At least 128,000,000 bytes of physical memory are required. A machine reporting
            // 127,999,999 bytes is refused.
            if (MemStat.dwTotalPhys < 128000000)
            {
                MessageBox.Show(GenFunc.LoadString("MinMemoryWarning"));
                return false;
            }

            if (IsPentiumIIOrHigher() == 0)
            {
                MessageBox.Show(GenFunc.LoadString("CpuTypeWarning"));
                return false;
            }

            // A remote-session metric of 1 means the process runs in a remote desktop session,
            // which is refused.
            int sm_remotesession = Scaling.GetSystemMetrics(Scaling.SM_REMOTESESSION);

            if (1 == sm_remotesession)
            {
                MessageBox.Show(GenFunc.LoadString("ThinClientWarning"));
                return false;
            }

            // Checked before the ECG file path is built below, because DefaultEcgFileName throws
            // without patient data.
            if (null == m_PatientData)
            {
                MessageBox.Show("PatientData must be set before calling StartStress.");
                return false;
            }
                
            if (null == m_CommonConfig )
                m_CommonConfig = new CommonConfig();

            // Reloads the configuration so the pre-test form and the test see what is saved on
            // disk.
            InitStressConfig();

            PreTestSettings frmPreTestSettings = new PreTestSettings(this);
            Graphics g;
            // The pre-test form's graphics are used to read the display colour depth before the
            // form is shown. The device context is released right after GetDeviceCaps.
            g = frmPreTestSettings.CreateGraphics();
            IntPtr hdc = g.GetHdc();
            int bitsPerPixel = GetDeviceCaps(hdc, BITSPIXEL);
            g.ReleaseHdc(hdc);
            // Below 16 bits per pixel the start is refused, and the pre-test form is never shown.
            if (bitsPerPixel < 16)
            {
                MessageBox.Show(GenFunc.LoadString("ColorResWarning"));
                return false;
            }
            frmPreTestSettings.ShowDialog();

            // Only Cancel aborts here; any other dialog result continues to the test.
            if (frmPreTestSettings.DialogResult == DialogResult.Cancel)
            {
                return false;
            }

            // Prepare full disclosure ecg file.
            string sFullDisclosureFile = FullDisclosureFilePath;

            // Get summary report flag.
            m_StressConfig.SelectedProfile.SummaryReport = true;
            // Summary-report mode is set on the selected profile by default and turned off when
            // the registry holds SaveFullDisclosure equal to "1". This read is not inside a try
            // block, so a registry error propagates to the caller.
            RegistryKey hkeyUser;
            RegistryKey hkeyMelvoria;
            string strData = "0";

            hkeyUser = Registry.CurrentUser;
            hkeyMelvoria = hkeyUser.OpenSubKey(@"Software\Melvoria Diagnostics Group\Stress");

            if (hkeyMelvoria != null)
            {
                // GetValue returns null for a missing value, which leaves SummaryReport true.
                strData = (string)hkeyMelvoria.GetValue("SaveFullDisclosure");
                if( strData != null && strData == "1" )
                {
                    m_StressConfig.SelectedProfile.SummaryReport = false;
                }
            }


            // Start performing stress test.
            StressRtForm frmStress = new StressRtForm(m_PatientData, m_StressConfig, m_CommonConfig, sFullDisclosureFile, this);
            // The real-time form receives the patient data, both configurations, the ECG file path
            // and this object. Its report is taken only when the form closes with OK.
            frmStress.ShowDialog();

            if (frmStress.DialogResult == DialogResult.OK)
            {
                m_StressReport = frmStress.GetStressReport();          
                // ReportDate records the time the test form closed with OK.
                m_StressReport.ReportDate = System.DateTime.Now;

                bRet = true;
            }

            return bRet;
        }
        
        /// <summary>
        /// Initializes the default QuickEdit statements.
        /// </summary>
        private void InitQuickEditStatements()
        {
            // Each default entry is a code followed by its statement text. The three-asterisk
            // marker stands where a value such as a rate is to be filled in.
            string[] strInterpretation = 
			{
				"1AVB - First degree AV block",
				"2AVB - Second degree AV block, A-rate ***, V-rate ***",
				"3AVB - Third degree AV block, V-rate ***",
				"ABIG - SR with APCs in bigeminal pattern, mean ventricular rate ***",
				"ACAPC - Aberrantly conducted atrial premature complexes",
				"AF - Atrial fibrillation, ventricular rate ***",
				"AFL2 - Atrial flutter with 2:1 conduction ratio, A-rate ***, V-rate ***",
				"AFLP3 - Atrial flutter with predom. 3:1 conduction ratio, A-rate ***, V-rate ***",
				"AFLP4 - Atrial flutter with predom. 4:1 conduction ratio, A-rate ***, V-rate ***",
				"AFLV - Atrial flutter with varying conduction ratio, A-rate ***, V-rate ***",
				"AIA - Anterior infarct, acute",
				"AIO - Anterior infarct, old",
				"AIQ - Anterior infarct, age indeterminate",
				"AIR - Anterior infarct, recent",
				"AJER - Accelerated junctional escape rhythm, rate ***",
				"ALIA - Anterolateral infarct, acute",
				"ALIO - Anterolateral infarct, old",
				"ALIQ - Anterolateral infarct, age indeterminate",
				"ALIR - Anterolateral infarct, recent",
				"APACE - Atrial-paced rhythm, rate ***",
				"APC - Atrial premature complex",
				"AR - Abnormal Record",
				"ARFIB - The atrial rhythm is fibrillation",
				"ARFL - The atrial rhythm is flutter, rate ***",
				"ARNS - The atrial rhythm is sinus, rate ***",
				"ARUN - The atrial rhythm is uncertain",
				"ARWP - Abnormal R wave progression, ?ASML, ? lead placement",
				"ASIA - Anteroseptal infarct, acute",
				"ASIO - Anteroseptal infarct, old",
				"ASIQ - Anteroseptal infarct, age indeterminate",
				"ASIR - Anteroseptal infarct, recent",
				"ASVPR - Atrial-sensed ventricular-paced rhythm, rate ***",
				"AVD - A-V dissociation",
				"AVDPR - Atrioventricular dual-paced rhythm, rate ***",
				"BLAD - Borderline left axis deviation",
				"BR - Borderline Record",
				"BRWP - Borderline R wave progression",
				"BSTDA - Borderline ST depression, anterior leads",
				"BSTDAL - Borderline ST depression, anterolateral leads",
				"BSTDD - Borderline ST depression, diffuse leads",
				"BSTDI - Borderline ST depression, inferior leads",
				"BSTDL - Borderline ST depression, lateral leads",
				"BT - Borderline T waves",
				"BTAL - Borderline T waves, anterolateral leads",
				"BTD - Borderline T waves, diffuse leads",
				"BTI - Borderline T waves, inferior leads",
				"BTL - Borderline T waves, lateral leads",
				"CWAAN - Also consistent with anterior aneurysm (old infarct)",
				"DTOX - Consider digitalis toxicity",
				"EAR - Ectopic atrial rhythm, rate ***",
				"ETRAN - Early precordial R/S transition",
				"FR - Further repolarization abnormality since the previous record",
				"FST - Further ST abnormality since the previous record",
				"FT - Further T wave abnormality since the previous record",
				"GOAVB - Greater degree of A-V block than in previous record",
				"HPOK - Consider hypokalemia",
				"HYPRK - Consider hyperkalemia",
				"IIA - Inferior infarct, acute",
				"IIO - Inferior infarct, old",
				"IIPR - Inferior infarct, possibly recent",
				"IIQ - Inferior infarct, age indeterminate",
				"IIR - Inferior infarct, recent",
				"ILBBB - Incomplete left bundle branch block",
				"ILIA - Inferolateral infarct, acute",
				"ILIO - Inferolateral infarct, old",
				"ILIQ - Inferolateral infarct, age indeterminate",
				"ILIR - Inferolateral infarct, recent",
				"INDAX - Indeterminate QRS axis",
				"INJA - Injury (probable acute infarct), anterior",
				"INJAL - Injury (probable acute infarct), anterolateral",
				"INJAS - Injury (probable acute infarct), anteroseptal",
				"INJI - Injury (probable acute infarct), inferior",
				"INJL - Injury (probable acute infarct), lateral",
				"IRBBB - Incomplete right bundle branch block",
				"IRBLAD - Incomplete RBBB with left axis (left anterior fascicular block)",
				"IRBRAD - Incomplete RBBB with right axis (left posterior fascicular block)",
				"ISAVD - Isorhythmic (isochronic) A-V dissoc.",
				"IVCD - Intraventricular conduction delay",
				"JER - Junctional escape rhythm, rate ***",
				"JESC - Junctional escape complexes following pauses",
				"LAA - Left atrial abnormality",
				"LAD - Left axis deviation",
				"LAFB - Left anterior fascicular block",
				"LAVCD - Less A-V conduction delay than in previous record",
				"LAX - Leftward axis shift since the previous record",
				"LBBB - Left bundle branch block",
				"LBBBL - Left bundle branch block with left axis deviation",
				"LDAVB - Lesser degree of A-V block than in previous record",
				"LESMI - Infarct pattern is less evident than in the previous record",
				"LESVCD - Less intraventricular conduction delay than in previous record",
				"LESVO - Voltage is lower than in previous record",
				"LIA - Lateral infarct, acute",
				"LIO - Lateral infarct, old",
				"LIQ - Lateral infarct, age indeterminate",
				"LIR - Lateral infarct, recent",
				"LPFB - Left posterior fascicular block",
				"LPLACE - Changes since the previous record may reflect altered lead placement",
				"LQT - Prolonged Q-T interval",
				"LQTANT - Prolonged Q-T interval consistent with antiarrhythmic drug effect",
				"LTRAN - Late precordial R/S transition",
				"LVH - Left ventricular hypertrophy",
				"LVHLL - Limb lead voltage suggests left ventricular hypertrophy",
				"LVHPL - High precordial lead voltage suggests left ventricular hypertrophy",
				"LVHR - Left ventricular hypertrophy with secondary repolarization abnormality",
				"LVOF - Low voltage, frontal leads",
				"LVOLT - Low voltage throughout",
				"MAPC - Multiple atrial premature complexes",
				"MAT - Multifocal atrial tachycardia, mean rate ***",
				"MAVCD - More A-V conduction delay than in previous record",
				"MOB2 - Mobitz type II second degree A-V block, A-rate ***, V-rate ***",
				"MORAVCD - More atrioventricular conduction delay than in previous record",
				"MORVO - Voltage is higher than in the previous record",
				"MSTD - Minimal ST depression",
				"MVPC - Multiple ventricular premature complexes",
				"NCAPC - Some atrial premature complexes are nonconducted",
				"NOAA - The atrial abnormality seen in the previous record is now gone",
				"NOAF - Atrial fibrillation has reverted to normal rhythm since previous record",
				"NOAFL - Atrial flutter has reverted to normal rhythm since the previous record",
				"NOAPC - APCs have disappeared since the previous record",
				"NOLBBB - LBBB pattern present in the previous record has disappeared",
				"NOMI - The infarct pattern in the previous record is no longer evident",
				"NORBBB,12,RBBB pattern present in the previous record has disappeared",
				"NORRHY - Reversion to normal rhythm since the previous record",
				"NOVPC - VPCs have disappeared since the previous record",
				"NPR - No previous record available for comparison",
				"NR - Normal Record",
				"NSC - No significant changes since the previous record of mm/dd/yy",
				"NSR - Normal sinus rhythm, rate ***",
				"NUAA - The atrial abnormality is new since the previous record",
				"NUAF - Atrial fibrillation has developed since the previous record",
				"NUAFL - Atrial flutter has developed since the previous record",
				"NUAPC - Atrial premature complexes are new since the previous record",
				"NUARRY - New arrhythmia since the previous record",
				"NUBBB - Bundle branch block pattern is new since the previous record",
				"NUMI - The infarct pattern is new since the previous record",
				"NUR - New repolarization abnormality since the previous record",
				"NUST - New ST abnormality since the previous record",
				"NUT - New T wave abnormality since the previous record",
				"NUVCD - VCD is new since the previous record",
				"NUVPC - Appearance of ventricular premature complexes since the previous record",
				"OAPACE - Occasional atrial-paced complexes",
				"OASVPC - Occasional atrial-sensed ventricular paced complexes",
				"OAVDPC - Occasional A-V dual-paced complexes",
				"ONSC - Otherwise no significant change",
				"OVPACE - Occasional ventricular-paced complexes",
				"PACENC - Failure of appropriate capture is present",
				"PACENO - Paced rhythm is absent since the previous record",
				"PACENS - Failure of appropriate sensing is present",
				"PACENU - Paced rhythm is new since the previous record",
				"PAPACE - Predominantly atrial-paced rhythm, rate ***",
				"PASVPR - Predominantly atrial-sensed ventricular-paced rhythm, rate ***",
				"PAVDPR - Predominantly atrioventricular dual paced rhythm, rate ***",
				"PFC - Pacemaker fusion complexes are present",
				"PIA - Posterior infarct, acute",
				"PIQ,14,Posterior infarct, age indeterminate",
				"PUNC - Pauses in rhythm of uncertain mechanism",
				"PUW - Prominent U waves",
				"PVPACE - Predominantly ventricular-paced rhythm, rate ***",
				"RAA - Right atrial abnormality",
				"RAD - Right axis deviation",
				"RAX - Rightward axis shift since the previous record",
				"RBBB - Right bundle branch block",
				"RBLAD - RBBB with left axis (left anterior fascicular block)",
				"RBRAD - RBBB with right axis (left posterior fascicular block)",
				"RCWANT - Repolarization abnorm. consistent with antiarrhythmic drug effect",
				"REVL - Arm leads are reversed",
				"REVN - Reversion to normal ECG since the previous record",
				"RFAST - Rate is faster than in the previous record",
				"RI - Repol. abnorm., suggests ischemia",
				"RIA - Repolarization abnorm., suggests ischemia, anterior leads",
				"RIAL - Repolarization abnorm., suggests ischemia, anterolateral leads",
				"RID - Repolarization abnorm., suggests ischemia, diffuse leads",
				"RII - Repolarization abnorm., suggests ischemia, inferior leads",
				"RIL - Repolarization abnorm., suggests ischemia, lateral leads",
				"RNA - Repolarization abnormality, nonspecific, anterior leads",
				"RNAL - Repolarization abnormality, nonspecific, anterolateral leads",
				"RND - Repolarization abnormality, nonspecific, diffuse leads",
				"RNI - Repolarization abnormality, nonspecific, inferior leads",
				"RNL - Repolarization abnormality, nonspecific, lateral leads",
				"RNO - Repolarization abnorm. reverted to normal since the previous record",
				"RPN - Repolarization abnorm. has reverted partly to normal since the prev. record",
				"RSD - Repolarization abnormality, suggests digitalis effect",
				"RSLOW - Rate is slower than in the previous record",
				"RVH - Right ventricular hypertrophy",
				"RVHR - Right ventricular hypertrophy with secondary repolarization abnormality",
				"RVR - Rapid ventricular rate",
				"SA - Sinus arrhythmia, mean rate ***",
				"SAAPC - Sinus arrhythmia and/or APCs, rate varies from *** to ***",
				"SB - Sinus bradycardia, rate ***",
				"SPR - Short P-R interval",
				"SPSAB - Sinus pauses, consistent with sino-atrial exit block",
				"SPUNC - Sinus pauses of uncertain mechanism",
				"SR - Sinus rhythm, rate ***",
				"ST - Sinus tachycardia, rate ***",
				"STDIA - ST depression, suggests ischemia, anterior leads",
				"STDIAL - ST depression, suggests ischemia, anterolateral leads",
				"STDID - ST depression, suggests ischemia, diffuse leads",
				"STDII - ST depression, suggests ischemia, inferior leads",
				"STDIL - ST depression, suggests ischemia, lateral leads",
				"STDN - ST depression, nonspecific",
				"STDNA - ST depression, nonspecific, anterior leads",
				"STDNAL - ST depression, nonspecific, anterolateral leads",
				"STDND - ST depression, nonspecific, diffuse leads",
				"STDNI - ST depression, nonspecific, inferior leads",
				"STDNL - ST depression, nonspecific, lateral leads",
				"STDPRR - ST depression, probably rate related",
				"STECWP - ST elevation, consistent with acute pericarditis",
				"STEPN - ST elevation, probably normal early repolarization variant",
				"STESP - ST elevation, suggests acute pericarditis",
				"STNO - ST abnormality has reverted to normal since previous record",
				"STPN - ST abnormality has reverted partly to normal since the previous record",
				"SVT - Supraventricular tachycardia mechanism uncertain, rate ***",
				"SVTAFL - SVT, consider atrial flutter with 2:1 ratio, A-rate ***, V-rate ***",
				"TIA - Abnormal T waves, suggest ischemia, anterior leads",
				"TIAL - Abnormal T waves, suggest ischemia, anterolateral leads",
				"TID - Abnormal T waves, suggest ischemia, diffuse leads",
				"TII - Abnormal T waves, suggest ischemia, inferior leads",
				"TIL - Abnormal T waves, suggest ischemia, lateral leads",
				"TNA - Abnormal T waves, nonspecific, anterior leads",
				"TNAL - Abnormal T waves, nonspecific, anterolateral leads",
				"TND - Abnormal T waves, nonspecific, diffuse leads",
				"TNI - Abnormal T waves, nonspecific, inferior leads",
				"TNL - Abnormal T waves, nonspecific, lateral leads",
				"TNO - T wave abnormality has reverted to normal since the previous record",
				"TPN - T waves have reverted partly to normal since the previous record",
				"ULN - Upper level normal",
				"URAF - Underlying atrial rhythm is atrial fib.",
				"VBIG - Sinus rhythm with VPCs in a bigeminal pattern, mean V-rate ***",
				"VF - Ventricular fibrillation",
				"VPACE - Ventricular-paced rhythm, rate ***",
				"VPC - Ventricular premature complex",
				"VS - Wide-complex tachycardia, ? vent., ?SV with aberrancy, rate ***",
				"VT - Ventricular tachycardia, rate ***",
				"WENCK - Second degree A-V block (Wenckebach), V-rate ***",
				"WPW - Wolff-Parkinson-White pattern",
				"WPWA - Wolff-Parkinson-White pattern, type A (left-sided)",
				"WPWB - Wolff-Parkinson-White pattern, type B (right-sided)",
				};

			// The entries are appended, not substituted, so a second call would duplicate every
			// one; the constructor calls this once.
			for (int i = 0; i < strInterpretation.Length; i++)
			{
				m_QuickEditStatementsList.Add(strInterpretation[i]);
			}
        }

        /// <summary>
        /// Prints the current report through the CDIntfEx virtual printer into sFileName and
        /// chooses the output format from the extension. Any step that throws makes it show the
        /// message and return false; otherwise it returns true. The public callers have already
        /// checked that a report exists.
        /// </summary>
        private bool ExportStressReport(string sFileName, long resolution, long compression)
        {
            ReportPagesInfo rPages = new ReportPagesInfo();
            rPages.ReportPages = m_StressConfig.SelectedProfile.ReportPages;

            StressPrintDocument prnDocument = new StressPrintDocument(m_StressReport, this, rPages);

            // The driver object is created outside the try block so the catch block can still
            // restore the default printer through it.
            ICDIntfEx CDIntfEx = new CDIntfExClass();

            try
            {
                // The export printer is initialized, enabled with its licence values and given the
                // target file name. It is then made the system default, so the print document,
                // which gets no printer name here, prints to it.
                CDIntfEx.DriverInit(DORDEREXAmyuni.PrinterName);
                CDIntfEx.EnablePrinter(DORDEREXAmyuni.Licensee, DORDEREXAmyuni.KeyCode);
                CDIntfEx.DefaultFileName = sFileName;
                CDIntfEx.SetDefaultPrinter();

                // The extension is compared upper-cased, so ".jpg", ".Jpeg" and ".JPG" all select
                // the JPEG branch.
                string sExt = Path.GetExtension(sFileName.ToUpper());
                // Starting option bits for the output file name; the JPEG branch and the last
                // branch each add a bit.
                long FileNameOptions = 3;

                if (".JPG" == sExt || ".JPEG" == sExt)
                {
                    CDIntfEx.SetPrinterParamInt("JPEG Resolution", (int)resolution);
                    CDIntfEx.SetPrinterParamInt("JPEG Compression", (int)compression);
                    CDIntfEx.SetPrinterParamInt("TIFF Options",0);
                    CDIntfEx.JPEGCompression = true;
                    CDIntfEx.ImageOptions = 2; // JPEG format
                    FileNameOptions |= 0x10000000; //FILENAMEOPTIONSEX_SINGLE_PAGE_OUTPUT
                }
                else if (".TIF" == sExt || ".TIFF" == sExt)
                {
                    // TIFF output uses the caller's resolution. The compression argument is not
                    // used on this branch.
                    CDIntfEx.SetPrinterParamInt("TIFF Resolution", (int)resolution);
                    CDIntfEx.SetPrinterParamInt("TIFF Options", 26);
                }
                else
                {
                    // Any extension other than JPEG or TIFF, including .pdf, takes this branch.
                    FileNameOptions |= 0x80000000; // FILENAMEOPTIONSEX_EMBED_PROGRESS
                    CDIntfEx.ImageOptions = 3; // TIFF format
                }

                CDIntfEx.SimPostscript = false;
                CDIntfEx.SetDefaultConfigEx();
                CDIntfEx.FileNameOptionsEx = (int)FileNameOptions;
                //标准的进度对话框：
                StandardPrintController statusPrint = new StandardPrintController();
                // A progress dialog titled "Generating Report File" wraps the standard controller
                // while pages are sent to the driver.
                prnDocument.PrintController = new PrintControllerWithStatusDialog(statusPrint, "Generating Report File");
                prnDocument.Print();
                
                // After printing, the file-name options are cleared and the previous default
                // printer is restored. The catch block also restores the printer, so a failed
                // export does not leave the virtual printer as the default.
                CDIntfEx.FileNameOptions = 0;
                CDIntfEx.RestoreDefaultPrinter();
            }
            catch (System.Exception e)
            {
                CDIntfEx.RestoreDefaultPrinter();
                //handle error
                GenFunc.ShowMessage(e.Message);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same driver setup as ExportStressReport, except that the comparison form prints to the
        /// export printer by name and the system default printer is never changed. The count check
        /// repeats the public methods' guard but returns false instead of throwing.
        /// </summary>
        private bool ExportSerialCompareReport(StringCollection Reports, string sFileName, long resolution, long compression)
        {
            if (Reports.Count < 2 || Reports.Count > 4)
            {
                return false;
            }

            try
            {
                ICDIntfEx CDIntfEx = new CDIntfExClass();
                CDIntfEx.DriverInit(DORDEREXAmyuni.PrinterName);
                CDIntfEx.EnablePrinter(DORDEREXAmyuni.Licensee, DORDEREXAmyuni.KeyCode);
                CDIntfEx.DefaultFileName = sFileName;
                
                string sExt = Path.GetExtension(sFileName.ToUpper());
                long FileNameOptions = 3;

                if (".JPG" == sExt || ".JPEG" == sExt)
                {
                    CDIntfEx.SetPrinterParamInt("JPEG Resolution", (int)resolution);
                    CDIntfEx.SetPrinterParamInt("JPEG Compression", (int)compression);
                    CDIntfEx.SetPrinterParamInt("TIFF Options",0);
                    CDIntfEx.JPEGCompression = true;
                    CDIntfEx.ImageOptions = 2; // JPEG format
                    FileNameOptions |= 0x10000000; //FILENAMEOPTIONSEX_SINGLE_PAGE_OUTPUT
                }
                else if (".TIF" == sExt || ".TIFF" == sExt)
                {
                    CDIntfEx.SetPrinterParamInt("TIFF Resolution", (int)resolution);
                    CDIntfEx.SetPrinterParamInt("TIFF Options", 26);
                }
                else
                {
                    // The bits added here differ from the single-report export's last branch.
                    FileNameOptions |= 0x80008000;
                }


                CDIntfEx.SimPostscript = false;
                CDIntfEx.FileNameOptionsEx = (int)FileNameOptions;

                // A new comparison form is built from the report paths. CreatePrnDocForExport
                // targets the export printer, and setting ShowPrintDlg to false keeps a print
                // dialog from appearing before PrintReport.
                SerialComparisonForm sfComparison = new SerialComparisonForm(Reports, this);

                sfComparison.CreatePrnDocForExport(DORDEREXAmyuni.PrinterName);
                sfComparison.ShowPrintDlg = false;
                sfComparison.PrintReport();
                // FileNameOptions is reset only when printing returns normally. On an error the
                // message is shown and false is returned.
                CDIntfEx.FileNameOptions = 0;
            }
            catch (System.Exception e)
            {
                GenFunc.ShowMessage(e.Message);
                return false;
            }


            return true;
        }

        #endregion

        #region ORU Properties

        /// <summary>
        /// The ORU accessors share one pattern. With no report loaded they throw an Exception built
        /// from the localized CannotGetStressReport format and the item's label. Otherwise they
        /// return a value from the report's TestSummary.
        /// </summary>
        public short PreExerciseHR
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExerciseHr")));
                }
                return m_StressReport.TestSummary.PreExerHR;
            }
        }

        public short MaxHR
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("MaxHr")));
                }
                return m_StressReport.TestSummary.MaxHR;
            }
        }

        /// <summary>
        /// Returns an empty string when MaxHR is not positive. Otherwise it formats the phase name
        /// and the time split by 60; with integer seconds, 135 gives 2 and 15.
        /// </summary>
        public string MaxHRPhaseTime
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("MaxHr") + " " + GenFunc.LoadString("PhaseTime")));
                }
                string sRet;
                if (m_StressReport.TestSummary.MaxHR > 0)
                {
                    sRet = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"), 
                        GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxHRPhase),
                        m_StressReport.TestSummary.MaxHRTime / 60,
                        m_StressReport.TestSummary.MaxHRTime % 60);
                }
                else
                {
                    sRet = string.Empty;
                }
                return sRet;
            }
        }

        /// <summary>
        /// Read from the summary's TargetHR field.
        /// </summary>
        public short MPHR
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("MPHR")));
                }
                return m_StressReport.TestSummary.TargetHR;
            }
        }

        /// <summary>
        /// Read from the summary's PercentTargetHR field.
        /// </summary>
        public short PercentMPHR
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PercentMPHR")));
                }
                return m_StressReport.TestSummary.PercentTargetHR;
            }
        }

        /// <summary>
        /// The recovery values are returned as stored, with no conversion or sentinel check.
        /// </summary>
        public short RecoveryHR
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("RecoveryHr")));
                }
                return m_StressReport.TestSummary.RecoveryHR;
            }
        }

        public short RecoveryHRTime
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("RecoveryHrTime")));
                }
                return m_StressReport.TestSummary.RecoveryHRTime;
            }
        }

        public short RecoveryHRDelta
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("RecoveryHrDelta")));
                }
                return m_StressReport.TestSummary.RecoveryHRDelta;
            }
        }

        /// <summary>
        /// Returned as stored as a short; TargetMETS and PercentTargetMETS below read their fields
        /// the same way.
        /// </summary>
        public short MaxMETS
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " +GenFunc.LoadString("METS")));
                }
                return m_StressReport.TestSummary.MaxMets;
            }
        }

        public short TargetMETS
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Target") + " " + GenFunc.LoadString("METS")));
                }
                return m_StressReport.TestSummary.TargetMets;
            }
        }

        public short PercentTargetMETS
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PercentTarget") + " " + GenFunc.LoadString("METS")));
                }
                return m_StressReport.TestSummary.PercentTargetMets;
            }
        }

        /// <summary>
        /// The stored lead index is cast to int and passed, with the test's Standard12Lead flag, to
        /// GenFunc.GetLeadLabel, which produces the returned label.
        /// </summary>
        public string WorstSTLead
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("WorstSTLead")));
                }
                return GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.MaxSTLead, m_StressReport.TestData.Standard12Lead);
            }
        }

        /// <summary>
        /// Same label lookup as WorstSTLead, applied to the second-highest ST lead.
        /// </summary>
        public string SecondWorstSTLead
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("SecondWorstSTLead")));
                }
                return GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.SecondMaxSTLead, m_StressReport.TestData.Standard12Lead);
            }
        }

        public string ThirdWorstSTLead
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("ThirdWorstSTLead")));
                }
                return GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.ThirdMaxSTLead, m_StressReport.TestData.Standard12Lead);
            }
        }

        /// <summary>
        /// Uses the mm format with the stored level when the selected profile's LevelInMM is set.
        /// Otherwise it divides by 10 for the mV format, so a stored 1.5 is shown as 0.15. The unit
        /// comes from the current configuration, not from the report.
        /// </summary>
        public string PreExerciseSTLevel
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExercise") + " " + GenFunc.LoadString("STLevel")));
                }
                string sRet;
                if (m_StressConfig.SelectedProfile.StSettings.LevelInMM == true)
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMMFormat"), m_StressReport.TestSummary.PreSTLevel);
                }
                else
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMvFormat"), m_StressReport.TestSummary.PreSTLevel / 10f);
                }
                return sRet;
            }
        }

        /// <summary>
        /// A MaxSTLevel of float.MaxValue is treated as no value and shown as 0 in either unit.
        /// Other values follow the same mm or divide-by-10 mV rule as PreExerciseSTLevel.
        /// </summary>
        public string MaxSTLevel
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("STLevel")));
                }
                string sRet;
                if (m_StressConfig.SelectedProfile.StSettings.LevelInMM == true)
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMMFormat"), m_StressReport.TestSummary.MaxSTLevel != float.MaxValue ? m_StressReport.TestSummary.MaxSTLevel : 0f);
                }
                else
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMvFormat"), m_StressReport.TestSummary.MaxSTLevel != float.MaxValue ? m_StressReport.TestSummary.MaxSTLevel / 10f : 0f);
                }
                return sRet;
            }
        }

        /// <summary>
        /// Returns an empty string when MaxSTLevel holds float.MaxValue. Otherwise it returns the
        /// phase name plus the time split into quotient and remainder by 60.
        /// </summary>
        public string MaxSTLevelPhaseTime
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("STLevel") + " " + GenFunc.LoadString("PhaseTime")));
                }
				string sRet;
                if (m_StressReport.TestSummary.MaxSTLevel != float.MaxValue)
                {
                    sRet = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
                        GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxSTLevelPhase),
                        m_StressReport.TestSummary.MaxSTLevelTime / 60,
                        m_StressReport.TestSummary.MaxSTLevelTime % 60);
                }
                else
                {
                    sRet = string.Empty;
                }
                return sRet;
            }
        }

        /// <summary>
        /// Same float.MaxValue rule and unit choice as MaxSTLevel, applied to STLevelChange.
        /// </summary>
        public string STLevelChange
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("STLevel") + " " + GenFunc.LoadString("Change")));
                }
                string sRet;

                if (m_StressConfig.SelectedProfile.StSettings.LevelInMM == true)
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMMFormat"), m_StressReport.TestSummary.STLevelChange != float.MaxValue ? m_StressReport.TestSummary.STLevelChange : 0f);
                }
                else
                {
                    sRet = string.Format(GenFunc.LoadString("STLevelMvFormat"), m_StressReport.TestSummary.STLevelChange != float.MaxValue ? m_StressReport.TestSummary.STLevelChange / 10f : 0f);
                }
                return sRet;
            }
        }

        /// <summary>
        /// When SlopeInMvPerSec is set, the stored value goes into the mV/s format; otherwise it is
        /// multiplied by 10 for the mm/s format, so 0.2 becomes 2.
        /// </summary>
        public string PreExerciseSTSlope
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExercise") + " " + GenFunc.LoadString("STSlope")));
                }
                string sRet;
                if (m_StressConfig.SelectedProfile.StSettings.SlopeInMvPerSec == true)
                {
                    sRet = string.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), m_StressReport.TestSummary.PreSTSlope);
                }
                else
                {
                    sRet = string.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), m_StressReport.TestSummary.PreSTSlope * 10);
                }
                return sRet;
            }
        }

        /// <summary>
        /// Uses the at-maximum-ST-level format strings, with the same multiply-by-10 rule for mm/s.
        /// </summary>
        public string MaxSTSlope
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("STSlope")));
                }
                string sRet;
                if (m_StressConfig.SelectedProfile.StSettings.SlopeInMvPerSec == true)
                {
					sRet = string.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMvPerSec"), m_StressReport.TestSummary.MaxSTSlope);
                }
                else
                {
					sRet = string.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMmPerSec"), m_StressReport.TestSummary.MaxSTSlope * 10);
                }
                return sRet;
            }
        }

        /// <summary>
        /// Same unit rule as PreExerciseSTSlope, applied to STSlopeChange.
        /// </summary>
        public string STSlopeChange
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("STSlope") + " " + GenFunc.LoadString("Change")));
                }
                string sRet;
                if (m_StressConfig.SelectedProfile.StSettings.SlopeInMvPerSec == true)
                {
                    sRet = string.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), m_StressReport.TestSummary.STSlopeChange);
                }
                else
                {
                    sRet = string.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), m_StressReport.TestSummary.STSlopeChange * 10);
                }
                return sRet;
            }
        }

        /// <summary>
        /// Blood-pressure values are returned as stored.
        /// </summary>
        public short PreExerciseSystolic
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExercise") + " " + GenFunc.LoadString("Systolic")));
                }
                return m_StressReport.TestSummary.PreExerSys;
            }
        }

        public short PreExerciseDiastolic
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExercise") + " " + GenFunc.LoadString("Diastolic")));
                }
                return m_StressReport.TestSummary.PreExerDia;
            }
        }

        public short MaxSystolic
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("Systolic")));
                }
                return m_StressReport.TestSummary.MaxSys;
            }
        }

        public short MaxDiastolic
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("Diastolic")));
                }
                return m_StressReport.TestSummary.MaxDia;
            }
        }

        /// <summary>
        /// Returns an empty string when MaxSys is not positive. Otherwise it returns the phase name
        /// and the time taken from MaxSysPhase and MaxSysTime.
        /// </summary>
        public string MaxSystolicPhaseTime
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("Systolic") + " " + GenFunc.LoadString("PhaseTime")));
                }
                string sRet;
                if (m_StressReport.TestSummary.MaxSys > 0)
                {

                    sRet = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
                        GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxSysPhase),
                        m_StressReport.TestSummary.MaxSysTime / 60,
                        m_StressReport.TestSummary.MaxSysTime % 60);
                }
                else
                {
                    sRet = string.Empty;
                }
                return sRet;
            }
        }

        /// <summary>
        /// Double-product values come straight from TestSummary.
        /// </summary>
        public short PreExerciseDP
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PreExercise") + " " + GenFunc.LoadString("DP")));
                }
                return m_StressReport.TestSummary.PreExerDP;
            }
        }

        public short MaxDP
        {
            get
            {
                if (null == m_StressReport)
                {
				    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("DP")));
                }
                return m_StressReport.TestSummary.MaxDP;
            }
        }

        /// <summary>
        /// Returns an empty string when MaxDP is not positive. Otherwise it formats the phase and
        /// time from MaxDPPhase and MaxDPTime.
        /// </summary>
        public string MaxDPPhaseTime
        {
            get
            {
                if (null == m_StressReport)
                {
					throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("Maximum") + " " + GenFunc.LoadString("DP") + " " + GenFunc.LoadString("PhaseTime")));
                }
                string sRet;
                if (m_StressReport.TestSummary.MaxDP > 0)
                {
                    sRet = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
                        GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxDPPhase),
                        m_StressReport.TestSummary.MaxDPTime / 60,
                        m_StressReport.TestSummary.MaxDPTime % 60);
                }
                else
                {
                    sRet = string.Empty;
                }
                return sRet;
            }
        }

        /// <summary>
        /// The error label for this value is the per-minute VE count.
        /// </summary>
        public short MaxVECount
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("MaxVeCountPerMin")));
                }
                return m_StressReport.TestSummary.MaxVECount;
            }
        }

        /// <summary>
        /// Returns an empty string when MaxVECount is not positive. Otherwise the phase comes from
        /// MaxVECountPhase and the time from MaxVETime.
        /// </summary>
        public string MaxVECountPhaseTime
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("MaxVeCountPerMin") + " " + GenFunc.LoadString("PhaseTime")));
                }
                string sRet;
                if (m_StressReport.TestSummary.MaxVECount > 0)
                {
                    sRet = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
                        GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxVECountPhase),
                        m_StressReport.TestSummary.MaxVETime / 60,
                        m_StressReport.TestSummary.MaxVETime % 60);
                }
                else
                {
                    sRet = string.Empty;
                }
                return sRet;
            }
        }

        /// <summary>
        /// Returned as the stored short, with no unit conversion.
        /// </summary>
        public short ExerciseTime
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("ExerciseTime")));
                }
                return m_StressReport.TestSummary.ExerciseTime;
            }
        }

        /// <summary>
        /// GenFunc.GetBorgScaleString builds the text from the stored score together with the
        /// Borg10PointScale flag.
        /// </summary>
        public string BorgScale
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("BorgScale")));
                }

                return GenFunc.GetBorgScaleString(m_StressReport.TestSummary.BorgScale, m_StressReport.TestSummary.Borg10PointScale);
            }
        }
        #endregion

        #region ORC Properties

        /// <summary>
        /// The ORC accessors read TestData and, like the ORU group, throw when no report is loaded.
        /// Some of them trim trailing colons and spaces from the label before it goes into the
        /// message.
        /// </summary>
        public DateTime TestDate
        {
            get
            {
                if (null == m_StressReport)
                {
                    char[] charsToTrim = { ':', ' ' };
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("TestDate").TrimEnd(charsToTrim)));
                }

                return m_StressReport.TestData.TestDate;
            }
        }

        public string TestType
        {
            get
            {
                if (null == m_StressReport)
                {
                    char[] charsToTrim = { ':', ' ' };
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("TestType").TrimEnd(charsToTrim)));
                }
                // The value is formatted with the general "g" format specifier.
                return m_StressReport.TestData.TestType.ToString("g");
            }
        }
        public string Protocol
        {
            get
            {
                if (null == m_StressReport)
                {
                    char[] charsToTrim = { ':', ' ' };
                    string sFormat = GenFunc.LoadString("CannotGetStressReport");

                    throw new System.Exception(String.Format(sFormat, GenFunc.LoadString("Protocol").TrimEnd(charsToTrim)));
                }

                return m_StressReport.TestData.Protocol;
            }
        }

        /// <summary>
        /// Medication and dose strings are returned as stored in TestData.
        /// </summary>
        public string PharmMedication
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("PharmMedication")));
                }
                return m_StressReport.TestData.PharmMedication;
            }
        }

        public string DoseUnits
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("DoseUnits")));
                }
                return m_StressReport.TestData.DoseUnits;

            }
        }

        public string ReasonForTermination
        {
            get
            {
                if (null == m_StressReport)
                {
                    throw new System.Exception(string.Format(GenFunc.LoadString("CannotGetStressReport"), GenFunc.LoadString("ReasonTerminate")));
                }

                // Joins the termination reasons with ", " by appending the separator after each
                // reason and then removing the final one. Reasons A and B give "A, B, " and then
                // "A, B"; no reasons give an empty string.
                string reasonStr = "";
                StringCollection ReasonTermination = m_StressReport.TestSummary.Reasons;
                if (ReasonTermination.Count > 0)
                {
                    string pattern = ", ";
                    foreach (string strReason in m_StressReport.TestSummary.Reasons)
                    {
                        reasonStr += strReason + pattern;
                    }
                    reasonStr = reasonStr.Remove(reasonStr.Length - pattern.Length);
                }
                return reasonStr;
            }
        }

        #endregion

        #region Custom binder to correct assembly version

        /// <summary>
        /// Resolves the type names read from the configuration file in InitStressConfig, rewriting
        /// a matching assembly identity to the current assembly before the type is looked up.
        /// </summary>
        sealed class StressDeserializationBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type deserializedType = null;

                string stressAssemblyName;
                stressAssemblyName = Assembly.GetExecutingAssembly().FullName;

                // Any part of the assembly name or type name that matches this pattern is replaced
                // by the executing assembly's full name, so types stored under the matched
                // identity are looked up in this assembly.
                Regex hack = new Regex("SyroNia, Version=*.*.*.*, Culture=neutral, PublicKeyToken=b8d8019cc908c687");

                /// fix the assembly information BEFORE it gets used
                assemblyName = hack.Replace(assemblyName, stressAssemblyName);
                typeName = hack.Replace(typeName, stressAssemblyName);

                // Type.GetType returns null when the combined name cannot be resolved, and that
                // null is handed back to the formatter unchanged.
                deserializedType = Type.GetType(string.Format("{0}, {1}",
                                        typeName, assemblyName));

                return deserializedType;
            }
        }

        #endregion
        
    } // end of class declaration

} // end of 'DORDEREX.Stress' namespace declaration
