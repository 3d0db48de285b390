/*
 * Imports XML evaluation request files from a configured folder into the database and then moves
 * each file to an archive folder on success or a rejected folder on failure.
 * HandleMessageProcessing walks the folder and decides where each file goes, while
 * PeformFileImport parses one file and resolves its location through GetLocation and its provider
 * through GetProviderId. PeformFileImport then saves one evaluation request, an employee
 * cross-reference and one cross-reference per dependent inside a transactional block on a single
 * connection. When a step fails, the error text is written into the file's ErrorMessage element
 * and the file is saved before the exception is rethrown, so a rejected file carries its own
 * reason.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.JALNOTIA;
using GalraNo.NextMD.JALNOTIA.Appointments;

using GalraNo.Core;
using GalraNo.Core.Logging;

using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Appointments;

using System.Xml;
using GalraNo.NextMD.Attributes;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// The config class named here supplies the AwaitingProcessing, ArchivedMessageFolder and
    /// RejectedMessagesFolder settings that HandleMessageProcessing reads through Config.
    /// </summary>
    [QueueProcessorConfigClass(typeof(JALNOTIAImportConfig))]
    // This attribute will be used to get the short description of the config class
    // first param is resource name
    [GlobalizedDescription("ImportDesc", typeof(JALNOTIAImportConfig), "GalraNo.NextMD.Properties.Resources")]
    // This attribute will be used to determine the category the config is in
    [GlobalizedCategory("Category", typeof(JALNOTIAImportConfig), "GalraNo.NextMD.Properties.Resources")]
    // This attribute will be used to get the short name of the config class
    [GlobalizedName("ImportName", typeof(JALNOTIAImportConfig), "GalraNo.NextMD.Properties.Resources")]
    public class JALNOTIAImport : QueueProcessorBase<JALNOTIAImportConfig>
    {
        #region Constructors

        /// <summary>
        /// Builds a configuration from the same data source and instance name and passes it, with
        /// the localized import name, to the base class.
        /// </summary>
        public JALNOTIAImport(OdbcDataSource dsn, string instanceName): base(dsn, (iQueueProcessorConfig)new JALNOTIAImportConfig(dsn, instanceName), Properties.Resources.ImportName){
        }

        #endregion

        #region Abstract Method Overrides
        
        /// <summary>
        /// Imports every evaluation request file awaiting processing and moves
        /// each file to the archive folder or, on failure, to the rejected folder.
        /// </summary>
        /// <returns>Exception Message</returns>
        protected override string HandleMessageProcessing()
        {
            // Stays empty when every file imports; each import failure overwrites it, so only the
            // last failure's message is returned.
            string strReturnMessage = string.Empty;

            try
            {
                Logger.Info(this.m_LogWriter, "Performing Evaluation File Import.");
                
                // Declared outside the loop so both catch blocks can still name the file being
                // handled when they move it.
                FileInfo _importFile = null;

                string awaitingProcessingDir = this.Config.AwaitingProcessing;
                DirectoryInfo _d = new DirectoryInfo(awaitingProcessingDir);

                Logger.Info(this.m_LogWriter, "Fetching all evaluation request files from: " + _d.FullName + ".");
                
                // Only .xml files directly in the awaiting folder are read, and GetFiles returns
                // an array up front, so moving or deleting files inside the loop does not disturb
                // the iteration.
                foreach (FileInfo _f in _d.GetFiles("*.xml"))
                {
                    _importFile = _f;
                    Logger.Info(this.m_LogWriter, "Starting Import Process.");
                    Logger.Info(this.m_LogWriter, "------------------------------------------------------------------");
                    try
                    {
                        Logger.Info(this.m_LogWriter, "Importing evaluation request file: '" + _importFile.Name + "'.");

                        // Import this file
                        this.PeformFileImport(_importFile.FullName);

                        // The success event fires before the archive move, so a later failure to
                        // move the file does not turn this import into a failure.
                        FireTransCompleteEvent("Importing Evaluation Request", enumQueueProcessorMessageType.Information, 0, true, "Importing Evaluation Request");

                        // Delete old file
                        try
                        {

                            String ArchivedMessagesLoc = Config.ArchivedMessageFolder;


                            // A setting with no backslash is treated as a bare folder name and
                            // combined with the awaiting folder's root and parent; a setting that
                            // contains a backslash is used exactly as configured.
                            if (ArchivedMessagesLoc.IndexOf("\\") == -1)
                            {
                                ArchivedMessagesLoc = _d.Root.ToString() + _d.Parent.ToString() + "\\" + ArchivedMessagesLoc;
                            }

                            

                            Logger.Info(this.m_LogWriter, "Moving '" + _importFile.Name + "' file to archive directory: " + ArchivedMessagesLoc + ".");

                            // Remove the file from the awaiting processing queue
                            _importFile.CopyTo(ArchivedMessagesLoc + "\\" + _importFile.Name, true);
                            _importFile.Delete();
                            
                        }
                        catch (Exception e)
                        {
                            // A failed move is handled here rather than in the outer per-file
                            // catch, so an imported file is never sent to the rejected folder just
                            // because archiving failed.
                            this.HandleException(e, "The following exception occurred moving '" + _importFile.Name + "' file to archive directory:" + e.Message + ".");
                            Logger.Info(this.m_LogWriter, "The following exception occurred moving '" + _importFile.Name + "' file to archive directory:" + e.Message + ".");
                        }
                    }
                    catch (Exception e)
                    {
                        // Any exception from the import, and also one thrown by the success event,
                        // ends up here and sends the file to the rejected folder.
                        this.HandleException(e, "HandleMessageProcessing");
                        strReturnMessage = e.Message;

                        FireTransCompleteEvent("Importing Evaluation Request", enumQueueProcessorMessageType.Information, 0, false, "Importing Evaluation Request");

                        // Delete old file
                        try
                        {
                            
                            // Uses the same bare-name rule as the archive folder, taking the root
                            // and parent of the awaiting folder.
                            String RejectedMessagesLoc = this.Config.RejectedMessagesFolder;


                            if (RejectedMessagesLoc.IndexOf("\\") == -1)
                            {
                                RejectedMessagesLoc = _d.Root.ToString() + _d.Parent.ToString() + "\\" + RejectedMessagesLoc;
                            }

                            Logger.Info(this.m_LogWriter, "Moving '" + _importFile.Name + "' file to failed message directory: " + RejectedMessagesLoc + ".");

                            // Move file to the failed message folder
                            _importFile.CopyTo(RejectedMessagesLoc + "\\" + _importFile.Name, true);
                            _importFile.Delete();
                            
                        }
                        catch (Exception ex)
                        {
                            HandleException(ex, "The following exception occurred moving '" + _importFile.Name + "' file to failed message directory:" + ex.Message + ".");
                            Logger.Info(this.m_LogWriter, "The following exception occurred moving '" + _importFile.Name + "' file to failed message directory:" + ex.Message + ".");
                        }
                    }

                    Logger.Info(this.m_LogWriter, "End of Import Processing.");
                }
            }
            catch (Exception e)
            {
                // Catches failures outside the per-file handling, such as an awaiting folder that
                // cannot be listed; in that case no file is touched and the message is returned.
                this.HandleException(e, "HandleMessageProcessing");
                strReturnMessage = e.Message;
            }
            // Returns an empty string when nothing failed; otherwise it returns the last exception
            // message recorded above.
            return strReturnMessage;
        }
        #endregion

        #region Private Methods
        /******************************************************************************
         * Method Name: PeformFileImport
         * Purpose: This method is to perform the file import.
         * Parameters:
         *  @sXmlImportFile - the appointment request xml file.
         * Return Value/Type: No return.
         *******************************************************************************/
        private void PeformFileImport(string sXmlImportFile)
        {

            //initialize the variables that we use
            string ExceptionMessage = String.Empty;

            // Every value starts empty, so the catch blocks and the later defaults see empty
            // strings for anything that was not read.
            XmlNodeList _apptRequest = null;
            XmlNode _request = null;

            string RequestId = String.Empty;
            string PersonType = String.Empty;
            string TravelDate = String.Empty;
            string WorkPhoneSecure = String.Empty;
            string WorkPhoneNonSecure = String.Empty;
            string AssignedOrganization = String.Empty;
            string OrgGradeID = String.Empty;
            string Grade = String.Empty;
            string EvaluationType = String.Empty;
            string SpecialProgram = String.Empty;
            string Title = String.Empty;
            string EvaluationPriority = String.Empty;
            string DateReceived = String.Empty;
            string ReqComments = String.Empty;
            string AIN = String.Empty;
            string HROName = String.Empty;
            string Station = String.Empty;
            string RequestSource = String.Empty;
            string RoutingGroup = String.Empty;
            string Location = String.Empty;
            string PersonId = String.Empty;
            string OtherId = String.Empty;
            string ApptNST = String.Empty;
            string ApptNLT = String.Empty;
            string xml = String.Empty;

            // Becomes "Y" when no person matches the file's id; the cross-reference then gets a
            // generated person id and carries this flag.
            string needResolve = "N";

            Logger.Info(String.Format("Loading XML file: {0}", sXmlImportFile));
            System.Xml.XmlDocument ImportXmlDoc = new System.Xml.XmlDocument();
            // With no resolver, external resources that the file refers to, such as a DTD, are not
            // fetched while the file loads.
            ImportXmlDoc.XmlResolver = null;
            // A file that cannot be loaded throws from here, outside any try, so it is rejected
            // without an ErrorMessage being written back into it.
            ImportXmlDoc.Load(sXmlImportFile);

            System.Xml.XmlElement root = ImportXmlDoc.DocumentElement;
            Logger.Info(String.Format("XML file: {0} loaded.", sXmlImportFile));


            // This one connection carries every read and save of the import and the transaction;
            // GetLocation and GetProviderId each open connections of their own.
            using (var conn = GetDBConnection())
            {
                XmlNodeList _employee;
                XmlNode _empnode;

                try
                {
                    Logger.Info(String.Format("Parsing Nodes"));
                    // Use XmlNode/XmlNodeList to read in each element
                    _apptRequest = root.SelectNodes("//NextMDAppointmentRequest");
                    _request = _apptRequest[0];

                    // Each named child is required, because the indexer returns null for a missing
                    // element and reading InnerText on it throws into the catch below; names are
                    // matched case-sensitively.
                    RequestId = _request["RequestId"].InnerText;
                    PersonType = _request["PersonType"].InnerText;
                    TravelDate = _request["TravelDate"].InnerText;
                    WorkPhoneSecure = _request["SWorkPh"].InnerText;
                    WorkPhoneNonSecure = _request["NSWorkPh"].InnerText;
                    AssignedOrganization = _request["AssignedOrg"].InnerText;
                    Grade = _request["Grade"].InnerText;
                    EvaluationType = _request["EvalType"].InnerText;
                    SpecialProgram = _request["SpecialProg"].InnerText;
                    Title = _request["Title"].InnerText;
                    EvaluationPriority = _request["Priority"].InnerText;
                    DateReceived = _request["DateReceived"].InnerText;
                    ReqComments = _request["ReqComments"].InnerText;
                    AIN = _request["AIN"].InnerText;
                    HROName = _request["HROName"].InnerText;
                    Station = _request["Station"].InnerText;
                    RequestSource = _request["RequestSource"].InnerText;
                    RoutingGroup = _request["RoutingGroup"].InnerText;
                    Location = _request["Location"].InnerText;

                    // Only the first Employee element anywhere in the document is read; its full
                    // markup is kept for the employee cross-reference.
                    _employee = root.SelectNodes("//Employee");
                    _empnode = _employee[0];

                    PersonId = _empnode["NGId"].InnerText;
                    OtherId = _empnode["OtherId"].InnerText;
                    ApptNST = _empnode["ApptNSTDate"].InnerText;
                    ApptNLT = _empnode["ApptNLTDate"].InnerText;
                    xml = _empnode.OuterXml; // save for later


                }
                catch (Exception e)
                {
                    ExceptionMessage = String.Format("There is error trying to parse the xml file: {0}. Error: {1}",sXmlImportFile, e.Message);
                    Logger.Info(ExceptionMessage);

                    // Writes the error into the request's ErrorMessage child and saves the file in
                    // place, so the message travels with the file when HandleMessageProcessing
                    // moves it to the rejected folder; every later failure branch follows the same
                    // pattern.
                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    // The new exception carries only the message text, and HandleMessageProcessing
                    // returns that text as its result.
                    throw new Exception(ExceptionMessage);
                }

                // resolve the location
                NextMDLocation _location = null;
                try
                {
                    // GetLocation matches the name exactly and case-sensitively against every
                    // location, so "Main" and "main" are different locations.
                    _location = this.GetLocation(Location);
                }
                catch (Exception e)
                {
                    ExceptionMessage = String.Format("There is error trying to reslove location: {0}. Error: {1}", Location, e.Message);
                    Logger.Info(ExceptionMessage);

                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    throw new Exception(ExceptionMessage);
                }

                // Null means that no location has this exact name, which GetLocation reports
                // without throwing.
                if (_location == null)
                {
                    ExceptionMessage = String.Format("Location '{0}' does not exsit.", Location);
                    Logger.Info(ExceptionMessage);

                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    throw new Exception(ExceptionMessage);
                }

                Logger.Info(String.Format("Location '{0}' found. nx_location_id: {1}", Location, _location.Id));


                // resolve the provider
                string ProviderId = String.Empty;

                try
                {
                    // The provider is looked up within the resolved location's practice, so the
                    // same routing group name can resolve to different ids under different
                    // locations.
                    ProviderId = this.GetProviderId(_location.NxPracticeID, RoutingGroup);
                }
                catch (Exception e)
                {
                    ExceptionMessage = String.Format("There is error trying to reslove routing group: {0}. Error: {1}", RoutingGroup, e.Message);
                    Logger.Info(ExceptionMessage);

                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    throw new Exception(ExceptionMessage);
                }

                // An empty id means that neither a routing tree node nor an online identity had
                // this exact name.
                if (ProviderId == String.Empty)
                {
                    ExceptionMessage = String.Format("Routing Group '{0}' does not exist.", RoutingGroup);
                    Logger.Info(ExceptionMessage);

                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    throw new Exception(ExceptionMessage);
                }

                Logger.Info(String.Format("RoutingGroup '{0}' found. Id: {1}", RoutingGroup, ProviderId));

                // resolve the employee
                EmrPersonCollection _Person = null;
                try
                {
                    _Person = new EmrPersonCollection(conn, PersonId);
                }
                catch (Exception e)
                {
                    ExceptionMessage = String.Format("There is error trying to reslove person Id: {0}. Error: {1}", PersonId, e.Message);
                    Logger.Info(ExceptionMessage);

                    _request["ErrorMessage"].InnerText = ExceptionMessage;
                    ImportXmlDoc.Save(sXmlImportFile);

                    throw new Exception(ExceptionMessage);
                }

                // An unknown person does not stop the import; the request is still saved and the
                // cross-reference is flagged for later resolution.
                if (_Person.Count == 0)
                {
                    needResolve = "Y";
                }
                else
                {
                    Logger.Info("Person with Id '{0}' found.", PersonId);
                }

                // Standard is the fallback: the loop matches enum names exactly, so "Standard"
                // matches, while "standard" or an empty value also ends as Standard because
                // nothing matched.
                AppointmentPriorities priority = AppointmentPriorities.Standard;

                foreach (AppointmentPriorities p in Enum.GetValues(typeof(AppointmentPriorities)))
                {
                    if (p.ToString() == EvaluationPriority)
                    {
                        priority = p;
                        break;
                    }
                }

                // start save
                var TransContext = new TransactionalBlock(conn);
                {
                    NgwebEvaluationRequest _evalReq = null;

                    try
                    {
                        _evalReq = new NgwebEvaluationRequest();
                        // Ids are uppercased and stripped of dashes, so a GUID such as
                        // 1b4e28ba-2fa1-11d2-883f-0016d3cca427 is stored as
                        // 1B4E28BA2FA111D2883F0016D3CCA427; the same form is applied to the
                        // request, provider and practice ids.
                        _evalReq.Id = Guid.NewGuid().ToString().ToUpper().Replace("-", String.Empty);
                        _evalReq.EvaluationId = RequestId.ToUpper().Replace("-", String.Empty);
                        _evalReq.ProviderId = ProviderId.ToUpper().Replace("-", String.Empty);
                        // PracticeID is copied as it is, while NxPracticeID goes through the same
                        // uppercase and dash removal as the other ids.
                        _evalReq.PracticeId = _location.PracticeID;
                        _evalReq.NxPracticeId = _location.NxPracticeID.ToUpper().Replace("-", String.Empty);

                        try
                        {
                            // A travel date that cannot be parsed, including an empty one, leaves
                            // TravelDate as constructed instead of rejecting the file.
                            _evalReq.TravelDate = DateTime.Parse(TravelDate);
                        }
                        catch( Exception ){
                            // swallow this exception
                        }
                        
                        _evalReq.WorkPhoneSecure = WorkPhoneSecure;
                        _evalReq.WorkPhoneNonSecure = WorkPhoneNonSecure;
                        _evalReq.AssignedOrganization = AssignedOrganization;
                        _evalReq.Grade = Grade;
                        _evalReq.EvaluationType = EvaluationType;
                        _evalReq.SpecialProgram = SpecialProgram;
                        _evalReq.Title = Title;
                        _evalReq.AIN = AIN;
                        _evalReq.HROName = HROName;
                        _evalReq.Station = Station;
                        _evalReq.RequestSource = RequestSource;
                        _evalReq.Comments = ReqComments;
                        _evalReq.Priority = priority;
                        _evalReq.Status = AppointmentStatuses.Standby;

                        try
                        {
                            // An empty received date becomes the current time, while a non-empty
                            // value that cannot be parsed throws into the empty catch and leaves
                            // the property as constructed.
                            _evalReq.DateReceived = (DateReceived == String.Empty) ? DateTime.Now : DateTime.Parse(DateReceived);
                        }
                        catch (Exception) { }

                        _evalReq.DateProcessed = null;
                        _evalReq.LocationId = _location.Id;
                        // Stores the text of the whole loaded document, not only the request
                        // element, as bytes on the request record.
                        _evalReq.XMLData = UtilityFunctions.ConvertStringToByteArray(ImportXmlDoc.InnerXml.ToString());

                        Logger.Info(this.m_LogWriter, "Saving Evaluation Request '" + _evalReq.EvaluationId + "'.");
                        Logger.Info(this.m_LogWriter, _evalReq.ToString());

                        bool _s = false;

                        try
                        {
                            // Save can fail in two ways, by throwing or by returning false, and
                            // both branches below write the error into the file and reject it.
                            _s = _evalReq.Save(conn, _evalReq);
                        }
                        catch (Exception e)
                        {
                            ExceptionMessage = "There is error saving Evaluation Request '" + _evalReq.EvaluationId + "'. Error: " + e.Message;

                            _request["ErrorMessage"].InnerText = ExceptionMessage;
                            ImportXmlDoc.Save(sXmlImportFile);

                            throw new Exception(ExceptionMessage);
                        }

                        if (_s == false)
                        {
                            ExceptionMessage = "Failed to save Evaluation Request '" + _evalReq.EvaluationId + "'.";

                            _request["ErrorMessage"].InnerText = ExceptionMessage;
                            ImportXmlDoc.Save(sXmlImportFile);

                            throw new Exception(ExceptionMessage);
                        }

                        // The employee cross-reference links the person to the request through the
                        // normalized EvaluationId just saved.
                        NgwebEvaluationXref _empXref = new NgwebEvaluationXref();

                        _empXref.Id = Guid.NewGuid().ToString().ToUpper().Replace("-", String.Empty);
                        _empXref.EvaluationId = _evalReq.EvaluationId;

                        // For an unmatched person a fresh random id is stored instead of the
                        // file's NGId; the original id remains inside the saved employee markup.
                        if (needResolve.CompareTo("Y") == 0)
                        {
                            _empXref.PersonId = Guid.NewGuid().ToString().ToUpper().Replace("-", String.Empty);
                        }
                        else
                        {
                            _empXref.PersonId = PersonId.ToUpper().Replace("-", String.Empty);
                        }

                        _empXref.NeedResolve = needResolve;
                        _empXref.OtherId = OtherId;
                        _empXref.PersonType = PersonType;
                        _empXref.EvaluationPersonIndicator = EvaluationPersonIndicators.Employee;
                        _empXref.XMLData = UtilityFunctions.ConvertStringToByteArray(xml);
                        // The audit fields use the new request's generated Id as the creator and
                        // modifier of the cross-reference.
                        _empXref.ModifiedBy = _evalReq.Id;
                        _empXref.ModifyTimeStamp = DateTime.Now;
                        _empXref.CreatedBy = _evalReq.Id;
                        _empXref.CreateTimeStamp = DateTime.Now;

                        try
                        {
                            // If the start date fails to parse, the end date is never tried, and
                            // if only the end date fails, the start date is kept without it.
                            _empXref.RequestedStartDate = DateTime.Parse(ApptNST);
                            _empXref.RequestedEndDate = DateTime.Parse(ApptNLT);
                        }
                        catch (Exception) { }

                        Logger.Info(this.m_LogWriter, "Saving Evaluation Request '" + _empXref.EvaluationId + "' Xref for Employee'" + _empXref.PersonId + "'.");
                        Logger.Info(this.m_LogWriter, _empXref.ToString());

                        _s = false;

                        try
                        {
                            // The cross-reference save also receives the parent request object as
                            // its second argument.
                            _s = _empXref.Save(conn, _evalReq);
                        }
                        catch (Exception e)
                        {
                            ExceptionMessage = "There is error saving Evaluation Request Xref for Employee '" + _empXref.PersonId + "'. Error: " + e.Message;
                            Logger.Info(ExceptionMessage);

                            _request["ErrorMessage"].InnerText = ExceptionMessage;
                            ImportXmlDoc.Save(sXmlImportFile);

                            throw new Exception(ExceptionMessage);
                        }

                        if (_s == false)
                        {
                            ExceptionMessage = "Failed to save Evaluation Request '" + _evalReq.EvaluationId + "' Xref for Employee'" + _empXref.PersonId + "'.";
                            Logger.Info(ExceptionMessage);

                            _request["ErrorMessage"].InnerText = ExceptionMessage;
                            ImportXmlDoc.Save(sXmlImportFile);

                            throw new Exception(ExceptionMessage);
                        }

                        // Every Dependent element anywhere in the document is processed; with
                        // none, the request holds only the employee cross-reference.
                        XmlNodeList _dependentList = root.SelectNodes("//Dependent");

                        foreach (XmlNode _dependent in _dependentList)
                        {
                            _empnode = _dependent;

                            // Resetting these values, needResolve included, keeps the employee's
                            // or an earlier dependent's values from carrying into this dependent
                            // when a field is left unset.
                            PersonId = String.Empty;
                            OtherId = String.Empty;
                            PersonType = String.Empty;
                            string DependentApplicant = String.Empty;
                            ApptNST = String.Empty;
                            ApptNLT = String.Empty;
                            xml = String.Empty;

                            needResolve = "N";

                            try
                            {
                                Logger.Info("Processing dependent section");
                                PersonId = _empnode["NGId"].InnerText;
                                OtherId = _empnode["OtherId"].InnerText;
                                // For a dependent, the relationship element supplies PersonType,
                                // which for the employee came from the request.
                                PersonType = _empnode["DepRelation"].InnerText;
                                DependentApplicant = _empnode["DepApplicant"].InnerText;
                                ApptNST = _empnode["ApptNSTDate"].InnerText;
                                ApptNLT = _empnode["ApptNLTDate"].InnerText;
                                xml = _empnode.OuterXml; // save for later
                            }
                            catch (Exception e)
                            {
                                // Each dependent needs all six child elements; a missing one fails
                                // the whole file, including the request and employee rows already
                                // saved in this transaction.
                                ExceptionMessage = String.Format("There is error trying to parse dependent section. Error: {0}", e.Message);
                                Logger.Info(ExceptionMessage);

                                _request["ErrorMessage"].InnerText = ExceptionMessage;
                                ImportXmlDoc.Save(sXmlImportFile);

                                throw new Exception(ExceptionMessage);
                            }

                            // resolve the dependent
                            _Person = null;
                            try
                            {
                                _Person = new EmrPersonCollection(conn, PersonId);
                            }
                            catch (Exception e)
                            {
                                ExceptionMessage = String.Format("There is error trying to reslove dependent person Id: {0}. Error: {1}", PersonId, e.Message);
                                Logger.Info(ExceptionMessage);

                                _request["ErrorMessage"].InnerText = ExceptionMessage;
                                ImportXmlDoc.Save(sXmlImportFile);

                                throw new Exception(ExceptionMessage);
                            }

                            // Same rule as for the employee: a dependent with no matching person
                            // is kept, flagged "Y", and given a generated id.
                            if (_Person.Count == 0)
                            {
                                needResolve = "Y";
                            }
                            else
                            {
                                Logger.Info("Dependent person with Id '{0}' found.", PersonId);
                            }

                            _empXref = new NgwebEvaluationXref();

                            _empXref.Id = Guid.NewGuid().ToString().ToUpper().Replace("-", String.Empty);
                            _empXref.EvaluationId = _evalReq.EvaluationId;

                            if (needResolve.CompareTo("Y") == 0)
                            {
                                _empXref.PersonId = Guid.NewGuid().ToString().ToUpper().Replace("-", String.Empty);
                            }
                            else
                            {
                                _empXref.PersonId = PersonId.ToUpper().Replace("-", String.Empty);
                            }
                            
                            _empXref.NeedResolve = needResolve;
                            _empXref.OtherId = OtherId;
                            _empXref.PersonType = PersonType;
                            // Marks the row as a dependent and records DepApplicant, which the
                            // employee cross-reference does not carry.
                            _empXref.EvaluationPersonIndicator = EvaluationPersonIndicators.Dependent;
                            _empXref.DependentApplicant = DependentApplicant;
                            _empXref.XMLData = UtilityFunctions.ConvertStringToByteArray(xml);
                            _empXref.ModifiedBy = _evalReq.Id;
                            _empXref.ModifyTimeStamp = DateTime.Now;
                            _empXref.CreatedBy = _evalReq.Id;
                            _empXref.CreateTimeStamp = DateTime.Now;

                            try
                            {
                                _empXref.RequestedStartDate = DateTime.Parse(ApptNST);
                                _empXref.RequestedEndDate = DateTime.Parse(ApptNLT);
                            }
                            catch (Exception) { }

                            Logger.Info(this.m_LogWriter, "Saving Evaluation Request '" + _empXref.EvaluationId + "' Xref for Dependent'" + _empXref.PersonId + "'.");
                            Logger.Info(this.m_LogWriter, _empXref.ToString());

                            _s = false;

                            try
                            {
                                _s = _empXref.Save(conn, _evalReq);
                            }
                            catch (Exception e)
                            {
                                ExceptionMessage = "There is error saving Evaluation Request Xref for Dependent '" + _empXref.PersonId + "'. Error: " + e.Message;
                                Logger.Info(ExceptionMessage);

                                _request["ErrorMessage"].InnerText = ExceptionMessage;
                                ImportXmlDoc.Save(sXmlImportFile);

                                // A failed save for any dependent throws out of the loop before
                                // Complete is reached, so that call is skipped for the whole file.
                                throw new Exception(ExceptionMessage);
                            }

                            if (_s == false)
                            {
                                ExceptionMessage = "Failed to save Evaluation Request '" + _empXref.EvaluationId + "' Xref for Dependent'" + _empXref.PersonId + "'.";
                                Logger.Info(ExceptionMessage);

                                _request["ErrorMessage"].InnerText = ExceptionMessage;
                                ImportXmlDoc.Save(sXmlImportFile);

                                throw new Exception(ExceptionMessage);
                            }
                        }
                        //Commit the transaction
                        TransContext.Complete();
                    }
                    finally
                    {
                        // Dispose runs after both success and failure; only the success path has
                        // called Complete before it.
                        if (TransContext != null)
                        {
                            TransContext.Dispose();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Opens its own connection, loads every location and returns the first whose name equals
        /// the argument exactly, or null when none matches.
        /// </summary>
        private NextMDLocation GetLocation(string sLocationName)
        {
            NextMDLocation _loc = null;

            using (GalraNo.NextMD.Data.ClientDatabaseConnection conn = this.GetDBConnection())
            {
                NextMDLocationCollection _locs = new NextMDLocationCollection(conn);

                foreach (NextMDLocation l in _locs)
                {
                    if (String.Equals(l.Name, sLocationName))
                    {
                        _loc = l;
                        break;
                    }
                }

            }
            return _loc;
        }

        /// <summary>
        /// Returns the id of the first routing tree node in the practice's online message tree
        /// whose name equals the routing group; if none matches, it returns the id of the first
        /// online identity with that name, and an empty string when neither matches.
        /// </summary>
        private string GetProviderId(string sNxPracticeId, string sRoutingGroup)
        {
            string _PracId = String.Empty;

            using (GalraNo.NextMD.Data.ClientDatabaseConnection conn = this.GetDBConnection())
            {
                // look up the routing group in the routing tree first
                NextMDRoutingTree _tree = new NextMDRoutingTree(conn, sNxPracticeId, MessageCategories.OnlineMessage);

                // A routing tree node takes precedence over an online identity with the same name,
                // because the fallback runs only while the id is still empty.
                foreach ( NextMDRoutingTreeNode n in _tree ){
                    if (String.Equals(n.Name, sRoutingGroup))
                    {
                        _PracId = n.Id;
                        break;
                    }
                }

                // fall back to the online identities
                if (_PracId == String.Empty)
                {
                    // Online identities are searched for the same practice and message category as
                    // the routing tree above.
                    OnlineIdentitiesCollection _ngwebProviders = new OnlineIdentitiesCollection(conn, MessageCategories.OnlineMessage, sNxPracticeId);

                    foreach (OnlineIdentity o in _ngwebProviders)
                    {
                        if (String.Equals(o.Name, sRoutingGroup))
                        {
                            _PracId = o.Id;
                            break;
                        }
                    }
                }
            }
            return _PracId;
        }


        #endregion
    }
}
