/*
 * Generates partial CCD documents for practices that have an active PHRV2 web setting, as a
 * polling queue processor. The constructor subscribes the database to locked-encounter events when
 * the processor is enabled, or unsubscribes it when it is not, and then loads the DEFAULT global
 * options. Each run of HandleMessageProcessing first collects enterprise/practice pairs. It then
 * configures the Rosetta proxy with options taken from the global options and asks it for partial
 * CCD imports. For each successful row whose person has a web enrollment, it saves and exports a
 * request and a partial document, and may also write a PHI log record. A static flag guarded by a
 * static lock lets only one run proceed at a time across all instances in the process; the proxy
 * is disposed and the flag cleared at the end of every run.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Timers;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.PHR;
using GalraNo.GaldaRel.Core.Log;


namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedName("NamePHRPartial", typeof(GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPHRPartial", typeof(GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelPhrPartialConfig))]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelPartialPHRProcessor : QueueProcessorBase<GaldaRelPhrPartialConfig>
    {
        /// <summary>
        /// Shared by every instance in the process, so the guard below covers all processors of
        /// this type and not just this object.
        /// </summary>
        static object m_Lock = new Object();
        /// <summary>
        /// True while any instance is inside HandleMessageProcessing; a caller that finds it set
        /// returns "SUCCESS" at once instead of waiting for the running pass.
        /// </summary>
        static bool m_IsProcessing = false;
        /// <summary>
        /// Stays null if constructing GlobalOptionsConfig throws; SetupRosettaAgents then sends
        /// "No" for both include options.
        /// </summary>
        GlobalOptionsConfig m_GlobalOptions;

        public GaldaRelPartialPHRProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelPhrPartialConfig(dsn, instanceName))
        {
            // Cleared so that SetupRosettaAgents builds a fresh proxy on the first run.
            m_RosettaAgents = null;

            GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Object created");
           

            // Enabled is read only here, so the database subscription follows the setting as it
            // was when this processor object was constructed.
            if (Config.Enabled)
            {
                GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Trying to subscribe for Rosetta events...");
                String sErrMsg = string.Empty;
                // A failure is only logged; construction goes on and the procedure is still
                // created below.
                if (!PHRDatabaseSetting.SubscribeForLockedEncounterEvent(GetDBConnection(), ref sErrMsg))
                {
                    GalraNo.Core.Logging.Logger.Error(String.Format("Failed to subscribe to Rosetta events:  {0}", sErrMsg));
                }
                GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Finished subscription process.");

                // Attempted even if the subscription above failed; sErrMsg is reused and
                // overwritten by this call.
                if (!PHRDatabaseSetting.CreateCheckEncounterStProc(GetDBConnection(), ref sErrMsg))
                {
                    GalraNo.Core.Logging.Logger.Error(String.Format("Failed to create procedure checked encounter:  {0}", sErrMsg));
                }
                GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Finished creating procedure.");
            }
            else
            {
                GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Trying to unsubscribe from Rosetta events...");
                String sErrMsg = string.Empty;
                if (!PHRDatabaseSetting.UnsubscribeFromLockedEncounterEvent(GetDBConnection(), ref sErrMsg))
                {
                    GalraNo.Core.Logging.Logger.Error(String.Format("Failed to unsubscribe from Rosetta events:  {0}", sErrMsg));
                }
                GalraNo.Core.Logging.Logger.Trace("GaldaRelPartialPHRProcessor: Finished subscription deactivating process.");
            }

            // Any failure here is swallowed, so the processor still runs; option values then fall
            // back as described at SetupRosettaAgents.
            try
            {
                m_GlobalOptions = new GaldaRel.Plugins.GlobalOptionsConfig(dsn,"DEFAULT");
                m_GlobalOptions.LoadSettings();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Returns "SUCCESS" on every path, including when another run is active and when an
        /// exception occurs; errors go to HandleException instead of the return value.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            // Checking and setting the flag under one lock makes the claim atomic, so two threads
            // cannot both pass.
            lock (m_Lock)
            {
                if (m_IsProcessing)
                {
                    GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Another instance of processor is running. Exiting...");
                    return "SUCCESS";
                }
                m_IsProcessing = true;
            }

            try
            {
                string sPHRVersion = string.Empty;
                //1. Create enterpriseId and PracticeId pair for PHR-V2 practices in the database.
                
                GaldaRelPracticesCollection practices = null;
                

                // Each entry is { EnterpriseId, PracticeId } for a practice that takes part in
                // PHR.
                List<string[]> phrPracticesPairs =     new List<string[]>();
              
                // This connection only gathers practices and prepares the proxy; it is closed
                // before the proxy call, and later writes use a second connection.
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    // Must run before CreatePartialCCDImport, which uses m_RosettaAgents.
                    SetupRosettaAgents(cdb);

                   practices = new GaldaRelPracticesCollection(cdb);
                   foreach (var prac in practices)
                   {
                       // Practices without GaldaRelEnabled are skipped silently, with no trace
                       // line.
                       if (prac.GaldaRelEnabled)
                       {
                           GaldaRelPracticeWebSettingsCollection webSettings = new GaldaRelPracticeWebSettingsCollection(cdb, prac);
                           if (webSettings != null && webSettings.Count > 0)
                           {
                               foreach (var ws in webSettings)
                               {
                                   // The name is matched case-insensitively by upper-casing it,
                                   // and the first PHRV2 setting found decides for the practice,
                                   // because both branches break out of the loop.
                                   if (ws.Name.ToUpper() == "PHRV2")
                                   {
                                       if (ws.Enabled && !ws.IsDeleted)
                                       {
                                           // At most one pair per practice, because of the break
                                           // that follows.
                                           phrPracticesPairs.Add(new string[] { prac.EnterpriseId, prac.PracticeId });
                                           break;
                                       }
                                       else
                                       {
                                           GalraNo.Core.Logging.Logger.Trace(Config.LogTargetName, string.Format("PHR functionality is not enabled for {0} ({1}. Partial CCD documents would not be generated for this practice.)", prac.Name, prac.Id));
                                           break;
                                       }
                                   }
                               }
                           }
                       }
                   }
                   
                }
                //2. Find Request (pending or complete) for updated after specific time.

                string[][] PHRRequestCCDsResult = m_RosettaAgents.CreatePartialCCDImport(phrPracticesPairs, this.Config.MaxRecordsPerCycle);
                //3. Create entries for CCD_PARTIAL type, if CCD_PARTIAL_ASKED is CompleteWithNoChanges
                if (PHRRequestCCDsResult != null && PHRRequestCCDsResult.Length > 0)
                {
                   //Create hashtable for easer access
                    Hashtable phrPracticeIds = new Hashtable(practices.Count);
                    // Maps PracticeId to Id over all practices, not only the PHR ones; when two
                    // practices share a PracticeId, the first one wins. Each result row is laid
                    // out as 0 request id, 1 status, 2 PracticeId, 3 person id, 4 document
                    // content, 5 optional encounter id.
                    foreach (var p in practices)
                    {
                        if (!phrPracticeIds.ContainsKey(p.PracticeId))
                            phrPracticeIds.Add(p.PracticeId, p.Id);
                    }

                    using (var client = GetDBConnection())
                    {
                        for (int index = 0; index < PHRRequestCCDsResult.Length; index++)
                        {
                            // Rows with any other status are skipped without logging.
                            if (PHRRequestCCDsResult[index][1] == "SUCCESS")
                            {
                                // The PracticeId in column 2 must be in the table, because a
                                // missing key returns null and ToString then throws into the outer
                                // catch, which ends the rest of the batch. The value is the
                                // practice's Id, so practiceId below holds that Id and not the
                                // PracticeId.
                                string practiceId = phrPracticeIds[PHRRequestCCDsResult[index][2]].ToString();
                                string personId = PHRRequestCCDsResult[index][3];
                                string encounterId = string.Empty;
                                 // A row with only five columns throws here; the catch leaves
                                 // encounterId empty, so the provider lookup is skipped.
                                 try { encounterId = PHRRequestCCDsResult[index][5]; }
                                 catch { }
                                // Only a person enrolled for this practice gets a request, a
                                // document and a PHI log.
                                NGWebEnrollmentCollection enrollment = new NGWebEnrollmentCollection(client, personId, practiceId);
                                if (enrollment.Count > 0)
                                {
                                    // The status is always CompletedWithNoChanges for these rows.
                                    PHRRequest request = new PHRRequest()
                                    {
                                        Id = PHRRequestCCDsResult[index][0],
                                        NxPracticeId = practiceId,
                                        PersonID = personId,
                                        Status = PHRRequest.RequestStatus.CompletedWithNoChanges
                                    };
                                    // Saved before the document is built, because the document
                                    // takes request.Id.
                                    request.Save(client, m_ServiceAccount);
                                    request.Export(client, m_ServiceAccount);

                                    // The document is disposed once it has been saved and
                                    // exported.
                                    using (PHRDocument ccd = new PHRDocument(request.Id,practiceId, personId, PHRRequestCCDsResult[index][4]))
                                    {
                                        ccd.DocumentType = PHRDocument.CCDType.PHRV2_Partial;

                                        ccd.Save(client, m_ServiceAccount);
                                        ccd.Export(client, m_ServiceAccount);
                                    }
                                    //NXBGN 21652 - PHR Partial CCD's
                                    try
                                    {
                                        NGWebPersonCollection persons = new NGWebPersonCollection(client, personId, false);
                                        GalraNo.Core.Logging.Logger.Trace("personId: " + personId+  " persons.count: " + persons.Count);
                                        NGWebPersonCollection proxies = new NGWebPersonCollection(client, personId, false);
                                        GalraNo.Core.Logging.Logger.Trace(" proxyId: " + personId + " proxies.count: " + proxies.Count);

                                        // Falls back to an empty person when no proxy row is
                                        // found, so PHILog always receives a non-null proxy.
                                        NGWebPerson proxy = new NGWebPerson();
                                        if (proxies.Count > 0)
                                        {
                                            proxy = proxies[0];
                                        }

                                        // Starts empty so the Count check below simply fails when
                                        // the practice lookup finds nothing.
                                        GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection();
                                        GaldaRelPracticesCollection practice = new GaldaRelPracticesCollection(client, practiceId);
                                        GaldaRelProvider renderingprovider = null;
                                        GaldaRelProvider supervisingprovider = null;

                                        // Without an encounter, both providers stay null and are
                                        // passed to PHILog that way.
                                        if (!String.IsNullOrWhiteSpace(encounterId))
                                        {
                                            PatientEncounterCollection patientencounter = new PatientEncounterCollection(client, encounterId);
                                            if (patientencounter.Count > 0)
                                            {
                                                if (!String.IsNullOrEmpty(patientencounter[0].RenderingProviderId))
                                                {
                                                    renderingprovider = new GaldaRelProvider(client, string.Empty, patientencounter[0].RenderingProviderId);
                                                }

                                                if (!String.IsNullOrEmpty(patientencounter[0].SupervisorProviderId))
                                                {
                                                    supervisingprovider = new GaldaRelProvider(client, string.Empty, patientencounter[0].SupervisorProviderId);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            GalraNo.Core.Logging.Logger.Info("Encounter ID is null");
                                        }

                                        if (practice.Count > 0)
                                        {
                                            GalraNo.Core.Logging.Logger.Trace("pra Id: " + practice[0].PracticeId);
                                            enterprises = new GaldaRelEnterpriseCollection(client, practice[0]);
                                            GalraNo.Core.Logging.Logger.Trace("enterprises.count: " + enterprises.Count);
                                        }

                                        // The PHI log is written only when both an enterprise and
                                        // a person were found; otherwise the step ends without a
                                        // log entry.
                                        if (enterprises.Count > 0 && persons.Count > 0)
                                        {
                                            NGWebPersonAddressCollection address = new NGWebPersonAddressCollection(client, persons[0]);
                                            GalraNo.Core.Logging.Logger.Trace("address.count: " + address.Count);
                                            // Empty default so a person without an address still
                                            // gets a PHI log.
                                            NGWebPersonAddress personAddress = new NGWebPersonAddress();
                                            if (address.Count > 0)
                                            {
                                                personAddress = address[0];
                                            }

                                            GalraNo.Core.Logging.Logger.Trace(String.Format("values: enterprise id: {0}, practiceId: {1}", enterprises[0].EMRId, practice[0].PracticeId));
                                            // Takes the first enterprise's EMRId and the first
                                            // person, and always uses PHRMode.Patient.
                                            PHILog phiLog = new PHILog(enterprises[0].EMRId, practice[0].PracticeId, persons[0], proxy, personAddress, PHRMode.Patient, renderingprovider, supervisingprovider);
                                            bool psaved = phiLog.Save(client, m_ServiceAccount);
                                            GalraNo.Core.Logging.Logger.Trace("after saving PHI_Log_Popup_ record" + psaved.ToString());
                                        }
                                    }
                                    catch (Exception se)
                                    {
                                        // A failure here leaves the request and document already
                                        // saved and exported, and the loop goes on to the next
                                        // row.
                                        HandleException(se, "Saving PHI_Log_Popup_ record");
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any other exception ends the rest of this run; rows not reached are not
                // processed.
                HandleException(ex, "HandleMessageProcessing()");
            }
            finally
            {
                // The nested finally clears the flag even if disposal throws; otherwise every
                // later run would see m_IsProcessing set and exit.
                try { DisposeRosettaAgents(); }
                finally
                {
                    lock (m_Lock)
                    {
                        m_IsProcessing = false;
                    }
                }
            }

            return "SUCCESS";
        }

        /// <summary>
        /// Builds the Rosetta proxy only when none exists, and adds the PHR string options on every
        /// call. The proxy's DBName is "CCDPartial_" followed by the client database name, and the
        /// Rosetta directory depends on the client database version.
        /// </summary>
        private void SetupRosettaAgents(ClientDatabaseConnection cdb)
        {
            if (m_RosettaAgents == null)
            {
                m_RosettaAgents = new GalraNo.GaldaRel.Interfaces.NGRosettaProxy(this.Config, this, UtilityFunctions.RosettaDirectoryLocation(cdb.Version.VersionNumber), null);
                m_RosettaAgents.DBName = "CCDPartial_" + cdb.DBConnection.Database; ;
            }

            try
            {
                if (m_GlobalOptions != null)
                {
                    // Each option is sent as "Yes" only when the setting is exactly true, and as
                    // "No" otherwise.
                    if (m_GlobalOptions.IncludePatientDiagnosis == true)
                        m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "Yes");
                    else
                        m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");

                    if (m_GlobalOptions.IncludeCareGuideLines == true)
                        m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "Yes");
                    else
                        m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
                }
                else
                {
                    m_RosettaAgents.AddPHRStringOption("Include_Patient_Diagnosis_In_Problems_Section", "No");
                    m_RosettaAgents.AddPHRStringOption("Include_ClinicalGuidelines_In_PlanofCare", "No");
                }
                // Passes the service account's Id as the interface user for the generated
                // documents.
                m_RosettaAgents.AddPHRStringOption("Interface_User_Id", m_ServiceAccount.Id);
            }
            catch(Exception ex)
            {
                // A failure here is only logged, so the run continues with whatever options were
                // added before the exception.
                GalraNo.Core.Logging.Logger.Error(m_LogWriter, "Unable to set Rosetta Options from Global Options: " + UtilityFunctions.RecursiveExceptionMessage(ex));
            }

        }


        /// <summary>
        /// Returns the Id (not PracticeId) of each practice whose first PHRV2 setting is enabled
        /// and not deleted. Unlike the loop in HandleMessageProcessing, it does not check
        /// GaldaRelEnabled. Practices that have settings but no active PHRV2 entry are traced;
        /// practices with no settings at all are not.
        /// </summary>
        private string[] GetPHRPractices(ClientDatabaseConnection cdb)
        {
            List<string> phrPractices = new List<string>();

            GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb);
            foreach (var prac in practices)
            {
                bool hasSetting  = false;
                GaldaRelPracticeWebSettingsCollection webSettings = new GaldaRelPracticeWebSettingsCollection(cdb, prac);
                if (webSettings != null && webSettings.Count > 0)
                {
                    foreach (var ws in webSettings)
                    {
                        if (ws.Name.ToUpper() == "PHRV2")
                        {
                            if (ws.Enabled == false || ws.IsDeleted)
                            {
                                break;
                            }
                            else
                            {
                                phrPractices.Add(prac.Id);
                                hasSetting = true;
                                break;
                            }
                        }
                    }
                    if (!hasSetting)
                    {
                        GalraNo.Core.Logging.Logger.Trace(Config.LogTargetName, string.Format("PHR functionality is not enabled for {0} ({1}. Backfill CCD would not be generated for this practice.)", prac.Name, prac.Id));
                    }
                }
            }

            // Returns null instead of an empty array when no practice qualifies.
            if (phrPractices.Count > 0)
                return phrPractices.ToArray();

            return null;
           
        }
    }
}
