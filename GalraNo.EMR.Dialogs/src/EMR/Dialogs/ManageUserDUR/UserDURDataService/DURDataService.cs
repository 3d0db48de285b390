/*
 * Builds the rows for the current user's active DUR suppressions, one UserDUR per suppression
 * record fetched for the enterprise, practice and user held in CurrentEnv. Each record's IDs are
 * copied across, a patient name is resolved from its person ID, and a readable interaction text is
 * composed from durType and the DURId fields by the matching drug-interaction, contraindication,
 * pediatric or geriatric loader. A record whose detail lookup returns null is dropped; every row
 * that is kept is marked selected. With no suppressions, the result is an empty list rather than
 * null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Dialogs.ManageUserDUR.Model;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Cache;
using Interaction = GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.ManageUserDUR.UserDURDataService
{
    public class DURDataService
    {
        /// <summary>
        /// The list is filled in the loader's order, minus skipped records. A durType other than 1,
        /// 4, 11 or 12 still yields a row, but its interaction text stays null.
        /// </summary>
        public List<UserDUR> GetUserDURRecs()
        {
            UserDurSuppressLoader objUserDurSuppressLoader = new UserDurSuppressLoader();
            List<UserSuppressDUR> objUserSuppDUrs = null;
            objUserSuppDUrs = objUserDurSuppressLoader.GetAllActiveSuppressForUser(CurrentEnv.enterprise_id, CurrentEnv.practice_id, Convert.ToInt32(CurrentEnv.user_id));

            List<UserDUR> userDUR = new List<UserDUR>();
            if (objUserSuppDUrs != null && objUserSuppDUrs.Count > 0)
            {
                PatientLoader pLoader = new PatientLoader();
                foreach (var item in objUserSuppDUrs)
                {
                    UserDUR uDur = new UserDUR();
                    uDur.enterprise_id = item.EnterpriseID;
                    uDur.practice_id = item.PracticeID;
                    uDur.durType = item.DurType;
                    uDur.UniqID = item.UniqID;
                    uDur.user_id = item.UserID;
                    uDur.person_id = item.PersonID;
                    // Only a person ID that is neither empty nor the all-zero GUID string triggers
                    // a patient lookup; any other value gives the display name ALL.
                    if (pLoader != null && item.PersonID != string.Empty && item.PersonID != "00000000-0000-0000-0000-000000000000")
                    {
                        Patient p = pLoader.GetByPersonID(item.PersonID, item.PracticeID);
                        // The middle name and its leading space are added only when present, so
                        // first "Ann", middle "", last "Lee" gives "Ann Lee".
                        uDur.person_name = p.FirstName + (string.IsNullOrEmpty(p.MiddleName) ? "" : " " + p.MiddleName) + " " + p.LastName;
                    }
                    else
                    {
                        uDur.person_name = "ALL";
                    }
                    if (uDur.durType == 1)
                    {
                        Interaction.DrugInteractionLoader intact = new Interaction.DrugInteractionLoader();
                        // DURId1 is converted to an int, so a value that is not numeric throws
                        // here and stops the whole build.
                        uDur.interaction = "Drug Interaction - " + intact.DrugInteractionDesc(Convert.ToInt32(item.DURId1));
                    }
                    else if (uDur.durType == 4) //Contraindication
                    {
                        // The database's ICD-10 support picks the loader, and both are used
                        // through IContraindicationLoader, so the call below does not depend on
                        // which one was chosen.
                        bool isICD10 = GalraNo.EMR.Data.Medication.MedicationDbHelper.DbSupportsICD10();
                        Interaction.IContraindicationLoader contra;
                        if (isICD10)
                        {
                            contra = new Interaction.ContraindicationICD10Loader();
                        }
                        else
                        {
                            contra = new Interaction.ContraindicationLoader();
                        }

                        Interaction.Contraindication contraindication = contra.GetContraindicationRec(Convert.ToInt32(item.DURId1), Convert.ToInt32(item.DURId2), item.DURId3, Convert.ToInt32(item.DURId4));
                        if (contraindication == null)
                            continue;
                        uDur.interaction = "Contraindication - " + contraindication.Warning(contraindication.SearchICD9MDescription);
                    }
                    else if (uDur.durType == 11) // pediatric precaution
                    {
                        Interaction.PediatricPrecautionLoader ppLoader = new Interaction.PediatricPrecautionLoader();
                        Interaction.PediatricPrecaution ppRec = ppLoader.GetPediatricPrecautionbyCode(Convert.ToInt32(item.DURId1));

                        if (ppRec == null)
                            continue;

                        System.Text.StringBuilder sb = new StringBuilder();
                        sb.Append(ppRec.Desc);
                        sb.Append(" - ");

                        // Severity levels 1 to 3 map to fixed labels, and any other level still
                        // produces a row with an "Unknown severity level" label.
                        switch (ppRec.SeverityLevel)
                        {
                            case 1:
                                sb.Append("Contraindication");
                                break;
                            case 2:
                                sb.Append("Severe Precaution");
                                break;
                            case 3:
                                sb.Append("Management or Monitoring Precaution");
                                break;
                            default:
                                sb.Append("Unknown severity level");
                                break;
                        }
                        sb.Append(" for use in children ");

                        // Age ranges are checked in order and the first match wins. For example,
                        // months 0 to 6 with years 0 to 0 gives "0 to 6 month(s) old."
                        if (ppRec.MinAgeInMonths >= 0 && ppRec.MaxAgeInMonths > 0 && ppRec.MinAgeInYears == 0 && ppRec.MaxAgeInYears <= 1)
                        {

                            sb.Append(ppRec.MinAgeInMonths.ToString());
                            sb.Append(" to ");
                            sb.Append(ppRec.MaxAgeInMonths.ToString());
                            sb.Append(" month(s) old.");
                        }
                        else if (ppRec.MinAgeInMonths > 0 && ppRec.MinAgeInYears == 0 && ppRec.MaxAgeInYears > 1)
                        {
                            sb.Append(ppRec.MinAgeInMonths.ToString());
                            sb.Append(" month(s) to ");
                            sb.Append(ppRec.MaxAgeInYears.ToString());
                            sb.Append(" year(s) old.");
                        }
                        else if (ppRec.MinAgeInYears >= 0 && ppRec.MaxAgeInYears > 0)
                        {
                            sb.Append(ppRec.MinAgeInYears.ToString());
                            sb.Append(" to ");
                            sb.Append(ppRec.MaxAgeInYears.ToString());
                            sb.Append(" year(s) old.");
                        }
                        else
                        {
                            sb.Append(ppRec.MinAge.ToString());
                            sb.Append(" to ");
                            sb.Append(ppRec.MaxAge.ToString());
                            sb.Append(" day(s) old.");
                        }

                        // The precaution text follows "old." directly, with nothing added between
                        // them.
                        sb.Append(ppRec.Precaution);

                        uDur.interaction = "Pediatric Precaution - " + sb.ToString();

                    }
                    else if (uDur.durType == 12) // geriatric precaution
                    {
                        Interaction.GeriatricPrecautionLoader ppLoader = new Interaction.GeriatricPrecautionLoader();
                        Interaction.GeriatricPrecaution geriatRec = ppLoader.GetGeriatricPrecautionbyCode(Convert.ToInt32(item.DURId1));

                        if (geriatRec == null)
                            continue;

                        System.Text.StringBuilder sb = new StringBuilder();
                        // Level 1 names the drug as contraindicated, level 2 asks for careful
                        // evaluation, and any other level writes the raw number in the text.
                        switch (geriatRec.SeverityLevel)
                        {
                            case 1:
                                sb.Append(geriatRec.Description);
                                sb.Append(" is contraindicated in geriatric patients. ");
                                break;
                            case 2:
                                sb.Append("Use of ");
                                sb.Append(geriatRec.Description);
                                sb.Append(" in geriatric patients should be evaluated carefully. ");
                                break;
                            default:
                                sb.Append("Unknown severity level (" + geriatRec.SeverityLevel.ToString() + ")");
                                break;

                        }

                        sb.Append("The following organ system(s) is associated and/or may be adversely affected: ");
                        if (geriatRec.RnlFlag)
                            sb.Append("Renal, ");
                        if (geriatRec.HepFlag)
                            sb.Append("Hepatic, ");
                        if (geriatRec.CardFlag)
                            sb.Append("Cardiovascular, ");
                        if (geriatRec.PulmFlag)
                            sb.Append("Pulmonary, ");
                        if (geriatRec.NeurFlag)
                            sb.Append("Neurologic/Psychiatric, ");
                        if (geriatRec.EndFlag)
                            sb.Append("Endocrine, ");

                        // Each flag appends a name plus ", ", so this strips the trailing
                        // separator: Renal and Hepatic give "Renal, Hepatic". With no flags set,
                        // the text ends in ": ", the check fails, and nothing is removed.
                        if (sb.ToString().Substring(sb.Length - 2, 1) == ",")
                        {
                            sb.Remove(sb.Length - 2, 2);
                        }

                        sb.Append(".\n");
                        sb.Append(geriatRec.Comment);

                        uDur.interaction = "Geriatric Precaution - " + sb.ToString();
                    }
                    // Every row that reaches this point starts out selected.
                    uDur.dur_select = true;

                    userDUR.Add(uDur);
                }
            }
            return userDUR;
        }
    }
}
