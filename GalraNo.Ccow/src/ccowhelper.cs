using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Ccow.Basic;
using System.Runtime.InteropServices;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;

namespace GalraNo.Ccow
{
    public class CcowHelper : CcowManagerInterface
    {
        /// <summary>
        /// These are the negative index values taken by GetWindowLong and GetWindowLongPtr. The
        /// shown code reads only GWL_HWNDPARENT, to find a window's owner.
        /// </summary>
        private enum enumGWL
        {
            GWL_WNDPROC = (-4),
            GWL_HINSTANCE = (-6),
            GWL_HWNDPARENT = (-8),
            GWL_STYLE = (-16),
            GWL_EXSTYLE = (-20),
            GWL_USERDATA = (-21),
            GWL_ID = (-12)
        }

        private enumCcowHelperProduct m_Product = enumCcowHelperProduct.None;
        private bool m_Busy, m_BusyOnModalPopup;

        static CcowHelper()
        {
            LoggerHelper.CriticalMessage += new LoggerHelper.LogTextHandler(LoggerHelper_CriticalMessage);
            LoggerHelper.ErrorMessage += new LoggerHelper.LogTextHandler(LoggerHelper_ErrorMessage);
            LoggerHelper.FatalMessage += new LoggerHelper.LogTextHandler(LoggerHelper_FatalMessage);
            LoggerHelper.InfoMessage += new LoggerHelper.LogTextHandler(LoggerHelper_InfoMessage);
            LoggerHelper.ProtocolMessage += new LoggerHelper.LogTextHandler(LoggerHelper_ProtocolMessage);
            LoggerHelper.TraceMessage += new LoggerHelper.LogTextHandler(LoggerHelper_TraceMessage);
            LoggerHelper.WarningMessage += new LoggerHelper.LogTextHandler(LoggerHelper_WarningMessage);
        }

        static void LoggerHelper_WarningMessage(object sender, string text)
        {
            Logger.Warning(text);
        }

        static void LoggerHelper_TraceMessage(object sender, string text)
        {
            Logger.Trace(text);
        }

        static void LoggerHelper_ProtocolMessage(object sender, string text)
        {
            Logger.Protocol(text);
        }

        static void LoggerHelper_InfoMessage(object sender, string text)
        {
            Logger.Info(text);
        }

        static void LoggerHelper_FatalMessage(object sender, string text)
        {
            Logger.Fatal(text);
        }

        static void LoggerHelper_ErrorMessage(object sender, string text)
        {
            Logger.Error(text);
        }

        static void LoggerHelper_CriticalMessage(object sender, string text)
        {
            Logger.Critical(text);
        }
        
        public CcowHelper_Patient Patient
        {
            // a wrapper around the PatientInternal create when the 
            // Create Subjects is called.
            get
            {

                return (CcowHelper_Patient)PatientInternal;

            }

        }

        public CcowHelper_User UserHelperClass
        {
            // same as before - wrapper, but we created a new name to 
            // avoid conflicts with an existing user object in the CCOW
            // library.
            get
            {

                return (CcowHelper_User)UserInternal;

            }

        }

        // fixes conflicts, and BuildReports code usability
        public CcowHelper_User User
        {
            get
            {

                return (CcowHelper_User)UserInternal;

            }

        }

        public static string LastEnterprise
        {
            // obtain the last known enterprise from the database using the configuration
            // manager.
            get
            {
                // An empty setting falls back to enterprise "00001". The person lookup uses this
                // value to choose among rows that share an identifier.
                string temp = AppConfig.Instance["LOGON/Last_Enterprise"].GetString();
                if (temp == string.Empty) { temp = "00001"; }
                return temp;
            }
        }

        public static string LastPractice
        {
            // obtain the last known practice from the database using the configuration
            // manager.
            get
            {
                // An empty setting falls back to practice "0001". This value is paired with
                // LastEnterprise when several person rows match.
                string temp = AppConfig.Instance["LOGON/Last_Provider"].GetString();
                if (temp == string.Empty) { temp = "0001"; }
                return temp;
            }
        }

