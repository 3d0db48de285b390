/*
 * Exposes a COM-visible service object through which a host desktop process opens patient-portal
 * dialogs, sends documents and notifications, and manages enrollment and account locks. The
 * constructor works out the host from the running executable's path, and ShowForm later uses that
 * to decide between modal and modeless display. Login or SetSession must run first: they fill the
 * shared m_Session from the database and set m_NextMDConfigured, which most public methods check
 * before doing anything. Each operation builds a short-lived ServiceProvider through
 * CreateContext, which carries the session and this object into the forms it creates. Item-opening
 * methods call RestoreOpenedItemDialog and then CheckActiveStation so the same item is not opened
 * twice. Failures mostly go to ExceptionHandler, often forcing its ShowGUI flag on for the report
 * and putting the previous value back afterward.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.PHR;

using GalraNo.NextMD.Templates;
using GalraNo.NextMD.InstantMedicalHistory;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Auditing;
using GalraNo.NextMD.Interop;
using GalraNo.NextMD.UI;

using GalraNo.NextMD.Documents;
using System.Diagnostics;
using GalraNo.Core.ExceptionHandling;

using DataConn = GalraNo.NextMD.Data.ClientDatabaseConnection;
using SmartParam = GalraNo.Data.SmartParam;
using DBCommand = GalraNo.Data.DBCommand;
using NetFrmWork= GalraNo.Core;
using System.Data;

namespace GalraNo.NextMD
{
    /// <summary>
    /// this class is exposed for GalraNo EMR COM Integration.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComDefaultInterface (typeof(INextMDServices))]
    [ComSourceInterfaces(typeof(INextMDEvents))]
    [Guid("a113ec82-97ad-4e9d-8f2a-f49965ed8b7c")]
    [ComVisible(true)]
    [ProgId("GalraNo.NextMD")]
    public sealed class NextMDServices :
       INextMDServices, IServiceProvider, INextMDFactory
    {
        #region Fields

        /// <summary>
        /// Text stored by RecallDocument at the start of the document action it saves after a
        /// recall. The trailing newline, carriage return and tab are saved as part of the comment
        /// exactly as written.
        /// </summary>
        private const string m_RecallICSComment = "This image was recalled \n\r\t";

        /// <summary>
        /// Routing nodes for one portal practice. LaunchApptSearchScreen reloads this list on every
        /// call, and FindRulesByParentAndType and FindRulesById search only this list, so those
        /// helpers see nothing until that load has run.
        /// </summary>
        private List<NextMDRoutingNode> m_Rules;
        /// <summary>
        /// Resources for the same portal practice. They are loaded together with m_Rules and
        /// searched by FindResourceById, which skips entries flagged as deleted.
        /// </summary>
        private List<EPMResources> m_EPMResourceList;
        /// <summary>
        /// Events for the EMR practice that matches the request. They are loaded in
        /// LaunchApptSearchScreen just before FindEventById is called on this list.
        /// </summary>
        private List<EPMEvents> m_EPMEventList;

        /// <summary>
        /// Shared session taken from NextMDSessionGlobals.Instance by ReadLoginToken or SetSession.
        /// It stays null until one of them runs, and the SetSession overloads set it back to null
        /// when their outer setup fails. Most methods read it without a null check and rely on the
        /// m_NextMDConfigured gate instead.
        /// </summary>
        private NextMDSessionGlobals m_Session;
        /// <summary>
        /// Gate checked by most public operations. QueryEmrPreferences sets it from preference 707
        /// and forces it to false when the practice is not enabled. Login combines it with the
        /// login result, and failures in Login or SetSession clear it.
        /// </summary>
        private bool m_NextMDConfigured;
        /// <summary>
        /// Host kind chosen in the constructor from the executable name. ShowForm switches on it,
        /// and the HostApplication property can overwrite it later.
        /// </summary>
        private HostApplicationType m_HostApplication;
        /// <summary>
        /// Created once in the constructor and kept for the object's lifetime. When its
        /// IsConfigured flag is true, appointment and evaluation requests are handed to its
        /// HandleEvaluation method instead of opening a form.
        /// </summary>
        private INGOMSProxy m_JALNOTIAProxy;
        /// <summary>
        /// Owner window handle for modeless forms. When it is IntPtr.Zero, ShowForm shows the form
        /// with no owner at all.
        /// </summary>
        private IntPtr m_parentHWnd;

        /// <summary>
        /// Ids from the last SetSession call that succeeded. An incoming call with the same values
        /// returns early, before any database work.
        /// </summary>
        private string m_LastUserId = string.Empty;
        private string m_LastPracticeId = string.Empty;
        private string m_LastEnterpriseId = string.Empty;
        /// <summary>
        /// Only the five-argument SetSession reads and writes the last location and provider.
        /// </summary>
        private string m_LastLocation = string.Empty;
        private string m_LastProvider = string.Empty;

        /// <summary>
        /// Win32 import used by ActivateParent to bring the process main window to the foreground.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "SetForegroundWindow")]
        internal static extern bool SetForegroundWindow(IntPtr hWnd);

        #endregion

        #region Constructors


        /// <summary>
        /// Identifies the host by a case-insensitive substring test on the full path of the process
        /// main module. The names are checked in the order written, so a path that contains several
        /// of them takes the first match. Any other executable becomes Unknown, which ShowForm
        /// handles the same way as FileMaint. For example, a path ending in GalraNoEPM.exe selects
        /// EPM, and forms then open modally.
        /// </summary>
        public NextMDServices()
        {
            var moduleName = Process.GetCurrentProcess().MainModule.FileName;
            
            if (moduleName.IndexOf("GalraNoEMR.exe", StringComparison.CurrentCultureIgnoreCase) != -1)
            {
                m_HostApplication = HostApplicationType.EMR;
            }
            else if (moduleName.IndexOf("GalraNoEPM.exe", StringComparison.CurrentCultureIgnoreCase) != -1)
            {
                m_HostApplication = HostApplicationType.EPM;
            }
            else if (moduleName.IndexOf("NGFileMaint.exe", StringComparison.CurrentCultureIgnoreCase) != -1)
            {
                m_HostApplication = HostApplicationType.FileMaint;
            }
            else if (moduleName.IndexOf("GalraNoICS.exe", StringComparison.CurrentCultureIgnoreCase) != -1)
            {
                m_HostApplication = HostApplicationType.ICS;
            }
            else
            {
                m_HostApplication = HostApplicationType.Unknown;
            }


            // The proxy is built from the executable folder once per instance.
            // HandleAppointmentRequest and HandleEvaluationRequest test its IsConfigured flag on
            // every call.
            m_JALNOTIAProxy = ComObjects.CreateJALNOTIABusiness(UtilityFunctions.GetExecutableFolder());
        }

        #endregion

        #region additonal apt methods

        /// <summary>
        /// Works out resources or classes, events and a duration for an online appointment request,
        /// then opens the appointment search COM dialog and returns the id the user picked. Both
        /// practice ids must be non-empty, or it throws before any database work. Each call refills
        /// m_Rules, m_EPMResourceList and m_EPMEventList, so the finder helpers reflect only this
        /// request's practice. Unresolvable practice, provider or event data throws with the
        /// offending id in the message.
        /// </summary>
        public string LaunchApptSearchScreen(NextMDAppointmentRequest req)
        {
            if (string.IsNullOrEmpty(req.EmrPracticeId)) 
            {
                throw new Exception("Appointment Request EMR Practice ID can not be null or empty");
            }

            if (string.IsNullOrEmpty(req.NxPracticeId))
            {
                throw new Exception("Appointment Request Portal Practice ID can not be null or empty");
            }

            string selectedApptId = string.Empty;
            string locationId = string.Empty;

            // Both lists are built with a trailing ", " after each id and trimmed later. For
            // example, resources r1 and r2 give "r1, r2, ", then Trim gives "r1, r2," and
            // TrimEnd(',') gives "r1, r2".
            string resourceIds="";
            string classIds = "";
            
        

            // One connection serves both the portal practice lookup and the location mapping. The
            // mapped locationId can come back empty, and the raw requested location is then used
            // further down.
            NextMDPracticesCollection lpractice;
             using (ClientDatabaseConnection _db = new ClientDatabaseConnection())
            {
                lpractice = new NextMDPracticesCollection(_db, req.NxPracticeId);
                LocationData lData = new LocationData();
                locationId = lData.FetchEMRLocationId(_db, req.RequestedLocationId);
            }


            // All routing nodes for the portal practice are loaded into the shared list here. The
            // FindRules helpers below read only this list.
            RoutingNodeData indata = new RoutingNodeData();
            m_Rules = new List<NextMDRoutingNode>(indata.FetchByNxPracticeId(req.NxPracticeId));

            // Resources are loaded before any FindResourceById call below, since that helper only
            // searches this list.
            EPMResourcesData resData = new EPMResourcesData();
            m_EPMResourceList = new List<EPMResources>(resData.FetchEMPResourcesByNxPractice(req.NxPracticeId));

            //Before we query by cat id and local provider id we first need to check if rule isn't specific to resource (Dr box)
            //This is done for some rcm scenerios and testing.
            List<NextMDRoutingNode> lrules = new List<NextMDRoutingNode>(FindRulesByParentAndType(req.SubCategoryId, NextMDRoutingNodeTypes.EPMResource));
            if (lrules.Count > 0)
            {
                foreach (var n in lrules)
                {                                     
                    // Each node's object id must match a resource in m_EPMResourceList that is not
                    // deleted, because FindResourceById returns null otherwise. Ids are appended
                    // one per node in list order.
                    resourceIds += FindResourceById(n.NodeObjectId).Id + ", ";
                }
            }


            // Second choice, reached only when the sub category produced no resource: resource
            // nodes that sit under the requested online id. If there are none of those either, the
            // resources the data layer maps to that provider are used.
            if (string.IsNullOrEmpty(resourceIds))
            {

                List<NextMDRoutingNode> rules = new List<NextMDRoutingNode>(FindRulesByParentAndType(req.RequestedOnlineIdId, NextMDRoutingNodeTypes.EPMResource));

                if (rules.Count > 0)
                {
                    foreach (var n in rules)
                    {
                        resourceIds += FindResourceById(n.NodeObjectId).Id + ", ";
                    }
                }
                else
                {
                    // Third choice: resources fetched by provider. Each one is resolved again
                    // through m_EPMResourceList, so only resources present and not deleted in this
                    // practice's list contribute an id.
                    EPMResourcesData epdata = new EPMResourcesData();
                    EPMResources[] EMPResources = epdata.FetchEPMResourcesByProvider(req.RequestedOnlineIdId);

                    if (EMPResources.Length>0)
                    {
                        foreach (var id in EMPResources)
                        {
                            resourceIds += FindResourceById(id.Id).Id + ", ";
                        }

                    }
                }
            }
            

            // Resources and classes exclude each other. Class ids are gathered only when no
            // resource id was found, and the search dialog later receives whichever list is
            // filled.
            if (!string.IsNullOrEmpty(resourceIds))
            {
                resourceIds = resourceIds.Trim().TrimEnd(',');
            }
            else
            {
                //for classes list we are not going to worry about rule type, this all comes from event setup.
                List<NextMDRoutingNode> crules = new List<NextMDRoutingNode>(FindRulesById(req.RequestedOnlineIdId));
                if (crules.Count > 0)
                {
                    foreach (var n in crules)
                    {
                        // Routing nodes whose own Id equals the requested online id add their
                        // NodeObjectId as a class id, with no filter on node type.
                        classIds += n.NodeObjectId + ", ";
                    }
                }
            }

            // Trims the class list the same way as the resource list, for example "c1, " becomes
            // "c1".
            if (!string.IsNullOrEmpty(classIds))
            {
                classIds = classIds.Trim().TrimEnd(',');
            }

            EPMEventsData edata = new EPMEventsData();
            // Events are fetched with the EMR practice id of the first matching portal practice,
            // so lpractice must hold at least one entry by this point.
            m_EPMEventList = new List<EPMEvents>(edata.FetchByPracticeId(lpractice[0].PracticeId));

            // Event nodes under the sub category name the events to offer. FindEventById yields
            // null for a missing or deleted event, and that null is still added to eList.
            List<NextMDRoutingNode> erules = new List<NextMDRoutingNode>(FindRulesByParentAndType(req.SubCategoryId, NextMDRoutingNodeTypes.Event));

            List<EPMEvents> eList = new List<EPMEvents>();
          foreach (var er in erules)
          {
             eList.Add(FindEventById(er.NodeObjectId));
          }

            EPMEvents[] eventResult = eList.ToArray();

            // The checks run in a fixed order: unknown practice, then no resource and no class,
            // then no events. Each one throws an Exception whose message includes the id that
            // failed to resolve.
            if (lpractice.Count == 0)
            {
                throw new Exception("Appointment request came from an unknown practice : " + req.NxPracticeId + ", Unable to launch Appointment search dialog");
            }

            if (string.IsNullOrEmpty(resourceIds) && string.IsNullOrEmpty(classIds))
            {
                throw new Exception("Appointment request references unknown provider/resource id for  : " + req.RequestedOnlineIdId + ", Unable to launch Appointment search dialog");
            }

            if (eventResult == null || eventResult.Length == 0)
            {
                throw new Exception("Appointment request references unknown events id for  : " + req.SubCategoryId + ", Unable to launch Appointment search dialog");
            }
            

            // Falls back to the raw requested location id when the EMR location lookup found no
            // mapping.
            if (string.IsNullOrEmpty(locationId))
            {
                locationId = req.RequestedLocationId;
            }

            // Default duration passed to the dialog. It is kept when the stored procedure fails or
            // returns a null output. Only the first event and the resource list influence the
            // replacement value.
            int eventDuration = 30;

            if (eventResult != null)
            {
                if (eventResult[0] != null)
                {
                    using (ClientDatabaseConnection cdbconn = new ClientDatabaseConnection())
                    {
                        List<SmartParam> queryParams = new List<SmartParam>();
                        // The procedure receives the first event, the resource list and the EMR
                        // practice id.
                        queryParams.Add(new SmartParamNextMDGuid("pi_event_id", eventResult[0].Id, cdbconn));

                        if (string.IsNullOrEmpty(resourceIds))
                        {
                            queryParams.Add(new SmartParamNextMDGuid("pi_resource_id", Guid.Empty.ToString(), cdbconn));
                        }
                        else
                        {
                            // With resources found, the whole comma-separated list goes into the
                            // single pi_resource_id parameter.
                            queryParams.Add(new SmartParamNextMDGuid("pi_resource_id", resourceIds, cdbconn));
                        }


                        queryParams.Add(new SmartParam("pi_practice_id", lpractice[0].PracticeId));
                        // Output parameter that is read back after the call to replace the default
                        // duration.
                        SmartParam outParam = new SmartParam("pi_duration", DBCommand.DbDataTypes.DBINT, ParameterDirection.Output);
                        queryParams.Add(outParam);
                        // A failing procedure is logged with the dialog switched off, so the user
                        // is not interrupted, and the default duration of 30 stays in place.
                        try
                        {
                            cdbconn.ExecuteStoredProcedure("ngweb_getevtresourceduration", queryParams.ToArray());
                        }
                        catch (Exception ex)
                        {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex);//do not hang up the user
                        }
                        // The output value can arrive either as a SmartValue or as a raw value.
                        // Wrapping the raw case lets one IsNull test cover both forms. For
                        // example, an output of 45 replaces 30, while a null output keeps 30.
                        if (!(outParam.Value as GalraNo.Data.SmartValue ?? new GalraNo.Data.SmartValue(outParam.Value)).IsNull) eventDuration = (outParam.Value as GalraNo.Data.SmartValue ?? new GalraNo.Data.SmartValue(outParam.Value)).GetInt32();
                    }
                }
            }

            // The COM search object is created for this call only and disposed by the using block.
            // It is cast to INGCEPMAppointment for each property it sets. UserID goes through
            // Convert.ToInt32, so the current user id must be numeric text.
            using (IDisposable scope = (IDisposable)ComObjects.CreateApppointSearch(UtilityFunctions.GetExecutableFolder()))
            {
                ((INGCEPMAppointment)scope).PracticeID = lpractice[0].PracticeId;
                ((INGCEPMAppointment)scope).EnterpriseID = lpractice[0].EnterpriseId;
                ((INGCEPMAppointment)scope).UserID = Convert.ToInt32(m_Session.CurrentUser.Id);
                // Exactly one of ResourceID and ClassID is set. Class ids are gathered only when
                // no resource was found, and the case with neither already threw above.
                if (!string.IsNullOrEmpty(resourceIds)) 
                {
                    ((INGCEPMAppointment)scope).ResourceID = resourceIds;
                }
                if (!string.IsNullOrEmpty(classIds))
                {
                    ((INGCEPMAppointment)scope).ClassID = classIds;
                }

                ((INGCEPMAppointment)scope).LocationID = locationId;
                ((INGCEPMAppointment)scope).PersonID = req.PatientId;
                if (eventResult != null)
                {
                    if (eventResult[0] != null)
                    {
                        ((INGCEPMAppointment)scope).EventID = eventResult[0].Id;
                        // The chosen event's description is written back onto the request object,
                        // so the caller can read it after this method returns.
                        req.EventDesc = eventResult[0].Description;
                    }
                }

                // Day flags come from substring tests on the lower-cased day text. For example,
                // "Mon, Wed" sets MondayInd and WednesdayInd to "true" and the other five to
                // "false". NoDayPrefInd is set to "false" on every call.
                string d = req.RequestedDays1.ToLowerInvariant();
                ((INGCEPMAppointment)scope).SundayInd = d.Contains("sun") ? "true" : "false";
                ((INGCEPMAppointment)scope).MondayInd = d.Contains("mon") ? "true" : "false";
                ((INGCEPMAppointment)scope).TuesdayInd = d.Contains("tue") ? "true" : "false";
                ((INGCEPMAppointment)scope).WednesdayInd = d.Contains("wed") ? "true" : "false";
                ((INGCEPMAppointment)scope).ThursdayInd = d.Contains("thu") ? "true" : "false";
                ((INGCEPMAppointment)scope).FridayInd = d.Contains("fri") ? "true" : "false";
                ((INGCEPMAppointment)scope).SaturdayInd = d.Contains("sat") ? "true" : "false";
                ((INGCEPMAppointment)scope).NoDayPrefInd = "false";

                ((INGCEPMAppointment)scope).StartDate = req.RequestStartDate.Value.ToString("d");
                ((INGCEPMAppointment)scope).EndDate = req.RequestEndDate.Value.ToString("d");
                ((INGCEPMAppointment)scope).StartTime = req.RequestedStartTime1.TrimEnd('M');
                ((INGCEPMAppointment)scope).EndTime = req.RequestedEndTime1.TrimEnd('M');


                ((INGCEPMAppointment)scope).Duration = (short)eventDuration;  
                // Go shows the search dialog and returns the selected appointment id. Before this,
                // the dates were written with the culture's short date format "d", and the times
                // had trailing 'M' characters trimmed, so "9:00 AM" became "9:00 A". The duration
                // was narrowed to short.
                selectedApptId = ((INGCEPMAppointment)scope).Go();
            }
            return selectedApptId;
        }
        #endregion


        #region helpers

        /// <summary>
        /// Returns nodes that match the parent id and node type and are not deleted, or an empty
        /// array when none match. It relies on m_Rules having been loaded by
        /// LaunchApptSearchScreen.
        /// </summary>
        NextMDRoutingNode[] FindRulesByParentAndType(string parentId, NextMDRoutingNodeTypes type)
        {
            return m_Rules.FindAll(r => r.ParentId == parentId && !r.IsDeleted && r.NodeType == type).ToArray();
        }

        /// <summary>
        /// Returns the first resource with exactly this id that is not deleted, or null.
        /// </summary>
        EPMResources FindResourceById(string Id)
        {
            return m_EPMResourceList.Find(r =>  r.Id == Id && !r.IsDeleted);
        }

        /// <summary>
        /// Returns the first event with exactly this id that is not deleted, or null.
        /// </summary>
        EPMEvents FindEventById(string Id)
        {
            return m_EPMEventList.Find(r => r.Id == Id && !r.IsDeleted);
        }

        /// <summary>
        /// Returns every node that is not deleted and whose own Id equals ruleId.
        /// LaunchApptSearchScreen uses this to collect class ids.
        /// </summary>
        NextMDRoutingNode[] FindRulesById(string ruleId)
        {
            return m_Rules.FindAll(r => r.Id == ruleId && !r.IsDeleted).ToArray();
        }
        #endregion

        #region Event Definitions
        /// <summary>
        /// Raised by Import_FormClosing each time an import form opened by ImportTemplate(string)
        /// closes.
        /// </summary>
        public event NextMDServicesRefreshCallBack OnTemplateImported;

        /// <summary>
        /// Raised by FirePatientSelected with the patient id normalized through Guid.
        /// </summary>
        public event NextMDServicesPatientSelected PatientSelected;
        /// <summary>
        /// Raised by FireInboxItemSelected. Handlers receive the literal "RESTRICTED" and a null
        /// item when the patient is restricted for the current user.
        /// </summary>
        public event NextMDServicesInboxItemSelected InboxItemSelected;
        /// <summary>
        /// Raised by FireGoToMedicationModule with a normalized patient id.
        /// </summary>
        public event GoToMedicationModuleHandler GoToMedicationModule;
        /// <summary>
        /// Raised by FireReturnFromMedicationModule, with no arguments.
        /// </summary>
        public event NextMDEvent ReturnFromMedicationModule;
        /// <summary>
        /// Raised by FireGoToPatientChart, and only for patients who are not restricted for the
        /// current user.
        /// </summary>
        public event GoToChartHandler GoToPatientChart;
        public event NextMDEvent ReturnFromChart;

        /// <summary>
        /// Raised by FirePatientInboxItemOpened with a normalized patient id.
        /// </summary>
        public event PatientInboxItemOpenedHandler PatientInboxItemOpened;

        #endregion

        #region IService implementation

        /// <summary>
        /// Returns an object if the specified service type were supported
        /// </summary>
        /// <param name="serviceType"></param>
        /// <returns></returns>
        object IServiceProvider.GetService(Type serviceType)
        {
            // Answers only two service types: the services interface maps to this object, and
            // NextMDSessionGlobals maps to the current session, which is null before a login.
            // Every other type gets null.
            if (serviceType == typeof(INextMDServices))
            {
                return (INextMDServices)this;
            }

            if (serviceType == typeof(NextMDSessionGlobals))
            {
                return m_Session;
            }
            return null;
        }

        /// <summary>
        /// Creates IService instance bound to the current session
        /// </summary>
        /// <returns></returns>
        internal ServiceProvider CreateContext()
        {
            // Builds a context holding the current session and this object. Any exception while
            // building it becomes a null return instead of propagating.
            try
            {
                return new ServiceProvider
                {
                    Session = m_Session,
                    Services = this,
                };
            }
            catch (Exception)
            {
                return null;
            }
        }
        #endregion

        #region SetParentWindowHandle

        /// <summary>
        ///gets or sets the hwnd of the GalraNo EMR window which allows NextMD UI Forms to
        ///act as a child window of the GalraNo EMR
        /// </summary>
        public IntPtr ParentHWnd
        {
            get { return m_parentHWnd; }
            // The host sets this before forms are opened modelessly. ShowForm wraps a non-zero
            // handle so the form has that window as its owner.
            set { m_parentHWnd = value; }
        }

        public HostApplicationType HostApplication
        {
            get { return m_HostApplication; }
            // Settable so a host can replace the value the constructor guessed from the executable
            // name. This changes how ShowForm displays every later form.
            set { m_HostApplication = value; }
        }

        public INGOMSProxy JALNOTIAProxy
        {
            get { return m_JALNOTIAProxy; }
        }

        #endregion

        #region Session

        /// <summary>
        /// Reads a fixed set of preference ids for the "-1" scope and derives session settings from
        /// them. Read receipts and the default chart option fall back to fixed values when reading
        /// them fails. The document manager is initialized last, with the finished session.
        /// </summary>
        void QueryEmrPreferences(DataConn DB)
        {
            string[] emrPrefDescriptions = new string[]
            {
            "403",
            "506",
            "707",
            "1720"
            };

            //get all preferences for the -1 location and -1 provider
            EMRPreferenceDictionary eprefs = new EMRPreferenceDictionary(DB, emrPrefDescriptions, "-1");

            // The images directory is assigned only when preference 403 is present. Otherwise the
            // session keeps whatever value it held before.
            if (eprefs.ContainsId("403"))
            {
                m_Session.EmrImagesDirectory = eprefs["403"].Value;
            }

        
            // The flag is taken from preference 707 through UtilityFunctions.ConvertToBool. The
            // practice check below can only turn it off, never on.
            m_NextMDConfigured = UtilityFunctions.ConvertToBool(eprefs["707"].Value);

            if (!m_Session.CurrentPractice.NextMDEnabled)
            {
                m_NextMDConfigured = false;
            }
            //query generate read receipt
            try
            {
                // Read receipts are looked up only when the service is configured. Otherwise
                // GenerateReadReceipt keeps its previous value.
                if (m_NextMDConfigured)
                {
                    string readReceiptDescNames = "1720";

                    //get preference for a given user
                    string[] userPreferences = new string[]
                {
                    readReceiptDescNames
                };
                    // A user-scoped lookup of the same preference takes precedence. When it
                    // returns no rows, the practice-wide value read above is used instead.
                    EMRPreferenceDictionary userSpecificPreferences = new EMRPreferenceDictionary(DB, userPreferences, m_Session.CurrentUser.Id);

                    if (userSpecificPreferences.Count == 0)
                    {
                        m_Session.GenerateReadReceipt = UtilityFunctions.ConvertToBool(
                            eprefs[readReceiptDescNames].Value);
                    }
                    else
                    {
                        m_Session.GenerateReadReceipt = UtilityFunctions.ConvertToBool(
                            userSpecificPreferences[readReceiptDescNames].Value);
                    }

                }
            }
            catch (Exception)
            {
                // Any failure while reading read-receipt preferences turns read receipts off for
                // this session.
                m_Session.GenerateReadReceipt = false;
            }

            try
            {
                // The InboxEntityDetailOption web text picks the default chart view. Text equal to
                // "true" maps to Both and "false" maps to Summary, compared without regard to
                // case. Any other text has its spaces removed and is then parsed as an enum name
                // with Enum.Parse, which is case-sensitive here.
                NextMDPracticeWebTextItems item = NextMDPracticeWebTextItems.InboxEntityDetailOption;

                NextMDPracticeWebTextCollection webtextCollection = new NextMDPracticeWebTextCollection(DB,
                     m_Session.CurrentPractice.Id, item);

                if (webtextCollection.Count > 0)
                {
                    if (string.Compare(webtextCollection[0].Value, "true", true) == 0)
                    {
                        m_Session.DefaultChartOption = DefaultChartOption.Both;
                    }
                    else
                    {
                        if (string.Compare(webtextCollection[0].Value, "false", true) == 0)
                        {
                            m_Session.DefaultChartOption = DefaultChartOption.Summary;
                        }
                        else
                        {
                            DefaultChartOption defaultOption =
                                (DefaultChartOption)Enum.Parse(
                                typeof(DefaultChartOption), webtextCollection[0].Value.Replace(" ", String.Empty));

                            m_Session.DefaultChartOption = defaultOption;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Unparseable text or a failed lookup falls back to Summary. When the practice has
                // no web text at all, the option is left unchanged.
                m_Session.DefaultChartOption = DefaultChartOption.Summary;
            }
           
            // Called only after user, practice and session fields are set, because it receives all
            // three.
            GalraNo.GaldaRel.Documents.DocmentManager.Initialize(DB, m_Session.CurrentUser,
                m_Session.CurrentPractice, (ISession)m_Session);

        }

        /// <summary>
        /// Fills the shared session from a login token over one connection: enterprise, practice
        /// and system (first row of each), server time zone, and user. It then computes user
        /// restrictions and preferences. SetUserRestriction has to follow loading the user because
        /// it reads the session's enterprise, practice and user ids. QueryEmrPreferences comes last
        /// because it reads the practice and user.
        /// </summary>
        void ReadLoginToken(INGCUserAccessToken token)
        {
            using (DataConn DB = new DataConn())
            {
                m_Session = NextMDSessionGlobals.Instance;

                NextMDEnterpriseCollection enterpriseCol =
                    new NextMDEnterpriseCollection(DB, token.EnterpriseID);

                m_Session.CurrentEnterprise = enterpriseCol[0];
                m_Session.CurrentPractice = new NextMDPractice(DB, token.PracticeID);
                NextMDSystemCollection systemCollection = new NextMDSystemCollection(DB);
                m_Session.CurrentSystem = systemCollection[0];

                // A failure reading the server time zone is tolerated and leaves the system time
                // zone empty.
                try
                {
                    GalraNo.Data.ServerDateTime svrDateTime = new GalraNo.Data.ServerDateTime();
                    m_Session.CurrentSystem.TimeZone = svrDateTime.ReferenceId.ToString();
                }
                catch
                {
                    m_Session.CurrentSystem.TimeZone = String.Empty;
                }

                m_Session.CurrentUser = EmrUsersCollection.LoadUser(
                    DB, token.UserID);

                SetUserRestriction(DB);

                QueryEmrPreferences(DB);
            }
        }
        #endregion

        #region New Task

        #region INextMDServices Members

        /// <summary>
        /// Opens the task dialog with a subject and description but no category, and discards the
        /// dialog result.
        /// </summary>
        public void CreateNewTask(string[] patientIdsList, string subject, string description)
        {
            ShowTaskDialog(patientIdsList, null, subject, description, false);
        }


        /// <summary>
        /// Returns the modal task dialog's result, or DialogResult.None when an error was reported.
        /// </summary>
        public DialogResult CreateNewTask(string[] patientIdsList, string subject, string categoryId, string description, bool isRestricted = false)
        {
            return ShowTaskDialog(patientIdsList, null, subject, description, isRestricted);
        }

        /// <summary>
        /// Interprets the patient id array. Null means no patient, more than one id switches the
        /// form to multiple-patient mode, and exactly one id loads that patient's name. For
        /// example, {"a"} shows patient "a", while {"a", "b"} passes both ids with the label
        /// "Multiple patients selection". An empty array reaches patientIdsList[0] before the try
        /// block and throws IndexOutOfRangeException to the caller.
        /// </summary>
        private DialogResult ShowTaskDialog(string[] patientIdsList, string categoryId, string subject, string description, bool isRestricted = false)
        {
            NextMDPatient pat = null;
            string patientId = string.Empty;
            bool allPatients = false;
            
            if (patientIdsList == null)
            {
                allPatients = false;
            }
            else if (patientIdsList.Length > 1)
            {
                allPatients = true;
            }
            else
            {
                patientId = patientIdsList[0];
                allPatients = false;
            }

            
            try
            {
                using (ServiceProvider context = CreateContext())
                {

                    if (!String.IsNullOrEmpty(patientId) && !allPatients)
                    {
                        // The patient is loaded only in single-patient mode, and its name fills
                        // TaskPatientName below.
                        pat = new NextMDPatient(context.DB, patientId);
                    }

                    using (frmNewTask f = context.CreateInstance<frmNewTask>())
                    {

                        f.TaskCategory = categoryId;
                        f.MultiplePatientsMode = allPatients;
                        f.IsRestricted = isRestricted;

                        if (allPatients)
                        {
                            f.PatientIdsList = patientIdsList;
                            f.TaskPatientName = "Multiple patients selection";
                        }
                        else if (!String.IsNullOrEmpty(patientId))
                        {
                            f.TaskPatientId = patientId;
                            f.TaskPatientName = pat.BuildNameString();
                        }

                        f.TaskSubject = subject;
                        f.TaskDescription = description;

                        return WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
            catch (Exception exc)
            {
                // Errors are shown to the user with the GUI forced on, then the caller's ShowGUI
                // setting is put back, and DialogResult.None is returned.
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
                ExceptionHandler.ShowGUI = b;
                return DialogResult.None;
            }
        }
        #endregion
        #endregion

        #region Imh Configuration

        /// <summary>
        /// Unlike most editors in this file, this form goes through ShowForm, which is modeless for
        /// some hosts, and this method does not dispose it.
        /// </summary>
        public void EditImhConfig()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmIMH f = context.CreateInstance<frmIMH>();
                ShowForm(f);
            }
        }

        #endregion

        #region Practice configuration

        /// <summary>
        /// Opens the practice editor modally even when m_NextMDConfigured is false.
        /// </summary>
        public void EditPractice()
        {
            using (ServiceProvider context = CreateContext())
            {
                using (frmPractices p = context.CreateInstance<frmPractices>())
                {
                    WinFormsUtility.ShowFormModal(p);
                }
            }
        }

        /// <summary>
        /// Modal certificate editor, created through the context and disposed after it closes.
        /// </summary>
        public void EditCertificates()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmCertificates f = context.CreateInstance<frmCertificates>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

        /// <summary>
        /// Opens the shared routing-list form for the Email category. The Chs, Rx, Forms and Imh
        /// variants below differ only in the category assigned before the modal show.
        /// </summary>
        public void EditCommRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmRoutingLists f = context.CreateInstance<frmRoutingLists>())
                {
                    if (f != null)
                    {
                        f.Category = MessageCategories.Email;
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }

         /// <summary>
         /// Modal online profile editor, opened only when the service is configured.
         /// </summary>
         public void EditOnlineProfiles()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmOnlineProfiles f = context.CreateInstance<frmOnlineProfiles>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

        public void EditChsRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmRoutingLists f = context.CreateInstance<frmRoutingLists>())
                {
                    if (f != null)
                    {
                        f.Category = MessageCategories.CHS;
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }
        public void EditRxRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmRoutingLists f = context.CreateInstance<frmRoutingLists>())
                {
                    if (f != null)
                    {
                        f.Category = MessageCategories.RX;
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }

        /// <summary>
        /// Appointment routing uses its own rules form instead of frmRoutingLists with a category.
        /// </summary>
        public void EditApptRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmAppointmentRoutingRules f = context.CreateInstance<frmAppointmentRoutingRules>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

        public void EditOnlineFormsRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmRoutingLists f = context.CreateInstance<frmRoutingLists>())
                {
                    if (f != null)
                    {
                        f.Category = MessageCategories.Forms;
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }
        public void EditImhRoutingLists()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmRoutingLists f = context.CreateInstance<frmRoutingLists>())
                {
                    if (f != null)
                    {
                        f.Category = MessageCategories.InstantMedicalHistory;
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }
        #endregion

        #region Templates
        /// <summary>
        /// Modal template editor, opened only when the service is configured.
        /// </summary>
        public void EditTemplates()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmEditNextMDTemplates f = context.CreateInstance<frmEditNextMDTemplates>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

        #region Enrollment

        /// <summary>
        /// Delegates to EnrollMulti, so both return the same result.
        /// </summary>
        public bool Enroll(string id)
        {
            return EnrollMulti(id);
        }

        /// <summary>
        /// Returns true without any database check or dialog.
        /// </summary>
        public bool EnrollLegacy(string id)
        {
            //done so classic IMH works with new services.
            //we're catching the case in IsEnrolled as
            //we need to check both enrollment and grants when new

            return true;
        }

        /// <summary>
        /// Returns true unless the enrollment dialog ends with Cancel. It returns false when the
        /// service is unconfigured or an exception occurs. Exceptions are shown with the GUI forced
        /// on and reported under a fixed caption, then ShowGUI is put back.
        /// </summary>
        public bool EnrollMulti(string id)
        {
            bool result = false;

            try
            {

                if (!m_NextMDConfigured) return false;

                using (ServiceProvider context = CreateContext())
                {

                    using (frmMultiEnrollment f = context.CreateInstance<frmMultiEnrollment>())
                    {
                        // The form is populated with the person id and current practice before its
                        // mode is set, and then shown modally.
                        f.PopulateWithData(id, m_Session.CurrentPractice);                        
                        f.EnrollmentMode = GalraNo.NextMD.Guardian.EnrollmentModeType.New;
                        result = WinFormsUtility.ShowFormModal(f) != DialogResult.Cancel;

                    }
                }
            }
            catch(Exception exc)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc, "Patient Portal Enrollment Dialog");
                ExceptionHandler.ShowGUI = b;
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Uses the same form and mode as EnrollMulti. Here EnrollmentMode is set before the data
        /// is populated, and errors are reported under a different caption.
        /// </summary>
        public bool EditAccountAccess(string id)
        {
            bool result = false;

            try
            {

                if (!m_NextMDConfigured) return false;

                using (ServiceProvider context = CreateContext())
                {
                    using (frmMultiEnrollment f = context.CreateInstance<frmMultiEnrollment>())
                    {
                        if (f != null)
                        {
                            f.EnrollmentMode = GalraNo.NextMD.Guardian.EnrollmentModeType.New;
                            f.PopulateWithData(id, m_Session.CurrentPractice);
                            result = WinFormsUtility.ShowFormModal(f) != DialogResult.Cancel;

                        }
                    }
                }
            }
            catch(Exception exc)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc, "Patient Portal Account Access Dialog");
                ExceptionHandler.ShowGUI = b;
                result = false;
            }

            return result;
        }
        #endregion

        #region Template Assignment (Export/Import)
        /// <summary>
        /// Skips an empty id and an unconfigured service. Otherwise the export form is given the
        /// patient id, shown modally and disposed.
        /// </summary>
        public void ExportTemplate(string id)
        {
            if (!m_NextMDConfigured || string.IsNullOrEmpty(id)) return;


            using (ServiceProvider context = CreateContext())
            {
                using (frmExportTemplate f = context.CreateInstance<frmExportTemplate>())
                {
                    if (f != null)
                    {
                        f.SetPatientID(id);
                        WinFormsUtility.ShowFormModal(f);
                    }
                }
            }
        }

        /// <summary>
        /// Creates and exports a pending template assignment for an enrolled person without showing
        /// any dialog. The first person and the first template set matching the ids are used. The
        /// assignment is saved before it is exported. Then one audit entry is written per set
        /// member, and audit failures are swallowed so they do not interrupt the loop.
        /// </summary>
        public void ExportTemplate(string personId, string templateSetId)
        {
            if (!m_NextMDConfigured || (string.IsNullOrEmpty(personId) ||
                string.IsNullOrEmpty(templateSetId)))
                return;

            if (!this.IsEnrolled(personId))
                return;

            using (ServiceProvider context = CreateContext())
            {
                using (ClientDatabaseConnection clientDb = new ClientDatabaseConnection())
                {
                    NGWebPerson person = new NGWebPersonCollection(clientDb, personId, false)[0];
                    NextMDTemplateSet set = new NextMDTemplateSetCollection(clientDb, templateSetId)[0];
                    NextMDTemplateMemberCollection members = new NextMDTemplateMemberCollection(clientDb, set);
                                     
                    NextMDTemplateAssignment perpTemplate = new NextMDTemplateAssignment(set, person, m_Session.CurrentPractice);
                    perpTemplate.CurrentState = NextMDTemplateState.Pending;
                    // The assignment time is stored in UTC.
                    perpTemplate.DateAssigned = DateTime.UtcNow;
                    perpTemplate.Save(clientDb, m_Session.CurrentUser);//save it in the db
                    // Export runs on the same connection right after Save, with no transactional
                    // block around the two calls.
                    perpTemplate.Export(clientDb, m_Session.CurrentUser);

                    foreach (NextMDTemplateSetMember m in members)
                    {
                        try
                        {
                            GalraNo.GaldaRel.Auditing.Audit.GetInstance().TemplateSetAssigned(m.EMRTemplateId, set.Id, set.Name);
                        }
                        catch
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Modal template import list, created through the context and disposed on close.
        /// </summary>
        public void ImportTemplate()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmImportTemplate f = context.CreateInstance<frmImportTemplate>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

        /// <summary>
        /// Brings an already open form for this assignment to the front instead of opening a second
        /// one. Otherwise CheckActiveStation decides whether to open it at all and whether to open
        /// it read-only. Errors are reported with the handler's current ShowGUI setting.
        /// </summary>
        public void ImportTemplate(string assignmentId)
        {
            if (!m_NextMDConfigured) return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            if (this.RestoreOpenedItemDialog(typeof(frmImportPatientTemplate2), assignmentId))
                return;

            else
            {
                bOpenItem = this.CheckActiveStation(assignmentId, out bReadOnlyMode);

                if (bOpenItem)
                {
                    try
                    {
                        using (ServiceProvider context = CreateContext())
                        {
                            frmImportPatientTemplate2 f = context.CreateInstance<frmImportPatientTemplate2>();
                            if (f != null)
                            {
                                // The closing handler raises OnTemplateImported. The form is shown
                                // through ShowForm and is not disposed here.
                                f.FormClosing += Import_FormClosing;

                                f.TemplateSetAssignmentId = assignmentId;
                                if (bReadOnlyMode)
                                    f.SetReadOnlyDlg();

                                ShowForm(f);
                            }
                        }
                   }
                   catch (Exception exc)
                   {
                       NetFrmWork.ExceptionHandling.ExceptionHandler.HandleException(exc);

                   }
                }
            }
            
        }

     /// <summary>
     /// Runs on every close of the import form, whatever the user did in it. It raises
     /// OnTemplateImported only when a handler is attached.
     /// </summary>
     private void Import_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (OnTemplateImported != null)
                OnTemplateImported();
        }


        /// <summary>
        /// The revoke form receives the patient id and this service object before it goes through
        /// ShowForm.
        /// </summary>
        public void RevokeTemplate(string patientId)
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmRevokeTemplate template = context.CreateInstance<frmRevokeTemplate>();
                template.PatientId = patientId;

                template.NextMDServices = this;
                ShowForm(template);
            }
        }

        /// <summary>
        /// Forwards a completed template assignment to a principal picked in the forward form. The
        /// new assignee is saved together with any new note in one transaction. Objects of any
        /// other type are ignored. Notes are loaded only when not already present.
        /// </summary>
        public void ForwardTemplate(NGWebObject template)
        {
            if (!(template is NextMDTemplateAssignment) ) return;
 
            NextMDTemplateAssignment assignment =
                (NextMDTemplateAssignment)template;

            string text;
            // Created through the factory interface, which builds and disposes its own context
            // around the creation.
            using (frmForwardItem f = ((INextMDFactory)this).CreateInstance<frmForwardItem>())
            {
                if (f == null)
                    return;

                if (assignment.Notes == null)
                {
                    using (ClientDatabaseConnection cn = new ClientDatabaseConnection())
                    {
                        assignment.LoadNotes(cn);
                    }
                }

                // For a restricted item the description omits the patient name. Otherwise it reads
                // "Online formset completed by" followed by the last name and then the first name.
                if(m_Session.IsRestrictedItem(assignment) )
                {
                    text = "Online formset completed by restricted patient.";
                }
                else
                {
                    text = string.Format(
                      "Online formset completed by {0} {1}.", assignment.PatientLastName, assignment.PatientFirstName);
                }

                f.Thread = assignment.Notes;

                f.ItemDescription = text;
                f.ItemId = assignment.Id;

                // Nothing is saved unless the forward form closes with OK.
                if (WinFormsUtility.ShowFormModal(f) == DialogResult.OK)
                {
                    assignment.AssignedTo = f.SelectedPrincipal;
                    assignment.AssignedToType = f.SelectedPrincipalType;


                    using (ClientDatabaseConnection c = new ClientDatabaseConnection())
                    {
                        // The note and the assignment are saved inside one TransactionalBlock, and
                        // Complete is reached only when both saves finish without throwing.
                        using (TransactionalBlock tr = new TransactionalBlock(c))
                        {
                            if (f.NewNote != null)
                                f.NewNote.Save(c, this.m_Session.CurrentUser);
                            assignment.Save(c, m_Session.CurrentUser);

                            tr.Complete();
                        }
                    }
                }
            }
        }
        #endregion

        #region Login

        /// <summary>
        /// Gets a user token, either by creating one and showing the login screen or by using the
        /// one passed in, and loads the session from it. A token without a UserID triggers the
        /// login screen again. m_NextMDConfigured ends true only when login succeeded and the
        /// preferences enabled the service, and any exception clears it.
        /// </summary>
        public bool Login(
            object userAccessToken)
        {
            bool result = false;
            try
            {
                INGCUserAccessToken accessToken;
                bool needClean;
                // With no token passed in, one is created here, and the finally block below
                // releases it.
                if (userAccessToken == null)
                {
                    accessToken = ComObjects.CreateZENREROUserAccessToken(UtilityFunctions.GetExecutableFolder());
                    result = accessToken.GetLoginScreen();
                    // Cancelling this first login screen returns false before the inner try,
                    // leaving m_NextMDConfigured as it was.
                    if (!result) return false;
                    
                    needClean = true;
                }
                else
                {
                    accessToken = (INGCUserAccessToken)userAccessToken;
                    needClean = false;
                }

                try
                {
                    if (accessToken.UserID == null)
                    {
                        if (accessToken.GetLoginScreen())
                        {
                            if (accessToken.UserID == null)
                            {
                                result = false;
                            }
                            else
                            {
                                ReadLoginToken(accessToken);
                                result = true;
                            }
                        }
                        else
                        {
                            result = false;
                        }
                    }
                    else
                    {
                        ReadLoginToken(accessToken);
                        result = true;
                    }
                    // Combines the login result with the flag that QueryEmrPreferences set during
                    // ReadLoginToken.
                    m_NextMDConfigured = result && m_NextMDConfigured;
                }
                finally
                {
                    // Only a token created inside this method is released. A caller's token is
                    // left alone, and a non-COM token is just dropped.
                    if (needClean)
                    {
                        if (Marshal.IsComObject(accessToken))
                        {
                            Marshal.ReleaseComObject(accessToken);
                        }
                        else
                        {
                            accessToken = null;
                        }
                    }
                }

            }
            catch (Exception)
            {
                m_NextMDConfigured = false;
            }

            return result;
        }
        #endregion

        #region Messages
        /// <summary>
        /// Opens an empty message form through ShowForm, with a back reference to this object.
        /// </summary>
        public void NewMailMessage()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmCommunications f = context.CreateInstance<frmCommunications>();
                f.NextMDServices = this;
                ShowForm(f);
            }
        }

        /// <summary>
        /// Same as NewMailMessage.
        /// </summary>
        public void SendMessage()
        {
            NewMailMessage();
        }

        /// <summary>
        /// Scheduled mode is set before the form is shown. The report name and result are handed to
        /// the form after ShowForm returns.
        /// </summary>
        public void SendMessageForReportResult(string reportName, string reportResult, bool isScheduledMsgMode)
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmCommunications f = context.CreateInstance<frmCommunications>();
                f.NextMDServices = this;
                f.OpenInScheduledMode = isScheduledMsgMode;
                ShowForm(f);
                f.AddReportResultSet(reportName, reportResult);
            }
        }

        /// <summary>
        /// Same as the three-argument overload, plus a source name assigned after ShowForm returns.
        /// </summary>
        public void SendMessageForReportResult(string reportName, string reportResult, bool isScheduledMsgMode, string sourceName)
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmCommunications f = context.CreateInstance<frmCommunications>();
                f.NextMDServices = this;
                f.OpenInScheduledMode = isScheduledMsgMode;
                ShowForm(f);
                f.SourceName = sourceName;
                f.AddReportResultSet(reportName, reportResult);
            }
        }

        /// <summary>
        /// Opens a new message form with the recipient preset to the given person.
        /// </summary>
        public void SendMessageForBrileLixPatient(string personId, bool isScheduledMsgMode)
        {
             if (!m_NextMDConfigured) return;

             using (ServiceProvider context = CreateContext())
             {
                 frmCommunications f = context.CreateInstance<frmCommunications>();
                 f.NextMDServices = this;
                 f.PresetRecipient = personId;
                 f.OpenInScheduledMode = isScheduledMsgMode; 
                 ShowForm(f);
             }
        }


        /// <summary>
        /// Opens a new message form that is told to include the patient active in the host.
        /// </summary>
        public void SendMessageWithCurrentPatient()
        {
            if (!m_NextMDConfigured)return;

            using (ServiceProvider context = CreateContext())
            {
                frmCommunications f = context.CreateInstance<frmCommunications>();
                f.NextMDServices = this;
                f.IncludeActiveGaldaRelPatient = true;
                ShowForm(f);
            }
        }

        /// <summary>
        /// Loads the original message by id and switches the form to reply mode before showing it.
        /// A null message throws before any form is shown.
        /// </summary>
        public void ReplyMessage(NextMDCommunication message)
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmCommunications f = context.CreateInstance<frmCommunications>();
                f.ReadMessage(message.Id);
                f.DoReply = true;
                f.NextMDServices = this;
                f.IncludeActiveGaldaRelPatient = true;
                ShowForm(f);
            }
        }

        #region Read message
        /// <summary>
        /// COM callers may pass any object. Null is ignored, and anything else is converted with
        /// ToString.
        /// </summary>
        public void ReadMailMessage(object id)
        {
            if (id == null)
                return;

            ReadMailMessage(id.ToString());
        }

        /// <summary>
        /// Reuses an open form for the same message id. Otherwise it consults the active-station
        /// records, which can refuse the open or force read-only mode.
        /// </summary>
        public void ReadMailMessage(string id)
        {
            if (!m_NextMDConfigured)
                return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            if (this.RestoreOpenedItemDialog(typeof(frmCommunications), id)) return;

            else
            {
                bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);

                if (bOpenItem)
                {
                    using (ServiceProvider context = CreateContext())
                    {
                        frmCommunications f = context.CreateInstance<frmCommunications>();

                        f.ReadMessage(id);

                        if (bReadOnlyMode)
                            f.SetReadOnlyDlg();

                        ShowForm(f);
                    }
                }
            }
        }

        /// <summary>
        /// Skips the active-station check, so read-only mode comes only from the caller's flag.
        /// </summary>
        public void ReadMailMessage(string id, bool openreadOnly)
        {
            if (!m_NextMDConfigured)
                return;

            if (this.RestoreOpenedItemDialog(typeof(frmCommunications), id)) return;
            else
            {

                using (ServiceProvider context = CreateContext())
                {
                    frmCommunications f = context.CreateInstance<frmCommunications>();
                    if (f != null)
                    {
                        f.ReadMessage(id);

                        if (openreadOnly)
                            f.SetReadOnlyDlg();

                        ShowForm(f);

                    }
                }
            }
        }
        #endregion
        #endregion

        #region Appointments

        /// <summary>
        /// Opens the appointment request list through ShowForm, with a back reference to this
        /// object.
        /// </summary>
        public void ShowAppointmentRequestList()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmAppointmentRequestList f = context.CreateInstance<frmAppointmentRequestList>();
                f.NextMDServices = this;
                ShowForm(f);
            }
        }
        #endregion

        #region Show template import list
        /// <summary>
        /// Same import list form as ImportTemplate(), but shown through ShowForm with a back
        /// reference instead of modally.
        /// </summary>
        public void ShowTemplateImportList()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmImportTemplate f = context.CreateInstance<frmImportTemplate>();
                f.NextMDServices = this;
                ShowForm(f);
            }
        }
        #endregion

        #region Appointment Requests

        /// <summary>
        /// Opens one appointment request in normal mode.
        /// </summary>
        public void HandleAppointmentRequest(string id)
        {
            this.HandleAppointmentRequest(id, false);
        }

        /// <summary>
        /// Opens the request in deleted-view mode, which also forces read-only.
        /// </summary>
        public void HandleAppointmentRequestDeleted(string id, bool showDeleted)
        {
            this.HandleAppointmentRequest(id, true);
        }

        /// <summary>
        /// The open-form and active-station checks run first, and only then is the proxy consulted.
        /// A configured proxy receives the practice, provider, request id and user, and no form
        /// opens.
        /// </summary>
        void HandleAppointmentRequest(string id, bool showDeleted)
        {
            if (!m_NextMDConfigured) return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            if (this.RestoreOpenedItemDialog(typeof(frmAppointmentRequest), id)) return;

            else
            {
                bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);

                if (bOpenItem)
                {
                    using (ServiceProvider context = CreateContext())
                    {


                        // When the JALNOTIA proxy is configured, the request is passed to it and the
                        // appointment form is not shown.
                        if (m_JALNOTIAProxy.IsConfigured)
                        {
                            m_JALNOTIAProxy.HandleEvaluation(m_Session.CurrentPracticeEmrId,
                                m_Session.CurrentEmrProviderId, id, m_Session.CurrentUserId);
                        }
                        else
                        {
                            frmAppointmentRequest f = context.CreateInstance<frmAppointmentRequest>();
                            if (f != null)
                            {
                                // The form works from a queue, and this call adds just the
                                // requested id.
                                f.AppointmentQueue.Add(id);
                                f.ShowDeleted = showDeleted;

                                // Viewing deleted requests is always read-only, whatever the
                                // active-station check decided.
                                if (showDeleted)
                                    bReadOnlyMode = true;

                                if (bReadOnlyMode)
                                    f.SetReadOnlyDlg();

                                ShowForm(f);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs the active-station check and, when the proxy is configured, passes the request to
        /// it. No form is shown in either case, and no open-form lookup is done first.
        /// </summary>
        public void HandleEvaluationRequest(string id)
        {
            if (!m_NextMDConfigured) return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);

            if (bOpenItem)
            {

                using (ServiceProvider context = CreateContext())
                {
                    if (m_JALNOTIAProxy.IsConfigured)
                    {
                        m_JALNOTIAProxy.HandleEvaluation(m_Session.CurrentPracticeEmrId,
                            m_Session.CurrentEmrProviderId, id, m_Session.CurrentUserId);
                    }
                }
            }
               
        }

        
        #endregion

        #region Medication Renewals
        /// <summary>
        /// Opens a medication renewal request in normal mode.
        /// </summary>
        public void HandleMedRenewals(string id)
        {
            this.HandleMedRenewals(id, false);
        }

        public void HandleMedRenewalsDeleted(string id)
        {
            this.HandleMedRenewals(id, true);
        }

        /// <summary>
        /// Same flow as appointment requests: reuse an open form, consult active-station records,
        /// and force read-only for the deleted view.
        /// </summary>
        public void HandleMedRenewals(string id, bool showDeleted)
        {
            if (!m_NextMDConfigured) return;

            if (this.RestoreOpenedItemDialog(typeof(frmMedicationRenewal), id)) return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);

            if (bOpenItem)
            {

                using (ServiceProvider context = CreateContext())
                {
                    frmMedicationRenewal f = context.CreateInstance<frmMedicationRenewal>();
                    if (f != null)
                    {
                        f.RequestId = id;
                        f.ShowDeleted = showDeleted;

                        if (showDeleted)
                            bReadOnlyMode = true;

                        if (bReadOnlyMode)
                            f.SetReadOnlyDlg();

                        ShowForm(f);
                    }
                }
            }
        }
        #endregion

        #region Lock/Unlock
        /// <summary>
        /// Locks the portal account for the person id. The helper repeats the configured check.
        /// </summary>
        public void LockAccount(string id)
        {
            if (!m_NextMDConfigured) return;
            using (ServiceProvider context = CreateContext())
            {
                LockUnlockAccount(context, id, true);
            }
        }

        public void UnlockAccount(string id)
        {
            if (!m_NextMDConfigured) return;
            using (ServiceProvider context = CreateContext())
            {
                LockUnlockAccount(context, id, false);
            }
        }

        /// <summary>
        /// Queues a lock or unlock export message, updates the first enrollment and all grants for
        /// the person, and writes a note, all inside one transaction on the context's connection.
        /// The confirmation box appears only after the transaction block has ended. An id that
        /// matches no person throws ObjectNotFoundException before anything is written.
        /// </summary>
        private void LockUnlockAccount(ServiceProvider Context, string id, bool locked)
        {
            if (!m_NextMDConfigured) return;

            NGWebPersonCollection persons = new NGWebPersonCollection(Context.DB, id, false);
            
            if (persons.Count == 0)
                throw new ObjectNotFoundException(id);

            using (TransactionalBlock t = new TransactionalBlock(Context.DB))
            {
                NextMDExportMessage notify = new NextMDExportMessage();
                // The message type code is a fixed string chosen by the flag, and the payload is
                // the first person record serialized to XML.
                notify.Type = locked ? "LOCKACCT3" : "ULCKACCT3";
                notify.NXPracticeGUID = m_Session.CurrentPractice.Id;
                notify.Message = SerializationUtility.ToXml(persons[0]);
                notify.Save(Context.DB, m_Session.CurrentUser);

                // Audit failures are swallowed so they do not abort the transaction.
                try
                {
                    if (locked)
                    {
                        GalraNo.GaldaRel.Auditing.Audit.GetInstance().AcountLockedByPractice(persons[0].Id, persons[0].FullNameLastNameFirst);
                    }
                    else
                    {
                        GalraNo.GaldaRel.Auditing.Audit.GetInstance().AccountUnlockedByPractice(persons[0].Id, persons[0].FullNameLastNameFirst);
                    }
                }
                catch
                {
                }

                string ohText = locked ? "Account locked by practice" : "Account unlocked by practice";
                NGWebEnrollmentCollection enrollmentCollection = new NGWebEnrollmentCollection(Context.DB, persons[0].Id,
                    m_Session.CurrentPractice.Id);
                // Only the first enrollment for this person and practice is locked or unlocked,
                // and the note is added only when such an enrollment exists.
                if (enrollmentCollection.Count > 0)
                {
                    if (locked)
                    {
                        enrollmentCollection[0].LockEnrollment(Context.DB, m_Session.CurrentUser);
                    }
                    else
                    {
                        enrollmentCollection[0].UnlockEnrollment(Context.DB, m_Session.CurrentUser);
                    }

                    NextMDObjectNote note = new NextMDObjectNote(enrollmentCollection[0], m_Session.CurrentUser, ohText, NextMDObjectNoteTypes.Default);
                    note.Save(Context.DB, m_Session.CurrentUser);
                }


                // Each grant returned for the person in this practice is set to Locked, or back to
                // Normal, and then all of them are saved in one call.
                NGWebGrantsCollection grantCollection = new NGWebGrantsCollection(Context.DB, persons[0].Id, persons[0].Id,
                    m_Session.CurrentPractice.Id, true);
                foreach (NGWebGrant g in grantCollection)
                {
                    g.Status = locked ? NGWebGrant.StatusType.Locked : NGWebGrant.StatusType.Normal;
                }

                grantCollection.Save(Context.DB, m_Session.CurrentUser);
                t.Complete();
            }

            if (locked)
            {
                MessageBox.Show(string.Format(
                    "An account locked notification has been sent to {0} {1}.", persons[0].FirstName, persons[0].LastName),
                    "Patient Portal Account Lock Notfication Sent", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show(string.Format(
                        "An account unlock notification has been sent to {0} {1}.",
                        persons[0].FirstName, persons[0].LastName),
                        "Patient Portal Unlock Account Notfication Sent", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        #endregion

        #region Set Session
        /// <summary>
        /// Converts COM arguments with ToString, so a null argument throws NullReferenceException
        /// before the session is touched.
        /// </summary>
        [Obsolete("This methods is obsolete, please use the SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId) method instead")]
        public void SetSession(object emrUserId, object emrEnterpriseId, object emrPracticeId)
        {
            SetSession(emrUserId.ToString(), emrEnterpriseId.ToString(), emrPracticeId.ToString());
        }
        /// <summary>
        /// Reloads only the parts of the shared session whose ids changed, then re-reads
        /// preferences. A call with the same user, enterprise and practice as the last successful
        /// call returns at once. Error dialogs are suppressed while it runs, and the previous
        /// ShowGUI value is put back at the end. An inner failure clears m_NextMDConfigured, and an
        /// outer failure sets m_Session to null.
        /// </summary>
        [Obsolete("This methods is obsolete, please use the SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId) method instead")]
        public void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId)
        {
            bool old = true;
            try
            {
                if (m_LastUserId.Equals(emrUserId) && m_LastEnterpriseId.Equals(emrEnterpriseId) && m_LastPracticeId.Equals(emrPracticeId))
                {
                    return;
                }

                old = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;

                using (ServiceProvider context = CreateContext())
                {
                    try
                    {

                        m_Session = NextMDSessionGlobals.Instance;
                        // The enterprise is reloaded when missing or when its EMR id differs from
                        // the one passed in, and the first matching row is used.
                        if (m_Session.CurrentEnterprise == null)
                        {
                            NextMDEnterpriseCollection entCol = new NextMDEnterpriseCollection(context.DB, emrEnterpriseId);
                            m_Session.CurrentEnterprise = entCol[0];
                        }
                        else if (m_Session.CurrentEnterprise.EMRId != emrEnterpriseId)
                        {
                            NextMDEnterpriseCollection entCol = new NextMDEnterpriseCollection(context.DB, emrEnterpriseId);
                            m_Session.CurrentEnterprise = entCol[0];
                        }

                        // The practice is reloaded when missing or when its PracticeId differs
                        // from the one passed in.
                        if (m_Session.CurrentPractice == null)
                        {
                            m_Session.CurrentPractice = new NextMDPractice(context.DB, emrPracticeId);
                        }
                        else if (m_Session.CurrentPractice.PracticeId != emrPracticeId)
                        {
                            m_Session.CurrentPractice = new NextMDPractice(context.DB, emrPracticeId);
                        }

                        // A new or changed user triggers a reload, recomputes restrictions, and
                        // stamps the server time zone on the user.
                        if (m_Session.CurrentUser == null)
                        {
                            m_Session.CurrentUser = EmrUsersCollection.LoadUser(
                                  context.DB, emrUserId);
                            SetUserRestriction(context.DB);

                            GalraNo.Data.ServerDateTime svrDateTime = new GalraNo.Data.ServerDateTime();
                            m_Session.CurrentUser.TimeZone = svrDateTime.ReferenceId.ToString();
                        }

                        else if (m_Session.CurrentUser.Id != emrUserId)
                        {
                            m_Session.CurrentUser = EmrUsersCollection.LoadUser(
                                  context.DB, emrUserId);
                            SetUserRestriction(context.DB);
                            GalraNo.Data.ServerDateTime svrDateTime = new GalraNo.Data.ServerDateTime();
                            m_Session.CurrentUser.TimeZone = svrDateTime.ReferenceId.ToString();
                        }



                        // When the session has no system, the stored one is used. If the table is
                        // empty, a new record is created and saved with one fresh GUID string used
                        // as both Id and SystemId. Once a system is set, this method keeps it.
                        if (m_Session.CurrentSystem == null)
                        {
                            NextMDSystemCollection systemCol = new NextMDSystemCollection(context.DB);
                            if (systemCol.Count == 0)
                            {
                                string systemId = Guid.NewGuid().ToString("d");
                                m_Session.CurrentSystem = new NextMDSystem();
                                m_Session.CurrentSystem.Id = systemId;
                                m_Session.CurrentSystem.Name = "GalraNo";
                                m_Session.CurrentSystem.SystemId = systemId;
                                m_Session.CurrentSystem.SystemType = "GalraNo";
                                m_Session.CurrentSystem.CreatedBy = m_Session.CurrentUser.Id;
                                m_Session.CurrentSystem.CreateTimeStamp = DateTime.Now;
                                m_Session.CurrentSystem.Save(context.DB, m_Session.CurrentUser);
                            }
                            else
                            {
                                m_Session.CurrentSystem = systemCol[0];
                            }

                            GalraNo.Data.ServerDateTime svrDateTime = new GalraNo.Data.ServerDateTime();
                            m_Session.CurrentSystem.TimeZone = svrDateTime.ReferenceId.ToString();
                        }

                        // Preferences are re-read on every call that is not skipped, even when
                        // only one id changed.
                        QueryEmrPreferences(context.DB);

                        // The last-seen ids are stored only after every step succeeded, so a
                        // failed call is repeated in full next time.
                        m_LastUserId = emrUserId;
                        m_LastPracticeId = emrPracticeId;
                        m_LastEnterpriseId = emrEnterpriseId;
                    }
                    catch (Exception)
                    {
                        m_NextMDConfigured = false;
                    }
                }
            }
            catch (Exception)
            {
                m_Session = null;
            }

            ExceptionHandler.ShowGUI = old;
        }

        /// <summary>
        /// Runs the three-argument load first, then location and provider. When a location or
        /// provider id has no database match, a bare object holding just that id is used, so after
        /// a successful call neither is null. Any failure sets m_Session to null and clears
        /// m_NextMDConfigured.
        /// </summary>
        public void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId)
        {
            try
            {
                if (m_LastUserId.Equals(emrUserId) && m_LastEnterpriseId.Equals(emrEnterpriseId) && m_LastPracticeId.Equals(emrPracticeId) &&
                m_LastLocation.Equals(emrLocationId) && m_LastProvider.Equals(emrProviderId))
                {
                    return;
                }

                //Set user, prac and enterprise
                ((INextMDServices)this).SetSession(emrUserId, emrEnterpriseId, emrPracticeId);

                // The inner call sets m_Session to null on failure, which skips the location and
                // provider step.
                if (m_Session != null)
                {
                    using (ServiceProvider context = CreateContext())
                    {

                        if (m_Session.CurrentLocation == null)
                        {
                            NextMDLocationCollection locCol = new NextMDLocationCollection(context.DB, emrLocationId);
                            if (locCol.Count == 0)
                            {
                                NextMDLocation location = new NextMDLocation();
                                location.Id = emrLocationId;
                                m_Session.CurrentLocation = location;
                            }
                            else
                            {
                                m_Session.CurrentLocation = locCol[0];
                            }
                        }
                        else if (m_Session.CurrentLocation.LocationID != emrLocationId)
                        {
                            NextMDLocationCollection locCol = new NextMDLocationCollection(context.DB, emrLocationId);
                            if (locCol.Count == 0)
                            {
                                NextMDLocation location = new NextMDLocation();
                                location.Id = emrLocationId;
                                m_Session.CurrentLocation = location;
                            }
                            else
                            {
                                m_Session.CurrentLocation = locCol[0];
                            }
                        }

                        if (m_Session.CurrentProvider == null)
                        {
                            // Providers are looked up within the current practice, which the inner
                            // call has just loaded.
                            NextMDProvidersCollection docCol = new NextMDProvidersCollection(context.DB, m_Session.CurrentPractice, emrProviderId);
                            if (docCol.Count == 0)
                            {
                                NextMDProvider provider = new NextMDProvider();
                                provider.Id = emrProviderId;
                                m_Session.CurrentProvider = provider;
                            }
                            else
                            {
                                m_Session.CurrentProvider = docCol[0];
                            }
                        }
                        else if (m_Session.CurrentProvider.Id != emrProviderId)
                        {
                            NextMDProvidersCollection docCol = new NextMDProvidersCollection(context.DB, m_Session.CurrentPractice, emrProviderId);
                            if (docCol.Count == 0)
                            {
                                NextMDProvider provider = new NextMDProvider();
                                provider.Id = emrProviderId;
                                m_Session.CurrentProvider = provider;
                            }
                            else
                            {
                                m_Session.CurrentProvider = docCol[0];
                            }
                        }
                        // Location and provider are remembered only here, so the early return
                        // above needs all five values to match.
                        m_LastLocation = emrLocationId;
                        m_LastProvider = emrProviderId;
                    }
                }
            }
            catch (Exception)
            {
                m_Session = null;
                m_NextMDConfigured = false;
            }
        }

        /// <summary>
        /// Resets the session to unrestricted with a count of 0, then asks the
        /// ngweb_get_userpat_pref procedure for the user's restricted count and list type code.
        /// Codes are upper-cased before matching, and unknown codes fall back to NonRestricted; for
        /// example "ea" becomes ExcludededAll. Any failure is rethrown to the caller, leaving the
        /// reset values in place.
        /// </summary>
        private void SetUserRestriction(DataConn cdb)
        {
            m_Session.CurrentUserRestrictedCount = 0;
            m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.NonRestricted;

            try
            {
                List<SmartParam> queryParamList = new List<SmartParam>();
                SmartParam paramEnterprise = new SmartParam("pi_EnterpriseID", m_Session.CurrentEnterpriseEmrId);
                SmartParam paramPractice = new SmartParam("pi_PracticeID", m_Session.CurrentPracticeEmrId);
                // The user id must be numeric text, because Convert.ToInt32 throws otherwise.
                SmartParam paramUser = new SmartParam("pi_UserID", Convert.ToInt32(m_Session.CurrentUserId));
                SmartParam paramOut = new SmartParam("po_Count", DBCommand.DbDataTypes.DBINT, ParameterDirection.Output);
                SmartParam paramType = new SmartParam("po_ListType", typeof(string), ParameterDirection.Output);

                queryParamList.Add(paramEnterprise);
                queryParamList.Add(paramPractice);
                queryParamList.Add(paramUser);
                queryParamList.Add(paramOut);
                queryParamList.Add(paramType);

                cdb.ExecuteStoredProcedure("ngweb_get_userpat_pref", queryParamList.ToArray());
                // Both outputs are read through ToString, so a null output value throws and is
                // rethrown by the catch below.
                m_Session.CurrentUserRestrictedCount = Convert.ToInt32(paramOut.Value.ToString());

                switch (paramType.Value.ToString().ToUpper())
                {
                    case "IA": //IncludedAll
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.IncludedAll;
                        break;
                    case "EA": //ExcludededAll
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.ExcludededAll;
                        break;
                    case "IE": //IncludedEmergency
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.IncludedEmergency;
                        break;
                    case "EE": //ExcludedEmergency
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.ExcludedEmergency;
                        break;
                    case "BA": //BlockedAppt
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.BlockedAppt;
                        break;
                    case "BE": //BlockedEmergency
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.IncludedEmergency;
                        break;
                    case "NA": //NonRestricted
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.NonRestricted;
                        break;
                    default:
                        m_Session.CurrentUserRestrictionType = NextMDSessionGlobals.UserRestrictionType.NonRestricted;
                        break;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns false at once when ApplyItemsRestrictionFlag is off. Otherwise it reads the
        /// restriction indicator for this user, patient, practice and enterprise, puts it on a
        /// temporary patient object, and lets the session decide. Query errors are shown with the
        /// GUI forced on and treated as not restricted.
        /// </summary>
        private bool IsPatientRestricted(string patientId)
        {
            if (!m_Session.ApplyItemsRestrictionFlag)
                return false;

            // Parameterised query. The patient id goes through SmartParamNextMDGuid, while the
            // user, practice and enterprise ids are plain parameters.
            string sQuery = "select restricted_ind from ngweb_vw_userpatlist where user_id = @user_id and person_id = @person_id and practice_id = @practice_id and enterprise_id = @enterprise_id";
            
            
            string restrictionInd = string.Empty;
            try
            {
                using (ServiceProvider context = CreateContext())
                {
                     restrictionInd  = context.DB.ExecuteSmartValue(sQuery, new SmartParam("@user_id", m_Session.CurrentUserId), new SmartParamNextMDGuid("@person_id", patientId, context.DB), new SmartParam("@practice_id", m_Session.CurrentPracticeEmrId), new SmartParam("@enterprise_id", m_Session.CurrentEnterpriseEmrId)).GetString();

                    NextMDPatient pat = new NextMDPatient();
                    pat.Id = patientId;
                    pat.RestrictionIndicator = restrictionInd;
                    return m_Session.IsRestrictedItem(pat);
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
                return false;
            }
        }

        /// <summary>
        /// Same query as IsPatientRestricted, but it returns the raw indicator text. It returns an
        /// empty string when restrictions are off or the query fails.
        /// </summary>
        public string PatientRestrictionInd(string patientId)
        {
            if (!m_Session.ApplyItemsRestrictionFlag)
                return string.Empty;

            string sQuery = "select restricted_ind from ngweb_vw_userpatlist where user_id = @user_id and person_id = @person_id and practice_id = @practice_id and enterprise_id = @enterprise_id";
            string restrictionInd = string.Empty;
            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    restrictionInd = context.DB.ExecuteSmartValue(sQuery, new SmartParam("@user_id", m_Session.CurrentUserId), new SmartParamNextMDGuid("@person_id", patientId, context.DB), new SmartParam("@practice_id", m_Session.CurrentPracticeEmrId), new SmartParam("@enterprise_id", m_Session.CurrentEnterpriseEmrId)).GetString();
                }

                return restrictionInd;

            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
                return string.Empty;
            }
        }


        #endregion

        #region ImhFormSendToPatient
        /// <summary>
        /// With an empty patient or form id -1, opens the send form for the user to finish.
        /// Otherwise it builds a questionnaire state directly and saves and exports it in one
        /// transaction, with no dialog. For example, patient "p1" with form 12 creates a state
        /// whose complaint is the name loaded for form 12.
        /// </summary>
        public void SendImhForm(string patient, int imhFormId)
        {
            if (!m_NextMDConfigured) return;

            
            using (ServiceProvider context = CreateContext())
            {
                if (string.IsNullOrEmpty(patient) || imhFormId == -1)
                {
                        frmIMHSendToPatient f = context.CreateInstance<frmIMHSendToPatient>();
                        if (f != null)
                        {
                            f.Patient = patient;
                            // The form is preselected only when a real id was given, that is, not
                            // -1.
                            if (imhFormId != -1)
                                f.SelectedFormId = imhFormId;
                            f.PreventPatientSelection = true;
                            ShowForm(f);
                        }
                }
                else
                {
                    NGWebIMHComplaints complaints = new NGWebIMHComplaints(context.DB, imhFormId.ToString());
                    NGWebQuestionnaireState state = new NGWebQuestionnaireState();
                    state.NXPatientID = patient;

                    state.Complaint = complaints.Name;
                    // Each call gets a fresh GUID, so repeating it creates another state rather
                    // than updating one.
                    state.Id = Guid.NewGuid().ToString();
                    state.NXPracticeID = context.Session.CurrentPractice.Id;
                    state.PracticeID = context.Session.CurrentPracticeEmrId;
                    state.LocationId = context.Session.CurrentEmrLocationId;
                    state.ProviderId = context.Session.CurrentEmrProviderId;

                    // Save and Export share one transactional block that completes only after both
                    // return.
                    using (TransactionalBlock t = new TransactionalBlock(context.DB))
                    {
                        state.Save(context.DB, m_Session.CurrentUser);
                        state.Export(context.DB, m_Session.CurrentUser);
                        t.Complete();
                    }
                }
            }
        }

        #endregion

        #region Send Document

        #region Document from document tree
        /// <summary>
        /// Requires configuration and an enrolled patient, and shows a warning box when not
        /// enrolled. The form receives this service and, when ids are given, a preset document list
        /// before the patient is set up. A null or empty array leaves the list untouched.
        /// </summary>
        public void SendDocument(string patientId, string[] docIds)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                    f.Services = this;

                    if (docIds != null && docIds.Length > 0)
                    {
                        f.SetupDocList(docIds);
                    }

                    f.SetupForm(patientId);
                    ShowForm(f);
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }

        /// <summary>
        /// Requires configuration and an enrolled patient. A valid document is exported at once
        /// with an empty comment string and followed by a success box. A blank id opens the
        /// document picker instead.
        /// </summary>
        public void SendDocumentWithComments(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            // For example, "-1" is blanked and leads to the picker, while "42" goes on to
            // validation and export of document 42. Non-numeric ids are kept as they are.
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {

                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        if (f != null)
                        {
                            f.SetupForm(patientId);
                            ShowForm(f);
                        }
                    }
                    else
                    {
                        // The document must belong to this patient. Otherwise the user is told and
                        // nothing is exported.
                        if (!EMRPatientDocument.IsValidPatientDocument(context.DB, patientId, docId))
                        {
                            MessageBox.Show("This operation cannot be performed because invalid file provided.\r\n " +
                                "Please try again or contact the administrator.",
                                "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            return;
                        }

                        EMRPatientDocumentCollection documentList = new EMRPatientDocumentCollection(context.DB, docId);
                        EmrPerson exportedByPerson = new EmrPerson();
                        exportedByPerson.Id = patientId;

                        // Exported with the patient as exportedByPerson. The confirmation shows
                        // the description of the first matching document.
                        DocmentManager.ExportDocument(DocumentManagerType.Document, docId,
                            m_Session.CurrentPractice, m_Session.CurrentUser, exportedByPerson, string.Empty);

                        MessageBox.Show(string.Format("Document : {0} was successfully exported to Patient Portal", documentList[0].Description),
                            "Patient Portal Document Export");
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
        #endregion
        #region Document from image tree
        /// <summary>
        /// Shows the recorded portal actions for one document and patient in a modal form. A "-1"
        /// id is blanked before the lookup.
        /// </summary>
        public void LoadNxDocumentHistory(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    using (frmDocumentHistory frmDocumentHistory = context.CreateInstance<frmDocumentHistory>())
                    {

                        NextMDDocumentActionCollection documentActions = new NextMDDocumentActionCollection(context.DB, docId,patientId);

                        
                        if (documentActions != null)
                        {
                            using (frmDocumentHistory)
                            {
                                frmDocumentHistory.SetDocActions = documentActions;
                                WinFormsUtility.ShowFormModal(frmDocumentHistory);
                            }
                        }
                    }
                }                
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
       #endregion

        /// <summary>
        /// Writes one audit row for a cancelled send or a successful CCD send. The note reads as
        /// the user name, a tilde, and the action text, for example "Admin~ Cancelled document send
        /// for" followed by the patient name. Other log types are saved without a note, and every
        /// failure is swallowed.
        /// </summary>
        private void AddAuditRecord(
            ClientDatabaseConnection cdb, string patientId, string docId, string patientName, string logType)
        {
            try
            {
                AuditMessage item = new AuditMessage();
                item.Id = Guid.NewGuid().ToString();
                item.CreatedBy = m_Session.CurrentUserId;
                item.DocumentId = docId;
                // The patient id fills both the proxy and the person fields of the audit row.
                item.ProxyId = patientId;
                item.PersonId = patientId;
                item.AuditEventTimestamp = DateTime.UtcNow;
                item.LogTypeId = logType;
                item.NxPracticeId = m_Session.CurrentPractice.Id;

                switch (logType)
                {
                    case LogTypes.SEND_DOCUMENT_CANCEL:
                        {
                            item.NoteValue = string.Format(
                                "{0}~",
                                m_Session.CurrentUser.Name
                                ) + " Cancelled document send for " + patientName;
                            break;
                        }
                    case LogTypes.SEND_CCD_DOCUMENT_SUCCESS:
                        {
                            item.NoteValue = string.Format(
                               "{0}~",
                               m_Session.CurrentUser.Name
                               ) + " Sent CCD document for " + patientName;
                            break;
                        }
                }

                item.Save(cdb, m_Session.CurrentUser);
            }
            catch { }
        }
        #endregion

        #region Document from ICS image tree
        /// <summary>
        /// Shows a comments form for one image and then exports the image with those comments.
        /// Cancelling records a cancel audit entry instead. If the image has annotations, the user
        /// is asked whether to include them. A blank or "-1" id opens the picker.
        /// </summary>
        public void SendICSImage(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

             /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        if (f != null)
                        {
                            f.SetupForm(patientId);
                            ShowForm(f);
                        }
                    }
                    else
                    {
                        using (frmAddCommentsToDocumentExport commentsForm = context.CreateInstance<frmAddCommentsToDocumentExport>())
                        {
                            if (commentsForm == null)
                                return;

                            NextMDPatient person = new NextMDPatient(context.DB, patientId);
                            commentsForm.Patient = person;

                            WinFormsUtility.ShowFormModal(commentsForm);

                            if (commentsForm == null)
                                return;

                            if (!commentsForm.CancelFlag)
                            {
                                // The first image matching the id is exported. The prompt can only
                                // switch annotations on.
                                EMRImageCollection imageCollection = new EMRImageCollection(context.DB, docId);
                                EmrPerson exportedByPerson = new EmrPerson();
                                exportedByPerson.Id = patientId;

                                if (GalraNo.NextMD.Data.ImageAnnotationData.EHRImgHasAnnotations(context.DB, docId))
                                    if (System.Windows.Forms.MessageBox.Show("Do you want to send annotations with the image?", "Send Annotations?", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                                        imageCollection[0].ShowAnnotation = true;



                                DocmentManager.ExportDocument(DocumentManagerType.ICSImage, 
                                    imageCollection[0], m_Session.CurrentPractice, m_Session.CurrentUser, exportedByPerson, commentsForm.Comments);

                                MessageBox.Show(string.Format("Image File : {0} was successfully exported to Patient Portal", imageCollection[0].Description),
                                    "Patient Portal Document Export");
                            }
                            else
                            {
                                AddAuditRecord(context.DB, patientId, docId, person.BuildNameString(), LogTypes.SEND_DOCUMENT_CANCEL);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }

        /// <summary>
        /// Sends one image through ICSImageManager with audit, then records a document action that
        /// carries the comments. Returns true after the picker branch or a successful send. Returns
        /// false when cancelled, when the image is not found, when the patient is not enrolled,
        /// when unconfigured, or on error.
        /// </summary>
        public bool SendICSImageDocument(string patientId, string docId, bool sendAnnotations, bool isImagePreviewed)
        {
            if (!m_NextMDConfigured)
                return false;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {
                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        if (f != null)
                        {
                            f.SetupForm(patientId);
                            ShowForm(f);
                        }
                    }
                    else
                    {
                        using (frmAddCommentsToDocumentExport commentsForm = context.CreateInstance<frmAddCommentsToDocumentExport>())
                        {
                            if (commentsForm == null)
                                return false;

                            NextMDPatient person = new NextMDPatient(context.DB, patientId);
                            commentsForm.Patient = person;

                            WinFormsUtility.ShowFormModal(commentsForm);

                            if (commentsForm == null)
                                return false;

                            if (!commentsForm.CancelFlag)
                            {
                                ICSImageManager manager = new ICSImageManager(context.Session);

                                
                                IICSImage imageItem =
                                    manager.FetchSingleICSImageDocument(patientId, docId);

                                if (imageItem != null)
                                {
                                    // The item is flagged as selected and given the caller's
                                    // annotation choice, then sent as a one-element array.
                                    imageItem.IsSelected = true;
                                    imageItem.SendAnnotations = sendAnnotations;
                                    manager.SendWithAudit(new IICSImage[]{ imageItem }, commentsForm.Comments, context.Session.CurrentEnterpriseEmrId,
                                    context.Session.CurrentPracticeEmrId, isImagePreviewed);

                                    // A failure saving the action record is reported but does not
                                    // change the true result.
                                    try
                                    {

                                        NextMDDocumentAction ndAction = new NextMDDocumentAction(imageItem.DocumentId, imageItem.Id,
                                            imageItem.PersonId, commentsForm.Comments, imageItem.Name );
                                        ndAction.Save(context.DB, context.Session.CurrentUser);

                                    }
                                    catch (Exception e)
                                    {
                                        ExceptionHandler.HandleException(e);
                                        }

                                    MessageBox.Show(string.Format("Image File : {0} was successfully exported to Patient Portal",
                                        imageItem.Name), "Patient Portal Document Export");

                                    return true;

                                }
                                else
                                {
                                    return false;
                                }
                            }
                            else
                            {
                                AddAuditRecord(context.DB, patientId, docId, person.BuildNameString(), LogTypes.SEND_DOCUMENT_CANCEL);
                                return false;
                            }
                        }
                    }
                }

                return true;
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;

                return false;
            }
        }

        /// <summary>
        /// Shows a warning and returns false for a patient who is not enrolled, so false does not
        /// by itself mean the document was never sent.
        /// </summary>
        public bool IsDocumentSentToPatientPortal(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return false;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    NextMDDocumentAction ndAction = new NextMDDocumentAction();
                    return ndAction.IsDocumentSentToPatientPortal(context.DB, docId, patientId);
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;

                return false;
            }
        }

        /// <summary>
        /// Returns false, after the same warning, for a patient who is not enrolled, as well as for
        /// an unread document or an error.
        /// </summary>
        public bool IsDocumentRead(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return false;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    NextMDDocumentAction ndAction = new NextMDDocumentAction();
                    return ndAction.IsDocumentRead(context.DB, docId, patientId);
                    
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;

                return false;
            }
        }

        /// <summary>
        /// Recalls one sent image. It first checks whether the patient has read the image, passes
        /// that and isRefiled to RecallWithAudit, and then logs a document action whose comment
        /// begins with m_RecallICSComment. A blank or "-1" id opens the send form and returns true.
        /// </summary>
        public bool RecallDocument(string patientId, string docId, bool isRefiled)
        {
            if (!m_NextMDConfigured)
                return false;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        if (f != null)
                        {
                            f.SetupForm(patientId);
                            ShowForm(f);
                        }
                    }
                    else
                    {
                        ICSImageManager manager = new ICSImageManager(context.Session);
                        IICSImage imageItem =
                            manager.FetchSingleICSImageDocument(patientId, docId);

                        if (imageItem != null)
                        {
                        bool isDocRead = false;
                        // IsDocumentRead repeats the configuration and enrollment checks. Both
                        // have already passed here, so it only queries the read state.
                        isDocRead = this.IsDocumentRead(patientId, docId);

                            imageItem.IsSelected = true;
                            manager.RecallWithAudit(imageItem, string.Empty, context.Session.CurrentEnterpriseEmrId,
                                context.Session.CurrentPracticeEmrId, isDocRead, isRefiled);


                            try
                            {

                                NextMDDocumentAction ndAction = new NextMDDocumentAction(imageItem.DocumentId, imageItem.Id,
                                    imageItem.PersonId, m_RecallICSComment + string.Empty, imageItem.Name);
                                
                                ndAction.Save(context.DB, context.Session.CurrentUser);
                            }
                            catch (Exception e)
                            {
                                ExceptionHandler.HandleException(e);
                            }

                            return true;

                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;

                return false;
            }

            return true;
        }

        /// <summary>
        /// Same comment-then-export flow as SendDocument(string, string), using the crystal report
        /// type and the description of the first matching report.
        /// </summary>
        public void SendEMRCrystalReport(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        f.Services = this;
                        f.SetupForm(patientId);
                        ShowForm(f);
                    }
                    else
                    {
                        using (frmAddCommentsToDocumentExport commentsForm = context.CreateInstance<frmAddCommentsToDocumentExport>())
                        {
                            if (commentsForm == null)
                                return;

                            NextMDPatient person = new NextMDPatient(context.DB, patientId);
                            commentsForm.Patient = person;

                            WinFormsUtility.ShowFormModal(commentsForm);

                            if (commentsForm == null)
                                return;

                            if (!commentsForm.CancelFlag)
                            {
                                EMRCrystalReportCollection reportList = new EMRCrystalReportCollection(context.DB, docId);
                                EmrPerson exportedByPerson = new EmrPerson();
                                exportedByPerson.Id = patientId;

                                DocmentManager.ExportDocument(DocumentManagerType.CrystalReport, docId,
                                    m_Session.CurrentPractice, m_Session.CurrentUser, exportedByPerson, commentsForm.Comments);

                                MessageBox.Show(string.Format("Crystal Report : {0} was successfully exported to Patient Portal", reportList[0].Description),
                                    "Patient Portal Document Export");
                            }
                            else
                            {
                                AddAuditRecord(context.DB, patientId, docId, person.BuildNameString(), LogTypes.SEND_DOCUMENT_CANCEL);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
        #endregion

        #region Send Lab Result
        /// <summary>
        /// Exports a lab result file from disk with the given comments. It does not test
        /// m_NextMDConfigured itself, but IsEnrolled returns false when the service is
        /// unconfigured, so the not-enrolled box appears in that case too.
        /// </summary>
        public void SendLabResult(string patientId, string path, string comments)
        {
            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            // File.Exists returns false for null, empty or inaccessible paths, and each of these
            // is reported as an invalid file.
            if (!File.Exists(path))
            {
                MessageBox.Show("This operation cannot be performed because invalid file provided.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    NextMDPatient person = new NextMDPatient(context.DB, patientId);

                    DocmentManager.ExportDocuments(new string[] { path }, m_Session.CurrentPractice,
                        m_Session.CurrentUser, person, comments);
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
        #endregion

        #region Send Document
        /// <summary>
        /// Checks that the document belongs to the patient before showing the comments form. It
        /// then exports with the entered comments, or writes a cancel audit entry if the user
        /// cancelled.
        /// </summary>
        public void SendDocument(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

             /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        f.Services = this;
                        f.SetupForm(patientId);
                        ShowForm(f);
                    }
                    else
                    {
                        if (!EMRPatientDocument.IsValidPatientDocument(context.DB, patientId, docId))
                        {
                            MessageBox.Show("This operation cannot be performed because invalid file provided.\r\n " +
                                "Please try again or contact the administrator.",
                                "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            return;
                        }

                        using (frmAddCommentsToDocumentExport commentsForm = context.CreateInstance<frmAddCommentsToDocumentExport>())
                        {
                            if (commentsForm == null)
                                return;

                            EMRPatientDocumentCollection documentList = new EMRPatientDocumentCollection(context.DB, docId);
                            NextMDPatient person = new NextMDPatient(context.DB, patientId);
                            commentsForm.Patient = person;

                            WinFormsUtility.ShowFormModal(commentsForm);

                            if (commentsForm == null)
                                return;

                            if (!commentsForm.CancelFlag)
                            {
                                EmrPerson exportedByPerson = new EmrPerson();
                                exportedByPerson.Id = patientId;

                                DocmentManager.ExportDocument(DocumentManagerType.Document, docId,
                                    m_Session.CurrentPractice, m_Session.CurrentUser, exportedByPerson, commentsForm.Comments);

                                MessageBox.Show(string.Format("Document : {0} was successfully exported to Patient Portal", documentList[0].Description),
                                    "Patient Portal Document Export");
                            }
                            else
                            {
                                AddAuditRecord(context.DB, patientId, docId, person.BuildNameString(), LogTypes.SEND_DOCUMENT_CANCEL);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
        #endregion

        /// <summary>
        /// Patient education items follow the same flow as documents but without the
        /// patient-document validity check.
        /// </summary>
        public void SendPatientEducation(string patientId, string docId)
        {
            if (!m_NextMDConfigured)
                return;

            if (!IsEnrolled(patientId))
            {
                MessageBox.Show("This operation cannot be performed because this patient is not enrolled in Patient Portal.",
                    "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            /*if document id is '-1' then it means that this method has been called from
             * ePrescribe. Cannot fault ePrescribe for this as Clinical Connect will be
             * the only software to use this.
            */
            int temp;
            if (int.TryParse(docId, out temp) && temp == -1)
            {
                docId = string.Empty;
            }

            try
            {
                using (ServiceProvider context = CreateContext())
                {
                    if (string.IsNullOrEmpty(docId) || string.IsNullOrEmpty(docId))
                    {

                        frmSendPatientDoc f = context.CreateInstance<frmSendPatientDoc>();
                        f.Services = this;
                        f.SetupForm(patientId);
                        ShowForm(f);
                    }
                    else
                    {
                        using (frmAddCommentsToDocumentExport commentsForm = context.CreateInstance<frmAddCommentsToDocumentExport>())
                        {
                            if (commentsForm == null)
                                return;

                            PatientEducationCollection documentList = new PatientEducationCollection(context.DB, docId);
                            NextMDPatient person = new NextMDPatient(context.DB, patientId);
                            commentsForm.Patient = person;

                            WinFormsUtility.ShowFormModal(commentsForm);

                            if (commentsForm == null)
                                return;

                            if (!commentsForm.CancelFlag)
                            {
                                EmrPerson exportedByPerson = new EmrPerson();
                                exportedByPerson.Id = patientId;

                                DocmentManager.ExportDocument(DocumentManagerType.PatientEducation, docId,
                                    m_Session.CurrentPractice, m_Session.CurrentUser, exportedByPerson, commentsForm.Comments);

                                MessageBox.Show(string.Format("Patient education : {0} was successfully exported to Patient Portal", documentList[0].Description),
                                    "Patient Portal Document Export");
                            }
                            else
                            {
                                AddAuditRecord(context.DB, patientId, docId, person.BuildNameString(), LogTypes.SEND_DOCUMENT_CANCEL);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = b;
            }
        }
        #endregion

        #region Medication Request

        /// <summary>
        /// Opens the medication request list through ShowForm, with a back reference to this
        /// object.
        /// </summary>
        public void ShowMedicationRequestList()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                frmMedicationRenewalList f = context.CreateInstance<frmMedicationRenewalList>();
                f.NextMDServices = this;
                ShowForm(f);
            }
        }

        /// <summary>
        /// Uses the person id as the item key for both the open-form lookup and the active-station
        /// records.
        /// </summary>
        public void HandleMedicationRequest(string personId, string emrPracticeId)
        {
            if (!m_NextMDConfigured) return;

            bool bOpenItem = true;
            bool bReadOnlyMode = false;

            if (this.RestoreOpenedItemDialog(typeof(frmMedicationRenewal), personId)) return;

            else
            {
                bOpenItem = this.CheckActiveStation(personId, out bReadOnlyMode);

                if (bOpenItem)
                {
                    using (ServiceProvider context = CreateContext())
                    {
                        frmMedicationRenewal f = context.CreateInstance<frmMedicationRenewal>();
                        f.PersonId = personId;

                        if (bReadOnlyMode)
                            f.SetReadOnlyDlg();

                        ShowForm(f);
                    }
                }
            }
        }

        #endregion

        #region BrowseForPatients

        /// <summary>
        /// Runs a manual person lookup prefilled with the given criteria, on behalf of the
        /// session's enterprise, practice and user. Any of the four OK statuses loads the chosen
        /// person's patient collection. Other statuses give null.
        /// </summary>
        public NextMDPatientCollection BrowseForPersons(string LastName, string FirstName,
            string MiddleName, string City, string AddressLine1, string State, string Zip,
            string Sex, string BirthDate)
        {
            if (!m_NextMDConfigured)
                return null;

            NextMDPatientCollection patientCollection = null;
            INGCPersonLookup lookup = ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
            using (new ComObjectScope(lookup))
            {
                lookup.Clear();
                lookup.SourceApp = SourceApps.Portal;
 
                lookup.Mode = SearchModes.Manual; 

                // specify who is performing this search
                lookup.EnterpriseID = m_Session.CurrentEnterpriseEmrId;
                lookup.PracticeID = m_Session.CurrentPracticeEmrId;
                // The user id goes through ToString and Convert.ToInt32, so it must be numeric
                // text.
                lookup.User = Convert.ToInt32(m_Session.CurrentUserId.ToString());

                lookup.LastName = LastName;
                lookup.FirstName = FirstName;
                lookup.MiddleName = MiddleName;
                lookup.City = City;
                lookup.AddressLine1 = AddressLine1;
                lookup.State = State;
                lookup.Zip = Zip;
                lookup.Sex = Sex;
                lookup.BirthDate = BirthDate;
                        
                lookup.Go();

                switch (lookup.LookupStatus)
                {
                    case LookupSearchStatuses.Ok:
                    case LookupSearchStatuses.OkWithCreation:
                    case LookupSearchStatuses.OkMultiSelect:
                    case LookupSearchStatuses.OkPartial:
                        {
                            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                            {
                                try
                                {
                                    // ObjectNotFoundException is shown with the GUI forced on and
                                    // turns into null. Other exceptions propagate to the caller.
                                    patientCollection = new NextMDPatientCollection(db, lookup.Person.PersonID);
                                }
                                catch (ObjectNotFoundException e)
                                {
                                    ExceptionHandler.ShowGUI = true;
                                    ExceptionHandler.HandleException(e);
                                    patientCollection = null;
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }               
            }

            return patientCollection;

        }


        /// <summary>
        /// Search-only lookup in Direct mode that does not allow adding or modifying records. The
        /// flag picks the enrollment filter "B,F" with patients only, or "N" with any person.
        /// </summary>
        public NextMDPatient BrowseForPatient(bool showNextMDEnrolledOnly)
        {
            if (!m_NextMDConfigured)
                return null;

            NextMDPatient patient = null;
            INGCPersonLookup lookup = ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
            using (new ComObjectScope(lookup))
            {
                lookup.Clear();
                lookup.SearchOnly = true;
                lookup.SourceApp = SourceApps.Portal;
                if (showNextMDEnrolledOnly)
                {
                    lookup.EnrollStatus = "B,F";
                    lookup.ReturnPatientsOnly = true;
                    lookup.Mode = SearchModes.Direct;
                }
                else
                {
                    lookup.Mode = SearchModes.Direct;
                    lookup.EnrollStatus = "N";
                    lookup.ReturnPatientsOnly =false;
                }

                lookup.EnterpriseID = m_Session.CurrentEnterpriseEmrId;
                lookup.PracticeID = m_Session.CurrentPracticeEmrId;
                lookup.User = Convert.ToInt32(m_Session.CurrentUserId.ToString());
                lookup.AddModifyPatient = false;
                lookup.AddModifyPerson = false;
                lookup.HideArrow = true;
                

                lookup.Go();

                switch (lookup.LookupStatus)
                {
                    case LookupSearchStatuses.Ok:
                    case LookupSearchStatuses.OkWithCreation:
                    case LookupSearchStatuses.OkMultiSelect:
                    case LookupSearchStatuses.OkPartial:
                        {
                            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                            {
                                try
                                {
                                    // The person chosen in the lookup is loaded as a portal
                                    // patient. A missing record is reported and yields null.
                                    patient = new NextMDPatient(db, lookup.Person.PersonID);
                                }
                                catch (ObjectNotFoundException e)
                                {
                                    ExceptionHandler.ShowGUI = true;
                                    ExceptionHandler.HandleException(e);
                                    patient = null;
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }
            }


            return patient;
        }

        /// <summary>
        /// Search-only lookup that returns a patient collection. With multi-select, the
        /// comma-separated SearchResultPersonIDs text is split into an id list; for example "a,b"
        /// gives two ids.
        /// </summary>
        public NextMDPatientCollection BrowseForPatient(bool showNextMDEnrolledOnly, bool AllowMultiSelect)
        {
            if (!m_NextMDConfigured)
                return null;

            NextMDPatientCollection patientCol = null;
            INGCPersonLookup lookup = ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
            using (new ComObjectScope(lookup))
            {
                lookup.Clear();

                if (AllowMultiSelect)
                {
                    lookup.Mode = (SearchModes)((int)SearchModes.Multiple + (int)SearchModes.Direct);
                }
                else
                {
                    lookup.Mode = SearchModes.Direct;
                }
                lookup.SearchOnly = true;
                lookup.SourceApp = SourceApps.Portal;
                if (showNextMDEnrolledOnly)
                {
                    lookup.EnrollStatus = "B,F";
                }
                lookup.Mode = SearchModes.Manual;
                lookup.ReturnPatientsOnly = false;

                lookup.EnterpriseID = m_Session.CurrentEnterpriseEmrId;
                lookup.PracticeID = m_Session.CurrentPracticeEmrId;
                lookup.User = Convert.ToInt32(m_Session.CurrentUserId.ToString());
                lookup.AddModifyPatient = false;
                lookup.AddModifyPerson = false;
                lookup.HideArrow = true;


                lookup.Go();

                switch (lookup.LookupStatus)
                {
                    case LookupSearchStatuses.Ok:
                    case LookupSearchStatuses.OkWithCreation:
                    case LookupSearchStatuses.OkMultiSelect:
                    case LookupSearchStatuses.OkPartial:
                        {
                            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                            {
                                try
                                {
                                    if (!AllowMultiSelect)
                                    {
                                        patientCol = new NextMDPatientCollection(db, lookup.Person.PersonID);
                                    }
                                    else
                                    {
                                        string[] personIdList = lookup.SearchResultPersonIDs.Split(',');
                                        patientCol = new NextMDPatientCollection(db, personIdList);
                                    }
                                }
                                catch (ObjectNotFoundException e)
                                {
                                    ExceptionHandler.ShowGUI = true;
                                    ExceptionHandler.HandleException(e);
                                    patientCol = null;
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }
            }

            return patientCol;
        }

  
        /// <summary>
        /// Search-only lookup of any person in Manual mode, returning the single chosen person or
        /// null.
        /// </summary>
        public NextMDPatient BrowseForPersons(bool showNextMDEnrolledOnly)
        {
            if (!m_NextMDConfigured)
                return null;

            NextMDPatient patient = null;
            INGCPersonLookup lookup = ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
            using (new ComObjectScope(lookup))
            {
                lookup.Clear();
                lookup.SearchOnly = true;
                lookup.SourceApp = SourceApps.Portal;
                lookup.Mode = SearchModes.Manual;
                lookup.ReturnPatientsOnly = false;

                lookup.EnterpriseID = m_Session.CurrentEnterpriseEmrId;
                lookup.PracticeID = m_Session.CurrentPracticeEmrId;
                lookup.User = Convert.ToInt32(m_Session.CurrentUserId.ToString());
                lookup.AddModifyPatient = false;
                lookup.AddModifyPerson = false;
                lookup.HideArrow = true;

                lookup.Go();

                switch (lookup.LookupStatus)
                {
                    case LookupSearchStatuses.Ok:
                    case LookupSearchStatuses.OkWithCreation:
                    case LookupSearchStatuses.OkMultiSelect:
                    case LookupSearchStatuses.OkPartial:
                        {
                            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                            {
                                try
                                {
                                    patient = new NextMDPatient(db, lookup.Person.PersonID);
                                }
                                catch (ObjectNotFoundException e)
                                {
                                    ExceptionHandler.ShowGUI = true;
                                    ExceptionHandler.HandleException(e);
                                    patient = null;
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }
            }
  
            return patient;
        }

        /// <summary>
        /// Search-only lookup of persons. With multi-select, the split SearchResultPersonIDs list
        /// builds the collection, as in BrowseForPatient.
        /// </summary>
        public NextMDPatientCollection BrowseForPersons(bool showNextMDEnrolledOnly, bool AllowMultiSelect)
        {
            if (!m_NextMDConfigured)
                return null;

            NextMDPatientCollection patientCol = null;
            INGCPersonLookup lookup = ComObjects.CreateZENREROPersonLookup(UtilityFunctions.GetExecutableFolder());
            using (new ComObjectScope(lookup))
            {
                lookup.Clear();

                if (AllowMultiSelect)
                {
                    lookup.Mode = (SearchModes)((int)SearchModes.Multiple + (int)SearchModes.Direct);
                }
                else
                {
                    lookup.Mode = SearchModes.Direct;
                }
                lookup.SearchOnly = true;
                lookup.SourceApp = SourceApps.Portal;
                lookup.Mode = SearchModes.Manual;
                lookup.ReturnPatientsOnly = false;

                lookup.EnterpriseID = m_Session.CurrentEnterpriseEmrId;
                lookup.PracticeID = m_Session.CurrentPracticeEmrId;
                lookup.User = Convert.ToInt32(m_Session.CurrentUserId.ToString());
                lookup.AddModifyPatient = false;
                lookup.AddModifyPerson = false;
                lookup.HideArrow = true;


                lookup.Go();

                switch (lookup.LookupStatus)
                {
                    case LookupSearchStatuses.Ok:
                    case LookupSearchStatuses.OkWithCreation:
                    case LookupSearchStatuses.OkMultiSelect:
                    case LookupSearchStatuses.OkPartial:
                        {
                            using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                            {
                                try
                                {
                                    if (!AllowMultiSelect)
                                    {
                                        patientCol = new NextMDPatientCollection(db, lookup.Person.PersonID);
                                    }
                                    else
                                    {
                                        string[] personIdList = lookup.SearchResultPersonIDs.Split(',');
                                        patientCol = new NextMDPatientCollection(db, personIdList);
                                    }
                                }
                                catch (ObjectNotFoundException e)
                                {
                                    ExceptionHandler.ShowGUI = true;
                                    ExceptionHandler.HandleException(e);
                                    patientCol = null;
                                }
                            }
                            break;
                        }
                    default:
                        break;
                }
            }

            return patientCol;
        }
       
        #endregion

        #region Routing Lists
        /// <summary>
        /// Two steps: the category chosen in the first modal form decides which routing list the
        /// second form opens. Any result other than OK stops after the first form.
        /// </summary>
        public void EditRoutingRules()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmSelectCategory f = context.CreateInstance<frmSelectCategory>())
                {
                    if (f == null)
                        return;

                    if (WinFormsUtility.ShowFormModal(f) == DialogResult.OK)
                    {
                        using (frmRoutingLists m = context.CreateInstance<frmRoutingLists>())
                        {
                            if (m != null)
                            {
                                m.Category = f.SelectedCategory;
                                WinFormsUtility.ShowFormModal(m);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Modal appointment notification settings, opened only when the service is configured.
        /// </summary>
        public void EditApptNotification()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmApptNotificationConfig f = context.CreateInstance<frmApptNotificationConfig>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }


        /// <summary>
        /// Modal notification template editor, opened only when the service is configured.
        /// </summary>
        public void EditEmailTemplate()
        {
            if (!m_NextMDConfigured) return;

            using (ServiceProvider context = CreateContext())
            {
                using (frmCustomNotificationTemplate f = context.CreateInstance<frmCustomNotificationTemplate>())
                {
                    WinFormsUtility.ShowFormModal(f);
                }
            }
        }

      
        #endregion

        #region Enrollment Methods
        /// <summary>
        /// A person counts as enrolled when the owner enrollment is Active. A Discontinued or
        /// Declined enrollment also counts when the person is the grantor of at least one grant in
        /// this practice. An empty id, an unconfigured service, and any exception all give false.
        /// The id is stored as the session's last checked patient before the lookup.
        /// </summary>
        public bool IsEnrolled(string personId)
        {
            if (!m_NextMDConfigured)
                return false;

            if (string.IsNullOrEmpty(personId))
                return false;

            using (ServiceProvider context = CreateContext())
            {
                try
                {
                    if (m_Session != null)
                    {
                        m_Session.LastEnrollmentCheckPatientId = personId;
                    }

                    NGWebEnrollmentDataModel model = new NGWebEnrollmentDataModel(context.DB, personId, m_Session.CurrentPractice);

                    if (model == null)
                        return false;

                    // Active owner enrollment is enough, and grants are not consulted.
                    if (model.OwnerEnrollment.EnrollmentStatus == PatientEnrollmentStatuses.Active)
                    {
                        return true;
                    }
                    else
                    {
                        if (model.OwnerEnrollment.EnrollmentStatus == PatientEnrollmentStatuses.Discontinued  ||  
                            model.OwnerEnrollment.EnrollmentStatus == PatientEnrollmentStatuses.Declined)
                        {
                            //now see if there is grants atatched to this
                            NGWebPerson person = new NGWebPerson();
                            person.Id = personId; //we are the grantor

                            NGWebGrantsCollection grants = new NGWebGrantsCollection(context.DB, person, m_Session.CurrentPractice.Id, string.Empty);

                            if (grants.Count > 0)
                                return true;

                        }
                    }

                    return false;
                }
                catch (ObjectNotFoundException)
                {
                    return false;
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }
        #endregion

        #region Misc helper properties/methods
        public bool IsNextMDConfigured()
        {
            return m_NextMDConfigured;
        }

        #region Events
        public bool FirePatientSelected(string patientId)
        {
            if (!m_NextMDConfigured)
                return false;

            // The id is normalized through new Guid before the try block, so text that is not a
            // GUID throws to the caller. The output uses the default format, lower-case with
            // dashes and no braces.
            string id = new Guid(patientId).ToString();
            try
            {
                if (PatientSelected != null)
                    PatientSelected(id);
            }
            catch (Exception)
            {
                // A handler exception returns false. A missing handler still returns true.
                return false;
            }

            return true;
        }

        /// <summary>
        /// With no patient id, the event is raised unchanged and true is returned. A restricted
        /// patient raises the event with "RESTRICTED" and a null item and returns false. Otherwise
        /// the event carries the id and item. The id is not normalized here.
        /// </summary>
        public bool FireInboxItemSelected(string patientId, object item)
        {
            if (!m_NextMDConfigured)
                return false;

            try
            {
                if (string.IsNullOrEmpty(patientId) )
                {
                    if (InboxItemSelected != null)
                        InboxItemSelected(patientId, item);
                    return true;
                }
                else
                {
                    if (IsPatientRestricted(patientId))
                    {
                        if (InboxItemSelected != null)
                            InboxItemSelected("RESTRICTED", null);
                        return false;
                    }
                    else
                    {
                        if (InboxItemSelected != null)
                            InboxItemSelected(patientId, item);
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;

        }
        
        public void FireGoToPatientChart(string patientId)
        {
            if (!m_NextMDConfigured)
                return;

            // Normalized the same way as in FirePatientSelected, and a non-GUID id throws here.
            string id = new Guid(patientId).ToString();

            // Restricted patients are skipped without raising the event.
            if (IsPatientRestricted(id))
            {
                return;
            }

            if (GoToPatientChart != null)
            {
                try
                {
                    GoToPatientChart(id);
                }
                catch { }
            }
        }

        public void FireGoToMedicationModule(string patientId)
        {
            if (!m_NextMDConfigured)
                return;

            // Normalized through Guid, so a non-GUID id throws before any handler runs. Handler
            // exceptions are swallowed.
            string id = new Guid(patientId).ToString();

            if (GoToMedicationModule != null)
            {
                try
                {
                    GoToMedicationModule(id);
                }
                catch { }
            }
        }

        public void FireReturnFromMedicationModule()
        {
            if (!m_NextMDConfigured)
                return;

            // Raised only when a handler is attached, and exceptions from it are swallowed.
            if (ReturnFromMedicationModule != null)
            {
                try
                {
                    ReturnFromMedicationModule();
                }
                catch { }
            }
        }

        public void FirePatientInboxItemOpened(string patientId)
        {
            if (!m_NextMDConfigured)
                return;

            // Normalized through Guid first. Exceptions from handlers are swallowed.
            string id = new Guid(patientId).ToString();

            if (PatientInboxItemOpened != null)
            {
                try
                {
                    PatientInboxItemOpened(id);
                }
                catch { }
            }
        }
        #endregion
        #endregion

        #region ShowForm - static and instance
        /// <summary>
        /// EPM and ICS hosts get ShowDialog with no owner, which blocks until the form closes.
        /// Every other host gets a modeless Show, owned by m_parentHWnd when that is set. On
        /// OutOfMemoryException or Win32Exception the form is disposed, a memory warning is shown,
        /// and the exception is logged with the GUI switched off.
        /// </summary>
        internal void ShowForm(Form f)
        {
            if (f == null)
                return;

            try
            {
                switch (m_HostApplication)
                {
                    case NextMDServices.HostApplicationType.EPM:
                    case NextMDServices.HostApplicationType.ICS:
                        //Should show in GalraNo dashboard and not in task bar of windows
                        f.ShowDialog(null);
                        break;
                    case NextMDServices.HostApplicationType.FileMaint:
                    default:
                        WindowWrapper wrapper = m_parentHWnd == IntPtr.Zero ? null : new WindowWrapper(m_parentHWnd);
                        f.Show(wrapper);
                        break;
                }
            }
            catch (OutOfMemoryException oomex)
            {
                if (f != null)
                {
                    f.Dispose();
                    f = null;
                }
               MessageBox.Show("Not Enough Memory to complete the requested action" + System.Environment.NewLine  + "Please close unused GalraNo application windows.", "Not Enough Memory To Complete Requested Action", 
               MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);

                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(oomex);
            }
            catch (System.ComponentModel.Win32Exception winEx)
            {
                if (f != null)
                {
                    f.Dispose();
                    f = null;
                }
                MessageBox.Show("Not Enough Memory to complete the requested action" + System.Environment.NewLine + "Please close unused GalraNo application windows.", "Not Enough Memory To Complete Requested Action",
                                 MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);

                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(winEx);
            }
        }

        /// <summary>
        /// Shows the form modelessly, owned by the process main window, or with a zero owner handle
        /// when the process has no main window.
        /// </summary>
        internal static void ShowFormStatic(Form f)
        {
            if (f == null)
                return;

            WindowWrapper wrapper = new WindowWrapper();
            f.Show(wrapper);
        }

        /// <summary>
        /// Brings the process main window to the foreground when it has one. Any error is ignored.
        /// </summary>
        internal static void ActivateParent()
        {
            try
            {
                Process currentProcess = Process.GetCurrentProcess();
                if (currentProcess == null) return;

                IntPtr mainWindow = currentProcess.MainWindowHandle;

                if (mainWindow != IntPtr.Zero)
                {
                    SetForegroundWindow(mainWindow);
                }
            }
            catch { }
        }

        #endregion

        #region Interop details
        /// <summary>
        /// Wraps an explicit window handle as a WinForms owner.
        /// </summary>
        internal static WindowWrapper GetWindowWrapper(IntPtr handle)
        {
            return new WindowWrapper(handle);
        }

        /// <summary>
        /// Wraps the process main window handle as read at the time of the call.
        /// </summary>
        internal static WindowWrapper GetWindowWrapper()
        {
            return new WindowWrapper();
        }

        /// <summary>
        /// Minimal IWin32Window that lets a raw handle be passed as a WinForms owner. The
        /// parameterless constructor captures the main window handle once, at creation.
        /// </summary>
        internal class WindowWrapper : System.Windows.Forms.IWin32Window
        {
            private IntPtr _hwnd;
            public WindowWrapper()
            {
                Process currentProcess = Process.GetCurrentProcess();

                _hwnd = currentProcess == null ? IntPtr.Zero : currentProcess.MainWindowHandle;
            }
            public WindowWrapper(IntPtr handle)
            {
                _hwnd = handle;
            }
            public IntPtr Handle
            {
                get
                {
                    return _hwnd;
                }
            }
        }
        #endregion

        #region Check for already opened items with same id

        /// <summary>
        /// Searches Application.OpenForms for a form of exactly the given type that also derives
        /// from FormBase and whose ActiveStationID equals the item id. Returns the first match, or
        /// null, and returns null at once for an empty id.
        /// </summary>
        Form CheckOpenedItem(Type type, string itemId)
        {
            if (string.IsNullOrEmpty(itemId))
                return null;

            //is there any opened message(s)
            foreach (Form f in Application.OpenForms)
            {
                Type formType = f.GetType();

                if (formType.Equals(type) && formType.IsSubclassOf(typeof(FormBase)))
                {
                    //have we already opened item with the same id
                    if (((FormBase)f).ActiveStationID == itemId)
                    {
                        return f;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns true after restoring, activating and raising an existing form for the item,
        /// which tells callers to skip opening a new one. A null type, no match, or any exception
        /// during the search returns false.
        /// </summary>
        bool RestoreOpenedItemDialog(Type type, string itemId)
        {
            if (type == null)
                return false;

            try
            {
                //just restore previous dialog
                Form frm = CheckOpenedItem(type, itemId);
                if (frm != null)
                {
                    frm.WindowState = FormWindowState.Normal;
                    frm.Activate();
                    frm.BringToFront();
                    return true;
                }
            }
            catch { }

            return false;
        }
        #endregion

        #region Check active item (online forms, medication renewals and messages - incoming and outgoing

        /// <summary>
        /// Checks if there is an item currently opened and prompts for permission to open as read-only
        /// </summary>
        /// <param name="itemId"></param>
        /// <param name="openReadOnly"></param>
        /// <returns></returns>
        bool CheckActiveStation(string itemId, out bool openReadOnly)
        {
            //get active station by the item id
            ActiveStationCollection list = null;

            // Only the first active-station record for the item is considered. With no record, the
            // item opens normally. Another user's record gives a Yes/No prompt where Yes means
            // read-only. The same user on another machine gets Yes/No/Cancel, where No deletes the
            // record and opens for editing. The same user on this machine silently deletes the
            // stale record and opens normally.
            bool bOpenItem = true;
            openReadOnly = false;

            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                // The connection is closed right after loading, and any record deletions below
                // open their own connection.
                list = new ActiveStationCollection(cdb, itemId);
            }
            // Machine names are compared after trimming and ignoring case.
            if ((list != null) && (list.Count != 0))
            {
                //if user id is the same as current, we can open this one
                bOpenItem = list[0].UserId == m_Session.CurrentUser.Id;

                //if user id is not the same as current, it can be a cleanup matter, 
                if (!bOpenItem)
                {
                    //ask user whether to open it in read only mode.
                    DialogResult result =
                        MessageBox.Show(
                        string.Format("Another user ( network user name = '{0}') has requested item opened.\r\n" +
                        "Would you like to open it in 'Read Only' mode?", list[0].OsUserName),
                        "User confirmation",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question);

                    if (result == DialogResult.No)
                    {
                        bOpenItem = false;
                    }
                    else
                    {
                        openReadOnly = bOpenItem = true;
                    }
                }
                //if user id is the same as current, work station id can be different (in this case, again it might be a cleanup)
                else if (string.Compare(list[0].GetStationId().Trim(), Environment.MachineName.Trim(), true) != 0)
                {
                    DialogResult result =
                        MessageBox.Show(
                        string.Format(
                          "You already have requested item opened on a different work station ({0}).\r\n" +
                          "Would you like to open it in 'Read Only' mode?\r\n\r\n" +
                          "Click 'Yes' for 'Read Only', 'No' - for regular (full edit) mode or Cancel the operation.", list[0].GetStationId()),
                        "User confirmation",
                        MessageBoxButtons.YesNoCancel,
                        MessageBoxIcon.Question);

                    if (result == DialogResult.Yes)
                    {
                        openReadOnly = bOpenItem = true;
                    }
                    else if (result == DialogResult.No)
                    {
                        //if user permits opening items, let's clean this one up

                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            // Deleting the record hands full edit mode to this station.
                            list[0].Delete(cdb);
                            bOpenItem = true;
                        }
                    }
                    else
                    {
                        bOpenItem = false;
                    }
                }
                else
                {
                    //user id is the same as current, the work station id is the same as current
                    //do the cleanup and open this item in regular edit mode.
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        // A record left by this user on this machine is removed before the item
                        // opens normally.
                        list[0].Delete(cdb);
                    }
                }
            }
            return bOpenItem;
        }
        #endregion

        #region Send Appointment Change Notification
        /// <summary>
        /// For an enrolled person, loads the appointment and fills a missing provider id from the
        /// first member that has a physician id. It then queues an APT_CANCEL export message
        /// containing the serialized appointment. Errors are logged with the GUI switched off.
        /// </summary>
        public void SendAppointmentCancellation(string apptId, string personId)
        {

            if (!IsEnrolled(personId))
            {
                return;
            }

            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    EPMAppointmentCollection appts = new EPMAppointmentCollection(conn, apptId);
                    EPMAppointment appt = null;
                    string apptMemberProvId = string.Empty;

                    if (appts != null && appts.Count > 0)
                    {
                        appt = appts[0];

                        if (string.IsNullOrEmpty(appt.ProviderId))
                        {
                            EPMAppointmentMembersCollection apptMembers = new EPMAppointmentMembersCollection(conn, apptId);
                            if (apptMembers != null && apptMembers.Count > 0)
                            {
                                // The first member with a non-empty physician id wins, and the
                                // loop stops there.
                                foreach (EPMAppointmentMembers member in apptMembers)
                                {
                                    if (!string.IsNullOrEmpty(member.PhysicianId))
                                    {
                                        apptMemberProvId = member.PhysicianId;
                                        break;
                                    }
                                }
                            }

                            //assign any available provider
                            if (!string.IsNullOrEmpty(apptMemberProvId))
                            {
                                appt.ProviderId = apptMemberProvId;
                            }
                            else
                            {
                               appt.ProviderId = "00000000-0000-0000-0000-000000000000"; 
                            }

                        }
                    }


                NextMDExportMessage msg = new NextMDExportMessage();
                // Each message gets a fresh GUID, so every call queues a separate message.
                msg.Id = Guid.NewGuid().ToString();
                msg.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                msg.Type = "APT_CANCEL";
                msg.NXPracticeGUID = appts[0].NXPracticeId;
                msg.Message = SerializationUtility.ToXml(appts[0]);

                msg.Save(conn, m_Session.CurrentUser);
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, "Patient Portal Appointment Cancelled Notification Email");
            }
        }       

        /// <summary>
        /// Same provider fill as the cancellation, but it queues APTBOOK2 only when the appointment
        /// date is not earlier than now. For example, an appointment dated yesterday produces no
        /// message.
        /// </summary>
        public void SendApppointmentNotifcations(string apptId, string personId)
        {
            if (!IsEnrolled(personId))
            {
                return;
            }
            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    EPMAppointmentCollection appts = new EPMAppointmentCollection(conn, apptId);

                    EPMAppointment appt = null;
                    bool apptPassed = false;

                    if (appts != null && appts.Count > 0)
                    {
                        appt = appts[0];
                        //for inbox messages the send flag should be reset only if the appointment is in past
                        if (appt.AppointmentDate < DateTime.Now)
                        {
                            apptPassed = true;
                        }                        

                        if (string.IsNullOrEmpty(appt.ProviderId))
                        {
                            EPMAppointmentMembersCollection apptMembers = new EPMAppointmentMembersCollection(conn, apptId);
                            string apptMemberProvId = string.Empty;
                            if (apptMembers != null && apptMembers.Count > 0)
                            {
                                foreach (EPMAppointmentMembers member in apptMembers)
                                {                                    
                                    if (!string.IsNullOrEmpty(member.PhysicianId))
                                    {
                                        apptMemberProvId = member.PhysicianId;
                                        break;
                                    }
                                }
                            }

                            //assign any available provider
                            if (!string.IsNullOrEmpty(apptMemberProvId))
                            {
                                appt.ProviderId = apptMemberProvId;
                            }
                            else
                            {
                               appt.ProviderId = "00000000-0000-0000-0000-000000000000"; 
                            }

                        }
                    }

                    if (!apptPassed)
                    {
                        NextMDExportMessage msg = new NextMDExportMessage();

                        msg.Id = Guid.NewGuid().ToString();
                        msg.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                        msg.Type = "APTBOOK2";
                        msg.NXPracticeGUID = appts[0].NXPracticeId;
                        msg.Message = SerializationUtility.ToXml(appts[0]);

                        msg.Save(conn, m_Session.CurrentUser);
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, "Patient Portal Appointment Booked Notification Email");
            }
        }
        #endregion

        #region Send CCD Tier 2 
        /// <summary>
        /// Creates a completed PHR request and its document for the person. Both are saved and
        /// exported in one transaction under a user object built from userId, and then a success
        /// audit record is written. Returns false for an empty person id, an empty document id, an
        /// unknown practice, or any error, which is logged with the GUI switched off.
        /// </summary>
        public bool SendCCD(string personId, string practiceId, string userId, string documentId, string content)
        {

            try
            {
                using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                {
                                        
                    if(personId == String.Empty)
                        return false;

                    NextMDPracticesCollection practiceCol = new NextMDPracticesCollection(db, practiceId, true);

                    if (practiceCol.Count == 0)
                        return false;

                    if (documentId == String.Empty)
                        return false;

                    string portalPracticeId = practiceCol[0].Id;



                    // The person is passed both as the request owner and as its subject.
                    PHRRequest request = new PHRRequest(portalPracticeId, personId, personId);
                    request.PracticeID = practiceId;
                    request.Status = PHRRequest.RequestStatus.Completed;

                    GalraNo.NextMD.PHR.PHRDocument doc = new GalraNo.NextMD.PHR.PHRDocument();
                    doc.RequestId = request.Id;
                    doc.Content = content;
                    doc.Id = documentId;

                    using (TransactionalBlock t = new TransactionalBlock(db))
                    {
                        // The saving user is represented by its id alone, with an empty name.
                        NGWebObject user = new NGWebObject(userId, string.Empty);
                        request.Save(db, user);
                        request.Export(db, user);
                        doc.Save(db, user);
                        doc.Export(db, user);
                        t.Complete();
                    }


                    NextMDPatient pat = new NextMDPatient(db, personId);
                    string name = string.Empty;

                    // The audit name stays empty when the loaded patient has no person id.
                    if (pat.PersonId != String.Empty)
                        name = pat.BuildNameString();

                    AddAuditRecord(db, personId, documentId, name, LogTypes.SEND_CCD_DOCUMENT_SUCCESS);
                    return true;
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, "CCD Send failed");
                return false;
            }
        }
        #endregion

        #region ------------------NextMDServices (UI - dialogs) -------------- 


        /// <summary>
        /// The context used to build the instance is disposed as soon as the instance is returned.
        /// </summary>
        T INextMDFactory.CreateInstance<T>()
        {
            using (ServiceProvider Context = CreateContext())
            {
                return Context.CreateInstance<T>();
            }
        }

        /// <summary>
        /// Returns false when an existing form was brought back or the station check refused the
        /// open. Otherwise it returns true unless the modal dialog ended with Cancel. Read-only
        /// mode both disables the dialog and sets its ReadOnlyMode flag. Errors are shown under a
        /// fixed caption and give false.
        /// </summary>
        public bool HandleEnrollmentRequest(string id)
        {
            bool result = false; 
              try
              {
              
            if (!m_NextMDConfigured) return false;
            if (this.RestoreOpenedItemDialog(typeof(frmEnrollmentRequest), id)) return false;
            bool bOpenItem=true;
            bool bReadOnlyMode=false;
            bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);
            if (bOpenItem)
            {
                using (ServiceProvider context = CreateContext())
                {
                    frmEnrollmentRequest f = context.CreateInstance<frmEnrollmentRequest>();
                    f.EnrollmentRequestId = id;
                    if (bReadOnlyMode)
                    {
                        f.SetReadOnlyDlg();
                        f.ReadOnlyMode = true;
                    }
                    result = WinFormsUtility.ShowFormModal(f) != DialogResult.Cancel;

                }
            }

             }
              catch (Exception exc)
              {
                  bool b = ExceptionHandler.ShowGUI;
                  ExceptionHandler.ShowGUI = true;
                  ExceptionHandler.HandleException(exc, "Patient Portal Enrollment Dialog");
                  ExceptionHandler.ShowGUI = b;
                  result = false;
              }
            
            return result;
        }
        
        /// <summary>
        /// Same flow as the id overload, but the form receives the request object itself. The
        /// object's Id is the key for the open-form and station checks.
        /// </summary>
        public bool HandleEnrollmentRequest(IEnrollmentRequest request)
        {
            bool result = false;

            try
            {
                if (!m_NextMDConfigured) return false;

                string id = request.Id;

                if (this.RestoreOpenedItemDialog(typeof(frmEnrollmentRequest), id)) return false;

                bool bOpenItem = true;
                bool bReadOnlyMode = false;

                bOpenItem = this.CheckActiveStation(id, out bReadOnlyMode);

                if (bOpenItem)
                {
                    using (ServiceProvider context = CreateContext())
                    {
                        frmEnrollmentRequest f = context.CreateInstance<frmEnrollmentRequest>();
                        f.Request = request;
                        if (bReadOnlyMode)
                        {
                           f.SetReadOnlyDlg();
                           f.ReadOnlyMode = true;
                        }
                        result = WinFormsUtility.ShowFormModal(f) != DialogResult.Cancel;
                    }
                }
            }
            catch(Exception exc)
            {
                bool b = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc, "Patient Portal Enrollment Dialog");
                ExceptionHandler.ShowGUI = b;
                result = false;
            }

            return result;
        }
       
        #endregion

        #region Nested types

        /// <summary>
        /// Set by the constructor from the executable name. ShowForm treats EPM and ICS as modal
        /// hosts and all other values as modeless.
        /// </summary>
        public enum HostApplicationType
        {
            EMR = 0,
            EPM = 1,
            FileMaint = 2,
            ICS = 3,
            Unknown = 4,
        }

        /// <summary>
        /// Signature of InboxItemSelected. patientID may be empty, or the literal "RESTRICTED" with
        /// a null item.
        /// </summary>
        public delegate void NextMDServicesInboxItemSelected(string patientID, object item);
        /// <summary>
        /// Signature of PatientSelected, which receives a GUID string in its default format.
        /// </summary>
        public delegate void NextMDServicesPatientSelected(string patientID);
        /// <summary>
        /// Parameterless callback used by OnTemplateImported.
        /// </summary>
        public delegate void NextMDServicesRefreshCallBack();

        #endregion
    }
}
