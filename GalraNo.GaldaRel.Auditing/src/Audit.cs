using System;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.GaldaRel.Auditing
{
    /// <summary>
    /// Audit-event facade: each public method forwards to the matching AuditLog call, either the
    /// global log or the ZENDAVO_AUDIT_CONTEXT context, and no failure is ever passed back to the
    /// caller.
    /// </summary>
    public class Audit : IAdvancedAuditing
    {
        /// <summary>
        /// Static, so the values from the latest SetContext call are shared by every Audit object
        /// in the process.
        /// </summary>
        private static string m_Dsn = String.Empty;
        private static string m_Uid = String.Empty;
        private static string m_Pwd = String.Empty;

        /// <summary>
        /// The order of these members must match the name array in GetSourceApp, because that
        /// method indexes the array by the enum value.
        /// </summary>
        public enum SourceApp
        {
            EHR,
            ZENDAVO,
            EPM,
            PatientPortal,
            // The sources the portal's message handlers (138) write by name (ToString); GetSourceApp
            // has no text for them. No source gives their numbers, so they take the next ones.
            NXPP,
            NCSWEB,
            DB,
            // The portal screens (011) name the host they run in: the practice management host as
            // scheduling/document, the EHR host as clinical/clinical record (second names of EPM and EHR).
            SCHEDULING = EPM,
            Document = EPM,
            CLINICAL = EHR,
            ClinicalRecord = EHR,
            // Where a message is delivered (011's message grid); GetSourceApp has no text for them, no
            // source gives their numbers, so they take the next ones.
            DAL = DB + 1,
            DRAL
        }

        #region Methods
        /// <summary>
        /// The key under which SetContext registers the audit context. Every context-mode call
        /// looks it up by this exact string, so changing it in one place only would break those
        /// lookups.
        /// </summary>
        public const string ZENDAVO_AUDIT_CONTEXT = "ZENDAVO AUDIT CONTEXT2";
        /// <summary>
        /// Lazily created and not locked. If two threads call GetInstance at the same moment, each
        /// can build its own Audit, and only one of them is kept.
        /// </summary>
        private static Audit _instance = null;

        /// <summary>
        /// Create or obtain an instance of GaldaRel.ApplicationAudit
        /// </summary>
        /// <returns>GaldaRel Audit Reference</returns>
        public static Audit GetInstance()
        {
            if (_instance == null)
            {
                _instance = new Audit();
            }
            return _instance;

        }



        /// <summary>
        /// Set once and never cleared, so the context is added and its settings are loaded only on
        /// the first SetContext call.
        /// </summary>
        private bool _isInitialized = false;

        /// <summary>
        /// Chooses between AuditLog's global members and AuditLog.Context[ZENDAVO_AUDIT_CONTEXT]. Until
        /// SetContext has run, every method writes to the global log.
        /// </summary>
        private bool _useContext = false;

        /// <summary>
        /// Registers the audit context on the first call only, then sets the product, enterprise,
        /// practice and user on every call. userId must parse as an Int32; "-50" is passed through
        /// unchanged.
        /// </summary>
        public void SetContext(string enterpriseId, string practiceId, string dsnName, string dbUser, string dbPwd, string connectionString, bool allEventsEnabled = true, string productId = "BRILELIX", string userId = "-50", string userName = "ZENDAVO", string contextName = "ZENDAVO")
        {

            // The connectionString is read only on the first call. Later calls with a different
            // connection string do not reload the settings.
            if (!_isInitialized)
            {
                // The context has to exist before LoadAuditSettings and SetContext can refer to it
                // by name.
                AuditLog.AddContext(ZENDAVO_AUDIT_CONTEXT);
                AuditLog.LoadAuditSettings(ZENDAVO_AUDIT_CONTEXT, 0, connectionString);
                // These flags are set only after both calls above have returned. If AddContext or
                // LoadAuditSettings throws, the exception leaves this method, because these calls
                // sit outside the try block, and the flags stay false.
                _isInitialized = true;
                _useContext = true;
            }
            try
            {

                // These fields are stored here but are not read anywhere in this class.
                m_Dsn = dsnName;
                m_Uid = dbUser;
                m_Pwd = dbPwd;
                // Int32.Parse throws on a null, empty or non-numeric userId. The catch below then
                // logs the error, and the context's user details are left unchanged.
                AuditLog.SetContext(ZENDAVO_AUDIT_CONTEXT, productId, enterpriseId, practiceId, Int32.Parse(userId), userName);

            }
            catch (Exception e)
            {
                // The previous ShowGUI value is saved so it can be put back afterwards. Turning it
                // off keeps HandleException from opening a window. If HandleException throws, the
                // setting is not restored. Every catch block in this class follows the same
                // pattern.
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }


        }

        /// <summary>
        /// Splits a connection string on ';' and copies the values of any "User ID" and "Password"
        /// parts into m_Uid and m_Pwd. The match is prefix-based and case-sensitive.
        /// </summary>
        private static void ParceConnectionString(string connectionString)
        {
            string dbConnectionString = connectionString;

            string[] p;
            string[] Uid;
            string[] Pwd;
            // String.Split always returns at least one element, so this condition is always true.
            p = dbConnectionString.Split(';');

            if (p.Length > 0)
            {
                for (int i = 0; i < p.Length; i++)
                {
                    if (p[i].StartsWith("User ID"))
                    {
                        // Splitting on '=' keeps only the text between the first and second '=',
                        // so a value that itself contains '=' comes out cut short. A part with no
                        // '=' makes index 1 out of range.
                        Uid = p[i].Split('=');
                        if (Uid.Length > 0)
                        {
                            m_Uid = Uid[1].Trim();
                        }
                    }
                    if (p[i].StartsWith("Password"))
                    {
                        Pwd = p[i].Split('=');
                        if (Pwd.Length > 0)
                        {
                            m_Pwd = Pwd[1].Trim();
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Logs that a etokn or token was sent
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void EnrollmentSent(string patientId, string personName = null)
        {
            try
            {
                // TryParse does not throw. If patientId is null or malformed, patGuid is
                // Guid.Empty and that value is logged. Every method that uses TryParse this way
                // records an event even when the id is bad.
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                // The same branch appears in every event method: the global log before SetContext,
                // the named context after it.
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentSent(patGuid, personName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentSent(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that an enrollment with the patient was completed
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void EnrollmentCompleted(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentCompleted(patGuid, personName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentCompleted(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a patient's password was rested using the Admin Console
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void PasswordResetByPractice(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.PasswordResetByPractice(patGuid, personName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.PasswordResetByPractice(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs that a patient reset their password via GaldaRel
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void PasswordResetByPatient(string patientId, string personName = null, string DestinationApp = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.PasswordResetByPatient(patGuid, personName, DestinationApp);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.PasswordResetByPatient(patGuid, personName, DestinationApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs that a patient's account was locked within the Admin Console
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void AcountLockedByPractice(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.AccountLockedByPractice(patGuid, personName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.AccountLockedByPractice(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs than a patient's account was unlocked within the Admin Console
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void AccountUnlockedByPractice(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.AccountUnLockedByPractice(patGuid, personName);


                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.AccountUnLockedByPractice(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs that a patient's account was locked after multiple attempts to enter the correct credentials to sign in
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void AccountLockedByFailedLogins(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.AccountLockedByFailedLogins(patGuid, personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.AccountLockedByFailedLogins(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a patient's account was unlocked from failed login attempts
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: patient name</param>
        public void AccountUnlockedAfterFailedLoginWaitingPeriod(string patientId, string personName = null, string waitingPeriod = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.AccountUnlockedAfterFailedLoginWaitingPeriod(patGuid, personName, waitingPeriod);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.AccountUnlockedAfterFailedLoginWaitingPeriod(patGuid, personName, waitingPeriod);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Audit that a patient has been logged in Successfully
        /// </summary>
        /// <param name="patientId">Guid: patient Id</param>
        /// <param name="attemptNumber">number of attempts to login</param>
        public void SuccessfulLoginAttempt(string patientId, int attemptNumber = 0)
        {
            try
            {
                // The patient id is recorded as a DataTrail field and is never parsed, so any
                // string is accepted.
                if (!_useContext)
                {
                    AuditLog.ApplicationAccess.SuccessfulLogOn(attemptNumber, new DataTrail { Field = "patientId", NewValue = patientId });
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ApplicationAccess.SuccessfulLogOn(attemptNumber, new DataTrail { Field = "patientId", NewValue = patientId });
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Audit that an attempt to login was failed
        /// </summary>
        /// <param name="patientId">Guid: patient Id</param>
        /// <param name="attemptNumber">number of attempts to login</param>
        public void FailedLoginAttempt(string patientId, string productId = null, string enterpriseId = null,
            string practiceId = null, int attemptNumber = 0, string invalidLoginId = null, string clientStationId = null)
        {
            try
            {
                if (!_useContext)
                {
                    // The ids passed in here go straight to this call. The ids given to SetContext
                    // are not applied to it.
                    AuditLog.ApplicationAccess.LogOnAttemptInvalidLoginId(productId, enterpriseId, practiceId, attemptNumber, invalidLoginId, clientStationId,
                        new DataTrail { Field = "patientId", NewValue = patientId });
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ApplicationAccess.LogOnAttemptInvalidLoginId(productId, enterpriseId, practiceId, attemptNumber, invalidLoginId, clientStationId,
                        new DataTrail { Field = "patientId", NewValue = patientId });
                }

            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that a Guardian was added to a Manager Patient
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        /// <param name="managerId">the id of the Guardian</param>
        public void GuardianAdded(string patientId, string managerId, string NXPracticeId, string personName = null)
        {
            // NXPracticeId is accepted but is not passed on to the log.
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.GuardianAdded(patGuid, personName, new DataTrail { Field = "managerId", NewValue = managerId });

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.GuardianAdded(patGuid, personName, new DataTrail { Field = "managerId", NewValue = managerId });

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a Guardian patient was un-enrolled
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        /// <param name="managerId">the id of the Guardian</param>
        public void GuardianRemoved(string patientId, string managerId, string NXPracticeId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.GuardianRemoved(patGuid, personName, new DataTrail { Field = "managerId", NewValue = managerId });

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.GuardianRemoved(patGuid, personName, new DataTrail { Field = "managerId", NewValue = managerId });

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a Dependent patient's access was enabled for their Manager Patient
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        /// <param name="dependentId">The patient Id of the dependent that is being linked to the manager</param>
        public void DependentAdded(string patientId, string dependentId, string NXPracticeId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.DependentAdded(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId });

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.DependentAdded(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId });

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs wether or not a dependent patient's access to a manager patient was removed
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        /// <param name="dependentId">The patient Id of the dependent that is being linked to the manager</param>
        public void DependentRemoved(string patientId, string dependentId, string NXPracticeId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.DependentRemoved(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId });

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.DependentRemoved(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId });

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a Dependent patient's account was closed by the Guardian
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        /// <param name="dependentId">The patient Id of the dependent whose account was closed.</param>
        /// <param name="managerId">the Guardian's patient Id</param>
        public void AccountClosed(string patientId, string dependentId, string managerId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    // Both the dependent and the manager ids are attached as DataTrail entries,
                    // whether or not they are null.
                    AuditLog.Person.AccountClosedOrUnEnrollAll(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId },
                     new DataTrail { Field = "managerId", NewValue = managerId });

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.AccountClosedOrUnEnrollAll(patGuid, personName, new DataTrail { Field = "dependentId", NewValue = dependentId },
                     new DataTrail { Field = "managerId", NewValue = managerId });

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs wether or not a patient's access to a practice was removed
        /// </summary>
        /// <param name="patientId">the id of the patient (manger)</param>
        public void UnEnrollFromPractice(string patientId, string NXPracticeId, string personName = null, string DestinationApp = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.UnEnrollFromPractice(patGuid, personName, DestinationApp);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.UnEnrollFromPractice(patGuid, personName, DestinationApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Like AccountClosed, but also records DestinationApp.
        /// </summary>
        public void UnEnrollPatientFromPractice(string patientId, string dependentId, string managerId, string personName = null, string DestinationApp = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.UnEnrollPatientFromPractice(patGuid, personName, DestinationApp, new DataTrail { Field = "dependentId", NewValue = dependentId },
                        new DataTrail { Field = "managerId", NewValue = managerId });
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.UnEnrollPatientFromPractice(patGuid, personName, DestinationApp, new DataTrail { Field = "dependentId", NewValue = dependentId },
                        new DataTrail { Field = "managerId", NewValue = managerId });
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a enrollment request has been made by the patient in the app
        /// </summary>
        /// <param name="patientId"></param>
        public void EnrollmentRequestReceived(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentRequestReceived(patGuid, personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentRequestReceived(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs that an enrollment request has been approved by the app
        /// </summary>
        public void EnrollmentRequestApproved(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentRequestApproved(patGuid, personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentRequestApproved(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }
        }
        /// <summary>
        /// Logs that a enrollment request has been denied by the app
        /// </summary>
        public void EnrollmentRequestDenied(string patientId, string personName = null)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentRequestDenied(patGuid, personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentRequestDenied(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }
        }
        /// <summary>
        /// Logs that an enrollment token has been sent to a patient 
        /// </summary>
        public void EnrollmentTokenRegenerated(string patientId, string personName, string NXPracticeId, string practiceName)
        {
            try
            {
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.Person.EnrollmentTokenReGenerated(patGuid, personName, NXPracticeId, practiceName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.EnrollmentTokenReGenerated(patGuid, personName, NXPracticeId, practiceName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }


        }
        /// <summary>
        /// Logs that an appointment has been requested by a patient
        /// </summary>
        /// <param name="appointmentId">string: appointment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="apptDateTime">string: appointment date and time</param>
        public void AppointmentRequested(string appointmentId, string patientId, string patientName = null, string apptDateTime = null)
        {
            try
            {
                DateTime apptDate;
                DateTime.TryParse(apptDateTime, out apptDate);
                if (!_useContext)
                {
                    // The Guid constructor throws on null or malformed input. When that happens
                    // the catch swallows the error and no event is written. This applies to every
                    // method that uses new Guid or Int32.Parse.
                    // DateTime.TryParse reads apptDateTime using the current culture.
                    AuditLog.Chart.AppointmentRequested(new Guid(patientId), patientName, appointmentId, apptDate);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.AppointmentRequested(new Guid(patientId), patientName, appointmentId, apptDate);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a patient has responded to an appointment
        /// </summary>
        /// <param name="appointmentId">string: appointment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="status">string: approved or disapproved</param>
        /// <param name="apptDateTime">string: appointment date and time</param>
        public void AppointmentRespondedTo(string appointmentId, string patientId, string patientName = null, string status = null, string apptDateTime = null)
        {
            try
            {
                DateTime apptDate;
                DateTime.TryParse(apptDateTime, out apptDate);
                if (!_useContext)
                {
                    AuditLog.Chart.AppointmentRespondedToPatient(new Guid(patientId), patientName, appointmentId, apptDate, status);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.AppointmentRespondedToPatient(new Guid(patientId), patientName, appointmentId, apptDate, status);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that an appointment was sent to the patient
        /// </summary>
        /// <param name="appointmentId">string: appointment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="apptDateTime">string: appointment date and time</param>
        public void AppointmentReminderSent(string appointmentId, string patientId, string patientName = null, string apptDateTime = null)
        {
            try
            {
                DateTime apptDate;
                DateTime.TryParse(apptDateTime, out apptDate);
                if (!_useContext)
                {
                    AuditLog.Chart.AppointmentReminderSent(new Guid(patientId), patientName, appointmentId, apptDate);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.AppointmentReminderSent(new Guid(patientId), patientName, appointmentId, apptDate);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a real-time appointment was scheduled and responded to
        /// </summary>
        /// <param name="appointmentId">string: appointment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="apptDateTime">string: appointment date and time</param>
        public void RealTimeAppointmentScheduled(string appointmentId, string patientId, string patientName = null, string apptDateTime = null)
        {
            try
            {
                DateTime apptDate;
                DateTime.TryParse(apptDateTime, out apptDate);
                if (!_useContext)
                {
                    AuditLog.Chart.AppointmentScheduledWithRealTime(new Guid(patientId), patientName, appointmentId, apptDate);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.AppointmentScheduledWithRealTime(new Guid(patientId), patientName, appointmentId, apptDate);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }
        }

        /// <summary>
        /// Logs that an appointment was cancelled
        /// </summary>
        /// <param name="appointmentId">string: appointment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="apptDateTime">string: appointment date and time</param>
        public void AppointmentCancelled(string appointmentId, string patientId, string patientName = null, string apptDateTime = null, string reason = null)
        {
            try
            {
                DateTime apptDate;
                DateTime.TryParse(apptDateTime, out apptDate);
                if (!_useContext)
                {
                    AuditLog.Chart.AppointmentCancelled(new Guid(patientId), patientName, appointmentId, apptDate, reason);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.AppointmentCancelled(new Guid(patientId), patientName, appointmentId, apptDate, reason);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Get Source Application Name
        /// </summary>
        /// <param name="source"></param>
        /// <returns></returns>
        public static string GetSourceApp(SourceApp source)
        {
            // Indexed by the SourceApp enum value. For example, SourceApp.ZENDAVO (1) maps to
            // "Galrano Communication Services". A value cast outside 0 to 3 throws
            // IndexOutOfRangeException, and this method has no catch.
            string[] SourceApp = { "EHR", "Galrano Communication Services", "EPM", "Patient Portal", };
            return SourceApp[(int)source];
        }

        /// <summary>
        /// Logs that a message was sent
        /// </summary>
        /// <param name="MessageId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="SourceApp">string: source application</param>
        /// <param name="DestinationApp">string: destination Application</param>
        public void MessageSent(string MessageId, string patientId, string personName = null, string SourceApp = null, string DestinationApp = null)
        {
            try
            {
                if (!_useContext)
                {
                    // MessageId is not used. Only the patient id is logged.
                    AuditLog.SystemAudit.MessageSent(new Guid(patientId), personName, SourceApp, DestinationApp);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageSent(new Guid(patientId), personName, SourceApp, DestinationApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a message was read
        /// </summary>
        /// <param name="MessageId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="appName">string: application name</param>
        public void MessageRead(string MessageId, string patientId, string personName = null, string appName = null)
        {
            try
            {
                if (!_useContext)
                {
                    // Only MessageId is parsed here, and patientId is not used. This is the
                    // reverse of the other message methods.
                    AuditLog.SystemAudit.MessageRead(new Guid(MessageId), personName, appName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageRead(new Guid(MessageId), personName, appName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a message did not get read by recipient in a designated time.
        /// </summary>
        /// <param name="MessageId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="DestinationApp">string: destination Application</param>
        public void MessageUnreadWithDesignatedPeriod(string MessageId, string patientId, string personName = null, string DestinationApp = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageUnreadWithDesignatedPeriod(new Guid(patientId), personName, DestinationApp);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageUnreadWithDesignatedPeriod(new Guid(patientId), personName, DestinationApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a message was forwarded to additional recipient(s)
        /// </summary>
        /// <param name="MessageId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="SourceApp">string: source application</param>
        /// <param name="DestinationApp">string: destination Application</param>
        public void MessageForwarded(string MessageId, string patientId, string personName = null, string SourceApp = null, string DestinationApp = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageForwarded(new Guid(patientId), personName, SourceApp, DestinationApp);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageForwarded(new Guid(patientId), personName, SourceApp, DestinationApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a message was deleted from the patients message center
        /// </summary>
        /// <param name="msgId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="appName">string: application name</param>
        public void MessageDeletedBySender(string msgId, string patientId, string personName = null, string appName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageDeletedBySender(new Guid(patientId), personName, appName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageDeletedBySender(new Guid(patientId), personName, appName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }



        }

        /// <summary>
        /// Logs that a message was deleted from the patients message center
        /// </summary>
        /// <param name="msgId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: person name</param>
        /// <param name="appName">string</param>
        public void MessageDeletedByRecipient(string msgId, string patientId, string personName = null, string appName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageDeletedByRecipient(new Guid(patientId), personName, appName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageDeletedByRecipient(new Guid(patientId), personName, appName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a message was marked complete.
        /// </summary>
        /// <param name="msgId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        public void MessageMarkedCompleted(string msgId, string patientId, string personName = null)
        {
            try
            {
                // The only message method that uses TryParse, so a bad patientId is logged as
                // Guid.Empty here instead of dropping the event.
                Guid patGuid;
                Guid.TryParse(patientId, out patGuid);
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageMarkedCompleted(patGuid, personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageMarkedCompleted(patGuid, personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs that a message was marked uncomplete.
        /// </summary>
        /// <param name="msgId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        public void MessageMarkedUncompleted(string msgId, string patientId, string personName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageMarkedUnCompleted(new Guid(patientId), personName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageMarkedUnCompleted(new Guid(patientId), personName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs that a message was deleted from the patients message center
        /// </summary>
        /// <param name="msgId">string: message ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: person name</param>
        /// <param name="appName">string</param>
        public void MessageDeletedByReceipient(string msgId, string patientId, string personName = null, string appName = null)
        {
            // Does exactly the same as MessageDeletedByRecipient.
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.MessageDeletedByRecipient(new Guid(patientId), personName, appName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.MessageDeletedByRecipient(new Guid(patientId), personName, appName);
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that there has been a change in the settings of the practice
        /// </summary>
        /// <param name="practiceId">string: practice ID</param>
        public void PracticeSettingsChange(string practiceId)
        {
            try
            {
                if (!_useContext)
                {
                    // Records the practice id under the field name "practice id", without parsing
                    // it.
                    AuditLog.SystemAudit.PracticeSettingsChange(new DataTrail { Field = "practice id", NewValue = practiceId });
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.PracticeSettingsChange(new DataTrail { Field = "practice id", NewValue = practiceId });
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }
        }
        /// <summary>
        /// Logs when there has been a change in the payments configuration of a practice
        /// </summary>
        /// <param name="practiceId">string: practice ID</param>
        public void PaymentConfigurationChanged(string practiceId)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.SystemAudit.PaymentConfigurationChange(new DataTrail { Field = "practice id", NewValue = practiceId });
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].SystemAudit.PaymentConfigurationChange(new DataTrail { Field = "practice id", NewValue = practiceId });
                }

            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }
        }
        /// <summary>
        /// Logs that a a document was sent to the patient 
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="providerName">string: provider name</param>
        public void DocumentSentByProvider(string documentId, string patientId, string documentType, string documentName, string personName = null, string providerName = null)
        {
            try
            {
                if (!_useContext)
                {
                    // documentName is not used on this path. documentType is logged in its place.
                    AuditLog.ChartSummary.DocumentSentByProvider(new Guid(patientId), personName, providerName, new Guid(documentId), documentType);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ChartSummary.DocumentSentByProvider(new Guid(patientId), personName, providerName, new Guid(documentId), documentType);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that the document was read by the patient
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentName">string: document name</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="providerName">string: provider name</param>

        public void DocumentReadByPatient(string documentId, string patientId, string documentType, string documentName, string personName = null, string providerName = null)
        {
            try
            {
                if (!_useContext)
                {
                    // documentType is not used on this path. documentName is logged.
                    AuditLog.ChartSummary.DocumentReadByPatient(new Guid(patientId), personName, new Guid(documentId), documentName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ChartSummary.DocumentReadByPatient(new Guid(patientId), personName, new Guid(documentId), documentName);
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }
        }
        /// <summary>
        /// Logs that the document was read by the guardian
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentName">string: document name</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="guardianName">string: guardian name</param>

        public void DocumentReadByGuardian(string documentId, string patientId, string documentType, string documentName, string personName = null, string guardianName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.ChartSummary.DocumentReadByGuardian(new Guid(patientId), personName, guardianName, new Guid(documentId), documentName);


                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ChartSummary.DocumentReadByGuardian(new Guid(patientId), personName, guardianName, new Guid(documentId), documentName);


                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that the a lab result has been sent to patient
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="procedureName">string: procedure name</param>
        /// <param name="testId">string: test ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="providerName">string: provider name</param>
        public void LabResultSentByProvider(string patientId, string procedureName, string testId = null, string personName = null, string providerName = null)
        {
            try
            {
                Guid testGuid;
                Guid.TryParse(testId, out testGuid);
                if (!_useContext)
                {
                    // A testId that is not a valid Guid, such as its default of null, is logged
                    // as Guid.Empty.
                    AuditLog.Order.LabResultSentByProvider(new Guid(patientId), personName, providerName, testGuid, procedureName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Order.LabResultSentByProvider(new Guid(patientId), personName, providerName, testGuid, procedureName);
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that the lab result was read by the patient
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="procedureName">string : procedure name</param>
        /// <param name="testId">string: test ID</param>
        /// <param name="personName">string: manager name</param>
        public void LabResultReadByPatient(string patientId, string procedureName, string testId = null, string personName = null)
        {
            try
            {
                Guid testGuid;
                Guid.TryParse(testId, out testGuid);
                if (!_useContext)
                {
                    AuditLog.Order.LabResultReadByPatient(new Guid(patientId), personName, testGuid, procedureName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Order.LabResultReadByPatient(new Guid(patientId), personName, testGuid, procedureName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }
        }
        /// <summary>
        /// Logs that the lab result was read by the guardian
        /// </summary>
        /// <param name="managerId">string: portal user ID</param>
        /// <param name="procedureName">string: procedure name</param>
        /// <param name="testId">string: test ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="guardianName">string: guardian name</param>
        public void LabResultReadByGuardian(string managerId, string procedureName, string testId = null, string personName = null, string guardianName = null)
        {
            try
            {
                Guid testGuid;
                Guid.TryParse(testId, out testGuid);
                if (!_useContext)
                {
                    // The managerId is parsed and logged as the patient Guid.
                    AuditLog.Order.LabResultReadByGuardian(new Guid(managerId), personName, guardianName, testGuid, procedureName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Order.LabResultReadByGuardian(new Guid(managerId), personName, guardianName, testGuid, procedureName);
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs in ICS that an image has been marked complete and routed to the patient 
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentId">string: document ID</param>
        /// <param name="pageId">string: page ID</param>
        /// <param name="patientName">patient Name</param>
        public void ICSImageSentToPatient(string patientId, string documentId, string pageId = null, string patientName = null)
        {
            try
            {
                Guid pageGuid;
                Guid.TryParse(pageId, out pageGuid);
                if (!_useContext)
                {
                    // pageId defaults to null. Unless a Guid string is given, Guid.Empty is
                    // logged as the page id.
                    AuditLog.Ics.DocSentToPortalAllPagesViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Ics.DocSentToPortalAllPagesViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);


                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs in ICS that an image routed to the portal was recalled and was not viewed
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentId">string: document ID</param>
        /// <param name="pageId">string: page ID</param>
        /// <param name="patientName">patient name</param>
        public void ICSImageRecalled(string patientId, string documentId, string patientName = null, string pageId = null)
        {
            try
            {
                Guid pageGuid;
                Guid.TryParse(pageId, out pageGuid);
                if (!_useContext)
                {
                    // Note the parameter order: patientName comes before pageId, unlike
                    // ICSImageSentToPatient.
                    AuditLog.Ics.PortalDocRecalledImageNotViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Ics.PortalDocRecalledImageNotViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);
                }

            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs in ICS that an image routed to the portal that was recalled was viewed by the patient
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientName">patient name</param>
        /// <param name="pageId">string: page ID</param>
        public void ICSImageReadByPatient(string patientId, string documentId, string patientName = null, string pageId = null)
        {
            try
            {
                Guid pageGuid;
                Guid.TryParse(pageId, out pageGuid);
                if (!_useContext)
                {
                    AuditLog.Ics.PortalDocRecalledImageViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Ics.PortalDocRecalledImageViewed(new Guid(patientId), new Guid(documentId), pageGuid, patientName);
                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that an image has been routed to the portal but did not have all pages verified and routed to the patient
        /// </summary>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="documentId">string: document ID</param>    
        public void ICSImageSentNotVerifyingAllPages(string patientId, string documentId)
        {

        }
        /// <summary>
        /// Left empty. Calling it records nothing.
        /// </summary>
        public void ICSImageRecalledReadByPatient(string patientId, string documentId)
        {

        }
        ///Logs that a case history  was sent
        public void IMHFormSent(string formId, string patientId, string personName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Person.IMHFormSent(new Guid(patientId), personName, formId);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.IMHFormSent(new Guid(patientId), personName, formId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that a completed case was submitted
        /// </summary>
        /// <param name="formId">string: form ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        public void IMHFormCompleted(string formId, string patientId, string personName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Person.IMHFormCompleted(new Guid(patientId), personName, formId);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Person.IMHFormCompleted(new Guid(patientId), personName, formId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs a medication renewal request is sent
        /// </summary>
        /// <param name="medicationId">string: medication ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="medicationName">string: medication name</param>
        public void MedicationRenewalRequestSent(string medicationId, string patientId, string personName = null, string medicationName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.ChartSummary.MedicationRenewalRequestSent(new Guid(patientId), new Guid(medicationId), personName, medicationName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ChartSummary.MedicationRenewalRequestSent(new Guid(patientId), new Guid(medicationId), personName, medicationName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }

        /// <summary>
        /// Logs that a medication renewal request was responded to
        /// </summary>
        /// <param name="medicationId">string: medication ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="personName">string: manager name</param>
        /// <param name="medicationName">string: medication name</param>
        public void MedicationRenewalRequestResponded(string medicationId, string patientId, string personName = null, string medicationName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.ChartSummary.MedicationRenewalRequestResponded(new Guid(patientId), new Guid(medicationId), personName, medicationName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].ChartSummary.MedicationRenewalRequestResponded(new Guid(patientId), new Guid(medicationId), personName, medicationName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a request for a PHR document was sent
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patien name</param>
        public void RequestPHR(string documentId, string patientId, string patientName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.PHRRequest(new Guid(patientId), patientName, documentId);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.PHRRequest(new Guid(patientId), patientName, documentId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }

        /// <summary>
        ///  Logs that a PHR document was sent to the patient
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patien name</param>
        public void ExportPHR(string documentId, string patientId, string patientName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.PHRExport(new Guid(patientId), patientName, documentId);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.PHRExport(new Guid(patientId), patientName, documentId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;
            }

        }
        /// <summary>
        /// Logs that PHR is read by patient
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        public void PHRRead(string documentId, string patientId, string patientName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.PHRRead(new Guid(patientId), patientName, documentId);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.PHRRead(new Guid(patientId), patientName, documentId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a request for document PHR failed.
        /// </summary>
        /// <param name="documentId">string: document ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">sting: patient name</param>
        public void PHRRequestFailed(string documentId, string patientId, string patientName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.PHRRequestFailed(new Guid(patientId), patientName, documentId);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.PHRRequestFailed(new Guid(patientId), patientName, documentId);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a recall was sent
        /// </summary>
        /// <param name="recallId">String: Recall ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="recallItem">string: recall item</param>
        /// <param name="sourceApp">Source App where Recall has been sent from</param>
        /// <param name="destApp">Source App where  recall is being sent</param>
        public void RecallSent(string recallId, string patientId, string patientName = null, string recallItem = null, string sourceApp = null, string destApp = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.RecallSent(new Guid(patientId), patientName, recallItem, sourceApp, destApp);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.RecallSent(new Guid(patientId), patientName, recallItem, sourceApp, destApp);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a recall was read by the patient
        /// </summary>
        /// <param name="recallId">string: recall ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="patientName">string: patient name</param>
        /// <param name="recallItem">string: recall item</param>
        /// <param name="appName">string: application name</param>
        public void RecallRead(string recallId, string patientId, string patientName = null, string recallItem = null, string appName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Chart.RecallRead(new Guid(patientId), patientName, recallItem, appName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Chart.RecallRead(new Guid(patientId), patientName, recallItem, appName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs that a statement was sent to the patient
        /// </summary>
        /// <param name="statementId">string: statement ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="accountId">Guid: account ID</param>
        /// <param name="fullName">string: full name of the Statement patient</param>
        /// <param name="accountNumber">string: account number</param>
        public void StatementSentToPatient(string statementId, string patientId, Guid accountId = new Guid(), string fullName = null, string accountNumber = null)
        {
            try
            {
                int accountNum;
                Int32.TryParse(accountNumber, out accountNum);
                if (!_useContext)
                {
                    // The default accountId is Guid.Empty. accountNumber must fit in an Int32, so
                    // for example "12345" works, but a leading-zero string loses its zeros and
                    // anything over 2147483647, like a missing number, is logged as 0.
                    AuditLog.Account.StatementsSentToPatient(accountId, fullName,
                                                             accountNum, new Guid(patientId));

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Account.StatementsSentToPatient(accountId, fullName,
                                                                                       accountNum, new Guid(patientId));


                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a payment was received
        /// </summary>
        /// <param name="paymentId">string: payment ID</param>
        /// <param name="patientId">string: patient ID</param>
        /// <param name="accountId">Guid: account ID</param>
        /// <param name="fullName">string: full name</param>
        /// <param name="accountNumber">string: account number</param>
        /// <param name="amount">string: payment amount</param>
        public void PaymentReceived(string paymentId, string patientId, string accountId = null, string fullName = null, string accountNumber = null, string amount = null)
        {
            try
            {
                Guid accountGuid;
                Guid.TryParse(accountId, out accountGuid);
                int accountNum;
                Int32.TryParse(accountNumber, out accountNum);
                if (!_useContext)
                {
                    // amount is passed on as text, without being parsed.
                    AuditLog.Account.PaymentReceived(accountGuid, fullName, accountNum, amount);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Account.PaymentReceived(accountGuid, fullName, accountNum, amount);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a Template set was assigned to a patient
        /// </summary>
        /// <param name="templateId">string: template ID</param>
        /// <param name="setId">string: set ID</param>
        /// <param name="setName">string: template set name</param>
        public void TemplateSetAssigned(string templateId, string setId, string setName = null)
        {
            try
            {
                if (!_useContext)
                {
                    // templateId must be an Int32 string, while setId must be a Guid. If either
                    // fails to parse, the event is dropped.
                    AuditLog.Template.TemplateSetAssigned(Int32.Parse(templateId), new Guid(setId), setName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Template.TemplateSetAssigned(Int32.Parse(templateId), new Guid(setId), setName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        /// <summary>
        /// Logs that a Template set was published to a patient
        /// </summary>
        /// <param name="templateId">string: template ID</param>
        /// <param name="setId">string: set ID</param>
        /// <param name="setName">string: template set name</param>
        public void TemplateSetPublished(string templateId, string setId, string setName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Template.TemplateSetPublished(Int32.Parse(templateId), new Guid(setId), setName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Template.TemplateSetPublished(Int32.Parse(templateId), new Guid(setId), setName);


                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a template was added to a template set
        /// </summary>
        /// <param name="templateId">string: template ID</param>
        /// <param name="setId">string: set ID</param>
        /// <param name="templateName">string: template name</param>
        /// <param name="setName">string: template set name</param>
        public void TemplateAddedToTemplateSet(string templateId, string setId, string templateName = null, string setName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Template.TemplateAddedToTemplateSet(Int32.Parse(templateId), new Guid(setId), templateName, setName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Template.TemplateAddedToTemplateSet(Int32.Parse(templateId), new Guid(setId), templateName, setName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a template was removed from a template set
        /// </summary>
        /// <param name="templateId">string: template ID</param>
        /// <param name="setId">string: set ID</param>
        /// <param name="templateName">string: template name</param>
        /// <param name="setName">string: template set name</param>
        public void TemplateRemovedFromTemplateSet(string templateId, string setId, string templateName = null, string setName = null)
        {
            try
            {
                if (!_useContext)
                {
                    AuditLog.Template.TemplateRemovedFromTemplateSet(Int32.Parse(templateId), new Guid(setId), templateName, setName);

                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Template.TemplateRemovedFromTemplateSet(Int32.Parse(templateId), new Guid(setId), templateName, setName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }
        /// <summary>
        /// Logs that a completed template was imported
        /// </summary>
        /// <param name="templateId">string: template ID</param>
        /// <param name="templateName">string: template name</param>
        /// <param name="appName">string: sender of template</param>
        public void CompletedTemplateImported(string templateId, string templateName = null, string appName = null)
        {
            try
            {
                if (!_useContext)
                {
                    // appName is recorded as the sender of the imported template.
                    AuditLog.Template.TemplateImportCompleted(Int32.Parse(templateId), templateName, appName);
                }
                else
                {
                    AuditLog.Context[ZENDAVO_AUDIT_CONTEXT].Template.TemplateImportCompleted(Int32.Parse(templateId), templateName, appName);

                }
            }
            catch (Exception e)
            {
                Boolean showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGUI;

            }

        }

        #endregion
    }


}