        public enumCcowHelperProduct Product
        {
            // the product that is currently using this library

            get
            {

                return m_Product;

            }

            private set
            {

                m_Product = value;

            }
        }

        public CcowHelper(enumCcowHelperProduct product)
        {
            // call the creation code that works for both constructors that can be used to
            // instantiate this class.

            CommonInitialization(product, null);

        }


        public CcowHelper(enumCcowHelperProduct product, CcowConfiguration configuration)
        {
            // call the creation code that works for both constructors that can be used to
            // instantiate this class.

            CommonInitialization(product, configuration);

        }

        private void CommonInitialization(enumCcowHelperProduct product, CcowConfiguration configuration)
        {
            // common code to setup the class and update any configuration settings that it might
            // have initially.  Set the product field, and then update the configuration.

            Product = product;

            UpdateConfiguration(configuration);

        }

        protected override void CreateSubjects()
        {
            // must build the subject helper classes here since we are protecting those classes
            // from changiging in case of a CcowManagerInterface object change.

            PatientInternal = new CcowHelper_Patient(this);

            UserInternal = new CcowHelper_User(this);

        }

        public void UpdateConfiguration()
        {
            // wrapper around the configuration updater that will use the configuration class
            // to update all of the settings.

            UpdateConfiguration(null);

        }

        public void UpdateConfiguration(CcowConfiguration configuration)
        {
            // update all of the of the configuration settings with what is set in the applicaiton
            // configuration.

            if (configuration == null)
            {
                configuration = new CcowConfiguration();
                configuration.LoadOptionsFromDatabase();
            }

            UseCCOW = configuration.UseCcow;

            // this is a class variable that needs to be updated so that code can be called without having to
            // have an instance of this object created (so this field needs to be static and public).  Also,
            // this variable is referenced internally so that we don't have to keep getting configuration
            // settings.

            m_CcowUserIdSource = configuration.CcowUserIdSource;


            // update the application label based upon the product label and the configuration setting.
            ApplicationLabel = configuration.GetApplicationLabel(Product);
            // The computed label is written back into the configuration object, so a
            // caller-supplied configuration is changed by this call.
            configuration.ApplicationSuffix = ApplicationLabel;


            // update the user helper settings based upon the configuration settings.

            User.Enabled = configuration.UseUser;
            User.IdSuffix = configuration.UserSuffix;

            // update the patient helper settings based upon the configuration settings.


            Patient.Enabled = configuration.UsePatient;

            // Only 1 and 2 change the prefix. 1 maps to Alternate and 2 to MRN. Any other value
            // keeps whatever IdPrefix the patient subject already had.
            if (configuration.CcowInterfaceValue == 1)
            {
                Patient.IdPrefix = enumCcowPatientPrefix.Alternate;
            }

            if (configuration.CcowInterfaceValue == 2)
            {
                Patient.IdPrefix = enumCcowPatientPrefix.MRN;
            }
 

            // must convert the suffix to a string.
            Patient.IdSuffix = configuration.PatientSuffix.ToString();
            Patient.AppSuffix = "APPLICATION";
            // The field name is lowercased and trimmed here because UsesPersonNumber and
            // UsesOtherId compare it exactly. For example, " Person.Person_Nbr" becomes
            // "person.person_nbr".
            Patient.PatientIdField = configuration.PatientIdField.ToLower().Trim();

            // update the user ccow helper with what id field it sould be using.

            UserHelperClass.UserIdField = configuration.CcowUserIdSource;

        }

        public override void Suspend()
        {
            base.Suspend();
        }

        public override void Resume()
        {
            base.Resume();
        }
        
        // besides making the OnPendingContextChange function 'virtual' the code for 64 bit window
        // handles that need this particular function are in this section.  The goal is to create
        // a consistent function that will get a window handle in a 64 bit environment.

