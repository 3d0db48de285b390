/*
 * Handles responses to appointment requests, carried as GaldaRelAppointmentResponse. On the
 * server, after base processing succeeds, it reloads the matching appointment request, clears its
 * ReadWhen and saves it. It then resolves which practice to use through a chain of fallbacks and
 * emails the patient when the request has a patient id. On the client it only clears ReadWhen on
 * the request and saves it. IsValidPractice is the blank-id test behind the practice fallbacks.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Core.EmailEngine;
using GalraNo.GaldaRel.Practice;
using GalraNo.Core;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("APT_RESP",
                            "A008110D-5C45-4753-A286-0C88DAD7526A",
                            "Appointment responses",
                            "RESPONSES TO APPOINTMENT REQUEST MESSAGES",
                            true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class AppointmentResponse : MessageProcessorBase<GaldaRelAppointmentResponse>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public AppointmentResponse(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Appointment Reponse")
        {
            // null
        }
        #endregion

        #region Processing Hooks
        
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool exitStatus = true;

            try
            {
                // A false base result returns at once, so no request update or email happens when
                // base processing failed.
                exitStatus = base.ServerMessageSpecificProcessing(cdb);
                if (!exitStatus)
                    return exitStatus;

                System.Text.StringBuilder bodyMessage = new System.Text.StringBuilder(Properties.Resources.MailAppointmentResponse);

                #region Send emails to practices staff if practices had turned on the setting

                // The request is looked up by the response's AppointmentId; a non-empty Id is
                // taken to mean a matching row was found, and only then is it updated.
                GaldaRelAppointmentRequest Object = new GaldaRelAppointmentRequest(cdb, m_GalraNoObject.AppointmentId);
                if (!string.IsNullOrEmpty(Object.Id))
                {
                    Object.ReadWhen = null;
                    Object.Save(cdb, m_ServiceUserAccount);
                }

                #region Resolve Practice List

                Logger.Info(Configuration.LogTargetName, "Appointment NX Practice Id : " + m_GalraNoObject.NxPracticeId);
                Logger.Info(Configuration.LogTargetName, "Message NX Practice Id : " + MessageHeader.NXPracticeGUID);
                Logger.Info(Configuration.LogTargetName, "Appointment Req NX Practice Id : " + Object.NxPracticeId);

                GaldaRelPracticesCollection l_Practices = null;

                Logger.Info(Configuration.LogTargetName, "1");

                // Practice fallback order: the response's NxPracticeId, then the message header's
                // NXPracticeGUID, then the request's NxPracticeId, and finally a collection
                // holding one new GaldaRelPractice. For example, a whitespace-only response id
                // with a non-blank header GUID loads the practices for the trimmed header GUID.
                // The numbered Info lines record which branch ran.
                if (!IsValidPractice(m_GalraNoObject.NxPracticeId))
                {
                    Logger.Info(Configuration.LogTargetName, "2");

                    if (IsValidPractice(MessageHeader.NXPracticeGUID))
                    {
                        l_Practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID.Trim());
                    }
                    else
                    {
                        Logger.Info(Configuration.LogTargetName, "3");

                        if (!string.IsNullOrEmpty(Object.NxPracticeId))
                        {
                            Logger.Info(Configuration.LogTargetName, "4");

                            l_Practices = new GaldaRelPracticesCollection(cdb, Object.NxPracticeId.Trim());
                        }
                        else
                        {
                            // The placeholder practice keeps l_Practices[0] usable by the email
                            // calls below when no id is available.
                            l_Practices = new GaldaRelPracticesCollection();
                            l_Practices.Add(new GaldaRelPractice());
                        }
                    }
                }
                else
                {
                    Logger.Info(Configuration.LogTargetName, "5");

                    l_Practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId.Trim());
                }

                #endregion

                Logger.Info(Configuration.LogTargetName, "After Practice Resolve");


                string subject = "GalraNo Patient Portal Appointment Request Response ";

                // Without a patient id on the request no email is sent, though the request update
                // above has already been saved.
                if (!string.IsNullOrEmpty(Object.PatientId))
                {
                    // The patient store decides the recipient type. With the NGWEB_ACCOUNT table
                    // present, the first NGWebPerson and its first address (or null when it has
                    // none) are passed. Otherwise the first GaldaRelPatient is used, through a
                    // SendEmail overload that takes the practice and the request in the other
                    // order.
                    if (cdb.DoesTableExist("NGWEB_ACCOUNT")) //   retireable data - can be removed in the future this was content for backward compatibility with patient partners db versions.
                    {
                        NGWebPersonCollection oNGWebPatient = new NGWebPersonCollection(cdb, Object.PatientId, true);
                        base.SendEmail(GaldaRelPracticeWebTextItems.ORANGELive_Email, m_GalraNoObject.NxPracticeId, subject, oNGWebPatient[0], Object, l_Practices[0], oNGWebPatient[0].Addresses.Count > 0 ? oNGWebPatient[0].Addresses[0] : null);
                    }
                    else
                    {
                        GaldaRelPatientCollection oGaldaRelPatientColl = new GaldaRelPatientCollection(cdb, Object.PatientId);
                        base.SendEmail(GaldaRelPracticeWebTextItems.ORANGELive_Email, m_GalraNoObject.NxPracticeId, subject, oGaldaRelPatientColl[0], l_Practices[0], Object);
                    }
                }

                #endregion

            }
            catch (Exception exc)
            {
                exitStatus = false;
                HandleException(exc, "ServerMessageSpecificProcessing");
            }

            return exitStatus;
        }

        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Client side: the request's ReadWhen is cleared and saved without the Id check used
            // on the server, and the base result is kept unless this save throws.
            bool exitStatus = base.ClientMessageSpecificProcessing(cdb);

            try
            {
                GaldaRelAppointmentRequest claimObj = new GaldaRelAppointmentRequest(cdb, m_GalraNoObject.AppointmentId)
                {
                    ReadWhen = null
                };

                claimObj.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception exc)
            {
                exitStatus = false;
                HandleException(exc, "ServerMessageSpecificProcessing");
            }

            return exitStatus;
        }

        /// <summary>
        /// true if yes
        /// </summary>
        private bool IsValidPractice(string id)
        {
            // Returns false for null, empty or whitespace-only ids and true otherwise; for example
            // "  " trims to empty and is invalid.
            if (string.IsNullOrEmpty(id))
                return false;

            if (string.IsNullOrEmpty(id.Trim()))
                return false;

            return true;
        }

        #endregion
    }
}
