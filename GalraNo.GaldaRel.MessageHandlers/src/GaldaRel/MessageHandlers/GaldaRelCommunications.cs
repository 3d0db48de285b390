/*
 * Handles secure communication messages between a portal and a member practice in three stages
 * that share the communication object m_GalraNoObject and its MessageHeader from the base class.
 * Client pre-processing stamps and saves the communication and expands group and report-result
 * addresses. It then records bulk-email recipients and splits recipient lists over 50 into
 * separate export messages, deleting the original. When no split happens, it creates per-patient
 * assignments for questionnaire and template attachments and writes them out as bulk export
 * batches. Client-specific processing audits account-sent messages, resolves a leading user list
 * into individual addresses and then runs the base processing. Server-specific processing runs the
 * base processing and then emails a notification to each recipient.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.GaldaRel.Internationalization;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Messages.Logging;

using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Offload Communications processing to a worker thread
    /// </summary>
    [MessageProcessorClassAttribute(   "COMM",
                                       "A008110D-5C45-4753-A286-0C88DAD7526A",
                                       "Threaded Communications Handler",
                                       "PCommunications is used to send messages to and get replies from a doctor. " +
                                       "This communications is between Patient Portal and a Member Practice.",
                                       true)]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.Erx)]
    public sealed class GaldaRelCommunications
        : MessageProcessorBase<GaldaRelCommunication>
    {

        /// <summary>
        /// Passes every argument through to the base processor and adds the fixed display name
        /// "Secure Communications".
        /// </summary>
        public GaldaRelCommunications( ref iQueueProcessorConfig cfg,
                                     ref iGaldaRelMessage msg,
                                     Boolean isPartOfBulkMessage )
            : base( ref cfg, ref msg, isPartOfBulkMessage, "Secure Communications" )
        { }



        /// <summary>
        /// Breaks a communication with more than 50 addresses into chunks of at most 50, each saved
        /// as its own export message, and then deletes the original header. Returns true only when
        /// a split happened. For example, 120 addresses yield chunks of 50, 50 and 20, so three new
        /// messages are saved. With exactly 50 addresses it returns false and nothing is changed.
        /// </summary>
        private Boolean SplitLargeMessage( ClientDatabaseConnection cdb )
        {

            // The limit is inclusive: a list of 50 or fewer stays a single message.
            if ( m_GalraNoObject.ToList.Count <= 50 )
            {
                return false;
            }

            var dl = new DeliveryList() ;

            for ( var i = 0 ; i < m_GalraNoObject.ToList.Count ; i++ )
            {
                dl.Add( m_GalraNoObject.ToList[i] );

                if ( dl.Count == 50 )
                {
                    // Each chunk starts from a copy built from the current communication. Its list
                    // is then emptied so that only the addresses gathered in dl are serialized.
                    var newCom = new GaldaRelCommunication(m_GalraNoObject);
                    newCom.ToList.Clear() ;

                    foreach (var del in dl)
                    {
                        newCom.ToList.Add(del);
                    }

                    // The header is copied from the current message but given a fresh Guid, so
                    // each chunk is saved as a distinct message rather than reusing the original
                    // Id.
                    var newMessage = new GaldaRelExportMessage((GaldaRelExportMessage)MessageHeader);
                    newMessage.Id = Guid.NewGuid().ToString();

                    newMessage.Message = SerializationUtility.ToXml(newCom);

                    // The chunk has already been copied into newCom, so clearing dl here starts
                    // the next chunk of 50 empty.
                    dl.Clear();

                    newMessage.Save( cdb, m_GalraNoObject );
                }
            }

            // Writes the final partial chunk, for example the last 20 of 120 addresses; a list
            // that is an exact multiple of 50 leaves dl empty and skips this.
            if ( dl.Count > 0 )
            {
                var newCom = new GaldaRelCommunication(m_GalraNoObject);
                newCom.ToList.Clear() ;

                foreach (var del in dl)
                {
                    newCom.ToList.Add(del);
                }

                var newMessage = new GaldaRelExportMessage((GaldaRelExportMessage)MessageHeader);
                newMessage.Id = Guid.NewGuid().ToString();

                newMessage.Message = SerializationUtility.ToXml(newCom);

                dl.Clear();

                newMessage.Save( cdb, m_GalraNoObject );

            }

            // The original header is removed only after every chunk has been saved, so the chunks
            // replace it as the messages to process.
            MessageHeader.Delete( cdb );

            return true;
        }



        /// <summary>
        /// Saves one bulk-email recipient record for each address that carries a ReportId, marked
        /// unread and timestamped with the current UTC time; addresses with a null or empty
        /// ReportId are skipped. EnterpriseId and PracticeId are both filled from PracticeID.
        /// </summary>
        private void UpdateBulkEmailSentNotification( ClientDatabaseConnection cdb )
        {
            for ( var i = 0 ; i < m_GalraNoObject.ToList.Count ; i++ )
            {
                if ( ! string.IsNullOrEmpty( m_GalraNoObject.ToList[i].ReportId ) )
                {
                    var be = new Communications.GaldaRelBulkEmailRecipients()
                    {
                        CommId = m_GalraNoObject.ToList[i].CommunicationsId,
                        ReportId = m_GalraNoObject.ToList[i].ReportId,
                        PersonId = m_GalraNoObject.ToList[i].AddressId,
                        HasReadMessage = false,
                        EnterpriseId = m_GalraNoObject.PracticeID,
                        PracticeId = m_GalraNoObject.PracticeID,
                        LastMessageTimestamp = DateTime.UtcNow,
                        IsDeleted = false
                    };

                    be.Save( cdb, m_GalraNoObject ) ;
                }
            }
        }



        /// <summary>
        /// Returns false only when an exception is caught. When the message is split, it sets
        /// YieldToNextMessage and returns before the attachment stage, so assignments are made only
        /// when the chunks are processed as their own messages.
        /// </summary>
        public override Boolean PreProcessClientMessage( ClientDatabaseConnection cdb )
        {
            var ret = true;
            var modified = false;
            var addressModified = false;

            try
            {
                // Must process the file attachment before saving the 
                // communication object so that the attachment guids are saved with the object. 
                ClientProcessFileAttachment();

                m_GalraNoObject.ReceivedWhen = DateTime.UtcNow;
                // The first save stores the communication as received, before any address
                // expansion, so the attachment ids from ClientProcessFileAttachment are persisted.
                m_GalraNoObject.Save( cdb, m_ServiceUserAccount, false, false );

                // Expand any User Groups (DeliveryType == 0) or Security Group Lists (DeliveryType == 6)  into a set of individual messages.
                if ( m_GalraNoObject.ToList.CountByAddressType( DeliveryAddressType.UserGroup ) > 0 )
                {
                    // User-group expansion replaces group entries with individual addresses;
                    // modified and addressModified record that both the stored object and the
                    // serialized header must be refreshed.
                    m_GalraNoObject.ToList.ExpandEmrUserGroups( cdb );
                    modified = true;
                    addressModified = true;
                }

                if ( m_GalraNoObject.ToList.CountByAddressType( DeliveryAddressType.SecurityGroupList ) > 0 )
                {
                    m_GalraNoObject.ToList.ExpandEmrSecurityGroups( cdb );
                    modified = true;
                    addressModified = true;
                }

                // The object is saved a second time only after group or security-group expansion.
                // Report-result expansion below only marks modified, so that change reaches the
                // header but is not saved here.
                if ( addressModified )
                {
                    m_GalraNoObject.Save( cdb, m_ServiceUserAccount );
                }

                if ( m_GalraNoObject.ToList.CountByAddressType( DeliveryAddressType.ReportResultsLists ) > 0 )
                {
                    m_GalraNoObject.ToList.ExpandReportResults( cdb );
                    modified = true;
                }

                // Reserializing into the header makes the expanded address list what later stages
                // and the split chunks are built from.
                if ( modified )
                {
                    ((GaldaRelMessageBase)MessageHeader).Message = SerializationUtility.ToXml(m_GalraNoObject);
                }

                // A failure while recording bulk-email recipients is handled on its own, so it
                // does not skip the split or the attachment stage.
                try
                {
                    UpdateBulkEmailSentNotification(cdb);
                }
                catch ( System.Exception ex1 )
                {
                    HandleException( ex1, "Error -- Updating Message Sent record -- Bulk Email Notification" );
                }


                // Split this message in to separate messages of 50 addresses
                if (SplitLargeMessage(cdb))
                {
                    // The header has already been deleted by SplitLargeMessage; yielding lets the
                    // newly saved chunks be picked up instead.
                    YieldToNextMessage = true;
                    return true;
                }

            }
            catch ( Exception ex )
            {
                // Any failure during saving, expansion or splitting ends pre-processing with false
                // before attachments are considered.
                ret = false;

                HandleException( ex, "Error -- PreProcessClientMessage -- Expanding List" );

                return ret;
            }

            // If no attachments then we are done
            if ( m_GalraNoObject.Attachments.Count == 0 )
            {
                // A communication without attachments needs no assignments and succeeds here.
                return true;
            }

            // Create assignments for each attachment and one each patient

            //  Create a collection of patients resolved in the MessageHandler
            //  Process all attachments per patient and place in a list of GaldaRelExportMessage
            //  Write a GaldaRelBulkExportMessage and serialize the list of GaldaRelExportMessage's
            //  Write the GaldaRelBulkExportMessage to the iQueue

            var EMDMsgList = new GaldaRelExportMessageCollection();

            try
            {
                // Patients are resolved from the (possibly expanded) address list, and the
                // practice is looked up by NXPraciceID; ngPr[0] is used later for the
                // questionnaire's PracticeID.
                var pc = new GalraNo.GaldaRel.Practice.GaldaRelPatientCollection( cdb, m_GalraNoObject.ToList );

                var ngPr = new GalraNo.GaldaRel.Practice.GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPraciceID);

                var ac = new GalraNo.GaldaRel.Communications.GaldaRelCommAssignmentCollection();

                // Each patient is paired with each attachment. For example, 3 patients and 2
                // questionnaires give up to 6 assignments, but any pair already counted by
                // CountByCommPatAttach is skipped, so processing the same communication again does
                // not duplicate assignments.
                foreach ( var p in pc )
                {
                    foreach ( var a in m_GalraNoObject.Attachments )
                    {
                        //  Send All anything other than message headers and report results
                        //  Member list is not included in Bulk Export
                        if ( a.AttachmentType != GaldaRelCommAttachmentType.MessageHeader &&
                             a.AttachmentType != GaldaRelCommAttachmentType.ReportResults &&
                             a.AttachmentType != GaldaRelCommAttachmentType.OpAuthLetter && 
                             a.AttachmentType != GaldaRelCommAttachmentType.AccountInfo && 
                             a.AttachmentType != GaldaRelCommAttachmentType.MemberList &&
                             a.AttachmentType != GaldaRelCommAttachmentType.PrescriptionRefillRequest &&
                            // For DocumentManager we do not want to send this.
                            a.AttachmentType != GaldaRelCommAttachmentType.DocumentManagerRequest &&
                            GaldaRelCommAssignmentCollection.CountByCommPatAttach(cdb, m_GalraNoObject.Id, p.Id, a.AttachmentId) == 0 )
                        {
                            var newCommAs = new GaldaRelCommAssignment(a, p.Id);
                            var newEMDm = new GaldaRelExportMessage();

                            //  Write Export Message
                            newEMDm.NXPracticeGUID = m_GalraNoObject.NXPraciceID;
                            newEMDm.Type = "COMMASGN";
                            // The creation time keeps the current UTC month, day and time but
                            // fixes the year at 1980; the modify time and TimeStamp are set equal
                            // to it.
                            newEMDm.CreateTimeStamp = new DateTime(1980, DateTime.UtcNow.Month, DateTime.UtcNow.Day, DateTime.UtcNow.Hour, DateTime.UtcNow.Minute, DateTime.UtcNow.Second, DateTime.UtcNow.Millisecond);
                            newEMDm.ModifyTimeStamp = newEMDm.CreateTimeStamp;
                            newEMDm.TimeStamp = newEMDm.CreateTimeStamp;
                            
                            // Only Questionnaire and Template set an AssignmentId. The remaining
                            // cases do nothing, and most of those types are already excluded by
                            // the filter above.
                            switch ( a.AttachmentType )
                            {
                                case GaldaRelCommAttachmentType.Questionnaire:
                                    var NewScState = new GalraNo.GaldaRel.InstantMedicalHistory.NGWebQuestionnaireState();
                                    NewScState.NXPatientID = p.Id;
                                    NewScState.Complaint = a.AttachmentName;
                                    NewScState.CreatedBy = m_GalraNoObject.CreatedBy;
                                    NewScState.Id = System.Guid.NewGuid().ToString();
                                    NewScState.ModifiedBy = m_GalraNoObject.CreatedBy;
                                    NewScState.NXPracticeID = m_GalraNoObject.NXPraciceID;
                                    NewScState.ProviderId = a.ProviderId;
                                    NewScState.LocationId = a.LocationId;
                                    // Takes the PracticeId of the first practice returned for
                                    // NXPraciceID.
                                    NewScState.PracticeID = ngPr[0].PracticeId;

                                    //  Link the assignment to the screening state and set the name
                                    newCommAs.AssignmentId = NewScState.Id;

                                    // The questionnaire state is saved locally and then exported,
                                    // after its Id has already been linked to the assignment.
                                    NewScState.Save( cdb, m_ServiceUserAccount );
                                    NewScState.Export( cdb, m_ServiceUserAccount );
                                    break;
                                case GaldaRelCommAttachmentType.Template:
                                    var newTempAs = new GalraNo.GaldaRel.Templates.GaldaRelTemplateAssignment();
                                    newTempAs.DateAssigned = DateTime.UtcNow;
                                    newTempAs.EMRPersonID = p.Id;
                                    newTempAs.EMRPracticeId = m_GalraNoObject.PracticeID;
                                    newTempAs.Id = System.Guid.NewGuid().ToString();
                                    newTempAs.Name = a.Name;
                                    newTempAs.NXPatientID = p.Id;
                                    newTempAs.NXPracticeID = m_GalraNoObject.NXPraciceID;
                                    newTempAs.TemplateSetId = a.AttachmentId;
                                    newTempAs.Save( cdb, m_ServiceUserAccount );
                                    // The template assignment is saved and exported before its Id
                                    // is copied into the communication assignment.
                                    newTempAs.Export( cdb, m_ServiceUserAccount );
                                    newCommAs.AssignmentId = newTempAs.Id;
                                    break;
                                case GaldaRelCommAttachmentType.AccountInfo:
                                    break;
                                case GaldaRelCommAttachmentType.OpAuthLetter:
                                    break;
                                case GaldaRelCommAttachmentType.MessageHeader:
                                    break;
                                case GaldaRelCommAttachmentType.ReportResults:
                                    break;
                                case GaldaRelCommAttachmentType.MemberList:
                                    break;
                                case GaldaRelCommAttachmentType.PrescriptionRefillRequest:
                                    break;
                                case GaldaRelCommAttachmentType.DocumentManagerRequest:
                                    break;
                            }

                            // Attachment types that produce no AssignmentId add no export message
                            // and save no communication assignment.
                            if (!string.IsNullOrEmpty(newCommAs.AssignmentId))
                            {
                                newEMDm.Message = SerializationUtility.ToXml(newCommAs);
                                newCommAs.Save(cdb, m_ServiceUserAccount);
                                EMDMsgList.Add(newEMDm);
                            }

                            //  Write a GaldaRelBulkExportMessage of 30 messages at a time

                            if (EMDMsgList.Count > 30)
                            {
                                // A batch is flushed once the list holds 31 messages, because the
                                // test is Count > 30. The bulk message carries the practice GUID
                                // in its NXPatientGUID field.
                                var newBEMDM = new GaldaRelBulkExportMessage(EMDMsgList);
                                newBEMDM.NXPatientGUID = m_GalraNoObject.NXPraciceID; //  FOr routing

                                newBEMDM.Save(cdb, m_ServiceUserAccount);
                                newBEMDM = null;

                                //  Clear the list
                                EMDMsgList.Clear();
                            }

                            // This is set for every attachment that passes the filter, even one
                            // whose type produced no assignment. That makes the header save below
                            // run.
                            YieldToNextMessage = true;
                        }
                    }
                }

                //  Write out the remaining
                if ( pc.Count > 0 && EMDMsgList.Count > 0 )
                {
                    // Writes the last partial batch. With no patients, or no assignments made,
                    // nothing is written.
                    var newBEMDM = new GaldaRelBulkExportMessage( EMDMsgList );
                    newBEMDM.NXPatientGUID = m_GalraNoObject.NXPraciceID; //  FOr routing

                    newBEMDM.Save( cdb, m_ServiceUserAccount );
                    newBEMDM = null;
                }
                
                if ( YieldToNextMessage )
                {
                    //  Write this GaldaRelCommunication so we never pick it up again

                    ( ((GaldaRelMessageBase)MessageHeader) as GaldaRelExportMessage ).Save( cdb, m_ServiceUserAccount);
                }

            }
            catch ( Exception ex )
            {
                HandleException( ex, "Error -- PreProcessClientMessage -- Expanding List" );

                ret = false;
            }
            finally
            {
                // Runs on success and on failure, so the collection is always emptied before
                // returning.
                EMDMsgList.Clear();
            }

            return ret;
        }




        /// <summary>
        /// Stamps receipt and send times, fills a missing PracticeID, audits account-sent messages,
        /// resolves a leading user list and then runs the base processing. The value returned is
        /// the base method's result, which is assigned after user-list resolution.
        /// </summary>
        protected override Boolean ClientMessageSpecificProcessing( ClientDatabaseConnection cdb )
        {
            Boolean ret = true;

            try
            {
                m_GalraNoObject.ReceivedWhen = DateTime.UtcNow;
                if ( ! m_GalraNoObject.SentWhen.HasValue )
                {
                    // An existing SentWhen is kept; only a missing one is set to the receipt time.
                    m_GalraNoObject.SentWhen = DateTime.UtcNow;
                }

                //  why is this not populated on the client?
                if ( m_GalraNoObject.PracticeID == string.Empty )
                {
                    // Only an exactly empty PracticeID is filled in, using the first practice
                    // matched by the header's NXPracticeGUID; if none match, it stays empty.
                    var pc = new GaldaRelPracticesCollection( cdb, MessageHeader.NXPracticeGUID );

                    if ( pc.Count > 0 )
                    {
                        m_GalraNoObject.PracticeID = pc[ 0 ].PracticeId;
                    }
                }

                // Audit failures, including an empty practice collection at pc[0], are caught and
                // ignored, so auditing never stops message processing.
                try
                {
                    // Only messages from an Account sender are audited as read or sent. The "(Read
                    // receipt)" subject prefix chooses a read audit, and any other subject is
                    // recorded as sent.
                    if ( m_GalraNoObject.SenderType == DeliveryAddressType.Account )
                    {
                        var pc = new GaldaRelPracticesCollection( cdb, m_GalraNoObject.NXPraciceID, false );
                        Audit newAudit = Audit.GetInstance();
                        newAudit.SetContext(pc[0].EnterpriseId, pc[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50" , "ZENDAVO", "ZENDAVO");
                        
                        // For some reason, the read did not seem to be audited.  Set a subject in the web so that this can be easily determined. 
                        if ( m_GalraNoObject.Subject.StartsWith("(Read receipt)") )
                        {
                            newAudit.MessageRead(m_GalraNoObject.Id, m_GalraNoObject.SenderID, m_GalraNoObject.SenderName, Audit.SourceApp.NCSWEB.ToString());
                        }
                        else
                        {
                            newAudit.MessageSent(m_GalraNoObject.Id, m_GalraNoObject.SenderID, m_GalraNoObject.SenderName, Audit.SourceApp.NCSWEB.ToString(), Audit.SourceApp.DB.ToString());
                        }
                    }
                    
                    // This check runs whatever the sender type; the unread audit names the person
                    // built from SenderID.
                    if ( m_GalraNoObject.Subject.StartsWith("(Unread notification)") )
                    {
                        GaldaRelPracticesCollection pc = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPraciceID, false);
                        var p = new GaldaRelPatient( cdb, m_GalraNoObject.SenderID );
                        Audit newAudit = Audit.GetInstance();
                        newAudit.SetContext(pc[0].EnterpriseId, pc[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50" , "ZENDAVO", "ZENDAVO");
                        newAudit.MessageUnreadWithDesignatedPeriod(m_GalraNoObject.Id, m_GalraNoObject.SenderID, p.BuildNameString(), Audit.SourceApp.DB.ToString());
                    }
                }
                catch
                {
                }
                
                // Trace to help troubleshoot user list configuration. 
                GalraNo.Core.Logging.Logger.Trace("Resolving User List", Configuration.LogTargetName);
                // The existence of this table picks between two behaviours. With the table, the
                // original user-list address is kept, retyped as UserRouting and appended after
                // the resolved people. For example, a list resolving to 4 people ends with 5
                // addresses here, but 4 in the other branch.
                if ( cdb.DoesTableExist("ngweb_report_results") )
                {
                    // ResolveUserListToCollection() can be expensive, so only call it when absolutely necessary. 
                    try
                    {
                        // Only the first address is checked. When the list resolves to anyone,
                        // every existing address, not just the user list, is cleared and replaced
                        // by the resolved people.
                        if ( m_GalraNoObject.ToList.Count > 0 && m_GalraNoObject.ToList[0].AddressType == DeliveryAddressType.UserList )
                        {
                            // We need to preserve this address id so that we know the user that sent a report. 
                            DeliveryAddress newAddress = new DeliveryAddress(m_GalraNoObject.ToList[0]);
                            var pec = UserRoutingRulesCollection.ResolveUserListToCollection( cdb, m_GalraNoObject.ToList[0].AddressId );

                            if ( pec.Count > 0 )
                            {
                                m_GalraNoObject.ToList.Clear();

                                foreach ( var pe in pec )
                                {
                                    m_GalraNoObject.ToList.Add(new GalraNo.GaldaRel.Communications.DeliveryAddress(m_GalraNoObject, pe));
                                }
                            }
                            // The preserved copy is appended even when resolution returns nobody,
                            // so the original list then gains an extra UserRouting entry.
                            newAddress.AddressType = DeliveryAddressType.UserRouting;
                            m_GalraNoObject.ToList.Add(newAddress);
                        }
                    }
                    catch ( System.Exception ex1 )
                    {
                        HandleException( ex1, "Error -- PreProcessClientMessage -- Expanding List" );
                        ret = false;
                    }
                }
                else
                {
                    //  Resolve user lists to emruser structure used for mass secure emailing
                    try
                    {
                        // Without the report results table, the user list is simply replaced by
                        // its resolved people, or left unchanged when none resolve.
                        if ( m_GalraNoObject.ToList.Count > 0 && m_GalraNoObject.ToList[ 0 ].AddressType == DeliveryAddressType.UserList )
                        {
                            var pec = UserRoutingRulesCollection.ResolveUserListToCollection( cdb, m_GalraNoObject.ToList[0].AddressId );

                            if ( pec.Count > 0 )
                            {
                                m_GalraNoObject.ToList.Clear();

                                foreach ( var pe in pec )
                                {
                                    m_GalraNoObject.ToList.Add(new GalraNo.GaldaRel.Communications.DeliveryAddress(m_GalraNoObject, pe));
                                }
                            }
                        }
                    }
                    catch ( System.Exception ex1 )
                    {
                        ret = false;
                        HandleException( ex1, "Error -- ClientMessageSpecificProcessing" );
                    }
                }
                
                // The base processing runs even when user-list resolution failed above.
                ret = base.ClientMessageSpecificProcessing(cdb);
            }
            catch ( System.Exception ex )
            {
                ret = false;
                HandleException( ex, "Error -- Resolving User List" );
            }

            return ret;
        }




        /// <summary>
        /// Stamps the receipt time, runs the base processing and, only if that succeeds, sends a
        /// notification to each recipient. The existence of the NGWEB_ACCOUNT table decides which
        /// person collection is built, and so which SendEmailNotification overload is called.
        /// </summary>
        protected override Boolean ServerMessageSpecificProcessing(  ClientDatabaseConnection cdb )
        {
            Boolean ret = true;
            try
            {
                if( m_GalraNoObject == null )
                    GalraNo.Core.Logging.Logger.Info( Configuration.LogTargetName, "Null object -- ServerMessageSpecificProcessing Base");
                m_GalraNoObject.ReceivedWhen = DateTime.UtcNow;
                // A false result from the base is logged and suppresses all notifications but is
                // not treated as an exception.
                ret = base.ServerMessageSpecificProcessing(cdb);
                if ( ! ret )
                {
                    GalraNo.Core.Logging.Logger.Info( Configuration.LogTargetName, "Error -- ServerMessageSpecificProcessing Base");
                }

                //  Send an email notification to patient if the message is from a provider
                if ( ret )
                {
                    if ( cdb.DoesTableExist("NGWEB_ACCOUNT") )
                    {
                        // Each resolved person is notified separately. The per-person overload
                        // handles its own failures, so one failing email does not stop the rest,
                        // and its return value is ignored here.
                        var pc = new Guardian.NGWebPersonCollection( cdb, m_GalraNoObject.ToList, true );
                        foreach ( var p in pc )
                        {
                            SendEmailNotification( cdb, p );
                        }
                    }
                    else
                    {
                        var pc = new GaldaRelPatientCollection(cdb, m_GalraNoObject.ToList);
                        foreach (var p in pc)
                        {
                            SendEmailNotification(cdb, p);
                        }
                    }
                }

            }
            catch ( Exception ex )
            {
                ret = false;
                HandleException( ex, "Error -- ServerMessageSpecificProcessing" );
            }
            return ret;
        }


        /// <summary>
        /// Emails one patient using the reply-to-patient notification template and the first
        /// practice matched by the header's NXPracticeGUID. It returns true when email is disabled
        /// or the send completes, and false when an exception is caught. A Configuration that is
        /// not a QueueProcessorConfigServer casts to null and ends in that exception path.
        /// </summary>
        private Boolean SendEmailNotification( ClientDatabaseConnection cdb, Practice.GaldaRelPatient pat )
        {
            Boolean ret = true;
            try
            {
                var configHandlerServer = Configuration as Messages.QueueProcessorConfigServer;
                // With email disabled, the method reports success without looking up the practice
                // or sending.
                if ( configHandlerServer.DisableEmail )
                {
                    return ret;
                }

                var pc = new GaldaRelPracticesCollection( cdb, MessageHeader.NXPracticeGUID );

                base.SendEmail( GaldaRelPracticeWebTextItems.NewMessageNotificationTemplateReplyToPatient, 
                    pc[0].Id, 
                    "Patient Portal Secure Email Notification ",
                    pat, 
                    pc[0] );
            }
            catch ( System.Exception ex )
            {
                HandleException( ex, "Error -- Sending Email Notification" );

                ret = false;
            }

            return ret;
        }

        // PatientID may not be a true patient id, could be an alias instead.  When aliases are used to resolve
        // to the true patient, it is too late to change it. 
        private Boolean SendEmailNotification( ClientDatabaseConnection cdb, GalraNo.GaldaRel.Guardian.NGWebPerson pat )
        {
            // Same flow as the patient overload, but for a portal person, and it also passes an
            // address when the person has one.
            Boolean ret = true;
            try
            {
                var configHandlerServer = Configuration as Messages.QueueProcessorConfigServer;
                if ( configHandlerServer.DisableEmail )
                {
                    return ret;
                }

                // An empty practice collection makes pc[0] throw, which the catch below turns into
                // a false result.
                var pc = new GaldaRelPracticesCollection( cdb, MessageHeader.NXPracticeGUID );

                // Use patient address if available. 
                Guardian.NGWebPersonAddress a = (pat.Addresses.Count > 0) ? pat.Addresses[0] : null;
                // The person's first address is passed when any exist; otherwise null is passed to
                // the base SendEmail.
                base.SendEmail( GaldaRelPracticeWebTextItems.NewMessageNotificationTemplateReplyToPatient, 
                    pc[0].Id, 
                    "Patient Portal Secure Email Notification ",
                    pat, pc[0], a );
            }
            catch ( System.Exception ex )
            {
                HandleException( ex, "Error -- Sending Email Notification" );

                ret = false;
            }

            return ret;
        }

    }

}