        [DllImport("user32.dll", EntryPoint = "GetLastActivePopup")]
        private static extern IntPtr GetLastActivePopup(IntPtr hWnd);

        [DllImport("user32.dll", EntryPoint = "IsWindowEnabled")]
        private static extern bool IsWindowEnabled(IntPtr hWnd);

        /// <summary>
        /// 32-bit user32 exports no GetWindowLongPtr, so the 32-bit binding is mapped to the
        /// GetWindowLong entry point. GetWindowLongPtr below picks between the two bindings.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "GetWindowLong")]
        private static extern IntPtr GetWindowLongPtr32(IntPtr hWnd, enumGWL nIndex);

        [DllImport("user32.dll", EntryPoint = "GetWindowLongPtr")]
        private static extern IntPtr GetWindowLongPtr64(IntPtr hWnd, enumGWL nIndex);

        private static IntPtr GetWindowLongPtr(IntPtr hWnd, enumGWL nIndex)
        {
            // determine 32 or 64 bit, and call the appropriate function

            if (IntPtr.Size == 8)
            {
                return GetWindowLongPtr64(hWnd, nIndex);
            }
            else
            {
                return GetWindowLongPtr32(hWnd, nIndex);
            }
        }

        private static bool HasModalWindow
        {
            // taken from sample code at http://www.codeproject.com/KB/cs/MyMsgBox.aspx
            // slightly modified to include use of the 32, 64 internal functions.

            get
            {

                // The main window handle is zero when the process has no visible main window, and
                // then no modal state is reported.
                IntPtr currentProcessWindow = System.Diagnostics.Process.GetCurrentProcess().MainWindowHandle;
                if (currentProcessWindow == IntPtr.Zero)
                {
                    return false;
                }
                // GetLastActivePopup returns the main window itself when no owned popup has been
                // active, which is read as "no modal dialog".
                IntPtr lastActive = GetLastActivePopup(currentProcessWindow);
                if (lastActive == currentProcessWindow)
                {
                    return false;
                }
                // Walk up the owner chain from the last popup. A modal dialog disables its owners,
                // so one enabled owner means the popup is modeless. A popup with no owner skips
                // the loop and counts as modal.
                for (IntPtr owner = GetWindowLongPtr(lastActive, enumGWL.GWL_HWNDPARENT);
                    owner != IntPtr.Zero; owner = GetWindowLongPtr(owner, enumGWL.GWL_HWNDPARENT))
                {
                    if (IsWindowEnabled(owner))
                    {
                        return false;
                    }
                }
                return true;

            }
        }

        public bool Busy
        {
            get { return m_Busy; }
            set { m_Busy = value; }
        }

        public bool BusyOnModalPopup
        {
            get { return m_BusyOnModalPopup; }
            set { m_BusyOnModalPopup = value; }
        }

        // this function now uses the PendingCollection when calling the OnPendingContextChange function,
        // so we need to use the derived CcowHelper_PendingCollection sent from the code.

        protected override void OnPendingContextChange(object pendingCollection)
        {
            // we can only reject the pending context change because we are busy or because
            // we are in app maint (both cases where we really do not want to participate in the
            // CCOW standard).


            if (Busy || (BusyOnModalPopup == true && HasModalWindow == true))
            {
                // must create the base object rather than the derived object here.

                CcowManagerInterfaceBasic cm = new CcowManagerInterfaceBasic(this.Contextor.Name);
                // This joins a separate basic manager to the same contextor name, with CCOW forced
                // on and no application instance number, whatever the configuration says.
                cm.UseCCOW = true;
                cm.UseApplicationInstanceNumber = false;
                cm.Join("123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890");
            }

            // The base handler runs in both cases, so the normal pending-change handling still
            // happens after a busy join.
            base.OnPendingContextChange(pendingCollection);

        }

