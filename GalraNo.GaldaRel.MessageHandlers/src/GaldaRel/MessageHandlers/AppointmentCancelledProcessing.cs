/*
 * Handles appointment cancellations from both directions. CancelledAppointmentsNTier takes a web
 * cancellation from the queue: it writes an audit entry, asks its data layer to cancel the
 * appointment as the service account's EMR user, and on a zero status creates the cancellation
 * notification through AppointmentManager. AppointmentCancelledPracticeSent takes a practice
 * cancellation. Its server side stores the appointment unless it was already sent, and its client
 * side runs base processing and then audits the cancellation. In every hook, audit exceptions are
 * discarded, so they never change the outcome.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Config;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Queued handler: the contract is an EPMAppointment and the data layer is an
    /// EPMAppointmentData, which performs the cancellation itself.
    /// </summary>
    [MessageProcessorClass("APTCANCEL2",
    "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Web Appointment Cancelled Message",
        "Patient Cancels the appointment from the web site",
        true,
        true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class CancelledAppointmentsNTier : QueuedMessageProcessorBase<Appointments.EPMAppointment, EPMAppointmentData>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public CancelledAppointmentsNTier(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Cancelled Appointments")
        {
            // null
        }
        #endregion

        #region method Overrides
        /// <summary>
        /// Parameterless variant: no connection is handed in, so it opens one from the session's
        /// environment just for the practice lookup. It then audits, cancels and notifies like the
        /// overload below, but returns nothing.
        /// </summary>
        protected override void ClientMessageSpecificProcessing()
        {
            
            // Everything in this try only feeds the audit; the empty catch discards any error, so
            // the cancellation below runs even if the reason text, practice lookup or audit fails.
            try
            {
                /* Start -> Audit */
                string ReasonNote = string.Empty;
                var AppointCancel = new ApptCancelReasonData(Configuration as ISession, Configuration as IConfigurationProvider, Configuration as ISessionProvider);
                ReasonNote = AppointCancel.GetSingleReasonText(m_ContractObject.CancellationReasonId);

                // Get Practice Id from EMR client DB
                GaldaRelPracticesCollection l_EMR_Practices;
                var dbConInfo = (Configuration as IConfigurationProvider).ConnectionInformation((Configuration as ISession).Environment);
                // The connection lives only for the practice lookup; everything after it uses the
                // collection and dbConInfo.
                using (var cdb = new ClientDatabaseConnection(dbConInfo))
                {
                    l_EMR_Practices = new GaldaRelPracticesCollection(cdb, m_ContractObject.NxPracticeId, false); 
                }
                var audit = Audit.GetInstance();
                // Indexing [0] assumes at least one practice matched NxPracticeId. The context
                // takes the enterprise and practice ids from that row and the DSN, user and
                // password from dbConInfo. It passes an empty connection string where the cdb
                // overload passes cdb.ConnectionString.
                audit.SetContext(l_EMR_Practices[0].EnterpriseId, l_EMR_Practices[0].PracticeId, dbConInfo.Dsn, dbConInfo.Uid, dbConInfo.Password, String.Empty, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                audit.AppointmentCancelled(m_ContractObject.AppointmentId, m_ContractObject.NXPatientId, m_ContractObject.PatientName, m_ContractObject.AppointmentDate.ToString(), ReasonNote);
                /* End -> Audit */
            }
            catch
            {
            }
            
            string cancelledBy;
            // Configuration must be a QueueProcessorConfigClient here. Otherwise the as-cast
            // yields null, and reading ServiceAccountEMRUserId throws outside any try in this
            // method.
            int status = m_DataLayerobject.CancelAppointment(m_ContractObject.AppointmentId,
                                                             m_ContractObject.NxPracticeId,
                                                             m_ContractObject.CancellationReasonId,
                                                             (Configuration as QueueProcessorConfigClient).ServiceAccountEMRUserId,
                                                             out cancelledBy);

            // Only a status of 0 leads to the notification; any other value ends the method
            // without one.
            if (status == 0)
            {
                // The emr allows cancel "practice" and "web" cases. Send notification message for "both" if allowed
                var am = new AppointmentManager(Configuration as ISession, Configuration as IConfigurationProvider, Configuration as ISessionProvider);
                am.CreateCancelledApptNotification(m_ContractObject);
            }
        }

        /// <summary>
        /// Connection-supplied variant: it follows the same audit, cancel and notify sequence, but
        /// the practice lookup and the audit credentials come from cdb. The result reports whether
        /// CancelAppointment returned 0.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            try
            {
                /* Start -> Audit */
                string ReasonNote = String.Empty;
                var AppointCancel = new ApptCancelReasonData(Configuration as ISession, Configuration as IConfigurationProvider, Configuration as ISessionProvider);
                ReasonNote = AppointCancel.GetSingleReasonText(m_ContractObject.CancellationReasonId);

                // Get Practice Id from EMR client DB
                GaldaRelPracticesCollection l_EMR_Practices = new GaldaRelPracticesCollection(cdb, m_ContractObject.NxPracticeId, false); 
                var audit = Audit.GetInstance();
                audit.SetContext(l_EMR_Practices[0].EnterpriseId, l_EMR_Practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                audit.AppointmentCancelled(m_ContractObject.AppointmentId, m_ContractObject.NXPatientId, m_ContractObject.PatientName, m_ContractObject.AppointmentDate.ToString(), ReasonNote);
                /* End -> Audit */
            }
            catch
            {
            }
            string cancelledBy;
            int status = m_DataLayerobject.CancelAppointment(m_ContractObject.AppointmentId,
                                                             m_ContractObject.NxPracticeId,
                                                             m_ContractObject.CancellationReasonId,
                                                             (Configuration as QueueProcessorConfigClient).ServiceAccountEMRUserId,
                                                             out cancelledBy);

            if (status == 0)
            {
                // The emr allows cancel "practice" and "web" cases. Send notification message for "both" if allowed
                var am = new AppointmentManager(Configuration as ISession, Configuration as IConfigurationProvider, Configuration as ISessionProvider);
                am.CreateCancelledApptNotification(m_ContractObject);
                return true;
            }

            // A non-zero status returns false without any notification; the audit entry written
            // above is not undone.
            return false;
        }
        
        #endregion
    }

    [MessageProcessorClass("APT_CANCEL",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Client Appointment Cancelled Message",
        "Practice Cancels the appointmnet",
        true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class AppointmentCancelledPracticeSent : MessageProcessorBase<Appointments.EPMAppointment>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public AppointmentCancelledPracticeSent(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Cancelled Appointments")
        {
            // null
        }
        #endregion

        #region method Overrides

        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Base processing runs first, and its result is what this method returns; the audit
            // below can fail without changing it.
            bool exitStatus = base.ClientMessageSpecificProcessing(cdb);

            try
            {
                #region Audit code


                GaldaRelPatient oPatient = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientId);
                string patName = string.Empty;
                if (oPatient != null)
                {
                    // The audit name is LastName, a comma and a space, then FirstName: LastName A
                    // and FirstName B give "A, B".
                    patName = string.Concat(oPatient.LastName, ", ", oPatient.FirstName);
                }

                GaldaRelPracticesCollection l_Practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeId, false);

                var audit = Audit.GetInstance();
                audit.SetContext(l_Practices[0].EnterpriseId, l_Practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                // The reason recorded is the fixed text "Practice Cancelled" rather than a lookup
                // by reason id.
                audit.AppointmentCancelled(m_GalraNoObject.AppointmentId, m_GalraNoObject.NXPatientId, patName, m_GalraNoObject.AppointmentDate.ToString(), "Practice Cancelled");

                #endregion

            }
            catch
            {
            }

            return exitStatus;
        }

        /// <summary>
        /// Stores the practice's cancellation on the server unless HasAppointmentBeenSent reports
        /// it as already sent, in which case it returns true without saving. Errors go to
        /// HandleException and return false.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool exitStatus = true;
            try
            {
                #region Check for Appointment status

                if (Appointments.EPMAppointment.HasAppointmentBeenSent(cdb, m_GalraNoObject))
                {
                    // No need to process since it is already sent to practice
                    return true;
                }

                #endregion

                m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception exc)
            {
                exitStatus = false;
                HandleException(exc, "Error -- PreProcessClientMessage -- Expanding List");
            }

            return exitStatus;
        }
        #endregion
    }
}
