/*
 * Builds the lookup URL for a drug term from a request, fetches and parses the XML reply, and
 * sends transaction confirmations and cancellations to the remote service. The constructor reads
 * the service URL, partner id, license key and default location from configuration, falling back
 * to class constants, and BuildHubUrl reads those fields. BuildHubUrl fills in the request in
 * place (term code, provider data, institution id) before it formats the query string.
 * GetHubResponse calls it, downloads the reply and maps the status, coupons and HTML block into a
 * PDRHubResponse. MaskLicenseKey keeps the key out of logged URLs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Net;
using System.Web;
using System.Xml;
using GalraNo.Core.Logging;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.ERx;

namespace GalraNo.EMR.ExternalReferences.PDR
{
    public class PDRBRIEFManager
    {
        #region fields 

        /// <summary>
        /// Fallback values used when configuration comes back empty. The confirmation and
        /// cancellation calls use the partner id and key constants directly.
        /// </summary>
        private const string C_PARTNER_ID = @"YOUR_PARTNER_ID";
        private const string C_LICENSE_KEY = @"YOUR_LICENSE_KEY";
        private const string C_PDR_SERVICE_URL = @"https://ecaresvs-intg.pdrnet.com";
        /// <summary>
        /// Filled from configuration in the constructor. After LoadValuesFromZENDAVO the service url,
        /// partner id and license key are never empty, but the default location id may stay empty.
        /// </summary>
        private string m_serviceUrl = String.Empty;
        private string m_partnerId = String.Empty;
        private string m_licenseKey = String.Empty;
        /// <summary>
        /// Optional. When set, it is sent as iid in place of the request's institution id.
        /// </summary>
        private string m_defaultLocationId = String.Empty;
        #endregion fields 

        #region constructor 

        public PDRBRIEFManager()
        {
            // Load from ZENDAVO
            LoadValuesFromZENDAVO();
        }

        #endregion constructor 

        #region methods 

        /// <summary>
        /// Returns null only for a null request; otherwise it returns a full URL or throws. Every
        /// step writes into the request, so the caller's object comes back with TermCode, NPI,
        /// prescriber flag, specialty, zip and an encoded InstitutionId set.
        /// </summary>
        public string BuildHubUrl(PDRBRIEFRequest request)
        {
            if (request == null)
                return null;

            // Set term code based on type
            request.SetTermCode();

            // Get Provider
            SetProviderData(request);

            // Get Practice Name
            string practiceName = GetPracticeName(request.EnterpriseId, request.PracticeId);

            // Get Patient age in Years
            string ageInYears = GetPatientAgeInYears(request.PatientDateOfBirth);

            // Get Patient gender 
            string gender = GetPatientGender(request.PatientGender);

            // The practice name is appended to whatever InstitutionId the caller set, and the
            // whole value is then URL-encoded. With InstitutionId "A" and practice "B C" the
            // result is "AB+C".
            request.InstitutionId += practiceName;
            request.InstitutionId = HttpUtility.UrlEncode(request.InstitutionId);

            // Make sure term code is valid
            if (String.IsNullOrEmpty(request.TermCode))
                throw new Exception(string.Format("Term Code of type {0} is invalid or blank", request.TermType.ToString()));

            // Construct the final URL
            var hubUrl = String.Format("{0}/ProductLookup.svc/{1}/{2}?pid={3}&plk={4}&aid={5}&iid={6}&prid={7}&npi={8}&pacd={9}&age={10}&gndr={11}&sr=ALL&srf=H&pt=&si=&ps=&zc=&prt=&ipr=Y",
                m_serviceUrl,
                request.TermType,
                request.TermCode,
                m_partnerId,
                m_licenseKey,
                request.Mode == PDRBRIEFMode.Popup ? "YOUR_APP_HUB_ID_POPUP" : "YOUR_APP_HUB_ID_INLINE",
                String.IsNullOrEmpty(m_defaultLocationId) ? request.InstitutionId : m_defaultLocationId,
                request.UserId,
                request.NPI,
                request.PatientId,
                ageInYears,
                gender);

            // The query carries the partner id and license key, and the hub id chosen by Mode
            // (Popup or any other value). It also carries the configured default location id if
            // set, or else the encoded institution id, plus the patient's age and gender code.
            // InstitutionId is the only value URL-encoded here.
            return hubUrl;
        }

        /// <summary>
        /// Returns null when no URL can be built or the body is empty. Download and XML errors are
        /// not caught and reach the caller.
        /// </summary>
        public PDRHubResponse GetHubResponse(PDRBRIEFRequest request)
        {
            var pdrBriefUrl = BuildHubUrl(request);
            if (String.IsNullOrEmpty(pdrBriefUrl))
                return null;

            Logger.Info("PDR BRIEF Request was made. URL: " + MaskLicenseKey(pdrBriefUrl));
            // Get the response
            var client = new WebClient();

            // DownloadString blocks the calling thread until the whole body has arrived.
            var response = client.DownloadString(pdrBriefUrl);
            if (String.IsNullOrEmpty(response))
                return null;

            // Decode the html content
            response = HttpUtility.HtmlDecode(response);
            // Parse the XML Response
            var document = new XmlDocument();
            // With no resolver, the parser does not fetch external DTDs or entities that the reply
            // refers to.
            document.XmlResolver = null;
            // The whole body was HTML-decoded first, so a reply whose XML arrives entity-escaped
            // (&lt;PDRBRIEF_RESPONSE&gt;) parses as markup. LoadXml throws if the decoded text is
            // not well-formed.
            document.LoadXml(response);

            var pdrResponse = new PDRHubResponse();
            // Status & Status Code
            var statusNode = document.SelectSingleNode("//PDRBRIEF_RESPONSE/status");
            if (statusNode != null && statusNode.Attributes != null)
            {
                pdrResponse.StatusCode = statusNode.Attributes["code"].Value;
                pdrResponse.StatusMessage = statusNode.Attributes["message"].Value;
            }
            // Coupons
            pdrResponse.Coupons = new List<PDRCoupon>();
            // Coupons is always a list, and it stays empty when the reply has no COUPON elements.
            var couponNodes = document.SelectNodes("//PDRBRIEF_RESPONSE/COUPONS/COUPON");
            if (couponNodes != null)
            {
                foreach (XmlNode node in couponNodes)
                {
                    var coupon = new PDRCoupon();
                    // Child elements are matched by exact name. Unknown elements are ignored, and
                    // missing ones leave that coupon property at its default.
                    foreach (XmlNode childNode in node.ChildNodes)
                    {
                        switch (childNode.Name)
                        {
                            case "TransactionID":
                                coupon.TransactionId = childNode.InnerText;
                                break;
                            case "Url":
                                coupon.Url = childNode.InnerText;
                                break;
                            case "PharmacyNotes":
                                coupon.PharmacyNotes = childNode.InnerText;
                                break;
                        }
                    }
                    pdrResponse.Coupons.Add(coupon);
                }
            }
            //BRIEF HTML Content
            var htmlNode = document.SelectSingleNode("//PDRBRIEF_RESPONSE/BRIEF_HTML");
            if (htmlNode != null)
            {
                // Only a CDATA first child is taken. If the HTML is plain text, or the first child
                // is whitespace or another node, BRIEFHtml stays unset.
                if (htmlNode.ChildNodes.Count > 0 && htmlNode.ChildNodes[0] is XmlCDataSection)
                {
                    var node = htmlNode.ChildNodes[0] as XmlCDataSection;
                    if (node != null)
                    {
                        pdrResponse.BRIEFHtml = node.Value;
                    }
                }
            }
            return pdrResponse;
        }

        /// <summary>
        /// Runs the call on a BackgroundWorker and returns at once, so the caller gets no result
        /// and any failure only reaches the log. The URL is built from the class constants, not the
        /// configured partner id and key, and the response body is only logged.
        /// </summary>
        public void SendConfirmation(string transactionId)
        {
            var bgWorker = new BackgroundWorker();
            bgWorker.WorkerReportsProgress = true;

            bgWorker.DoWork += (o, args) =>
            {
                try
                {
                    var url = @"https://ecaresvs-stg.pdrnet.com/ProductLookup.svc/SetConfirmation/TransactionId/{0}?pid={1}&plk={2}&wf=E";
                    url = string.Format(url, transactionId, C_PARTNER_ID, C_LICENSE_KEY);
                    var client = new WebClient();

                    var response = client.DownloadString(url);

                    Logger.Info("PDR BRIEF Confirmation was sent. URL: " + MaskLicenseKey(url));
                    Logger.Info("Response: " + response);
                }
                catch (Exception ex)
                {
                    Logger.Error(ex.Message);
                    Logger.Error(ex.StackTrace);
                }
            };
            bgWorker.RunWorkerAsync();
        }

        /// <summary>
        /// Same fire-and-forget pattern as SendConfirmation, sent to the cancellation path.
        /// </summary>
        public void SendCancellation(string transactionId)
        {
            var bgWorker = new BackgroundWorker();
            bgWorker.WorkerReportsProgress = true;

            bgWorker.DoWork += (o, args) =>
            {
                try
                {
                    var url = @"https://ecaresvs-stg.pdrnet.com/ProductLookup.svc/SetCancellation/TransactionId/{0}?pid={1}&plk={2}&wf=E";
                    url = string.Format(url, transactionId, C_PARTNER_ID, C_LICENSE_KEY);
                    var client = new WebClient();
                    var response = client.DownloadString(url);

                    Logger.Info("PDR BRIEF Cancellation was sent. URL: " + MaskLicenseKey(url));
                    Logger.Info("Response: " + response);
                }
                catch (Exception ex)
                {
                    Logger.Error(ex.Message);
                    Logger.Error(ex.StackTrace);
                }
            };

            bgWorker.RunWorkerAsync();
        }

        /// <summary>
        /// Replaces every occurrence of the configured key, and of the constant key, with four
        /// asterisks, so URLs built from either source are logged without it. Null or empty input
        /// is returned as is. The configured key is checked first because Replace throws on an
        /// empty search string.
        /// </summary>
        internal string MaskLicenseKey(string url)
        {
            if (String.IsNullOrEmpty(url))
                return url;
            if (!String.IsNullOrEmpty(m_licenseKey))
                url = url.Replace(m_licenseKey, "****");
            return url.Replace(C_LICENSE_KEY, "****");
        }

        /// <summary>
        /// Looks up the provider by enterprise, practice and provider id. When no record comes
        /// back, the request keeps its earlier provider fields. A found provider always marks the
        /// request as prescriber and turns a null taxonomy or zip into an empty string.
        /// </summary>
        private void SetProviderData(PDRBRIEFRequest request)
        {
            if (request == null)
                return;

            var providerDbHelper = new ProviderDbHelper();
            var providerData = providerDbHelper.GetProviderBasicInfo(request.EnterpriseId, request.PracticeId, request.ProviderId);
            if (providerData == null)
                return;

            request.NPI = providerData.NationalProviderId;
            request.IsPrescriberFlag = "Y";
            request.ProviderSpecialtyCode = providerData.TaxonomyCode ?? string.Empty;
            request.ZipCode = providerData.Zip ?? string.Empty;
        }

        /// <summary>
        /// Without both ids, no lookup is made and an empty name is appended to InstitutionId.
        /// </summary>
        private string GetPracticeName(string enterpriseId, string practiceId)
        {
            if (String.IsNullOrEmpty(enterpriseId) || String.IsNullOrEmpty(practiceId))
                return String.Empty;
            var providerDbHelper = new ProviderDbHelper();
            return providerDbHelper.GetPracticeName(enterpriseId, practiceId);
        }

        /// <summary>
        /// Subtracts the years, then takes one off if this year's birthday has not come yet. For
        /// example, birth month 6 day 15, today month 6 day 14, and a year gap of 40 gives 39. A
        /// default DateTime birth date gives a very large age rather than an error.
        /// </summary>
        private string GetPatientAgeInYears(DateTime birthDate)
        {
            DateTime now = DateTime.Now;
            int age;
            age = now.Year - birthDate.Year;
            if (now.Month < birthDate.Month || (now.Month == birthDate.Month && now.Day < birthDate.Day))
                age--;

            return age.ToString(CultureInfo.CurrentCulture);
        }

        /// <summary>
        /// Maps the gender to the single-letter code sent as gndr. Any other value sends an empty
        /// parameter.
        /// </summary>
        private string GetPatientGender(PatientData.GENDER gender)
        {
            var result = String.Empty;
            switch (gender)
            {
                case PatientData.GENDER.Female:
                    result = "F";
                    break;
                case PatientData.GENDER.Male:
                    result = "M";
                    break;
                default:
                    result = "";
                    break;
            }
            return result;
        }

        /// <summary>
        /// Exceptions from the configuration read are logged and swallowed, so construction does
        /// not fail on a config error. If the read stops partway, values not yet read stay empty,
        /// and the finally block fills the URL, partner id and key from the constants.
        /// </summary>
        private void LoadValuesFromZENDAVO()
        {
            try
            {
                using (var sad = new SurescriptsConfigDataAccess())
                {
                    m_serviceUrl = sad.GetConfigValue("PDR_SERVICE_URL");
                    m_partnerId = sad.GetConfigValue("PDR_PARTNER_ID");
                    m_licenseKey = sad.GetConfigValue("PDR_LICENSE_KEY");
                    m_defaultLocationId = sad.GetConfigValue("LDM_DEFAULT_LOCATION_ID");
                }
            }
            catch (Exception ex)
            {
                Logger.Error(ex.Message);
                Logger.Error(ex.StackTrace);
            }
            finally
            {
                if (String.IsNullOrEmpty(m_serviceUrl))
                {
                    Logger.Info("Service URL is not specified in ZENDAVO. Using default value.");
                    m_serviceUrl = C_PDR_SERVICE_URL;
                }
                if (String.IsNullOrEmpty(m_partnerId))
                {
                    Logger.Info("Partner ID is not specified in ZENDAVO. Using default value.");
                    m_partnerId = C_PARTNER_ID;
                }
                if (String.IsNullOrEmpty(m_licenseKey))
                {
                    Logger.Info("License Key is not specified in ZENDAVO. Using default value.");
                    m_licenseKey = C_LICENSE_KEY;
                }
            }
        }
        #endregion methods 

    }

    /// <summary>
    /// Carries the medication of the request whose page finished navigating, and is passed to
    /// PDRResponseReceived subscribers.
    /// </summary>
    public class PDRResponseReceivedEventArgs : EventArgs
    {
        public PDRResponseReceivedEventArgs(MedicationData med)
        {
            Medication = med;
        }

        public MedicationData Medication { get; set; }
    }
}