        public static void SetCommonAcceptanceMessage(CcowPendingContextChangeEventArgs e, enumCcowConditionalAcceptanceMessages message)
        {
            // provides easy access to the conditional acceptance messages from the CCOW Event args.
            // This makes any and all synchronated events, using this_product, have a good standard.

            if (e.ConditionalAcceptanceMessage == null)
            {
                e.ConditionalAcceptanceMessage = string.Empty;
            }
            else if(e.ConditionalAcceptanceMessage.Length > 0)
            {
                // always coming after the first message, make sure we have a space.
                e.ConditionalAcceptanceMessage += " ";
            }

            // An enum value with no case leaves the message unchanged, apart from the separating
            // space that may already have been added.
            switch (message)
            {
                case enumCcowConditionalAcceptanceMessages.UserNotFound :
                    {
                        e.ConditionalAcceptanceMessage += "User context cannot be changed in GalraNo.  User cannot be found in current practice.";
                        break;

                    }
                case enumCcowConditionalAcceptanceMessages.PatientNotFound :
                    {
                        e.ConditionalAcceptanceMessage += "Patient context cannot be changed in GalraNo.  Patient cannot be found in current practice.";
                        break;

                    }

                case enumCcowConditionalAcceptanceMessages.UserNotLicensed :
                    {
                        e.ConditionalAcceptanceMessage += "User context cannot be set in GalraNo.  User is not licensed for the application.";
                        break;

                    }

                case enumCcowConditionalAcceptanceMessages.DirtyData:
                    {
                        e.ConditionalAcceptanceMessage += "Context cannot be changed in GalraNo.  GalraNo is open with unsaved data.";
                        break;


                    }



            }


        }


