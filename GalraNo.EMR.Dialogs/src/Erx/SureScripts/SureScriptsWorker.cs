/*
 * Requests a patient's medication history from the Surescripts and LanteTo networks and turns the
 * stored responses into grid rows for a PrescriptionHistory form. GetMedHistory runs on a worker
 * thread. It validates the request data, clears older history rows, queues XML requests through
 * the two Build…HistoryRequest methods, then polls the erx_med_history table until rows appear,
 * the stop event is set or the time limit passes. LoadMedHistoryFromDB reads those rows and parses
 * each message with GetRXHistoryData2 on a second worker, which fills in pharmacy details from a
 * per-call list and the pharmacy loader and drops medications it has already returned. Results,
 * status text and the finished signal reach the form through Invoke on its delegates, while other
 * methods upload messages through a Surescripts web service, fetch pharmacy data by NCPDP ID and
 * log message errors.
 */
namespace GalraNo.Erx.SureScripts
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Diagnostics;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;

    using GalraNo.Controls.Grids;
    using GalraNo.Data;
    using GalraNo.Erx.Data;
    using GalraNo.Erx.Enrollment;
    using GalraNo.Erx.NGSureScriptsWS;

    /// <summary>
    /// Holds one patient's request data plus the stop events and parent form that tie a polling run
    /// to its UI. State shared between calls includes m_MessageID, which each request builder sets
    /// and GetDataFromSureScripts and MessageError read. It also includes m_ResponseIDFromSS, which
    /// is sent as RelatesToMessageID and replaced by each parsed response, and mdicMeds, which
    /// collects medications across every GetRXHistoryData2 call on the same instance.
    /// </summary>
    public class SureScriptsWorker
    {
        /// <summary>
        /// Form that receives the status, data and finished callbacks. GetMedHistory,
        /// LoadMedHistoryFromDB and GetRXHistoryData2 call Invoke on it, and LoadMedHistoryFromDB
        /// reads and appends to its m_GridViewDataList, so it has to be set before any of them
        /// runs.
        /// </summary>
        private PrescriptionHistory m_Parent;
        private DatabaseClient mcDBClient;
        /// <summary>
        /// Signalled by the caller to ask the polling loop to stop; each check waits on it for up
        /// to 100 ms before moving on.
        /// </summary>
        private ManualResetEvent m_EventStop;
        /// <summary>
        /// Set by this worker when it notices m_EventStop, and also on the timeout path of
        /// GetMedHistory, so a caller waiting on it is released in both cases.
        /// </summary>
        private ManualResetEvent m_EventStopped;
        /// <summary>
        /// Message ID of the most recently built request. The LanteTo builder gives each eligible
        /// row its own ID, so after it runs this holds the last one; GetDataFromSureScripts and
        /// MessageError use whatever value is here at the time they are called.
        /// </summary>
        private string m_MessageID;
        /// <summary>
        /// Starts as the value passed to the five-argument constructor and is copied into each
        /// request's RelatesToMessageID. GetRXHistoryData2 overwrites it with the MessageID of
        /// every history response it parses, so a request built later relates to the latest
        /// response.
        /// </summary>
        private string m_ResponseIDFromSS;
        /// <summary>
        /// Set to true once GetMedHistory has queued its requests on the first pass.
        /// </summary>
        private bool m_bWebServiceCalled;
        /// <summary>
        /// Together with mbLanteToEnabled and the PBMID argument, chooses which networks
        /// GetMedHistory sends to. Both default to false; with neither set, nothing is sent, yet
        /// the status still says queued and polling runs until stored data appears or time runs
        /// out.
        /// </summary>
        private bool mbSureScriptsEnabled;
        private bool mbLanteToEnabled;
        /// <summary>
        /// Set by both request builders after a build attempt, even when WriteXML fails and nothing
        /// is queued.
        /// </summary>
        private bool mbMedHistorySent;
        /// <summary>
        /// Patient, prescriber and account values copied into every request; IsValidRequest checks
        /// six of its text fields before any request is built.
        /// </summary>
        private SureScriptsRequestInputData m_RequestInputData;
        private enumEnrollmentType meERxProviderType;
        /// <summary>
        /// Start of the timeout window. It holds the construction time until GetMedHistory queues
        /// its requests and resets it, and the 20-second check measures from here.
        /// </summary>
        private DateTime m_dtWebServiceCalledAt = DateTime.Now;
        /// <summary>
        /// Maps the HashValue of each DispensedMedication already turned into a grid row to its
        /// prescriber text. Nothing here clears it, so on one instance a medication is returned at
        /// most once across all GetRXHistoryData2 calls.
        /// </summary>
        private Dictionary<string, string> mdicMeds = new Dictionary<string, string>();

        /// <summary>
        /// Parsing-only constructor: stop events, parent and response ID stay null.
        /// LoadMedHistoryFromDB uses it and then sets ParentForm, because GetRXHistoryData2 reports
        /// through the parent; methods that wait on m_EventStop need the five-argument constructor.
        /// </summary>
        public SureScriptsWorker(SureScriptsRequestInputData InputData)
        {
            Trace.WriteLine("SureScriptsWorker(SureScriptsRequestInputData)");
            this.m_RequestInputData = InputData;
            Trace.WriteLine("~SureScriptsWorker(SureScriptsRequestInputData)");
        }

        /// <summary>
        /// Constructor for running GetMedHistory on a worker thread. The events come from the
        /// caller, which signals EventStop to cancel and can wait on EventStopped for the
        /// acknowledgement.
        /// </summary>
        public SureScriptsWorker(ManualResetEvent EventStop, ManualResetEvent EventStopped, PrescriptionHistory ParentForm, string ResponseIDFromSS, SureScriptsRequestInputData InputData)
        {
            Trace.WriteLine("SureScriptsWorker(ManualResetEvent...)");
            this.m_EventStop = EventStop;
            this.m_EventStopped = EventStopped;
            this.m_Parent = ParentForm;
            this.m_ResponseIDFromSS = ResponseIDFromSS;
            this.m_RequestInputData = InputData;
            Trace.WriteLine("~SureScriptsWorker(ManualResetEvent...))");
        }
        
        /// <summary>
        /// Must be set before GetMedHistory runs, since it is read only on the first pass when
        /// requests are sent.
        /// </summary>
        public bool LanteToEnabled
        {
            get
            {
                return this.mbLanteToEnabled;
            }

            set
            {
                this.mbLanteToEnabled = value;
            }
        }

        public bool SureScriptsEnabled
        {
            get
            {
                return this.mbSureScriptsEnabled;
            }

            set
            {
                this.mbSureScriptsEnabled = value;
            }
        }

        /// <summary>
        /// Lets LoadMedHistoryFromDB hand its own form to the parsing worker it creates.
        /// </summary>
        public PrescriptionHistory ParentForm
        {
            get
            {
                return this.m_Parent;
            }

            set
            {
                this.m_Parent = value;
            }
        }
        public enumEnrollmentType ERxProviderType
        {
            get
            {
                return this.meERxProviderType;
            }
            set
            {
                this.meERxProviderType = value;
            }
        }


        #region Public Members
        /// <summary>
        /// 15Feb2013 Modified the logic to allow sending the request to both
        /// LanteTo and Surescripts.
        /// 18Feb2013 Modified the logic to allow a desired PBM only
        /// </summary>
        /// <param name="PBMID"></param>
        public bool GetMedHistory(string PBMID)
        {
            // Polls the database until a stored history response shows up, the stop event is set,
            // or the time limit is reached. The first pass that finds nothing clears old rows for
            // the patient and PBM, then sends the request or requests. A PBMID of null sends to
            // every enabled network, "sssreg" sends only to Surescripts, and any other value sends
            // only to LanteTo. Returns true as soon as stored data is found.
            bool rc = false;
            // An InvalidOperationException, which Control.Invoke throws when the form has no
            // handle, ends the method with false. Any other exception goes to
            // Utility.CatchHandler, and rc is returned as last set.
            try
            {
                Trace.WriteLine(DateTime.Now + ": GetMedHistory");
                // Requests are sent only on the first pass that finds no stored data; every later
                // pass just polls.
                bool bFirstTime = true;
                while (true) // To check for cancel
                {
                    // WaitAll on the single stop event returns true if it is signalled within 100
                    // ms. The worker then acknowledges through m_EventStopped and leaves the loop,
                    // returning rc, which is false at this point.
                    if (WaitHandle.WaitAll(new ManualResetEvent[] { this.m_EventStop }, 100, true))
                    {
                        this.m_EventStopped.Set();
                        break;
                    }

                    // Checked before anything is sent, so history stored within the last three
                    // days is shown without a new request. A true result also comes back when
                    // LoadMedHistoryFromDB sees the stop event, and in that case this method ends
                    // through the finished path below.
                    rc = this.LoadMedHistoryFromDB(PBMID);
                    if (rc)
                    {
                        // Skips the finished callback when the form has been disposed or never got
                        // a handle, since Invoke needs a live window handle.
                        if (!this.m_Parent.IsDisposed && this.m_Parent.IsHandleCreated)
                        {
                            // On success no status text is set here; LoadMedHistoryFromDB has
                            // already sent the first result to the form.
                            this.m_Parent.Invoke(this.m_Parent.OnThreadFinished);
                        }

                        return true;
                    }

                    TimeSpan tsDiff;
                    string sData = string.Empty;

                    if (bFirstTime)
                    {
                        bFirstTime = false;
                        // On failure sData holds the bracketed labels of the missing fields, for
                        // example "[Patient Date of Birth] [Patient Zip code]", and the user sees
                        // them after "Missing Required Input Data : ".
                        if (this.IsValidRequest(true, ref sData))
                        {
                            using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                            {
                                // Runs the delete procedure for this patient and PBM before any
                                // request goes out; a null PBMID is passed as an empty string.
                                dbConn.ExecuteStoredProcedure("ng_erx_delete_med_history", new SmartParam("pi_person_id", this.m_RequestInputData.PatientID), new SmartParam("pi_pbm_id", (PBMID == null ? string.Empty : PBMID)));

                                // A null PBMID, or "sssreg" in any letter case because of ToLower,
                                // selects Surescripts.
                                if (this.mbSureScriptsEnabled && (PBMID == null || PBMID.ToLower() == "sssreg")) 
                                {
                                    this.BuildSureScriptsHistoryRequest();
                                }

                                // This is the complementary test: null or any value other than
                                // "sssreg" selects LanteTo. With a null PBMID both networks are
                                // asked, with "SSSReg" only Surescripts, and with any other PBM ID
                                // only LanteTo.
                                if (this.mbLanteToEnabled && (PBMID == null || PBMID.ToLower() != "sssreg"))
                                {
                                    this.BuildLanteToHistoryRequest();
                                }

                                this.m_bWebServiceCalled = true;
                                // The status message and the new start time for the timeout are
                                // set whether or not either network was enabled.
                                this.m_Parent.Invoke(this.m_Parent.OnSetStatus, "Queued for processing, please wait.");
                                this.m_dtWebServiceCalledAt = DateTime.Now;
                            }
                        }
                        else
                        {
                            // Validation failures are reported through the form and end the thread
                            // at once, without deleting rows or polling.
                            this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, "Missing Required Input Data : " + sData, null, null);
                            if (!this.m_Parent.IsDisposed && this.m_Parent.IsHandleCreated)
                            {
                                this.m_Parent.Invoke(this.m_Parent.OnThreadFinished);
                            }

                            return false;
                        }
                    }

                    // This is the second stop check of the pass, so a cancel that arrives during
                    // the first-pass send is seen before the timeout test and the sleep.
                    if (WaitHandle.WaitAll(new ManualResetEvent[] { this.m_EventStop }, 100, true))
                    {
                        this.m_EventStopped.Set();
                        break;
                    }

                    // Elapsed time since the requests were queued on the first pass.
                    tsDiff = DateTime.Now.Subtract(this.m_dtWebServiceCalledAt);

                    // Compares the Seconds component of the elapsed span with 20. After 21.5
                    // seconds, Seconds is 21 and the run ends with a timeout message.
                    // m_EventStopped is set here too, so a caller waiting on it is released.
                    if (tsDiff.Seconds >= 20 && this.m_Parent != null)
                    {
                        this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, "Timeout expired." + sData, null, null);
                        this.m_EventStopped.Set();
                        if (!this.m_Parent.IsDisposed && m_Parent.IsHandleCreated)
                        {
                            this.m_Parent.Invoke(this.m_Parent.OnThreadFinished);
                        }

                        return false;
                    }

                    Trace.WriteLine(DateTime.Now + ": Sleeping for a while...");
                    // Each pass waits up to 100 ms three times (twice here and once in
                    // LoadMedHistoryFromDB), plus query time and this 3000 ms sleep, so about six
                    // passes fit before the 20-second check fires.
                    Thread.Sleep(3000); //Waiting for data to be updated in the database by the InBoundServiceProvider
                }
            }
            catch (InvalidOperationException)
            {
                return false;
            }
            catch (Exception ex)
            {
                Utility.CatchHandler(ex, "GetMedHistory()");
            }

            return rc;
        }

        #endregion

        #region Private Members

        /// <summary>
        ///     18Feb2013 Modified method to read based on PBMID and build NG_OLDataGridViewData in the same loop.
        /// </summary>
        /// <param name="PBMID"></param>
        private bool LoadMedHistoryFromDB(string PBMID)
        {
            string sSQL = string.Empty;
            bool rc = false;

            // "All" is mapped to null so that no pbm_id filter is added. GetMedHistory itself
            // passes "All" unchanged to the delete procedure and to the network choice.
            if (PBMID == "All")
            {
                PBMID = null;
            }

            Trace.WriteLine(DateTime.Now + ": LoadMedHistoryFromDB");
            try
            {
                // Returning true on a stop request makes GetMedHistory take its found-data path:
                // it invokes OnThreadFinished and returns true without setting any status text.
                if (WaitHandle.WaitAll(new ManualResetEvent[] { this.m_EventStop }, 100, true))
                {
                    this.m_EventStopped.Set();
                    return true;
                }

                List<SmartParam> sqlParams = new List<SmartParam>();
                // Values travel as SmartParam objects and are not concatenated into the text; the
                // SQL names them personid and pbmid.
                sqlParams.Add(new SmartParam("personid", this.m_RequestInputData.PatientID));

                // A row counts only when request_timestamp is at most three day boundaries back: a
                // row written three calendar days ago matches and one written four days ago does
                // not. Rows are read in seq_nbr order, so messages are parsed in that sequence.
                sSQL = "SELECT pbm_id, seq_nbr, max_seq_nbr, message_text, request_timestamp " +
                       "FROM erx_med_history " +
                       "WHERE person_id = personid " +
                       string.Format("AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}", 3);
                // A null, empty or all-blank PBMID reads rows for every PBM.
                if (PBMID != null && PBMID.Trim().Length > 0)
                {
                    sSQL += " AND pbm_id = pbmid";
                    sqlParams.Add(new SmartParam("pbmid", PBMID));
                }

                sSQL += " ORDER BY seq_nbr";

                using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                {
                    // With no open connection nothing is read and rc stays false, so the caller
                    // keeps polling.
                    if (dbConn != null && dbConn.IsConnected)
                    {
                        using (SmartDataTable dt = new SmartDataTable(sSQL, dbConn, sqlParams.ToArray()))
                        {
                            // rc becomes true whenever rows exist, even if none of them parse into
                            // grid data, so the caller stops polling as soon as any row has been
                            // stored.
                            if (dt.Count > 0)
                            {
                                Trace.WriteLine(DateTime.Now + ": Found data from database..");

                                //Build the entire message..

                                SureScriptsWorker ssw = new SureScriptsWorker(null);
                                // A fresh parsing worker is created on every load, so its mdicMeds
                                // spans only the rows of this call, and a medication repeated
                                // across PBM rows in one load is shown once.
                                ssw.ParentForm = this.m_Parent;

                                bool bSuppressMessageError = false;
                                string sPBMID = string.Empty;
                                foreach (DataRow dr in dt.DataTable.Rows)
                                {
                                    // Errors are reported only while the form's list is still
                                    // empty; once any result is in it, failures in later rows are
                                    // silent. The list belongs to the form and is not cleared
                                    // here, so each successful load appends to it.
                                    bSuppressMessageError = (this.m_Parent.m_GridViewDataList.Count >= 1 ? true : false);
                                    NG_OLDataGridViewData[] oData = ssw.GetRXHistoryData2(bSuppressMessageError, dr["message_text"].ToString());
                                    // An empty array still counts as data and is added. Null comes
                                    // back when a message is empty, is an error or unknown type,
                                    // has no medications or is not approved.
                                    if (oData != null)
                                    {
                                        this.m_Parent.m_GridViewDataList.Add(oData);
                                        // sPBMID ends as the PBM of the last row that produced
                                        // data, not the row whose data is shown.
                                        sPBMID = dr["pbm_id"].ToString();
                                    }
                                }

                                if (this.m_Parent.m_GridViewDataList.Count > 0)
                                {
                                    Trace.WriteLine(DateTime.Now + ": " + this.m_Parent.m_GridViewDataList[0]);
                                    // Only the first list entry goes to the form, with success
                                    // true and the PBM ID from the last parsed row; the other
                                    // entries stay in m_GridViewDataList.
                                    this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, this.m_Parent.m_GridViewDataList[0], true, string.Empty, string.Empty, sPBMID);
                                }
                                else
                                {
                                    Trace.WriteLine(DateTime.Now + ": No data found..");
                                }

                                rc = true;
                            }
                        }
                    }
                }

                if (!rc)
                {
                    Trace.WriteLine(DateTime.Now + ": No record found in database...");
                }
            }
            catch (InvalidOperationException)
            {
                // An InvalidOperationException, such as Invoke on a form without a handle, returns
                // false. Other exceptions go to CatchHandler, and rc is returned as it stood.
                return false;
            }
            catch (Exception e)
            {
                Utility.CatchHandler(e, "LoadMedHistoryFromDB()");
            }

            return rc;
        }

        /// <summary>
        /// Builds and queues one LanteTo history request for each eligible LanteTo row refreshed within
        /// the last three days. Each request gets its own message ID, so m_MessageID ends up
        /// holding the ID of the last one. With no eligible rows nothing is sent and
        /// mbMedHistorySent stays unchanged.
        /// </summary>
        private void BuildLanteToHistoryRequest()
        {
            string cardholderName = string.Empty;
            
            try
            {
                Trace.WriteLine("BuildLanteToHistoryRequest");
                using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                {
                    if (dbConn != null && dbConn.IsConnected)
                    {
                        // Same eligibility query as the Surescripts builder, but it keeps only
                        // eligible LANTETO rows from the last three days for this patient.
                        using (SmartDataTable dt = new SmartDataTable(
                            "SELECT cardholder_last_name, cardholder_first_name, cardholder_id, group_id, bin_location_number, " + 
                            "pbm_id, pbm_name, pbm_member_id " + 
                            "FROM patient_eligibility WHERE person_id = pid AND erx_type = 'LANTETO' AND eligible_ind = 'Y' " +
                            string.Format("AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}", 3), 
                            dbConn, new SmartParam("pid", this.m_RequestInputData.PatientID)))
                        {
                            foreach (DataRow dr in dt.DataTable.Rows)
                            {
                                // The cardholder name is "Last, First", or only the last name when
                                // the first is empty: "LAST" and "FIRST" give "LAST, FIRST", while
                                // "LAST" and "" give "LAST".
                                if (string.IsNullOrEmpty(dr["cardholder_first_name"].ToString()))
                                {
                                    cardholderName = dr["cardholder_last_name"].ToString();
                                }
                                else
                                {
                                    cardholderName = string.Format("{0}, {1}", dr["cardholder_last_name"].ToString(), dr["cardholder_first_name"].ToString());
                                }

                                // A new message is built per row, so each PBM row becomes its own
                                // request with its own header and benefits section.
                                RxHistoryRequest oMessage = new RxHistoryRequest();

                                // Send Patient Consent
                                oMessage.BenefitsCoordination.Consent = this.m_RequestInputData.Consent;

                                // Message Header info
                                this.m_MessageID = Guid.NewGuid().ToString();
                                oMessage.Header.MessageID = this.m_MessageID;
                                // RelatesToMessageID links the request to the response ID this
                                // worker was constructed with or last parsed.
                                oMessage.Header.RelatesToMessageID = this.m_ResponseIDFromSS;
                                oMessage.Header.TestMessageInd = this.m_RequestInputData.LanteToTestMode;
                                oMessage.Header.To = dr["pbm_id"].ToString();     //LanteTo's temp ID
                                oMessage.Header.From = this.m_RequestInputData.GalraNoLanteToID;  //GalraNo's LanteTo ID
                                oMessage.Header.Sender.SecondaryIdentification = this.m_RequestInputData.GalraNoLanteToPassword; //GalraNo's Password
                                oMessage.Header.Receiver.SecondaryIdentification = "LANTETO";   //LanteTo is the Receiver

                                // Prescriber Information
                                Identification oIDs = new Identification();
                                // The prescriber is identified by state license with every dash
                                // removed, so "AB-12-345" becomes "AB12345". The Surescripts
                                // builder uses the SPI instead.
                                oIDs.IDType = enumSureScriptsIDType.StateLicense;
                                oIDs.ID = this.m_RequestInputData.PrescriberID.Replace("-", string.Empty);
                                oMessage.Prescriber.PrescriberIDs.Add(oIDs);
                                oMessage.Prescriber.Name.FirstName = this.m_RequestInputData.PrescriberFirstName;
                                oMessage.Prescriber.Name.LastName = this.m_RequestInputData.PrescriberLastName;

                                // Provider's DEA Number
                                Identification oIDs2 = new Identification();
                                oIDs2.IDType = enumSureScriptsIDType.DEANumber;
                                // The DEA number is added even when it is empty; the NPI is added
                                // only when present.
                                oIDs2.ID = this.m_RequestInputData.ProviderDEANumber;
                                oMessage.Prescriber.PrescriberIDs.Add(oIDs2);

                                if (!string.IsNullOrEmpty(this.m_RequestInputData.NPI))
                                {
                                    Identification oIDs3 = new Identification();
                                    oIDs3.IDType = enumSureScriptsIDType.NPI;
                                    oIDs3.ID = this.m_RequestInputData.NPI;
                                    oMessage.Prescriber.PrescriberIDs.Add(oIDs3);
                                }

                                // Patient Information
                                Identification oIDs4 = new Identification();
                                oIDs4.IDType = enumSureScriptsIDType.PatientID;
                                oIDs4.ID = this.m_RequestInputData.PatientID;
                                oMessage.Patient.PatientIds.Add(oIDs4);

                                oMessage.Patient.Name.LastName = this.m_RequestInputData.PatientLastName;
                                oMessage.Patient.Name.FirstName = this.m_RequestInputData.PatientFirstName;
                                oMessage.Patient.Name.MiddleName = this.m_RequestInputData.PatientMiddleName;
                                // Gender is matched case-insensitively through ToUpper. "m",
                                // "Male" and "MALE" give Male, and "f" or "female" give Female.
                                // Anything else, including an empty string, gives Unknown.
                                if (this.m_RequestInputData.Gender.ToUpper() == "MALE" || this.m_RequestInputData.Gender.ToUpper() == "M")
                                {
                                    oMessage.Patient.Gender = enumSureScriptsGender.Male;
                                }
                                else if (this.m_RequestInputData.Gender.ToUpper() == "FEMALE" || this.m_RequestInputData.Gender.ToUpper() == "F")
                                {
                                    oMessage.Patient.Gender = enumSureScriptsGender.Female;
                                }
                                else
                                {
                                    oMessage.Patient.Gender = enumSureScriptsGender.Unknown;
                                }

                                oMessage.Patient.DateOfBirth = Utility.ConvertToDate(this.m_RequestInputData.DateOfBirth);
                                oMessage.Patient.Address.AddressLine1 = this.m_RequestInputData.Street;
                                oMessage.Patient.Address.AddressLine2 = this.m_RequestInputData.Street2;
                                oMessage.Patient.Address.City = this.m_RequestInputData.City;
                                oMessage.Patient.Address.State = this.m_RequestInputData.State;
                                oMessage.Patient.Address.Zip = this.m_RequestInputData.ZipCode;

                                // Each phone number is compared with string.Empty, so only an
                                // exactly empty value is left out.
                                if (this.m_RequestInputData.PhoneNumber != string.Empty)
                                {
                                    ContactNumber cnPrimary = new ContactNumber();
                                    cnPrimary.Number = this.m_RequestInputData.PhoneNumber;
                                    cnPrimary.Type = enumSureScriptsCNType.Primary;
                                    oMessage.Patient.ContactNumbers.Add(cnPrimary);
                                }

                                if (this.m_RequestInputData.NightPhoneNumber != string.Empty)
                                {
                                    ContactNumber Secondary = new ContactNumber();
                                    Secondary.Number = this.m_RequestInputData.NightPhoneNumber;
                                    Secondary.Type = enumSureScriptsCNType.Secondary;
                                    oMessage.Patient.ContactNumbers.Add(Secondary);
                                }

                                //Buils Message Benefit Section
                                oMessage.BenefitsCoordination.CardholderID = dr["cardholder_id"].ToString();
                                oMessage.BenefitsCoordination.CardholderName = cardholderName;
                                // The group ID goes through Utility.SubString with start 0 and
                                // length 35, while the Surescripts builder copies it as read.
                                oMessage.BenefitsCoordination.GroupID = Utility.SubString(dr["group_id"].ToString(), 0, 35);
                                oMessage.BenefitsCoordination.PayerName = dr["pbm_name"].ToString();
                                oMessage.BenefitsCoordination.PBMMemberID = dr["pbm_member_id"].ToString();
                                oMessage.BenefitsCoordination.Consent = this.m_RequestInputData.Consent;

                                // LanteTo requests use the MailOrder enrollment type for both the
                                // XML writer and the history table entry.
                                RxHistoryRequestXMLWriter writer = new RxHistoryRequestXMLWriter(enumEnrollmentType.MailOrder);
                                // The request is recorded in the history table and written to the
                                // LanteTo queue only when XML generation succeeds. mbMedHistorySent
                                // is set either way.
                                if (writer.WriteXML(oMessage))
                                {
                                    Trace.WriteLine("~BuildLanteToHistoryRequest");
                                    Trace.WriteLine("Mailorder RxHistory Request XML: " + writer.XMLString);
                                    Utility.AddToHistoryTable(
                                        enumEnrollmentType.MailOrder,
                                        writer.XMLString,
                                        this.m_MessageID,
                                        this.m_RequestInputData.UserID,
                                        string.Empty,
                                        this.m_RequestInputData.PrescriberID,
                                        this.m_RequestInputData.PatientID,
                                        string.Empty,
                                        this.m_RequestInputData.EnterpriseID,
                                        this.m_RequestInputData.PracticeID);
                                    // After the history row is written, the XML is handed to
                                    // Utility.WriteLanteToMessageToDB as a MedicationData message;
                                    // GetMedHistory then polls for the stored answer.
                                    Utility.WriteLanteToMessageToDB(writer.XMLString, this.m_RequestInputData.UserID, this.m_RequestInputData.PracticeID, enumNextMDMessageType.MedicationData);
                                }

                                this.mbMedHistorySent = true;
                            }
                        }
                    }
                }
            }
            catch (InvalidOperationException)
            {
            }
            catch (Exception err)
            {
                // Failures stop the remaining rows but are not reported back to GetMedHistory,
                // which simply polls until data appears or the timeout. Rows handled before the
                // exception have already been queued.
                Utility.CatchHandler(err, "BuildLanteToHistoryRequest");
            }
        }

        /// <summary>
        /// Builds a single Surescripts history request for the patient, taking the benefits section
        /// from the patient's Surescripts eligibility rows of the last three days. Unlike the
        /// LanteTo builder, it sends one message whether or not eligibility rows exist, and it sets
        /// mbMedHistorySent whenever a connection is open, even if WriteXML fails.
        /// </summary>
        private void BuildSureScriptsHistoryRequest()
        {
            string cardholderName = string.Empty;

            try
            {
                // One message object is shared by every eligibility row read below.
                RxHistoryRequest oMessage = new RxHistoryRequest();

                using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                {
                    if (dbConn != null && dbConn.IsConnected)
                    {
                        using (SmartDataTable dt = new SmartDataTable(
                            "SELECT cardholder_last_name, cardholder_first_name, cardholder_id, group_id, bin_location_number, " + 
                            "pbm_id, pbm_name, pbm_member_id " + 
                            "FROM patient_eligibility WHERE person_id = pid AND erx_type = 'SURESCRIPTS' AND eligible_ind = 'Y' " +
                            string.Format("AND DATEDIFF(DAY, request_timestamp, GETDATE()) <= {0}", 3), 
                            dbConn, new SmartParam("pid", this.m_RequestInputData.PatientID)))
                        {
                            // Each row overwrites the same benefits fields, so with several
                            // eligible rows the last one read wins. With none, the benefits fields
                            // keep their defaults apart from Consent.
                            foreach (DataRow dr in dt.DataTable.Rows)
                            {
                                if (string.IsNullOrEmpty(dr["cardholder_first_name"].ToString()))
                                {
                                    cardholderName = dr["cardholder_last_name"].ToString();
                                }
                                else
                                {
                                    cardholderName = string.Format("{0}, {1}", dr["cardholder_last_name"].ToString(), dr["cardholder_first_name"].ToString());
                                }

                                //Buils SOAP Message Benefit Section
                                oMessage.BenefitsCoordination.CardholderID = dr["cardholder_id"].ToString();
                                oMessage.BenefitsCoordination.CardholderName = cardholderName;
                                oMessage.BenefitsCoordination.GroupID = dr["group_id"].ToString();
                                oMessage.BenefitsCoordination.PayerName = dr["pbm_name"].ToString();
                                oMessage.BenefitsCoordination.PBMMemberID = dr["pbm_member_id"].ToString();
                            }
                        }

                        Trace.WriteLine("BuildSureScriptsHistoryRequest");

                        // Send Patient Consent
                        oMessage.BenefitsCoordination.Consent = this.m_RequestInputData.Consent;

                        // Message Header info
                        this.m_MessageID = Guid.NewGuid().ToString();
                        // The new ID replaces m_MessageID, so a later GetDataFromSureScripts or
                        // MessageError call refers to this request.
                        oMessage.Header.MessageID = this.m_MessageID;
                        oMessage.Header.RelatesToMessageID = this.m_ResponseIDFromSS;
                        // Surescripts requests are always marked as production, unlike LanteTo,
                        // which follows LanteToTestMode.
                        oMessage.Header.TestMessageInd = false;
                        oMessage.Header.To = "sssreq";                          // Surescripts ID
                        oMessage.Header.From = this.m_RequestInputData.PrescriberSPI;  // ePCS Enabled Sender ID

                        // Prescriber Information
                        Identification oIDs = new Identification();
                        // Here the prescriber is identified by SPI, the same value used as the
                        // header's From.
                        oIDs.IDType = enumSureScriptsIDType.SPI;
                        oIDs.ID = this.m_RequestInputData.PrescriberSPI;
                        oMessage.Prescriber.PrescriberIDs.Add(oIDs);
                        oMessage.Prescriber.Name.FirstName = this.m_RequestInputData.PrescriberFirstName;
                        oMessage.Prescriber.Name.LastName = this.m_RequestInputData.PrescriberLastName;

                        // Provider's DEA Number
                        Identification oIDs2 = new Identification();
                        oIDs2.IDType = enumSureScriptsIDType.DEANumber;
                        oIDs2.ID = this.m_RequestInputData.ProviderDEANumber;
                        oMessage.Prescriber.PrescriberIDs.Add(oIDs2);

                        if (!string.IsNullOrEmpty(this.m_RequestInputData.NPI))
                        {
                            Identification oIDs3 = new Identification();
                            oIDs3.IDType = enumSureScriptsIDType.NPI;
                            oIDs3.ID = this.m_RequestInputData.NPI;
                            oMessage.Prescriber.PrescriberIDs.Add(oIDs3);
                        }

                        // Patient Information
                        Identification oIDs4 = new Identification();
                        oIDs4.IDType = enumSureScriptsIDType.PatientID;
                        oIDs4.ID = this.m_RequestInputData.PatientID;
                        oMessage.Patient.PatientIds.Add(oIDs4);

                        oMessage.Patient.Name.LastName = this.m_RequestInputData.PatientLastName;
                        oMessage.Patient.Name.FirstName = this.m_RequestInputData.PatientFirstName;
                        oMessage.Patient.Name.MiddleName = this.m_RequestInputData.PatientMiddleName;
                        if (this.m_RequestInputData.Gender.ToUpper() == "MALE" || this.m_RequestInputData.Gender.ToUpper() == "M")
                        {
                            oMessage.Patient.Gender = enumSureScriptsGender.Male;
                        }
                        else if (this.m_RequestInputData.Gender.ToUpper() == "FEMALE" || this.m_RequestInputData.Gender.ToUpper() == "F")
                        {
                            oMessage.Patient.Gender = enumSureScriptsGender.Female;
                        }
                        else
                        {
                            oMessage.Patient.Gender = enumSureScriptsGender.Unknown;
                        }

                        oMessage.Patient.DateOfBirth = Utility.ConvertToDate(this.m_RequestInputData.DateOfBirth);
                        oMessage.Patient.Address.AddressLine1 = this.m_RequestInputData.Street;
                        oMessage.Patient.Address.AddressLine2 = this.m_RequestInputData.Street2;
                        oMessage.Patient.Address.City = this.m_RequestInputData.City;
                        oMessage.Patient.Address.State = this.m_RequestInputData.State;
                        oMessage.Patient.Address.Zip = this.m_RequestInputData.ZipCode;

                        if (this.m_RequestInputData.PhoneNumber != string.Empty)
                        {
                            ContactNumber cnPrimary = new ContactNumber();
                            cnPrimary.Number = this.m_RequestInputData.PhoneNumber;
                            cnPrimary.Type = enumSureScriptsCNType.Primary;
                            oMessage.Patient.ContactNumbers.Add(cnPrimary);
                        }

                        if (this.m_RequestInputData.NightPhoneNumber != string.Empty)
                        {
                            ContactNumber Secondary = new ContactNumber();
                            Secondary.Number = this.m_RequestInputData.NightPhoneNumber;
                            Secondary.Type = enumSureScriptsCNType.Secondary;
                            oMessage.Patient.ContactNumbers.Add(Secondary);
                        }

                        oMessage.BenefitsCoordination.Consent = this.m_RequestInputData.Consent;

                        // The ErxEpcs type is used for the writer, the history table and the
                        // escalation queue alike.
                        RxHistoryRequestXMLWriter writer = new RxHistoryRequestXMLWriter(enumEnrollmentType.ErxEpcs);
                        if (writer.WriteXML(oMessage))
                        {
                            Utility.AddToHistoryTable(
                                enumEnrollmentType.ErxEpcs,
                                writer.XMLString,
                                this.m_MessageID,
                                this.m_RequestInputData.UserID,
                                string.Empty,
                                this.m_RequestInputData.PrescriberID,
                                this.m_RequestInputData.PatientID,
                                string.Empty,
                                this.m_RequestInputData.EnterpriseID,
                                this.m_RequestInputData.PracticeID);
                            Trace.WriteLine("~BuildSureScriptsHistoryRequest");
                            Trace.WriteLine("ePrescribing RxHistory Request XML: " + writer.XMLString);
                            // Surescripts requests go to the escalation queue, while LanteTo ones
                            // go through WriteLanteToMessageToDB. In both builders the history row
                            // is written first.
                            Utility.AddToEscalationQueue(
                                enumEnrollmentType.ErxEpcs,
                                writer.XMLString,
                                this.m_MessageID,
                                this.m_RequestInputData.UserID,
                                this.m_RequestInputData.EnterpriseID,
                                this.m_RequestInputData.PracticeID);
                        }

                        this.mbMedHistorySent = true;
                    }
                }
            }
            catch (InvalidOperationException)
            {
            }
            catch (Exception err)
            {
                // As in the LanteTo builder, failures are logged or swallowed here and never reach
                // GetMedHistory.
                Utility.CatchHandler(err, "BuildSureScriptsHistoryRequest");
            }
        }

        /// <summary>
        /// Checks six required text fields and collects the missing ones in Error as bracketed
        /// labels, each followed by a space except the zip code label. It returns true only when no
        /// label was added. For example, missing prescriber last name and zip give "[Prescriber
        /// Last Name] [Patient Zip code]". A null field throws on Length, which lands in the
        /// general catch and returns false, with Error holding only the labels gathered before it.
        /// </summary>
        private bool IsValidRequest(bool bIsRxHistory, ref string Error)
        {
            bool bRC;
            try
            {
                Trace.WriteLine("IsValidRequest");
                // Error is reset first, so text from the caller's variable does not leak into the
                // result.
                Error = "";
                if (this.m_RequestInputData.PrescriberFirstName.Length <= 0)
                {
                    Error += "[Prescriber First Name] ";
                }

                if (this.m_RequestInputData.PrescriberLastName.Length <= 0)
                {
                    Error += "[Prescriber Last Name] ";
                }

                if (this.m_RequestInputData.PatientLastName.Length <= 0)
                {
                    Error += "[Patient Last Name] ";
                }

                if (this.m_RequestInputData.PatientFirstName.Length <= 0)
                {
                    Error += "[Patient First Name] ";
                }

                if (this.m_RequestInputData.DateOfBirth.Length <= 0)
                {
                    Error += "[Patient Date of Birth] ";
                }

                if (this.m_RequestInputData.ZipCode.Length <= 0)
                {
                    Error += "[Patient Zip code]";
                }

                Trace.WriteLine("~IsValidRequest error length= " + Error.Length.ToString());
                // Any label at all makes the request invalid.
                bRC = (Error.Length > 0 ? false : true);
            }
            catch (InvalidOperationException)
            {
                bRC = false;
            }
            catch (Exception e)
            {
                Utility.CatchHandler(e, "IsValidRequest");
                bRC = false;
            }

            return bRC;
        }

        /// <summary>
        /// Sends eligibility XML through GetDataFromSureScripts as "ELIGIBILITYREQUEST" and reads
        /// response_text from the first returned row. It returns null after a message box when the
        /// service reports a negative count. It also returns null and sets ErrorMessage for a
        /// Surescripts communication message (its Description) or an unknown message type, and
        /// returns null on any exception.
        /// </summary>
        private EligibilityResponse GetEligibilityData(string XMLData, ref string ErrorMessage)
        {
            EligibilityResponse er = null;

            try
            {
                Trace.WriteLine("GetEligibilityData");
                int rc = 0;
                // rc stays 0 unless the web service call runs and returns a count.
                DataSet dsData = this.GetDataFromSureScripts(XMLData, "ELIGIBILITYREQUEST", ref rc);

                if (rc < 0)
                {
                    Console.WriteLine(dsData.Tables[0].Rows[0]["Message"].ToString());
                    Console.WriteLine(dsData.Tables[0].Rows[0]["Description"].ToString());
                    Utility.ShowMessageBox(dsData.Tables[0].Rows[0]["response_text"].ToString(), "Error procceesing request", MessageBoxIcon.Warning);
                    return null;
                }

                if (dsData == null)
                {
                    // A null data set is logged through MessageError against the current
                    // m_MessageID.
                    this.MessageError(this.m_MessageID, "Unknown Error");
                    return null;
                }

                string sRXHistoryXML = dsData.Tables[0].Rows[0]["response_text"].ToString();
                Trace.WriteLine("Eligibility Response XML: " + sRXHistoryXML);

                EligibilityResponseReader readerEligibility = new EligibilityResponseReader();
                // The response is parsed before its type is checked. The parsed object is returned
                // only when the type is neither a communication message nor unknown.
                er = readerEligibility.GetEligibilityResponse(sRXHistoryXML);

                //Check for unknown or error response first.
                MessageIdentifier identifierMessage = new MessageIdentifier(sRXHistoryXML);
                if (identifierMessage.GetMessageType() == enumSureScriptsMessageType.CommunicationMessage)
                {
                    CommunicationMessageReader c = new CommunicationMessageReader();
                    CommunicationMessage oMessage = c.GetCommunicationMessage(sRXHistoryXML);

                    ErrorMessage = oMessage.Description;
                    return null;
                }
                else if (identifierMessage.GetMessageType() == enumSureScriptsMessageType.Unknown)
                {
                    ErrorMessage = "Unknown Error";
                    return null;
                }

                Trace.WriteLine("~GetEligibilityData");
                return er;
            }
            catch (InvalidOperationException)
            {
                return null;
            }
            catch (Exception e)
            {
                Utility.CatchHandler(e, "GetEligibilityData");
                return null;
            }
        }

        /// <summary>
        /// Looks a pharmacy up by NCPDP ID through the web service, copies the first returned row
        /// into NewPharmacyInfo and saves it, returning the result of Save. It returns false when
        /// the Site ID is shorter than 36 characters, when the lookup fails or returns no rows, and
        /// on any exception.
        /// </summary>
        private bool GetPharmacyInfoFromSureScripts(string NCPDP, ref PharmacyInfo NewPharmacyInfo)
        {
            bool bRC = false;

            try
            {
                Trace.WriteLine("GetPharmacyInfoFromSureScripts");
                DataSet ds = new DataSet();

                SureScriptsSettings ss = new SureScriptsSettings(null);
                if (ss.SiteID.Length < 36)
                {
                    Trace.WriteLine("GetPharmacyInfoFromSureScripts::Invalid or missing SiteID.");
                    return false;
                }

                Trace.WriteLine("Creating WS for Pharmacy Info...");
                SureScriptsWebServicev4 sswsv4 = Utility.ConfigureWebService(null);

                // NCPDP is passed by reference, so the service call may change the caller's value.
                if (sswsv4.GetPharmacyByNCPDP(ss.SiteID, ref ds, ref NCPDP))
                {
                    if (ds.Tables[0].Rows.Count <= 0)
                    {
                        Trace.WriteLine("Failed to retrieve Pharmacy Info from WS...");
                        return false;
                    }

                    DataRow dr = ds.Tables[0].Rows[0];
                    NewPharmacyInfo.NCPDP_ID = dr["NCPDP_ID"].ToString();
                    NewPharmacyInfo.Name = dr["name"].ToString();
                    NewPharmacyInfo.AddressLine = dr["address_line_1"].ToString();
                    NewPharmacyInfo.SecondaryAddress = dr["address_line_2"].ToString();
                    NewPharmacyInfo.City = dr["city"].ToString();
                    NewPharmacyInfo.State = dr["state"].ToString();
                    NewPharmacyInfo.Zip = dr["zip"].ToString();
                    NewPharmacyInfo.Phone = dr["phone"].ToString();
                    NewPharmacyInfo.Fax = dr["fax"].ToString();
                    // Convert.ToDateTime throws on a DBNull enroll or unenroll date. The call then
                    // ends in the general catch with a false result and NewPharmacyInfo only
                    // partly filled.
                    NewPharmacyInfo.EnrollDate = Convert.ToDateTime(dr["surescripts_enroll_date"]);
                    NewPharmacyInfo.UnEnrollDate = Convert.ToDateTime(dr["surescripts_unenroll_date"]);
                    NewPharmacyInfo.PartnerAccount = dr["surescripts_partner_account"].ToString();
                    NewPharmacyInfo.ServiceLevel = dr["service_level"].ToString();
                    NewPharmacyInfo.StoreNumber = dr["store_number"].ToString();
                    NewPharmacyInfo.CreatedBy = 0;
                    NewPharmacyInfo.ModifiedBy = 0;

                    Trace.WriteLine("About to save pharmacy info...");
                    bRC = NewPharmacyInfo.Save();
                }

                return bRC;
            }
            catch (InvalidOperationException)
            {
                return false;
            }
            catch (Exception e)
            {
                Utility.CatchHandler(e, "GetPharmacyInfoFromSureScripts");
                return false;
            }
        }

        /// <summary>
        /// Turns one history response XML into grid rows. Empty input, communication messages,
        /// unknown types, responses without medications and unapproved responses return null, and
        /// the form is told unless bSuppressWarning is true. Otherwise each medication becomes one
        /// NG_OLDataGridViewData with a title, two description lines and prescriber and pharmacy
        /// text as extra columns; medications whose HashValue is already in mdicMeds are skipped.
        /// Exceptions other than InvalidOperationException are always reported, and rows built
        /// before any exception are still returned.
        /// </summary>
        public NG_OLDataGridViewData[] GetRXHistoryData2(bool bSuppressWarning, string XMLData)
        {
            List<NG_OLDataGridViewData> al = null;

            //Message Response
            string responseText;

            // Determines Message Type
            MessageIdentifier midToCheck;

            //To parse MedHistory and SSUnknown XML Message
            CommunicationMessageReader reader;

            //To capture Communication Message
            CommunicationMessage newMessage;

            //To capture Communication Message
            string from, sError;

            //To parse normal MedHistory Message
            RxHistoryResponseReader writer;

            //To capture response message
            RxHistoryResponse oMessage;

            //To add extra Pharmacy Info obtained from SureScripts
            List<PharmacyInfo> colNewPharmacies;

            //For loading PharmacyInfo from database if needed.
            PharmacyLoader pl;

            //For adding Prescriber/Pharmacy Info into Data Grid Control
            NG_OLDataGridViewData ngListBoxData;
            string sPrescriber, sPharmacy;
            try
            {
                Trace.WriteLine("GetRXHistoryData");
                Trace.WriteLine("Retrieving Data from Third Parties...");

                // Null or empty input yields null, with a generic error message unless suppressed.
                if (string.IsNullOrEmpty(XMLData))
                {
                    if (!bSuppressWarning)
                    {
                        this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, "Error proccessing request", null, null);
                    }

                    return null;
                }

                //Load Response XML in to a string
                responseText = XMLData;

                Trace.WriteLine("RxHistory Response XML: " + responseText);

                //Loading RXHistory Response
                Trace.Write("Retriving RxHistoryData from Response Text...");
                midToCheck = new MessageIdentifier(responseText);
                Trace.Write("Retrieving MessageID from Response Text...");

                // Communication messages are handled before any history parsing. Their
                // description, or the text looked up for DescriptionCode when the description is
                // empty, is shown as "Error Received: …".
                if (midToCheck.GetMessageType() == enumSureScriptsMessageType.CommunicationMessage)
                {
                    Trace.WriteLine("Response with an Error...");
                    reader = new CommunicationMessageReader();
                    newMessage = reader.GetCommunicationMessage(responseText);
                    from = Utility.GetIDFromEMail(newMessage.Header.From);

                    sError = newMessage.Description;
                    if (string.IsNullOrEmpty(sError))
                    {
                        sError = Utility.GetErrorDescription(newMessage.DescriptionCode);
                    }

                    Thread.Sleep(500);
                    if (!bSuppressWarning)
                    {
                        // The last argument is the sender ID from the header, passed in the same
                        // slot that LoadMedHistoryFromDB uses for the PBM ID.
                        this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, "Error Received: " + sError, null, from);
                    }

                    return null;
                }
                else if (midToCheck.GetMessageType() == enumSureScriptsMessageType.Unknown)
                {
                    Trace.Write("Unknown Error Responsive...");
                    if (!bSuppressWarning)
                    {
                        this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, "Unknown Error Occured.", null, null);
                    }

                    return null;
                }

                writer = new RxHistoryResponseReader();
                oMessage = writer.GetRxHistoryResponse(responseText);

                Utility.GetIDFromEMail(oMessage.Header.From);
                // Stores the response's message ID so that requests built later by this instance
                // relate to it.
                this.m_ResponseIDFromSS = oMessage.Header.MessageID;
                Trace.WriteLine("Response Header MessageID : " + this.m_ResponseIDFromSS);

                // The medication count is checked before approval, so an unapproved response with
                // no medications reports its note, or "Medication Not Found", rather than "Not
                // Approved".
                if (oMessage.Medications.Count == 0)
                {
                    Trace.WriteLine("Medication count = 0 Note:" + oMessage.ResponseStatus.Note);
                    if (oMessage.ResponseStatus.Note.Trim() == string.Empty)
                    {
                        oMessage.ResponseStatus.Note = "Medication Not Found";
                    }

                    if (!bSuppressWarning)
                    {
                        this.m_Parent.Invoke(this.m_Parent.OnSetStatus, oMessage.ResponseStatus.Note);
                    }

                    return null;
                }
                else if (!oMessage.ResponseStatus.Approved)
                {
                    Trace.WriteLine("Response with not approved status...");
                    Trace.WriteLine("Response Note:" + oMessage.ResponseStatus.Note);
                    if (oMessage.ResponseStatus.Note.Trim() == string.Empty)
                    {
                        oMessage.ResponseStatus.Note = "Not Approved";
                    }

                    if (!bSuppressWarning)
                    {
                        this.m_Parent.Invoke(this.m_Parent.OnSetStatus, oMessage.ResponseStatus.Note);
                    }

                    return null;
                }

                //Allocate New ArrayList
                al = new List<NG_OLDataGridViewData>();
                // Holds the pharmacies resolved for this response, so each NCPDP ID is looked up
                // at most once per call; the list starts empty on every call.
                colNewPharmacies = new List<PharmacyInfo>();
                Trace.WriteLine("Retrieved " + oMessage.Medications.Count);

                //Check for any PharmacyInfo in SureScript but not in GalraNo PharmacyInfo Table...
                //and Add it to New Collection
                Trace.WriteLine("Checking for Pharmacy Info...");
                pl = new PharmacyLoader();

                foreach (DispensedMedication dm in oMessage.Medications)
                {
                    NG_OLDataGridViewData olItem = new NG_OLDataGridViewData();
                    if (olItem == null)
                    {
                        Trace.WriteLine("Error creating NG_OLDataGridViewData...");
                        throw new Exception("Error creating NG_OLDataGridViewData...");
                    }

                    // Null parts become empty strings. MedName "Amoxicillin" with DrugDescription
                    // "500 mg Tab" gives "Amoxicillin 500 mg Tab", and a null description leaves a
                    // trailing space.
                    olItem.Title = string.Format("{0} {1}", dm.MedName == null ? "" : dm.MedName, dm.DrugDescription == null ? "" : dm.DrugDescription);
                    olItem.Description = string.Format("{0} Refill: {1}", dm.Directions == null ? "" : dm.Directions, dm.Refills.Quantity);
                    // Dates equal to Utility.DefaultDate() print as "Unknown"; other dates use the
                    // short date format of the current culture.
                    olItem.Description2 = string.Format("Quantity:{0}  Substitution:{1} Written Date: {2}  Last Fill Date: {3}", dm.Quantity == null ? "" : dm.Quantity, dm.SubstitutionAllowed, dm.WrittenDate == Utility.DefaultDate() ? "Unknown" : dm.WrittenDate.ToShortDateString(), dm.LastFillDate == Utility.DefaultDate() ? "Unknown" : dm.LastFillDate.ToShortDateString());

                    sPrescriber = string.Empty;
                    sPharmacy = string.Empty;

                    #region Cache Pharmacy Info using NCPDP
                    //17May2013 We don't get enough information from the response text
                    //and so we'll have to get it from the GalraNo Pharmacy Cache
                    if (dm.Pharmacy.StoreName == null || dm.Pharmacy.StoreName.Length == 0)
                    {
                        // Pharmacy details are filled in only when the response carries no store
                        // name, and the first NCPDP-type ID in the pharmacy's ID list is used.
                        string sNCPDP = string.Empty;
                        for (int i = 0; i < dm.Pharmacy.PharmacyIDs.Count; i++)
                        {
                            Identification oIDs = dm.Pharmacy.PharmacyIDs[i];
                            if (oIDs.IDType == enumSureScriptsIDType.NCPDP)
                            {
                                sNCPDP = oIDs.ID;
                                break;
                            }
                        }

                        bool bFoundPharmacy = false;
                        // The per-call list is searched first. A match copies its fields, turning
                        // null strings into empty ones, and adds phone and fax entries only when
                        // they are not null.
                        for (int i = 0; i < colNewPharmacies.Count; i++)
                        {
                            if (colNewPharmacies[i].NCPDP_ID == sNCPDP)
                            {
                                bFoundPharmacy = true;
                                dm.Pharmacy.StoreName = colNewPharmacies[i].Name == null ? "" : colNewPharmacies[i].Name;
                                dm.Pharmacy.Address.AddressLine1 = colNewPharmacies[i].AddressLine == null ? "" : colNewPharmacies[i].AddressLine;
                                dm.Pharmacy.Address.AddressLine2 = colNewPharmacies[i].SecondaryAddress == null ? "" : colNewPharmacies[i].SecondaryAddress;
                                dm.Pharmacy.Address.City = colNewPharmacies[i].City == null ? "" : colNewPharmacies[i].City;
                                dm.Pharmacy.Address.State = colNewPharmacies[i].State == null ? "" : colNewPharmacies[i].State;
                                dm.Pharmacy.Address.Zip = colNewPharmacies[i].Zip == null ? "" : colNewPharmacies[i].Zip;
                                if (colNewPharmacies[i].Phone != null)
                                {
                                    ContactNumber cnPrimary = new ContactNumber();
                                    cnPrimary.Number = colNewPharmacies[i].Phone == null ? "" : colNewPharmacies[i].Phone;
                                    cnPrimary.Type = enumSureScriptsCNType.Telephone;
                                    dm.Pharmacy.ContactNumbers.Add(cnPrimary);
                                }

                                if (colNewPharmacies[i].Fax != null)
                                {
                                    ContactNumber cnFax = new ContactNumber();
                                    cnFax.Number = colNewPharmacies[i].Fax == null ? "" : colNewPharmacies[i].Fax;
                                    cnFax.Type = enumSureScriptsCNType.Fax;
                                    dm.Pharmacy.ContactNumbers.Add(cnFax);
                                }

                                Trace.WriteLine("Found Pharmacy from cache...");
                                break;
                            }
                        }

                        // Without an NCPDP ID nothing else is looked up and the store name stays
                        // empty.
                        if (sNCPDP.Length > 0 && !bFoundPharmacy)
                        {
                            bool bPharmacyFound = true;
                            // The loader is asked next. When it finds nothing, a placeholder named
                            // "Unknown" carrying only the NCPDP ID is used, so the ID still enters
                            // the per-call list and is not looked up again.
                            PharmacyInfo thisPharmacy = pl.GetByNCPDP_ID(sNCPDP);

                            if (thisPharmacy == null)
                            {
                                Trace.WriteLine("Found Pharmacy info from Database...");
                                thisPharmacy = new PharmacyInfo();
                                thisPharmacy.Name = "Unknown";
                                thisPharmacy.NCPDP_ID = sNCPDP;
                            }

                            if (thisPharmacy != null && bPharmacyFound != false)
                            {
                                Trace.WriteLine("Found Pharmacy info...");
                                dm.Pharmacy.StoreName = thisPharmacy.Name;
                                dm.Pharmacy.Address.AddressLine1 = thisPharmacy.AddressLine == null ? "" : thisPharmacy.AddressLine;
                                dm.Pharmacy.Address.AddressLine2 = thisPharmacy.SecondaryAddress == null ? "" : thisPharmacy.SecondaryAddress;
                                dm.Pharmacy.Address.City = thisPharmacy.City == null ? "" : thisPharmacy.City;
                                dm.Pharmacy.Address.State = thisPharmacy.State == null ? "" : thisPharmacy.State;
                                dm.Pharmacy.Address.Zip = thisPharmacy.Zip == null ? "" : thisPharmacy.Zip;
                                if (thisPharmacy.Phone != null)
                                {
                                    ContactNumber cnPrimary = new ContactNumber();
                                    cnPrimary.Number = thisPharmacy.Phone == null ? "" : thisPharmacy.Phone;
                                    cnPrimary.Type = enumSureScriptsCNType.Telephone;
                                    dm.Pharmacy.ContactNumbers.Add(cnPrimary);
                                }

                                if (thisPharmacy.Fax != null)
                                {
                                    ContactNumber cnFax = new ContactNumber();
                                    cnFax.Number = thisPharmacy.Fax == null ? "" : thisPharmacy.Fax;
                                    cnFax.Type = enumSureScriptsCNType.Fax;
                                    dm.Pharmacy.ContactNumbers.Add(cnFax);
                                }

                                //So that we don't look up the next dispensed medication's pharmacy again, Store info into the cache
                                colNewPharmacies.Add(thisPharmacy);
                            }
                            else
                            {
                                Trace.WriteLine("Pharmacy info not found anywhere...");

                                //No Pharmacy Information found... Store dummy info.
                                PharmacyInfo pharmacy = new PharmacyInfo();
                                pharmacy.NCPDP_ID = sNCPDP;
                                colNewPharmacies.Add(pharmacy);
                            }
                        }
                    }
                    #endregion

                    // The DispensedMedication object is kept in Tag only when it has a product
                    // code and a LastFillDate not earlier than Utility.DefaultDate(); other rows
                    // carry no Tag.
                    if (!string.IsNullOrEmpty(dm.DrugCoded.ProductCode) && dm.LastFillDate >= Utility.DefaultDate())
                    {
                        //Assign actual object as a value for the Tag
                        olItem.Tag = dm;
                    }

                    olItem.Image = null;
                    // The prescriber and pharmacy text built by Misc fill the two extra grid
                    // columns.
                    sPrescriber = Misc.PrescriberInfo(dm.Prescriber);
                    sPharmacy = Misc.PharmacyInfo(dm.Pharmacy);

                    // Deduplicates on HashValue for the whole life of this instance. The first
                    // occurrence wins, and later ones, including repeats from other rows or later
                    // calls, are dropped before being added to al.
                    if (!this.mdicMeds.ContainsKey(dm.HashValue))
                    {
                        olItem.AdditionalColumns = new object[2] { sPrescriber, sPharmacy };
                        al.Add(olItem);
                        this.mdicMeds.Add(dm.HashValue, sPrescriber);
                    }
                }
            }
            catch (InvalidOperationException)
            {
            }
            catch (Exception e)
            {
                Trace.WriteLine("GetRXHistoryData ex : " + e.ToString());
                // Other exceptions are shown on the form with the full exception text even when
                // bSuppressWarning is true.
                this.m_Parent.Invoke(this.m_Parent.OnSetSureScriptData, null, false, e.ToString(), null, null);
                Utility.CatchHandler(e, "GetRXHistoryData");
            }

            return al == null ? null : al.ToArray();
        }

        /// <summary>
        /// Sends one message through the web service's UploadData and returns the data set it hands
        /// back, with ResultCount set to the service's return value. The outgoing set has the
        /// schema of the ng_ss_get_export_msg result. When that query returns no rows, one row is
        /// added with the current m_MessageID, the message type, status "P", the prescriber SPI and
        /// the XML. It returns null after a message box when the Site ID or Export URL is shorter
        /// than 36 characters, and null on any exception.
        /// </summary>
        public DataSet GetDataFromSureScripts(string XMLData, string MessageType, ref int ResultCount)
        {
            Trace.WriteLine("GetDataFromSureScripts");
            SmartDataTable sdt = null;
            SureScriptsSettings ss = new SureScriptsSettings(null);

            DataSet resultData = null;
            string sRC = string.Empty;

            // Both settings are checked before any database or service call, and each rejection
            // shows its own message box.
            if (ss.SiteID.Length < 36)
            {
                Utility.ShowMessageBox("Missing or invalid Site ID. Please contact customer support.", "Unable to get Site ID", MessageBoxIcon.Warning);
                return null;
            }

            if (ss.ExportURL.Length < 36)
            {
                Utility.ShowMessageBox("Missing or invalid Export URL. Please contact customer support.", "Unable to get Export URL", MessageBoxIcon.Warning);
                return null;
            }

            try
            {
                using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                {
                    // Reads export messages with status "?"; the result is kept only for its
                    // schema and its row count.
                    sdt = new SmartDataTable("ng_ss_get_export_msg", dbConn, new SmartParam("status", "?"));
                    // DataSet.Clone copies tables and columns but no rows, so resultData starts
                    // empty whatever the query returned.
                    resultData = sdt.DataTable.DataSet.Clone();
                }

                DataRow drNew = null;
                // Only when the query returned no rows is the outgoing row added.
                if (sdt.Count == 0)
                {
                    drNew = resultData.Tables[0].NewRow();
                    drNew["message_id"] = this.m_MessageID;
                    drNew["message_type"] = MessageType;
                    drNew["STATUS"] = "P";
                    drNew["data"] = this.m_RequestInputData.PrescriberSPI;
                    drNew["message"] = XMLData;
                    resultData.Tables[0].Rows.Add(drNew);
                }

                Trace.WriteLine("Creating SureScriptsWebService..");
                SureScriptsWebServicev4 sswsv4 = Utility.ConfigureWebService(null);

                if (sswsv4 != null)
                {
                    // resultData is passed by reference and may come back replaced; ResultCount is
                    // left unchanged when ConfigureWebService returns null.
                    ResultCount = sswsv4.UploadData(ss.SiteID, ref resultData);
                    Trace.WriteLine("SureScriptsWebService returned " + ResultCount);
                }
                Trace.WriteLine("~GetDataFromSureScripts");
            }
            catch (InvalidOperationException)
            {
                return null;
            }
            catch (Exception e)
            {
                Trace.WriteLine("GetDataFromSureScripts ex: " + e.ToString());
                Utility.CatchHandler(e, "GetDataFromSureScripts()");
                return null;
            }
            finally
            {
                // The table outlives the connection's using block, since its Count is read
                // afterwards, so it is disposed here on every path, including the early returns
                // from the catches.
                if (sdt != null)
                {
                    sdt.Dispose();
                }
            }
            //Return.. 
            return resultData;
        }

        /// <summary>
        /// Marks the current m_MessageID as failed through ng_ss_logerr_msg, with ErrStatus "Y" and
        /// MessageText as the stored response. Exceptions are traced and passed to CatchHandler and
        /// never thrown to the caller.
        /// </summary>
        private void MessageError(string MessageType, string MessageText)
        {
            Trace.WriteLine("MessageError");
            try
            {
                SmartParam MessageIDParam = new SmartParam("MessageID", this.m_MessageID);
                SmartParam StatusParam = new SmartParam("ErrStatus", "Y");
                SmartParam ErrorParam = new SmartParam("MessageResponse", MessageText);
                using (DatabaseClient dbConn = Utility.OpenDBConnection(null))
                {
                    dbConn.ExecuteStoredProcedure("ng_ss_logerr_msg", MessageIDParam, StatusParam, ErrorParam);
                }
                Trace.WriteLine("~MessageError");
            }
            catch (Exception ex)
            {
                Trace.Write("MessageError ex: " + ex.ToString());
                Utility.CatchHandler(ex, "MessageError()");
            }
        }
        #endregion
    }
}
