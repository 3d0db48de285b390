/*
 * Runs e-coupon lookups for a medication. It builds an ECouponRequest from medication, patient,
 * provider and location data, sends it through an LDMManager on a BackgroundWorker thread, and
 * copies any returned coupon images onto the medication as PrintableDocuments. When that work
 * ends, whether it succeeded or not, ECouponResponseReceived is raised with the same medication
 * object so listeners can refresh. Cache refresh and print confirmation also run in the background
 * and return no result. The remaining public methods pass straight through to a new
 * ECouponDataAccess on each call.
 */
using System;
using System.Net.Sockets;
using System.Threading;
using System.Xml.Serialization;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Globalization;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Util;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data;
using GalraNo.EMR.ExternalReferences.LDMNet;


namespace GalraNo.EMR.ExternalReferences
{
    public class ECouponManager
    {
        public delegate void ECouponResponseReceivedEventHandler(object sender, ECouponResponseReceivedEventArgs args);

        /// <summary>
        /// Raised from RunWorkerCompleted after every ProcessPatientSavingsProgram send, whether or
        /// not documents were added. BackgroundWorker raises that event on the synchronization
        /// context of the thread that called RunWorkerAsync when one exists, such as a UI thread.
        /// </summary>
        public event ECouponResponseReceivedEventHandler ECouponResponseReceived;      

        /// <summary>
        /// Shared by every background job this instance starts; it is created and initialized once,
        /// in the constructor.
        /// </summary>
        private readonly LDMManager _ldmManager;

        /// <summary>
        /// Stays true until the first background send of this instance has done its delay; later
        /// sends skip the wait.
        /// </summary>
        private bool _firstRun = true;

        /// <summary>
        /// Initialize is called synchronously here, before any method can use _ldmManager.
        /// </summary>
        public ECouponManager()
        {
            _ldmManager = new LDMManager();
            _ldmManager.Initialize();
        }



