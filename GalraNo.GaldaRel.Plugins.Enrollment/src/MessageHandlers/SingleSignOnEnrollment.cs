using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Implements the Bidirectional Portal single sign on silent enrollment messages
    /// </summary>
    [MessageProcessorClass("SSO_ENROL",
                           "A008110D-5C45-4753-A286-0C88DAD7526A",
                           "Silent Single Signon Enrollment",
                           "Generates a single sign-on enrollment message", 
                           true)]
    
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNo)]
    public class SingleSignOnEnrollment : MessageProcessorBase<GaldaRelSilentEnrollment>
    {
        #region Constructors

        /// <summary>
        /// Calls the base constructor
        /// </summary>
        /// <param name="cfg">The BrileLixQueueProcessorConfig of this Message Processor</param>
        /// <param name="msg">The GaldaRelMessage of this Message Processor</param>
        /// <param name="isPartOfBulkMessage">If NxEnterpriseQueue is set this is a bulk message</param>
        public SingleSignOnEnrollment(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Single Sign-On Enrollment")
        {
        }

        #endregion

        /// <summary>
        /// Runs on the client after the server reply; returns false only when completing the
        /// enrollment throws, since the exception is caught and logged here.
        /// </summary>
        public override bool PostProcessClientMessage(Data.ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage) 
        { 
            
            //Check the success criteria of the client message process here.
            //No need to delete the message, it was an insert so nothing to clean up.
            bool success = true;
            try
            {
                // Calls the server-side post-processing of the base class, not the client one,
                // passing the client connection.
                base.PostProcessServerMessage(cdb, WasTransSuccessful, success_msg);
                // The enrollment object may not be loaded on this side yet, so it is rebuilt from
                // the XML carried in the message header.
                if (m_GalraNoObject == null)
                {
                    String xml = MessageHeader.Message;
                    m_GalraNoObject = (GaldaRelSilentEnrollment)SerializationUtility.FromXml(ref xml, typeof(GaldaRelSilentEnrollment));
                }
                // Completing the enrollment is the last step; any failure here or above leaves
                // success false.
                m_GalraNoObject.Complete(cdb, m_ServiceUserAccount);
            }
            catch (Exception ex)
            {
                success = false;
                HandleException(ex, "PostProcessClientMessage");
            }
            return success; 
        }

        #region iMessageHandler Implementation

        /// <summary>
        /// Server step: the profile is created before the save, and only the save result decides
        /// success.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(Data.ClientDatabaseConnection cdb)
        {
            bool success = false;
            try
            {
                // Errors are logged through HandleException and reported as false rather than
                // thrown.
                m_GalraNoObject.CreateProfile(cdb, true);
                success = m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception ex)
            {
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return success;
        }

        #endregion
    }
}
