using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using GalraNo.GaldaRel.Appointments;

namespace GalraNo.GaldaRel.Interop
{
    // The host components that the portal screens drive. Each is created by its ProgId where the host is
    // installed; no source gives the ProgIds, so each is the component's class name (a VB ComClass is
    // registered under its full class name by default). Where it is not registered, creating it throws.
    public static partial class ComObjects
    {
        private const string PersonLookupProgId = "GalraNo.Shared.PersonLookup.ZENREROPersonLookup";
        private const string UserAccessTokenProgId = "GalraNo.Shared.UserSecurity.ZENREROUserAccessToken";
        // The appointment search sits in the same component as the appointment task (Interop.cs).
        private const string AppointmentSearchProgId = "NGEPMNextMDTask.NGCEPMAppointment";

        // The order management's services: a .NET class loaded from the program's folder (258 names them).
        private const string JALNOTIAAssemblyName = "GalraNo.GaldaRel.JALNOTIA.UI.dll";
        private const string JALNOTIAServicesClassName = "GalraNo.GaldaRel.JALNOTIA.UI.JALNOTIAServices";

        /// <summary>The host's person lookup.</summary>
        public static INGCPersonLookup CreateZENREROPersonLookup(string executableFolder)
        {
            return new NGCPersonLookupProxy(CreateObject(PersonLookupProgId));
        }

        /// <summary>The host's access token of a user (its login screen).</summary>
        public static INGCUserAccessToken CreateZENREROUserAccessToken(string executableFolder)
        {
            return new NGCUserAccessTokenProxy(CreateObject(UserAccessTokenProgId));
        }

        /// <summary>The practice management system's appointment search; disposing it releases the component.</summary>
        public static object CreateApppointSearch(string executableFolder)
        {
            return new NGCEPMAppointmentProxy(CreateObject(AppointmentSearchProgId));
        }

        /// <summary>
        /// The order management's services, where they are installed beside the program; otherwise an
        /// order management that is not configured.
        /// </summary>
        public static INGOMSProxy CreateJALNOTIABusiness(string executableFolder)
        {
            string file = Path.Combine(executableFolder ?? string.Empty, JALNOTIAAssemblyName);
            if (!File.Exists(file))
                return new NGOMSProxy(null);
            Type type = Assembly.LoadFrom(file).GetType(JALNOTIAServicesClassName, true);
            return new NGOMSProxy(Activator.CreateInstance(type));
        }
    }

    /// <summary>Releases a COM component at the end of a using block.</summary>
    public sealed class ComObjectScope : IDisposable
    {
        private object m_Component;

        public ComObjectScope(object component)
        {
            m_Component = component;
        }

        public void Dispose()
        {
            IDisposable disposable = m_Component as IDisposable;
            if (disposable != null)
                disposable.Dispose();
            else if (m_Component != null && Marshal.IsComObject(m_Component))
                Marshal.ReleaseComObject(m_Component);
            m_Component = null;
        }
    }

    /// <summary>Late-bound access to a component by member name; disposing it releases a COM component.</summary>
    public abstract class LateBoundComponent : IDisposable
    {
        protected object m_Component;

        protected LateBoundComponent(object component)
        {
            m_Component = component;
        }

        protected object Get(string name)
        {
            return m_Component.GetType().InvokeMember(name, BindingFlags.GetProperty, null, m_Component, null);
        }

        protected string GetString(string name)
        {
            object value = Get(name);
            return value == null ? null : Convert.ToString(value);
        }

        protected void Set(string name, object value)
        {
            m_Component.GetType().InvokeMember(name, BindingFlags.SetProperty, null, m_Component, new object[] { value });
        }

        protected object Invoke(string name, params object[] args)
        {
            return m_Component.GetType().InvokeMember(name, BindingFlags.InvokeMethod, null, m_Component, args);
        }

        public void Dispose()
        {
            if (m_Component != null && Marshal.IsComObject(m_Component))
                Marshal.ReleaseComObject(m_Component);
            m_Component = null;
        }
    }

    public class NGCPersonLookupProxy : LateBoundComponent, INGCPersonLookup
    {
        public NGCPersonLookupProxy(object component) : base(component) { }

        public void Clear() { Invoke("Clear"); }
        public void Go() { Invoke("Go"); }
        public SourceApps SourceApp { get { return (SourceApps)Convert.ToInt32(Get("SourceApp")); } set { Set("SourceApp", (int)value); } }
        public SearchModes Mode { get { return (SearchModes)Convert.ToInt32(Get("Mode")); } set { Set("Mode", (int)value); } }
        public string EnterpriseID { get { return GetString("EnterpriseID"); } set { Set("EnterpriseID", value); } }
        public string PracticeID { get { return GetString("PracticeID"); } set { Set("PracticeID", value); } }
        public int User { get { return Convert.ToInt32(Get("User")); } set { Set("User", value); } }
        public bool AddModifyPatient { get { return Convert.ToBoolean(Get("AddModifyPatient")); } set { Set("AddModifyPatient", value); } }
        public bool AddModifyPerson { get { return Convert.ToBoolean(Get("AddModifyPerson")); } set { Set("AddModifyPerson", value); } }
        public bool ReturnPatientsOnly { get { return Convert.ToBoolean(Get("ReturnPatientsOnly")); } set { Set("ReturnPatientsOnly", value); } }
        public bool SearchOnly { get { return Convert.ToBoolean(Get("SearchOnly")); } set { Set("SearchOnly", value); } }
        public bool HideArrow { get { return Convert.ToBoolean(Get("HideArrow")); } set { Set("HideArrow", value); } }
        public string EnrollStatus { get { return GetString("EnrollStatus"); } set { Set("EnrollStatus", value); } }
        public string LastName { get { return GetString("LastName"); } set { Set("LastName", value); } }
        public string FirstName { get { return GetString("FirstName"); } set { Set("FirstName", value); } }
        public string MiddleName { get { return GetString("MiddleName"); } set { Set("MiddleName", value); } }
        public string AddressLine1 { get { return GetString("AddressLine1"); } set { Set("AddressLine1", value); } }
        public string City { get { return GetString("City"); } set { Set("City", value); } }
        public string State { get { return GetString("State"); } set { Set("State", value); } }
        public string Zip { get { return GetString("Zip"); } set { Set("Zip", value); } }
        public string Sex { get { return GetString("Sex"); } set { Set("Sex", value); } }
        public string BirthDate { get { return GetString("BirthDate"); } set { Set("BirthDate", value); } }
        public LookupSearchStatuses LookupStatus { get { return (LookupSearchStatuses)Convert.ToInt32(Get("LookupStatus")); } }
        public string SearchResultPersonIDs { get { return GetString("SearchResultPersonIDs"); } }

