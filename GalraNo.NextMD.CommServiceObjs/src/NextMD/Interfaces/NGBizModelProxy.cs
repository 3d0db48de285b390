/*
 * Hosts a business-model object in a separate application domain and reaches it only through
 * late-bound reflection calls. The constructor creates the domain with ApplicationBase set to the
 * given directory. It loads the interfaces assembly from that directory, or from the executable's
 * folder, creates the NextMDEPMBizModel instance there, and calls its LoadAssemblies with the ODBC
 * DSN, user id and password taken from the config. Every property and CreateAccountPayment then
 * looks up a member by name on the stored type and forwards the call to the stored instance. The
 * finalizer unloads the domain.
 */
using System;
using System.Reflection;
using System.Diagnostics;
using System.Security.Policy;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Messages;

namespace GalraNo.NextMD.Interfaces
{
    /// <summary>
    /// A proxy class for the NextMDEPMBizModel so that we can use this as a library in other 
    /// plugins.
    /// </summary>
    public class NGBizModelProxy
    {
        /// <summary>
        /// Domain that owns the remote instance; it is created in the constructor and unloaded by
        /// the finalizer.
        /// </summary>
        AppDomain loAppDomain = null;

        private string m_LogTargetName;
        /// <summary>
        /// The instance lives in the other domain, so calls on it cross the domain boundary; m_Type
        /// comes from m_Instance.GetType() and serves every member lookup below.
        /// </summary>
        private object m_Instance;
        private Type m_Type;

        /// <summary>
        /// Constructor that creates the configurations, instantiates the instance, and attaches the type to it
        /// </summary>
        public NGBizModelProxy(object config, object queueProcessor, string dir)
        {
            // config must be an iQueueProcessorConfig whose DSNEntry is an OdbcDataSourceEntry.
            // Any failure in the steps below, including a failed cast or a missing file, lands in
            // the catch, which logs it and leaves the proxy constructed.
            try
            {

                AppDomainSetup loSetup = new AppDomainSetup();
                loSetup.ApplicationBase = dir;
                // The new domain is given evidence copied from the current domain's evidence.
                Evidence loBase = AppDomain.CurrentDomain.Evidence;
                Evidence loEvidence = new Evidence(loBase);

                this.loAppDomain = AppDomain.CreateDomain("BizModelDomain", loEvidence, loSetup);
                string path = string.Empty;

                // A null dir becomes empty so the Trim below cannot throw, and the executable's
                // folder is then used.
                if (dir == null)
                {
                    dir = string.Empty;
                }

                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "1");

                this.m_LogTargetName = (config as iQueueProcessorConfig).LogTargetName;

                // An empty or whitespace dir picks the executable's folder; otherwise the DLL must
                // sit directly in dir, e.g. dir "plugins" gives
                // plugins\GalraNo.NextMD.Interfaces.dll.
                if (string.IsNullOrEmpty(dir.Trim()))
                {
                    path = System.IO.Path.Combine(UtilityFunctions.GetExecutableFolder(), "GalraNo.NextMD.Interfaces.dll");
                }
                else
                {
                    path = System.IO.Path.Combine(dir, "GalraNo.NextMD.Interfaces.dll");
                }

                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, path);

                // The assembly is loaded into the new domain by its name read from the file, so
                // the domain resolves it rather than this one.
                loAppDomain.Load(AssemblyName.GetAssemblyName(path));

                // CreateInstanceAndUnwrap takes the assembly's display name, so the name is read
                // from the file again, together with the namespace-qualified type name.
                this.m_Instance = loAppDomain.CreateInstanceAndUnwrap(AssemblyName.GetAssemblyName(path).ToString(), "GalraNo.NextMD.Interop.NextMDEPMBizModel");

                this.m_Type = this.m_Instance.GetType();

                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "2");

                // LoadAssemblies must take exactly three string parameters; otherwise GetMethod
                // returns null and the Invoke below throws, which the catch logs.
                MethodInfo mi = this.m_Type.GetMethod("LoadAssemblies", new Type[] {typeof(string), typeof(string), typeof(string)});

                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "3");

                // DSN, user id and password are passed in that order, matching the three string
                // parameters looked up above.
                mi.Invoke(this.m_Instance, new object[] { ((OdbcDataSourceEntry)(config as iQueueProcessorConfig).DSNEntry).Dsn, ((OdbcDataSourceEntry)(config as iQueueProcessorConfig).DSNEntry).Uid, ((OdbcDataSourceEntry)(config as iQueueProcessorConfig).DSNEntry).Password });

                Logger.Trace((config as iQueueProcessorConfig).LogTargetName, "4");
            }
            catch (Exception x)
            {
                // ShowGUI is turned off only while the exception is logged and is then restored,
                // so a construction failure is logged without the handler's GUI.
                bool bTmp = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x, (config as iQueueProcessorConfig).LogTargetName);
                ExceptionHandler.ShowGUI = bTmp;
            }
        }

        /// <summary>
        /// Runs on the finalizer thread: it drops the instance, unloads the domain and swallows any
        /// error, since an exception escaping a finalizer ends the process.
        /// </summary>
        ~NGBizModelProxy()
        {
            try
            {
                m_Instance = null;
                if ( loAppDomain != null)
                    System.AppDomain.Unload(this.loAppDomain);

                loAppDomain = null;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Each property looks up the same-named property on the remote type at every access and
        /// forwards get and set. The getter's cast needs the remote property to return an Int32,
        /// because a boxed value unboxes only to its own type.
        /// </summary>
        public Int32 User
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("User");
                return (int)pi.GetValue(this.m_Instance, null);
            }

            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("User");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        /// <summary>
        /// The EnterpriseID of the client
        /// </summary>
        public string EnterpriseID
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("EnterpriseID");
                return (string)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("EnterpriseID");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public string PracticeID
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("PracticeID");
                return (string)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("PracticeID");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public string PersonID
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("PersonID");
                return (string)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("PersonID");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public string EncID
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("EncID");
                return (string)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("EncID");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public string ErrorMessage
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("ErrorMessage");
                return (string)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("ErrorMessage");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public Boolean Prompt
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("Prompt");
                return (bool)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("Prompt");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        public Boolean SuppressAlerts
        {
            get
            {
                PropertyInfo pi = this.m_Type.GetProperty("SuppressAlerts");
                return (bool)pi.GetValue(this.m_Instance, null);
            }
            set
            {
                PropertyInfo pi = this.m_Type.GetProperty("SuppressAlerts");
                pi.SetValue(this.m_Instance, value, null);
            }
        }

        /// <summary>
        /// GetMethod by name alone needs a single public method of that name on the remote type, or
        /// it throws AmbiguousMatchException. Arguments go positionally, and Convert.ToInt32 lets
        /// any numeric return map onto the enum, e.g. a returned long 3 becomes
        /// (ReturnCodeConstants)3.
        /// </summary>
        public ReturnCodeConstants CreateAccountPayment(Guid gAccountID, string sAuthorizationNum, string sPaymentType, string sCardNumber, decimal dPaymentAmount)
        {
            MethodInfo mi = this.m_Type.GetMethod("CreateAccountPayment");
            object retval = mi.Invoke(this.m_Instance, new object[] { gAccountID, sAuthorizationNum, sPaymentType, sCardNumber, dPaymentAmount });

            return (ReturnCodeConstants)Convert.ToInt32(retval);
        }
    }
}
