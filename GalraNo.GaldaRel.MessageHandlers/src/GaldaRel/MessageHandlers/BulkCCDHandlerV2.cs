/*
 * Handles a server-side bulk CCD V2 message once base processing succeeds. It posts the PHR
 * document, loads the first PHR request with its practice, person and account, and starts a
 * background task that checks the CCD's name, date of birth and plan of care against the portal
 * person. The check sets a shared alertFlag. A continuation then saves the CCD to the patient
 * chart only when no alert was raised, while a separate unawaited task writes an audit entry. The
 * method waits for the chart continuation and saves the request's final state, and when no alert
 * was raised it sends a request-received email in the background. Failures in the check go through
 * UpdateErrorMessage, which gives both the request and the document an Error state and marks them
 * deleted.
 */
using System;
using System.Linq;
using System.Text;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.PHR;
using System.Net.Mail;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.CommServiceObjs;
using System.Security.Cryptography.X509Certificates;
using GalraNo.GaldaRel.Exceptions;
using System.Configuration;
using GalraNo.GaldaRel.ErxWebUser;
using GalraNo.GaldaRel.GenericActiveData;
using GalraNo.GaldaRel.Core;
using GalraNo.Erx;
using GalraNo.GaldaRel.Data;
using GalraNo.PatientPortal.Proxy;
using GalraNo.Core.Logging;
using System.Threading.Tasks;
using GalraNo.GaldaRel.Attributes;
using GalraNo.PatientPortal.Contract.PatientChart;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("BULK_CCDV2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Bulk CCD V2", "Bulk CCD Generation Completed", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.MDMDIServer)]
    public partial class BulkCCDHandlerV2 : MessageProcessorBase<PHRDocument>
    {
        /// <summary>
        /// Returns false when base processing fails or when an exception reaches the outermost
        /// catch. Failures while checking or saving to the chart are recorded on the request
        /// instead and leave the result as the base returned it.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {            
            bool result = false;
            // The check task writes alertFlag. The continuation reads it only after that task has
            // finished, and the email step reads it only after taskChart.Wait(), so each read sees
            // the check's outcome.
            bool alertFlag = false;
            // These three are filled from the first rows of their lookups and are then read by
            // every background task below.
            PHRRequest updateReq = null;
            NGWebPerson updatePerson = null;
            GaldaRelPractice updatePractice = null;

            // The main thread works through cdb1, while each background task opens its own
            // connection built from cdb.
            using (ClientDatabaseConnection cdb1 = new ClientDatabaseConnection(cdb ))
            {
                try
                {
                    // The base result gates all further work; nothing is posted or checked when it
                    // is false.
                    result = base.ServerMessageSpecificProcessing(cdb1);

                    if (!result)
                    {
                        return result;
                    }

                    PHRDocument phrDocument = new PHRDocument();
                    
                    // Failures from PostPhrDocument are swallowed, so the chart, audit and
                    // notification steps still run.
                    try
                    {
                        //Post complete PHR
                        m_GalraNoObject.PostPhrDocument(cdb1);
                    }
                    catch (Exception)
                    {
                        //Eat any exception that might be thrown at that point as we have the option to manually push thru the record
                    }

                    //Partial CCD ouput is ready.  Format and send to Patient Chart
                    try
                    {
                        // Only the first request is used. With no requests, nothing after posting
                        // runs and the result stays true.
                        PHRRequestCollection reqs = new PHRRequestCollection(cdb1, m_GalraNoObject);

                        if (reqs.Count > 0)
                        {
                            //Parse and save into patient chart in a parallel task                            
                            Task taskChart = null;
    
                            updateReq = reqs[0];
                            // Index 0 of the practice and person lookups is taken as the request's
                            // practice and person without a count check.
                            GaldaRelPracticesCollection dbPractices = new GaldaRelPracticesCollection(cdb1, updateReq.NxPracticeId);
                            NGWebPersonCollection persons = new NGWebPersonCollection(cdb1, updateReq.PersonID, true);
                            updatePerson = persons[0];
                            updatePractice = dbPractices[0];

                            // The accounts are loaded here on the main connection and read later
                            // inside the check task to decide whether a sideboard item is saved.
                            var accountCollection = new NGWebAccountCollection(cdb1, updatePerson);
                            // The check task runs on the thread pool and records every outcome
                            // through alertFlag and UpdateErrorMessage rather than by faulting,
                            // because it catches all exceptions itself.
                            Task task = Task.Factory.StartNew(() =>
                                {
                                    string errorMsg = string.Empty;

                                    try
                                    {
                                        
                                        string xmlIllegalPattern = string.Empty;
                                        try
                                        {
                                            // If reading the setting throws, the error is logged,
                                            // the pattern stays empty, and extraction still runs
                                            // with the empty pattern.
                                            xmlIllegalPattern = System.Configuration.ConfigurationManager.AppSettings["XmlIllegalCharacterRegex"];
                                        }
                                        catch (Exception ex)
                                        {
                                            Logger.Error(Configuration.LogTargetName, "Error fetching illegal characters pattern from config: " + ex.Message);
                                        }

                                        //Check portal name against name in CCD if there is a disparity then quarantine and email admins
                                        //If plangoals is populated and portal user is younger than 18 quarantine and notify.
                                        using (ClientDatabaseConnection cdb2 = new ClientDatabaseConnection(cdb))
                                        {
                                            // content is passed by ref, so the extraction may
                                            // rewrite it locally; m_GalraNoObject.Content itself
                                            // is what gets saved to the chart later.
                                            string content = m_GalraNoObject.Content;
                                            string phrLName = null, phrFName = null, phrDob = null, phrPlanOfCare = null, patientAge = null;
                                            // The portal date of birth is formatted as MM/dd/yyyy,
                                            // for example 3 July 1980 becomes "07/03/1980", which
                                            // is the same text form later compared with phrDob. A
                                            // person with no date of birth makes .Value throw, and
                                            // the task's catch turns that into an alert.
                                            if (PHRDocument.GetNameInPHR(ref content, updatePerson.LastName.Trim(), updatePerson.FirstName.Trim(), updatePerson.DateOfBirth.Value.ToString("MM/dd/yyyy"),
                                                    ref phrLName, ref phrFName, ref phrDob, ref phrPlanOfCare, ref patientAge, xmlIllegalPattern))
                                            {
                                                // Names are compared after trimming and ignoring
                                                // case, so "john" matches "John" but "Jon" alerts.
                                                // The date is compared as exact text. The last name
                                                // is not compared, and an empty value from the PHR
                                                // skips its check.
                                                if ((!string.IsNullOrEmpty(phrFName) && (string.Compare(updatePerson.FirstName.Trim(), phrFName.Trim(), true)) != 0)
                                                || (!string.IsNullOrEmpty(phrDob) && updatePerson.DateOfBirth.HasValue && (phrDob.Trim() != updatePerson.DateOfBirth.Value.ToString("MM/dd/yyyy"))))
                                                {
                                                    alertFlag = true;
                                                }

                                                string clientVersion = string.Empty;

                                                // The client service version comes from the
                                                // enterprise record of the request's practice,
                                                // looked up through the outer cdb connection.
                                                GaldaRelPractice practice = new GaldaRelPractice() { Id = reqs[0].NxPracticeId };
                                                GaldaRelEnterpriseCollection practices = new GaldaRelEnterpriseCollection(cdb, practice);
                                                if (practices.Count > 0)
                                                {
                                                    // If no enterprise record matches, clientVersion
                                                    // stays empty.
                                                    clientVersion = practices[0].ClientServiceVersion.Trim();
                                                }

                                                // Versions compare by numeric parts when both parse,
                                                // otherwise as text.
                                                // An empty version is below any non-empty minimum,
                                                // so a plan of care always alerts when the version
                                                // is unknown.
                                                if (string.IsNullOrEmpty(phrPlanOfCare) == false && CompareVersionStrings(clientVersion, MIN_CLIENT_VERSION_STRING) < 0)
                                                {
                                                    alertFlag = true;
                                                }

                                                // On an alert the request and document are put in
                                                // error, administrators may be emailed, and a
                                                // deleted exception item is added. Otherwise the
                                                // document is only un-deleted and saved.
                                                if (alertFlag == true)
                                                {
                                                    // The message starts with "PHR_NOTIFY~" and records
                                                    // both the portal values and the values extracted
                                                    // from the PHR.
                                                    errorMsg = string.Format("PHR_NOTIFY~Names mismatch detected in PHR document - Server side.\r\nThe document marked as deleted.\r\nOwner last name: {0}, first name {1}, date of birth {2}, last name in PHR: {3}, first name in PHR: {4}, date of birth in PHR: {5}, name in plan of care: {6}", 
                                                        updatePerson.LastName, updatePerson.FirstName, updatePerson.DateOfBirth.ToString(), phrLName, phrFName, phrDob, phrPlanOfCare);
                                                    //Log an error and quit or possibly we should update 
                                                    UpdateErrorMessage(cdb2, updateReq, m_GalraNoObject, errorMsg);

                                                    //Send out admin notification
                                                    if (m_EnableServerExceptionNotification == true)
                                                    {
                                                        // The body reads LastErrorMessage after
                                                        // UpdateErrorMessage has just assigned errorMsg to
                                                        // it, so the email carries the mismatch text even if
                                                        // that save failed.
                                                        StringBuilder sb = new StringBuilder();
                                                        sb.AppendLine("Person ID: " + reqs[0].PersonID);
                                                        sb.AppendLine("Proxy ID: " + reqs[0].ProxyID);
                                                        sb.AppendLine("PHR Request ID: " + reqs[0].Id);
                                                        sb.AppendLine("Practice ID: " + reqs[0].NxPracticeId);
                                                        sb.AppendLine("PHR Request Date: " + reqs[0].RequestDate);
                                                        sb.AppendLine("System Name: " + System.Environment.MachineName);
                                                        sb.AppendLine("Additional Info:" + updateReq.LastErrorMessage);
                                                        //Send out admin notification
                                                        base.SendEmailMessage(m_ExceptionNotificationToAddr, "PHR document generation error notification", sb.ToString());
                                                    }

                                                    //Add a sideboard item so people get alerts
                                                    if (accountCollection.Count > 0)
                                                    {
                                                        // The sideboard item points at the request by its
                                                        // Id, with status Exceptions and IsDeleted set to
                                                        // true, and it is saved against the first account.
                                                        GaldaRelPatientDataItem patientDataItem = new GaldaRelPatientDataItem()
                                                        {
                                                            Id = Guid.NewGuid().ToString(),
                                                            AccountId = accountCollection[0].Id,
                                                            ItemId = updateReq.Id,
                                                            ItemStatus = GaldaRelPatientDataItemStatus.Exceptions,
                                                            IsDeleted = true,
                                                            ItemType = GaldaRelPatientDataItemType.PHRRequest
                                                        };

                                                        patientDataItem.Save(cdb2, accountCollection[0]);
                                                    }
                                                }
                                                else
                                                {
                                                    // Clearing IsDeleted and saving is the only step in
                                                    // this path that makes the document not deleted.
                                                    m_GalraNoObject.IsDeleted = false;
                                                    m_GalraNoObject.Save(cdb2, m_ServiceUserAccount);
                                                }
                                            }
                                            else
                                            {
                                                // A failed extraction counts as an alert. Whatever
                                                // the extraction left in patientAge is shown as the
                                                // error detail.
                                                alertFlag = true;
                                                errorMsg = string.Format("Failed to extract patient info from the CCD document: {0}. Error: {1}", m_GalraNoObject.Id, patientAge);
                                                //Log an error and quit or possibly we should update 
                                                UpdateErrorMessage(cdb2, updateReq, m_GalraNoObject, errorMsg);
                                                Logger.Error(this.Configuration.LogTargetName, errorMsg);
                                            }
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        // Any exception thrown in the check counts as an alert.
                                        // The error is saved through cdb1 because cdb2 may already
                                        // be disposed or may not have been opened.
                                        alertFlag = true;
                                        errorMsg = "Error matching patient name: " + UtilityFunctions.RecursiveExceptionMessage(ex);
                                        //Log an error and quit or possibly we should update 
                                        UpdateErrorMessage(cdb1, updateReq, m_GalraNoObject, errorMsg);
                                        Logger.Error(this.Configuration.LogTargetName, errorMsg);
                                    }
                                });

                            //Save data from check asynchronosly restoring merge in construct to parallel architecture, so long as it is not an error case
                            taskChart = task.ContinueWith(antecedent =>
                                 {
                                     //If the request is not in error save the data
                                     if (alertFlag == false)
                                     {
                                         // The continuation runs whether or not the check task
                                         // faulted. Its own catch keeps chart failures from
                                         // faulting taskChart and records them on the request
                                         // instead.
                                         try
                                         {
                                             //Update the status
                                             updateReq.Status = PHRRequest.RequestStatus.Completed;

                                             // The chart item carries m_GalraNoObject.Content, not
                                             // the local copy the extraction may have rewritten.
                                             // Each new Guid(...) throws on an id that is not a
                                             // GUID, and the catch below turns that into a failed
                                             // request.
                                             using (IPatientChartManager proxy = new PatientChartProxy())
                                             {
                                                 //Parse and save to default location
                                                 proxy.ParseAndSavePatientChartItem(new PatientChartItem()
                                                 {
                                                     CCDContent = UtilityFunctions.ConvertStringToByteArray(m_GalraNoObject.Content),
                                                     CCDRequestID = new Guid(updateReq.Id),
                                                     PersonID = new Guid(updatePerson.Id),
                                                     PracticeID = new Guid(updateReq.NxPracticeId),
                                                     CCDSourceType = m_GalraNoObject.SourceType,
                                                     DocumentID = new Guid(m_GalraNoObject.Id)
                                                 });                                        
                                             }
                                             // Setting result to true here does not change a
                                             // result that is already true from base processing.
                                             result = true;
                                         }
                                         catch (Exception ex)
                                         {
                                             //Otherwise eat the exception but log it as an error in the trace file and in the PHR request
                                             string errorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                                             //Trim to fit in view
                                             errorMessage = errorMessage.Length < 1000 ? errorMessage : errorMessage.Substring(0, 999);
                                             //Log an error and quit or possibly we should update 
                                             updateReq.LastErrorMessage = string.Format("Problem generating aggregated PHR: {0}", errorMessage);
                                             // Error text of 1000 characters or more is cut to its
                                             // first 999 characters before being stored, so 1500
                                             // characters become 999 while 999 stay whole.
                                             Logger.Error(updateReq.LastErrorMessage);
                                             HandleException(ex, "ServerMessageSpecificProcessing");
                                             // The Failed status set here is persisted only by
                                             // updateReq.Save after taskChart.Wait().
                                             updateReq.Status = PHRRequest.RequestStatus.Failed;
                                         }                                     
                                     }
                                 });

                            //Record an audit entry in the background
                            Task.Factory.StartNew(() =>
                            {
                                // The audit task is never awaited and may finish after the method
                                // returns. Any failure in it is swallowed.
                                try
                                {
                                    using (ClientDatabaseConnection cdb3 = new ClientDatabaseConnection(cdb))
                                    {
                                        AuditMessage auditMessage = new AuditMessage();
                                        auditMessage.Id = Guid.NewGuid().ToString();
                                        auditMessage.DocumentId = updateReq.Id;
                                        auditMessage.ProxyId = updateReq.ProxyID;
                                        auditMessage.PersonId = updateReq.PersonID;
                                        auditMessage.AuditEventTimestamp = DateTime.UtcNow;
                                        auditMessage.LogTypeId = "500BC9C3-AF27-412F-BFA5-8DEA4DA348FB";
                                        auditMessage.NxPracticeId = updateReq.NxPracticeId;
                                        auditMessage.NoteValue = "System~ Clinical history document generated and sent to patient portal";
                                        auditMessage.Save(cdb3, m_ServiceUserAccount);
                                        // The audit is saved first and then exported for the
                                        // request's practice under the service account's name.
                                        auditMessage.Export(cdb3, m_ServiceUserAccount, new NGWebObject(reqs[0].NxPracticeId, m_ServiceUserAccount.Name));
                                    }
                                }
                                catch
                                {
                                    //Auditing must not stop the processing
                                }
                            });
    
                            //Wait for the parallel operation to complete
                            taskChart.Wait();
                            // This save persists Completed or Failed from the continuation. On an
                            // alert it persists the Error status and the deleted flag already set
                            // by UpdateErrorMessage, because that method changed the same request
                            // object.
                            updateReq.Save(cdb1, m_ServiceUserAccount);
                           
                            //send email notifications in the background
                            if (alertFlag == false && updatePerson != null && updateReq != null )
                            {
                                // The email task is not awaited. It sends mail only when the
                                // person holds the grant identified by the fixed GUID for the
                                // request's practice.
                                Task task1 = Task.Factory.StartNew(() =>
                                    {
                                        using (ClientDatabaseConnection cdb2 = new ClientDatabaseConnection(cdb))    
                                        {
                                            NGWebGrantsCollection grants1 = new NGWebGrantsCollection(cdb2, updatePerson, updateReq.NxPracticeId, "B66C1AB4-98F5-45E9-B204-815324BB235E");
                                            if (grants1.Count > 0)
                                            {
                                                // The person's first address is passed when one
                                                // exists, and null otherwise.
                                                SendEmail(GaldaRelPracticeWebTextItems.RequestReceivedEmail, updateReq.NxPracticeId, "GalraNo Patient Portal PHR Request Created", new NGWebObject[] { updatePerson, updatePractice,
                                                    updatePerson.Addresses.Count > 0 ? updatePerson.Addresses[0] : null});
                                            }
                                            else
                                            {
                                                // When the grant is missing, only a trace line with
                                                // the person's id is written.
                                                Logger.Trace("Bulk CCD V2: Email notifications was sent out as patient or guardian not enrolled : " + persons[0].Id);
                                            }
                                        }
                                    });
                            }
                        }
                    }
                    catch (AggregateException aggEx)
                    {
                        // Each inner exception, for example one surfaced by taskChart.Wait(), is
                        // handled on its own, and the GUI dialog is switched off before each one
                        // so that no dialog appears.
                        foreach (Exception ex in aggEx.InnerExceptions)
                        {
                            //This is a demonstrated problem with the eRx exception handler state transition
                            //exception handling puts a dialog box in the main UI task.
                            GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                            //handle the problem as it gets spit up into the inner exception
                            HandleException(ex, "Flatenning AggregateException in HandleMessageProcessing");
                        }
                    }
                    catch (Exception ex)
                    {
                        // Exceptions here are handled without changing result, so a failure in the
                        // chart, audit or email setup still returns the base result.
                        HandleException(ex, "ServerMessageSpecificProcessing");
                    }
                }
                catch (Exception ex)
                {
                    // Only an exception from base processing, from opening the connection, or from
                    // a handler that itself throws reaches this catch and forces a false result.
                    result = false;
                    base.HandleException(ex, "ServerMessageSpecificProcessing");
                }
                return result;
            }
        }        

        /// <summary>
        /// Compares two version strings as System.Version objects when both parse, and otherwise as
        /// culture-sensitive text. For example, "1.10" against "1.9" parses and is greater, while
        /// as text it would sort lower. An empty left string fails to parse and compares below any
        /// non-empty right string.
        /// </summary>
        private static int CompareVersionStrings(string left, string right)
        {
            Version leftVersion, rightVersion;
            if (Version.TryParse(left, out leftVersion) && Version.TryParse(right, out rightVersion))
            {
                return leftVersion.CompareTo(rightVersion);
            }
            return string.Compare(left, right);
        }

        /// <summary>
        /// Update error message in request and document object and then save to DB
        /// </summary>
        /// <param name="cdb"></param>
        /// <param name="request"></param>
        /// <param name="document"></param>
        /// <param name="errorMsg"></param>
        private void UpdateErrorMessage(ClientDatabaseConnection cdb, PHRRequest request, PHRDocument document, string errorMsg)
        {
            // Sets the request to Error, marks it deleted and saves it, then marks the document
            // deleted and saves it. A failure is logged and swallowed, so the caller carries on,
            // and if the request save throws, the document is left unmarked.
            try
            {
                request.LastErrorMessage = errorMsg;
                request.Status = PHRRequest.RequestStatus.Error;
                request.IsDeleted = true;
                request.Save(cdb, m_ServiceUserAccount);
                document.IsDeleted = true;
                document.Save(cdb, m_ServiceUserAccount);
            }
            catch(Exception ex)
            {
                Logger.Error(this.Configuration.LogTargetName, "Error saving error message: " + UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }
    }
}
