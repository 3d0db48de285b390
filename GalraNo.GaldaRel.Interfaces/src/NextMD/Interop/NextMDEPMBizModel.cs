/*
 * Wraps an MITAREXBizModel instance and reaches every member through reflection by name.
 * LoadAssemblies creates the instance with Activator and sets its DB user, password, DSN and
 * SourceApp, all through this class's own reflective setters. Each property accessor looks up its
 * PropertyInfo on every call and reads or writes it on the wrapped instance. The two methods fetch
 * a MethodInfo and invoke it. LoadAssemblies, or the three-argument constructor, has to run first,
 * because until then m_Type is null and any member call throws.
 */
using System;
using System.Reflection;
using System.Security.Policy;
using System.Data;
using GalraNo.Epm.Components.BusinessModel;

namespace GalraNo.NextMD.Interop
{
    /// <summary>
    /// Forwards each INGEPMBusinessModel member to an MITAREXBizModel instance through reflection,
    /// so every call looks up the member by its name string.
    /// </summary>
    [Serializable()]
    public class NextMDEPMBizModel : MarshalByRefObject, INGEPMBusinessModel, IDisposable
    {
        /// <summary>
        /// This holds the wrapped business-model object that receives every forwarded read, write
        /// and call.
        /// </summary>
        private Object m_Instance;
        /// <summary>
        /// This holds the runtime type used for the name lookups. It is the same type the instance
        /// was created from.
        /// </summary>
        private Type m_Type;

        /// <summary>
        /// This constructor leaves m_Type and m_Instance null, so LoadAssemblies has to be called
        /// before any other member.
        /// </summary>
        public NextMDEPMBizModel()
        {
        }

        public NextMDEPMBizModel(string dsnName, string userName, string password)
        {
            LoadAssemblies(dsnName, userName, password);
        }

        public void LoadAssemblies(string dsnName, string userName, string password)
        {

            m_Type = typeof(GalraNo.Epm.Components.BusinessModel.MITAREXBizModel);
            if (m_Type == null)
                throw new Exception("Unable to create BizMOdel type : " + null);

            // Activator.CreateInstance needs a public parameterless constructor on the wrapped
            // type.
            m_Instance = Activator.CreateInstance(m_Type);

            // These setters forward through m_Type and m_Instance, so both must be assigned by the
            // lines above first.
            this.DBUser = userName;
            this.DBPassword = password;
            this.DSN = dsnName;
            PropertyInfo[] objPropsInfo = m_Type.GetProperties();

            PropertyInfo bus_PropInfo = m_Type.GetProperty("SourceApp");
            // Given as the property's own enum type (its value 5 is the model's NextMD source): Mono's reflection
            // does not convert one enum type into another.
            bus_PropInfo.SetValue(m_Instance, Enum.ToObject(bus_PropInfo.PropertyType, BizModelSourceApps.NextMD), null);
        }

        /// <summary>
        /// The finalizer only drops the reference to the wrapped instance.
        /// </summary>
        ~NextMDEPMBizModel()
        {
            Dispose(true);

        }
        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_Instance = null;
            }
        }

        /// <summary>
        /// After this runs, m_Instance is null, so reflective calls on instance members get a null
        /// target and throw TargetException.
        /// </summary>
        void IDisposable.Dispose()
        {
            System.GC.SuppressFinalize(this);
            Dispose(true);
        }

        #region Implementation of INGEPMBusinessModel

        public int User
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("User");
                // The boxed value is unboxed to int, so the wrapped property must return an int.
                return (int)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("User");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string EnterpriseID
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("EnterpriseID");
                return (string)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("EnterpriseID");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string PracticeID
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("PracticeID");
                return (string)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("PracticeID");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string PersonID
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("PersonID");
                return (string)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("PersonID");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string EncID
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("EncID");
                return (string)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("EncID");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string ErrorMessage
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("ErrorMessage");
                return (string)bus_PropInfo.GetValue(m_Instance, null);
            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("ErrorMessage");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        /// <summary>
        /// DSN, DBUser and DBPassword are write-only here and are forwarded to the wrapped instance
        /// unchanged.
        /// </summary>
        public string DSN
        {
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("DSN");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        /// <summary>
        /// This property does not touch the wrapped instance. The getter always reports NextMD and
        /// the setter discards its value, while the wrapped instance's own SourceApp is set once in
        /// LoadAssemblies.
        /// </summary>
        public BizModelSourceApps SourceApp
        {
            get
            {
                return BizModelSourceApps.NextMD;
            }
            set
            {
            }
        }

        public bool Prompt
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("Prompt");
                // This cast, like the one in SuppressAlerts, expects the wrapped property to
                // return a bool.
                return (bool)bus_PropInfo.GetValue(m_Instance, null);

            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("Prompt");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }


        public bool SuppressAlerts
        {
            get
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("SuppressAlerts");
                return (bool)bus_PropInfo.GetValue(m_Instance, null);

            }
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("SuppressAlerts");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string DBUser
        {
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("DBUser");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        public string DBPassword
        {
            set
            {
                PropertyInfo bus_PropInfo = m_Type.GetProperty("DBPassword");
                bus_PropInfo.SetValue(m_Instance, value, null);
            }
        }

        /// <summary>
        /// Function to invoke ProcessEPMEMRProcedure method of BizModel.
        /// </summary>
        public void ProcessEPMEMRProcedure()
        {
            // The lookup uses the name alone, so the wrapped type must expose one public method
            // with that name. Exceptions thrown inside the call arrive wrapped in
            // TargetInvocationException.
            MethodInfo bus_method = m_Type.GetMethod("ProcessEPMEMRProcedure");
            bus_method.Invoke(m_Instance, null);
        }

        public ReturnCodeConstants CreateAccountPayment(System.Guid gAccountID, string sAuthorizationNum, string sPaymentType, string sCardNumber, decimal dPaymentAmount)
        {
            MethodInfo bus_method = m_Type.GetMethod("CreateAccountPayment");
            // The arguments are passed positionally in the order the wrapped method declares them.
            Object objReturn = bus_method.Invoke(m_Instance, new Object[] { gAccountID, sAuthorizationNum, sPaymentType, sCardNumber, dPaymentAmount });
            // The result goes through Convert.ToInt32 before the cast, so an enum or integral
            // return maps by numeric value. For example, a returned 0 becomes whichever
            // ReturnCodeConstants member has the value 0.
            return (ReturnCodeConstants)(Convert.ToInt32(objReturn));
        }

        #endregion
    }
}
