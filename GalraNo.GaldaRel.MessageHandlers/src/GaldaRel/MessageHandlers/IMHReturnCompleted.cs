using System.IO;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using System;
using GalraNo.GaldaRel.Auditing;


namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Imports a completed questionnaire. It audits the completion, rewrites the patient and
    /// provider ids in the attached document, and writes it to the configured folder.
    /// </summary>
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    [MessageProcessorClass("IMH_CMPL", "A008110D-5C45-4753-A286-0C88DAD7526A", "Import Completed IMH", "Completed IMH Questionaire", true)]
    public sealed class IMHReturnCompleted : GalraNo.GaldaRel.Messages.MessageProcessorBase<GalraNo.GaldaRel.InstantMedicalHistory.NGWebQuestionnaireState>
    {
        #region constructors

        public IMHReturnCompleted(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "IMH Completed Questionnaire")
        {
        }

        #endregion

        /// <summary>
        /// not actually needed here
        /// </summary>
        protected override bool ClientProcessFileAttachment()
        {
            return true;
        }
        /// <summary>
        /// Original code on the practice site to move the imh data to its requested location 
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                // Any exception that escapes the legacy routine is reported here and turned into a
                // false result.
                result = ClientMessageSpecificProcessingLegacy(cdb);
            }
            catch (Exception ex)
            {
                HandleException(ex, "ClientMessageSpecificProcessing");
                result = false;
            }
            return result;
        }

        private bool ClientMessageSpecificProcessingLegacy(ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                string cdaVirtualDirectory;
                // we do not need to do any security checking here because this is 
                // originated from the server

                // get the configuration options details under the service name NexteMD_IMH_CDA
                ConfigurationOptionCollection configurationOptions =
                    new ConfigurationOptionCollection(cdb, "Rosetta Interface Engine", "GaldaRel_IMH_CDA", "Input");
                string xml = string.Empty;

                xml = this.MessageHeader.Message;

                Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + xml);

                // The state object is always rebuilt from the header XML, replacing any object set
                // earlier.
                this.m_GalraNoObject =
                    (NGWebQuestionnaireState)SerializationUtility.FromXml(ref xml, typeof(NGWebQuestionnaireState));
                //To Audit the FORM has been finished
                try
                {

                    // The audit block swallows every error, so a missing patient or practice never
                    // stops the import.
                    GaldaRelPatient ppatient = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientID);
                    string patientName = string.Empty;
                    if (ppatient != null)
                    {
                        patientName = ppatient.LastName + ", " + ppatient.FirstName;
                    }

                    var practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID, false);
                    Audit audit = Audit.GetInstance();
                    audit.SetContext(practices[0].EnterpriseId, practices[0].PracticeId, cdb.DataSourceName,
                        cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                    audit.IMHFormCompleted(m_GalraNoObject.Id, m_GalraNoObject.NXPatientID, patientName);
                }
                catch { }
                // we have no configuration options set up nothing to do here
                if (configurationOptions.Count == 0)
                {
                    // Since this is a file attachment it will be automatically
                    // written to the VirtualDirectories::
                    MessageHeader.FileAttachment.Folder = VirtualDirectories.MDAppData;
                    MessageHeader.FileAttachment.Save(cdb, m_ServiceUserAccount);
                    m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
                    return true;
                }
                // otherwse we need to copy the file to the appropriate configuration option set up
                cdaVirtualDirectory = configurationOptions[0].Value;
                if (this.MessageHeader.FileAttachment != null)
                {
                    // replace the patient numbers
                    //  in here we look for the first instance of <recordTarget>
                    // of course I am the only one that will ever need this ...
                    // since we will be the only ones using this 
                    // the xml we recieve will ALWAYS contain <recordTarget></recordTarget>.
                    // however if the GalraNo release ever uses the standard CDA format
                    // just closing tag </recordTarget> there will be no updating of 
                    // personnumber since the finding of an index will be -1 and the logic
                    // to that should be self-explanitory
                    GaldaRelPatient result1 = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientID);
                    xml = this.MessageHeader.FileAttachment.DecompressedFileData();

                    if (Logger.LevelSettings.LogTrace)
                    {
                        Logger.Trace(Configuration.LogTargetName, "Decompressed File Data Data : " + xml);
                    }


                    // Every occurrence of the patient id is replaced, in its stored case and then
                    // in upper case, with the practice's person number.
                    xml = xml.Replace(result1.PersonId, result1.PersonNumber);    // replace the NX patient id with the practice patient id
                    xml = xml.Replace(result1.PersonId.ToUpper(), result1.PersonNumber);    // replace the NX patient id with the practice patient id - uppercase
                    // replace the provider id
                    // gotta change the default provider into 
                    // an actual provider if they did not select one

                    if (string.IsNullOrEmpty(m_GalraNoObject.ProviderId))
                    {
                        Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider ");

                        GaldaRelProvidersCollection pp = new GaldaRelProvidersCollection(cdb, m_GalraNoObject.PracticeID);
                        if (pp.Count > 0)
                        {
                            Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider : " + pp[0].Id);
                            xml = xml.Replace("NO PROVIDER", pp[0].Id);
                        }

                    }
                    else
                    {
                        // The provider id as it appears in the document, after ReplaceGuidChars,
                        // is rewritten to the standard Guid string. new Guid throws if ProviderId
                        // is not a valid GUID.
                        xml = xml.Replace(UtilityFunctions.ReplaceGuidChars(m_GalraNoObject.ProviderId),
                            new Guid(m_GalraNoObject.ProviderId).ToString());
                    }

                    // An empty document is rejected before anything is written.
                    if (string.IsNullOrEmpty(xml))
                        throw new Exception("Zero Length IMH Data Form!");



                    Logger.Trace(Configuration.LogTargetName, "RAW IMH DATA");
                    // Protect from secret data exposure as it is only needed in non-release builds
                    if (Logger.LevelSettings.LogTrace)
                    {
                        Logger.Trace(Configuration.LogTargetName, xml);
                    }

                    //store the file
                    if (!string.IsNullOrEmpty(cdaVirtualDirectory))
                    {
                        cdaVirtualDirectory = UtilityFunctions.NormalizeFilePath(cdaVirtualDirectory);
                        // A separator is appended so the name joins correctly. For example, a
                        // folder of C:\cda becomes C:\cda\ followed by the message id and .cda.
                        if (!cdaVirtualDirectory.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                        {
                            cdaVirtualDirectory = cdaVirtualDirectory + System.IO.Path.DirectorySeparatorChar;
                        }

                        File.WriteAllText(cdaVirtualDirectory + this.MessageHeader.Id + ".cda", xml);
                    }

                    // save the session state into the database
                    this.m_GalraNoObject.Save(cdb, this.m_ServiceUserAccount);
                }
                else
                {
                    // A missing attachment is treated the same as an empty form.
                    throw new Exception("Zero Length IMH Data Form!");
                }
                // The base processing runs only after a successful write and save.
                result = base.ClientMessageSpecificProcessing(cdb);
            }
            catch (Exception ex)
            {
                HandleException(ex, "ClientMessageSpecificProcessingLegacy");
                result = false;
            }
            return result;
        }
    }
}
