/*
 * Holds the display and status logic of the patient information bar. Static helpers turn patient
 * records, preferences and counts into short label strings such as the primary contact, age,
 * address, weight, guardian name and allergy, problem, diagnosis and medication counts. Instance
 * methods refresh the bar's state from PatientInfoDataAccess: the Update* methods load data into
 * m_ fields, and the GetDisplay* wrappers read those fields back to build text and tooltips.
 * UpdateTemplate drives the encounter status links, refreshing all of them or only those whose
 * source table appears in the given set. Most methods route exceptions to ExceptionHandler and
 * then return an empty string or leave the cached field as it was.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Windows.Forms;
using Infragistics.Shared.Serialization;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolbars;
using GalraNo.Core.ExceptionHandling;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.Epm.Components.App;
using GalraNo.Epm.Components.SignificantEvents;
using GalraNo.EMR.SignificantEvent;
using GalraNo.NextMD;

#pragma warning disable 1591

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Patient information bar used in New EMR
    /// </summary>
    public partial class PatientInfoBar : UserControl 
    {
        #region Static methods

        /// <summary>
        /// Builds labelled contact entries in the order given by the person's ContactSequence
        /// letters, or H, D, A, S, E, C when none is set. Each letter maps to one switch case, and
        /// empty values are skipped. Repeated letters add repeated entries. B, F, G and unknown
        /// letters add nothing. Phone numbers pass through Util.Misc.FormatPhoneNumber, while email
        /// is stored as is. If anything throws mid-loop, the entries collected so far are still
        /// returned.
        /// </summary>
        public static List<Tuple<string, string>> GetContactInfo(PersonData data)
        {
            var contactInfo = new List<Tuple<string, string>>();
            string contactSequence;
            //Ex.: B=Billing,F=Financially Responsible,G=Medical,H=Home,D=Work,A=Alternate,S=Secondary 
            contactSequence = (string.IsNullOrEmpty(data.ContactSequence)
                                   ? "HDASEC"
                                   : data.ContactSequence);
            try
            {
                foreach (char value in contactSequence)
                {
                    switch (value)
                    {
                        case 'B': //Billing
                            break; //No Follow
                        case 'F': //Financially Responsible
                            break; //No Follow
                        case 'G': //Medical
                            break; //No Follow
                        case 'H': //Home 
                            if (!string.IsNullOrEmpty(data.HomePhone))
                            {
                                var homePhone = Util.Misc.FormatPhoneNumber(data.HomePhone);
                                contactInfo.Add(Tuple.Create(ContactInfoHomePhone, homePhone));
                            }
                            break;
                        case 'D': //Work 
                            if (!string.IsNullOrEmpty(data.DayPhone))
                            {
                                var dayPhone = Util.Misc.FormatPhoneNumber(data.DayPhone);
                                contactInfo.Add(Tuple.Create(ContactInfoDayPhone, dayPhone));
                            }
                            break;
                        case 'A': //Alternate
                            if (!string.IsNullOrEmpty(data.AltPhone))
                            {
                                var altPhone = Util.Misc.FormatPhoneNumber(data.AltPhone);
                                contactInfo.Add(Tuple.Create(ContactInfoAltPhone, altPhone));
                            }
                            break;

                        case 'S': //Secondary
                            if (!string.IsNullOrEmpty(data.SecHomePhone))
                            {
                                var secHomePhone = Util.Misc.FormatPhoneNumber(data.SecHomePhone);
                                contactInfo.Add(Tuple.Create(ContactInfoSecHomePhone, secHomePhone));
                            }
                            break;

                        case 'E': //Email
                            if (!string.IsNullOrEmpty(data.EmailAddress))
                            {
                                contactInfo.Add(Tuple.Create(ContactInfoEmail, data.EmailAddress));
                            }
                            break;

                        case 'C': //Cell Phone
                            if (!string.IsNullOrEmpty(data.CellPhone))
                            {
                                var cellPhone = Util.Misc.FormatPhoneNumber(data.CellPhone);
                                contactInfo.Add(Tuple.Create(ContactInfoCellPhone, cellPhone));
                            }
                            break;

                        default:
                            break;
                    }

                }

            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }

            return contactInfo;
        }

        /// <summary>
        /// Formats only the first entry of the list built by GetContactInfo, so the sequence order
        /// decides which contact is primary. An email is shown bare. Any other value gets the first
        /// character of its label in parentheses after it.
        /// </summary>
        public static string GetPrimaryContact(List<Tuple<string, string>> contactInfo)
        {
            try
            {
                if (contactInfo == null || contactInfo.Count == 0)
                {
                    return string.Empty;
                }

                var primaryContact = contactInfo[0];
                if (primaryContact.Item1 == ContactInfoEmail)
                {
                    return primaryContact.Item2;
                }

                if (primaryContact.Item1.Length > 0)
                {
                    return string.Concat(primaryContact.Item2, " (", primaryContact.Item1[0].ToString(), ")");
                }

                return primaryContact.Item2;
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        /// <summary>
        /// Expresses age as whole years from 3 upward, and as total months plus leftover days below
        /// that. When today's day of month is before the birth day, one month is borrowed and days
        /// = GetDaysInMonth(birth year, birth month) - birth day + today's day; for example, birth
        /// day 28 in a 30-day month with today on day 3 gives 5 days.
        /// </summary>
        public static string GetDisplayAge(PersonData personData)
        {
            var dateOfBirthResult = BaseDbHelper.ConvertMedDate((personData).DateOfBirth);            
            var age = string.Empty;

            var now = DateTime.Now;
            var months = (12 * (now.Year - dateOfBirthResult.Year)) + (now.Month - dateOfBirthResult.Month);
            int days;
            if (now.Day < dateOfBirthResult.Day)
            {
                months--;
                days = GetDaysInMonth(dateOfBirthResult.Year, dateOfBirthResult.Month) - dateOfBirthResult.Day + now.Day;
            }
            else
            {
                days = now.Day - dateOfBirthResult.Day;
            }

            var years = months / 12;
            months = (months - (years*12));
            
            // Worked cases: 3 years 4 months gives "3 years". 3 years 0 months falls to the next
            // branch and gives "36 months". 2 years 2 months and 10 days gives "26 months 10
            // days".
            if (years >= 3 && months > 0)
            {
                age = string.Format("{0} years ", years);
            }
            else if (years <= 3 && years > 0)
            {
                if ((months > 0 && years <= 2) || (months == 0 && years <= 3)) // two year old - 3 months; three year old - 0 month
                {
                    age = string.Format("{0} months ", (years * 12) + months);
                }
            }
            else if (years >= 3)
            {
                age = string.Format("{0} years ", years);
            }
            else if (months > 0)
            {
                age = string.Format("{0} month{1} ", months, months == 1 ? string.Empty : "s");
            }

            // Days are appended only for children under 3 and only when more than one. A single
            // day is shown only at 0 years 0 months. An age of 0 months and 0 days yields an empty
            // string.
            if (days > 1 && years < 3)
            {
                age += days + " days";
            }
            else if (days == 1 && months == 0 && years == 0)
            {
                age = "1 day";
            }

            return age.TrimEnd();
        }

        public static string GetDisplayStreetAddress(PersonData data)
        {
            // Trim drops the joining space when either address line is empty.
            return (data.AddressLine1 + " " + data.AddressLine2).Trim();
        }

        public static string GetDisplayCityStateZip(PersonData data)
        {
            // Without a city the comma is omitted. Trim removes stray spaces when state or zip are
            // empty.
            return string.IsNullOrEmpty(data.City)
                       ? (data.State + " " + data.Zip).Trim()
                       : (data.City + ", " + data.State + " " + data.Zip).Trim();
        }

        /// <summary>
        /// Returns a string like "W Kg (V lb)" or "W lb (V Kg)". The stored value is used as-is in
        /// the preferred unit, and the converted value is printed with two decimals. Nothing is
        /// shown unless both last-recorded-weight universal preferences are non-empty and a patient
        /// weight is found.
        /// </summary>
        public static string GetDisplayWeight()
        {
            try
            {
                var lastWeightKg = PreferenceHelper.GetUniversalPreference<string>(string.Empty,
                                                                         UniversalPreferenceKey.LastRecordedWeightKG)
                                                   .Trim();
                var lastWeightLb = PreferenceHelper.GetUniversalPreference<string>(string.Empty,
                                                                         UniversalPreferenceKey.LastRecordedWeightLB)
                                                   .Trim();

                // Return empty string if any of the values are not available
                if (string.IsNullOrEmpty(lastWeightKg) || string.IsNullOrEmpty(lastWeightLb))
                {
                    return string.Empty;
                }

                
                var weightinKG = PatientInfoDataAccess.GetPatientWeight(GalraNo.EMR.Cache.CurrentEnv.person_id);

                // Return empty string if any of the values are not available
                if (string.IsNullOrEmpty(weightinKG))
                {
                    return string.Empty;
                }

                var weightinUnitsKG = string.Empty;
                var weightinUnitsLbs = string.Empty;
                var isSystemMetricPref = IsSystemMetric();
                if (isSystemMetricPref)
                {
                    weightinUnitsKG = weightinKG;
                    weightinUnitsLbs = string.Format("{0:F2}", (Convert.ToDouble(weightinKG) * CONVERT_TO_LB_FACTOR));
                }
                else
                {
                    weightinUnitsLbs = weightinKG;
                    weightinUnitsKG = string.Format("{0:F2}", (Convert.ToDouble(weightinKG) * CONVERT_TO_KG_FACTOR));
                }
                return (isSystemMetricPref ? weightinUnitsKG+" Kg " : weightinUnitsLbs+" lb ") + "(" +( !isSystemMetricPref ? weightinUnitsKG+" Kg" : weightinUnitsLbs+" lb" )+ ")";
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        public static bool IsSystemMetric()
        {
            return PreferenceHelper.GetUniversalPreference<bool>(false,
                                                                 UniversalPreferenceKey
                                                                     .SeverityTriageDisplaySystemMetric);
        }

        /// <summary>
        /// Calls overloaded function to build full name display string.
        /// </summary>
        /// <param name="personId"></param>
        /// <returns></returns>
        public static string GetDisplayParentGuardianName(string personId)
        {
            var personData = PersonDataHelper.SearchByPersonId(personId);
            return GetDisplayParentGuardianName(personData);
        }

        /// <summary>
        /// Picks one guardian name. A single guardian is used directly. With several, the patient's
        /// guarantor wins if it is among them, then the first one flagged IsGuardian, then the
        /// first in the list. With no regular guardians, the support-role guardians are used in the
        /// same way, and an empty string results when neither list has anyone.
        /// </summary>
        public static string GetDisplayParentGuardianName(PersonData personData)
        {
            try
            {
                var guardians = PatientInfoDataAccess.GetPatientGuardians(personData.PersonId).ToList();
                ParentGuardianData guardian = null;
                if (guardians.Count > 0)
                {
                    guardian = guardians[0]; // By default, get the first one, if no guarantor
                }
                if (guardians.Count == 1)
                {
                    return Util.Misc.BuildFullPersonName(guardian.LastName, guardian.FirstName, guardian.MiddleName,
                        guardian.Suffix, guardian.Prefix, false,CurrentEnv.bSuffixPrefixEnabled);
                }
                if (guardians.Count > 0)
                {
                    var guarantorPersonId = PatientInfoDataAccess.GetGuarantorPersonId(personData.PersonId);
                    if (!string.IsNullOrEmpty(guarantorPersonId))
                    {
                        guardian = guardians.FirstOrDefault(p => p.PersonId == guarantorPersonId);
                        if (guardian != null)
                        {
                            return Util.Misc.BuildFullPersonName(guardian.LastName, guardian.FirstName, guardian.MiddleName,
                                guardian.Suffix, guardian.Prefix, false,CurrentEnv.bSuffixPrefixEnabled);
                        }
                    }

                    var guardianIndicator = guardians.FirstOrDefault(p => p.IsGuardian);
                    if (guardianIndicator != null)
                    {
                        guardian = guardianIndicator;
                    }
                    return Util.Misc.BuildFullPersonName(guardian.LastName, guardian.FirstName, guardian.MiddleName,
                        guardian.Suffix, guardian.Prefix, false,CurrentEnv.bSuffixPrefixEnabled);
                }
                var supportGuardians = PatientInfoDataAccess.GetSupportRoleGuardians(personData.PersonId).ToList();
                if (supportGuardians.Count == 0 && guardian == null)
                {
                    return string.Empty;
                }
                guardian = supportGuardians[0];
                if (supportGuardians.Count > 1)
                {
                    var guardianIndicator = supportGuardians.FirstOrDefault(p => p.IsGuardian);
                    if (guardianIndicator != null)
                    {
                        guardian = guardianIndicator;
                    }
                }
                return Util.Misc.BuildFullPersonName(guardian.LastName, guardian.FirstName, guardian.MiddleName,
                    guardian.Suffix, guardian.Prefix, false,CurrentEnv.bSuffixPrefixEnabled);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        private static string GetGuarantor(IEnumerable<string> guardians)
        {
            return string.Empty;
        }

        /// <summary>
        /// Returns the count as text. "0" or "?" mark an empty list, telling a confirmed "no
        /// unresolved allergies" apart from unknown. When otherNoKnownCodes is set, an empty list
        /// shows "0" whatever the unresolved flag says. An empty string means the user may not view
        /// allergies; the instance wrapper relies on this to leave the tooltip alone.
        /// </summary>
        public static string GetDisplayAllergy(List<Tuple<string, string>> allergyData, bool otherNoKnownCodes, bool patientHasNoUnresolvedAllergies)
        {
            try
            {
                if (!SecurityPermissions.CanViewAllergies)
                {
                    return string.Empty;
                }

                var count = allergyData == null ? 0 : allergyData.Count;

                if (count == 0 && !otherNoKnownCodes)
                {
                    return patientHasNoUnresolvedAllergies ? "0" : "?";
                }

                return count.ToString();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        public static string GetDisplayAllergyHeader()
        {
            return SecurityPermissions.CanViewAllergies ? "Allergies" : "(Restricted)";
        }

        /// <summary>
        /// Uses the same "0" / "?" / count scheme as the allergy count. Problems are gated by the
        /// diagnoses permission, not a separate one.
        /// </summary>
        public static string GetDisplayProblems(List<Tuple<string, string>> problemData, bool patientHasNoActiveProblems)
        {
            try
            {
                if (!SecurityPermissions.CanViewDiagnoses)
                {
                    return string.Empty;
                }

                var count = problemData == null ? 0 : problemData.Count;

                if (count == 0)
                {
                    return patientHasNoActiveProblems ? "0" : "?";
                }

                return count.ToString();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        public static string GetDisplayProblemsHeader()
        {
            return SecurityPermissions.CanViewDiagnoses ? "Problems" : "(Restricted)";
        }

        /// <summary>
        /// Uses the same "0" / "?" / count scheme, gated by the diagnoses permission shared with
        /// problems.
        /// </summary>
        public static string GetDisplayDiagnosis(List<Tuple<string, string>> diagnosisData, bool patientHasNoActiveDiags)
        {
            try
            {
                if (!SecurityPermissions.CanViewDiagnoses)
                {
                    return string.Empty;
                }

                var count = diagnosisData == null ? 0 : diagnosisData.Count;

                if (count == 0)
                {
                    return patientHasNoActiveDiags ? "0" : "?";
                }

                return count.ToString();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        public static string GetDisplayDiagnosisHeader()
        {
            return SecurityPermissions.CanViewDiagnoses ? "Diagnoses" : "(Restricted)";
        }

        /// <summary>
        /// Uses the same "0" / "?" / count scheme, gated by the medications permission.
        /// </summary>
        public static string GetDisplayMedication(List<Tuple<string, string, bool>> medicationData, bool patientHasNoActiveMeds)
        {
            try
            {
                if (!SecurityPermissions.CanViewMedications)
                {
                    return string.Empty;
                }

                var count = medicationData == null ? 0 : medicationData.Count;

                if (count == 0)
                {
                    return patientHasNoActiveMeds ? "0" : "?";
                }

                return count.ToString();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        public static string GetDisplayMedicationHeader()
        {
            return SecurityPermissions.CanViewMedications ? "Medications" : "(Restricted)";
        }

        /// <summary>
        /// Reads the user's med search display preference and falls back to the older medication
        /// search options. Highlighting stays on unless a DisplayBoldControlledSubstance value is
        /// present and is not "true" in any letter case.
        /// </summary>
        public static bool ControlledSubstancesHighlighted()
        {
            var defaultValue = true;
            var medSearchOptions = PatientInfoDataAccess.GetUserComponentPreferenceXML("Med Search Options-Display");
            if (string.IsNullOrEmpty(medSearchOptions))
            {
                //Use RTF medication search options
                medSearchOptions = PatientInfoDataAccess.GetUserComponentPreferenceXML("Medication Search Options");
                if (string.IsNullOrEmpty(medSearchOptions))
                {
                    return defaultValue;
                }
            }
            var valControlledSubstance = GetNodeValueFromXML(medSearchOptions, "DisplayBoldControlledSubstance");
            if (!string.IsNullOrEmpty(valControlledSubstance))
            {
                if (valControlledSubstance.ToUpper() != "TRUE")
                {
                    return false;
                }
                return true;
            }
            return defaultValue;
        }

        /// <summary>
        /// Alerts are enabled only if every check passes in order: the version table has its
        /// timestamp column, the template KBM version is at least 8.3, the system table has the
        /// alert flag column, and that flag is set. The &amp;&amp; short-circuits, so the flag is
        /// read only when its column exists.
        /// </summary>
        public static bool IsAlertsEnabled()
        {
            if (!PatientInfoDataAccess.DoesColumnExist("btu_version", "modified_timestamp"))
            {
                return false;
            }

            var version = PatientInfoDataAccess.GetTemplateKBMVersion();
            var isKBMAvailable = version >= 8.3;
            if (!isKBMAvailable)
            {
                return false;
            }

            return PatientInfoDataAccess.DoesColumnExist("sys_info", "enable_alerts_ind") && PatientInfoDataAccess.IsAlertsEnabled();
        }

        #endregion

        #region Properties

        protected override CreateParams CreateParams
        {
            get
            {
                var cp = base.CreateParams;
                // Clearing this style means the control's own painting is no longer clipped around
                // its child windows.
                cp.Style &= ~0x02000000; // Turn off WS_CLIPCHILDREN
                return cp;
            }
        }

        #endregion

        #region Methods

        private bool IsAlertsEnabledInternal()
        {
            return m_UseNewAlerts;
        }

        /// <summary>
        /// Checks whether the method called in the expression has the TableAttribute defined.
        /// </summary>
        /// <param name="expression"></param>
        /// <returns></returns>
        private bool MethodHasTableAttribute(Expression<System.Action> expression)
        {
            var method = MethodOf(expression);
            return method.GetCustomAttributes(typeof(TableAttribute), false).Any();
        }

        /// <summary>
        /// Checks whether any of the tables associated with the TableAttribute was modified.
        /// </summary>
        /// <param name="expression"></param>
        /// <returns></returns>
        private bool TablesWereUpdated(Expression<System.Action> expression, HashSet<string> tableNames)
        {
            var method = MethodOf(expression);
            var attributes = method.GetCustomAttributes(typeof(TableAttribute), false);
            if (attributes == null || attributes.Count() == 0)
            {
                return false;
            }
            var attr = (TableAttribute)attributes[0];
            foreach (var table in tableNames)
            {
                if (attr.Names.Contains(table.ToLower()))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Does a full refresh only when the encounter has changed since the last call. After
        /// ClearEncounterData both ids are empty, so this returns early until a new EncounterId is
        /// set.
        /// </summary>
        private void UpdateTemplate()
        {
            if (EncounterId == m_lastEncounterId)
            {
                return;
            }
            m_lastEncounterId = EncounterId;
            UpdateTemplate(true, new HashSet<string>());
        }

        /// <summary>
        /// With no encounter and a full refresh, the encounter labels and flags are reset first.
        /// Each status section is then refreshed only when its template table, the master table and
        /// KBM 8.3 are all present. Otherwise its link, header and neighbouring separator panels
        /// are hidden. Some panels are shared between two sections, and this method only hides
        /// them, never making them visible again.
        /// </summary>
        private void UpdateTemplate(bool refreshAll, HashSet<string> tableNames)
        {
            if (string.IsNullOrEmpty(EncounterId))
            {
                if (refreshAll)
                {
                    ClearEncounterData();
                }
            }

            if (m_doesStickyNotesExist && m_doesMasterIMExist && m_isKBM83Installed)
            {
                UpdateStickyNoteStatus(refreshAll, tableNames);
            }
            else
            {
                lblStickyNoteHeader.Visible = false;
                lblStickyNote.Visible = false;
                pnlVertTemplate4.Visible = false;
                pnlVertTemplate5.Visible = false;
            }

            if (m_doesPatientProvidersExist && m_doesMasterIMExist && m_isKBM83Installed)
            {
                UpdateReferringProviderStatus(refreshAll, tableNames);
            }
            else
            {
                lblReferringProviderLinkHeader.Visible = false;
                lblReferringProviderLink.Visible = false;
                pnlVertTemplate4.Visible = false;
                pnlVertTemplate3.Visible = false;
            }

            if (m_doesAdvanceDirectivesExist && m_doesMasterIMExist && m_isKBM83Installed)
            {
                UpdateAdvanceDirectivesStatus(refreshAll, tableNames);
            }
            else
            {
                lblAdvancedDirectivesHeader.Visible = false;
                lblAdvancedDirectives.Visible = false;
                pnlVertTemplate2.Visible = false;
                pnlVertTemplate1.Visible = false;
            }

            if (m_doesScreeningSummaryExist && m_doesMasterIMExist && m_isKBM83Installed)
            {
                UpdateScreeningSummaryStatus(refreshAll, tableNames);
            }
            else
            {
                lblScreeningSummaryHeader.Visible = false;
                lblScreeningSummary.Visible = false;
                pnlVertTemplate1.Visible = false;
            }
        }

        /// <summary>
        /// Resetting m_lastEncounterId together with EncounterId makes the next encounter id count
        /// as a change in UpdateTemplate. Each status link is then recoloured as having no data.
        /// </summary>
        private void ClearEncounterData()
        {
            lblReferringProvider.Text = string.Empty;
            lblRenderingProvider.Text = string.Empty;
            EncounterId = string.Empty;
            m_lastEncounterId = string.Empty;
            m_patientHasStickyNoteData = false;
            UpdateStatusUI(lblStickyNote, lblStickyNoteHeader, m_patientHasStickyNoteData);

            m_patientHasReferringProviderData = false;
            UpdateStatusUI(lblReferringProviderLink, lblReferringProviderLinkHeader, m_patientHasReferringProviderData);

            m_patientHasAdvanceDirectivesData = false;
            UpdateStatusUI(lblAdvancedDirectives, lblAdvancedDirectivesHeader, m_patientHasAdvanceDirectivesData);

            m_patientHasScreeningSummaryData = false;
            UpdateStatusUI(lblScreeningSummary, lblScreeningSummaryHeader, m_patientHasScreeningSummaryData);
        }

        /// <summary>
        /// Wraps the parameterless overload in its own handler. The refresh arguments do not change
        /// what it does.
        /// </summary>
        private void UpdateAlertStatus(bool refreshAll, HashSet<string> tableNames)
        {
            try
            {
                UpdateAlertStatus();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }


        /// <summary>
        /// Picks the alerts button image: index 1 when cached alert data has entries, index 0
        /// otherwise. A null cache counts as no alerts, and the image list must hold at least two
        /// images.
        /// </summary>
        private void UpdateAlertStatus()
        {
            try
            {
                m_patientHasStandardAlerts = false;
                if (m_alertsData != null)
                {
                    m_patientHasStandardAlerts = m_alertsData.Count > 0;
                }

                if (m_patientHasStandardAlerts)
                {
                    btnAlerts.Image = ilAlerts.Images[1];
                }
                else
                {
                    btnAlerts.Image = ilAlerts.Images[0];
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Opens the alerts flyout automatically when the patient has disruptive alerts
        /// (Disruptive_Ind contains "Y") that nobody has acknowledged, then reloads the cached
        /// alert data.
        /// </summary>
        private void DisplayFlaggedAlerts()
        {
            try
            {
                //Only display the alerts flyout if it hasn't already been clicked by the user.
                if (m_displayflaggedalerts && SecurityPermissions.CanViewAlerts)
                {
                    var allAlerts = PatientInfoDataAccess.GetPatientAlerts(GalraNo.EMR.Cache.CurrentEnv.person_id);
                    var countOfDisruptiveAlerts =
                        allAlerts.Where(
                            alert =>
                            alert.Disruptive_Ind.Contains("Y") && !alert.Acknowledgement_ByID.HasValue)
                                 .Count();
                    if (countOfDisruptiveAlerts > 0)
                    {
                        btnAlerts.PerformClick();
                    }
                    UpdateAlertsData();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
            // The flag is cleared after the try/catch, so the automatic display is attempted at
            // most once even if loading fails.
            m_displayflaggedalerts = false;
        }

        /// <summary>
        /// Picks the label for whole-year age: females aged 8 or more get the OB/GYN details link,
        /// and anyone aged 7 or less gets the birth history link. Each link is shown only if its
        /// template exists. For example, a 7-year-old girl gets birth history, and a 10-year-old
        /// boy gets no link at all. Without KBM 8.3 the label is hidden whatever the age.
        /// </summary>
        private void UpdateObgynDetails(PersonData personData, bool refreshAll,
                                        HashSet<string> tableNames)
        {
            // Without person data there is nothing to update, whether or not a refresh was
            // requested.
            if (personData == null)
            {
                return;
            }
            var dateOfBirthResult = BaseDbHelper.ConvertMedDate((personData).DateOfBirth);
            var dob = dateOfBirthResult;

            var dob_month = dob.Month;
            var dob_year = dob.Year;
            var dob_date = dob.Day;

            var months = (12 * (DateTime.Now.Year - dob_year)) + (DateTime.Now.Month - dob_month);
            if (DateTime.Now.Day < dob_date)
            {
                months--;
            }
            var years = months / 12;

            if (!m_isKBM83Installed)
            {
                lblOBGYNDetails.Visible = false;
                return;
            }
            var f = personData.Sex.ToUpper() == "F";
            if (f && years >= 8)
            {
                lblOBGYNDetails.Text = ObgynDetailsLabel;
                lblOBGYNDetails.Visible = m_doesObgynDetailsExist;
            }
            else if (years <= 7)
            {
                lblOBGYNDetails.Text = BirthHistoryLabel;
                lblOBGYNDetails.Visible = m_doesBirthHistoryExist;
            }
            else
            {
                lblOBGYNDetails.Visible = false;
            }
        }

        /// <summary>
        /// Needs an open encounter. Reloads on a full refresh or when the master table was among
        /// the changed tables.
        /// </summary>
        private void UpdateStickyNoteStatus(bool refreshAll, HashSet<string> tableNames)
        {
            if (string.IsNullOrEmpty(EncounterId))
            {
                return;
            }
            if (refreshAll || tableNames.Contains("master_im_"))
            {
                UpdateStatusData(lblStickyNote, StickyNoteLabel, "master_im_", "custServiceInfoVal",
                                 1, true, ref m_patientHasStickyNoteData);
                UpdateStatusUI(lblStickyNote, lblStickyNoteHeader, m_patientHasStickyNoteData);
            }
        }

        /// <summary>
        /// Needs an open encounter. Reloads on a full refresh or on a master table change, the same
        /// as the sticky note.
        /// </summary>
        private void UpdateReferringProviderStatus(bool refreshAll, HashSet<string> tableNames)
        {
            if (string.IsNullOrEmpty(EncounterId))
            {
                return;
            }

            if (refreshAll || tableNames.Contains("master_im_"))
            {
                UpdateStatusData(lblReferringProviderLink, ReferringProviderLabel, "master_im_",
                                 "ref_pcp_info", 2, false, ref m_patientHasReferringProviderData);
               UpdateStatusUI(lblReferringProviderLink, lblReferringProviderLinkHeader,
                              m_patientHasReferringProviderData);
            }
        }

        /// <summary>
        /// Unlike the template sections, this does not need an encounter and reacts to changes in
        /// the patient table. If the query throws, the link is recoloured using the previous flag
        /// value.
        /// </summary>
        private void UpdateHIPAAStatus(bool refreshAll, HashSet<string> tableNames)
        {
            if (refreshAll || tableNames.Contains("patient_"))
            {
                try
                {
                    lblHIPAA.Text = HIPAALabel;
                    m_patientHasHIPAAData = PatientInfoDataAccess.HasPatientKBMData("atx_HIPAA", 2);
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(ex);
                }

                UpdateStatusUI(lblHIPAA, lblHIPAAHeader, m_patientHasHIPAAData);
            }
        }

        /// <summary>
        /// Needs an open encounter. Reloads on a full refresh or on a master table change.
        /// </summary>
        private void UpdateAdvanceDirectivesStatus(bool refreshAll, HashSet<string> tableNames)
        {
            if (string.IsNullOrEmpty(EncounterId))
            {
                return;
            }

            if (refreshAll || tableNames.Contains("master_im_"))
            {
                UpdateStatusData(lblAdvancedDirectives, AdvanceDirectivesLabel, "master_im_",
                                 "atxt_advanced_directives",
                                 2, true, ref m_patientHasAdvanceDirectivesData);
                UpdateStatusUI(lblAdvancedDirectives, lblAdvancedDirectivesHeader, m_patientHasAdvanceDirectivesData);
            }
        }

        /// <summary>
        /// Needs an open encounter. Reloads on a full refresh or on a master table change.
        /// </summary>
        private void UpdateScreeningSummaryStatus(bool refreshAll, HashSet<string> tableNames)
        {
            if (string.IsNullOrEmpty(EncounterId))
            {
                return;
            }

            if (refreshAll || tableNames.Contains("master_im_"))
            {
                UpdateStatusData(lblScreeningSummary, ScreeningSummaryLabel, "master_im_",
                                 "atxt_screening_summary",
                                 2, true, ref m_patientHasScreeningSummaryData);
                UpdateStatusUI(lblScreeningSummary, lblScreeningSummaryHeader, m_patientHasScreeningSummaryData);
            }
        }

        /// <summary>
        /// Restores the link's default text and asks whether the encounter's template field holds
        /// data. The compare value and copy-forward flag are passed through unchanged. If the query
        /// throws, hasData keeps its earlier value.
        /// </summary>
        private void UpdateStatusData(LinkLabel linkLabel,
                                      string labelText, string tableName, string fieldName, int dataCompareValue,
                                      bool copyforward, ref bool hasData)
        {
            try
            {
                // Reset the text to default.
                linkLabel.Text = labelText;
                hasData = PatientInfoDataAccess.PatientHasTemplateData(tableName, fieldName, dataCompareValue,
                                                                       EncounterId, copyforward);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Starts from the environment's NextMD switch and asks the service about enrollment only
        /// when it is on. The session is set with the current user, enterprise, practice, provider
        /// and location first. If the service call throws, the field keeps the switch value.
        /// </summary>
        private void UpdateNextMDStatusData()
        {
            try
            {
                m_patientEnrolledNextMD = CurrentEnv.bIsNextMDEnabled;
                if (m_patientEnrolledNextMD)
                {
                    var nextMDService = new NextMDServices();
                    nextMDService.SetSession(GalraNo.EMR.Cache.CurrentEnv.user_id,
                                             GalraNo.EMR.Cache.CurrentEnv.enterprise_id,
                                             GalraNo.EMR.Cache.CurrentEnv.practice_id,
                                             GalraNo.EMR.Cache.CurrentEnv.provider_id, GalraNo.EMR.Cache.CurrentEnv.location_id);
                    m_patientEnrolledNextMD =
                        nextMDService.IsEnrolled(GalraNo.EMR.Cache.CurrentEnv.person_id);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The link and its header are always recoloured together, so they agree on whether data
        /// exists.
        /// </summary>
        private void UpdateStatusUI(LinkLabel linkLabel, Label header, bool hasData)
        {
            ToggleLinkLabelColor(linkLabel, hasData);
            ToggleHeaderColor(header, hasData);
        }
        #region Display handlers

        /// <summary>
        /// Appends "..." when more than one contact exists, hinting that the rest are available
        /// elsewhere.
        /// </summary>
        private string GetPrimaryContact()
        {
            var displayText = GetPrimaryContact(m_contactInfo);
            return displayText + (m_contactInfo.Count() > 1 ? "..." : string.Empty);
        }

        private string GetDisplayInsurance()
        {
            try
            {
                if (m_insurances == null || m_insurances.Count == 0)
                {
                    return string.Empty;
                }
                // Shows the first insurance, with "..." when there are more.
                return m_insurances[0] + (m_insurances.Count() > 1 ? "..." : string.Empty);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return string.Empty;
            }
        }

        /// <summary>
        /// Sets a tooltip explaining "0" or "?", and removes tooltips when a real count is shown.
        /// An empty result leaves the tooltip unchanged.
        /// </summary>
        private string GetDisplayAllergy()
        {
            var allergyDisplay = GetDisplayAllergy(m_allergyData, m_otherNoKnownCodes, m_patientHasNoUnresolvedAllergies);
            if (!string.IsNullOrEmpty(allergyDisplay))
            {
                if (allergyDisplay == "0")
                {
                    m_allergiesTooltip.SetToolTip(btnAllergies, "No Known Allergies");
                }
                else if (allergyDisplay == "?")
                {
                    m_allergiesTooltip.SetToolTip(btnAllergies, "Allergies Unknown");
                }
                else
                {
                    m_allergiesTooltip.RemoveAll();
                }
            }
            return allergyDisplay;
        }

        /// <summary>
        /// Uses the same tooltip scheme as allergies, on the problems button.
        /// </summary>
        private string GetDisplayProblems()
        {
            var problemsDisplay = GetDisplayProblems(m_problemData, m_patientHasNoActiveProblems);
            if (!string.IsNullOrEmpty(problemsDisplay))
            {
                if (problemsDisplay == "0")
                {
                    m_problemsTooltip.SetToolTip(btnProblems, "No Active Problems");
                }
                else if (problemsDisplay == "?")
                {
                    m_problemsTooltip.SetToolTip(btnProblems, "Problems Unknown");
                }
                else
                {
                    m_problemsTooltip.RemoveAll();
                }
            }
            return problemsDisplay;
        }

        /// <summary>
        /// Uses the same tooltip scheme, on the diagnoses button.
        /// </summary>
        private string GetDisplayDiagnosis()
        {
            var diagnosisDisplay = GetDisplayDiagnosis(m_diagnosisData, m_patientHasNoActiveDiagnoses);
            if (!string.IsNullOrEmpty(diagnosisDisplay))
            {
                if (diagnosisDisplay == "0")
                {
                    m_diagnosisTooltip.SetToolTip(btnDiagnoses, "No Active Diagnoses");
                }
                else if (diagnosisDisplay == "?")
                {
                    m_diagnosisTooltip.SetToolTip(btnDiagnoses, "Diagnoses Unknown");
                }
                else
                {
                    m_diagnosisTooltip.RemoveAll();
                }
            }
            return diagnosisDisplay;
        }

        /// <summary>
        /// Uses the same tooltip scheme, on the medications button.
        /// </summary>
        private string GetDisplayMedication()
        {
            var medicationDisplay = GetDisplayMedication(m_medicationData, m_patientHasNoActiveMeds);

            if (!string.IsNullOrEmpty(medicationDisplay))
            {
                if (medicationDisplay == "0")
                {
                    m_medicationsTooltip.SetToolTip(btnMedications, "No Active Medications");
                }
                else if (medicationDisplay == "?")
                {
                    m_medicationsTooltip.SetToolTip(btnMedications, "Medications Unknown");
                }
                else
                {
                    m_medicationsTooltip.RemoveAll();
                }
            }

            return medicationDisplay;
        }
        #endregion


        /// <summary>
        /// Falls back to the stored no-patient picture when the helper reports it could not supply
        /// an image.
        /// </summary>
        private void LoadPatientImage(string imageId)
        {
            Image image = null;
            if (!m_patientImageHelper.GetImage(imageId, ref image))
            {
                picPatient.Image = m_imageNoPatient;
                return;
            }
            picPatient.Image = image;
        }

        /// <summary>
        /// Caches the controlled-substance highlighting preference. On failure the earlier cached
        /// value stays.
        /// </summary>
        private void LoadPreferences()
        {
            try
            {
                m_controlledSubstancesHighlighted = ControlledSubstancesHighlighted();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The old list is cleared before being replaced. If the new load throws, the cache is left
        /// empty, and UpdateAlertStatus then shows the no-alerts image.
        /// </summary>
        private void UpdateAlertsData()
        {
            try
            {
                if (m_alertsData != null)
                {
                    m_alertsData.Clear();
                }
                m_alertsData = PatientInfoDataAccess.GetPatientAlertsData(GalraNo.EMR.Cache.CurrentEnv.person_id, m_settings.ShowEPMAlerts);

            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Without allergy permission, the cached list is emptied and the "no unresolved allergies"
        /// flag is cleared so stale data cannot show. Otherwise skipUnresolvedCheck keeps the
        /// previous flag, and updateCount decides whether the list and m_otherNoKnownCodes are
        /// reloaded.
        /// </summary>
        private void UpdateAllergyData(bool skipUnresolvedCheck, bool updateCount)
        {
            try
            {
                //Only get the allergy data if the user has permission to view ALLERGIES
                if (!SecurityPermissions.CanViewAllergies)
                {
                    m_patientHasNoUnresolvedAllergies = false;
                    if (m_allergyData != null)
                    {
                        m_allergyData.Clear();
                    }                   
                    return;
                }

                if (!skipUnresolvedCheck)
                {
                    m_patientHasNoUnresolvedAllergies = PatientInfoDataAccess.PatientHasNoUnresolvedAllergies(GalraNo.EMR.Cache.CurrentEnv.person_id);
                }

                if (updateCount)
                {
                    m_allergyData = PatientInfoDataAccess.GetAllergyData(GalraNo.EMR.Cache.CurrentEnv.person_id, ref m_otherNoKnownCodes);
                }

            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion
    }
}