        /// <summary>
        /// Returns at once if the medication was already requested, so each MedicationData object
        /// is sent at most once. The provider argument is used only for its ids; it is replaced by
        /// the full practice record from ProviderDbHelper.
        /// </summary>
        public void ProcessPatientSavingsProgram(MedicationData medication, PatientData patient, ProviderData provider, string userId)
        {
            ECouponResponse response;

            if (medication.WasPatientSavingsProgramRequested)
                return;

            ProviderDbHelper pdh = new ProviderDbHelper();
            provider = pdh.GetProviderPracticeInfo(provider.EnterpriseId, provider.PracticeId, provider.Id.ToString());

            //getting practice name
            string practiceName = pdh.GetPracticeName(provider.EnterpriseId, provider.PracticeId);

            LocationData loc = null;
            
            // An empty LocationId skips the lookup, and the provider's own address is used
            // instead. A non-empty value that is not in Guid format makes new Guid throw
            // FormatException.
            if (!string.IsNullOrEmpty(medication.LocationId))
            {
                LocationDbHelper ldh = new LocationDbHelper();
                loc = ldh.GetDetailLocationInfo(new Guid(medication.LocationId));
            }

            // Only Patient, Prescription and Provider are replaced; the plan and pharmacy sections
            // keep the empty objects made by the ECouponRequest constructor. The found location's
            // address wins over the provider's, and a non-empty LDM default location id wins over
            // the medication's LocationId.
            ECouponRequest request = new ECouponRequest()
            {
                Patient = new ECouponRequest.PatientInfo()
                {
                    Age = GetPatientAgeInYears(patient.DateOfBirth),
                    FirstName = patient.FirstName,
                    LastName = patient.LastName,
                    Gender = FormatGender(patient.Gender),
                    PatientId = patient.PersonId,
                    StateOfResidence = patient.State,
                    CommunicationPreference = "P"
                },
                Prescription = new ECouponRequest.PrescriptionInfo()
                {
                    MedicationUniqId = medication.Id.ToString(),
                    ProductNdc = medication.NdcId,
                    Refills = medication.Refills,
                    Quantity = medication.Quantity,
                    IsRenewed = medication.IsRenewed
                },
                Provider = new ECouponRequest.ProviderInfo()
                {
                    ProviderId = provider.Id.ToString(),
                    LocationId = !string.IsNullOrEmpty(_ldmManager.LDMDefaultLocatonID) ? 
                                    _ldmManager.LDMDefaultLocatonID : medication.LocationId,
                    PracticeName = practiceName,
                    Address = (loc != null) ? loc.AddressLine1 : provider.AddressLine1,
                    City = (loc != null) ? loc.City : provider.City,
                    State = (loc != null) ? loc.State : provider.State,
                    ZipCode = (loc != null) ? loc.Zip : provider.Zip,
                    ProviderNPI = provider.NationalProviderId,
                    TaxonomyCode = provider.TaxonomyCode
                }
            };
            // A fresh Guid on each call, separate from the id that
            // ECouponDataAccess.AddECouponRequest generates for a table row.
            request.MessageId = Guid.NewGuid().ToString();

            // save some time on the ui by only sending request once per medication
            medication.WasPatientSavingsProgramRequested = true;

            // The flag was set before the send, so a failed or empty response still counts as
            // requested and is not retried for this medication. The work runs on a thread-pool
            // thread and changes medication there.
            BackgroundWorker bw = new BackgroundWorker();
            bw.WorkerReportsProgress =  true;
            bw.DoWork += (param0, param1) =>
            {
                try 
                {
                    if (_firstRun)
                    {
                        // Happens once per manager: the first send waits 2000 ms before calling
                        // the bridge, and _firstRun then stays false.
                        System.Threading.Thread.Sleep(2000); // THIS SEEMS TO BE NECESSARY
                        _firstRun = false;
                    }

                    // Any exception from here on is logged below and swallowed. RunWorkerCompleted
                    // still fires, so listeners get the event with the medication unchanged or
                    // only partly filled.
                    response = _ldmManager.SendRequestToLDMBridge(request);
                    if ((response == null) || (response.Programs == null))
                        return;

                    // Responses from any other source are ignored, and the existing
                    // PrintableDocuments stay untouched because the clear below is never reached.
                    if (response.Source != "LDM")
                        return;

                    // Clear existing printable documents every time
                    if (medication.PrintableDocuments != null)
                        medication.PrintableDocuments.Clear();

                    // Only programs that carry image bytes become documents. Example: with program
                    // A without an image, B with note "x", C with note "y", and an empty
                    // ECouponNote, the result is documents B and C with note "x", because the note
                    // is set only while it is still empty.
                    foreach (PatientSavingsProgram psp in response.Programs.Where(psp => psp.PrintableImage != null && psp.PrintableImage.Length > 0))
                    {
                        if (string.IsNullOrEmpty(medication.ECouponNote))
                            medication.ECouponNote = psp.ProgramNotes;

                        if (medication.PrintableDocuments == null)
                            medication.PrintableDocuments = new List<PrintableDocument>();

                        var newDoc = new PrintableDocument()
                        {
                            DocumentImage = psp.PrintableImage,
                            DocumentSouce = response.Source,
                            DocumentType = psp.ProgramType.ToString(),
                            DocumentName = psp.ProgramName,
                            DocumentFormat = psp.ImageFormat,
                            TransactionId = response.TransactionId,
                            ProgramId = psp.ProgramId
                        };
                        medication.PrintableDocuments.Add(newDoc);
                    }                   
                }
                catch (Exception ex)
                {
                    Logger.Error("Error sending request to LDM: " + ex.Message);
                    Logger.Error(ex.StackTrace);
                }
            };

            bw.RunWorkerCompleted += (param0, param1) =>
            {
                if (this.ECouponResponseReceived != null)
                {
                    this.ECouponResponseReceived(this, new ECouponResponseReceivedEventArgs(medication));
                }
            }; 
            bw.RunWorkerAsync();
        }

