/*
 * Exposes appointment search, appointment booking and patient lookup as service operations that
 * work over a session, a configuration provider and a session-state provider held in the base
 * class. Each operation bumps a static call counter under a static lock and times itself with
 * DurationTimer. It then builds a fresh data-layer object from the three dependencies and turns
 * exceptions thrown inside its try block into a logged error and a returned contract rather than a
 * fault. After a successful booking, the code reads the new appointment back and calls CreateTask,
 * which drives a COM proxy using the configured connection details. The dependencies come from a
 * constructor or a SetEnvironment overload and must be in place before an operation runs, since
 * most operations read Session.LogTargetName first.
 */
using System;
using System.Linq;
using System.Security.Principal;
using System.ServiceModel;

using GalraNo.Core.ExceptionHandling ;
using GalraNo.Core.Logging ;

using GalraNo.NextMD;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.FootHold.Contracts;
using GalraNo.NextMD.Interop;
using GalraNo.NextMD.Auditing;
using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.Research.Foothold.Managers
{
    /// <summary>
    /// One instance serves each client session, and calls within a session may run concurrently, so
    /// instance state is shared between overlapping calls. Exception details are not sent to clients
    /// in faults, and messages are accepted whatever their To address.
    /// </summary>
    [ServiceBehavior(
        InstanceContextMode = InstanceContextMode.PerSession,
        ConcurrencyMode = ConcurrencyMode.Multiple,
        IncludeExceptionDetailInFaults = false,
        AddressFilterMode = AddressFilterMode.Any)]
    public class AppointmentManagerService : ManagerBase, IAppointmentManager
    {
        #region Constructors

        // default .ctor will allow us to call simple service fn without

        // instantiating
        public AppointmentManagerService()
        {
            // Gives the parameterless instance a non-null session with an empty log target, so the
            // timers and loggers in each operation have something to read; both providers stay
            // null until a SetEnvironment overload supplies them.
            Session = new EmrSession();
            Session.LogTargetName = String.Empty;
            SessionState = null;
            ConfigurationProvider = null;
        } // default .ctor

        /// <summary>
        /// Passes the session to the base class and then explicitly leaves both providers null, so
        /// configuration-dependent work needs a SetEnvironment call first.
        /// </summary>
        public AppointmentManagerService(ISession session)
            : base(session)
        {
            SessionState = null;
            ConfigurationProvider = null;
        } // .ctor

        /// <summary>
        /// Hands all three dependencies to the base class; MyInstanceProvider uses this constructor
        /// for every instance it creates.
        /// </summary>
        public AppointmentManagerService(
            ISession session, 
            IConfigurationProvider configProvider, 
            ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        {
        } // .ctor

        /// <summary>
        /// Replaces all three dependencies at once; sessionProvider becomes SessionState, which
        /// each data-layer object created afterwards receives.
        /// </summary>
        public void SetEnvironment(
            ISession session,
            IConfigurationProvider configProvider,
            ISessionProvider sessionProvider)
        {
            Session             = session;
            ConfigurationProvider   = configProvider;
            SessionState        = sessionProvider;
        } // SetEnvironment

        /// <summary>
        /// Builds the environment from a serialized data source instead of supplied providers: a
        /// new EmrSession logging to logTargetName, no session state, and a ConfigProvider wrapping
        /// the deserialized entry.
        /// </summary>
        public void SetEnvironment(string dsn, string logTargetName)
        {
            // The timer is given logTargetName rather than Session.LogTargetName, so it logs to
            // the new target even though Session is only replaced inside this block.
            using (new DurationTimer("SetEnvironment", logTargetName))
            {
                Session = new EmrSession();
                Session.LogTargetName = logTargetName;
                SessionState = null;
                // dsn must hold XML for an OdbcDataSourceEntry; if FromXml returns another type
                // the cast throws, and nothing here catches it, so the exception reaches the
                // caller.
                OdbcDataSourceEntry odbcDataSourceEntry =
                    (OdbcDataSourceEntry)SerializationUtility.FromXml(
                        ref dsn,
                        typeof(OdbcDataSourceEntry));
                // ConfigProvider returns this one entry for every environment name and
                // String.Empty for every setting name.
                ConfigurationProvider = new ConfigProvider(odbcDataSourceEntry);
            }
        }

        #endregion

        #region Primary Functionality

        // SearchAppointments: General Search Web Service Function.
        public ApptSrchResultContract SearchAppointments(
            ApptSrchContract criteria)
        {
            using (new DurationTimer("SearchAppointments,Outer",
                Session.LogTargetName))
            {
                // _Lock and _CallCount are static, so the count covers calls from every session's
                // instance, not just this one.
                lock (_Lock)
                { ++_CallCount; }

                ApptSrchResultContract resultContract = null;

                try
                {
                    // Convert ApptSrchContract into ApptSearchData object
                    // and execute search.

                    try
                    {
                        // Replaces any client-sent limit with the configured MaxSearchResults. If
                        // reading or converting the setting throws, the empty catch keeps the
                        // client's value. With the ConfigProvider from SetEnvironment(dsn, ...),
                        // the setting is String.Empty, which Convert.ToInt32 rejects in that way.
                        // A null criteria is also swallowed here, but it fails again at
                        // GetSearchResults and lands in the outer catch.
                        criteria.Data.ResultsLimit = 
                            Convert.ToInt32(
                                this.ConfigurationProvider["MaxSearchResults"]);
                    }
                    catch { /* max results setting not there */ };
                    // Built from the current dependencies on each call, so a SetEnvironment
                    // between calls takes effect on the next search.
                    AppointmentSearchData searchData =
                        new AppointmentSearchData(
                            Session,
                            ConfigurationProvider,
                            SessionState);

                    Logger.Info(
                        Session.LogTargetName,
                        "Callling for ApptSrchContract criteria data.GetSearchResults(criteria.Data)");

                    using (new DurationTimer(
                        "GetSearchResults",
                        Session.LogTargetName))
                    {
                        // GetSearchResults sees the ResultsLimit set above; its result is wrapped
                        // in the success form of the contract.
                        resultContract =
                            new ApptSrchResultContract(
                                searchData.GetSearchResults(criteria.Data));
                    } // using GetSeachResults duration
                }
                catch (Exception ex)
                {
                    // A failure in the search or in building the contract is handled and logged
                    // here, and the caller gets a contract instead of an exception.
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    String errMsg =
                        UtilityFunctions.RecursiveExceptionMessage(ex);
                    // The same message text goes into both the returned contract and the error log
                    // below.
                    resultContract =
                        new ApptSrchResultContract(errMsg);
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.SearchAppointments \r\n" +
                        errMsg +
                        "\r\nEmpty contract object should be sent to requesting service.");
                }

                return resultContract;
            } // using whole function duration
        } // SearchAppointments

        // SearchExtAppointments: Search Web Service Function for an external patient.
        public ApptSrchResultContract SearchExtAppointments(
            ApptSrchContract criteria,
            ExtPatient patientData,
            out int patCount)
        {
            // Follows the flow of SearchAppointments, but GetExtSearchResults also takes the
            // external patient and reports a patient count by ref; timings and error text reuse
            // the SearchAppointments labels, so logs do not tell the two apart.
            using (new DurationTimer("SearchAppointments,Outer",
                Session.LogTargetName))
            {
                lock (_Lock)
                { ++_CallCount; }

                ApptSrchResultContract resultContract = null;
                // Starts at 0 so patCount has a value when the search throws; because it is passed
                // by ref, any count the search wrote before throwing is kept.
                int iPatCount = 0;

                try
                {
                    // Convert ApptSrchContract into ApptSearchData object
                    // and execute search.

                    try
                    {
                        criteria.Data.ResultsLimit = 
                            Convert.ToInt32(this.ConfigurationProvider["MaxSearchResults"]);
                    }
                    catch { /* max results setting not there */ };
                    AppointmentSearchData searchData =
                        new AppointmentSearchData(
                            Session,
                            ConfigurationProvider,
                            SessionState);

                    Logger.Info(
                        Session.LogTargetName,
                        "Callling for ApptSrchContract criteria data.GetSearchResults(criteria.Data)");

                    using (new DurationTimer(
                        "GetSearchResults",
                        Session.LogTargetName))
                    {
                        resultContract =
                            new ApptSrchResultContract(
                                searchData.GetExtSearchResults(criteria.Data, patientData, ref iPatCount));
                    } // using GetSeachResults duration
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    String errMsg =
                        UtilityFunctions.RecursiveExceptionMessage(ex);
                    resultContract =
                        new ApptSrchResultContract(errMsg);
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.SearchAppointments \r\n" +
                        errMsg +
                        "\r\nEmpty contract object should be sent to requesting service.");
                }
                // Assigned after the try so the out parameter is set on both the success and the
                // error path.
                patCount = iPatCount;
                return resultContract;
            } // using whole function duration
        } // SearchExtAppointments

        // BookAppointment: Books an appointment.
        public ApptBookResponseContract BookAppointment(
            ApptBookRequestContract criteria)
        {
            using (new DurationTimer("BookAppointment, Outer",
                Session.LogTargetName))
            {
                lock (_Lock)
                { ++_CallCount; }

                ApptBookResponseContract resultContract = null;

                try
                {
                    using (new DurationTimer("BookAppointment, Data Call",
                        Session.LogTargetName))
                    {
                        AppointmentBookingData bookingData =
                            new AppointmentBookingData(
                                Session,
                                ConfigurationProvider,
                                SessionState);

                        Logger.Info(
                            Session.LogTargetName,
                            "Callling for ApptSrchContract criteria data.BookEPMAppointment(criteria.Data)");

                        // A null result, or one without EPMAppointmentId, skips the read-back and
                        // the task and goes straight into the contract.
                        AppointmentBookingResponse result =
                            bookingData.BookEPMAppointment(criteria.Data);

                        if (result != null && !String.IsNullOrEmpty(result.EPMAppointmentId))
                        {
                            EPMAppointmentData appointmentData =
                                new EPMAppointmentData(
                                    this.Session, 
                                    this.ConfigurationProvider, 
                                    this.SessionState);
                            // Reads the booked appointment back by its new id and the request's
                            // NXPracticeId; if this throws, the outer catch reports
                            // DataSourceCommunicationFailure even though an appointment id was
                            // already issued.
                            result.BookedAppointment = appointmentData.FetchAppointmentById(
                                                                result.EPMAppointmentId,
                                                                criteria.Data.NXPracticeId);

                            // CreateTask does not throw; a false return only overwrites
                            // ResultMessage and leaves the booking's ResultCode as it was.
                            if (!CreateTask(result.EPMEnterpriseId,
                                            result.EPMPracticeId,
                                            result.EPMAppointmentId,
                                            criteria.Data.PersonId))
                                result.ResultMessage = "Task Generation Failure";
                        }                            

                        // The contract is built before auditing, so an audit failure cannot change
                        // what the caller receives.
                        resultContract =
                            new ApptBookResponseContract(result);

                        // Wrap the Audit action to handle anything it may throw.
                        try
                        {
                            // The audit context uses the connection details configured for
                            // Session.Environment, the same entry CreateTask uses.
                            OdbcDataSourceEntry dse = this.ConfigurationProvider.ConnectionInformation(this.Session.Environment);
                            // GalraNo.Audit (the audit client's namespace) hides the simple name.
                            GalraNo.GaldaRel.Auditing.Audit audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                            audit.SetContext(result.EPMEnterpriseId,
                                             result.EPMPracticeId,
                                             dse.Dsn,
                                             dse.Uid,
                                             dse.Password,
                                             String.Empty,
                                             true,
                                             "BRILELIX",
                                             "-50",
                                             "ZENDAVO",
                                             "ZENDAVO");
                            // If BookedAppointment or result is null, reading PatientName throws
                            // and the empty catch drops the audit silently;
                            // AppointmentDate.ToString() formats with the thread's current
                            // culture.
                            audit.RealTimeAppointmentScheduled(result.EPMAppointmentId,
                                                               criteria.Data.PersonId,
                                                               result.BookedAppointment.PatientName,
                                                               result.BookedAppointment.AppointmentDate.ToString());
					    }
					    catch { }
                    } // using BookAppointment duration
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    // The contract is not built yet when booking fails: the error goes back in a new one.
                    resultContract = new ApptBookResponseContract(new AppointmentBookingResponse());
                    // Every exception is reported as DataSourceCommunicationFailure whatever its
                    // cause, with the full message text in ResultMessage and a fixed text in
                    // UserFriendlyMsg.
                    resultContract.Data.ResultCode = 
                        AppointmentBookingResponse.ResultCodeValue.DataSourceCommunicationFailure;
                    resultContract.Data.ResultMessage = 
                        UtilityFunctions.RecursiveExceptionMessage(ex);
                    resultContract.Data.UserFriendlyMsg = 
                        "Problem booking appopintment";
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.BookAppointment \r\n" + 
                        resultContract.Data.ResultMessage + 
                        "\r\nContract Object with error explanation should be sent to requesting service.");
                }

                return resultContract;
            } // using whole function duration
        } // BookAppointment

        // BookAppointment: Books an appointment.
        public ApptBookResponseContract BookAppointment(
            ApptBookRequestContract criteria,
            ExtPatient patient,
            string RefProvider,
            out string sPersonID)
        {
            // Receives whatever person id BookEPMAppointment writes through its ref parameter; it
            // stays null if nothing is written, and it is returned through sPersonID on both
            // paths.
            string personID = null;

            using (new DurationTimer("BookAppointment, Outer",
                Session.LogTargetName))
            {
                lock (_Lock)
                { ++_CallCount; }

                ApptBookResponseContract resultContract = null;

                try
                {
                    // Logs the whole request, serialized as XML, at info level before booking.
                    Logger.Info(Session.LogTargetName, SerializationUtility.ToXml(criteria));

                    using (new DurationTimer("BookAppointment, Data Call",
                        Session.LogTargetName))
                    {
                        AppointmentBookingData bookingData =
                            new AppointmentBookingData(
                                Session,
                                ConfigurationProvider,
                                SessionState);

                        Logger.Info(
                            Session.LogTargetName,
                            "Callling for ApptSrchContract criteria data.BookEPMAppointment(criteria.Data)");

                        // Because personID is passed by ref, an id written before
                        // BookEPMAppointment throws still reaches the caller.
                        AppointmentBookingResponse result =
                            bookingData.BookEPMAppointment(criteria.Data, patient, RefProvider, ref personID);

                        if (result != null && !String.IsNullOrEmpty(result.EPMAppointmentId))
                        {
                            EPMAppointmentData appointmentData =
                                new EPMAppointmentData(
                                    this.Session,
                                    this.ConfigurationProvider,
                                    this.SessionState);
                            // Uses FetchScheduledAppointment where the first overload uses
                            // FetchAppointmentById; this overload writes no audit record.
                            result.BookedAppointment = appointmentData.FetchScheduledAppointment(
                                                                result.EPMAppointmentId,
                                                                criteria.Data.NXPracticeId);

                            // The task gets criteria.Data.PersonId, not the personID returned by
                            // the booking call.
                            if (!CreateTask(result.EPMEnterpriseId,
                                            result.EPMPracticeId,
                                            result.EPMAppointmentId,
                                            criteria.Data.PersonId))
                                result.ResultMessage = "Task Generation Failure";
                        }                            

                        resultContract =
                            new ApptBookResponseContract(result);
                        // The assignment after the catch covers the error path; this one repeats
                        // it on success.
                        sPersonID = personID;
                    } // using BookAppointment duration
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    // The contract is not built yet when booking fails: the error goes back in a new one.
                    resultContract = new ApptBookResponseContract(new AppointmentBookingResponse());
                    resultContract.Data.ResultCode =
                        AppointmentBookingResponse.ResultCodeValue.DataSourceCommunicationFailure;
                    resultContract.Data.ResultMessage =
                        UtilityFunctions.RecursiveExceptionMessage(ex);
                    resultContract.Data.UserFriendlyMsg =
                        "Problem booking appopintment";
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.BookAppointment \r\n" +
                        resultContract.Data.ResultMessage +
                        "\r\nContract Object with error explanation should be sent to requesting service.");
                }
                sPersonID = personID;
                return resultContract;
            } // using whole function duration
        } // BookAppointment

        // BookAppointment: Books an appointment.
        public ApptBookResponseContract BookAppointment(
            ApptBookRequestContract criteria,
            ExtPatient patient,
            BaseLocation baseLocation,
            string sEventID,
            out string sPersonID)
        {
            string personID = null;

            using (new DurationTimer("BookAppointment, Outer",
                Session.LogTargetName))
            {
                lock (_Lock)
                { ++_CallCount; }

                ApptBookResponseContract resultContract = null;

                try
                {
                    Logger.Info(Session.LogTargetName, SerializationUtility.ToXml(criteria));

                    using (new DurationTimer("BookAppointment, Data Call",
                        Session.LogTargetName))
                    {
                        AppointmentBookingData bookingData =
                            new AppointmentBookingData(
                                Session,
                                ConfigurationProvider,
                                SessionState);

                        Logger.Info(
                            Session.LogTargetName,
                            "Callling for ApptSrchContract criteria data.BookEPMAppointment(criteria.Data)");

                        // Follows the referring-provider overload, except that the base location
                        // and event id are passed to BookEPMAppointment in its place.
                        AppointmentBookingResponse result =
                            bookingData.BookEPMAppointment(criteria.Data, patient, baseLocation, sEventID, ref personID);

                        if (result != null && !String.IsNullOrEmpty(result.EPMAppointmentId))
                        {
                            EPMAppointmentData appointmentData =
                                new EPMAppointmentData(
                                    this.Session,
                                    this.ConfigurationProvider,
                                    this.SessionState);
                            result.BookedAppointment = appointmentData.FetchScheduledAppointment(
                                                                result.EPMAppointmentId,
                                                                criteria.Data.NXPracticeId);

                            // As in the other overloads, a failed task only changes ResultMessage.
                            if (!CreateTask(result.EPMEnterpriseId,
                                            result.EPMPracticeId,
                                            result.EPMAppointmentId,
                                            criteria.Data.PersonId))
                                result.ResultMessage = "Task Generation Failure";
                        }

                        resultContract =
                            new ApptBookResponseContract(result);
                        sPersonID = personID;
                    } // using BookAppointment duration
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    // The contract is not built yet when booking fails: the error goes back in a new one.
                    resultContract = new ApptBookResponseContract(new AppointmentBookingResponse());
                    resultContract.Data.ResultCode =
                        AppointmentBookingResponse.ResultCodeValue.DataSourceCommunicationFailure;
                    resultContract.Data.ResultMessage =
                        UtilityFunctions.RecursiveExceptionMessage(ex);
                    resultContract.Data.UserFriendlyMsg =
                        "Problem booking appopintment";
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.BookAppointment \r\n" +
                        resultContract.Data.ResultMessage +
                        "\r\nContract Object with error explanation should be sent to requesting service.");
                }
                sPersonID = personID;
                return resultContract;
            } // using whole function duration
        } // BookAppointment

        // BookAppointment: Books an appointment.
        public ApptBookResponseContract BookAppointment(
            ApptBookRequestContract criteria,
            ExtPatient patient)
        {
            ApptBookResponseContract resultContract = null;
            return resultContract;
        } // BookAppointment
 
        /// <summary>
        /// Points a COM proxy, created from the executable's folder, at the configured data source
        /// and runs CheckNextMDAppointment for the appointment and person. Any exception, including
        /// a failed creation or cast, is logged and turns into false; otherwise the result is true.
        /// The using block disposes the proxy either way.
        /// </summary>
        private bool CreateTask(string enterpriseId, 
                                string practiceId, 
                                string apptyId,
                                string personId)
        {
            try
            {
                using (NGCEPMAppointmentTaskProxy comObject = 
                    (NGCEPMAppointmentTaskProxy)ComObjects.CreateEPMNextMDTask(UtilityFunctions.GetExecutableFolder()))
                {
                    // With the ConfigProvider from SetEnvironment(dsn, ...), this is the
                    // deserialized entry whatever the environment.
                    OdbcDataSourceEntry dse = ConfigurationProvider.ConnectionInformation(Session.Environment);
                    comObject.DSN = dse.Dsn;
                    comObject.DBUser = dse.Uid;
                    comObject.DBPassword = dse.Password;
                    // The user is parsed from the same literal that BookAppointment passes to the
                    // audit context.
                    comObject.User = Convert.ToInt32("-50");
                    comObject.EnterpriseID = enterpriseId;
                    comObject.PracticeID = practiceId;

                    comObject.InitDSN();

                    // The ids passed here are the ones the booking returned, so the proxy works in
                    // the booked enterprise and practice.
                    comObject.CheckNextMDAppointment(apptyId, personId);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex, Session.LogTargetName);
                Logger.Error(Session.LogTargetName, "Error occured while creating task:" + UtilityFunctions.RecursiveExceptionMessage(ex));
                return false;
            }
            return true;
        }

        /// <summary>
        /// Looks up a patient by name and date of birth through its own database connection and
        /// wraps the NGWebPatient in a contract. If the lookup throws, the method logs and returns
        /// null rather than an error contract, and the log line leaves out the exception message.
        /// </summary>
        public PatientSearchResultContract GetPatient(
            string firstName,
            string lastName,
            string dateOfBirth)
        {
            using (new DurationTimer("GetPatient, Outer",
                Session.LogTargetName))
            {
                lock (_Lock)
                { ++_CallCount; }

                PatientSearchResultContract result = null;

                try
                {
                    // The connection is created from the entry for Session.Environment and
                    // disposed when the block ends, after the contract is built.
                    using (ClientDatabaseConnection dbClient =
                        new ClientDatabaseConnection(
                            ConfigurationProvider.ConnectionInformation(
                                Session.Environment)))
                    {
                        NGWebPatient pat = new NGWebPatient(dbClient, firstName, lastName, dateOfBirth);
                        result = new PatientSearchResultContract(pat);
                    } // ClientDatabaseConnection
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(
                        ex,
                        Session.LogTargetName);
                    Logger.Error(
                        Session.LogTargetName,
                        "Error occured AppointmentManagerService.GetPatient \r\n" +                       
                        "\r\nContract Object with error explanation should be sent to requesting service."); 
                }

                // Null here means the lookup threw.
                return result;
            } // using 
        }
        #endregion
        #region class variables

        /// <summary>
        /// One lock and one counter serve all instances and sessions; the lock keeps concurrent
        /// increments from being lost under ConcurrencyMode.Multiple.
        /// </summary>
        private static Object _Lock = new Object();
        private static Int32 _CallCount = 0;

        #endregion
    } // AppointmentManager

} // GalraNo.Research.Foothold.Managers namespace