        public INGCLookupPerson Person
        {
            get
            {
                object person = Get("Person");
                return person == null ? null : new NGCLookupPersonProxy(person);
            }
        }
    }

    public class NGCLookupPersonProxy : LateBoundComponent, INGCLookupPerson
    {
        public NGCLookupPersonProxy(object component) : base(component) { }

        public string PersonID { get { return GetString("PersonID"); } }
    }

    public class NGCUserAccessTokenProxy : LateBoundComponent, INGCUserAccessToken
    {
        public NGCUserAccessTokenProxy(object component) : base(component) { }

        public string UserID { get { return GetString("UserID"); } }
        public string PracticeID { get { return GetString("PracticeID"); } }
        public string EnterpriseID { get { return GetString("EnterpriseID"); } }
        public bool GetLoginScreen() { return Convert.ToBoolean(Invoke("GetLoginScreen")); }
        public string GetStationID() { return Convert.ToString(Invoke("GetStationID")); }
    }

    public class NGCEPMAppointmentProxy : LateBoundComponent, INGCEPMAppointment
    {
        public NGCEPMAppointmentProxy(object component) : base(component) { }

        public string PracticeID { get { return GetString("PracticeID"); } set { Set("PracticeID", value); } }
        public string EnterpriseID { get { return GetString("EnterpriseID"); } set { Set("EnterpriseID", value); } }
        public int UserID { get { return Convert.ToInt32(Get("UserID")); } set { Set("UserID", value); } }
        public string ResourceID { get { return GetString("ResourceID"); } set { Set("ResourceID", value); } }
        public string ClassID { get { return GetString("ClassID"); } set { Set("ClassID", value); } }
        public string LocationID { get { return GetString("LocationID"); } set { Set("LocationID", value); } }
        public string PersonID { get { return GetString("PersonID"); } set { Set("PersonID", value); } }
        public string EventID { get { return GetString("EventID"); } set { Set("EventID", value); } }
        public string SundayInd { get { return GetString("SundayInd"); } set { Set("SundayInd", value); } }
        public string MondayInd { get { return GetString("MondayInd"); } set { Set("MondayInd", value); } }
        public string TuesdayInd { get { return GetString("TuesdayInd"); } set { Set("TuesdayInd", value); } }
        public string WednesdayInd { get { return GetString("WednesdayInd"); } set { Set("WednesdayInd", value); } }
        public string ThursdayInd { get { return GetString("ThursdayInd"); } set { Set("ThursdayInd", value); } }
        public string FridayInd { get { return GetString("FridayInd"); } set { Set("FridayInd", value); } }
        public string SaturdayInd { get { return GetString("SaturdayInd"); } set { Set("SaturdayInd", value); } }
        public string NoDayPrefInd { get { return GetString("NoDayPrefInd"); } set { Set("NoDayPrefInd", value); } }
        public string StartDate { get { return GetString("StartDate"); } set { Set("StartDate", value); } }
        public string EndDate { get { return GetString("EndDate"); } set { Set("EndDate", value); } }
        public string StartTime { get { return GetString("StartTime"); } set { Set("StartTime", value); } }
        public string EndTime { get { return GetString("EndTime"); } set { Set("EndTime", value); } }
        public short Duration { get { return Convert.ToInt16(Get("Duration")); } set { Set("Duration", value); } }
        public string Go() { return Convert.ToString(Invoke("Go")); }
    }

    /// <summary>The order management's services; with none installed, it is not configured.</summary>
    public class NGOMSProxy : INGOMSProxy
    {
        private readonly object m_Services;

        public NGOMSProxy(object services)
        {
            m_Services = services;
        }

        public bool IsConfigured
        {
            get { return m_Services != null && Convert.ToBoolean(m_Services.GetType().GetProperty("IsConfigured").GetValue(m_Services, null)); }
        }

        public EPMAppointment[] FetchEvaluationRequests(string emrPracticeId)
        {
            return (EPMAppointment[])Invoke("FetchEvaluationRequests", emrPracticeId);
        }

        public GaldaRelAppointmentRequest[] FetchEvaluationRequests(string emrPracticeId, string userId)
        {
            return (GaldaRelAppointmentRequest[])Invoke("FetchEvaluationRequests", emrPracticeId, userId);
        }

        public void HandleEvaluation(string emrPracticeId, string emrProviderId, string requestId, string userId)
        {
            Invoke("HandleEvaluation", emrPracticeId, emrProviderId, requestId, userId);
        }

        private object Invoke(string name, params object[] args)
        {
            return m_Services.GetType().InvokeMember(name, BindingFlags.InvokeMethod, null, m_Services, args);
        }
    }
}
