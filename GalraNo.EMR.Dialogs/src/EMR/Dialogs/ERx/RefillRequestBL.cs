/*
 * Turns unmatched pharmacy refill requests from the data-access layer into display objects for the
 * refill dialog. The parameterized constructor sets up a RefillRequestDataAccess instance and the
 * user and practice context, then picks a starting provider filter from a practice setting.
 * GetProviderList and GetUnmatchedItems read DataSets from that data-access object into lists of
 * ShortProvider and UnmatchedRefillRequest. Those rows carry no patient phone, birth date or
 * address, so PopulateRequestData fills them for one request by parsing the stored refill message.
 * AddressString and PhoneString do the text formatting for both paths.
 */
using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;

namespace GalraNo.EMR.Dialogs.ERx
{
    /// <summary>
    /// Class that is the core of the refill request
    /// </summary>
    public class RefillRequestBL
    {
        /// <summary>
        /// Stays null after the parameterless constructor, so every method except
        /// GetLastDbErrorMessage needs the parameterized constructor to have run first.
        /// </summary>
        private RefillRequestDataAccess da;

        /// <summary>
        /// Default Constructor
        /// </summary>
        public RefillRequestBL()
        {
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public RefillRequestBL(bool hasRxPermission, string enterpriseId, string practiceId, string userId, string assignedProviderId)
        {
            this.da = new RefillRequestDataAccess();
            HasRxPermission = hasRxPermission;
            EnterpriseId = enterpriseId;
            PracticeId = practiceId;
            UserId = userId;
            // GetInitialProvider queries through da using PracticeId, so it has to run after both
            // of those are assigned.
            ProviderId = GetInitialProvider(assignedProviderId);
            this.da.UserContext = UserId;
        }

        /// <summary>
        /// Property indicating whether user has Rx write permission.
        /// </summary>
        internal bool HasRxPermission { get; set; }

        /// <summary>
        /// EnterpriseId
        /// </summary>
        internal string EnterpriseId { get; set; }

        /// <summary>
        /// PracticeId
        /// </summary>
        internal string PracticeId { get; set; }

        /// <summary>
        /// UserId
        /// </summary>
        internal string UserId { get; set; }

        /// <summary>
        /// ProviderId
        /// </summary>
        internal string ProviderId { get; set; }

        /// <summary>
        /// Get last database error message
        /// </summary>
        /// <returns></returns>
        internal string GetLastDbErrorMessage()
        {
            // Guards against the parameterless constructor, which never creates da; in that case
            // there is no error to report and an empty string comes back.
            if (this.da != null)
            {
                return this.da.Error;
            }

            return string.Empty;
        }

        /// <summary>
        /// Retrieve the provider list
        /// </summary>
        /// <returns></returns>
        internal IEnumerable<ShortProvider> GetProviderList()
        {
            List<ShortProvider> lstProvider; 
            
            // The list starts with a sentinel entry whose ProviderId is "-1" and whose label shows
            // in LastName. Because ShortProvider.ToString prints no comma when FirstName is empty,
            // it displays as just "<All Providers>".
            lstProvider = new List<ShortProvider>
                {
                    new ShortProvider
                        {
                            LastName = "<All Providers>",
                            ProviderId = "-1"
                        }
                };

            //// Get providers
            DataSet ds = new DataSet();
            // A failed query throws, carrying the data-access error text as the message. Unlike
            // GetUnmatchedItems, this method does not return null.
            if (!this.da.qry_GetProvidersForPractice(ref ds, this.PracticeId))
            {
                throw new Exception(this.da.Error);
            }

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                // Provider IDs are trimmed and upper-cased here, while GetUnmatchedItems only
                // trims the provider_id it reads.
                string providerID = dr["provider_id"].ToString().Trim().ToUpper();
                string lastName = dr["last_name"].ToString().Trim();
                string firstName = dr["first_name"].ToString().Trim();
                ShortProvider provider = new ShortProvider
                {
                    FirstName = firstName,
                    LastName = lastName,
                    ProviderId = providerID
                };
                lstProvider.Add(provider);
            }

            return lstProvider;
        }
        
