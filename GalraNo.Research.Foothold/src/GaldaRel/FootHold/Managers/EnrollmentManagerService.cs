/*
 * Exposes enrollment operations as a WCF service. Each call opens a client database connection for
 * the configured data source, builds a PatientPortalAPIEnrollment from the given identifiers, and
 * reports the outcome in an SSOEnrollResultContract. Session and configuration provider come from
 * a constructor or from either SetEnvironment overload, and every operation reads
 * ConfigurationProvider and Session.Environment, so both must be set before an operation runs. A
 * static lock guards a call counter shared by all instances. Exceptions raised inside the
 * operations' try blocks are logged and handed to ExceptionHandler, not rethrown, so callers have
 * to inspect Data and ErrorMessage.
 */
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.FootHold.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Practice;
using System;
using System.Diagnostics;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace GalraNo.GaldaRel.FootHold.Managers
{
	#region EnrollmentManagerService

	/// <summary>
	/// WCF keeps one instance per client session but lets calls on it overlap, which is why the
	/// static counter below is only touched under a lock. Faults carry no exception details, and
	/// messages are accepted whatever address they were sent to.
	/// </summary>
	[ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = false, AddressFilterMode = AddressFilterMode.Any)]
	public class EnrollmentManagerService : ManagerBase, IEnrollmentManager, IDisposable
	{
        /// <summary>
        /// Static, so this one lock object serializes counter updates across every instance and
        /// session.
        /// </summary>
        private static object _Lock = new object();
        /// <summary>
        /// Running total of operation calls across all instances in the process; the shown code
        /// only increments and traces it and never resets it.
        /// </summary>
        private static int _CallCount = 0;
        #region Operations

        #region Constructors

        /// <summary>
        /// Creates a new EmrSession with an empty log target and leaves both providers null, so
        /// SetEnvironment must supply a configuration provider before any operation can open a
        /// connection.
        /// </summary>
        public EnrollmentManagerService()
			: base()
		{
		    Session = new EmrSession();
		    Session.LogTargetName = string.Empty;
			SessionState = null;
			ConfigurationProvider = null;
		}

		/// <summary>
		/// Keeps the given session but leaves both providers null; as with the parameterless form,
		/// a configuration provider has to be set afterwards.
		/// </summary>
		public EnrollmentManagerService(ISession session)
			: base(session)
		{
			SessionState = null;
			ConfigurationProvider = null;
		}

		/// <summary>
		/// Takes all three collaborators at once; EnrollmentInstanceProvider uses this form for
		/// each instance it creates.
		/// </summary>
		public EnrollmentManagerService(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
			: base(session, configProvider, sessionProvider)
		{ }

		#endregion Constructors

		#endregion Operations

		#region IDisposable Members

		/// <summary>
		/// Logs through Session.LogTargetName before handing off to the base class, so Session must
		/// still be set when the instance is disposed.
		/// </summary>
		public void Dispose()
		{
			Logger.Info(Session.LogTargetName, "Disposing EnrollmentManagerService");

			base.Dispose();
		}

		#endregion Implementation of IDisposable

		/// <summary>
		/// Replaces all three collaborators with the supplied ones without checking them, so nulls
		/// are stored as given.
		/// </summary>
		public void SetEnvironment(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
		{
			Session = session;
			ConfigurationProvider = configProvider;
			SessionState = sessionProvider;
		}

        /// <summary>
        /// Rebuilds the environment from a serialized data source: a new EmrSession that logs to
        /// logTargetName, no session provider, and a ConfigProvider over the entry parsed from the
        /// dsn XML. The whole setup is timed under the name SetEnvironment.
        /// </summary>
        public void SetEnvironment(string dsn, string logTargetName)
        {
            using (DurationTimer timer = new DurationTimer("SetEnvironment", logTargetName))
            {
                Session = new EmrSession();
                Session.LogTargetName = logTargetName;
                SessionState = null;

                // convert string to Object
                OdbcDataSourceEntry o = (OdbcDataSourceEntry)SerializationUtility.FromXml(ref dsn, typeof(OdbcDataSourceEntry));
                // ConfigProvider returns this same entry for any environment name, so every later
                // operation connects to the data source described in dsn whatever
                // Session.Environment holds.
                ConfigurationProvider = new ConfigProvider(o);

            }

        }


        #region IEnrollment Members
        /// <summary>
        /// Enrolls a client by person number. On success, Data holds the enrollment's Patient and
        /// ErrorMessage is empty. When CreateClientEnrollmentRecord returns false, Data is null and
        /// ErrorMessage is "-1". If the try block throws, the contract comes back with neither
        /// field set here.
        /// </summary>
        public SSOEnrollResultContract CreateClientEnrollment(string personNumber, string siteId, string nxPracticeId)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();
            using (DurationTimer timer = new DurationTimer("CreateClientEnrollmentRecord", Session.LogTargetName))
            {
                // The counter is static and overlapping calls are allowed, so the increment and
                // its trace share the lock to keep each logged count distinct.
                lock (_Lock)
                {
                    _CallCount = _CallCount + 1;
                    Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
                }

                try
                {
                    Logger.Info(Session.LogTargetName, string.Format("Creating Client Enrollment Record for person number: {0}, Practice Id: {1}", personNumber, nxPracticeId));

                    // The connection is opened for the session's environment and disposed when the
                    // using block ends, including when an exception leaves it.
                    using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                    {

                        PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, personNumber, siteId, personNumber, nxPracticeId);
                        // The same connection is passed again to create the record, so lookup and
                        // creation run over one connection.
                        if (apienrolment.CreateClientEnrollmentRecord(conn))
                        {
                            contract.Data = apienrolment.Patient;
                            contract.ErrorMessage = string.Empty;
                        }
                        else
                        {
                            Logger.Info("Client Enrollment Record was not created");
                            contract.Data = null;
                            contract.ErrorMessage = "-1";
                        }
                    }
                }
                catch (Exception e)
                {
                                      
                    // The exception is handled here and not rethrown, so the caller sees only the
                    // contract; every catch path in this class sets ShowGUI to false before
                    // handing the exception on.
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(e, Session.LogTargetName);
                }
            }
            return contract;
        }

        /// <summary>
        /// Creates a patient from the supplied demographics and external identifiers and returns
        /// its Patient with an empty ErrorMessage. Unlike the other enrollment operations, it does
        /// not call CreateClientEnrollmentRecord.
        /// </summary>
        public SSOEnrollResultContract CreateAndEnroll(string externalId, string extsysId, string siteId, string nxPracticeId, string firstname, string lastname, string dob, string phone, string gender,int userid)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();
            using (DurationTimer timer = new DurationTimer("CreateClientEnrollmentRecord", Session.LogTargetName))
            {
                lock (_Lock)
                {
                    _CallCount = _CallCount + 1;
                    Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
                }

                try
                {
                    Logger.Info(Session.LogTargetName, string.Format("Creating patient Record for firstname: {0}, lastname: {1},practiceid: {2}", firstname, lastname, nxPracticeId));

                    using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                    {

                       // All creation work happens in this constructor over the open connection;
                       // dob, phone and gender are passed on as the raw strings received.
                       PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, externalId, extsysId, siteId, nxPracticeId, firstname, lastname, dob, phone, gender, userid);

                        if (apienrolment != null)
                        {
                            contract.Data = apienrolment.Patient;
                            contract.ErrorMessage = string.Empty;
                        }
                        else
                        {
                           Logger.Info("Client Enrollment Record was not created");
                            contract.Data = null;
                            contract.ErrorMessage = "-1";
                      }
                    }
                }
                catch (Exception e)
                {

                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(e, Session.LogTargetName);
                }
            }
            return contract;
        }

        /// <summary>
        /// Looks up a patient by external id and site, then tries to create an enrollment record
        /// for it; nxPracticeId appears only in log messages. Unlike CreateClientEnrollment, no
        /// DurationTimer wraps this call.
        /// </summary>
        public SSOEnrollResultContract CreateClientEnrollmentByExternalId(string externalId, string siteId, string nxPracticeId)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();
           
                lock (_Lock)
                {
                    _CallCount = _CallCount + 1;
                    Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
                }

                try
                {
                    Logger.Info(Session.LogTargetName, string.Format("Creating Client Enrollment Record for external id: {0}, Practice Id: {1}", externalId, nxPracticeId));

                    using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                    {

                      PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, externalId, siteId);
                      Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for exteranl id: {0}, Practice Id: {1}", externalId, nxPracticeId));


                      // This check only chooses which message is logged; record creation below
                      // runs whether or not a patient with a PersonId was found.
                      if (apienrolment.Patient != null && !string.IsNullOrEmpty(apienrolment.Patient.PersonId))
                      {
                          Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for Person : {0}, Person Id: {1}", apienrolment.Patient.FirstName + " " + apienrolment.Patient.LastName, apienrolment.Patient.PersonId));
                      }
                      else
                      {
                          Logger.Info(Session.LogTargetName, "No records returned");
                          

                      }

                      // Data is returned only when creation succeeds, so a patient that was found
                      // but not enrolled still gives null Data and "-1".
                      if (apienrolment.CreateClientEnrollmentRecord(conn))
                      {
                          Logger.Info(Session.LogTargetName, string.Format("Client Enrollment Record Created for external id: {0}, Practice Id: {1}", externalId, nxPracticeId));
                          contract.Data = apienrolment.Patient;
                          contract.ErrorMessage = string.Empty;
                      }
                      else
                      {
                          Logger.Info(Session.LogTargetName, "Client Enrollment Record was not created");
                          contract.Data = null;
                          contract.ErrorMessage = "-1";
                      }
                    }
                }
                catch (Exception e)
                {
                    // The failure is logged with the request's external id and practice id before
                    // the shared handler runs.
                    Logger.Error(Session.LogTargetName, string.Format("Error Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, Error: {2}", externalId, nxPracticeId, UtilityFunctions.RecursiveExceptionMessage(e)));

                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(e, Session.LogTargetName);
                }
         
            return contract;
        }

        /// <summary>
        /// Same flow as CreateClientEnrollmentByExternalId. The only difference is the extra true
        /// argument to the PatientPortalAPIEnrollment constructor, and the result follows the same
        /// success and "-1" rules.
        /// </summary>
        public SSOEnrollResultContract CreateClientEnrollmentByExternalIdExtTable(string externalId, string siteId, string nxPracticeId)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();

            lock (_Lock)
            {
                _CallCount = _CallCount + 1;
                Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
            }

            try
            {
                Logger.Info(Session.LogTargetName, string.Format("Creating Client Enrollment Record for external id: {0}, Practice Id: {1}", externalId, nxPracticeId));

                using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                {

                    PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, externalId, siteId,true);
                    Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for exteranl id: {0}, Practice Id: {1}", externalId, nxPracticeId));


                    if (apienrolment.Patient != null && !string.IsNullOrEmpty(apienrolment.Patient.PersonId))
                    {
                        Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for Person : {0}, Person Id: {1}", apienrolment.Patient.FirstName + " " + apienrolment.Patient.LastName, apienrolment.Patient.PersonId));
                    }
                    else
                    {
                        Logger.Info(Session.LogTargetName, "No records returned");

                    }

                    if (apienrolment.CreateClientEnrollmentRecord(conn))
                    {
                        Logger.Info(Session.LogTargetName, string.Format("Client Enrollment Record Created for external id: {0}, Practice Id: {1}", externalId, nxPracticeId));
                        contract.Data = apienrolment.Patient;
                        contract.ErrorMessage = string.Empty;
                    }
                    else
                    {
                        Logger.Info(Session.LogTargetName, "Client Enrollment Record was not created");
                        contract.Data = null;
                        contract.ErrorMessage = "-1";
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Error(Session.LogTargetName, string.Format("Error Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, Error: {2}", externalId, nxPracticeId, UtilityFunctions.RecursiveExceptionMessage(e)));

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, Session.LogTargetName);
            }

            return contract;
        }

        /// <summary>
        /// Same lookup-then-create flow, but dob and bUseDOB are handed to the
        /// PatientPortalAPIEnrollment constructor along with the external id and site. dob is also
        /// written to the log lines for the request.
        /// </summary>
        public SSOEnrollResultContract CreateClientEnrollmentByExtIDandDOB(string externalId, string siteId, string nxPracticeId,string dob,bool bUseDOB)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();

            lock (_Lock)
            {
                _CallCount = _CallCount + 1;
                Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
            }

            try
            {
                Logger.Info(Session.LogTargetName, string.Format("Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, dob: {2}", externalId, nxPracticeId,dob));

                using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                {

                    PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, externalId, siteId,dob,bUseDOB);
                    Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for exteranl id: {0}, Practice Id: {1}, dob: {2}", externalId, nxPracticeId,dob));


                    if (apienrolment.Patient != null && !string.IsNullOrEmpty(apienrolment.Patient.PersonId))
                    {
                        Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for Person : {0}, Person Id: {1}", apienrolment.Patient.FirstName + " " + apienrolment.Patient.LastName, apienrolment.Patient.PersonId));
                    }
                    else
                    {
                        Logger.Info(Session.LogTargetName, "No records returned");

                    }

                    if (apienrolment.CreateClientEnrollmentRecord(conn))
                    {
                        Logger.Info(Session.LogTargetName, string.Format("Client Enrollment Record Created for external id: {0}, Practice Id: {1}, dob: {2}", externalId, nxPracticeId,dob));
                        contract.Data = apienrolment.Patient;
                        contract.ErrorMessage = string.Empty;
                    }
                    else
                    {
                        Logger.Info(Session.LogTargetName, "Client Enrollment Record was not created");
                        contract.Data = null;
                        contract.ErrorMessage = "-1";
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Error(Session.LogTargetName, string.Format("Error Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, Practice Id: {2}, Error: {3}", externalId, nxPracticeId, dob, UtilityFunctions.RecursiveExceptionMessage(e)));

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, Session.LogTargetName);
            }

            return contract;
        }

        /// <summary>
        /// Lookup-only counterpart of CreateClientEnrollmentByExtIDandDOB: it builds the same
        /// PatientPortalAPIEnrollment but never calls CreateClientEnrollmentRecord. For example, a
        /// Patient whose PersonId is empty gives null Data and "-1", the same result as no Patient
        /// at all.
        /// </summary>
        public SSOEnrollResultContract getPatientByExternalID(string externalId, string siteId, string nxPracticeId,string dob,bool bUseDOB)
        {
            SSOEnrollResultContract contract = new SSOEnrollResultContract();

            lock (_Lock)
            {
                _CallCount = _CallCount + 1;
                Logger.Trace(Session.LogTargetName, "Call Count " + _CallCount.ToString());
            }

            try
            {
                Logger.Info(Session.LogTargetName, string.Format("Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, dob: {2}", externalId, nxPracticeId,dob));

                using (NextMD.Data.ClientDatabaseConnection conn = new NextMD.Data.ClientDatabaseConnection(ConfigurationProvider.ConnectionInformation(Session.Environment)))
                {

                    PatientPortalAPIEnrollment apienrolment = new PatientPortalAPIEnrollment(conn, externalId, siteId, dob, bUseDOB);
                    Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for exteranl id: {0}, Practice Id: {1}, dob: {2}", externalId, nxPracticeId,dob));


                    // Here the lookup check itself decides the result, unlike the enrollment
                    // operations, where it only chooses the log line.
                    if (apienrolment.Patient != null && !string.IsNullOrEmpty(apienrolment.Patient.PersonId))
                    {
                        Logger.Info(Session.LogTargetName, string.Format("API Enrollment Object created for Person : {0}, Person Id: {1}", apienrolment.Patient.FirstName + " " + apienrolment.Patient.LastName, apienrolment.Patient.PersonId));
                        contract.Data = apienrolment.Patient;
                        contract.ErrorMessage = string.Empty;
                    }
                    else
                    {
                        Logger.Info(Session.LogTargetName, "No records returned");
                     contract.Data = null;
                        contract.ErrorMessage = "-1";
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Error(Session.LogTargetName, string.Format("Error Creating Client Enrollment Record for external id: {0}, Practice Id: {1}, Practice Id: {2}, Error: {3}", externalId, nxPracticeId, dob, UtilityFunctions.RecursiveExceptionMessage(e)));

                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, Session.LogTargetName);
            }

            return contract;
        }

        #endregion


        /// <summary>
        /// Logs the server's current local time and returns true; it uses neither the database nor
        /// the configuration provider and needs only Session to be set.
        /// </summary>
        public bool PilanroVo()
        {
            Logger.Info(Session.LogTargetName, "Ping from server at: " + DateTime.Now.ToString());

            return true;
        }
    }

	#endregion EnrollmentManagerService
}
