using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Dialogs.ERx;
using GalraNo.Erx;
using GalraNo.Erx.Enrollment;
using GalraNo.Erx.Data;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;
using GalraNo.DataAccess;
using Utility = GalraNo.Erx.Utility;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class MedicationRenewalDbHelper
    {
        #region Constants and Member Variables

        /// <summary>
        /// Win32 reserves message numbers from WM_USER (0x0400) upward for messages a window
        /// defines for itself, so values built on it cannot collide with system messages.
        /// </summary>
        private const uint WM_USER = 0x0400;
        /// <summary>
        /// Works out to 0x0400 + 835 = 1859 (0x0743), a private message number inside the WM_USER
        /// range.
        /// </summary>
        private const uint WM_DUR_LOOKUP = WM_USER + 835;
        /// <summary>
        /// Holds the site identifier found by ErxEnabled; each call to ErxEnabled resets it to
        /// empty first and stores a config value only when it is exactly 36 characters long.
        /// </summary>
        private string m_csSureScriptsSiteID = "";
        /// <summary>
        /// Cache behind the EmailFolder property; the empty string means not loaded yet, so the
        /// query runs on the first read and again on any later read while the stored value is still
        /// empty.
        /// </summary>
        private string m_EmailFolder = "";
        
        /// <summary>
        /// Message object used to build and submit each refill response; GetSupervisingProvider
        /// creates a new one before every response, and the processing methods then set its ids,
        /// approval or denial and order id before calling SubmitRefillResponse.
        /// </summary>
        private SureScriptsNewRx m_Erx;
        /// <summary>
        /// Created once in the constructor and shared by the approval paths, the chart-difference
        /// check and RenewDrugInteractionCheck for medication lookups.
        /// </summary>
        private MedicationDbHelper m_MedDbHelper;
        /// <summary>
        /// Native flag consulted by CreateAdvancedAuditRenew and CreateAdvancedAuditAdd; when it
        /// returns false they write no audit event at all.
        /// </summary>
        [DllImport("NGEMRSecurity.dll", EntryPoint = "UseNgAudit")]
        private static extern bool UseNgAudit();
        /// <summary>
        /// Unicode SendMessage overload for messages whose two parameters are plain numbers.
        /// </summary>
        [DllImport("User32.dll", EntryPoint = "SendMessage", CharSet = CharSet.Unicode)]
        internal static extern uint SendMessage(IntPtr hWnd, uint msg, uint wParam, uint lParam);
        /// <summary>
        /// ANSI SendMessage overload whose last argument is a StringBuilder; the interop marshaler
        /// passes it as a writable character buffer, so the receiving window can copy text back
        /// into it up to the builder's capacity.
        /// </summary>
        [DllImport("User32.dll", EntryPoint = "SendMessage", CharSet = CharSet.Ansi)]
        internal static extern uint SendMessage(IntPtr hWnd, uint msg, uint wParam, StringBuilder buffer);
        /// <summary>
        /// Fixed-layout record for native code: sequential layout and ByValArray byte arrays make
        /// every field an inline, fixed-length block of ASCII, and since byte arrays need no
        /// padding the fields add up to 1177 bytes (13 + 6 + 36 + ... + 9 + 9). Values are written
        /// only through the setters, each of which rebuilds its array at the declared SizeConst and
        /// keeps the last byte zero as a terminator.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private class MEDTB_MED_DATA
        {
            /// <summary>
            /// SizeConst includes the terminator: LoadMember copies at most SizeConst - 1
            /// characters, so this field carries up to 12 characters followed by at least one zero
            /// byte.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 13)]
            private byte[] m_ndc_id;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            private byte[] m_gcn_id;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 36)]
            private byte[] m_brand_name;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 36)]
            private byte[] m_generic_name;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 61)]
            private byte[] m_dose;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            private byte[] m_form;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            private byte[] m_route;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 6)]
            private byte[] m_qty;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            private byte[] m_refills;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 33)]
            private byte[] m_units;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            private byte[] m__generic;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 31)]
            private byte[] m_sig_code;

            /// <summary>
            /// The largest field, holding up to 512 ASCII characters; the 513th byte is the zero
            /// terminator that LoadMember always leaves.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 513)]
            private byte[] m_sig_desc;

            /// <summary>
            /// Holds up to 250 characters; longer text is cut short, not rejected.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 251)]
            private byte[] m_comment;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            private byte[] m_GenOrBrand;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            private byte[] m_Formu_ID;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            private byte[] m_Formu_Override;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 71)]
            private byte[] m_Formu_Opt_Txt;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 7)]
            private byte[] m_Hicl_seqno;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 7)]
            private byte[] m_GCN_seqno;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            private byte[] m_Dea_id;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 37)]
            private byte[] m_Renew_source;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
            private byte[] m_Start_Date;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
            private byte[] m_Stop_Date;

            /// <summary>
            /// The properties are write-only: each setter passes the name of its backing field so
            /// LoadMember can look up that field's SizeConst, then replaces the array. The name
            /// string must match the field name exactly, because reflection finds the field by that
            /// text.
            /// </summary>
            public string ndc_id
            {
                set
                {
                    LoadMember("m_ndc_id", value, ref m_ndc_id);
                }
            }

            public string gcn_id
            {
                set
                {
                    LoadMember("m_gcn_id", value, ref m_gcn_id);
                }
            }

            public string brand_name
            {
                set
                {
                    LoadMember("m_brand_name", value, ref m_brand_name);
                }
            }

            public string generic_name
            {
                set
                {
                    LoadMember("m_generic_name", value, ref m_generic_name);
                }
            }

            public string dose
            {
                set
                {
                    LoadMember("m_dose", value, ref m_dose);
                }
            }

            public string form
            {
                set
                {
                    LoadMember("m_form", value, ref m_form);
                }
            }

            public string route
            {
                set
                {
                    LoadMember("m_route", value, ref m_route);
                }
            }

            public string qty
            {
                set
                {
                    LoadMember("m_qty", value, ref m_qty);
                }
            }

            public string refills
            {
                set
                {
                    LoadMember("m_refills", value, ref m_refills);
                }
            }

            public string units
            {
                set
                {
                    LoadMember("m_units", value, ref m_units);
                }
            }

            public string _generic
            {
                set
                {
                    LoadMember("m__generic", value, ref m__generic);
                }
            }

            public string sig_code
            {
                set
                {
                    LoadMember("m_sig_code", value, ref m_sig_code);
                }
            }

            public string sig_desc
            {
                set
                {
                    LoadMember("m_sig_desc", value, ref m_sig_desc);
                }
            }

            public string comment
            {
                set
                {
                    LoadMember("m_comment", value, ref m_comment);
                }
            }

            public string GenOrBrand
            {
                set
                {
                    LoadMember("m_GenOrBrand", value, ref m_GenOrBrand);
                }
            }

            public string Formu_ID
            {
                set
                {
                    LoadMember("m_Formu_ID", value, ref m_Formu_ID);
                }
            }

            public string Formu_Override
            {
                set
                {
                    LoadMember("m_Formu_Override", value, ref m_Formu_Override);
                }
            }


            public string Formu_Opt_Txt
            {
                set
                {
                    LoadMember("m_Formu_Opt_Txt", value, ref m_Formu_Opt_Txt);
                }
            }


            public string Hicl_seqno
            {
                set
                {
                    LoadMember("m_Hicl_seqno", value, ref m_Hicl_seqno);
                }
            }


            public string GCN_seqno
            {
                set
                {
                    LoadMember("m_GCN_seqno", value, ref m_GCN_seqno);
                }
            }


            public string Dea_id
            {
                set
                {
                    LoadMember("m_Dea_id", value, ref m_Dea_id);
                }
            }


            public string Renew_source
            {
                set
                {
                    LoadMember("m_Renew_source", value, ref m_Renew_source);
                }
            }


            public string Start_Date
            {
                set
                {
                    LoadMember("m_Start_Date", value, ref m_Start_Date);
                }
            }


            public string Stop_Date
            {
                set
                {
                    LoadMember("m_Stop_Date", value, ref m_Stop_Date);
                }
            }
            /// <summary>
            /// Running every setter with an empty string allocates each array at its declared
            /// length and leaves it all zeros, so an instance marshals at full size even when only
            /// some properties are set later.
            /// </summary>
            public MEDTB_MED_DATA()
            {
                ndc_id = "";
                gcn_id = "";
                brand_name = "";
                generic_name = "";
                dose = "";
                form = "";
                route = "";
                qty = "";
                refills = "";
                units = "";
                _generic = "";
                sig_code = "";
                sig_desc = "";
                comment = "";
                GenOrBrand = "";
                Formu_ID = "";
                Formu_Override = "";
                Formu_Opt_Txt = "";
                Hicl_seqno = "";
                GCN_seqno = "";
                Dea_id = "";
                Renew_source = "";
                Start_Date = "";
                Stop_Date = "";
            }
            /// <summary>
            /// Replaces member with a zeroed array whose length is the SizeConst of the named
            /// field's MarshalAs attribute, then copies the ASCII bytes of value into it, stopping
            /// one byte short so a zero terminator remains. Example: for m_qty (SizeConst 6) the
            /// value "1234567" stores "12345" plus one zero byte, while "30" stores '3', '0' and
            /// four zero bytes.
            /// </summary>
            private void LoadMember(string name, string value, ref byte[] member)
            {
                Type type = typeof(MEDTB_MED_DATA);
                // NonPublic is needed because every backing field is private; without it GetField
                // would not find them.
                System.Reflection.FieldInfo fi = type.GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);

                object[] attrs = fi.GetCustomAttributes(typeof(MarshalAsAttribute), true);
                // A field without MarshalAs gives no size to work with, so the method stops
                // instead of guessing a length.
                if (attrs.GetLength(0) == 0)
                {
                    throw new MedicationRenewalDbHelperException("Metadata field size could not be found.");
                }
                MarshalAsAttribute marshal = (MarshalAsAttribute)(attrs[0]);
                // SizeConst is the full byte length of the inline array on the native side,
                // terminator included.
                int iSize = marshal.SizeConst;

                member = new Byte[iSize];
                for (int i = 0; i < iSize; i++)
                {
                    member[i] = 0x00;
                }

                // ASCIIEncoding writes each character outside the 7-bit range as '?', so non-ASCII
                // text reaches native code altered, at one byte per character.
                ASCIIEncoding encoder = new ASCIIEncoding();
                int cByteCount = encoder.GetByteCount(value);
                // An empty value copies nothing and leaves the array all zeros, which is how the
                // constructor clears every field.
                if (cByteCount > 0)
                {
                    // Capping at iSize - 1 keeps the final byte zero; because ASCII uses one byte
                    // per character, the byte count can be passed to GetBytes as the character
                    // count.
                    if (cByteCount > (iSize - 1))
                    {
                        cByteCount = iSize - 1;
                    }
                    encoder.GetBytes(value, 0, cByteCount, member, 0);
                }
            }
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// The six ids are assigned only by the constructor, and the private setters keep them
        /// fixed for the helper's lifetime.
        /// </summary>
        public string EnterpriseId { get; private set; }
        public string PracticeId { get; private set; }
        public string LocationId { get; private set; }
        public int UserId { get; private set; }
        public string ProviderId { get; private set; }
        /// <summary>
        /// Fallback patient: wherever a request row gives no pat_acct_id or matched_person_id, this
        /// id is used instead. RefillMultiple also uses it to find today's encounter and skips
        /// email creation when it equals the Guid.Empty string.
        /// </summary>
        public string PersonId { get; private set; }
        /// <summary>
        /// Rebuilt by LoadSummaryInfo and the approval paths for the current request, then handed
        /// to the summary form by DisplayRefillSummary.
        /// </summary>
        public PatientData Patient { get; set; }
        public ProviderData Provider { get; set; }
        /// <summary>
        /// Replaced only when the request's NCPDP id maps to a system pharmacy, so when no mapping
        /// exists it keeps whatever an earlier request stored, or null.
        /// </summary>
        public PharmacyData OriginatingPharmacy { get; set; }
        public string PatientName { get; set; }
        public string EncounterDate { get; set; }
        /// <summary>
        /// ProviderName, ProviderAddress and ProviderDeaNumber are filled by the constructor from
        /// the provider lookup and stay null when that lookup returns nothing.
        /// </summary>
        public string ProviderName { get; set; }
        public string ProviderAddress { get; set; }
        public string ProviderDeaNumber { get; set; }

        /// <summary>
        /// Reads the single system-wide row (user_id = -1) for preference 701 and caches its value
        /// in m_EmailFolder; zero or several matching rows throw instead of picking one.
        /// </summary>
        private string EmailFolder
        {
            get
            {
                if (m_EmailFolder == "")
                {
                    string sql = "SELECT preference_value FROM preference_list WHERE user_id = -1 AND preference_id = 701";
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        using (SmartDataTable sdt = new SmartDataTable( sql, client))
                        {
                            // Requiring exactly one row keeps the folder unambiguous; the count
                            // goes into the message to show which case occurred.
                            if (sdt.Count != 1)
                            {
                                throw (new MedicationRenewalDbHelperException("Exactly one email folder record was not found.\r\nCount=" + sdt.Count.ToString()));
                            }
                            m_EmailFolder = ((NGValue)(sdt[0]["preference_value"])).GetString();
                        }
                    }
                }
                return m_EmailFolder;
            }
        }
        #endregion

        #region Constructors
        
        /// <summary>
        /// Validates the ids before anything is stored: enterprise and practice must be non-empty,
        /// while location, provider and person must pass IsValidGuid; user_id is not checked. On
        /// success it records the ids, loads the provider's basic data and creates the shared
        /// medication helper.
        /// </summary>
        public MedicationRenewalDbHelper(string enterprise_id, string practice_id, string location_id, string provider_id, string person_id, int user_id)
        {
            if ((enterprise_id == null) || (enterprise_id == "")
                || (practice_id == null) || (!location_id.IsValidGuid())
                || (practice_id == "") || (!provider_id.IsValidGuid())
                || (!person_id.IsValidGuid()))
            {
                throw (new MedicationRenewalDbHelperException("Invalid guid(s) passed to medication renewal helper.\r\nEnterprise=" + enterprise_id + "\r\nPractice=" + practice_id + "\r\nProvider=" + provider_id + "\r\nPerson=" + person_id + "\r\nUser=" + user_id.ToString()));
            }
            
            EnterpriseId = enterprise_id;
            PracticeId = practice_id;
            LocationId = location_id;
            ProviderId = provider_id;
            PersonId = person_id;
            UserId = user_id;

            // Provider details are read once here for the helper's own provider; the processing
            // methods may send under the request's provider id, but these properties keep the
            // values loaded now.
            ProviderDbHelper helper = new ProviderDbHelper();
            Provider = helper.GetProviderBasicInfo(EnterpriseId, PracticeId, ProviderId);
            if (Provider != null)
            {
                ProviderName = Provider.FullName;
                ProviderAddress = Provider.FullAddress;
                ProviderDeaNumber = Provider.DeaNbr;

            }
            m_MedDbHelper = new MedicationDbHelper();
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Standard approval: builds the request's ResponseInfo from its database row, marks it
        /// approved with the refill count as text plus the note, and runs it through
        /// RefillMultiple. The result is info.Processed, which RefillMultiple sets only after the
        /// processing step reports success, so a cancelled dialog or a failed check gives false.
        /// </summary>
        public bool RefillApprove(string RequestID, int refills, bool CompleteTask, string Note)
        {
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);
            info.SetApproved(refills.ToString(), Note);
            RefillMultiple(CompleteTask, info);
            return info.Processed;
        }


        /// <summary>
        /// Fills the shared OriginatingPharmacy and Patient properties and the requested and
        /// dispensed fields of info from the refill request, so the deny paths can show a summary
        /// first. Each row of the result overwrites the previous one, so the last row wins; with no
        /// rows nothing is filled but true is still returned. Any exception is shown in a message
        /// box and turned into false.
        /// </summary>
        private bool LoadSummaryInfo(ref ResponseInfo info)
        {
            bool blnSucessRetrieval = false;
            try
            {
                if (info != null)
                {
                    // The comma join ties each refill request to its message history row
                    // (request_id = message_id). The outer joins add the workflow task (for
                    // pat_acct_id and practice_id), the pharmacy mapped from the requesting NCPDP
                    // id and the matched person, so a missing task, mapping or match leaves those
                    // columns null instead of dropping the row.
                    string sql = @"SELECT i.message_id, u.pat_acct_id, r.requesting_ncpdp_id, r.req_refill_qty, r.provider_id, ph.pharmacy_id, r.dea_class, i.request_message, " +
                   "r.dea_class, ph.name, ph.address_line_1, ph.address_line_2, ph.city, ph.state, ph.zip, ph.phone, p.first_name, p.middle_name, "
                   + "p.last_name, p.sex, p.date_of_birth, u.practice_id, " +
                   "r.notes, r.notes_to_pharmacy, r.dispensed_med_name, r.dispensed_med_sig, r.dispensed_med_quantity, r.dispensed_med_ndc_id, " +
                    "r.dispensed_med_notes, r.dispensed_med_refills, r.dispensed_med_substitutions, r.dispensed_med_date_written, r.dispensed_med_dea, r.requested_med_substitutions, r.written_date, " +
                    "r.requested_unit_code, r.dispensed_unit_code " +
                  "FROM erx_message_history i, rx_refill_request r " +
                                    "LEFT OUTER JOIN user_todo_list u ON u.task_id = r.workflow_task_id " +
                                        " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") + 
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +
                                    "LEFT OUTER JOIN person p ON p.person_id = r.matched_person_id " +

                     "WHERE r.request_id = i.message_id AND r.request_id = requestid";
                    using (var db_client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        // The request id is bound as a parameter named requestid, matching the
                        // bare name in the WHERE clause, instead of being concatenated into the
                        // SQL.
                        using (var sdt = new SmartDataTable(sql, db_client, new SmartParam("requestid", info.RequestID)))
                        {
                            for (int i = 0; i < sdt.Count; i++)
                            {
                                string PatientID = ((NGValue)(sdt[i]["pat_acct_id"])).GetString();
                                string pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                                string practice_id = ((NGValue)(sdt[i]["practice_id"])).GetString();

                                // Pharmacy details exist only when the requesting NCPDP id maps to
                                // a pharmacy; otherwise OriginatingPharmacy is left as it was.
                                if (!string.IsNullOrEmpty(pharmacy_id))
                                {
                                    this.OriginatingPharmacy = new PharmacyData();
                                    this.OriginatingPharmacy.PharmacyID = pharmacy_id;
                                    this.OriginatingPharmacy.PharmacyName = ((NGValue)(sdt[i]["name"])).GetString();
                                    this.OriginatingPharmacy.AddressLine1 = ((NGValue)(sdt[i]["address_line_1"])).GetString();
                                    this.OriginatingPharmacy.AddressLine2 = ((NGValue)(sdt[i]["address_line_2"])).GetString();
                                    this.OriginatingPharmacy.City = ((NGValue)(sdt[i]["city"])).GetString();
                                    this.OriginatingPharmacy.State = ((NGValue)(sdt[i]["state"])).GetString();
                                    this.OriginatingPharmacy.Zip = ((NGValue)(sdt[i]["zip"])).GetString();
                                    this.OriginatingPharmacy.Phone = ((NGValue)(sdt[i]["phone"])).GetString();
                                    this.OriginatingPharmacy.NCPDPID = ((NGValue)(sdt[i]["requesting_ncpdp_id"])).GetString();
                                }


                                    Patient = new PatientData();
                                    Patient.PersonId = (string.IsNullOrEmpty(PatientID) ? PersonId : PatientID);
                                    // A real chart patient gets demographics from the person table
                                    // and visit dates from PatientDbHelper; an empty id or the
                                    // Guid.Empty string means no chart match, so the demographics
                                    // come from the stored request message instead.
                                    if ((!string.IsNullOrEmpty(Patient.PersonId)) && Patient.PersonId != Guid.Empty.ToString())
                                    {

                                        Patient.FirstName = ((NGValue)(sdt[i]["first_name"])).GetString();
                                        Patient.LastName = ((NGValue)(sdt[i]["last_name"])).GetString();
                                        Patient.MiddleName = ((NGValue)(sdt[i]["middle_name"])).GetString();
                                        // Only exact upper-case "M" and "F" map to a gender; any
                                        // other value, including empty, becomes not specified.
                                        switch (((NGValue)(sdt[i]["sex"])).GetString())
                                        {
                                            case "M":
                                                Patient.Gender = PatientData.GENDER.MALE;
                                                break;
                                            case "F":
                                                Patient.Gender = PatientData.GENDER.FEMALE;
                                                break;
                                            default:
                                                Patient.Gender = PatientData.GENDER.NOTSPECIFIED;
                                                break;
                                        }
                                        Patient.DateOfBirth = BaseDbHelper.ConvertMedDate(((NGValue)(sdt[i]["date_of_birth"])).GetString());
                                        PatientDbHelper helper = new PatientDbHelper();
                                        Patient.LastVisitDate = helper.GetLastVisitDate(Patient.PersonId, practice_id);

                                        Patient.NextAppointmentDate = helper.GetNextAppointmentDate(Patient.PersonId, practice_id);
                                    }
                                    else
                                    {
                                        // The stored request message is parsed with the schema
                                        // that Utility.GetSchemaFileName picks for it, and the
                                        // patient's name, gender and birth date are taken from the
                                        // parsed message.
                                        RxRefillRequest request = new RxRefillRequestReader(Utility.GetSchemaFileName(((NGValue)(sdt[i]["request_message"])).GetString())).GetRxRefillRequestReader(((NGValue)(sdt[i]["request_message"])).GetString());
                                        Patient.FirstName = request.Patient.Name.FirstName;
                                        Patient.LastName = request.Patient.Name.LastName;
                                        Patient.MiddleName = request.Patient.Name.MiddleName;
                                        switch (request.Patient.Gender)
                                        {
                                            // Gender values from the message map the same way as
                                            // the person-table codes, with anything else treated
                                            // as not specified.
                                            case enumGender._M:
                                                Patient.Gender = PatientData.GENDER.MALE;
                                                break;
                                            case enumGender._F:
                                                Patient.Gender = PatientData.GENDER.FEMALE;
                                                break;
                                            default:
                                                Patient.Gender = PatientData.GENDER.NOTSPECIFIED;
                                                break;
                                        }
                                        Patient.DateOfBirth = request.Patient.DateOfBirth;
                                    }


                                // These request and dispensed-medication fields are copied onto
                                // info so DisplayRefillSummary, which hands info to its form, has
                                // both what was asked for and what was dispensed.
                                info.PrescribedMedNotes = ((NGValue)(sdt[i]["notes"])).GetString();
                                info.DispensedMedName = ((NGValue)(sdt[i]["dispensed_med_name"])).GetString();
                                info.DispensedMedDateWritten = ((NGValue)(sdt[i]["dispensed_med_date_written"])).GetString();
                                info.DispensedMedNdc = ((NGValue)(sdt[i]["dispensed_med_ndc_id"])).GetString();
                                info.DispensedMedNotes = ((NGValue)(sdt[i]["dispensed_med_notes"])).GetString();
                                info.DispensedMedQuantity = ((NGValue)(sdt[i]["dispensed_med_quantity"])).GetString();
                                info.DispensedMedRefills = ((NGValue)(sdt[i]["dispensed_med_refills"])).GetString();
                                info.DispensedMedSig = ((NGValue)(sdt[i]["dispensed_med_sig"])).GetString();
                                info.DispensedMedSubstitutions = ((NGValue)(sdt[i]["dispensed_med_substitutions"])).GetString();
                                info.DispesnedMedDea = ((NGValue)(sdt[i]["dispensed_med_dea"])).GetString();
                                info.Substitutions = ((NGValue)(sdt[i]["requested_med_substitutions"])).GetString();
                                info.WrittenDate = ((NGValue)(sdt[i]["written_date"])).GetString();
                                info.UnitCode = ((NGValue)(sdt[i]["requested_unit_code"])).GetString();
                                info.DispensedMedUnitCode = ((NGValue)(sdt[i]["dispensed_unit_code"])).GetString();
                                info.DEAID = ((NGValue)(sdt[i]["dea_class"])).GetString();
                            }
                        }
                        // Success is reported once the query has run, whether it returned zero,
                        // one or several rows.
                        blnSucessRetrieval = true;

                    }

                }
                else
                {
                    // A null info is turned into an exception so the shared catch below reports
                    // it.
                    throw (new Exception("info parameter is Null"));
                }



            }
            catch (Exception ex)
            {
                // Errors never escape: the user sees the message, and the deny path that called
                // this skips its summary and response.
                MessageBox.Show("Unable to show summary info for request " + info.RequestID + "\r" + ex.Message);
                blnSucessRetrieval = false;
            }

            return blnSucessRetrieval;
        }

        /// <summary>
        /// Carries out one standard approval. It re-reads the request, rebuilds Patient and
        /// OriginatingPharmacy and resolves the chart medication with GetRenewMedID; unless
        /// bSendResponseOnly is set, it also runs the interaction, inactive-medication and
        /// chart-difference checks, while the state DEA check and summary dialog always run. It
        /// then approves on m_Erx, either renews the medication or, for response-only, audits the
        /// send of the existing one, submits, stores notes and optionally completes the task. Any
        /// refusal gives false, and enc_id is shared by reference so every response in one batch
        /// uses the same encounter.
        /// </summary>
        private bool RefillApprove_Processing(ref ResponseInfo info, int refills, ref string enc_id, bool CompleteTask, bool bSendResponseOnly)
        {
            int approved_refills = 0;
            int requested_refills = 0;
            bool notes_required = false;


            // A standard approval must grant at least one refill; zero or a negative count throws,
            // which RefillMultiple catches and shows with the option to go on.
            if (refills <= 0)
            {
                throw (new MedicationRenewalDbHelperException("Unsupported refill option requested."));
            }
            approved_refills = refills;

            //Sending Object RefillsGranted as a string as NewRx and SubmitRefillResponse was already expecting it as a string
            string RefillsGranted = string.Empty;

            string message_id = "";
            string ndc_id = "";
            string pat_acct_id = "";
            string MedID = "";
            string requesting_ncpdp_id = "";
            string provider_id = "";
            string practice_id = "";
            string pharmacy_id = "";
            string requested_amount = "";
            string task_id = "";
            // -1 means no row has been read yet; the class from the row replaces it and later
            // decides whether the summary asks for authentication (above 0) and whether an
            // effective date is added (exactly 2).
            int dea_class = -1;
            string pharmacyname = string.Empty;
            string addressline1 = string.Empty;
            string addressline2 = string.Empty;
            string city = string.Empty;
            string state = string.Empty;
            string zip = string.Empty;
            string phone = string.Empty;

            string firstname = string.Empty;
            string middlename = string.Empty;
            string lastname = string.Empty;
            string gender = string.Empty;
            string dob = string.Empty;

            string sig = string.Empty;

            RefillsGranted = approved_refills.ToString();

            // Same joins as LoadSummaryInfo, plus the columns needed to send the response and
            // renew the drug: ndc_id, requested_amount, workflow_task_id and sig.
            string sqlMessage = "SELECT i.message_id, r.ndc_id, u.pat_acct_id, r.requesting_ncpdp_id, r.req_refill_qty, r.provider_id, ph.pharmacy_id, r.requested_amount, r.workflow_task_id, r.dea_class, ph.name, ph.address_line_1, ph.address_line_2, ph.city, ph.state, ph.zip, ph.phone, p.first_name, p.middle_name, p.last_name, p.sex, p.date_of_birth, r.sig, u.practice_id, " +
               "r.notes, r.notes_to_pharmacy, r.dispensed_med_name, r.dispensed_med_sig, r.dispensed_med_quantity, r.dispensed_med_ndc_id, " +
                    "r.dispensed_med_notes, r.dispensed_med_refills, r.dispensed_med_substitutions, r.dispensed_med_date_written, r.dispensed_med_dea, r.requested_med_substitutions, r.written_date, r.requested_unit_code, r.dispensed_unit_code " +
                  "FROM erx_message_history i, rx_refill_request r " +
                                    "LEFT OUTER JOIN user_todo_list u ON u.task_id = r.workflow_task_id " +
                                        " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +
                                    "LEFT OUTER JOIN person p ON p.person_id = r.matched_person_id " +
                "WHERE r.request_id = i.message_id " +
                    "AND r.request_id = requestid";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sqlMessage, client, new SmartParam("requestid", info.RequestID)))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        message_id = ((NGValue)(sdt[i]["message_id"])).GetString();
                        ndc_id = ((NGValue)(sdt[i]["ndc_id"])).GetString();
                        pat_acct_id = ((NGValue)(sdt[i]["pat_acct_id"])).GetString();
                        requesting_ncpdp_id = ((NGValue)(sdt[i]["requesting_ncpdp_id"])).GetString();
                        // "PRN" in any letter case and with surrounding spaces counts as 0
                        // requested refills; any other value is read as a decimal with its
                        // fraction dropped, so "3.0" gives 3 and "2.7" gives 2. A requested count
                        // of 0 later means no notes are required.
                        requested_refills = (((NGValue)(sdt[i]["req_refill_qty"])).GetString().ToUpper().Trim() == "PRN" ? 0 : Convert.ToInt32(decimal.Truncate(((NGValue)(sdt[i]["req_refill_qty"])).GetDecimalSafe())));
                        provider_id = ((NGValue)(sdt[i]["provider_id"])).GetString();
                        pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                        practice_id = ((NGValue)(sdt[i]["practice_id"])).GetString();
                        requested_amount = ((NGValue)(sdt[i]["requested_amount"])).GetString();
                        task_id = ((NGValue)(sdt[i]["workflow_task_id"])).GetString();

                        // Read as a number so it can be compared with 0 and 2 below and adjusted
                        // by the state DEA check.
                        dea_class = ((NGValue)(sdt[i]["dea_class"])).GetInt32Safe();
                        pharmacyname = ((NGValue)(sdt[i]["name"])).GetString();
                        addressline1 = ((NGValue)(sdt[i]["address_line_1"])).GetString();
                        addressline2 = ((NGValue)(sdt[i]["address_line_2"])).GetString();
                        city = ((NGValue)(sdt[i]["city"])).GetString();
                        state = ((NGValue)(sdt[i]["state"])).GetString();
                        zip = ((NGValue)(sdt[i]["zip"])).GetString();
                        phone = ((NGValue)(sdt[i]["phone"])).GetString();
                        firstname = ((NGValue)(sdt[i]["first_name"])).GetString();
                        middlename = ((NGValue)(sdt[i]["middle_name"])).GetString();
                        lastname = ((NGValue)(sdt[i]["last_name"])).GetString();
                        gender = ((NGValue)(sdt[i]["sex"])).GetString();
                        dob = ((NGValue)(sdt[i]["date_of_birth"])).GetString();
                        sig = ((NGValue)(sdt[i]["sig"])).GetString();

                        info.PrescribedMedNotes = ((NGValue)(sdt[i]["notes"])).GetString();
                        info.DispensedMedName = ((NGValue)(sdt[i]["dispensed_med_name"])).GetString();
                        info.DispensedMedDateWritten = ((NGValue)(sdt[i]["dispensed_med_date_written"])).GetString();
                        info.DispensedMedNdc = ((NGValue)(sdt[i]["dispensed_med_ndc_id"])).GetString();
                        info.DispensedMedNotes = ((NGValue)(sdt[i]["dispensed_med_notes"])).GetString();
                        info.DispensedMedQuantity = ((NGValue)(sdt[i]["dispensed_med_quantity"])).GetString();
                        info.DispensedMedRefills = ((NGValue)(sdt[i]["dispensed_med_refills"])).GetString();
                        info.DispensedMedSig = ((NGValue)(sdt[i]["dispensed_med_sig"])).GetString();
                        info.DispensedMedSubstitutions = ((NGValue)(sdt[i]["dispensed_med_substitutions"])).GetString();
                        info.DispesnedMedDea = ((NGValue)(sdt[i]["dispensed_med_dea"])).GetString();
                        info.Substitutions = ((NGValue)(sdt[i]["requested_med_substitutions"])).GetString();
                        info.WrittenDate = ((NGValue)(sdt[i]["written_date"])).GetString();
                        info.UnitCode = ((NGValue)(sdt[i]["requested_unit_code"])).GetString();
                        info.DispensedMedUnitCode = ((NGValue)(sdt[i]["dispensed_unit_code"])).GetString();
                        // The parsed number is stored on info as text, whereas LoadSummaryInfo and
                        // the custom approval copy the raw column text.
                        info.DEAID = dea_class.ToString();
                        
                    }
                }
            }
            // Pharmacy and patient are rebuilt from the last row read; with no mapped pharmacy,
            // OriginatingPharmacy keeps its earlier value.
            if (!string.IsNullOrEmpty(pharmacy_id))
            {
                this.OriginatingPharmacy = new PharmacyData();
                this.OriginatingPharmacy.PharmacyID = pharmacy_id;
                this.OriginatingPharmacy.PharmacyName = pharmacyname;
                this.OriginatingPharmacy.AddressLine1 = addressline1;
                this.OriginatingPharmacy.AddressLine2 = addressline2;
                this.OriginatingPharmacy.City = city;
                this.OriginatingPharmacy.State = state;
                this.OriginatingPharmacy.Zip = zip;
                this.OriginatingPharmacy.Phone = phone;
                this.OriginatingPharmacy.NCPDPID = requesting_ncpdp_id;
            }
            // The test uses the same effective person id as the rest of the method, pat_acct_id
            // from the task or else the helper's PersonId; if both were empty, Patient would keep
            // its earlier value.
            if (!string.IsNullOrEmpty(string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id))
            {
                Patient = new PatientData();
                //Patient Demographics
                Patient.FirstName = firstname;
                Patient.LastName = lastname;
                Patient.MiddleName = middlename;
                Patient.PersonId = (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id);
                switch (gender)
                {
                    case "M":
                        Patient.Gender = PatientData.GENDER.MALE;
                        break;
                    case "F":
                        Patient.Gender = PatientData.GENDER.FEMALE;
                        break;
                    default:
                        Patient.Gender = PatientData.GENDER.NOTSPECIFIED;
                        break;
                }
                Patient.DateOfBirth = BaseDbHelper.ConvertMedDate(dob);
                PatientDbHelper helper = new PatientDbHelper();
                Patient.LastVisitDate = helper.GetLastVisitDate(Patient.PersonId, practice_id);
                Patient.NextAppointmentDate = helper.GetNextAppointmentDate(Patient.PersonId, practice_id);
            }

            // GetRenewMedID returns true only for a 36-character chart medication id whose renewal
            // limit is not set; otherwise the approval stops here without a message of its own.
            if (!GetRenewMedID(ndc_id, practice_id, ref MedID, true))
            {
                return false;
            }
            // The id has just been checked to be 36 characters long, so the Guid constructor
            // receives a full guid string; info keeps it for the controlled-substance error log
            // below.
            info.PatientMedGuid = new Guid(MedID);

            // Chart details of the medication being renewed; they feed the interaction check, the
            // custom and FDB dosage ids, and the interaction list saved before the renewal.
            MedicationData MedDataPrescribe = m_MedDbHelper.GetMedicationDetail((string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id), MedID);

            if (!bSendResponseOnly)
            {
                // Skipped for response-only sends, which audit the existing chart medication
                // instead of creating a renewed one.
                if (!RenewDrugInteractionCheck(MedDataPrescribe, (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id)))
                    return false;
            }

                // Task and provider go on info so the task completion below and RefillMultiple's
                // patient email use the request's own values.
                info.TaskId = task_id;
                info.ProviderId = provider_id;

                // The medication id looked up from the requested NDC (info.Ndc, set by
                // GetResponseInfoByRequestID) is the key for the state DEA lookup; RenewMed later
                // overwrites this same variable with the new chart medication id.
                string MedicationID = m_MedDbHelper.GetMedId(info.Ndc);
                
                // dea_class is passed by reference, so a valid state-specific DEA level replaces
                // the request's level before the summary and effective-date decisions; false means
                // the state rules block electronic sending.
                bool stateDea = CheckStateDeaOverrides(MedicationID, ref dea_class);
                if (!stateDea)
                {
                    MessageBox.Show("The state DEA regulations do not allow selected medication(s) to be sent electronically.\nPlease review medication state DEA regulation levels in File Maintenance.", "Send eRx", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return false;
                }


            if (!bSendResponseOnly)
            {
                bool RefillMedAlertPref = PreferenceLoader.GetRefillInactiveMedAlertPreference(UserId);

                // The inactive warning appears only when the medication is inactive in the chart
                // and the user's preference asks for it; answering No cancels this approval.
                if (IsInactiveMedPatChart(MedID))
                {
                    if (RefillMedAlertPref)
                    {
                        string message = string.Format("The medication {0} being refilled is INACTIVE in the patient's chart. Would you like to continue?", info.SearchedMedName);
                        if (MessageBox.Show(message, "Medication Refill - Inactive Medication", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                            return false;
                    }
                }
            }

            // For a full renewal the user must accept any differences between the request and the
            // chart medication; cancelling that dialog stops here.
            if (!bSendResponseOnly && !CheckDifferencePatChart(info, MedID))
                return false;

            // The summary always appears and cancelling it stops the approval; a DEA class above 0
            // makes the form ask for authentication as well.
            if (!DisplayRefillSummary(info, (dea_class > 0)))
                return false;
            // m_Erx here is the instance GetSupervisingProvider created for this response, which
            // RefillMultiple runs before this method; the effective date is added only for DEA
            // class 2.
            if (dea_class == 2)
            {
                m_Erx.AddEffectiveDateRefillResponse();
            }


            // Both the message id and the NDC come from the request row; if either is missing
            // nothing is sent and the user is told the data could not be found.
            if ((message_id != null) && (message_id.Length > 0) &&
                (ndc_id != null) && (ndc_id.Length > 0))
            {
                if (m_Erx == null)
                {
                    m_Erx = new SureScriptsNewRx(enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
                }
                // Notes are required only when the approval changes a non-zero requested count:
                // requested 3 and approved 3, or requested PRN (0) and approved 2, need none,
                // while requested 3 and approved 2 needs them.
                if ((requested_refills == 0) || (requested_refills == approved_refills))
                {
                    notes_required = false;
                }
                else
                {
                    notes_required = true;
                }
                if (!string.IsNullOrEmpty(MedID))
                {
                    // The approval is sent as the renew-with-change type, carrying the granted
                    // count as text and the notes-required flag.
                    if (!m_Erx.ApproveRefill(RefillsGranted, notes_required, enumSureScriptRefillType.RenewWithChange))
                    {
                        MessageBox.Show("Unable to Approve Refill.");
                        return false;
                    }
                    // Person and provider fall back to the helper's own ids when the request row
                    // has none; the pharmacy id comes from the mapping join and may be empty.
                    m_Erx.SetIDs(EnterpriseId, PracticeId, UserId.ToString());
                    m_Erx.PersonID = (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id);
                    m_Erx.ProviderID = (string.IsNullOrEmpty(provider_id) ? ProviderId : provider_id);
                    m_Erx.PharmacyID = pharmacy_id;
                    // A new header id ties this response to the medication audit: it is passed to
                    // RenewMed or AuditSentMedication below.
                    m_Erx.ResponseHeaderID = Guid.NewGuid().ToString();

                    string PharmacyName = "";
                    string PharmacyID = "";
                    // The NCPDP id is mapped to a system pharmacy only for the audit record's
                    // pharmacy name and id; without a mapping both stay empty.
                    PharmacyData System_Pharmacy = PharmacyDataDbHelper.Instance.GetMappedSystemPharmacyFromErxPharmacy(requesting_ncpdp_id);
                    if (System_Pharmacy != null)
                    {
                        PharmacyName = System_Pharmacy.PharmacyName;
                        PharmacyID = System_Pharmacy.PharmacyID;
                    }
    
                    // Today's encounter is found at most once per batch: enc_id arrives by
                    // reference from RefillMultiple, which normally fills it already.
                    if (enc_id == string.Empty)
                    {
                        enc_id = GetTodaysEncounterId(PersonId);
                    }
                    // The chart stores one fewer refill than granted, so granting 3 passes "2" to
                    // RenewMed. Text that is not a 16-bit number keeps the granted value
                    // unchanged, because the conversion's exception is swallowed.
                    string OldRefills = RefillsGranted;
                    try
                    {
                        int Refills = Convert.ToInt16(RefillsGranted);
                        Refills = Refills - 1;
                        OldRefills = Refills.ToString();
                    }
                    catch (Exception)
                    {
                    }

                    MedicationData MedData;
                    if (!bSendResponseOnly)
                    {
                        // Guid.TryParse leaves CustomDosage_ID at Guid.Empty when the stored
                        // custom dosage id is missing or malformed.
                        Guid CustomDosage_ID = Guid.Empty;

                        string FdbID = string.Empty;
                        if (MedDataPrescribe != null && MedDataPrescribe.PrescribeData != null)
                        {
                            Guid.TryParse(MedDataPrescribe.PrescribeData.CustomDosageId, out CustomDosage_ID);
                            // An FDB dosage id starting with "-" is sent as "0"; any other value
                            // passes through unchanged.
                            FdbID = (MedDataPrescribe.PrescribeData.FdbDosageId.StartsWith("-") ? "0" : MedDataPrescribe.PrescribeData.FdbDosageId);
                        }
                        // The concept id comes from the chart medication's NDC; a failed lookup is
                        // ignored and, like an empty or "0" result, falls back to the chart's
                        // stored MedId.
                        string UniqueMedID = "0";
                        if (MedDataPrescribe != null)
                        {
                            try
                            {
                                UniqueMedID = m_MedDbHelper.GetMedId(MedDataPrescribe.NdcId);
                            }
                            catch (Exception)
                            {
                            }
                        }
                        //FP 3794 - Did not return ID from conversion
                        if (string.IsNullOrEmpty(UniqueMedID) || UniqueMedID == "0")
                        {
                            UniqueMedID = MedDataPrescribe.MedId;
                        }

                        // When the request carried no unit code, the same fixed default that
                        // RefillAddPatientMedication uses is written back onto info and sent with
                        // the renewal.
                        if (string.IsNullOrEmpty(info.UnitCode))
                        {
                            info.UnitCode = "C38046";
                        }

                        //FP #4416 - Save DUR Audit | DIX
                        Guid DURAuditID = Guid.NewGuid();
                        // The generated audit id is offered to DrugInteractionProblemSaver only
                        // when the chart medication carries interactions, and a failed save stops
                        // the approval. RenewMed later passes this guid to the procedure only if a
                        // dur_audit row with that id exists, and an empty id otherwise.
                        if (MedDataPrescribe.DrugInteractionList != null && MedDataPrescribe.DrugInteractionList.Count > 0)
                        {
                            DrugInteractionProblemSaver dDrugInteractionProblemSaver = new DrugInteractionProblemSaver();
                            int mask = 0;
                            string sDURAuditId = DURAuditID.ToString();
                            if (!dDrugInteractionProblemSaver.Save(MedDataPrescribe.DrugInteractionList, ref sDURAuditId, ref mask))
                            {
                                return false;
                            }
                        }


                        // RenewMed takes the old chart id and fills MedicationID with the new
                        // chart medication's id, which becomes the response's order id; it returns
                        // false when no 36-character id comes back.
                        if (!RenewMed(ref MedID, ref MedicationID, PharmacyName, PharmacyID, ref OldRefills, enc_id,
                           DURAuditID, m_Erx.ResponseHeaderID, requested_amount, m_Erx.SupervisingProviderID, sig, CustomDosage_ID, FdbID, out MedData, info.Substitutions, info.UnitCode, info.SearchedMedName.Trim(), UniqueMedID))
                        {
                            MessageBox.Show("Call to renew medication failed for medication " + MedID);
                            return false;

                        }
                        m_Erx.OrderId = MedicationID;
                    }
                    else
                    {
                        // Response-only: the existing chart medication is reused, stamped with the
                        // encounter and its own id, and the send is audited against it instead of
                        // creating a renewal.
                        MedData = MedDataPrescribe;
 

                        try
                        {
                            Guid DUR_val1 = Guid.NewGuid();
                            Guid DUR_val2 = Guid.NewGuid();

                            MedicationDbHelper medHelper = new MedicationDbHelper();
                            MedData.EncId = enc_id;
                            MedData.Id = new Guid(MedID);
                            // The audit receives a newly generated guid as its DUR value and the
                            // response header id created above.
                            medHelper.AuditSentMedication(MedData, PharmacyID, PharmacyName, DUR_val2.ToString(), m_Erx.ResponseHeaderID, UserId.ToString());
                        }
                        catch (Exception ex)
                        {
                            // Any audit failure is rethrown as a helper exception, which
                            // RefillMultiple shows before asking whether to continue.
                            throw new MedicationRenewalDbHelperException("Unable to perform updates.\r\nError:\r\n" + ex.Message);
                        }


                        // With no renewal, the order id is the existing chart medication id.
                        m_Erx.OrderId = MedID;
                    }

                    m_Erx.IsSigned = info.IsSigned;
                    // A failed submission of a controlled substance also writes an ePCS error log
                    // with the sent time and message id from m_Erx; in every failure case the user
                    // is told to send a new prescription and false is returned.
                    if (!m_Erx.SubmitRefillResponse(message_id, info.IsControlledSubstance))
                    {
                        if (info.IsControlledSubstance)
                        {
                            ePCSAudit.CreateERxMessageLog(ePCSAudit.AuditTypeEnum.eRxErrorMessage, "Unable to submit refill response message.", this.ProviderId, this.PersonId,
                            this.EnterpriseId, this.PracticeId, info.PatientMedGuid, this.UserId.ToString(), m_Erx.RefillSentDateTime, m_Erx.RefillMessageID, false);
                        }

                        MessageBox.Show("Unable to Submit Refill Response Message\r\nPlease send a new prescription.");
                        return false;
                    }
                    // Notes are stored only after a successful send: the prescribed note from
                    // m_Erx becomes a pharmacist note and the notes to the pharmacy become a
                    // response note on the medication.
                    string sMedPreNotes = m_Erx.RefillMedPrecribedNote;
                    SetMedNotesForRefill(MedData, sMedPreNotes, info.NotesToPharmacy, this.UserId, MedID);
                    // Completing the task is optional; when asked for, the task is accepted and
                    // then completed, both under the current user.
                    if (CompleteTask)
                    {
                        Utility.AcceptWorkflowTask(info.TaskId, UserId.ToString());
                        Utility.CompleteWorkflowTask(info.TaskId, UserId.ToString());
                    }

                }
                else
                {
                    return false;
                }

            }
            else
            {
                MessageBox.Show("Unable to locate all required data for request " + info.RequestID);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds the drug of a request that matched no chart medication to the patient's chart as a
        /// new medication. It builds MedicationData from the request and its matched data, fills
        /// names, GCN and DEA level from the drug database with a state override when valid, maps
        /// substitutions to dispense-as-written, runs the interaction check, saves interactions,
        /// calls AddPatientMedication and writes an advanced audit. A refused interaction check or
        /// failed save gives false; a nonzero result code throws.
        /// </summary>
        public bool RefillAddPatientMedication( UnmatchedRefillRequest rStat, int refills)
        {
            bool bReturn = true;
            ResponseInfo info = GetResponseInfoByRequestID(rStat.RequestID);
            string sPatientID = string.Empty;
            sPatientID = rStat.GalraNoData.PatientID;
            string sEncounterID = string.Empty;
            sEncounterID = GetTodaysEncounterId(sPatientID);

            // The chart stores one fewer refill than requested: passing 3 stores 2 on both
            // MedData.Refills and PrescribeData.Refills.
            refills = refills - 1;

            MedicationData MedData = new MedicationData();
            MedData.Refills = refills;
            MedData.PersonId = sPatientID;
            MedData.PracticeId = PracticeId;
            MedData.EnterpriseId = EnterpriseId;
            MedData.PrescribeData.SigDesc = rStat.RequestData.SIG;
            MedData.NdcId = rStat.GalraNoData.NDC;
            MedData.ProviderId = ProviderId;
            MedData.LocationId = LocationId;
            System.DateTime SysDate = BaseDbHelper.GetLocalDateTime();
            DateTime now = new DateTime(SysDate.Year, BaseDbHelper.GetLocalDateTime().Month, BaseDbHelper.GetLocalDateTime().Day);
            // Only the date part is kept; the start date is written as a four-digit year,
            // two-digit month and two-digit day with no separators.
            MedData.PrescribeData.StartDate = String.Format("{0:0000}{1:00}{2:00}", now.Year, now.Month, now.Day);
            MedData.PrescribeData.DateStopped = string.Empty;
            // The pharmacy's requested amount, trimmed, becomes the prescribed quantity.
            MedData.PrescribeData.SetQuantity(rStat.RequestData.RequestedAmount.Trim(), true);
            MedData.PrescribeData.Refills = refills.ToString();
            MedData.PrescribeData.CustomDosageId = "";
            MedData.PrescribeData.FdbDosageId = "0";
            MedData.PrescribeData.PedOrderId = "0";
            MedicationDbHelper medHelper = new MedicationDbHelper();


            // This GCN is replaced below by the value MedicationLoader returns for the same NDC.
            MedData.GCN_SeqNo = Convert.ToInt32(medHelper.GetMedGcnSeqNo(MedData.NdcId));
            MedData.MedId = medHelper.GetMedId(MedData.NdcId);
            // When the generic medication id for this med id is the med id itself, the chosen drug
            // is the generic, which sets SelectedGenericInd.
            string medId = medHelper.GetGenericMedIDFromMedID(MedData.MedId);

            if (medId == MedData.MedId)
            {
                MedData.PrescribeData.SelectedGenericInd = true;
            }
            else
            {
                MedData.PrescribeData.SelectedGenericInd = false;
            }

            MedicationLoader medLoader = new MedicationLoader();

            // Brand name, generic name, GCN and the drug's own DEA level come from the drug record
            // for the NDC.
            GalraNo.EMR.Data.Medication.Sig.Medication med = medLoader.GetByNDC_ID(MedData.NdcId);
            MedData.BrandName = med.BrandName;
            MedData.GenericName = med.GenericName;
            MedData.GCN_SeqNo = med.GCN_SeqNo;
            MedData.DeaId = med.DEA_ID.ToString();
            // State regulations are looked up by the GCN of MedData.MedId, and their DEA level
            // replaces the drug's own level only when IsValidStateDeaId accepts it.
            IMedMaint_StateDeaRegsModel medModel = MedStateDeaRegulationsDbHelper.Instance.GetMedStateDeaRegulations(Convert.ToInt32(medHelper.GetMedGcnSeqNo(MedData.MedId)));
            if (medModel != null && BaseDbHelper.IsValidStateDeaId(medModel.StateDeaId, med.DEA_ID))
            {
                MedData.DeaId = medModel.StateDeaId.ToString();
            }

            MedData.SearchedMedDescription = rStat.RequestData.MedRequested;
            // The unit code from the request, read by GetResponseInfoByRequestID, is used when
            // present; otherwise a fixed default code is stored.
            if (!string.IsNullOrEmpty(info.UnitCode))
            {
                MedData.PrescribeData.RxUnitCode = info.UnitCode;
            }
            else
            {
                MedData.PrescribeData.RxUnitCode = "C38046";
            }

            // "Y" in any letter case means substitutions are allowed, so dispense-as-written is
            // off and generic is OK; any other non-empty value turns dispense-as-written on. With
            // no value the prescription keeps MedicationData's defaults.
            if (!string.IsNullOrEmpty(info.Substitutions))
            {
                string strDispenseAsWritten = string.Empty;
                string strGenericOk = string.Empty;
                    if (info.Substitutions.ToUpper() == "Y")
                    {
                        strDispenseAsWritten = "N";
                        strGenericOk = "Y";
                    }
                    else
                    {
                        strDispenseAsWritten = "Y";
                        strGenericOk = "N";
                    }

                MedData.PrescribeData.DispenseAsWritten = (strDispenseAsWritten == "Y" ? true : false);
                MedData.PrescribeData.GenericOkInd = !MedData.PrescribeData.DispenseAsWritten;

            }


            // A refused interaction check returns false before anything is written.
            if (!RenewDrugInteractionCheck(MedData, sPatientID))
                return false;

            #region DIX Save
            if (MedData.DrugInteractionList != null && MedData.DrugInteractionList.Count > 0)
            {
                // Interactions are saved only when the medication has no audit id yet (null, empty
                // or the Guid.Empty string); the saver returns the new audit id and mask, which
                // are stored on the medication.
                if (MedData.DurAuditId == null || MedData.DurAuditId == "" || MedData.DurAuditId == Guid.Empty.ToString())
                {
                    DrugInteractionProblemSaver dDrugInteractionProblemSaver = new DrugInteractionProblemSaver();
                    string DURID = null;
                    int mask = 0;
                    if (!dDrugInteractionProblemSaver.Save(MedData.DrugInteractionList, ref DURID, ref mask))
                    {
                        return false;
                    }
                    MedData.DurAuditId = DURID;
                    MedData.DurAuditMask = mask;
                }
            }
            #endregion
            int nRetVal = 0;
            string message = string.Empty; ;
            Guid newMedId = Guid.Empty;
            // The stored procedure reports failure through nRetVal and message instead of
            // throwing; the last argument is the inverse of SafeAutoStop.
            StoredProcedures.AddPatientMedication(MedData, UserId.ToString(), ref nRetVal, ref message, ref newMedId, !MedData.SafeAutoStop);


            // Any nonzero code throws with the procedure's message and code, so no audit is
            // written for a failed add.
            if (nRetVal != 0)
            {
                bReturn = false;
                throw new Exception(message + "Error Code: " + nRetVal.ToString());
            }
            //FP 2014 Create Advanced Audit
            CreateAdvancedAuditAdd(MedData);
            return bReturn;
        }

        /// <summary>
        /// Rebuilds the note list for MedData: notes already on the chart medication csMedicationID
        /// are copied and re-keyed to MedData.MedId, then a pharmacist note (sRequestNote) and a
        /// response note (sReponseNote) are appended when non-empty. The list is saved to the
        /// medication and then synced into its comments.
        /// </summary>
        private void SetMedNotesForRefill(MedicationData MedData, string sRequestNote, string sReponseNote, int iUserID, string csMedicationID)
        {
            string sMedicationID = csMedicationID;
            RxNotesDbHelper RxNoteHelper = new RxNotesDbHelper();
            RxNote[] Notes = null;

            // An empty id or the Guid.Empty string has no notes to copy, so the lookup is skipped.
            if ((!String.IsNullOrEmpty(sMedicationID) && sMedicationID != "00000000-0000-0000-0000-000000000000"))
            {
                Notes = RxNoteHelper.GetNotes(sMedicationID);
            }

            ArrayList NotesList = new ArrayList();
            if (Notes != null)
            {
                foreach (RxNote note in Notes)
                {
                    NotesList.Add(new RxNote(MedData.MedId, note));
                }
            }
            if (!string.IsNullOrEmpty(sRequestNote))
            {
                NotesList.Add(new RxNote(MedData.MedId, NoteType.Pharmacist, sRequestNote));
            }
            if (!string.IsNullOrEmpty(sReponseNote))
            {
                NotesList.Add(new RxNote(MedData.MedId, NoteType.Response, sReponseNote));
            }
            MedData.RxNotes = RxNote.BuildArray(NotesList);

            RxNoteHelper.AddNotesToMedication(MedData, iUserID.ToString());
            RxNoteHelper.SyncNewRxNotestoRxComments(MedData, iUserID.ToString());

        }
        /// <summary>
        /// Reports whether electronic refills can be sent for this provider. The site_id config
        /// value must be exactly 36 characters, and the provider must hold an enrollment in this
        /// practice and enterprise whose enroll and unenroll dates bracket the current time and
        /// whose SPI number is non-empty. The qualifying site id is kept in m_csSureScriptsSiteID.
        /// </summary>
        public bool ErxEnabled()
        {
            bool bLoadEnabled = false;
            string sSql = "";
            string csSiteID = "";
            string csSPI = "";
            string result = "";
            m_csSureScriptsSiteID = "";

            sSql = "SELECT config_value FROM surescripts_config WHERE config_id = 'site_id'";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sSql, client))
                {
                    // With several config rows, the last 36-character one is kept; values of any
                    // other length are ignored.
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        result = ((NGValue)(sdt[i]["config_value"])).GetString();
                        if (result.Length == 36)
                        {
                            m_csSureScriptsSiteID = result;
                            bLoadEnabled = true;
                        }
                    }

                }
            }

            if (bLoadEnabled)
            {
                // The flag is reset so the enrollment query alone decides the answer.
                bLoadEnabled = false;

                // { fn NOW() } is the ODBC escape for the current date and time, so only
                // enrollments active at this moment count.
                sSql = "SELECT spi_nbr FROM erx_provider_mstr " +
                                    "     WHERE enroll_date <= { fn NOW() } AND unenroll_date >= { fn NOW() } " +
                                        "     AND provider_id = param_provider AND practice_id = param_practice AND enterprise_id = param_enterprise";
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable sdt = new SmartDataTable(sSql, client,
                        new SmartParam("param_provider", ProviderId),
                                new SmartParam("param_practice", PracticeId),
                                new SmartParam("param_enterprise", EnterpriseId)))
                    {
                        // With several enrollment rows the last row read decides; no rows leave
                        // the answer false.
                        for (int i = 0; i < sdt.Count; i++)
                        {
                            csSPI = ((NGValue)(sdt[i]["spi_nbr"])).GetString();
                            bLoadEnabled = (csSPI.Length > 0);
                        }
                    }
                }
            }
            return bLoadEnabled;
        }

        /// <summary>
        /// Standard denial with a coded reason: the summary data is loaded and shown without
        /// authentication, and the response is sent only when the user confirms. Returns false if
        /// loading fails, the summary is cancelled or RefillMultiple does not mark the response
        /// processed.
        /// </summary>
        public bool RefillDeny(string RequestID, enumSureScriptsDenyReason reason, bool CompleteTask)
        {
            bool bReturn = false;
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);
            info.SetDenied(reason);
            if (LoadSummaryInfo(ref info))
            {
                if (DisplayRefillSummary(info, false))
                {
                    RefillMultiple(CompleteTask, info);
                    bReturn = info.Processed;
                }
            }
            return bReturn;
        }

        /// <summary>
        /// Sends a coded denial for one request. Reason Other is refused because it needs a note,
        /// which only the custom denial path collects. The method reads the ids, configures m_Erx
        /// with the denial, adds the chart medication as order id when it can be found, submits and
        /// optionally completes the task. A failed send throws, so RefillMultiple never marks that
        /// response processed.
        /// </summary>
        private void RefillDeny_Processing(ref ResponseInfo info, enumSureScriptsDenyReason reason, bool CompleteTask)
        {
            if (reason == enumSureScriptsDenyReason.Other)
            {
                throw (new MedicationRenewalDbHelperException("Invalid denial reason. A note must accompany the denial."));
            }

            string message_id = "";
            string provider_id = "";
            string pharmacy_id = "";
            string person_id = "";
            string task_id = "";
            string medication_ndc = "";
            string practice_id = "";

            
            // A smaller query than the approval paths: only the ids needed for the response are
            // read, and the patient comes from matched_person_id.
            string sqlMessage = "SELECT i.message_id, r.provider_id, ph.pharmacy_id, r.matched_person_id, r.workflow_task_id, r.ndc_id, u.practice_id " +
                  "FROM erx_message_history i, rx_refill_request r " +
                                    " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +

                                    " LEFT OUTER JOIN user_todo_list u ON u.task_id = r.workflow_task_id " +
                  "WHERE r.request_id = i.message_id " +
                  "  AND r.request_id = requestid";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sqlMessage, client,
                    new SmartParam("requestid", info.RequestID)))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        message_id = ((NGValue)(sdt[i]["message_id"])).GetString();
                        provider_id = ((NGValue)(sdt[i]["provider_id"])).GetString();
                        pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                        person_id = ((NGValue)(sdt[i]["matched_person_id"])).GetString();
                        task_id = ((NGValue)(sdt[i]["workflow_task_id"])).GetString();
                        medication_ndc = ((NGValue)(sdt[i]["ndc_id"])).GetString();
                        practice_id = ((NGValue)(sdt[i]["practice_id"])).GetString();
                    }
                }
            }

            info.TaskId = task_id;
            info.ProviderId = provider_id;

            if (m_Erx == null)
            {
                m_Erx = new SureScriptsNewRx(enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
            }
            m_Erx.DenyRefill(reason);
            // The user id is formatted with the invariant culture, so the text does not depend on
            // the machine's regional settings.
            m_Erx.SetIDs(EnterpriseId, PracticeId, UserId.ToString(CultureInfo.InvariantCulture));

            m_Erx.PersonID = (string.IsNullOrEmpty(person_id) ? PersonId : person_id);
            m_Erx.ProviderID = (string.IsNullOrEmpty(provider_id) ? ProviderId : provider_id);
            m_Erx.PharmacyID = pharmacy_id;
            m_Erx.IsSigned = info.IsSigned;

            string medId = string.Empty;

            // The order id is optional for a denial: GetRenewMedID is told to rethrow and this
            // empty catch drops the error, so a failed lookup or a medication with a renewal limit
            // simply leaves OrderId unset.
            try
            {
                if (GetRenewMedID(medication_ndc, practice_id, ref medId, false))
                {
                    m_Erx.OrderId = medId;
                }
            }
            catch (Exception)
            {
            }

            if (!m_Erx.SubmitRefillResponse(message_id, info.IsControlledSubstance))
            {
                // Throwing makes RefillMultiple show the error and leave this request unprocessed.
                throw (new MedicationRenewalDbHelperException("Error: Unable to Deny Refill. SubmitRefillResponse Failed."));
            }

            if (CompleteTask)
            {
                Utility.AcceptWorkflowTask(info.TaskId, UserId.ToString(CultureInfo.InvariantCulture));
                Utility.CompleteWorkflowTask(info.TaskId, UserId.ToString(CultureInfo.InvariantCulture));
            }
        }
        /// <summary>
        /// Builds the list item that frmRefillRequestResponse shows. Sub-items hold the request
        /// name, medication, sig, amount, refill count, notes, DEA class, days supply and last fill
        /// date in fixed positions, with blank sub-items keeping later positions in place. The Tag
        /// holds an UnmatchedRefillRequest with the pharmacy address; the Show*Form methods write
        /// the response into it and read it back after the dialog.
        /// </summary>
        private ListViewItem CreateResponseFormData(string RequestID)
        {
            // The pharmacy comes through the NCPDP mapping with a left join, so an unmapped
            // pharmacy still yields one row, with null pharmacy columns.
            string sql = "SELECT r.rx_request_name, r.request_med, r.sig, r.requested_amount, " +
                    "      r.req_refill_qty, r.dea_class, r.notes, r.days_supply, r.last_fill_date, " +
                    "      p.name, p.address_line_1, p.city, p.state, p.zip, p.phone " +
                    " FROM rx_refill_request r LEFT JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) p " +
                                        "     ON p.ncpdp_id = r.requesting_ncpdp_id " +

                    "  WHERE r.request_id = requestid";

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sql, client, new SmartParam("requestid", RequestID)))
                {
                    // Anything other than exactly one request row throws, because the form
                    // describes a single request.
                    if (sdt.Count != 1)
                    {
                        throw (new MedicationRenewalDbHelperException("Exactly one refill request record was not found.\r\nCount=" + sdt.Count.ToString()));
                    }

                    ListViewItem response = new ListViewItem("");
                    response.SubItems.Add(((NGValue)(sdt[0]["rx_request_name"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["request_med"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["sig"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["requested_amount"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["req_refill_qty"])).GetString());
                    response.SubItems.Add("");
                    response.SubItems.Add(((NGValue)(sdt[0]["notes"])).GetString());
                    response.SubItems.Add("");
                    response.SubItems.Add("");
                    response.SubItems.Add(((NGValue)(sdt[0]["dea_class"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["days_supply"])).GetString());
                    response.SubItems.Add(((NGValue)(sdt[0]["last_fill_date"])).GetString()); 

                    UnmatchedRefillRequest pharm_ndg = new UnmatchedRefillRequest();
                    pharm_ndg.RequestData.PharmacyName = ((NGValue)(sdt[0]["name"])).GetString();
                    pharm_ndg.RequestData.PharmacyAddress1 = ((NGValue)(sdt[0]["address_line_1"])).GetString();
                    pharm_ndg.RequestData.PharmacyCity = ((NGValue)(sdt[0]["city"])).GetString();
                    pharm_ndg.RequestData.PharmacyState = ((NGValue)(sdt[0]["state"])).GetString();
                    pharm_ndg.RequestData.PharmacyZip = ((NGValue)(sdt[0]["zip"])).GetString();
                    pharm_ndg.RequestData.PharmacyPhone = ((NGValue)(sdt[0]["phone"])).GetString();
                    response.Tag = pharm_ndg;
                    return response;
                }
            }
        }

        /// <summary>
        /// Custom denial with no reason text: reason Other and an empty note make
        /// RefillDenyOther_Processing open the denial form so the user picks a reason and writes a
        /// note. No summary is shown beforehand.
        /// </summary>
        public bool RefillDenyOther(string RequestID, bool CompleteTask)
        {
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);
            info.SetDenied(enumSureScriptsDenyReason.Other, "");
            RefillMultiple(CompleteTask, info);
            return info.Processed;

        }

        /// <summary>
        /// Custom denial with a chosen reason and note: summary data is loaded and the summary must
        /// be confirmed before RefillMultiple sends it; if the reason is Other and the note is
        /// empty, the denial form still opens during processing.
        /// </summary>
        public bool RefillDenyOther(string RequestID, enumSureScriptsDenyReason reason, string notes, bool CompleteTask)
        {
            bool bReturn = false;
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);
            info.SetDenied(reason, notes);
            if (LoadSummaryInfo(ref info))
            {
                if (DisplayRefillSummary(info, false))
                {
                    RefillMultiple(CompleteTask, info);
                    bReturn = info.Processed;
                }
            }
            return bReturn;
        }

        /// <summary>
        /// Sends a custom denial. When no reason is given, or the reason is Other with an empty
        /// note, the denial form opens pre-filled and the user's choice replaces reason and notes;
        /// cancelling gives false. The rest mirrors RefillDeny_Processing, except that the note
        /// goes to the pharmacy and a failed send shows a message and returns false instead of
        /// throwing.
        /// </summary>
        private bool RefillDenyOther_Processing(ref ResponseInfo info, Nullable<enumSureScriptsDenyReason> reason, string notes, bool CompleteTask)
        {
            string message_id = "";
            string provider_id = "";
            string pharmacy_id = "";
            string person_id = "";
            string task_id = "";
            string medication_ndc = "";
            string practice_id = "";

            // Only exactly "" counts as an empty note; RefillMultiple turns a null note into ""
            // before calling.
            if (!reason.HasValue || (reason.Value == enumSureScriptsDenyReason.Other
                && notes == ""))
            {
                // The form starts from the given reason, or from Other when none was given.
                enumSureScriptsDenyReason r = enumSureScriptsDenyReason.Other;
                if (reason.HasValue)
                {
                    r = reason.Value;
                }

                if (!ShowDenialResponseForm(info.RequestID, ref r, ref notes))
                {
                    return false;
                }

                reason = r;
            }

            string sqlMessage = "SELECT i.message_id, r.provider_id, ph.pharmacy_id, r.matched_person_id, r.workflow_task_id, r.rx_request_name, r.ndc_id, u.practice_id " +
                           "FROM erx_message_history i, rx_refill_request r " +
                           " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +
                           " LEFT OUTER JOIN user_todo_list u ON u.task_id = r.workflow_task_id " +
                           "WHERE r.request_id = i.message_id " +
                           "  AND r.request_id = requestid";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sqlMessage, client,
                    new SmartParam("requestid", info.RequestID)))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {

                        message_id = ((NGValue)(sdt[i]["message_id"])).GetString();
                        provider_id = ((NGValue)(sdt[i]["provider_id"])).GetString();
                        pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                        person_id = ((NGValue)(sdt[i]["matched_person_id"])).GetString();
                        task_id = ((NGValue)(sdt[i]["workflow_task_id"])).GetString();
                        medication_ndc = ((NGValue)(sdt[i]["ndc_id"])).GetString();
                        practice_id = ((NGValue)(sdt[i]["practice_id"])).GetString();
                    }
                }
            }

            // Line breaks are removed without any replacement, so "see\r\nnote" becomes "seenote";
            // the approval form path puts a space in their place instead.
            notes = notes.Replace("\r\n", "");

            info.TaskId = task_id;
            // The cleaned note is stored on info so RefillMultiple's patient email records the
            // text actually sent.
            info.NotesToPharmacy = notes;
            info.ProviderId = provider_id;

            if (m_Erx == null)
            {
                m_Erx = new SureScriptsNewRx(enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
            }
            // reason has a value here: either it came with one or it was set from the form above.
            m_Erx.DenyRefill(reason.Value, notes);

            m_Erx.SetIDs(EnterpriseId, PracticeId, UserId.ToString(CultureInfo.InvariantCulture));
            m_Erx.PersonID = (string.IsNullOrEmpty(person_id) ? PersonId : person_id);
            m_Erx.ProviderID = (string.IsNullOrEmpty(provider_id) ? ProviderId : provider_id);
            m_Erx.PharmacyID = pharmacy_id;
            m_Erx.IsSigned = info.IsSigned;

            string medId = string.Empty;

            try
            {
                if (GetRenewMedID(medication_ndc, practice_id, ref medId, false))
                {
                    m_Erx.OrderId = medId;
                }
            }
            catch (Exception)
            {
            }

            // A failed send here returns false, so the task stays open.
            bool bRetVal = m_Erx.SubmitRefillResponse(message_id, info.IsControlledSubstance);

            if (!bRetVal)
            {
                MessageBox.Show("Error: Unable to Deny Refill. SubmitRefillResponse Failed.");
                return false;
            }

            if (CompleteTask)
            {
                Utility.AcceptWorkflowTask(info.TaskId, UserId.ToString(CultureInfo.InvariantCulture));
                Utility.CompleteWorkflowTask(info.TaskId, UserId.ToString(CultureInfo.InvariantCulture));
            }
            return true;
        }

        /// <summary>
        /// Custom approval with nothing filled in: an empty quantity and note make
        /// RefillApproveOther_Processing open the approval form so the user enters them.
        /// </summary>
        public bool RefillApproveOther(string RequestID, bool CompleteTask)
        {
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);


            info.SetApproved("", "");
            RefillMultiple(CompleteTask, info);
            return info.Processed;
        }

        /// <summary>
        /// Approval that only sends the response: RefillMultiple runs with
        /// bSendApprovalResponseOnly true, so processing skips the interaction, inactive-medication
        /// and chart-difference checks and audits the existing chart medication instead of renewing
        /// it. Without notes the quantity goes through Convert.ToInt32, which throws on non-numeric
        /// text before anything is sent.
        /// </summary>
        public bool RefillResponseOnly(string RequestID, string sRefillQty, string sNotesToPharmacy, bool CompleteTask)
        {
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);

            if (!String.IsNullOrEmpty(sNotesToPharmacy))
            {
                info.SetApproved(sRefillQty, sNotesToPharmacy);
            }
            else
            {
                info.SetApproved(Convert.ToInt32(sRefillQty));
            }
            RefillMultiple(CompleteTask, true, info);
            return info.Processed;
        }

        /// <summary>
        /// Custom approval with the quantity and note already chosen; the form opens only if both
        /// are empty.
        /// </summary>
        public bool RefillApproveOther(string RequestID, string quantity, string notes, bool CompleteTask)
        {
            ResponseInfo info = GetResponseInfoByRequestID(RequestID);
            info.SetApproved(quantity, notes);
            RefillMultiple(CompleteTask, info);
            return info.Processed;
        }

        /// <summary>
        /// Carries out a custom approval whose refill quantity is free text. The flow matches
        /// RefillApprove_Processing with these differences: the approval form opens when quantity
        /// and note are both empty, a second query re-reads the ids after that form, the response's
        /// patient becomes the request's matched person, the note travels with the approval, and
        /// whether notes are required is decided by comparing text.
        /// </summary>
        private bool RefillApproveOther_Processing(ref ResponseInfo info, string quantity, string notes, ref string enc_id, bool CompleteTask, bool bSendResponseOnly)
        {
            string message_id = "";
            string ndc_id = "";
            string pat_acct_id = "";
            string MedID = "";
            string requesting_ncpdp_id = "";
            string provider_id = "";
            string pharmacy_id = "";
            string requested_refills = "";
            string requested_amount = "";
            string task_id = "";
            string practice_id = "";
            string pharmacyname = string.Empty;
            string addressline1 = string.Empty;
            string addressline2 = string.Empty;
            string city = string.Empty;
            string state = string.Empty;
            string zip = string.Empty;
            string phone = string.Empty;
            string firstname = string.Empty;
            string middlename = string.Empty;
            string lastname = string.Empty;
            string gender = string.Empty;
            string dob = string.Empty;
            string sig = string.Empty;
            int dea_class = -1;
            bool notes_required = false;

            string sqlMessage = "SELECT i.message_id, r.ndc_id, u.pat_acct_id, r.requesting_ncpdp_id, r.req_refill_qty, r.provider_id, ph.pharmacy_id, r.requested_amount, r.workflow_task_id, r.dea_class, ph.name, ph.address_line_1, ph.address_line_2, ph.city, ph.state, ph.zip, ph.phone, p.first_name, p.middle_name, p.last_name, p.sex, p.date_of_birth, r.sig, u.practice_id, " +
               "r.notes, r.notes_to_pharmacy, r.dispensed_med_name, r.dispensed_med_sig, r.dispensed_med_quantity, r.dispensed_med_ndc_id, " +
                    "r.dispensed_med_notes, r.dispensed_med_refills, r.dispensed_med_substitutions, r.dispensed_med_date_written, r.dispensed_med_dea, r.requested_med_substitutions, r.written_date, " +
                    "r.requested_unit_code, r.dispensed_unit_code " +
                  "FROM erx_message_history i, rx_refill_request r " +
                                    "LEFT OUTER JOIN user_todo_list u ON u.task_id = r.workflow_task_id " +
                                        " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +

                                    "LEFT OUTER JOIN person p ON p.person_id = r.matched_person_id " +
                "WHERE r.request_id = i.message_id " +
                    "AND r.request_id = requestid ";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sqlMessage, client,
                    new SmartParam("requestid", info.RequestID)))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        message_id = ((NGValue)(sdt[i]["message_id"])).GetString();
                        ndc_id = ((NGValue)(sdt[i]["ndc_id"])).GetString();
                        pat_acct_id = ((NGValue)(sdt[i]["pat_acct_id"])).GetString();
                        requesting_ncpdp_id = ((NGValue)(sdt[i]["requesting_ncpdp_id"])).GetString();
                        practice_id = ((NGValue)(sdt[i]["practice_id"])).GetString();
                        if (!(((NGValue)(sdt[i]["req_refill_qty"])).GetString().ToUpper().Trim() == "PRN"))
                        {
                            Convert.ToInt32(decimal.Truncate(((NGValue)(sdt[i]["req_refill_qty"])).GetDecimalSafe()));

                        }
                        // requested_refills keeps the raw column text, such as "3" or "PRN", for
                        // the text comparison with the approved quantity.
                        requested_refills = ((NGValue)(sdt[i]["req_refill_qty"])).GetString();
                        dea_class = ((NGValue)(sdt[i]["dea_class"])).GetInt32Safe();
                        pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                        pharmacyname = ((NGValue)(sdt[i]["name"])).GetString();
                        addressline1 = ((NGValue)(sdt[i]["address_line_1"])).GetString();
                        addressline2 = ((NGValue)(sdt[i]["address_line_2"])).GetString();
                        city = ((NGValue)(sdt[i]["city"])).GetString();
                        state = ((NGValue)(sdt[i]["state"])).GetString();
                        zip = ((NGValue)(sdt[i]["zip"])).GetString();
                        phone = ((NGValue)(sdt[i]["phone"])).GetString();
                        firstname = ((NGValue)(sdt[i]["first_name"])).GetString();
                        middlename = ((NGValue)(sdt[i]["middle_name"])).GetString();
                        lastname = ((NGValue)(sdt[i]["last_name"])).GetString();
                        gender = ((NGValue)(sdt[i]["sex"])).GetString();
                        dob = ((NGValue)(sdt[i]["date_of_birth"])).GetString();
                        sig = ((NGValue)(sdt[i]["sig"])).GetString();

                        info.PrescribedMedNotes = ((NGValue)(sdt[i]["notes"])).GetString();
                        info.DispensedMedName = ((NGValue)(sdt[i]["dispensed_med_name"])).GetString();
                        info.DispensedMedDateWritten = ((NGValue)(sdt[i]["dispensed_med_date_written"])).GetString();
                        info.DispensedMedNdc = ((NGValue)(sdt[i]["dispensed_med_ndc_id"])).GetString();
                        info.DispensedMedNotes = ((NGValue)(sdt[i]["dispensed_med_notes"])).GetString();
                        info.DispensedMedQuantity = ((NGValue)(sdt[i]["dispensed_med_quantity"])).GetString();
                        info.DispensedMedRefills = ((NGValue)(sdt[i]["dispensed_med_refills"])).GetString();
                        info.DispensedMedSig = ((NGValue)(sdt[i]["dispensed_med_sig"])).GetString();
                        info.DispensedMedSubstitutions = ((NGValue)(sdt[i]["dispensed_med_substitutions"])).GetString();
                        info.DispesnedMedDea = ((NGValue)(sdt[i]["dispensed_med_dea"])).GetString();
                        info.Substitutions = ((NGValue)(sdt[i]["requested_med_substitutions"])).GetString();
                        info.WrittenDate = ((NGValue)(sdt[i]["written_date"])).GetString();
                        info.UnitCode = ((NGValue)(sdt[i]["requested_unit_code"])).GetString();
                        info.DispensedMedUnitCode = ((NGValue)(sdt[i]["dispensed_unit_code"])).GetString();
                        info.DEAID = ((NGValue)(sdt[i]["dea_class"])).GetString();
                        
                    }
                }
            }
            if (!string.IsNullOrEmpty(pharmacy_id))
            {
                this.OriginatingPharmacy = new PharmacyData();
                this.OriginatingPharmacy.PharmacyID = pharmacy_id;
                this.OriginatingPharmacy.PharmacyName = pharmacyname;
                this.OriginatingPharmacy.AddressLine1 = addressline1;
                this.OriginatingPharmacy.AddressLine2 = addressline2;
                this.OriginatingPharmacy.City = city;
                this.OriginatingPharmacy.State = state;
                this.OriginatingPharmacy.Zip = zip;
                this.OriginatingPharmacy.Phone = phone;
                this.OriginatingPharmacy.NCPDPID = requesting_ncpdp_id;
            }
            if (!string.IsNullOrEmpty(string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id))
            {
                Patient = new PatientData();

                Patient.FirstName = firstname;
                Patient.LastName = lastname;
                Patient.MiddleName = middlename;
                Patient.PersonId = (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id);
                switch (gender)
                {
                    case "M":
                        Patient.Gender = PatientData.GENDER.MALE;
                        break;
                    case "F":
                        Patient.Gender = PatientData.GENDER.FEMALE;
                        break;
                    default:
                        Patient.Gender = PatientData.GENDER.NOTSPECIFIED;
                        break;
                }
                Patient.DateOfBirth = BaseDbHelper.ConvertMedDate(dob);
                PatientDbHelper helper = new PatientDbHelper();
                Patient.LastVisitDate = helper.GetLastVisitDate(Patient.PersonId, practice_id);
                Patient.NextAppointmentDate = helper.GetNextAppointmentDate(Patient.PersonId, practice_id);
            }

            // As in the standard path, an unresolvable chart medication or a set renewal limit
            // stops the approval.
            if (!GetRenewMedID(ndc_id, practice_id, ref MedID, true))
            {
                return false;
            }
            info.PatientMedGuid = new Guid(MedID);
            MedicationData MedDataPrescribe = m_MedDbHelper.GetMedicationDetail((string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id), MedID);

            if (!bSendResponseOnly)
            {
                if (!RenewDrugInteractionCheck(MedDataPrescribe, (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id)))
                    return false;
            }

            // The form opens only when quantity and note are both empty; a filled quantity with an
            // empty note, or the reverse, is sent as given.
            if (quantity == "" && notes == "" && !ShowApprovalResponseForm(info.RequestID, ref quantity, ref notes))
            {
                return false;
            }

            sqlMessage = "SELECT i.message_id, r.requesting_NCPDP_ID, r.provider_id, ph.pharmacy_id, r.matched_person_id, r.workflow_task_id, r.requested_amount " +
                  "FROM erx_message_history i, rx_refill_request r " +
                  " LEFT OUTER JOIN " +
                                        "         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") +
                                        "        from pharmacy_mstr pm inner join " +
                                        "              erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join " +
                                        "             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) ph " +
                                        "     ON ph.ncpdp_id = r.requesting_ncpdp_id " +
                "WHERE r.request_id = i.message_id " +
                "  AND r.request_id = requestid";
            
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable sdt = new SmartDataTable(sqlMessage, client,
                new SmartParam("requestid", info.RequestID)))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        message_id = ((NGValue)(sdt[i]["message_id"])).GetString();
                        requesting_ncpdp_id = ((NGValue)(sdt[i]["requesting_NCPDP_ID"])).GetString();
                        provider_id = ((NGValue)(sdt[i]["provider_id"])).GetString();
                        pharmacy_id = ((NGValue)(sdt[i]["pharmacy_id"])).GetString();
                        pat_acct_id = ((NGValue)(sdt[i]["matched_person_id"])).GetString();
                        task_id = ((NGValue)(sdt[i]["workflow_task_id"])).GetString();
                        requested_amount = ((NGValue)(sdt[i]["requested_amount"])).GetString();
                    }
                }
            }


            quantity = quantity.Trim();
            // No notes are needed for an empty or "0" quantity or one equal to the requested text:
            // requested "3" and approved "3" needs none, requested "PRN" and approved "2" needs
            // them, and " 3" matches "3" because both sides are trimmed.
            if ((quantity == "") || (quantity == "0") || (quantity == requested_refills.Trim()))
            {
                notes_required = false;
            }
            else
            {
                notes_required = true;
            }
            // Line breaks are stripped before the note is stored on info and sent with the
            // approval.
            notes = notes.Replace("\r\n", "");

            info.TaskId = task_id;
            info.NotesToPharmacy = notes;
            // The quantity stored on info is what RefillMultiple passes into the patient email.
            info.ApprovedRefills = quantity;
            info.ProviderId = provider_id;

            // As in the standard path, the state regulations for the requested drug may raise
            // dea_class or block electronic sending.
            string MedicationID = m_MedDbHelper.GetMedId(info.Ndc);
            bool stateDea = CheckStateDeaOverrides(MedicationID, ref dea_class);
            if (!stateDea)
            {
                MessageBox.Show("The state DEA regulations do not allow selected medication(s) to be sent electronically.\nPlease review medication state DEA regulation levels in File Maintenance.", "Send eRx", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            if (!bSendResponseOnly)
            {
                bool RefillMedAlertPref = PreferenceLoader.GetRefillInactiveMedAlertPreference(UserId);

                if (IsInactiveMedPatChart(MedID))
                {
                    if (RefillMedAlertPref)
                    {
                        string message = string.Format("The medication {0} being refilled is INACTIVE in the patient's chart. Would you like to continue with refill?", info.SearchedMedName);

                        if (MessageBox.Show(message, "Medication Refill - Inactive Medication", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                            return false;
                    }
                }
            }
            if (!bSendResponseOnly && !CheckDifferencePatChart(info, MedID))
                return false;

            if (!DisplayRefillSummary(info, (dea_class > 0)))
                return false;
            // The effective date uses the m_Erx that GetSupervisingProvider created for this
            // response; the null check below covers a call made without it.
            if (dea_class == 2)
            {
                m_Erx.AddEffectiveDateRefillResponse();
            }

            if (m_Erx == null)
            {
                m_Erx = new SureScriptsNewRx(enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
            }
            if (!string.IsNullOrEmpty(MedID))
            {
                // Unlike the standard path, the note is passed along with the approval.
                if (!m_Erx.ApproveRefill(quantity, notes_required, enumSureScriptRefillType.RenewWithChange, notes))
                {
                    MessageBox.Show("Unable to Approve Refill.");
                    return false;
                }
                m_Erx.SetIDs(EnterpriseId, PracticeId, UserId.ToString());
                m_Erx.PersonID = (string.IsNullOrEmpty(pat_acct_id) ? PersonId : pat_acct_id);
                m_Erx.ProviderID = (string.IsNullOrEmpty(provider_id) ? ProviderId : provider_id);
                m_Erx.PharmacyID = pharmacy_id;
                m_Erx.ResponseHeaderID = Guid.NewGuid().ToString();

                string PharmacyName = "";
                string PharmacyID = "";
                PharmacyData System_Pharmacy = PharmacyDataDbHelper.Instance.GetMappedSystemPharmacyFromErxPharmacy(requesting_ncpdp_id);
                if (System_Pharmacy != null)
                {
                    PharmacyName = System_Pharmacy.PharmacyName;
                    PharmacyID = System_Pharmacy.PharmacyID;
                }
                    
                if (enc_id == string.Empty)
                {
                    enc_id = GetTodaysEncounterId(PersonId);
                }
                // The chart stores one fewer refill than granted, so "4" becomes "3"; an empty or
                // non-numeric quantity makes the conversion throw, which is swallowed, so the text
                // passes through unchanged.
                string OldRefills = quantity;
                try
                {
                    int Refills = Convert.ToInt16(quantity);
                    Refills = Refills - 1;
                    OldRefills = Refills.ToString();
                }
                catch (Exception)
                {
                }

                MedicationData MedData;
                if (!bSendResponseOnly)
                {
                    Guid CustomDosage_ID = Guid.Empty;

                    string FdbID = string.Empty;
                    if (MedDataPrescribe != null && MedDataPrescribe.PrescribeData != null)
                    {
                        Guid.TryParse(MedDataPrescribe.PrescribeData.CustomDosageId, out CustomDosage_ID);
                        FdbID = (MedDataPrescribe.PrescribeData.FdbDosageId.StartsWith("-") ? "0" : MedDataPrescribe.PrescribeData.FdbDosageId);
                    }
                    
                    if (string.IsNullOrEmpty(info.UnitCode))
                    {
                        info.UnitCode = "C38046";
                    }

                    string UniqueMedID = "0";
                    if (MedDataPrescribe != null)
                    {
                        try
                        {
                            UniqueMedID = m_MedDbHelper.GetMedId(MedDataPrescribe.NdcId);
                        }
                        catch (Exception)
                        {
                        }
                    }
                    //FP 3794 - Did not return ID from conversion
                    if (string.IsNullOrEmpty(UniqueMedID) || UniqueMedID == "0")
                    {
                        UniqueMedID = MedDataPrescribe.MedId;
                    }

                    Guid DURAuditID = Guid.NewGuid();


                     if (MedDataPrescribe.DrugInteractionList != null && MedDataPrescribe.DrugInteractionList.Count > 0)
                     {
                            DrugInteractionProblemSaver dDrugInteractionProblemSaver = new DrugInteractionProblemSaver();
                            int mask = 0;
                            string ssDURAuditID = DURAuditID.ToString();
                            if (!dDrugInteractionProblemSaver.Save(MedDataPrescribe.DrugInteractionList, ref ssDURAuditID, ref mask))
                            {
                                return false;
                            }
                      }



                        if (!RenewMed(ref MedID, ref MedicationID, PharmacyName, PharmacyID, ref OldRefills, enc_id,
                                        DURAuditID, m_Erx.ResponseHeaderID, requested_amount, m_Erx.SupervisingProviderID, sig, CustomDosage_ID, FdbID, out MedData, info.Substitutions, info.UnitCode, info.SearchedMedName.Trim(), UniqueMedID))
                        {
                            MessageBox.Show("Call to renew medication failed for medication " + MedID);
                            return false;
                        }
                    
                        
                        m_Erx.OrderId = MedicationID;
 
                }
                else
                {
                    MedData = MedDataPrescribe;
                   
                    try
                    {
                        Guid DUR_val1 = Guid.NewGuid();
                        Guid DUR_val2 = Guid.NewGuid();

                        
                        MedicationDbHelper medHelper = new MedicationDbHelper();
                        MedData.EncId = enc_id;
                        MedData.Id = new Guid(MedID);
                        medHelper.AuditSentMedication(MedData, PharmacyID, PharmacyName, DUR_val2.ToString(), m_Erx.ResponseHeaderID, UserId.ToString());
                    }
                    catch (Exception ex)
                    {
                        throw new MedicationRenewalDbHelperException("Unable to perform updates.\r\nError:\r\n" + ex.Message);
                    }

                    m_Erx.OrderId = MedID;
                }
                m_Erx.IsSigned = info.IsSigned;
                if (!m_Erx.SubmitRefillResponse(message_id, info.IsControlledSubstance))
                {
                    if (info.IsControlledSubstance)
                    {
                        ePCSAudit.CreateERxMessageLog(ePCSAudit.AuditTypeEnum.eRxErrorMessage, "Unable to submit refill response message.", this.ProviderId, this.PersonId,
                        this.EnterpriseId, this.PracticeId, info.PatientMedGuid, this.UserId.ToString(), m_Erx.RefillSentDateTime, m_Erx.RefillMessageID, false);
                    }

                    MessageBox.Show("Unable to Submit Refill Response Message\r\nPlease send a new prescription.");
                    return false;
                }

                string sMedPreNotes = m_Erx.RefillMedPrecribedNote;
                SetMedNotesForRefill(MedData, sMedPreNotes, info.NotesToPharmacy, this.UserId, MedID);
                if (CompleteTask)
                {
                    Utility.AcceptWorkflowTask(info.TaskId, UserId.ToString());
                    Utility.CompleteWorkflowTask(info.TaskId, UserId.ToString());
                }
                return true;

            }
            else
            {
                // Without a chart medication id nothing is approved.
                return false;
            }

        }

        #endregion

        #region internal

        /// <summary>
        /// Maps a two-letter denial code from the response form to a deny reason, with "Z" mapping
        /// to Other. Matching is exact and case-sensitive, and any other code throws, so a form
        /// value outside this list stops the denial.
        /// </summary>
        public static enumSureScriptsDenyReason Convert_DenialCodeToDenialEnum(string denial)
        {
            enumSureScriptsDenyReason retVal = enumSureScriptsDenyReason.Other;
            switch (denial)
            {
                case "AA":
                    retVal = enumSureScriptsDenyReason.Duplicate;
                    break;
                case "AB":
                    retVal = enumSureScriptsDenyReason.DocFlagInvalidDEA;
                    break;
                case "AC":
                    retVal = enumSureScriptsDenyReason.DocFlagNoDEA;
                    break;
                case "AD":
                    retVal = enumSureScriptsDenyReason.DocFlagMedSchedInvalid;
                    break;
                case "AE":
                    retVal = enumSureScriptsDenyReason.DocFlagAltMedAvail;
                    break;
                case "AF":
                    retVal = enumSureScriptsDenyReason.DocFlagContractedPlan;
                    break;
                case "AG":
                    retVal = enumSureScriptsDenyReason.DocRequestInappropriate;
                    break;
                case "AH":
                    retVal = enumSureScriptsDenyReason.NewPrescriptionPreference;
                    break;
                case "AJ":
                    retVal = enumSureScriptsDenyReason.BrandMedicallyNecessary;
                    break;
                case "AK":
                    retVal = enumSureScriptsDenyReason.FormularyAlternativePreferred;
                    break;
                case "AL":
                    retVal = enumSureScriptsDenyReason.DrugRequestPlanProhibited;
                    break;
                case "AM":
                    retVal = enumSureScriptsDenyReason.EmergencyRequest;
                    break;
                case "AN":
                    retVal = enumSureScriptsDenyReason.MINPatientContacted;
                    break;
                case "AO":
                    retVal = enumSureScriptsDenyReason.NonMailOrderItem;
                    break;
                case "AP":
                    retVal = enumSureScriptsDenyReason.OriginalWrittenPreference;
                    break;
                case "BA":
                    retVal = enumSureScriptsDenyReason.DocRequestFraudulent;
                    break;
                case "Z":
                    retVal = enumSureScriptsDenyReason.Other;
                    break;
                default:
                    throw (new MedicationRenewalDbHelperException("Unknown denial code encountered."));
            }
            return retVal;
        }
        /// <summary>
        /// Inverse of Convert_DenialCodeToDenialEnum; each listed reason round-trips, for example
        /// DocFlagNoDEA gives "AC" and "AC" gives DocFlagNoDEA. A reason not listed throws.
        /// </summary>
        public static string Convert_DenialEnumToDenialCode(enumSureScriptsDenyReason denial)
        {
            string retVal = "";
            switch (denial)
            {
                case enumSureScriptsDenyReason.Duplicate:
                    retVal = "AA";
                    break;
                case enumSureScriptsDenyReason.DocFlagInvalidDEA:
                    retVal = "AB";
                    break;
                case enumSureScriptsDenyReason.DocFlagNoDEA:
                    retVal = "AC";
                    break;
                case enumSureScriptsDenyReason.DocFlagMedSchedInvalid:
                    retVal = "AD";
                    break;
                case enumSureScriptsDenyReason.DocFlagAltMedAvail:
                    retVal = "AE";
                    break;
                case enumSureScriptsDenyReason.DocFlagContractedPlan:
                    retVal = "AF";
                    break;
                case enumSureScriptsDenyReason.DocRequestInappropriate:
                    retVal = "AG";
                    break;
                case enumSureScriptsDenyReason.NewPrescriptionPreference:
                    retVal = "AH";
                    break;
                case enumSureScriptsDenyReason.BrandMedicallyNecessary:
                    retVal = "AJ";
                    break;
                case enumSureScriptsDenyReason.FormularyAlternativePreferred:
                    retVal = "AK";
                    break;
                case enumSureScriptsDenyReason.DrugRequestPlanProhibited:
                    retVal = "AL";
                    break;
                case enumSureScriptsDenyReason.EmergencyRequest:
                    retVal = "AM";
                    break;
                case enumSureScriptsDenyReason.MINPatientContacted:
                    retVal = "AN";
                    break;
                case enumSureScriptsDenyReason.NonMailOrderItem:
                    retVal = "AO";
                    break;
                case enumSureScriptsDenyReason.OriginalWrittenPreference:
                    retVal = "AP";
                    break;
                case enumSureScriptsDenyReason.DocRequestFraudulent:
                    retVal = "BA";
                    break;
                case enumSureScriptsDenyReason.Other:
                    retVal = "Z";
                    break;
                default:
                    throw (new MedicationRenewalDbHelperException("Unknown denial reason encountered."));
            }
            return retVal;
        }
        /// <summary>
        /// A pass-through to Utility.GetRefillDenialDescription; the attribute points new callers
        /// there.
        /// </summary>
        [Obsolete("Use Erx.SureScripts.Utility.GetRefillDenialDescription")]
        public static string Convert_DenialEnumToDenialDescription(enumSureScriptsDenyReason denial)
        {
            return Utility.GetRefillDenialDescription(denial);
        }
        /// <summary>
        /// Shows the denial form pre-filled with the current reason, as its code, and the note, and
        /// on OK writes the user's choice back through the ref parameters. Cancel returns false and
        /// leaves both unchanged. Line breaks in the note are removed with no replacement.
        /// </summary>
        public bool ShowDenialResponseForm(string RequestID, ref enumSureScriptsDenyReason reason, ref string notes)
        {
            frmRefillRequestResponse form = new frmRefillRequestResponse(true);
            ListViewItem data = CreateResponseFormData(RequestID);
            UnmatchedRefillRequest p_Details = (UnmatchedRefillRequest)data.Tag;
            // Converting the reason to a code here means an unlisted reason throws before the form
            // opens.
            p_Details.ResponseData.DenialReasonCode = Convert_DenialEnumToDenialCode(reason);
            p_Details.ResponseData.NoteToPharmacy = notes;
            form.RequestData = data;
            if (form.ShowDialog() != DialogResult.OK)
            {
                return false;
            }

            // The code chosen in the form must be one Convert_DenialCodeToDenialEnum knows, or
            // this throws.
            reason = Convert_DenialCodeToDenialEnum(p_Details.ResponseData.DenialReasonCode);
            notes = p_Details.ResponseData.NoteToPharmacy.Replace("\r\n", "");
            return true;
        }
        /// <summary>
        /// Shows the approval form pre-filled with quantity and note and, on OK, returns the user's
        /// values; line breaks in the note become single spaces, so "a\r\nb" becomes "a b".
        /// </summary>
        public bool ShowApprovalResponseForm(string RequestID, ref string quantity, ref string notes)
        {
            frmRefillRequestResponse form = new frmRefillRequestResponse(false);
            ListViewItem data = CreateResponseFormData(RequestID);
            UnmatchedRefillRequest p_Details = (UnmatchedRefillRequest)data.Tag;
            p_Details.ResponseData.RefillsGranted = quantity;
            p_Details.ResponseData.NoteToPharmacy = notes;
            form.RequestData = data;
            if (form.ShowDialog() != DialogResult.OK)
            {
                return false;
            }
            quantity = p_Details.ResponseData.RefillsGranted;

            notes = p_Details.ResponseData.NoteToPharmacy.Replace("\r\n", " ");
            return true;
        }


        /// <summary>
        /// Runs the drug interaction validation for medData against the given person's chart and
        /// returns the result of ValidateInteraction directly. The environment descriptor carries
        /// the helper's practice, enterprise, location, provider and user, the person, an eRx
        /// caller id and whether the chart is enterprise-wide.
        /// </summary>
        public bool RenewDrugInteractionCheck(MedicationData medData, String csPersonID)
        {
            bool retVal = false;
            EnvironmentDescriptor dix_edes = new EnvironmentDescriptor();
            dix_edes.PracticeId = this.PracticeId;
            dix_edes.EnterpriseId = this.EnterpriseId;
            dix_edes.LocationId = this.LocationId;
            dix_edes.ProviderId = this.ProviderId;
            dix_edes.UserId = this.UserId.ToString();
            dix_edes.PersonId = csPersonID;
            dix_edes.CallerId = DrugInteractionProblem.eCallerID.MedicationEscrip;
            dix_edes.IsEnterpriseChart = m_MedDbHelper.GetEnterpriseChart(this.EnterpriseId, csPersonID);

            // The current patient is loaded only for a non-null person id; with null the
            // descriptor carries no patient.
            if (csPersonID != null)
            {
                PatientLoader loader = new PatientLoader();
                if (loader != null)
                {
                    dix_edes.CurrentPatient = loader.GetByPersonID(csPersonID, this.PracticeId);
                }
            }


            // Passing the descriptor as dynamic makes the MedicationDataBO and DrugIneractionImpl
            // constructor overloads resolve at run time.
            dynamic EnviroDesc = dix_edes;
            MedicationDataBO data = new MedicationDataBO(EnviroDesc);
            // The interaction preferences come from the same environment, so they match the
            // practice and user being checked.
            DrugInteractionPreference dix_pref = data.GetDIXPreference();


            IDrugInteraction DIX = new DrugIneractionImpl(EnviroDesc);


            retVal = DIX.ValidateInteraction(medData, null, dix_pref, true, false, true, null);

            return retVal;
        }

        /// <summary>
        /// Asks ng_ss_get_refill_med_id which chart medication the refill's NDC refers to, for the
        /// helper's PersonId in the given practice, and returns true only for a 36-character id
        /// whose renewal limit is not set. csMedID keeps whatever the procedure returned even when
        /// the result is false. With bHandleException, errors go to Utility.CatchHandler and give
        /// false; without it they are rethrown.
        /// </summary>
        private bool GetRenewMedID(String csNDC, String csPracticeID, ref String csMedID, bool bHandleException = true)
        {
            // Cleared first so a failure before the procedure runs leaves an empty id instead of a
            // previous value.
            csMedID = "";
            bool bReturn = false;

            DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance);
            try
            {
                // Result code and message are declared as output parameters, but only the
                // medication id is read afterwards.
                SmartParam param_retval = new SmartParam("po_result_code", DBCommand.DbDataTypes.eINT32, System.Data.ParameterDirection.Output);
                SmartParam param_msg = new SmartParam("po_result_message", DBCommand.DbDataTypes.eCHAR, System.Data.ParameterDirection.Output);
                SmartParam param_med_id = new SmartParam("po_medication_id", DBCommand.DbDataTypes.eCHAR, System.Data.ParameterDirection.Output);

                client.ExecuteStoredProcedure("ng_ss_get_refill_med_id", param_retval, param_msg, param_med_id,
                    new SmartParam("pi_person_id", PersonId),
                    new SmartParam("pi_ndc_id", csNDC),
                    new SmartParam("pi_practice_id", csPracticeID));

                csMedID = ((NGValue)param_med_id.Value).GetString();
                if (csMedID.Length == 36)
                {
                    IMedicationData m_Medication = new MedicationDataBO();
                    // A medication with a renewal limit set cannot be renewed here, so a full id
                    // still gives false.
                    bReturn = !m_Medication.IsRenewalLimitSet(csMedID);
                }
            }
            catch(Exception ex)
            {
                if (bHandleException)
                {
                    GalraNo.Erx.Utility.CatchHandler(ex, "GetRenewMedID()");
                }
                else
                {
                    throw;
                }
            }
            finally
            {
                // The client is disposed in finally because it is not in a using block; the
                // rethrow path also passes through here.
                if (client != null)
                {
                    client.Dispose();
                }
            }
            return bReturn;
        }

        /// <summary>
        /// Creates the renewed chart medication through ng_renew_patient_med and succeeds when the
        /// procedure hands back a 36-character new id in csMedID. It passes DURAuditID only if that
        /// id exists in dur_audit. The procedure may create an encounter and returns the one it
        /// used, which goes into the send audit; the caller's enc_id is unchanged because the
        /// parameter is by value. On success the send is audited and a renew audit is written from
        /// the reloaded chart row; any failure throws.
        /// </summary>
        private bool RenewMed(ref String csOldMedId, ref String csMedID, String csTo, String csToID, ref String csQuantity, String enc_id, Guid DURAuditID, String ResponseHeaderID, String RequestedAmount, String SupervisingProviderId, String SIG, Guid CustomDosageOrderID, String poeostrid, out MedicationData MedData, String substitutions, String unitcode, String meddesc, String medconceptid)
        {
            bool bRetVal = false;

            // Cleared first so the id is empty if the procedure fails or throws.
            csMedID = "";

            DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance);
            try
            {
                // Counts rows with this audit id; AUDIT_ID is bound as a parameter, not
                // concatenated.
                string sql = "SELECT COUNT(*) AS row_count FROM dur_audit WHERE audit_id = AUDIT_ID";
                bool bDURIDExists = false;

                using (SmartDataTable sdt = new SmartDataTable(sql, client, new SmartParam("AUDIT_ID", DURAuditID.ToString())))
                {
                    if (sdt.Count > 0 && ((NGValue)(sdt[0]["row_count"])).GetInt32Safe() > 0)
                    {
                        bDURIDExists = true;
                    }
                }
                // The DUR audit id is passed only when the lookup above finds a matching audit
                // row; otherwise the procedure gets an empty id.
                string sDURAudId = bDURIDExists ? DURAuditID.ToString() : "";

                int detail_count = 0;
                String odbc_return_msg = "";
                Guid new_med_id = Guid.Empty;
                String Original_Enc_ID = enc_id;
                
                

                ServerDateTime currentTime = new ServerDateTime();

                // Result code and message are InputOutput starting at 0 and empty, the new
                // medication id is output only, and the encounter id goes in and may come back
                // changed.
                SmartParam param_retval = new SmartParam("po_result_code", detail_count, System.Data.ParameterDirection.InputOutput);
                SmartParam param_msg = new SmartParam("po_result_message", odbc_return_msg, System.Data.ParameterDirection.InputOutput);
                SmartParam param_med_id = new SmartParam("po_new_med_id", new_med_id.ToString(), System.Data.ParameterDirection.Output);
                SmartParam param_enc_id = new SmartParam("pio_enc_id", Original_Enc_ID, System.Data.ParameterDirection.InputOutput);

                // With a substitutions value the call adds dispense-as-written and generic-ok
                // flags: "Y" in any case sends N and Y, anything else sends Y and N. With no value
                // those two parameters are left out of the call.
                if (!string.IsNullOrEmpty(substitutions))
                {
                    string strDispenseAsWritten = string.Empty;
                    string strGenericOk = string.Empty;
                    if (substitutions.ToUpper() == "Y")
                    {
                        strDispenseAsWritten = "N";
                        strGenericOk = "Y";
                    }
                    else
                    {
                        strDispenseAsWritten = "Y";
                        strGenericOk = "N";
                    }

                    // pi_can_create_encounter 'Y' lets the procedure create an encounter,
                    // pi_samples 'N' with empty sample fields sends no sample data, and
                    // pi_rx_refill receives csQuantity, which the callers have already reduced by
                    // one.
                    client.ExecuteStoredProcedure("ng_renew_patient_med", param_retval, param_msg, param_enc_id,
                                                                            new SmartParam("pi_can_create_encounter", 'Y'),
                                                                            param_med_id,
                                                                            new SmartParam("pi_old_med_id", csOldMedId),
                                                                            new SmartParam("pi_provider_id", ProviderId),
                                                                               new SmartParam("pi_user_id", UserId),
                                                                            new SmartParam("pi_dur_audit_id", sDURAudId),
                                                                            new SmartParam("pi_rx_refill", csQuantity, System.Data.ParameterDirection.Input),
                                                                            new SmartParam("pi_modify_timestamp_tz", currentTime.ReferenceId),//server time
                                                                                new SmartParam("pi_rx_quantity", RequestedAmount),//requested amount
                                                                            new SmartParam("pi_supervising_provider_id", SupervisingProviderId),
                                                                            new SmartParam("pi_source_product", "EHR"),
                                                                            new SmartParam("pi_custom_dosage_id", CustomDosageOrderID.ToString()),
                                                                              new SmartParam("pi_poeostr_id", poeostrid),
                                                                            new SmartParam("pi_sig_desc", SIG),
                                                                            new SmartParam("pi_dispensed_as_wrtn", strDispenseAsWritten),
                                                                            new SmartParam("pi_generic_ok", strGenericOk),
                                                                            new SmartParam("pi_rx_unit_code", unitcode),
                                                                            new SmartParam("pi_medication_name", meddesc),
                                                                            new SmartParam("pi_med_id", medconceptid),
                                                                            new SmartParam("pi_samples", 'N'),
                                                                            new SmartParam("pi_sample_exp_date", ""),
                                                                            new SmartParam("pi_sample_lot", "")

                    );
                }
                else
                {
                    client.ExecuteStoredProcedure("ng_renew_patient_med", param_retval, param_msg, param_enc_id,
                                                                           new SmartParam("pi_can_create_encounter", 'Y'),
                                                                           param_med_id,
                                                                           new SmartParam("pi_old_med_id", csOldMedId),
                                                                           new SmartParam("pi_provider_id", ProviderId),
                                                                              new SmartParam("pi_user_id", UserId),
                                                                           new SmartParam("pi_dur_audit_id", sDURAudId),
                                                                           new SmartParam("pi_rx_refill", csQuantity, System.Data.ParameterDirection.Input),
                                                                           new SmartParam("pi_modify_timestamp_tz", currentTime.ReferenceId),//server time
                                                                               new SmartParam("pi_rx_quantity", RequestedAmount),//requested amount
                                                                           new SmartParam("pi_supervising_provider_id", SupervisingProviderId),
                                                                           new SmartParam("pi_source_product", "EHR"),
                                                                           new SmartParam("pi_custom_dosage_id", CustomDosageOrderID.ToString()),
                                                                                new SmartParam("pi_poeostr_id", poeostrid),
                                                                           new SmartParam("pi_sig_desc", SIG),
                                                                           new SmartParam("pi_rx_unit_code", unitcode),
                                                                           new SmartParam("pi_medication_name", meddesc),
                                                                           new SmartParam("pi_med_id", medconceptid),
                                                                           new SmartParam("pi_samples", 'N'),
                                                                            new SmartParam("pi_sample_exp_date", ""),
                                                                            new SmartParam("pi_sample_lot", "")
                   );
                }
                // The encounter the procedure used and the new medication id are read back; only a
                // 36-character id counts as success.
                enc_id = param_enc_id.Value.ToString();
                csMedID = param_med_id.Value.ToString();
                bRetVal = csMedID.Length == 36;

            }
            catch (Exception ex)
            {
                // Database errors are wrapped with their message, so callers see a helper
                // exception instead of the raw one.
                throw (new MedicationRenewalDbHelperException("Unable to renew medication.\r\nError:\r\n" + ex.Message));
            }
            finally
            {
                if (client != null)
                {
                    client.Dispose();
                }
            }


            // MedData is always assigned; when the renewal failed it is an empty MedicationData.
            MedData = new MedicationData();
            if (bRetVal)
            {
                try
                {

                    Guid DUR_val1 = Guid.NewGuid();
                    Guid DUR_val2 = Guid.NewGuid();

                    MedicationDbHelper medHelper = new MedicationDbHelper();
                    MedData.EncId = enc_id;
                    MedData.Id = new Guid(csMedID);
                    // The send audit records the pharmacy (csToID, csTo), a newly generated guid
                    // as DUR value and the response header id shared with the outgoing response.
                    medHelper.AuditSentMedication(MedData, csToID, csTo, DUR_val2.ToString(), ResponseHeaderID, UserId.ToString());

                    PatientMedicationLoader loader = new PatientMedicationLoader();
                    // The new chart row is reloaded by its id so the advanced audit records what
                    // the database actually stored.
                    PatientMedication med = loader.GetByUniqID(csMedID);
                    MedicationData med_data = med.CreateMedicationData();
                    CreateAdvancedAuditRenew(med_data);

                }
                catch (Exception ex)
                {
                    throw (new MedicationRenewalDbHelperException("Unable to perform updates.\r\nError:\r\n" + ex.Message));
                }

            }
            return bRetVal;
        }
        /// <summary>
        /// Returns the id of a valid encounter for the person at the server's current time,
        /// creating one with the helper's enterprise, practice, provider, location and user when
        /// GetValidEncounter finds none. An empty id after both attempts throws.
        /// </summary>
        public String GetTodaysEncounterId(String personID)
        {
            GetValidEncObj values = new GetValidEncObj(string.Empty, string.Empty, GetServerTime(), EnterpriseId, PracticeId, personID, ProviderId, LocationId, UserId.ToString(), "EHR");
            
            EncounterDbHelper dbhelper = new EncounterDbHelper();
            if (!dbhelper.GetValidEncounter(ref values))
            {
                dbhelper.CreateEncounter(ref values);
            }
            if (values.sEncID == String.Empty)
            {
                throw (new MedicationRenewalDbHelperException("Failed to find or create a valid encounter for today."));
            }
            return values.sEncID;
        }

        /// <summary>
        /// Reads the database server's clock through getdate() on sys_info; when the query returns
        /// no row the local machine time is used instead.
        /// </summary>
        private DateTime GetServerTime()
        {
            DateTime retVal = DateTime.Now;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                const string SQL = "SELECT getdate() as server_time FROM sys_info;";
                using (SmartDataTable sdt = new SmartDataTable(SQL, client))
                {
                    if (sdt.Count > 0)
                    {
                        retVal = ((NGValue)(sdt[0]["server_time"])).GetDateTime();
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Same as the full overload with bSendApprovalResponseOnly false, so approvals renew the
        /// chart medication.
        /// </summary>
        public void RefillMultiple(bool CompleteTask, params ResponseInfo[] responses)
        {
            RefillMultiple(CompleteTask, false, responses);
        }

        /// <summary>
        /// Processes each response not yet processed. It first finds today's encounter for PersonId
        /// and counts renewal emails already on it; per response it settles the supervising
        /// provider, dispatches by Status and CustomResponse, and after success writes a patient
        /// email and stamps the request. Exceptions are shown with OK/Cancel: OK moves to the next
        /// response, Cancel stops the batch. A status other than approved or denied does nothing.
        /// </summary>
        public void RefillMultiple(bool CompleteTask, bool bSendApprovalResponseOnly, params ResponseInfo[] responses)
        {
            string enc_id = "";
            int total_processed = 0;


            int encMedRenewalCount = 0;
            // With PersonId equal to the Guid.Empty string no encounter is fetched and the email
            // counter stays 0.
            if (PersonId != Guid.Empty.ToString())
            {
                if (enc_id == string.Empty)
                {
                    enc_id = GetTodaysEncounterId(PersonId);
                }
                // Existing renewal emails on the encounter seed the counter: with 2 already saved,
                // this batch's emails are numbered 3, 4 and so on through ++encMedRenewalCount.
                encMedRenewalCount = GetEncMedRenewalCount(enc_id);
            }

            for (int i = 0; i < responses.GetLength(0); i++)
            {
                ResponseInfo info = responses[i];
                // Responses already processed are skipped, so passing the same array again does
                // not send a response twice.
                if (!info.Processed)
                {
                    // GetSupervisingProvider also replaces m_Erx, so it must run before any
                    // processing method; if no supervisor can be settled the response is skipped
                    // with a message.
                    if (!GetSupervisingProvider(info))
                    {
                        MessageBox.Show("Refill cannot be processed without supervising physician information.", "GalraNo", MessageBoxButtons.OK);
                        continue;
                    }
                    try
                    {
                        if (info.Status == enumPrescriptionStatus.Approved && !info.CustomResponse)
                        {
                            // ApprovedRefills must parse as an integer; otherwise int.Parse throws
                            // and the catch below asks whether to continue.
                            if (RefillApprove_Processing(ref info, int.Parse(info.ApprovedRefills), ref enc_id, CompleteTask, bSendApprovalResponseOnly))
                            {
                                info.Processed = true;
                                total_processed++;
                            }
                        }
                        else if (info.Status == enumPrescriptionStatus.Approved && info.CustomResponse)
                        {
                            // custom response approval
                            string quantity = info.ApprovedRefills;
                            // Null quantity and notes become empty strings; both empty is what
                            // makes RefillApproveOther_Processing open the approval form.
                            if (quantity == null)
                            {
                                quantity = "";
                            }
                            string notes = info.NotesToPharmacy;
                            if (notes == null)
                            {
                                notes = "";
                            }
                            if (RefillApproveOther_Processing(ref info, quantity, notes, ref enc_id, CompleteTask, bSendApprovalResponseOnly))
                            {
                                info.Processed = true;
                                total_processed++;
                            }
                        }
                        else if (info.Status == enumPrescriptionStatus.Denied && !info.CustomResponse)
                        {
                            //default denial response
                            RefillDeny_Processing(ref info, info.DenyReason, CompleteTask);
                            // The coded denial throws on any failure, so reaching this line means
                            // it was sent.
                            info.Processed = true;
                            total_processed++;
                        }
                        else if (info.Status == enumPrescriptionStatus.Denied && info.CustomResponse)
                        {
                            string notes = info.NotesToPharmacy;
                            if (notes == null)
                            {
                                notes = "";
                            }
                            if (RefillDenyOther_Processing(ref info, info.DenyReason, notes, CompleteTask))
                            {
                                info.Processed = true;
                                total_processed++;
                            }
                        }

                        // Only a response processed in this pass writes a patient email.
                        if (info.Processed)
                        {
                            // Without a patient, the email id stays the Guid.Empty string, and
                            // that is the value the request row records.
                            Guid email_guid = Guid.Empty;
                            string EmailGuidID = email_guid.ToString();
                            string person_id = PersonId;

                            if (person_id != Guid.Empty.ToString())
                            {
                                if (enc_id == string.Empty)
                                {
                                    enc_id = GetTodaysEncounterId(PersonId);
                                }
                                //FP 1976 - Pass EncMedRenewalCount as an incrementer for every Email saved, updating patient_email and patient_email_folder tables

                                ReportInfo r_info = new ReportInfo(EnterpriseId, PracticeId, PersonId, enc_id, UserId, info.ProviderId);
                                // The email records whether the request was approved, the refill
                                // count, the deny reason and the note, numbered with the
                                // pre-incremented renewal counter.
                                EmailGuidID = r_info.CreatePatientEmail(info.RequestID, (info.Status == enumPrescriptionStatus.Approved), info.ApprovedRefills, info.DenyReason, info.NotesToPharmacy, ++encMedRenewalCount);
                            }
                            for (int j = 0; j < responses.GetLength(0); j++)
                            {
                                ResponseInfo info2 = responses[i];
                                if (info2.Processed)
                                {
                                    // MarkRefillComplete writes A or D and the email id onto the
                                    // request row.
                                    MarkRefillComplete(info2.RequestID, info2.Status, EmailGuidID);
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        string question = "Error encountered while processing medication renewal.\r\n\r\nError:\r\n" + ex.Message;
                        // OK continues with the next response; any other answer stops the
                        // remaining ones.
                        if (MessageBox.Show(question, "GalraNo", MessageBoxButtons.OKCancel) != DialogResult.OK)
                        {
                            break;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Prepares a fresh m_Erx for one response and settles its supervising provider. With no
        /// supervisor id for the helper's provider in this practice, supervision is not required
        /// and true is returned. A valid, accepted supervisor is used directly; otherwise the user
        /// is warned and asked to pick one in a supervisor-only provider search, and declining,
        /// cancelling or an OK with no results gives false. Exceptions are rethrown as a helper
        /// exception carrying the original.
        /// </summary>
        private bool GetSupervisingProvider(ResponseInfo info)
        {


            try
            {
                // A new instance per response discards any approval, denial or ids set for the
                // previous one.
                m_Erx = new SureScriptsNewRx(enumEnrollmentType.RETAIL, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
                bool bRequiresSupervisor = false;
                string SupervisorId = string.Empty;

                ProviderDbHelper providerHelper = new ProviderDbHelper();
                SupervisorId = providerHelper.GetSupervisorId(ProviderId, PracticeId);
                // Any non-empty supervisor id, even one that is not a valid guid, means
                // supervision is required.
                bRequiresSupervisor = (!string.IsNullOrEmpty(SupervisorId) ? true : false);

                m_Erx.RequireSupervisor = bRequiresSupervisor;
                m_Erx.EnterpriseID = this.EnterpriseId;
                m_Erx.PracticeID = this.PracticeId;

                if (bRequiresSupervisor)
                {
                    string msg1 = "To send medication Electronically Prescribing Provider requires supervision. \n"
                                    + "Default Supervising Provider is not valid. \n"
                                    + "Please select a Supervising Physician.";

                    string msg2 = "To send medication Electronically Prescribing Provider requires supervision. \n"
                                    + "Default Supervising Provider is not set. \n"
                                    + "Please select a Supervising Physician.";

                    // check the supervising provider id, if exists.
                    bool valid = false;
                    // An id passing IsValidGuid(false) is checked against the practice; only a
                    // valid supervisor is used without asking the user.
                    if (SupervisorId.IsValidGuid(false))
                    {
                        valid = providerHelper.IsSupervisorValid(SupervisorId, this.PracticeId);
                        if (valid)
                        {
                            m_Erx.SupervisingProviderID = SupervisorId;
                        }
                        else
                        {
                            if (MessageBox.Show(msg1, "GalraNo", MessageBoxButtons.OKCancel) == DialogResult.OK)
                            {

                                GalraNo.Dialogs.SelectProviderForm selectForm = new GalraNo.Dialogs.SelectProviderForm(this.EnterpriseId, this.PracticeId, false, GalraNo.Dialogs.SelectProviderForm.enumSearchMode.SupervisorOnly);
                                selectForm.MultiSelect = false;
                                // Only OK and Cancel are handled: OK with results sets the
                                // supervisor, Cancel returns false, and any other dialog result
                                // leaves the supervisor unset and ends in true.
                                DialogResult selectResult = selectForm.ShowDialog();
                                if (selectResult == DialogResult.OK)
                                {
                                    if (selectForm.SearchResults != null)
                                    {
                                        // Multi-select is off, so the first search result is the
                                        // single chosen provider.
                                        GalraNo.Dialogs.SearchResult selectedProvider = selectForm.SearchResults[0];
                                        m_Erx.SupervisingProviderID = selectedProvider.ID;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (selectResult == System.Windows.Forms.DialogResult.Cancel)
                                {
                                    return false;
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                    }
                    else
                    {
                        string csGuid = SupervisorId;
                        // An id failing the guid test is split in two: the Guid.Empty string gets
                        // the not-valid message and any other text the not-set message, and both
                        // lead to the same provider search.
                        if (csGuid == System.Guid.Empty.ToString())
                        {
                            if (MessageBox.Show(msg1, "GalraNo", MessageBoxButtons.OKCancel) == DialogResult.OK)
                            {
                                GalraNo.Dialogs.SelectProviderForm selectForm = new GalraNo.Dialogs.SelectProviderForm(this.EnterpriseId, this.PracticeId, false, GalraNo.Dialogs.SelectProviderForm.enumSearchMode.SupervisorOnly);
                                selectForm.MultiSelect = false;
                                DialogResult selectResult = selectForm.ShowDialog();
                                if (selectResult == DialogResult.OK)
                                {
                                    if (selectForm.SearchResults != null)
                                    {
                                        GalraNo.Dialogs.SearchResult selectedProvider = selectForm.SearchResults[0];
                                        m_Erx.SupervisingProviderID = selectedProvider.ID;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (selectResult == System.Windows.Forms.DialogResult.Cancel)
                                {
                                    return false;
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                        else
                        {
                            if (MessageBox.Show(msg2, "GalraNo", MessageBoxButtons.OKCancel) == DialogResult.OK)
                            {

                                GalraNo.Dialogs.SelectProviderForm selectForm = new GalraNo.Dialogs.SelectProviderForm(this.EnterpriseId, this.PracticeId, false, GalraNo.Dialogs.SelectProviderForm.enumSearchMode.SupervisorOnly);
                                selectForm.MultiSelect = false;
                                DialogResult selectResult = selectForm.ShowDialog();
                                if (selectResult == DialogResult.OK)
                                {
                                    if (selectForm.SearchResults != null)
                                    {
                                        GalraNo.Dialogs.SearchResult selectedProvider = selectForm.SearchResults[0];
                                        m_Erx.SupervisingProviderID = selectedProvider.ID;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (selectResult == System.Windows.Forms.DialogResult.Cancel)
                                {
                                    return false;
                                }
                            }
                            else
                            {
                                return false;
                            }

                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                throw (new MedicationRenewalDbHelperException("Failed to get Supervising Provider Information.", ex));
            }
        }

        /// <summary>
        /// Builds a ResponseInfo for one request from rx_refill_request: medication name, sig,
        /// quantity, start date from written_date, provider, NDC, days supply, substitutions, unit
        /// code and a controlled-substance flag. With no row only the request id is set; with
        /// several rows the last one wins.
        /// </summary>
        private ResponseInfo GetResponseInfoByRequestID(string requestId)
        {
            ResponseInfo info = new ResponseInfo(requestId);

            var sql = "SELECT request_med, sig, requested_amount, days_supply, ndc_id, " +
                     "req_refill_qty, last_fill_date, notes, workflow_task_id, dea_class, " +
                     "requesting_ncpdp_id, rx_request_name, written_date, provider_id, " +
                     "days_supply, requested_med_substitutions,requested_unit_code FROM " +
                     "rx_refill_request r  WHERE request_id = param_request_id";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                var parameters = new List<SmartParam>();

                parameters.Add(new SmartParam ("param_request_id", requestId));
                using (SmartDataTable sdt = new SmartDataTable(sql, client, parameters.ToArray()))
                {
                    for (int i = 0; i < sdt.Count; i++)
                    {
                        info.SearchedMedName = ((NGValue)(sdt[i]["request_med"])).GetString();
                        info.Sig = ((NGValue)(sdt[i]["sig"])).GetString();
                        info.Quantity = ((NGValue)(sdt[i]["requested_amount"])).GetString();
                        string inputDate = ((NGValue)(sdt[i]["written_date"])).GetString();
                        // written_date goes through BaseDbHelper.ConvertMedDate and is shown in
                        // the current culture's short date format; an empty value stays empty.
                        info.StartDate = string.IsNullOrEmpty(inputDate) ? string.Empty : BaseDbHelper.ConvertMedDate(inputDate).ToShortDateString();
                        info.ProviderId = ((NGValue)(sdt[i]["provider_id"])).GetString();
                        string dea = ((NGValue)(sdt[i]["dea_class"])).GetString();
                        info.Ndc = ((NGValue)(sdt[i]["ndc_id"])).GetString();
                        info.DaysSupply = ((NGValue)(sdt[i]["days_supply"])).GetString();
                        info.Substitutions = ((NGValue)(sdt[i]["requested_med_substitutions"])).GetString();
                        info.UnitCode = ((NGValue)(sdt[i]["requested_unit_code"])).GetString();
                        // A DEA class that is not an integer counts as 0; any class above 0 marks
                        // a controlled substance, which is passed to SubmitRefillResponse and
                        // decides whether a failed send is written to the ePCS log.
                        int deaNumber = 0;
                        if (!Int32.TryParse(dea, out deaNumber))
                        {
                            deaNumber = 0;
                        }

                        info.IsControlledSubstance = deaNumber > 0;
                    }
                }
            }
            return info;
        }

        /// <summary>
        /// Records the outcome on the request row: refill_response A for approved or D for denied,
        /// response_id set to the email id, plus modifier and timestamp. Any other status returns
        /// without touching the database; anything but exactly one matching row throws.
        /// </summary>
        private void MarkRefillComplete(String RequestID, enumPrescriptionStatus status, String email_id)
        {
            char refill_Response = 'x';
            switch (status)
            {
                case enumPrescriptionStatus.Approved:
                    refill_Response = 'A';
                    break;
                case enumPrescriptionStatus.Denied:
                    refill_Response = 'D';
                    break;
                default:
                    return;
            }

            string sql = @"SELECT * FROM rx_refill_request WHERE request_id = requestid";

            DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance);
            try
            {
                using (SmartDataTable sdt = new SmartDataTable(sql, client, new SmartParam("requestid", RequestID)))
                {
                    if (sdt.Count != 1)
                    {
                        throw (new MedicationRenewalDbHelperException("Exactly one refill request was not found.\r\nRequestID="
                            + RequestID + "\r\nCount=" + sdt.Count.ToString()));
                    }

                    sdt[0]["refill_response"] = new SmartValue(refill_Response);
                    sdt[0]["response_id"] = new SmartValue(email_id);
                    sdt[0]["modified_by"] = new SmartValue(UserId);
                    sdt[0]["modify_timestamp"] = SmartValue.GetDate();
                    // Update writes the changed columns of the selected row back to the table.
                    sdt.Update();
                }
            }
            finally
            {
                // The client is disposed in finally because it is not in a using block, so it is
                // released even when the row count check throws.
                if (client != null)
                {
                    client.Dispose();
                }
            }
        }
        /// <summary>
        /// Writes a MedicationRenewed chart audit event when UseNgAudit allows it: the patient's
        /// name, the medication id and brand, and one data trail per patient_medication column
        /// taken from MedData. Failures are shown to the user and never thrown, so an audit error
        /// does not undo a renewal already saved.
        /// </summary>
        private void CreateAdvancedAuditRenew(MedicationData MedData)
        {
            try
            {
                if (UseNgAudit())
                {

                    System.Diagnostics.Trace.WriteLine("NG Audit: MedicationRenewed");
                    PatientLoader loader = new PatientLoader();
                    // The patient is loaded by the medication's own person and practice, not the
                    // helper's.
                    Patient patient = loader.GetByPersonID(MedData.PersonId, MedData.PracticeId);
                    string strPatientName = patient.FirstName + " " + patient.LastName;

                    // Each trail names the table and column and carries the medication's value;
                    // diagnoses that are null are recorded as empty strings.
                    GalraNo.Contract.Audit.Common.DataTrail[] trails = {
                                              new DataTrail("patient_mekdication","uniq_id", "", MedData.Id.ToString(), ""),
                                              new DataTrail("patient_mekdication","renew_parent_id", "", MedData.RenewParentId, ""),
                                              new DataTrail("patient_medication","medid", "", MedData.MedId, ""),
                                              new DataTrail("patient_medication","enc_id", "", MedData.EncId, ""),
                                              new DataTrail("patient_medication","ndc_id", "", MedData.NdcId, ""),
                                              new DataTrail("patient_medication","gcn_seqno", "", MedData.GCN_SeqNo.ToString(), ""),
                                              new DataTrail("patient_medication","medication_name", "", MedData.SearchedMedDescription, ""),
                                              new DataTrail("patient_medication","original_rx_ndc", "", MedData.OriginalRxNdc, ""),
                                              new DataTrail("patient_medication","rx_units", "", MedData.PrescribeData.Units, ""),
                                              new DataTrail("patient_medication","rx_comment", "", MedData.PrescribeData.RxComment, ""),
                                              new DataTrail("patient_medication","rx_special_instruction", "", MedData.PrescribeData.RxSpecialInstruction, ""),
                                              new DataTrail("patient_medication","generic_ok_ind", "", MedData.PrescribeData.GenericOkInd.ToString(), ""),
                                              new DataTrail("patient_medication","dispense_as_writtn_ind", "", MedData.PrescribeData.DispenseAsWritten.ToString(), ""),
                                              new DataTrail("patient_medication","reprndc_ind", "", MedData.PrescribeData.Reprndc.ToString(), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id", "", (MedData.Diagnosis1Info == null ? "" : MedData.Diagnosis1Info.ToString()), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id2", "", (MedData.Diagnosis2Info == null ? "" : MedData.Diagnosis2Info.ToString()), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id3", "", (MedData.Diagnosis3Info == null ? "" : MedData.Diagnosis3Info.ToString()), ""),
                                              new DataTrail("patient_medication","dur_audit_id", "", MedData.DurAuditId, ""),
                                              new DataTrail("patient_medication","send_audit_id", "", MedData.SendAuditId, ""),
                                              new DataTrail("patient_medication","last_audit_type", "", MedData.LastAuditType, ""),
                                              new DataTrail("patient_medication","prn_ind", "", MedData.PrescribeData.PrnInd.ToString(), ""),
                                              new DataTrail("patient_medication","prn_reason", "", MedData.PrescribeData.PrnReason, ""),
                                              new DataTrail("patient_medication","prescribed_else_ind", "", MedData.PrescribeData.PrescribedElseInd.ToString(), ""),
                                              new DataTrail("patient_medication","prescribed_else_location", "", MedData.PrescribeData.PrescribedElseInd.ToString(), ""),
                                              new DataTrail("patient_medication","samples_ind", "", MedData.PrescribeData.SamplesInd.ToString(), ""),
                                              new DataTrail("patient_medication","lot_number", "", MedData.PrescribeData.LotNumber, ""),
                                              new DataTrail("patient_medication","expiration_date", "", MedData.PrescribeData.ExpirationDate, ""),
                                              new DataTrail("patient_medication","prior_auth_ind", "", MedData.PrescribeData.PriorAuthInd.ToString(), ""),
                                              new DataTrail("patient_medication","prior_auth_id", "", MedData.PrescribeData.PriorAuthId, ""),
                                              new DataTrail("patient_medication","prior_auth_date", "", MedData.PrescribeData.PriorAuthDate, ""),
                                              new DataTrail("patient_medication","refill_limit", "", MedData.PrescribeData.LimitRefillsInd.ToString(), ""),
                                              new DataTrail("patient_medication","org_refills", "", MedData.OrgRefills, ""),
                                              new DataTrail("patient_medication","date_last_refilled", "", MedData.DateLastRefilled, ""),
                                              new DataTrail("patient_medication","refills_left", "", MedData.RefillsRemaining, ""),
                                              new DataTrail("patient_medication","formu_status", "", MedData.FormuStatus.ToString(), ""), 
                                              new DataTrail("patient_medication","formulary_id", "", MedData.FormularyId, ""),
                                              new DataTrail("patient_medication","Formu_Override_code", "", MedData.FormuOverrideCode, ""),
                                              new DataTrail("patient_medication","Formu_Override_text", "", MedData.FormuOverrideText, ""),
                                              new DataTrail("patient_medication","pbm_id", "", MedData.PBM_Id, ""),
                                              new DataTrail("patient_medication","formu_data", "", MedData.PrescribeData.FormularyDetailData, ""),
                                              new DataTrail("patient_medication","formu_summ_data", "", MedData.PrescribeData.FormularySummaryData, "")
                                          };

                    // new Guid(MedData.PersonId) throws for a malformed person id, and the catch
                    // below turns that into a message.
                    GalraNo.Audit.Client.AuditLog.ChartSummary.MedicationRenewed(
                        new Guid(MedData.PersonId),
                        MedData.Id,
                        strPatientName,
                        MedData.BrandName,
                        trails);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error: Failed to log chart access audit event: 'MedicationRenewed'\n\n" + ex.Message, "GalraNo Audit");
            }
        }
        /// <summary>
        /// Same as CreateAdvancedAuditRenew, but logs a MedicationAdded event for a medication
        /// added from an unmatched request.
        /// </summary>
        private void CreateAdvancedAuditAdd(MedicationData MedData)
        {
            try
            {
                if (UseNgAudit())
                {

                    System.Diagnostics.Trace.WriteLine("NG Audit: MedicationAdded");
                    PatientLoader loader = new PatientLoader();
                    Patient patient = loader.GetByPersonID(MedData.PersonId, MedData.PracticeId);
                    string strPatientName = patient.FirstName + " " + patient.LastName;

                    GalraNo.Contract.Audit.Common.DataTrail[] trails = {
                                              new DataTrail("patient_medication","uniq_id", "", MedData.Id.ToString(), ""),
                                              new DataTrail("patient_medication","renew_parent_id", "", MedData.RenewParentId, ""),
                                              new DataTrail("patient_medication","medid", "", MedData.MedId, ""),
                                              new DataTrail("patient_medication","enc_id", "", MedData.EncId, ""),
                                              new DataTrail("patient_medication","ndc_id", "", MedData.NdcId, ""),
                                              new DataTrail("patient_medication","gcn_seqno", "", MedData.GCN_SeqNo.ToString(), ""),
                                              new DataTrail("patient_medication","medication_name", "", MedData.SearchedMedDescription, ""),
                                              new DataTrail("patient_medication","original_rx_ndc", "", MedData.OriginalRxNdc, ""),
                                              new DataTrail("patient_medication","rx_units", "", MedData.PrescribeData.Units, ""),
                                              new DataTrail("patient_medication","rx_comment", "", MedData.PrescribeData.RxComment, ""),
                                              new DataTrail("patient_medication","rx_special_instruction", "", MedData.PrescribeData.RxSpecialInstruction, ""),
                                              new DataTrail("patient_medication","generic_ok_ind", "", MedData.PrescribeData.GenericOkInd.ToString(), ""),
                                              new DataTrail("patient_medication","dispense_as_writtn_ind", "", MedData.PrescribeData.DispenseAsWritten.ToString(), ""),
                                              new DataTrail("patient_medication","reprndc_ind", "", MedData.PrescribeData.Reprndc.ToString(), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id", "", (MedData.Diagnosis1Info == null ? "" : MedData.Diagnosis1Info.ToString()), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id2", "", (MedData.Diagnosis2Info == null ? "" : MedData.Diagnosis2Info.ToString()), ""),
                                              new DataTrail("patient_medication","diagnosis_code_id3", "", (MedData.Diagnosis3Info == null ? "" : MedData.Diagnosis3Info.ToString()), ""),
                                              new DataTrail("patient_medication","dur_audit_id", "", MedData.DurAuditId, ""),
                                              new DataTrail("patient_medication","send_audit_id", "", MedData.SendAuditId, ""),
                                              new DataTrail("patient_medication","last_audit_type", "", MedData.LastAuditType, ""),
                                              new DataTrail("patient_medication","prn_ind", "", MedData.PrescribeData.PrnInd.ToString(), ""),
                                              new DataTrail("patient_medication","prn_reason", "", MedData.PrescribeData.PrnReason, ""),                                              
                                              new DataTrail("patient_medication","prescribed_else_ind", "", MedData.PrescribeData.PrescribedElseInd.ToString(), ""),
                                              new DataTrail("patient_medication","prescribed_else_location", "", MedData.PrescribeData.PrescribedElseInd.ToString(), ""),
                                              new DataTrail("patient_medication","samples_ind", "", MedData.PrescribeData.SamplesInd.ToString(), ""),
                                              new DataTrail("patient_medication","lot_number", "", MedData.PrescribeData.LotNumber, ""),
                                              new DataTrail("patient_medication","expiration_date", "", MedData.PrescribeData.ExpirationDate, ""),
                                              new DataTrail("patient_medication","prior_auth_ind", "", MedData.PrescribeData.PriorAuthInd.ToString(), ""),
                                              new DataTrail("patient_medication","prior_auth_id", "", MedData.PrescribeData.PriorAuthId, ""),
                                              new DataTrail("patient_medication","prior_auth_date", "", MedData.PrescribeData.PriorAuthDate, ""),
                                              new DataTrail("patient_medication","refill_limit", "", MedData.PrescribeData.LimitRefillsInd.ToString(), ""),
                                              new DataTrail("patient_medication","org_refills", "", MedData.OrgRefills, ""),
                                              new DataTrail("patient_medication","date_last_refilled", "", MedData.DateLastRefilled, ""),
                                              new DataTrail("patient_medication","refills_left", "", MedData.RefillsRemaining, ""),
                                              new DataTrail("patient_medication","formu_status", "", MedData.FormuStatus.ToString(), ""),
                                              new DataTrail("patient_medication","formulary_id", "", MedData.FormularyId, ""),
                                              new DataTrail("patient_medication","Formu_Override_code", "", MedData.FormuOverrideCode, ""),
                                              new DataTrail("patient_medication","Formu_Override_text", "", MedData.FormuOverrideText, ""),
                                              new DataTrail("patient_medication","pbm_id", "", MedData.PBM_Id, ""),
                                              new DataTrail("patient_medication","formu_data", "", MedData.PrescribeData.FormularyDetailData, ""),
                                              new DataTrail("patient_medication","formu_summ_data", "", MedData.PrescribeData.FormularySummaryData, "")
                                          };

                    GalraNo.Audit.Client.AuditLog.ChartSummary.MedicationAdded(
                        new Guid(MedData.PersonId),
                        MedData.Id,
                        strPatientName,
                        MedData.BrandName,
                        trails);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error: Failed to log chart access audit event: 'MedicationAdded'\n\n" + ex.Message, "GalraNo Audit");
            }
        }

        /// <summary>
        /// Shows the summary form for one response with the current Patient and
        /// OriginatingPharmacy; authentication is requested only when bDisplayAuthentication is
        /// set, and denied responses also get the denial description. Only OK lets the caller
        /// continue.
        /// </summary>
        private bool DisplayRefillSummary(ResponseInfo info, bool bDisplayAuthentication)
        {
            RefillResponseAuthenticationForm form = new RefillResponseAuthenticationForm();
            form.RxMed = info;
            form.Patient = Patient;
            form.OriginatingPharmacy = OriginatingPharmacy;
            form.UserId = UserId;
            form.DisplayAuthentication = bDisplayAuthentication;
            form.RefillStatus = info.Status;
            if (info.Status == enumPrescriptionStatus.Denied)
            {
                form.RefillStatusDesc = Utility.GetRefillDenialDescription(info.DenyReason);
            }
            DialogResult res = form.ShowDialog();
            return (res == DialogResult.OK);
        }


        /// <summary>
        /// True only when the id names a chart medication (not empty, not the Guid.Empty string)
        /// that is no longer active.
        /// </summary>
        private bool IsInactiveMedPatChart(string csMedicationID)
        {
            bool bRetVal = false;

            if (!string.IsNullOrEmpty(csMedicationID))
            {
                if (csMedicationID != Guid.Empty.ToString())
                {
                    PatientMedicationLoader loader = new PatientMedicationLoader();
                    PatientMedication med = loader.GetByUniqID(csMedicationID);
                    if (!med.IsMedicationActive)
                    {
                        bRetVal = true;
                    }
                }
            }
            return bRetVal;
        }

        /// <summary>
        /// Compares the pharmacy's request with the chart medication being renewed and, when
        /// anything differs, shows the differences and lets the user cancel. Each difference is
        /// stored as request value|chart value under a field label. Returns false only when that
        /// form is cancelled; an empty or Guid.Empty id skips the check.
        /// </summary>
        private bool CheckDifferencePatChart(ResponseInfo info, string csMedicationID)
        {

            bool bReturn = true;
            if (!string.IsNullOrEmpty(csMedicationID))
            {
                if (csMedicationID != Guid.Empty.ToString())
                {
                    bool bIsInconsistent = false;
                    PatientMedicationLoader loader = new PatientMedicationLoader();
                    PatientMedication med = loader.GetByUniqID(csMedicationID);

                    Dictionary<string, string> RefillDiffData = new Dictionary<string, string>();

                    // Dispense-as-written and substitutions are opposites: chart DAW "Y" with
                    // request substitutions "Y" shows Yes|No, and chart "N" with request "N" shows
                    // No|Yes. Any other pair, including an empty request value, is not a
                    // difference.
                    if (med.DispenseAsWritten == "Y" && info.Substitutions == "Y")
                    {
                        bIsInconsistent = true;
                        RefillDiffData.Add("Substitutions Allowed", "Yes|No");
                    }
                    else if (med.DispenseAsWritten == "N" && info.Substitutions == "N")
                    {
                        bIsInconsistent = true;
                        RefillDiffData.Add("Substitutions Allowed", "No|Yes");
                    }

                    // Different names alone are not enough: the request name must resolve to a
                    // different GCN or, for a dispense-as-written chart medication, to a different
                    // brand.
                    if (info.SearchedMedName.Trim().ToLower() != med.SearchedMedicationName.Trim().ToLower())
                    {
                        string ndc_id = string.Empty;
                        string brand_name = string.Empty;
                        GalraNo.Erx.Data.MedParse p = new GalraNo.Erx.Data.MedParse();
                        System.Data.DataSet result = p.FindMed(info.SearchedMedName,null); 
                        // Only a single unambiguous match gives an NDC and brand; zero or several
                        // matches leave csGCN at "0", which differs from any non-zero chart GCN.
                        if (result.Tables[0].Rows.Count == 1)
                        {
                            ndc_id = result.Tables[0].Rows[0]["ndc_id"].ToString();
                            brand_name = result.Tables[0].Rows[0]["brand_name"].ToString();
                        }

                        int patMedGcn = med.GCN_SeqNo;
                        string csGCN = "0";
                        if (!string.IsNullOrEmpty(ndc_id))
                        {
                            csGCN = m_MedDbHelper.GetMedGcnSeqNo(ndc_id);
                        }
                        if (patMedGcn.ToString() != csGCN)
                        {
                            bIsInconsistent = true;
                            RefillDiffData.Add("Medication Name", info.SearchedMedName + "|" + med.SearchedMedicationName);
                        }
                        else
                        {
                            if (med.DispenseAsWritten == "Y")
                            {
                                string csBrandName = string.Empty;
                                csBrandName = m_MedDbHelper.GetBrandNameFromNdcId(med.NDC_ID);
                                // Brand names are compared case-insensitively; an unresolved
                                // request name gives an empty brand, which differs from any
                                // non-empty chart brand.
                                if (brand_name.ToLower() != csBrandName.ToLower())
                                {
                                    bIsInconsistent = true;
                                    RefillDiffData.Add("Medication Name", info.SearchedMedName + "|" + med.SearchedMedicationName);
                                }
                            }
                        }

                    }

                    // Sig is compared case-insensitively but quantity as exact text, so "30" and
                    // "30.0" count as different.
                    if (med.SigDescription.ToLower() != info.Sig.ToLower())
                    {
                        bIsInconsistent = true;
                        RefillDiffData.Add("SIG", info.Sig + "|" + med.SigDescription);
                    }

                    if (med.RXQuantity != info.Quantity)
                    {
                        bIsInconsistent = true;
                        RefillDiffData.Add("Quantity", info.Quantity + "|" + med.RXQuantity);
                    }

                    if (bIsInconsistent)
                    {
                        MedRefillDiffForm missmatc_form = new MedRefillDiffForm();
                        missmatc_form.Text = "Refill Response - Consistency Warning for Medication : " + info.SearchedMedName;
                        missmatc_form.RefillDiffData = RefillDiffData;

                        // Closing the form with Cancel stops the refill; any other result
                        // continues.
                        if (missmatc_form.ShowDialog() == DialogResult.Cancel)
                        {
                            bReturn = false;
                        }
                    }
                }
            }
            return bReturn;

        }


        /// <summary>
        /// Applies state DEA regulations: medId is parsed as an integer and used as the key for the
        /// regulation lookup. A state DEA level accepted by IsValidStateDeaId replaces deaId, and
        /// DisableErx makes the method return false. A non-numeric id or no regulation record
        /// leaves deaId unchanged and returns true.
        /// </summary>
        private bool CheckStateDeaOverrides(string medId, ref Int32 deaId)
        {
            int medGcn = 0;
            if (Int32.TryParse(medId, out medGcn))
            {
                IMedMaint_StateDeaRegsModel regModel = MedStateDeaRegulationsDbHelper.Instance.GetMedStateDeaRegulations(medGcn);
                if (regModel != null)
                {
                    if (BaseDbHelper.IsValidStateDeaId(regModel.StateDeaId, deaId))
                    {
                        deaId = regModel.StateDeaId;
                    }
                    if (regModel.DisableErx == true)
                    {
                        return false;
                    }
                }
            }
            return true;
        }
        private Int32 GetEncMedRenewalCount(string enc_id)
        {
            int iRetval = 0;
            
            // LIKE with a trailing % matches descriptions that begin with 'Medication Renewal
            // Request', so the count includes every earlier renewal email on the encounter.
            string sql = "SELECT count(*) as cnt from patient_email WHERE enc_id = param_encounter_id and email_desc LIKE 'Medication Renewal Request%'";

            var parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("param_encounter_id", enc_id));
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable sdt = new SmartDataTable(sql, client, parameters.ToArray()))
                    {
                        if (sdt.Count > 0)
                        {
                            iRetval = ((NGValue)(sdt[0]["cnt"])).GetInt32Safe();
                        }
                        else
                        {
                            iRetval = 0;
                        }
                    }
                }
            return iRetval;
        }

		#endregion
		/// <summary>
		/// Thrown for validation and database failures in this helper; the second constructor keeps
		/// the underlying exception as InnerException.
		/// </summary>
		public class MedicationRenewalDbHelperException : ApplicationException
        {
            public MedicationRenewalDbHelperException(string message) : base(message) { }
            public MedicationRenewalDbHelperException(string message, Exception inner) : base(message, inner) { }
        }
	}
}