        public Boolean IsCcowOperational
        {
            get
            {
                // This is true only when CCOW is enabled in configuration and the CCOW components
                // are installed.
                if (UseCCOW && CcowManagerInterface.IsCcowInstalled)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        private static string m_CcowUserIdSource;

        public static string CcowUserIdSource
        {
            get
            {
                return m_CcowUserIdSource;
            }

        }

    }

    // user and patient were moved from the subjects.cs file to this ccowhelper.cs file to get them
    // out of the build process, therize making the application not need the libraries that were
    // built using the QueryAccess.


    public class CcowHelper_Patient : CcowContextSubject_Patient
    {
        private string m_PatientIdField;

        public CcowHelper_Patient(CcowHelper manager)
            : base(manager)
        {

        }

        public string PatientIdField
        {
            get { return m_PatientIdField; }
            internal set { m_PatientIdField = value; }
        }

        public bool UsesPersonNumber
        {
            get
            {
                return PatientIdField == "person.person_nbr";
            }

        }

        public bool UsesOtherId
        {
            get
            {
                return PatientIdField == "person.other_id_number";
            }
        }

        public string PersonId
        {
            get
            {
                // With no contextor this returns null instead of throwing, unlike PersonIdPending,
                // which throws.
                if (Manager.Contextor == null)
                {
                    return null;
                }

                PersonInfo info = null;

                // Under the person-number field the context value must parse as an int. Text such
                // as "12a" returns null instead of failing. Any field other than the two supported
                // ones throws.
                if (UsesPersonNumber == true)
                {
                    int id = -1;
                    try
                    {
                        id = int.Parse(IdValue);
                    }
                    catch (Exception)
                    {
                        return null;
                    }

                    info = PersonInfo.SearchByPersonNumber(id);

                }
                else if (UsesOtherId == true)
                {

                    info = PersonInfo.SearchByOtherId(IdValue);
                }
                else
                {
                    CcowException.Throw("Person id lookup: An unsupported patient id field is being used.");
                }
                
                if(info == null)
                {
                    return null;
                }

                return info.PersonId;

            }
        }

        public string PersonIdPending
        {
            get
            {
                if (Manager.Contextor == null)
                {
                    CcowException.Throw("Not connected to contextor.");
                }

                // A pending value is looked up only while a context change is in progress and
                // pending items exist. Otherwise the result is null.
                if (Manager.ConnectionState == enumCcowConnectionState.Changing && Manager.PendingItems != null)
                {
                    PersonInfo info = null;

                    if (UsesPersonNumber == true)
                    {
                        int id = -1;
                        try
                        {
                            id = int.Parse(IdPendingValue);
                        }
                        catch (Exception)
                        {
                            return null;
                        }

                        info = PersonInfo.SearchByPersonNumber(id);

                    }
                    else if (UsesOtherId == true)
                    {

                        info = PersonInfo.SearchByOtherId(IdPendingValue);
                    }
                    else
                    {
                        CcowException.Throw("Person id lookup: An unsupported patient id field is being used.");
                    }

                    if (info == null)
                    {
                        return null;
                    }

                    return info.PersonId;
                }

                return null;
            }
        }

        public enumCcowSetContextResult SetContextByPersonId(string id)
        {
            // A null or empty id clears the patient context instead of looking anything up.
            if (id == null || id == string.Empty)
            {
                return SetContext(null);
            }

            PersonInfo info = PersonInfo.SearchByPersonId(id);

            // An id that is not found, or that matches ambiguously, throws. The id is not passed
            // on to the context.
            if (info == null)
            {
                CcowException.Throw("Person id set: Could not find person id in table.");
            }

            // The value sent to the context follows the configured patient id field: the person
            // number as text, or the other id.
            if (this.UsesPersonNumber == true)
            {
                return SetContext(info.PersonNumber.ToString());
            }

            if (this.UsesOtherId == true)
            {
                return SetContext(info.OtherId);
            }

            CcowException.Throw("Person id set: An unsupported patient id field is being used.");

            // This is reached only if CcowException.Throw returns normally. The caller then gets
            // Invalid.
            return enumCcowSetContextResult.Invalid;
        }


    }

    public class CcowHelper_User : CcowContextSubject_User
    {
        private string m_UserIdField;

        public CcowHelper_User(CcowHelper manager)
            : base(manager)
        {

        }

        public string UserIdField
        {
            get { return m_UserIdField; }
            internal set { m_UserIdField = value; }
        }

        public bool UsesUserId
        {
            get
            {
                return UserIdField == "user.user_id";
            }

        }

        public bool UsesUserName
        {
            get
            {
                return UserIdField == "user.user_name";
            }
        }

        public string UserId
        {
            get
            {
                if (Manager.Contextor == null)
                {
                    return null;
                }

                UserInfo info = null;

                // Under the user-id field the context value must parse as an int. It is parsed and
                // turned back into text, so " 42" searches as "42" and non-numbers return null.
                if (UsesUserId == true)
                {
                    int id = -1;
                    try
                    {
                        id = int.Parse(IdValue);
                    }
                    catch (Exception)
                    {
                        return null;
                    }

                    info = UserInfo.SearchByUserId(id.ToString());
                }
                else if (UsesUserName == true)
                {
                    info = UserInfo.SearchByUserName(IdValue);
                }
                else
                {
                    CcowException.Throw("User id lookup: An unsupported user id field is being used.");
                }

                if (info == null)
                {
                    return null;
                }

                return info.UserId;

            }
        }

        public string UserIdPending
        {
            get
            {
                if (Manager.Contextor == null)
                {
                    CcowException.Throw("Not connected to contextor.");
                }

                // As with patients, this returns null unless a change is in progress and pending
                // items exist.
                if (Manager.ConnectionState == enumCcowConnectionState.Changing && Manager.PendingItems != null)
                {
                    UserInfo info = null;

                    if (UsesUserId == true)
                    {
                        int id = -1;
                        try
                        {
                            id = int.Parse(IdPendingValue);
                        }
                        catch (Exception)
                        {
                            return null;
                        }

                        info = UserInfo.SearchByUserId(id.ToString());
                    }
                    else if (UsesUserName == true)
                    {
                        info = UserInfo.SearchByUserName(IdPendingValue);
                    }
                    else
                    {
                        CcowException.Throw("User id lookup: An unsupported patient id field is being used.");
                    }

                    if (info == null)
                    {
                        return null;
                    }

                    return info.UserId;
                }

                return null;

            }
        }

        public enumCcowSetContextResult SetContextByUserId(string id)
        {
            // A null or empty id clears the user context.
            if (id == null || id == string.Empty)
            {
                return SetContext(null);
            }

            UserInfo info = UserInfo.SearchByUserId(id);

            if (info == null)
            {
                CcowException.Throw("User id set: Could not find user id in table.");
            }

            if (this.UsesUserId == true)
            {
                return SetContext(info.UserId.ToString());
            }

            if (this.UsesUserName == true)
            {
                return SetContext(info.UserName);
            }

            CcowException.Throw("User id set: An unsupported user id field is being used.");

            return enumCcowSetContextResult.Invalid;
        }

    }
    
    /// <summary>
    /// In the initial CCOW code, the patient and user classes were defined statically.  The need to use
    /// these classes outside of the CCOW library dictated that they return the key information as primitive
    /// types, or as a type that was located within the CCOW library.  Most people do not want to have to
    /// deal with additional dependencies, thus the need for a list of helper functions, especially for the
    /// patient.
    /// </summary>
    /// 
    class PersonInfo
    {
        public static PersonInfo SearchByPersonId(string id)
        {
            return QueryPersonTable(" WHERE person_id = param_id", id);
        }

        public static PersonInfo SearchByOtherId(string id)
        {
            return QueryPersonTable(" WHERE other_id_number = param_id", id);
        }

        public static PersonInfo SearchByPersonNumber(int id)
        {
            return QueryPersonTable(" WHERE person_nbr = param_id", id);
        }

        /// <summary>
        /// A null id returns null without touching the database. Each call opens its own client on
        /// the process database instance.
        /// </summary>
        private static PersonInfo QueryPersonTable(string where, object id)
        {
            if (id == null) return null;

            PersonInfo info = null;

            string enterprise = CcowHelper.LastEnterprise;
            string practice = CcowHelper.LastPractice;

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (
                    SmartDataTable table = new SmartDataTable(StandardQuery + where, client, new SmartParam("param_id", id)))
                {
                    List<SmartRow> list = new List<SmartRow>();

                    // A single row is accepted as it is. Several rows are narrowed to the last
                    // enterprise and practice. A result is produced only when exactly one row
                    // remains, so zero or ambiguous matches give null.
                    if (table.Count == 1)
                    {
                        list.Add(table[0]);
                    }
                    else if (table.Count > 1)
                    {
                        // cannot access by the combined index, so we need to filter manually.

                        for (int i = 0; i < table.Count; i++)
                        {
                            if (table[i]["enterprise_id"].GetString() == enterprise &&
                                table[i]["practice_id"].GetString() == practice)
                            {
                                list.Add(table[i]);
                            }
                        }
                    }

                    if (list.Count == 1)
                    {
                        info = new PersonInfo();
                        info.EnterpriseId = enterprise;
                        info.PracticeId = practice;
                        // The person id is stored in upper case, so callers comparing against it
                        // should compare in upper case too.
                        info.PersonId = (list[0]["person_id"].GetString().ToUpper());
                        info.PersonNumber = list[0]["person_nbr"].GetInt32();
                        // other_id_number may be NULL in the table. OtherId then stays null.
                        if (list[0]["other_id_number"].IsNull == false)
                        {
                            info.OtherId = list[0]["other_id_number"].GetString();
                        }
                    }
                }
            }

            return info;
        }

        private static string StandardQuery =
            "SELECT enterprise_id,       "+
                   "practice_id,       "+
                   "person_id,       "+
                   "person_nbr,       "+
                   "other_id_number  "+
                   "FROM person ";

        public PersonInfo()
        {

        }

        private string m_EnterpriseId;

        public string EnterpriseId
        {
            get { return m_EnterpriseId; }
            set { m_EnterpriseId = value; }
        }

        private string m_PracticeId;

        public string PracticeId
        {
            get { return m_PracticeId; }
            set { m_PracticeId = value; }
        }

        private string m_PersonId;

        public string PersonId
        {
            get { return m_PersonId; }
            set { m_PersonId = value; }
        }

        /// <summary>
        /// A value of -1 marks a PersonInfo whose number was never filled in from a row.
        /// </summary>
        private int m_PersonNumber = -1;

        public int PersonNumber
        {
            get { return m_PersonNumber; }
            set { m_PersonNumber = value; }
        }

        private string m_OtherId;

        public string OtherId
        {
            get { return m_OtherId; }
            set { m_OtherId = value; }
        }
    }