        /// <summary>
        /// Retrieve main grid data for the dialog
        /// </summary>
        /// <param name="providerId">The provider to filter on</param>
        /// <returns></returns>
        internal IEnumerable<UnmatchedRefillRequest> GetUnmatchedItems(string providerId)
        {
            List<UnmatchedRefillRequest> requestedItems = new List<UnmatchedRefillRequest>();

            DataSet ds = new DataSet();

            // Returns null rather than an empty list when the stored procedure fails or yields no
            // tables, so callers must check for null. A table with no rows gives an empty list.
            if (!this.da.sp_GetUnmatchedItems(ref ds, this.EnterpriseId, PracticeId, providerId) || ds.Tables.Count == 0)
            {
                return null;
            }

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                string rx_request_name = dr["rx_request_name"].ToString().Trim();
                string request_med = dr["request_med"].ToString().Trim();
                string sig = dr["sig"].ToString().Trim();
                string requested_amount = dr["requested_amount"].ToString().Trim();
                string last_fill_date = dr["last_fill_date"].ToString().Trim();
                string days_supply = dr["days_supply"].ToString().Trim();
                string written_date = dr["written_date"].ToString().Trim();
                string notes = dr["notes"].ToString().Trim();
                string req_refill_qty = dr["req_refill_qty"].ToString().Trim();
                string requesting_ncpdp_id = dr["requesting_ncpdp_id"].ToString().Trim();
                string request_provider_id = dr["provider_id"].ToString().Trim();
                string dea_class = dr["dea_class"].ToString().Trim();
                string request_ndc = dr["ndc_id"].ToString().Trim();
                string sMessageFrom = dr["description"].ToString().Trim();

                string pharmacy_name = dr["name"].ToString().Trim();
                string pharmacy_address_1 = dr["address_line_1"].ToString().Trim();
                string pharmacy_city = dr["city"].ToString().Trim();
                string pharmacy_state = dr["state"].ToString().Trim();
                string pharmacy_zip = dr["zip"].ToString().Trim();
                // Reads the same ndc_id column as request_ndc above, so RequestNDC and NDC always
                // hold the same text.
                string ndc = dr["ndc_id"].ToString().Trim();
                string pharmacy_phone = dr["Phone"].ToString().Trim();
                string pharmacy_NCPDPID = dr["requesting_ncpdp_id"].ToString().Trim();
                // Not trimmed, unlike the other columns; the match test below compares it to the
                // canonical Guid.Empty text exactly.
                string sMatchedPatientID = dr["matched_person_id"].ToString();
                // The pharmacy block becomes one line, for example "Main Pharmacy, 12 Oak St,
                // Springfield, IL 62701-1234   (555) 123-4567".
                string sSentFromOrganization = AddressString(pharmacy_name, pharmacy_address_1, pharmacy_city,
                                pharmacy_state, pharmacy_zip, pharmacy_phone).Trim();
                UnmatchedRefillRequest UMR = new UnmatchedRefillRequest();
                UMR.MatchStatus = MatchStatus.None;
                UMR.RequestID = dr["request_id"].ToString();
                // Starts restricted, and only an AccessibleToUser value of "Y" in either case
                // lifts it. Values such as " Y" or "Yes" leave the request restricted.
                UMR.Restricted = true;
                string accessibleToUser = dr["AccessibleToUser"].ToString();

                if ((accessibleToUser.ToUpper()).CompareTo(Convert.ToString("Y")) == 0)
                    UMR.Restricted = false;
                
                //// Patient data
                UMR.RequestData.Address = string.Empty;
                // Patient address, birth date and phone are not in this result set. They stay
                // empty until PopulateRequestData fills them from the message.
                UMR.RequestData.DOB = string.Empty;
                UMR.RequestData.MedRequested = request_med;
                UMR.RequestData.Name = rx_request_name;
                UMR.RequestData.NCPDPID = pharmacy_NCPDPID;
                UMR.RequestData.NoteFromPharmacy = notes;
                UMR.RequestData.PharmacyAddress1 = pharmacy_address_1;
                UMR.RequestData.PharmacyAddress2 = string.Empty;
                UMR.RequestData.PharmacyCity = pharmacy_city;
                UMR.RequestData.PharmacyName = pharmacy_name;
                UMR.RequestData.PharmacyPhone = pharmacy_phone;
                UMR.RequestData.PharmacyState = pharmacy_state;
                UMR.RequestData.PharmacyZip = pharmacy_zip;
                UMR.RequestData.Phone = string.Empty;
                UMR.RequestData.RequestNDC = request_ndc;
                UMR.RequestData.SIG = sig;
                UMR.RequestData.RequestedAmount = requested_amount;
                UMR.RequestData.WrittenDate = written_date;
                // SentTo takes the row's description column, while SentFrom gets the formatted
                // pharmacy text built above.
                UMR.RequestData.SentTo = sMessageFrom;
                UMR.RequestData.SentFrom = sSentFromOrganization;
                UMR.RequestData.NDC = ndc;
                UMR.RequestData.DaysSupply = days_supply;
                UMR.RequestData.LastFilledDate = last_fill_date;
                UMR.RequestData.RequestedRefillQty = req_refill_qty;
                // If dea_class is empty or not an integer, DeaClass keeps whatever value the new
                // object gave it.
                int nDeaClass = 0;
                if (int.TryParse(dea_class, out nDeaClass))
                {
                    UMR.RequestData.DeaClass = nDeaClass;
                }
                
                UMR.RequestData.SureScriptsID = string.Empty;

                //// GalraNo data
                UMR.GalraNoData.ProviderID = request_provider_id;

                // Classifies each row into one of three cases. A real matched patient ID with an
                // NDC gives NonMatchedRx with both patient and drug matched. A matched patient
                // without an NDC gives NonMatchedDrug. A missing ID, or
                // "00000000-0000-0000-0000-000000000000", gives NonMatchedPatient.
                if (!string.IsNullOrEmpty(sMatchedPatientID) && (sMatchedPatientID != Guid.Empty.ToString()) && !string.IsNullOrEmpty(ndc))
                {
                    UMR.MatchErrorType = MatchErrorType.NonMatchedRx;
                    UMR.DrugMatched = true;
                    UMR.PatientMatched = true;
                    UMR.GalraNoData.PatientID = sMatchedPatientID;
                }
                else if (!string.IsNullOrEmpty(sMatchedPatientID) && (sMatchedPatientID != Guid.Empty.ToString()) && string.IsNullOrEmpty(ndc))
                {
                    UMR.MatchErrorType = MatchErrorType.NonMatchedDrug;
                    UMR.DrugMatched = false;
                    UMR.PatientMatched = true;
                    UMR.GalraNoData.PatientID = sMatchedPatientID;
                }
                else
                {
                    UMR.MatchErrorType = MatchErrorType.NonMatchedPatient;
                    // Because request_ndc and ndc come from the same column, DrugMatched here is
                    // true exactly when ndc_id is non-empty.
                    UMR.DrugMatched = !string.IsNullOrEmpty(request_ndc);
                    UMR.PatientMatched = false;
                    UMR.GalraNoData.PatientID = string.Empty;
                }
                requestedItems.Add(UMR);
            }

