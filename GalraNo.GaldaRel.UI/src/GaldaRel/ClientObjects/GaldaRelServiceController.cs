/*
 * Wraps one Windows service, on the local machine or a named host, in an object the UI can query
 * and drive. The constructor lists the host's services and keeps the ServiceController whose name
 * matches. When none matches, the controller stays null, every Can* property is false and Status
 * returns a fixed not-installed text. Start, Stop, Pause and Continue first check the matching
 * Can* property, then act, then finish through Refresh. Refresh compares the status text with the
 * last one seen and raises OnStateChanged with a GaldaRelServiceStateChangeArgs when it differs.
 * After construction, operations catch their failures and keep the message in LastErrorMessage
 * instead of throwing.
 */
using System;
using System.ServiceProcess;
using System.Net;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.ClientObjects
{
    #region Service Arguments

    /// <summary>
    /// Immutable pair of service name and state text that Refresh passes to OnStateChanged
    /// listeners. The state is a ServiceControllerStatus name such as Running, or the not-installed
    /// text from Status.
    /// </summary>
    public class GaldaRelServiceStateChangeArgs
    {
        string m_Name = null;
        string m_State = null;

        public GaldaRelServiceStateChangeArgs(string SvcName, string State)
        {
            m_Name = SvcName;
            m_State = State;
        }

        public string ServiceName
        {
            get { return m_Name; }
        }

        public string ServiceState
        {
            get { return m_State; }
        }

    }
    #endregion

    #region Service Controller Class

    public class GaldaRelServiceController
    {
        

        /// <summary>
        /// Set only by the constructor, together with m_Controller, so this is true exactly when
        /// m_Controller is non-null.
        /// </summary>
        private bool m_IsInstalled = false;
        string m_Name = null;
        string m_MachineName = null;
        string m_Description = null;
        /// <summary>
        /// Holds the status text seen at construction or at the last Refresh. It starts empty, so
        /// for a service that was not found, the first Refresh sees "SERVICE NOT INSTALLED" differ
        /// from it and raises one event.
        /// </summary>
        string m_LastState = String.Empty;
        ServiceController m_Controller = null;
        /// <summary>
        /// Holds the message of the most recent caught exception. A later success never clears it,
        /// so it may describe an older failure.
        /// </summary>
        string m_LastErrorMessage = String.Empty;
        bool m_IsRequired = false;
        string m_ProcessName = null;

        /// <summary>
        /// Refresh raises this with the controller as sender, on whatever thread called Refresh.
        /// </summary>
        public evtOnGaldaRelServiceStateChange OnStateChanged;   

        /// <summary>
        /// HostName must not be null, because it is trimmed. A blank or whitespace host means the
        /// local machine, and MachineName is then replaced by the local DNS host name, which Kill
        /// compares against. Listing services on an unreachable remote host can throw here, and the
        /// constructor does not catch it.
        /// </summary>
        public GaldaRelServiceController(string HostName, string ServiceName,
             string ProcessName, string Desc, bool IsReq)
        {
            m_Name = ServiceName;
            m_Description = Desc;
            m_IsInstalled = false;
            m_IsRequired = IsReq;
            m_MachineName = HostName;
            m_LastState = String.Empty;
            m_ProcessName = ProcessName;

            bool found = false;
            int i = 0;

            ServiceController[] services;
            
            //Start a remote ServiceController
            if(m_MachineName.Trim() == String.Empty)
            {
                //Local connection
                m_MachineName = Dns.GetHostName();
                services = ServiceController.GetServices();
            }
            else
            {
                //Remote connection
                services = ServiceController.GetServices(m_MachineName);
            }
            
            // Linear search that stops at the first match. Both names are upper-cased and trimmed
            // before comparing, so " MyService" matches "MYSERVICE". The status read on a match
            // seeds m_LastState, so the first Refresh raises no event unless the status has
            // changed since.
            while (!found && (i < services.Length))
            {
                //Try to find the service in the list
                Console.WriteLine(services[i].ServiceName);
                found = (services[i].ServiceName.ToUpper().Trim() == ServiceName.ToUpper().Trim());
                if (found)
                {
                    m_IsInstalled = true;
                    m_Controller = services[i];
                    m_LastState = services[i].Status.ToString();
                }
                else
                {
                    i++;
                }
            }

        }

        public bool IsInstalled
        {
            get{return m_IsInstalled;}
        }

        public string Name
        {
            get{return m_Name;}
        }

        public string MachineName
        {
            get{ return m_MachineName;}
        }

        public string Description
        {
            get{return m_Description;}
        }

        public string ProcessName
        {
            get { return m_ProcessName; }
        }

        public bool IsRequired
        {
            get{ return m_IsRequired ;}
        }

        public string LastErrorMessage
        {
            get{return m_LastErrorMessage;}
        }

        /// <summary>
        /// True only when the service accepts pause and continue and its status is Running. The
        /// status is the controller's cached value from its last refresh, not a live query.
        /// </summary>
        public bool CanPause
        {
            get
            {
                if(m_Controller == null)
                    return false;

                return (m_Controller.CanPauseAndContinue && 
                    (m_Controller.Status == System.ServiceProcess.ServiceControllerStatus.Running));
            }
        }

        /// <summary>
        /// True only for a cached status of Stopped. Services that are StopPending or Paused cannot
        /// be started through Start.
        /// </summary>
        public bool CanStart
        {
            get
            {
                if(m_Controller == null)
                    return false;
                return (m_Controller.Status == System.ServiceProcess.ServiceControllerStatus.Stopped);
            }
        }

        public bool CanStop
        {
            get
            {
                if(m_Controller == null)
                    return false;
                return (m_Controller.CanStop && 
                    (m_Controller.Status == System.ServiceProcess.ServiceControllerStatus.Running));
            }
        }

        public bool CanContinue
        {
            get
            {
                if(m_Controller == null)
                    return false;
                return (m_Controller.CanStop && 
                    (m_Controller.Status == System.ServiceProcess.ServiceControllerStatus.Paused));
            }
        }

        /// <summary>
        /// Returns the ServiceControllerStatus name (Running, Stopped, Paused, StartPending and so
        /// on), or "SERVICE NOT INSTALLED" when no service matched. Refresh and ErrorStatus compare
        /// these strings.
        /// </summary>
        public string Status
        {
            get
            {
                if(m_Controller == null)
                    return "SERVICE NOT INSTALLED";

                return m_Controller.Status.ToString();
            }
        }


       

        /// <summary>
        /// Returns a message only for required services; when IsRequired is false every branch is
        /// skipped and the result is empty. The checks run in order: not installed, Running
        /// (empty), StartPending, StopPending, then any other status. So a required service that is
        /// Paused, PausePending or ContinuePending gets the "currently stopped" text.
        /// </summary>
        public string ErrorStatus
        {
            get
            {
                string errMsg=String.Empty;
                
                if(!IsInstalled && IsRequired)
                {
                     errMsg = String.Format("The following required service application, " +
                        "{0} is not installed on this machine!\nUnable to run GalraNo communication services\n"
                        ,this.Name);

                    return errMsg;
                 }

                 if(IsInstalled && IsRequired && 
                    this.Status == ServiceControllerStatus.Running.ToString())
                {
                    return String.Empty;
                }
                    
                if(IsInstalled && IsRequired && 
                    this.Status == ServiceControllerStatus.StartPending.ToString())
                {
                    errMsg = String.Format("The service application " +
                        "{0} is starting, please wait...\n",this.Name);

                    return errMsg;
                }

                if(IsInstalled && IsRequired && 
                    this.Status == ServiceControllerStatus.StopPending.ToString())
                {
                    errMsg = String.Format("The service application " +
                        "{0} is stopping, please wait...\n",this.Name);
                    
                    return errMsg;
                }

                if(IsInstalled && IsRequired && 
                    this.Status != ServiceControllerStatus.Running.ToString())
                {
                    errMsg = String.Format("The service application " +
                        "{0} is currently stopped, messages will not be processed at this time...\n"
                        ,this.Name);
                    return errMsg;
                }
                
                return String.Empty;
            }
        }

        // Updates the status of the service controller
        public void Refresh()
        {
            // Refreshes the cached status first so that Status reads a live value. The event fires
            // only when the text changes: Running followed by Stopped raises one event carrying
            // "Stopped", while two calls that both see Running raise none. m_LastState is updated
            // before handlers run, and an exception thrown by a handler is caught here and
            // recorded.
            try
            {
                if(m_Controller != null)
                    m_Controller.Refresh();

                if(m_LastState != this.Status)
                {
                    m_LastState = this.Status;

                    if(OnStateChanged != null)
                        OnStateChanged(this,new GaldaRelServiceStateChangeArgs(this.Name,m_LastState));
                }

            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

        // Stops the service
        public void Stop()
        {
            try
            {
                GalraNo.Core.Logging.Logger.Info("Stopping " + this.Name);

                // Nothing happens unless the service is Running and stoppable. Then each dependent
                // that can stop is stopped and waited for in turn, and the main service is stopped
                // only after all of them.
                if(this.CanStop)
                {
                    // first stop and dependants 
                    foreach (ServiceController serviceController in m_Controller.DependentServices)
                    {
                        GalraNo.Core.Logging.Logger.Info("Stopping " + serviceController.DisplayName);
                        if (serviceController.CanStop)
                        {
                            // A dependent that refuses to stop ends Stop at once with the error
                            // recorded. The main service and any remaining dependents are left
                            // untouched.
                            try
                            {
                                serviceController.Stop();
                            }
                            catch (Exception ex)
                            {
                                // Once the stop request succeeds, the wait that follows lasts up
                                // to 320 seconds (0 h, 0 min, 320 s, which is 5 min 20 s). A
                                // timeout throws and goes to the outer catch, so the main service
                                // is then not stopped.
                                ExceptionHandler.HandleException(ex);
                                m_LastErrorMessage = ex.Message;
                                return;
                            }

                            //Wait for the service to stop
                            serviceController.WaitForStatus(ServiceControllerStatus.Stopped, new TimeSpan(0, 0, 320));
                        }
                    }

                    // Checked again after the dependents, using the controller's cached status.
                    // When it passes, the stop request is sent, the same 320-second wait applies,
                    // and Refresh then raises the change to Stopped.
                    if (m_Controller.CanStop && 
                        (m_Controller.Status == ServiceControllerStatus.Running))
                    {
                        try
                        {
                            m_Controller.Stop();
                        }
                        catch (Exception ex)
                        {
                            ExceptionHandler.HandleException(ex);
                            m_LastErrorMessage = ex.Message;
                            return;
                        }

                        //Wait for the service to stop
                        m_Controller.WaitForStatus(ServiceControllerStatus.Stopped, new TimeSpan(0, 0, 320));
                        this.Refresh();
                    }
                }

            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

        public void Kill()
        {

            try
            {
                GalraNo.Core.Logging.Logger.Info("Killing " + this.Name);
                // Acts only when the service is running and stoppable. Processes with ProcessName are
                // looked up on the machine the controller points to; a remote one cannot be killed
                // from here, so that error is recorded and no local process is touched.
                if (this.CanStop)
                {
                    // Every process named ProcessName is killed, not only the one hosting this
                    // service. Machine names are compared case-insensitively, so a controller
                    // built for a blank host takes the local branch. No Refresh follows, so the
                    // new state shows only at the next Refresh.
                    System.Diagnostics.Process[] pArr = (String.Compare(m_MachineName, Dns.GetHostName(), true) == 0)
                        ? System.Diagnostics.Process.GetProcessesByName(this.ProcessName)
                        : System.Diagnostics.Process.GetProcessesByName(this.ProcessName, m_MachineName);
                    foreach (System.Diagnostics.Process p in pArr)
                    {
                        GalraNo.Core.Logging.Logger.Info("Killing " + p.ProcessName);
                        p.Kill();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

        // Starts the service
        public void Start()
        {
            try
            {
                GalraNo.Core.Logging.Logger.Trace("Starting " + this.Name);
                
                // Checked twice. The first test uses the cached status; the controller is then
                // refreshed and the test repeated, so a service started elsewhere since the last
                // refresh is not sent a second start request.
                if(this.CanStart)
                {
                    m_Controller.Refresh();
                    if (this.CanStart)
                    {
                        m_Controller.Start();
                        // Blocks the caller for up to 320 seconds waiting for Running. A timeout
                        // throws into the catch below, and Refresh is skipped.
                        m_Controller.WaitForStatus(ServiceControllerStatus.Running, new TimeSpan(0, 0, 320));
                        this.Refresh();
                    }
                }
            }
            catch(Exception ex)
            {
                // Only the message is kept. This catch does not pass the exception to
                // ExceptionHandler as the other operations do.
                m_LastErrorMessage = ex.Message;
                return;
            }
        }

        // Pauses the service
        public void Pause()
        {
            try
            {
                if(this.CanPause)
                {
                    // Pause returns once the request is sent, without waiting. Refresh may
                    // therefore report PausePending, and a later Refresh reports Paused.
                    m_Controller.Pause();
                    this.Refresh();
                }

            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

        // Resumes the paused service
        public void Continue()
        {
            try
            {
                if(this.CanContinue)
                {
                    // Like Pause, this sends the request without waiting, so the state raised may
                    // be ContinuePending.
                    m_Controller.Continue();
                    this.Refresh();
                }

            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

        // Sends command to Service
        // Added this to support a refresh
        // signal to be sent to the service, but could e used for 
        // anything by code changes to the service
        public void SendCommand(int command)
        {
            try
            {
                // With no matching service, m_Controller is null and this read throws, which the
                // catch records. The command goes only to a running service; Windows accepts
                // service-defined control codes from 128 to 255, such as CMD_POLL_NOW (129) in
                // Globals.
                if(this.m_Controller.Status == 
                    System.ServiceProcess.ServiceControllerStatus.Running)
                {
                    this.m_Controller.ExecuteCommand(command);
                }

            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                m_LastErrorMessage = ex.Message;
            }
        }

    }

    #endregion
}
