using System;

namespace GalraNo.EMR.Data.Medication.Preference
{
    /// <summary>A user's drug-utilisation review settings: which checks run, which severities show, where a reason is required.</summary>
    public class DrugInteractionPreference
    {
        public string ProviderID { get; set; }
        public bool CheckContraIndication { get; set; }
        public bool CheckDrug2Allergy { get; set; }
        public bool CheckDrug2Drug { get; set; }
        public bool CheckDuplicateMedication { get; set; }
        public bool CheckOBTADOR { get; set; }
        public bool CheckLabInteraction { get; set; }
        public bool CheckUDA { get; set; }
        public bool CheckPediatricPrecautions { get; set; }
        public bool CheckGeriatricPrecautions { get; set; }
        public bool UseContraIndicationLevel { get; set; }
        public int ContraIndicationDirectLevel { get; set; }
        public int ContraIndicationRelatedLevel { get; set; }
        public int ContraIndicationDURDirectLevel { get; set; }
        public int ContraIndicationDURRelatedLevel { get; set; }
        /// <summary>Highest drug-drug severity level shown (1 most severe).</summary>
        public int Drug2DrugLevel { get; set; }
        public bool TextRequired4Allergy { get; set; }
        public bool TextRequired4ContraIndication { get; set; }
        public bool TextRequired4Drug2Drug { get; set; }
        public bool IncludeStoppedToday { get; set; }
        public bool EnterpriseDURPref { get; set; }
        public bool PracticeSuppressDUR { get; set; }
        /// <summary>The user may suppress findings (with the practice's and the security right's leave).</summary>
        public bool UsersSuppressDUR { get; set; }
        /// <summary>Cancelling the review asks for confirmation (and a reason) instead of auditing the cancel at once.</summary>
        public bool ShowDURCancelAudit { get; set; }
        /// <summary>The review is of a vaccine (set by the caller).</summary>
        public bool IsDURCheckForVaccine { get; set; }

        /// <summary>At least one check is switched on.</summary>
        public bool PerformValidation
        {
            get
            {
                return CheckContraIndication || CheckDrug2Allergy || CheckDrug2Drug || CheckDuplicateMedication || CheckOBTADOR
                    || CheckLabInteraction || CheckUDA || CheckPediatricPrecautions || CheckGeriatricPrecautions;
            }
        }
        /// <summary>Lowest severity level at which a finding of that kind is marked "Suspend" when findings are suppressed.</summary>
        public int minSuppressProblemDURlvl { get; set; }
        public int minSuppressDrugDURlvl { get; set; }
        public int minSuppressPedDURlvl { get; set; }
        public int minSuppressGerDURlvl { get; set; }
    }

    /// <summary>Reads the DUR settings from the user's preference items (user_pref, names "dur_*").</summary>
    public class PreferenceLoader
    {
        /// <summary>Whether the user is warned when a refill renews a medication inactive in the chart ("1" or unset: yes).</summary>
        public static bool GetRefillInactiveMedAlertPreference(int userId)
        {
            return new Preferences(userId.ToString()).Value(Preferences.Pref.ePrescribing.refill_inactive_med_alert, "1") == "1";
        }

        /// <summary>Whether a quantity may be text ("1": yes).</summary>
        public static bool GetAllowNonNumericQuantityPreference()
        {
            return new Preferences("-1").Value(Preferences.Pref.ePrescribing.allow_non_numeric_qty) == "1";
        }

        /// <summary>The most rows a search shows (preference 121 of all users; 0 or less: no limit).</summary>
        public static int GetMaxRowsPreference()
        {
            int maxRows;
            if (!int.TryParse(new Preferences("-1").Value(121), out maxRows))
                maxRows = 0;
            return maxRows;
        }

        public DrugInteractionPreference GetByUserID(int userId, string enterpriseId, string practiceId)
        {
            string uid = userId.ToString();
            Func<string, bool, bool> b = (name, def) => PreferenceHelper.GetUserPreference(enterpriseId, practiceId, uid, def, name, false);
            Func<string, int, int> i = (name, def) => PreferenceHelper.GetUserPreference(enterpriseId, practiceId, uid, def, name, false);
            return new DrugInteractionPreference
            {
                CheckContraIndication = b("dur_check_contraindication", true),
                CheckDrug2Allergy = b("dur_check_drug_allergy", true),
                CheckDrug2Drug = b("dur_check_drug_drug", true),
                CheckDuplicateMedication = b("dur_check_duplicate", true),
                CheckOBTADOR = b("dur_check_obtador", false),
                CheckLabInteraction = b("dur_check_lab", false),
                CheckUDA = b("dur_check_uda", false),
                CheckPediatricPrecautions = b("dur_check_pediatric", false),
                CheckGeriatricPrecautions = b("dur_check_geriatric", false),
                UseContraIndicationLevel = b("dur_use_contraindication_level", false),
                ContraIndicationDirectLevel = i("dur_contraindication_direct_level", 3),
                ContraIndicationRelatedLevel = i("dur_contraindication_related_level", 3),
                ContraIndicationDURDirectLevel = i("dur_contraindication_dur_direct_level", 3),
                ContraIndicationDURRelatedLevel = i("dur_contraindication_dur_related_level", 3),
                Drug2DrugLevel = i("dur_drug_drug_level", 3),
                TextRequired4Allergy = b("dur_text_required_allergy", false),
                TextRequired4ContraIndication = b("dur_text_required_contraindication", false),
                TextRequired4Drug2Drug = b("dur_text_required_drug_drug", false),
                IncludeStoppedToday = b("dur_include_stopped_today", false),
                minSuppressProblemDURlvl = i("dur_min_suppress_problem_level", 99),
                minSuppressDrugDURlvl = i("dur_min_suppress_drug_level", 99),
                minSuppressPedDURlvl = i("dur_min_suppress_pediatric_level", 99),
                minSuppressGerDURlvl = i("dur_min_suppress_geriatric_level", 99),
                EnterpriseDURPref = b("dur_enterprise", false),
                PracticeSuppressDUR = b("dur_practice_suppress", false),
                UsersSuppressDUR = b("dur_user_suppress", false),
                ShowDURCancelAudit = b("dur_show_cancel_audit", false)
            };
        }
    }
}
