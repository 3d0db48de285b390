/*
 * Handles online statement messages in two forms. For OnlineStatements, the server first runs
 * ServerProcessFileAttachment. That step deserializes the header XML into a GaldaRelStatement,
 * decompresses the attached statement and reads the amount due and guarantor name through parser
 * callbacks. It then transforms the statement into m_HTMLDocument with an XSLT file.
 * ServerMessageSpecificProcessing then saves the statement with that HTML and emails the matched
 * patient from a resource template, while the client-side step adds a best-effort audit entry.
 * OnlineStatementsV2 fills an empty practice id from the header, runs the base server processing
 * and, on success, emails a web person who holds the required grant.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CoreObjs;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.ComInterop;
using GalraNo.GaldaRel.MessageHandlers.Properties;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass( "STATEMENTS", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Portal Online Statements", "Uploading of Patient Portal Statement to the web site", true )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRelPlus)]
    public sealed partial class OnlineStatements : MessageProcessorBase<GaldaRelStatement>
    {
        public OnlineStatements(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Online Statements") { }

        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Base client processing decides the return value, and the audit entry below is best
            // effort.
            bool bRetValue = base.ClientMessageSpecificProcessing(cdb);

            // The empty catch swallows failures here, including an empty practice collection or a
            // PinGUID that new Guid cannot parse (FormatException), so auditing never fails the
            // message.
            try
            {
                //auditing update...
                var colPractices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeGUID, false);
                var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                audit.SetContext(
                         colPractices[0].EnterpriseId,
                                                 colPractices[0].PracticeId,
                                                 cdb.DataSourceName,
                                                 cdb.NGUserName,
                                                 cdb.NGPassword,
                                                 cdb.ConnectionString,
                                                 true,
                                                 "BRILELIX",
                                                 "-50",
                                                "ZENDAVO",
                                                "ZENDAVO"
                                                );

                // PinGUID is passed three times, once converted to a Guid. The statement's Id and
                // the guarantor name held in PatientName complete the entry.
                audit.StatementSentToPatient(
                    m_GalraNoObject.Id,
                    m_GalraNoObject.PinGUID,
                    new Guid(m_GalraNoObject.PinGUID),
                    m_GalraNoObject.PatientName,
                    m_GalraNoObject.PinGUID
                    );
            }
            catch
            { }
            return bRetValue;
        }

        //server processing to notify via email only
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Runs on the server after ServerProcessFileAttachment has filled m_GalraNoObject and
            // m_HTMLDocument. A null object means the attachment could not be deserialized.
            bool bRetValue = true;

            try
            {
                if (m_GalraNoObject == null)
                {
                    throw new Exception("Can not parse Statement file!");
                }
                // Header values overwrite the deserialized ones: the practice GUID and Id come
                // from the message header. StatementFile is replaced by the transformed HTML, so
                // the saved statement holds HTML rather than the uploaded XML.
                m_GalraNoObject.NXPracticeGUID = MessageHeader.NXPracticeGUID;
                m_GalraNoObject.StatementFile = m_HTMLDocument;
                m_GalraNoObject.Id = MessageHeader.Id;

                // A failed save throws with the object's LastErrorMessage, which the catch turns
                // into a false result, and no email is sent.
                if (!m_GalraNoObject.Save(cdb, m_ServiceUserAccount))
                {
                    throw new Exception(m_GalraNoObject.LastErrorMessage);
                }

                // Only the first practice and first patient are used. When no patient matches
                // PinGUID, nothing is emailed and the method still returns true.
                var practicesCollection = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeGUID);
                // The MailOnlineStatement resource is a template whose <%...%> placeholders are
                // replaced with patient, practice and web-address values.
                StringBuilder sbEmailMessage = new StringBuilder(Resources.MailOnlineStatement);
                var patientsCollection = new GaldaRelPatientCollection(cdb, m_GalraNoObject.PinGUID);
                if (patientsCollection.Count > 0)
                {
                    sbEmailMessage.Replace("<%first_name%>", patientsCollection[0].FirstName);
                    sbEmailMessage.Replace("<%last_name%>", patientsCollection[0].LastName);
                    sbEmailMessage.Replace("<%address_line_1%>", patientsCollection[0].AddressLine1);
                    sbEmailMessage.Replace("<%address_line_2%>", patientsCollection[0].AddressLine2);
                    sbEmailMessage.Replace("<%city%>", patientsCollection[0].City);
                    sbEmailMessage.Replace("<%state%>", patientsCollection[0].State);
                    sbEmailMessage.Replace("<%zip%>", patientsCollection[0].Zip);
                    sbEmailMessage.Replace("<%practice_name%>", practicesCollection[0].Name);
                    // The configuration must be a QueueProcessorConfigServer. With any other type,
                    // the as-cast yields null, reading RootWebAddress throws, and the catch fails
                    // the message.
                    var cfgManager = this.Configuration as QueueProcessorConfigServer;

                    sbEmailMessage.Replace("<%root_web_address%>", cfgManager.RootWebAddress  );
                    // Both placeholder spellings are filled with the same address, so either form
                    // works in the template.
                    sbEmailMessage.Replace("<%RootWebAddress%>", ((QueueProcessorConfigServer)this.Configuration).RootWebAddress);

                    string strEmailSubject = "Patient Portal Online Statement Notification ";

                    SendEmailMessage(patientsCollection[0].Email, strEmailSubject, sbEmailMessage.ToString(), null, true);
                }
            }
            catch (Exception ex)
            {
                bRetValue = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return bRetValue;
        }

        //decompress the contents and transform the statement
        protected override bool ServerProcessFileAttachment()
        {
            bool bRetValue = true;

            using (StringWriter xws = new StringWriter(new StringBuilder()))
            {
                try
                {
                    // The message body carries the statement object as XML. The compressed file
                    // attachment carries the statement document that is parsed and transformed.
                    string strXml = MessageHeader.Message;
                    m_GalraNoObject = (GaldaRelStatement)SerializationUtility.FromXml(ref strXml, typeof(GaldaRelStatement));
                    m_GalraNoObject.StatementFile = MessageHeader.FileAttachment.DecompressedFileData();

                    // An empty decompressed statement is rejected. Otherwise ParseXMLAttachment
                    // fills AmountDue and PatientName and reports its own errors through
                    // HandleException, so the transformation below still runs when parsing fails.
                    if (m_GalraNoObject.StatementFile.Length < 1 )
                    {
                        throw new Exception("Statement Upload Being Rejected: XML message is empty");
                    }
                    else
                        ParseXMLAttachment();

                    //locate the transformation file
                    string strAppPath = UtilityFunctions.GetExecutableFolder() +  DIR_TEXT_FILES + Path.DirectorySeparatorChar;
                    // The first candidate folder comes from Directory.GetParent of the text-files
                    // path. If XSL_DOC is not there, the text-files path itself is tried, and when
                    // neither holds the file the attachment is rejected.
                    string strAppPathHTML = Directory.GetParent(strAppPath).ToString();

                    if (File.Exists(Path.Combine(strAppPathHTML, XSL_DOC)) == false)
                        strAppPathHTML = UtilityFunctions.GetExecutableFolder() + DIR_TEXT_FILES + Path.DirectorySeparatorChar;

                     if (File.Exists(Path.Combine(strAppPathHTML, XSL_DOC)) == false)
                         throw new Exception("Can not find XSLT Transformation File : " + Path.Combine(strAppPathHTML, XSL_DOC));
                      
                    //Now do the transformation
                    string strXSLContent = File.ReadAllText(Path.Combine(strAppPathHTML, XSL_DOC));
                    // The transform takes the statement document as input. Its output string
                    // becomes m_HTMLDocument, which ServerMessageSpecificProcessing later stores
                    // as StatementFile.
                    m_HTMLDocument = UtilityFunctions.XslTransformInMemory(strXSLContent, m_GalraNoObject.StatementFile);

                    //the xslt output contains stray 0xC2 and nbsp characters

                    char char1A2 = (char)194;
                    // Each replacement swaps one character for a space, so the document length is
                    // unchanged.
                    m_HTMLDocument = m_HTMLDocument.Replace(char1A2, ' ');

                    char charA0 = (char)160;
                    m_HTMLDocument = m_HTMLDocument.Replace(charA0, ' ');
                }
                catch (Exception ex)
                {
                    // Any failure is reported through HandleException and the method returns
                    // false. m_GalraNoObject may already be set by the deserialization step.
                    HandleException(ex, "ServerProcessFileAttachment");
                    bRetValue = false;
                }
                finally
                {
                    xws.Flush();
                    xws.Close();
                }
            }

            return bRetValue;
        }

        /// <summary>
        /// Reads the first eight characters as a four-digit year (positions 0-3), a two-digit month
        /// (4-5) and a two-digit day (6-7). A shorter string throws ArgumentOutOfRangeException,
        /// and non-digits throw FormatException.
        /// </summary>
        private DateTime FormatShortDateToXMLFormat(string Value)
        {
            return new DateTime(Convert.ToInt32(Value.Substring(0, 4)), Convert.ToInt32(Value.Substring(4, 2)), Convert.ToInt32(Value.Substring(6, 2)));
        }

        /// <summary>
        /// Parses the Statement XML attachment to pick up the amount due and the guarantor name.
        /// </summary>
        private bool ParseXMLAttachment()
        {
            bool bRetValue = true;
            try
            {
                XMLGenericParser parser = new XMLGenericParser();
                // Parsing is event driven: each node value is reported to tr_OnNodeValue, which
                // copies the fields it recognizes into m_GalraNoObject.
                parser.OnNodeValue += new evtOnGenParserNodeValue(tr_OnNodeValue);
                parser.ParseXMLString(m_GalraNoObject.StatementFile);
            }
            catch (Exception ex)
            {
                HandleException(ex, "ParseXMLAttachment");
                bRetValue = false;
            }
            return bRetValue;
        }

        private void tr_OnNodeValue(string parent, string node_name, object value)
        {
            // Node names are matched after trimming and upper-casing, so "TotalAcctBal" and "
            // guarname " both match. The parent is ignored, and a later matching node overwrites
            // an earlier value.
            switch (node_name.ToUpper().Trim())
            {
                case "TOTALACCTBAL":
                    m_GalraNoObject.AmountDue = value.ToString();
                    break;
                case "GUARNAME":
                    m_GalraNoObject.PatientName = value.ToString();
                    break;
            }
        }
    }

    //call from server for EPM generated statament
    [MessageProcessorClass("STATEMENT2", "A008110D-5C45-4753-A286-0C88DAD7526A", "GaldaRel Online Statements", "Uploading of GaldaRel Stateemtn to the web site", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRelPlus)]
    public sealed class OnlineStatementsV2 : MessageProcessorBase<NGWebStatement>
    {
        public OnlineStatementsV2(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
              : base(ref cfg, ref msg, isPartOfBulkMessage, "Online Statements")
        {
            GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: Object created");
        }
        
        //server processing to notify via email only
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bRetValue = true;

            try
            {
                // Only an empty practice id is replaced by the header's practice GUID, and this
                // happens before base processing runs.
                if (string.IsNullOrEmpty(m_GalraNoObject.NXPracticeId))
                {
                    m_GalraNoObject.NXPracticeId = MessageHeader.NXPracticeGUID;
                }
                GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: m_GalraNoObject.NXPracticeId ='" + m_GalraNoObject.NXPracticeId + "'");
                // Base server processing must succeed before any notification is attempted.
                bRetValue = base.ServerMessageSpecificProcessing(cdb);               
                GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: base.ServerMessageSpecificProcessing(cdb) executed.");
                if (bRetValue)
                {
                    GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: Sending out email notifications.");
                    // The statement's PersonId selects the web person. When no person is found, no
                    // email is sent, yet the method still returns true.
                    NGWebPersonCollection personCollection = new NGWebPersonCollection(cdb, m_GalraNoObject.PersonId, true);
                    GaldaRelPracticesCollection colPractices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeId);

                    if (personCollection.Count > 0)
                    {
                        // A grant row for this person at the practice, under a fixed grant id, is
                        // required before the notification email goes out.
                        NGWebGrantsCollection grantCollection = new NGWebGrantsCollection(cdb, personCollection[0],
                            m_GalraNoObject.NXPracticeId, "B9C35BC2-580E-4784-94AB-5F634FD7DFFC");

                        if (grantCollection.Count > 0)
                        {
                            // The first address is passed when the person has any, otherwise null.
                            // colPractices[0] throws into the catch if no practice matches.
                            SendEmail(GaldaRelPracticeWebTextItems.MessageStatementNotificationBody,
                                      m_GalraNoObject.NXPracticeId,
                                      "Patient Portal Online Statement Notification",
                                      personCollection[0],
                                      colPractices[0],
                                      personCollection[0].Addresses.Count > 0 ? personCollection[0].Addresses[0] : null);

                        }
                        else
                        {
                            GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: Email notifications was sent out as patient or guardian not enrolled : " + personCollection[0].Id);
                        }
                    }

                    GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: Email notifications sent out successfully.");
                }
                else
                {
                    GalraNo.Core.Logging.Logger.Trace("OnlineStatementsV2: Email notifications was not sent out due to previous failure.");
                }
            }
            catch (Exception ex)
            {
                // Exceptions from the lookups or the sending make the result false after
                // HandleException reports them.
                bRetValue = false;
                HandleException(ex, "ServerMessageSpecificProcessing ");
            }

            return bRetValue;
        }
    }
}