    // CCOW version 1.4, and above.
    // In 1.3 or less, we would have to check each DB instance against the 
    // site registry (device registry list in GalraNo), and any device/key combinations
    // found for that enterprise or practice, we would fire off COM requests and those
    // enterprise/practice combinations would get synchronized.

    // In versions 1.4 we only will look for the database instance that is found at the
    // time of the COM call or when name/value pairs are updated.

    class UserInfo
    {
        private static string StandardQuery =
            "SELECT USER_ID, login_id FROM user_mstr";


        public static UserInfo SearchByUserId(string id)
        {
            return QueryUserTable(" WHERE user_id = param_id", id);
        }


        public static UserInfo SearchByUserName(string id)
        {
            return QueryUserTable(" WHERE login_id = param_id", id);
        }

        private static UserInfo QueryUserTable(string where, object id)
        {
            // A null id returns null without querying. check_id is the id's text form, used when
            // several rows come back.
            if (id == null) return null;

            UserInfo info = null;

            string check_id = id.ToString();

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (
                    SmartDataTable table = new SmartDataTable(StandardQuery + where, client, new SmartParam("param_id", id)))
                {
                    List<SmartRow> list = new List<SmartRow>();

                    if (table.Count == 1)
                    {
                        list.Add(table[0]);
                    }
                    else if (table.Count > 1)
                    {
                        // cannot access by the combined index, so we need to filter manually.

                        for (int i = 0; i < table.Count; i++)
                        {
                            if (table[i]["user_id"].GetString() == check_id) 
                            {
                                list.Add(table[i]);
                            }
                        }
                    }

                    // Only a single remaining row yields a result. Both fields are stored in upper
                    // case.
                    if (list.Count == 1)
                    {
                        info = new UserInfo();
                        info.UserId = (list[0]["user_id"].GetString().ToUpper());
                        info.UserName = (list[0]["login_id"].GetString().ToUpper());
                    }
                }
            }

            return info;
            
        }

        private string m_UserId;

        public string UserId
        {
            get
            {
                return m_UserId;
            }

            set
            {
                m_UserId = value;
            }

        }

        private string m_UserName;

        public string UserName
        {
            get
            {
                return m_UserName;
            }

            set
            {
                m_UserName = value;
            }
        }



        public UserInfo()
        {

        }


    }

    /// <summary>
    /// The values run from 0 in declaration order, so EMR is 0 and None is 6. Inserting a member
    /// shifts every later value.
    /// </summary>
    public enum enumCcowHelperProduct
    {
        EMR = 0,
        EPM,
        ICS,
        Optik,
        CHS,
        NextMD,
        None
    }

    /// <summary>
    /// The ordinals follow declaration order from 0. SetCommonAcceptanceMessage maps each member to
    /// its text.
    /// </summary>
    public enum enumCcowConditionalAcceptanceMessages
    {
        UserNotFound = 0,
        PatientNotFound,
        UserNotLicensed,
        DirtyData

    }





}
