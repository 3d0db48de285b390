/*
 * Builds an electronic prescription message for one stored medication and submits it as a cancel
 * request. SendErxCancel drives the whole sequence. FetchPrescriptionData loads the prescription
 * and fills the patient, prescriber and, when required, supervisor parts, using
 * FetchSupervisorInfo for the supervisor. SetPharmacyData adds the destination pharmacy, and
 * SetDrugData adds drug, diagnosis, directions, refill and type data, calling GetQuantityQualifier
 * for the "MO" pharmacy model. Each step writes into the same message object passed between them.
 * Problems are shown to the user in message boxes and reported as false return values.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.ERx;

namespace GalraNo.EMR.BusinessLogic.Medication
{
    /// <summary>
    /// Holds no state of its own; every method works only on the message object and data passed in,
    /// plus fresh database helpers it creates.
    /// </summary>
    public class ErxManager : BaseManager
    {
        /// <summary>
        /// Returns false without building anything else when the prescription row cannot be loaded.
        /// Pharmacy and drug failures only show a message, and the method still goes on to submit.
        /// The result is whatever SubmitERxCancel returns.
        /// </summary>
        public bool SendErxCancel(
            MedicationData medData, bool isStatIndChecked, string sEnterpriseId, 
            string sPracticeId, string sUserId, PharmacyData pdSelectedDestinationPharmacy,
            bool bInternalPharmacy, bool bSubstituteGenericForBrandMeds, bool bErxMedicationWithoutPRN)
        {
            string sPharmacyModel = pdSelectedDestinationPharmacy.PharmacyModel;
            SureScriptsNewRx _newRx = new SureScriptsNewRx(Erx.Enrollment.enumEnrollmentType.Enrollee, enumMessageSchema.Med);

            PrescriptionInfo _rxInfo;
            // Must run before the drug and transaction steps, because it fills _rxInfo, which
            // later supplies the SPI, NPI, provider id and supply indicator.
            if (!FetchPrescriptionData(_newRx, medData.Id.ToString(), medData.IsControlledSubstance, out _rxInfo, 
                sEnterpriseId, sPracticeId, sUserId, sPharmacyModel, bInternalPharmacy))
            {
                MessageBox.Show(String.Format("Unable to locate prescription data for script {0}", medData.Id));
                return false;
            }

            string sNcpdpid = pdSelectedDestinationPharmacy.NCPDPID;
            // The prescriber SPI number is what gets passed as the second argument of
            // SetTransactionData further down.
            string _supervisorID = _rxInfo.SPI_nbr;

            // Add Prescriber IDs
            _newRx.AddPrescriberID(_rxInfo.SPI_nbr, enumSureScriptsIDType.SPI);
            // The provider id is converted with ToSSGuid before being sent as the DoctorDB
            // identifier.
            _newRx.AddPrescriberID(GalraNo.Erx.Utility.ToSSGuid(_rxInfo.Provider_id), enumSureScriptsIDType.DoctorDB);
            _newRx.AddPrescriberID(_rxInfo.NPI, enumSureScriptsIDType.NPI);

            // Pharmacy data 
            if (!SetPharmacyData(_newRx, pdSelectedDestinationPharmacy))
            {
                MessageBox.Show(String.Format("Unable to fetch Pharmacy data"));
            }

            // Set drug data
            if (!SetDrugData(_newRx, _rxInfo, medData, isStatIndChecked, sPharmacyModel, bInternalPharmacy, 
                bSubstituteGenericForBrandMeds, bErxMedicationWithoutPRN))
            {
                MessageBox.Show(String.Format("Unable to set medication data"));
            }
            _newRx.SetPrescriptionID(medData.Id.ToString());
            _newRx.SetPrescriptionOrderNumber(medData.Id.ToString());

            // Now set transaction data
            _newRx.SetTransactionData(sNcpdpid, _supervisorID, GalraNo.Erx.Utility.NewSSGuidD(), string.Empty, false);
            _newRx.SetIDs(sEnterpriseId, sPracticeId, sUserId);

            // Only this call submits anything; all the earlier calls just fill in the message.
            return _newRx.SubmitERxCancel();
        }

        /// <summary>
        /// Adds drug identity, coded value, diagnoses, directions, optional effective date,
        /// refills, drug type and order number to _newRx. It also changes the passed
        /// MedicationData: Refills may be set to "0" and NdcId may be replaced by a generic NDC.
        /// The return value reflects the diagnosis step and the last three chained steps.
        /// </summary>
        public bool SetDrugData(SureScriptsNewRx _newRx, PrescriptionInfo _rxInfo, MedicationData md, bool bStatIndChecked, 
            string sPharmacyModel, bool bInternalPharmacy, bool bSubstituteGenericForBrandMeds, 
            bool bErxMedicationWithoutPRN)
        {
            bool bRes;
            // Set when a generic-related name is sent, which switches AddDrug to the longer form
            // that carries dose, unit and generic name.
            bool bSubstitutionUsed = false;  

            string description = md.PrescribeData.RxSpecialInstruction;

            // Joins the special instruction and the coupon note with a single space. For example,
            // "Take daily" and "Coupon A" become "Take daily Coupon A". An empty instruction gives
            // just "Coupon A".
            if (!string.IsNullOrEmpty(md.ECouponNote))
            {
                var sb = new StringBuilder();
                sb.Append(md.PrescribeData.RxSpecialInstruction);
                if (md.PrescribeData.RxSpecialInstruction.Length > 0)
                {
                    sb.Append(" ");
                }
                sb.Append(md.ECouponNote);
                description = sb.ToString(); 
            }

            if (bInternalPharmacy)
            {
                // STAT marking applies only to internal pharmacies. "" becomes "STAT:", "abc"
                // becomes "STAT:abc", and "stat: now" stays unchanged because the first five
                // characters are compared in upper case.
                if (bStatIndChecked)
                {
                    if (description.Length == 0)
                    {
                        description = "STAT:";
                    }
                    else if (description.Length < 5 || description.Substring(0, 5).ToUpper() != "STAT:")
                    {
                        description = "STAT:" + description;
                    }
                }
            }

            string medName = md.SearchedMedName;

            //default the refills number to zero if we don't have it
            if (md.PrescribeData.Refills == null || md.PrescribeData.Refills == string.Empty)
                md.PrescribeData.Refills = "0";

            MedicationDbHelper mdh = new MedicationDbHelper();

            // default when erx enabled
            string _medUnitCode = md.PrescribeData.RxUnitCode;
            string _medUnitDesc = md.PrescribeData.Form;

            // When generic was selected but the generic has no dispensable NDC, the name is looked
            // up from the original MedId and the substitution form of AddDrug is still used.
            if (md.PrescribeData.SelectedGenericInd)
            {
                string GenericMedId = mdh.GetGenericMedIDFromMedID(md.MedId);
                if (!mdh.IsDispensableNDCForMedExists(GenericMedId))
                {
                    medName = mdh.GetMedNameFromMedId(md.MedId);
                    bSubstitutionUsed = true;
                }
            }
            else if (bSubstituteGenericForBrandMeds && (md.PrescribeData.DispenseAsWritten != true))
            {
                // if brand to substitute for generic, search for a substitution first
                string GenericMedId = mdh.GetGenericMedIDFromMedID(md.MedId);
                if (mdh.IsDispensableNDCForMedExists(GenericMedId))
                {
                    medName = md.GenericName;
                    bSubstitutionUsed = true;
                    md.NdcId = mdh.GetNDCIDFromMedID(GenericMedId, md.GCN_SeqNo.ToString());
                }
            }

            if (md.PrescribeData.Refills == null || md.PrescribeData.Refills == string.Empty)
                md.PrescribeData.Refills = "0"; 

            // For mail order we cannot send an empty Quantity Qualifier
            string quantityQualifier = sPharmacyModel == "MO" ? GetQuantityQualifier(md.PrescribeData) : md.PrescribeData.RxUnitCode;
            
            // send potentially substituted information as well as state dea number
            if (bSubstitutionUsed)
            {
                bRes = _newRx.AddDrug(md.NdcId, medName, md.PrescribeData.Dose, _medUnitCode, quantityQualifier,
                    md.GenericName, _medUnitDesc, Convert.ToDouble(md.PrescribeData.Quantity).ToString(), 
                    !(sPharmacyModel == "MO") && _rxInfo.IsSupplyInd, md.DeaId);
            }
            else
            {
                // Without substitution, the dose, generic name and unit description are sent as
                // empty strings.
                bRes = _newRx.AddDrug(md.NdcId, medName, string.Empty, _medUnitCode, quantityQualifier,
                    string.Empty, string.Empty, Convert.ToDouble(md.PrescribeData.Quantity).ToString(), 
                    !(sPharmacyModel == "MO") && _rxInfo.IsSupplyInd, md.DeaId);
            }

            string rxNormCode = string.Empty, rxNormQualifier = String.Empty;

            // The lookup fills both strings by reference from the final NdcId. If no match is
            // found, they stay empty and are still added.
            mdh.GetRxNormCode(md.NdcId, ref rxNormCode, ref rxNormQualifier);
            _newRx.AddDrugCodedValue(rxNormCode, rxNormQualifier);

            // go add dx's now
            List<GalraNo.EMR.Data.Diagnosis.IDiagnosisData> diags = new List<GalraNo.EMR.Data.Diagnosis.IDiagnosisData>();
            // Only non-null diagnoses are kept, in order 1, 2, 3. That gives a list of zero to
            // three entries, which is passed even when it is empty.
            if (md.Diagnosis1Info != null)
                diags.Add(md.Diagnosis1Info);
            if (md.Diagnosis2Info != null)
                diags.Add(md.Diagnosis2Info);
            if (md.Diagnosis3Info != null)
                diags.Add(md.Diagnosis3Info);

            // This assignment replaces the AddDrug result, so only the diagnosis outcome feeds the
            // refill step below.
            bRes = _newRx.AddDiagnoses(diags);

            // Formats the creation timestamp as an eight-digit year, month, day string without
            // separators. It is used only on the internal-pharmacy path.
            string strEffDate = string.Format("{0:yyyyMMdd}", md.CreateTimestamp);

            if (bInternalPharmacy)
            {
                // Internal pharmacies receive the sig codes when any exist, and the sig
                // description otherwise. The duration is formatted with the invariant culture so
                // its decimal separator does not depend on the machine settings.
                _newRx.AddDrugData(md.PrescribeData.SigCodes.Length > 0 ? md.PrescribeData.SigCodes : md.PrescribeData.SigDesc,
                !md.PrescribeData.DispenseAsWritten, (strEffDate.Length > 0) ? strEffDate : md.CreateTimestamp.ToShortDateString(),
                md.DateLastRefilled, md.PrescribeData.Duration.ToString(System.Globalization.CultureInfo.InvariantCulture), description);
            }
            else
            {
                string PRN = string.Empty;

                // With PrnInd and the reason "pain", this gives "as needed for pain". With PrnInd
                // and no reason, it gives "as needed". With a reason but no PrnInd, it gives "for
                // pain".
                if (md.PrescribeData.PrnInd)
                    PRN = string.Format("as needed{0}", (md.PrescribeData.PrnReason != string.Empty) ? " for " + md.PrescribeData.PrnReason : "");
                else if (md.PrescribeData.PrnReason != string.Empty)
                    PRN = string.Format("for {0}", md.PrescribeData.PrnReason);

                // External pharmacies receive the sig description in preference to the codes,
                // followed by a space and the PRN text when there is any.
                string plainText = string.Format("{0}{1}",
                   (md.PrescribeData.SigDesc.Length > 0) ? md.PrescribeData.SigDesc : md.PrescribeData.SigCodes,
                   (PRN != string.Empty) ? " " + PRN : "");

                // When the setting is on and the combined text is over 140 characters, the PRN
                // part is dropped and only the sig text is sent.
                if (bErxMedicationWithoutPRN && plainText.Length > 140)
                {
                    plainText = string.Format("{0}",
                        (md.PrescribeData.SigDesc.Length > 0) ? md.PrescribeData.SigDesc : md.PrescribeData.SigCodes);
                }
                _newRx.AddDrugData(plainText, !md.PrescribeData.DispenseAsWritten, md.CreateTimestamp.ToShortDateString(), 
                    md.DateLastRefilled, md.PrescribeData.Duration.ToString(System.Globalization.CultureInfo.InvariantCulture), description);
            }

            // The effective date is added only when DeaId is exactly "2". It is built from
            // PrescribeData.StartDate through ConvertMedDate.
            if (md.DeaId == "2")
            {
                // EffectiveDate is effective date from Erx 10.6 spec
                // DEA class code should only be '2'
                DateTime startDate = BaseDbHelper.ConvertMedDate(md.PrescribeData.StartDate); 
                _newRx.AddEffectiveDateToNewRx(startDate);
            }

            // now add refill info
            if (bRes)
                bRes = _newRx.AddDrugRefill(md.PrescribeData.Refills, enumSureScriptRefillType.PrescribedNumberOfRefills);

            // drug type always "N"
            if (bRes)
                bRes = _newRx.SetDrugType(enumSureScriptsMedType.N);


            // now set prescriptionordernumber
            if (bRes)
                bRes = _newRx.SetPrescriptionOrderNumber(md.Id.ToString());

            // Refill, drug type and order number run as a chain: each step runs only if the
            // previous one succeeded, so a false result skips the remaining steps.
            return bRes;
        }

        /// <summary>
        /// Most qualifier values we are currently using are not legitimate values according to
        /// NCPDP Script. This is fine for internal pharmacy but not Mail Order and Specialty pharmacy.
        /// </summary>
        private string GetQuantityQualifier(PrescriptionData prescData)
        {
            // set default
            string qualifier = string.Empty;

            // Looks up the code whose description matches prescData.Units and keeps the first row
            // read.
            if (prescData != null)
            {
                string sqlCmd = "SELECT " +
                            "quantity_qualifier_code " +
                          "FROM " +
                            "fdb_ncpdp_qq_mstr " +
                          "WHERE " +
                            "quantity_qualifier_desc = @desc ";

                // The client and reader are both disposed by the using blocks before the fallback
                // check below runs.
                using (DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (SmartDataReader dr = new SmartDataReader(sqlCmd, dbClient,
                                new SmartParam("@desc", prescData.Units)))
                    {
                        if (dr.Read())
                        {
                            qualifier = ((NGValue)dr["quantity_qualifier_code"]).GetString();
                        }
                    }
                }

                // if no qualifier code found, we use this.
                if (string.IsNullOrEmpty(qualifier))
                {
                    // A missing or empty code becomes "00", so mail-order messages never carry an
                    // empty qualifier.
                    qualifier = "00";
                }
            }
            else
            {
                // A null argument is treated as an error and thrown instead of returning the
                // default.
                throw new Exception("prescData parameter is NULL");
            }

            return qualifier;
        }

        /// <summary>
        /// Copies address, phone, fax, store name, NCPDP ID and pharmacy ID into the message on
        /// every call. It adds the NPI only when the pharmacy has one, and it returns true
        /// unconditionally.
        /// </summary>
        public bool SetPharmacyData(SureScriptsNewRx _newRx, PharmacyData pdSelectedDestinationPharmacy)
        {
            _newRx.AddPharmacyAddress(pdSelectedDestinationPharmacy.AddressLine1, pdSelectedDestinationPharmacy.AddressLine2,
                pdSelectedDestinationPharmacy.City, pdSelectedDestinationPharmacy.State, pdSelectedDestinationPharmacy.Zip);

            _newRx.AddPharmacyContactNumber(pdSelectedDestinationPharmacy.Phone, enumSureScriptsCNType.Telephone);
            _newRx.AddPharmacyContactNumber(pdSelectedDestinationPharmacy.Fax, enumSureScriptsCNType.Fax);

            _newRx.AddPharmacyStoreName(pdSelectedDestinationPharmacy.PharmacyName);
            _newRx.AddPharmacyID(pdSelectedDestinationPharmacy.NCPDPID, enumSureScriptsIDType.NCPDPID);

            _newRx.AddPharmacyID(pdSelectedDestinationPharmacy.PharmacyID, enumSureScriptsIDType.PharmacyId);

            if (!String.IsNullOrEmpty(pdSelectedDestinationPharmacy.NPI))
            {
                _newRx.AddPharmacyID(pdSelectedDestinationPharmacy.NPI, enumSureScriptsIDType.NPI);
            }

            return true;
        }

        /// <summary>
        /// Loads the prescription and adds patient, prescriber and supervisor data to the message
        /// </summary>
        public bool FetchPrescriptionData(SureScriptsNewRx _newRx, string RxId, bool ControlledSubstance,
            out PrescriptionInfo _rxInfo, string sEnterpriseId, string sPracticeId, string sUserId, string sPharmacyModel, bool bInternalPharmacy)
        {
            // Stays false when no row is found for RxId, which makes the caller give up without
            // adding anything else.
            bool isSuccess = false;

            //initialize our med helper
            MedicationDbHelper _mdh = new MedicationDbHelper();

            //get the rx info
            _rxInfo = _mdh.GetRxInfo(RxId);

            // A null _rxInfo skips all message building; the out parameter is then null.
            if (_rxInfo != null)
            {
                _newRx.AddPatientAddress(_rxInfo.Address_line_1, _rxInfo.Address_line_2, _rxInfo.City, _rxInfo.State, _rxInfo.Zip);

                //add all patient numbers to the message
                foreach (Erx.Data.ContactNumber cn in _rxInfo.PatientContactNumbers)
                    _newRx.AddPatientContactNumber(cn.Number, cn.Type);

                _newRx.AddPatientEmail(_rxInfo.Pat_Email, enumSureScriptsEMType.DR);

                //only add this for non-mailorder
                if (sPharmacyModel != "MO")
                    _newRx.AddPatientID(_rxInfo.PersonId , enumSureScriptsIDType.MedicareUnspecified);

                //only add this for internal pharmacy
                if (bInternalPharmacy)
                {
                    // SSN and medical record number are sent only to internal pharmacies.
                    _newRx.AddPatientID(_rxInfo.SSNNbr, enumSureScriptsIDType.SSN);
                    _newRx.AddPatientID(_rxInfo.MedicalRecordNbr, enumSureScriptsIDType.MedicalRecordNumber);
                }

                _newRx.AddPatientName(_rxInfo.Pat_last_name, _rxInfo.Pat_first_name, _rxInfo.Pat_middle_name, _rxInfo.Pat_suffix, _rxInfo.Pat_prefix);
                _newRx.SetPatientDOB(_rxInfo.Date_of_birth);

                // Gender is matched without regard to case. For example, "m" maps to Male, and any
                // value other than M or F maps to Unspecified.
                if (_rxInfo.Sex.ToUpper() == "M")
                    _newRx.SetPatientGender(enumSureScriptsGender.Male);
                else if (_rxInfo.Sex.ToUpper() == "F")
                    _newRx.SetPatientGender(enumSureScriptsGender.Female);
                else
                    _newRx.SetPatientGender(enumSureScriptsGender.Unspecified);

                _newRx.AddPrescriberAddress(_rxInfo.Clinic_addr_line_1, _rxInfo.Clinic_addr_line_2, _rxInfo.Clinic_city, _rxInfo.Clinic_state, _rxInfo.Clinic_zip);

                _newRx.AddPrescriberContactNumber(_rxInfo.Prov_phone, enumSureScriptsCNType.Pager);
                _newRx.AddPrescriberContactNumber(_rxInfo.Prov_fax, enumSureScriptsCNType.Fax);

                // clinic email address
                _newRx.AddPrescriberEmailAddress(_rxInfo.Provider_email, enumSureScriptsEMType.DR);

                // make sure the NPI number is added for the physician
                _newRx.AddClinicName(_rxInfo.Practice_name);
                _newRx.AddPrescriberID(_rxInfo.NPI, enumSureScriptsIDType.NPI);

                // 4.9.6 change
                if (GalraNo.Erx.Utility.CURRENT_SCHEMA_RETAIL_ROUTING == enumMessageSchema.RouteLarge)
                {
                    _newRx.AddPrescriberID(_rxInfo.Provider_dea_nbr, enumSureScriptsIDType.DEANumber);
                }
                else 
                {
                    // 10.6 render
                    string prescriberStateLicense = string.Empty;
                    // Builds the state licence by joining the description and number with no
                    // separator, so "MD" and "12345" become "MD12345". StateLicenseNumber is the
                    // fallback when either part is missing.
                    if (!string.IsNullOrEmpty(_rxInfo.other_lic_desc) && !string.IsNullOrEmpty(_rxInfo.other_lic_nbr))
                    {
                        prescriberStateLicense = (string.Format("{0}{1}", _rxInfo.other_lic_desc, _rxInfo.other_lic_nbr));
                    }
                    else if (!string.IsNullOrEmpty(_rxInfo.StateLicenseNumber))
                    {
                        prescriberStateLicense = _rxInfo.StateLicenseNumber;
                    }

                    // Controlled substances, or a blank licence, send the DEA number instead of
                    // the state certification number.
                    if ((ControlledSubstance == false) && (!string.IsNullOrWhiteSpace(prescriberStateLicense)))
                    {
                        _newRx.AddPrescriberID(prescriberStateLicense, enumSureScriptsIDType.StateIssuedCertificationNumber);
                    }
                    else
                    {
                        _newRx.AddPrescriberID(_rxInfo.Provider_dea_nbr, enumSureScriptsIDType.DEANumber);
                    }
                }

                ProviderDbHelper _pdbhSup = new ProviderDbHelper();

                // When the current user is not the prescriber ("Self"), the user's name is added
                // as prescriber agent. The user id must parse as an integer, or Convert.ToInt32
                // throws.
                if (_pdbhSup.GetUserProviderRelationship(sEnterpriseId, sPracticeId, Convert.ToInt32(sUserId), _rxInfo.Provider_id) != "Self")
                {

                    // if it isn't myself, change prescriber agent to a valid options for the surescripts implementation guide
                    UserDbHelper _udbh = new UserDbHelper();
                    GalraNo.EMR.Data.UserData _ddSystemUser = _udbh.GetSystemUser(sUserId);

                    _newRx.AddPrescriberAgentName(_ddSystemUser.LastName, _ddSystemUser.FirstName, _ddSystemUser.MiddleInitial, "", ""); 
                }

                _newRx.AddPrescriberName(_rxInfo.Provider_last_name, _rxInfo.Provider_first_name, _rxInfo.Provider_middle_name, _rxInfo.Provider_degree,
                    "");

                // add supervisor data
                if (_rxInfo.RequireSupervisor)
                {
                    // An empty supervisor id, or one equal to the all-zero GUID text, counts as no
                    // supervisor listed.
                    if (!String.IsNullOrEmpty(_rxInfo.SupervisorId) && _rxInfo.SupervisorId != Guid.Empty.ToString())
                    {
                        if (_pdbhSup.IsSupervisorValid(_rxInfo.SupervisorId, sPracticeId))
                        {
                            // A supervisor lookup failure aborts the whole fetch with false.
                            // FetchSupervisorInfo has already shown its own message by then.
                            if (!FetchSupervisorInfo(_newRx, _rxInfo.SupervisorId, ControlledSubstance, _pdbhSup, sEnterpriseId, sPracticeId, sPharmacyModel)) return false;
                        }
                        else
                        {
                            // The dialog offers only an OK button, so this branch returns false
                            // once the user dismisses it.
                            if (MessageBox.Show(string.Format("The 'Erx Supervising Physician Required' indicator is set but the listed supervising physician is not valid.{0}{0}Please return to the Additional Prescription Detail and select a valid supervising physician from the list.",
                                Environment.NewLine), "Erx Send: Supervising Prescriber Data Error", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                                MessageBoxDefaultButton.Button1) == DialogResult.OK)
                                return false;
                        }
                    }
                    else
                    {
                        if (MessageBox.Show(string.Format("The 'Erx Supervising Physician Required' indicator is set but the supervising physician is not listed.{0}{0}Please return to the Additional Prescription Detail and select a valid supervising physician from the list.",
                            Environment.NewLine), "Erx Send: Supervising Prescriber Error", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                            MessageBoxDefaultButton.Button1) == DialogResult.OK)
                            return false;
                    }
                }
                // Reached when no supervisor is required or the supervisor segments were added.
                isSuccess = true;
            }
            return isSuccess;
        }

        /// <summary>
        /// Returns true when the supervisor's data could be loaded and added. It returns false when
        /// neither lookup finds the provider, or when the "MO" model meets a supervisor without an
        /// NPI.
        /// </summary>
        private bool FetchSupervisorInfo(SureScriptsNewRx _newRx, string prescriberId, bool ControlledSubstance, 
            ProviderDbHelper providerDbHelper, string sEnterpriseId, string sPracticeId, string sPharmacyModel)
        {
            bool isSuccess = false;

            // Basic provider info is tried first; practice-level info is the fallback when it
            // returns null.
            ProviderData supervisingPrescriber = providerDbHelper.GetProviderBasicInfo(sEnterpriseId, sPracticeId, prescriberId);
            if (supervisingPrescriber != null)
            {
                _newRx.AddSupervisorAddress(supervisingPrescriber.AddressLine1, supervisingPrescriber.AddressLine2, 
                    supervisingPrescriber.City, supervisingPrescriber.State, supervisingPrescriber.Zip);

                _newRx.AddSupervisorContactNumber(supervisingPrescriber.Phone, enumSureScriptsCNType.Telephone);
                _newRx.AddSupervisorEmailAddress(supervisingPrescriber.EmailAddress, enumSureScriptsEMType.DR);
                _newRx.AddSupervisorID(supervisingPrescriber.NationalProviderId, enumSureScriptsIDType.NPI);

                // The supervisor DEA number is added only for controlled substances, while the NPI
                // is always added.
                if (ControlledSubstance)
                {
                    _newRx.AddSupervisorID(supervisingPrescriber.DeaNbr, enumSureScriptsIDType.DEANumber);
                }

                _newRx.AddSupervisorName(supervisingPrescriber.LastName, supervisingPrescriber.FirstName, supervisingPrescriber.MiddleName, "", "");

                if (!string.IsNullOrEmpty(supervisingPrescriber.StateLicenseNumber))
                {
                    _newRx.AddSupervisorID(supervisingPrescriber.StateLicenseNumber, enumSureScriptsIDType.StateIssuedCertificationNumber);
                }

                isSuccess = true;
            }
            else
            {
                supervisingPrescriber = providerDbHelper.GetProviderPracticeInfo(sEnterpriseId, sPracticeId, prescriberId);
                if (supervisingPrescriber != null)
                {
                    _newRx.AddSupervisorAddress(supervisingPrescriber.AddressLine1, supervisingPrescriber.AddressLine2, 
                        supervisingPrescriber.City, supervisingPrescriber.State, supervisingPrescriber.Zip);

                    _newRx.AddSupervisorContactNumber(supervisingPrescriber.Phone, enumSureScriptsCNType.Telephone);
                    _newRx.AddSupervisorEmailAddress(supervisingPrescriber.EmailAddress, enumSureScriptsEMType.DR);
                    _newRx.AddSupervisorID(supervisingPrescriber.NationalProviderId, enumSureScriptsIDType.NPI);

                    if (ControlledSubstance)
                    {
                        _newRx.AddSupervisorID(supervisingPrescriber.DeaNbr, enumSureScriptsIDType.DEANumber);
                    }

                    _newRx.AddSupervisorName(supervisingPrescriber.LastName, supervisingPrescriber.FirstName, supervisingPrescriber.MiddleName, "", "");
                    if (!string.IsNullOrEmpty(supervisingPrescriber.StateLicenseNumber))
                    {
                        _newRx.AddSupervisorID(supervisingPrescriber.StateLicenseNumber, enumSureScriptsIDType.StateIssuedCertificationNumber);
                    }
                    isSuccess = true;
                }
            } 

            // Both lookups returned null, so the user is told the supervisor data is missing.
            if ( supervisingPrescriber == null )
            {
                MessageBox.Show(string.Format("The 'Erx Supervising Physician Required' indicator is set but the information for the listed supervising provider cannot be retreived.{0}{0}", Environment.NewLine), "Erx Send: Supervising Prescriber Data Error", MessageBoxButtons.OK, 
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                isSuccess = false;
            }

            // This check runs after the supervisor segments are already in the message. It still
            // fails the fetch for "MO" when the NPI is empty, and shows the supervisor's name in
            // brackets when one is known.
            if ((supervisingPrescriber != null) && (sPharmacyModel == "MO") && String.IsNullOrEmpty(supervisingPrescriber.NationalProviderId))
            {
                string fullName = !string.IsNullOrEmpty(supervisingPrescriber.FullName) ? "[" + supervisingPrescriber.FullName + "] " : "";
                string msg = "The current supervisor " + fullName + " does not have an NPI which is required for mail-order services.\r\n";
                msg += "Please add a NPI in File Maintenance or select a non-Mail-Order Pharmacy.";
                MessageBox.Show(msg, "Send eRx");
                isSuccess = false;
            }
             
            return isSuccess;
        }
    }
}