        /// <summary>
        /// Fire-and-forget: no completed handler is attached, so the caller learns neither when the
        /// refresh ends nor whether it failed. BackgroundWorker hands DoWork exceptions to
        /// RunWorkerCompleted's Error, which nothing reads here.
        /// </summary>
        public void CheckAndUpdateLDMCache()
        {
            BackgroundWorker bw = new BackgroundWorker();
            bw.WorkerReportsProgress = true;
            bw.DoWork += (param0, param1) =>
            {
                _ldmManager.CheckAndUpdateLDMCache();
            };

            bw.RunWorkerAsync();
        }

        /// <summary>
        /// Sends the confirmation straight to the bridge in the background, whereas
        /// AddECouponConfirmation only queues it in the table. Completion and errors are not
        /// reported back.
        /// </summary>
        public void SendPrintConfirmation(ECouponConfirmation confirmation)
        {
            BackgroundWorker bw = new BackgroundWorker();
            bw.WorkerReportsProgress = true;
            bw.DoWork += (param0, param1) =>
            {
                _ldmManager.SendConfirmationToLDMBridge(confirmation);
            };

            bw.RunWorkerAsync();
        }


        /// <summary>
        /// Each data-access wrapper creates a fresh ECouponDataAccess. That class keeps no state
        /// between calls, so nothing is shared between them.
        /// </summary>
        public string AddECouponRequest(ECouponRequest request, string userId)
        {
            ECouponDataAccess da = new ECouponDataAccess();
            return da.AddECouponRequest(request, userId);
        }

        public void AddECouponConfirmation(ECouponConfirmation confirmation, string userId)
        {
            ECouponDataAccess da = new ECouponDataAccess();
            da.AddECouponConfirmation(confirmation, userId);
        }



        public ECouponResponse CheckResponse(string messageId)
        {
            ECouponDataAccess da = new ECouponDataAccess();
            return da.CheckResponse(messageId);
        }

        public void ClearMessage(string messageId)
        {
            ECouponDataAccess da = new ECouponDataAccess();
            da.ClearMessage(messageId);
        }


        public Dictionary<string, string> GetPendingRequests()
        {
            ECouponDataAccess da = new ECouponDataAccess();
            return da.GetPendingRequests();
        }

        public Dictionary<string, string> GetPendingConfirmations()
        {
            ECouponDataAccess da = new ECouponDataAccess();
            return da.GetPendingConfirmations();
        }

        public void UpdateResponse(string messageId, string response, string source)
        {
            ECouponDataAccess da = new ECouponDataAccess();
            da.UpdateResponse(messageId, response, source);
        }

        #region private methods
        /// <summary>
        /// Counts whole years from birthDate to the local current time, minus one if this year's
        /// birthday has not come yet. Example: a birthday on the 15th of month 6, checked on the
        /// 14th of month 6 thirty years later, gives 30 - 1 = 29; checked on the 15th, it gives 30.
        /// The result is a string because PatientInfo.Age is a string attribute.
        /// </summary>
        private string GetPatientAgeInYears(DateTime birthDate)
        {
            var today = DateTime.Now;
            var age = today.Year - birthDate.Year;
            if (today.Month < birthDate.Month || (today.Month == birthDate.Month && today.Day < birthDate.Day))
                age--;

            return age.ToString(CultureInfo.CurrentCulture);
        }

        /// <summary>
        /// Maps MALE, FEMALE and UNKNOWN to M, F and U. Any other value gives an empty string,
        /// which still serializes as an empty Gender attribute.
        /// </summary>
        private string FormatGender(PatientData.GENDER gender)
        {
            string formattedGender = string.Empty;
            switch (gender)
            {
                case PatientData.GENDER.MALE:
                    formattedGender = "M";
                    break;
                case PatientData.GENDER.FEMALE:
                    formattedGender = "F";
                    break;
                case PatientData.GENDER.UNKNOWN:
                    formattedGender = "U";
                    break;
                default:
                    break;
            }

            return formattedGender;
        }
        #endregion
    }
}
