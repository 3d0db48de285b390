/*
 * Processes policy assignment messages on both sides of the queue. Before a client message is
 * sent, it rebuilds the assignment from the message body if needed. On the pass where the first
 * message parameter is 0 or unset, it sets that parameter to 1, asks to yield and saves the
 * header. If the template set asks for prefilled demographics, it then queues one TMP_MBR_C
 * message per set member, holding data filled from the EMR. On the server, after the base
 * processing, it emails the patient about the new forms unless the assignment is deleted, the base
 * step failed or notifications are turned off.
 */
namespace GalraNo.GaldaRel.MessageHandlers
{
    using GalraNo.Core.Logging;
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Engines;
    using GalraNo.GaldaRel.Guardian;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.GaldaRel.Practice;
    using GalraNo.GaldaRel.Templates;
    using GalraNo.GaldaRel.ViewAccountLayer;
    using System;

    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.Messages),
     MessageProcessorClassAttribute("POLICYASGN", "A008110D-5C45-4753-A286-0C88DAD7526A", "Policy Assignment",
         "Assign policy to patient.", true)]
    public class PolicyAssign : MessageProcessorBase<GaldaRelTemplateAssignment>
    {
        public PolicyAssign(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Policy Assignment")
        { }

        /// <summary>
        /// Returns false only when an exception is raised, and the exception's details go to
        /// HandleException.
        /// </summary>
        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                // The assignment comes from the decompressed attachment when there is one,
                // otherwise from the message text. An empty payload yields a blank assignment
                // without attempting deserialization.
                if (this.m_GalraNoObject == null)
                {
                    var unzipped =
                        MessageHeader.FileAttachment == null ? MessageHeader.Message : MessageHeader.FileAttachment.DecompressedFileData();
                    if (String.IsNullOrEmpty(unzipped))
                        this.m_GalraNoObject = new GaldaRelTemplateAssignment();
                    else
                        this.m_GalraNoObject =
                            (GaldaRelTemplateAssignment)SerializationUtility.FromXml(ref unzipped, typeof(GaldaRelTemplateAssignment));
                }

                Logger.Info(this.Configuration.LogTargetName, "Before Send Demographic Data ");

                // MessageParams[0] works as a once-only marker. A null value fails the == 0 test,
                // which is why HasValue is also checked. Example: null or 0 enters the block,
                // while 1 skips it.
                if (MessageHeader.MessageParams[0] == 0 || !MessageHeader.MessageParams[0].HasValue)
                {
                    Logger.Info(this.Configuration.LogTargetName, "Saving Yield Flag ");
                    // The marker is saved before any template work, so if the loop below throws
                    // partway, a pass that sees 1 does not repeat the prefill.
                    MessageHeader.MessageParams[0] = 1;
                    // The header is cast with as, so a header of another type becomes null, and
                    // the save throws into the catch below.
                    this.YieldToNextMessage = true;
                    (MessageHeader as GaldaRelExportMessage).Save(cdb, this.m_ServiceUserAccount);
                    GaldaRelPracticesCollection collection = new GaldaRelPracticesCollection(cdb, this.m_GalraNoObject.NXPracticeID);
                    // With no matching practice, nothing is prefilled, but the marker has already
                    // been saved as 1.
                    if (collection.Count != 0)
                    {
                        ITemplatesEngine templatesEngine = new TemplatesEngine((ISession)this.Configuration,
                            (IConfigurationProvider)this.Configuration, (ISessionProvider)this.Configuration);
                        var templateSet = templatesEngine.GetTemplateSet(this.m_GalraNoObject.TemplateSetId);
                        // A missing template set, or one without the prefill option, leaves the
                        // assignment with no queued form data.
                        if (templateSet != null && templateSet.PrepopulateDemographicData)
                        {
                            var members = templatesEngine.GetTemplateSetMembers(templateSet.Id);
                            foreach (var member in members)
                            {
                                // Each member's EMR template is filled for this patient using the
                                // first matching practice's practice and enterprise ids.
                                var data = templatesEngine.PrepopulateTemplate(
                                                    member.EMRTemplateId,
                                                    this.m_GalraNoObject.NXPatientID,
                                                    collection[0].PracticeId,
                                                    collection[0].EnterpriseId);
                                var patient_template_data = new GaldaRelPatientTemplateData(member.Id,
                                                                                          this.m_GalraNoObject.Id, data);
                                // The pre-assignment hook receives the prefilled data before the
                                // state is reset to NotSet and the data is serialized into the
                                // queued message.
                                GaldaRelTemplateDataImportEngine.PreAssignmentEvent(this.Configuration.DSNEntry, patient_template_data.Data, this.m_GalraNoObject, member);
                                patient_template_data.CurrentState = GaldaRelTemplateState.NotSet;
                                // Each queued TMP_MBR_C message is handled by
                                // TemplateMemberFormCompleted. Its three timestamps are all set to
                                // the same fixed value.
                                var export_message = new GaldaRelExportMessage
                                {
                                    NXPracticeGUID = this.m_GalraNoObject.NXPracticeID,
                                    Type = "TMP_MBR_C",
                                    ModifyTimeStamp = new DateTime(1980, 1, 1),
                                    CreateTimeStamp = new DateTime(1980, 1, 1),
                                    TimeStamp = new DateTime(1980, 1, 1),
                                    Message = SerializationUtility.ToXml(patient_template_data)
                                };
                                export_message.Save(cdb, this.m_ServiceUserAccount);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                result = false;
                this.HandleException(ex, "PreProcessClientMessage");
            }
            return result;
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool result = true;

            try
            {
                // The base result alone decides the return value. A failure while emailing is
                // caught by the inner handler and leaves result unchanged.
                result = base.ServerMessageSpecificProcessing(cdb);
                try
                {
                    if (this.m_GalraNoObject.CurrentState != GaldaRelTemplateState.Deleted)
                    {
                        if (result && !m_GalraNoObject.DontSentEmailNotification)
                        {
                            SendPolicyAssignEmailNotification(cdb);
                        }
                    }
                }
                catch (Exception ex)
                {
                    this.HandleException(ex, "ServerMessageSpecificProcessing");
                }
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ServerMessageSpecificProcessing");
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Chooses the recipient record and sends the notification. It returns false only on an
        /// exception, and true in every other case, including when nothing is sent.
        /// </summary>
        protected bool SendPolicyAssignEmailNotification(ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                var practices = new GaldaRelPracticesCollection(cdb, this.m_GalraNoObject.NXPracticeID);
                // An unknown practice is logged as a warning and treated as success, so no email
                // is sent.
                if (practices.Count == 0)
                {
                    Logger.Warning(this.Configuration.LogTargetName,
                                   string.Format("New Online Forms, Unable to resolve practice : {0}", this.m_GalraNoObject.NXPracticeID));
                    return true;
                }
                var subject = string.Format("New Online Forms from {0} available on patientportal.example", practices[0].Name);
                // When the NGWEB_ACCOUNT table exists, a portal person looked up by EMR person id
                // is preferred. Otherwise, or when no person is found, the first patient found by
                // NXPatientID is used. If neither is found, no email is sent.
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    var persons = new GalraNo.GaldaRel.Guardian.NGWebPersonCollection(cdb, this.m_GalraNoObject.EMRPersonID, true);
                    if (persons.Count == 0)
                    {
                        var patients = new GaldaRelPatientCollection(cdb, this.m_GalraNoObject.NXPatientID);
                        if (patients.Count > 0)
                        {
                            this.SendEmail(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.POLICY_ASSIGN_NOTIFY, this.m_GalraNoObject.NXPracticeID, subject,
                                                                        new NGWebObject[] { patients[0], practices[0] });
                        }
                    }
                    else
                    {
                        // The address slot holds null when the person has no addresses.
                        this.SendEmail(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.POLICY_ASSIGN_NOTIFY, this.m_GalraNoObject.NXPracticeID, subject,
                            new NGWebObject[] { persons[0], practices[0], persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null });
                    }
                }
                else
                {
                    var patients = new GaldaRelPatientCollection(cdb, this.m_GalraNoObject.NXPatientID);
                    if (patients.Count > 0)
                    {
                        this.SendEmail(GalraNo.GaldaRel.Practice.GaldaRelPracticeWebTextItems.POLICY_ASSIGN_NOTIFY, this.m_GalraNoObject.NXPracticeID, subject,
                                                                        new NGWebObject[] { patients[0], practices[0] });
                    }
                }

            }
            catch (Exception ex)
            {
                this.HandleException(ex, "SendPolicyAssignEmailNotification");
                result = false;
            }
            return result;
        }
    }
}
