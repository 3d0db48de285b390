/*
 * Checks that the MSMQ service is installed and running, installing or starting it when needed,
 * through a state machine that advances one step per timer tick and reports each step in the
 * status label. The constructor with arguments sets the show and force flags. Load closes the form
 * early unless forced or the database reports auditing enabled, and Activated hides the form
 * unless /Show was given. Each tick reads m_progress, calls into the MSMQ helper, updates the
 * label and picks the next state, until Done leads to Exit and the form closes.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.ServiceProcess;
using GalraNo.iFX.OSHelpers;
using GalraNo.Data;
using GalraNo.Core;

namespace MSMQInstaller
{
    public partial class frmMSMQInstaller : Form
    {
        /// <summary>
        /// States of the tick-driven sequence; the switch in timProgress_Tick matches by name, so
        /// member order does not set the path, which runs Initializing, IsMSMQInstalled, then
        /// either IsMSMQRunning or StartMSMQInstall.
        /// </summary>
        private enum Progress
        {
            Initializing,
            IsMSMQRunning,
            IsMSMQInstalled,
            StartMSMQInstall,
            InstallingMSMQ,
            StartingMSMQ,
            Done,
            Exit,
        }

        /// <summary>
        /// Both flags stay false when the parameterless constructor runs, so without arguments the
        /// form is hidden on activation and closes on load unless auditing is enabled.
        /// </summary>
        private bool m_showUI = false;
        private bool m_forceInstall = false;
        private Progress m_progress = Progress.Initializing;
        private string m_operatingSystem = String.Empty;
        private bool m_running = false;
        private bool m_installed = false;
        /// <summary>
        /// Moment the service was first seen in StartPending, stored as a TimeSpan built from
        /// DateTime.Now.Ticks; Zero means it has not been seen yet.
        /// </summary>
        private TimeSpan m_startPending = TimeSpan.Zero;

        public frmMSMQInstaller()
        {
            InitializeComponent();
        }
        public frmMSMQInstaller(string[] args)
        {
            InitializeComponent();

            m_showUI = CheckCommand(args, "/Show");
            m_forceInstall = CheckCommand(args, "/ForceInstall");
        }

        /// <summary>
        /// Exact match ignoring case, so "/show" matches "/Show" but "/Show2" does not; an empty
        /// array gives false.
        /// </summary>
        private bool CheckCommand(string[] args, string commandToCheck)
        {
            bool retValue = false;

            foreach (string command in args)
            {
                if (String.Equals(command, commandToCheck, StringComparison.InvariantCultureIgnoreCase))
                {
                    retValue = true;
                    break;
                }
            }

            return retValue;
        }

        private void timProgress_Tick(object sender, EventArgs e)
        {
            switch (m_progress)
            {
                case Progress.Initializing:
                    m_operatingSystem = WindowsOSInformation.GetOSName();
                    lblStatus.Text = "<" + m_operatingSystem + "> Checking MSMQ...";
                    m_progress = Progress.IsMSMQInstalled;

                    break;

                case Progress.IsMSMQRunning:
                    if (GalraNo.iFX.OSHelpers.MSMQInstaller.MSMQServiceStatus() == ServiceControllerStatus.Running)
                    {
                        m_progress = Progress.Done;
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is ready";
                    }
                    else if (GalraNo.iFX.OSHelpers.MSMQInstaller.MSMQServiceStatus() == ServiceControllerStatus.StartPending)
                    {
                        // The first StartPending tick only records the time; later ticks wait
                        // while under 30 seconds have passed, so with the 1000 ms timer about 30
                        // ticks show "starting" before the run ends as stuck.
                        if (m_startPending == TimeSpan.Zero)
                        {
                            m_startPending = new TimeSpan(System.DateTime.Now.Ticks);
                        }
                        else if (new TimeSpan(System.DateTime.Now.Ticks).Subtract(m_startPending) < new TimeSpan(0, 0, 30))
                        {
                            lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is starting";
                        }
                        else
                        {
                            m_progress = Progress.Done;
                            lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is stuck starting";
                        }
                    }
                    else
                    {
                        // Any other status, such as Stopped, moves to an explicit start attempt on
                        // the next tick.
                        m_progress = Progress.StartingMSMQ;
                        lblStatus.Text = "<" + m_operatingSystem + "> Starting MSMQ...";
                    }
                    break;

                case Progress.IsMSMQInstalled:
                    if (GalraNo.iFX.OSHelpers.MSMQInstaller.IsMSMQInstalled())
                    {
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is installed...";
                        m_progress = Progress.IsMSMQRunning;
                    }
                    else
                    {
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is not installed...";
                        m_progress = Progress.StartMSMQInstall;
                    }
                    break;

                case Progress.StartMSMQInstall:
                    // A true result moves to polling InstallingMSMQ on later ticks rather than
                    // straight to the running check.
                    if (GalraNo.iFX.OSHelpers.MSMQInstaller.InstallMSMQ())
                    {
                        m_progress = Progress.InstallingMSMQ;
                        lblStatus.Text = "<" + m_operatingSystem + "> Installing MSMQ.";
                    }
                    else
                    {
                        m_progress = Progress.Done;
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ cannot be installed";
                    }
                    break;

                case Progress.InstallingMSMQ:
                    // While the helper reports an install in progress, each tick appends one dot;
                    // once it reports false, the service status is checked again.
                    if (GalraNo.iFX.OSHelpers.MSMQInstaller.InstallingMSMQ)
                    {
                        lblStatus.Text += '.';
                    }
                    else
                    {
                        m_progress = Progress.IsMSMQRunning;
                        lblStatus.Text = "<" + m_operatingSystem + "> Check MSMQ...";
                    }
                    break;

                case Progress.StartingMSMQ:
                    if (GalraNo.iFX.OSHelpers.MSMQInstaller.StartMSMQ())
                    {
                        m_progress = Progress.Done;
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is ready";
                    }
                    else
                    {
                        m_progress = Progress.Done;
                        lblStatus.Text = "<" + m_operatingSystem + "> MSMQ is installed but cannot start";
                    }
                    break;

                // Keeps the label that the last step set, so a failure message stays, and the form
                // closes one tick later.
                case Progress.Done:
                    m_progress = Progress.Exit;
                    break;

                case Progress.Exit:
                    Close();
                    break;

                default:
                    break;
            }
        }

        private void frmMSMQInstaller_Activated(object sender, EventArgs e)
        {
            // Runs on each activation, so the form stays hidden unless /Show was given.
            this.Visible = m_showUI;
        }

        private void frmMSMQInstaller_Load(object sender, EventArgs e)
        {
            // /ForceInstall skips the database check, so the install sequence runs regardless of
            // the audit setting; otherwise a false result closes the form.
            if (!m_forceInstall && !IsAdvancedAuditEnabled())
            {
                Close();
            }
        }

        /// <summary>
        /// Reads ng_audit_enabled_ind from the first row of sys_info; a connection that is not
        /// open, an empty table or a null value all give false.
        /// </summary>
        private bool IsAdvancedAuditEnabled()
        {
            bool retValue = false;

            using (DatabaseClient conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (conn.DBConnection.State == ConnectionState.Open)
                {
                    String strSelect = "SELECT ng_audit_enabled_ind FROM sys_info";
                    using (SmartDataTable dt = new SmartDataTable(strSelect, conn))
                    {
                        if (dt.Count > 0)
                        {
                            if (!((NGValue)dt[0]["ng_audit_enabled_ind"]).IsNull)
                            {
                                retValue = ((NGValue)dt[0]["ng_audit_enabled_ind"]).GetBoolean();
                            }
                            else
                            {
                                retValue = false;
                            }
                        }
                    }
                }
            }
            return retValue;
        }
    }
}