            return requestedItems;
        }

        /// <summary>
        /// Get detail patient information from the erx message
        /// </summary>
        /// <param name="ReqStatus">The request to parse and alter</param>
        /// <returns></returns>
        public bool PopulateRequestData(ref UnmatchedRefillRequest ReqStatus)
        {
            DataSet ds = new DataSet();
            // When the stored procedure reports failure, the request is left untouched and false
            // is returned.
            if (da.sp_GetRefillMessage(ref ds, ReqStatus.RequestID))
            {
               
                // Only the first row of the first table is used; its message column holds the raw
                // refill message text.
                DataRow dr = ds.Tables[0].Rows[0];
                if (dr != null)
                {
                    string sMessage = dr["message"].ToString();

                    RxRefillRequest rxReq = new RxRefillRequest();
                    // Parses the message with the V10 schema reader. If parsing yields null, the
                    // method still returns true but leaves MatchStatus and the patient fields
                    // unchanged.
                    RxRefillRequestReader rrReader = new RxRefillRequestReader(enumMessageSchema.V10);
                    rxReq = rrReader.GetRxRefillRequestReader(sMessage);
                    if (rxReq != null)
                    {
                       
                        // A primary telephone ends the search at once. Otherwise each Home or
                        // Business entry overwrites the last one seen, so the later of them in the
                        // list wins. With no matching type, Phone keeps its earlier value.
                        foreach (ContactNumber contactNum in rxReq.Patient.ContactNumbers)
                        {
                            if (contactNum.Type == enumSureScriptsCNType.PrimaryTelephone)
                            {
                                //// Prefer Primary Telephone
                                ReqStatus.RequestData.Phone = contactNum.Number;
                                break;
                            }
                            else if (contactNum.Type == enumSureScriptsCNType.Home)
                            {
                                //// Second choice, Home if available
                                ReqStatus.RequestData.Phone = contactNum.Number;
                            }
                            else if (contactNum.Type == enumSureScriptsCNType.Business)
                            {
                                //// Third choice, Business number if available
                                ReqStatus.RequestData.Phone = contactNum.Number;
                            }
                        }
                        // Marks the request as Fetched, which signals that the detail fields below
                        // now come from the parsed message.
                        ReqStatus.MatchStatus = MatchStatus.Fetched;
                        ReqStatus.RequestData.Name = Util.Misc.BuildUserName(rxReq.Patient.Name.LastName, rxReq.Patient.Name.FirstName, rxReq.Patient.Name.MiddleName);
                        // Formatting with "{0}" turns a null birth date into an empty string
                        // instead of throwing.
                        ReqStatus.RequestData.DOB = string.Format("{0}", rxReq.Patient.DateOfBirth);
                        // The patient address uses the same formatter as the pharmacy line, but
                        // with an empty phone, so nothing follows the zip.
                        ReqStatus.RequestData.Address = AddressString(rxReq.Patient.Address.AddressLine1, rxReq.Patient.Address.AddressLine2,
                                         rxReq.Patient.Address.City, rxReq.Patient.Address.State,
                                         rxReq.Patient.Address.Zip, string.Empty);
                    }
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Maps a practice setting to the starting provider filter. A setting of 1 gives an empty
        /// string, meaning all providers. A setting of 2 takes the assigned provider from the
        /// cached environment and ignores the argument. Any other value returns the argument
        /// unchanged.
        /// </summary>
        private string GetInitialProvider(string CurrentProviderID)
        {
            string InitialProviderID = string.Empty;
            int i = da.GetInitialUnMatchedRefillProvider(PracticeId);

            if (i == 1)
            {
                //// All Providers
                InitialProviderID = string.Empty;
            }
            else if (i == 2)
            {
                //// Default to Assigned Provider
                InitialProviderID = Cache.CurrentEnv.assigned_provider_id;
            }
            else 
            {
                //// Current User ID
                InitialProviderID = CurrentProviderID;
            }
            return InitialProviderID;
        }
        
        private string AddressString(string strAddress1, string strAddress2, string strCity, string strState, string strZip, string strPhone)
        {
            //// Zip Code
            string formattedZip = string.Empty;
            // Only a nine-character zip is split into ZIP+4 form, so "627011234" becomes
            // "62701-1234". Five-digit or other values pass through as they are.
            if (strZip.Length == 9)
            {
                formattedZip = string.Format("{0}-{1}", strZip.Substring(0, 5), strZip.Substring(5, 4));
            }
            else
            {
                formattedZip = strZip;
            }

            //// Address
            string strAddress = string.Format(
                                              "{0}{1}{2}{3}{4}{5}",
                                              strAddress1,
                                              (strAddress2.Length > 0) ? ", " + strAddress2 : "",
                                              (strCity.Length > 0) ? ", " + strCity : "",
                                              (strState.Length > 0) ? ", " + strState : "",
                                              (formattedZip.Length > 0) ? " " + formattedZip : "",
                                              (strPhone.Length > 0) ? "   " + PhoneString(strPhone) : ""
                                            );
                            
            return strAddress;
        }

        /// <summary>
        /// Take a string of numbers and format them as a US phone number.
        /// </summary>
        /// <param name="phone">The string to format</param>
        /// <returns>Returns the text in US phone format.</returns>
        public string PhoneString(string phone)
        {
            // Only length is checked, not that the characters are digits. Trimming first means "
            // 5551234567 " still counts as ten characters.
            phone = phone.Trim();
            string strPhone = string.Empty;
            if (phone.Length == 10)
            {
                //// 0123456789
                //// (012) 345-6789
                strPhone = string.Format(
                    "({0}) {1}-{2}",
                    phone.Substring(0, 3),
                    phone.Substring(3, 3),
                    phone.Substring(6, 4));
            }
            else if (phone.Length == 7)
            {
                //// 0123456
                //// 012-3456
                strPhone = string.Format("{0}-{1}", phone.Substring(0, 3), phone.Substring(3, 4));
            }

            // Any length other than 10 or 7 gives an empty string. In AddressString such a phone
            // still adds the three-space separator, with nothing after it.
            return strPhone;
        }
    }
}
