using System.Collections.Generic;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    /// <summary>
    /// Data Service to retrieve data related to
    /// suppressing DUR messages.
    /// </summary>
    public class SuppressDURService : ISuppressDURDataService
    {
        #region Public Methods

        /// <summary>
        /// Function to return list of Dur types.
        /// </summary>
        /// <returns></returns>
        public IList<string> GetDurTypes()
        {
            // The list is built from the keys of a dictionary literal so the labels match the
            // strings that GetDUREnumType maps back to an event type. Renaming a label here
            // without renaming it there makes GetDUREnumType throw for that grid.
            List<string> durTypes = new List<string>(new Dictionary<string, DrugInteractionProblem.eProblemEventType>
                {
                    {"Drug to Allergy", DrugInteractionProblem.eProblemEventType.DrugToAllergy},
                    {"Drug to Problems", DrugInteractionProblem.eProblemEventType.DrugToProblem},
                    {"Drug to Drug", DrugInteractionProblem.eProblemEventType.DrugToDrug},
                    {"Geriatric Precautions", DrugInteractionProblem.eProblemEventType.Geriatric},
                    {"Pediatric Precautions", DrugInteractionProblem.eProblemEventType.Pediatric}
                }.Keys);

            return durTypes;
        }

        /// <summary>
        /// Method returns DUR event type
        /// associated with the Dur type assigned to the Grid control
        /// </summary>
        /// <param name="sType"></param>
        /// <returns></returns>
        public DrugInteractionProblem.eProblemEventType GetDUREnumType(string sType)
        {
            // This table must hold exactly the labels returned by GetDurTypes. Lookup is by exact,
            // case-sensitive string, so "drug to drug" is not found.
            Dictionary<string, DrugInteractionProblem.eProblemEventType> durTyps = new Dictionary<string, DrugInteractionProblem.eProblemEventType>();
            durTyps.Add("Drug to Allergy", DrugInteractionProblem.eProblemEventType.DrugToAllergy);
            durTyps.Add("Drug to Problems", DrugInteractionProblem.eProblemEventType.DrugToProblem);
            durTyps.Add("Drug to Drug", DrugInteractionProblem.eProblemEventType.DrugToDrug);
            durTyps.Add("Geriatric Precautions", DrugInteractionProblem.eProblemEventType.Geriatric);
            durTyps.Add("Pediatric Precautions", DrugInteractionProblem.eProblemEventType.Pediatric);

            // The dictionary is filled just above, so this condition is always true and NotSet is
            // never returned from here.
            if (durTyps != null && durTyps.Count > 0)
            {
                // An unknown label throws KeyNotFoundException rather than returning NotSet, and a
                // null sType throws ArgumentNullException.
                return durTyps[sType];

            }
            else
            {
                return DrugInteractionProblem.eProblemEventType.NotSet;
            }
        }

        /// <summary>
        /// Method to return list of Geriatric Precautions.
        /// </summary>
        /// <returns></returns>
        public IList<GeriatricPrecaution> GetGeriatricPrecautions()
        {
            GeriatricPrecautionLoader loader = new GeriatricPrecautionLoader();

            IList<GeriatricPrecaution> geriPrecautions = loader.GetAllGeriatricPrecautions();

            return geriPrecautions;
        }

        /// <summary>
        /// Method to return list of Pediatric Precautions.
        /// </summary>
        /// <returns></returns>
        public IList<PediatricPrecaution> GetPediatricPrecautions()
        {
            PediatricPrecautionLoader loader = new PediatricPrecautionLoader();

            IList<PediatricPrecaution> pediPrecautions = loader.GetAllPediatricPrecautions();

            return pediPrecautions;
        }

        /// <summary>
        /// Method to return Suppressed records
        /// based on DUR type.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="durType"></param>
        /// <returns></returns>
        public IList<PractSuppressDUR> GetSuppressRecsbyType(string enterprise_id, string practice_id, int durType)
        {
            // durType is the integer value of an eProblemEventType, the same value the Save
            // methods write, so a list fetched by type holds only the rows saved under that type.
            PracticeDurSuppressLoader loader = new PracticeDurSuppressLoader();

            IList<PractSuppressDUR> suppressList = loader.GetListByDurType(enterprise_id, practice_id, durType);

            return suppressList;
        }

        /// <summary>
        /// Method to delete Suppress Dur record based on Dur Type.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="userid"></param>
        /// <param name="durType"></param>
        public void DeleteSuppressRecsbyType(string enterprise_id, string practice_id, int userid, int durType)
        {
            PracticeDurSuppressLoader loader = new PracticeDurSuppressLoader();

            // Deletes every suppression of one DUR type for the practice in a single call, unlike
            // DeleteSuppressRecs, which removes chosen rows one at a time by UniqID.
            loader.DeleteListByDurType(enterprise_id, practice_id, userid, durType);
        }
        
        /// <summary>
        /// Method to save Suppress Ped Dur records.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="pedi_code"></param>
        /// <returns></returns>
        public void SavePedSuppressRec(string enterprise_id, string practice_id, int userid, int pedi_code)
        {
            PracticeDurSuppressSaver saver = new PracticeDurSuppressSaver();

            // The saver takes one key and three optional detail strings. Pediatric rows fill only
            // the key with the precaution code, so the three trailing fields are empty strings
            // rather than null.
            saver.Save(enterprise_id, practice_id, userid, (int)DrugInteractionProblem.eProblemEventType.Pediatric, pedi_code.ToString(), "", "", "");
        }

        /// <summary>
        /// Method to save Suppress Geri Dur records.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="geri_code"></param>
        /// <returns></returns>
        public void SaveGerSuppressRec(string enterprise_id, string practice_id, int userid, int geri_code)
        {
            PracticeDurSuppressSaver saver = new PracticeDurSuppressSaver();

            // Same layout as the pediatric save: only the geriatric code is stored as the key and
            // the detail fields are left empty.
            saver.Save(enterprise_id, practice_id, userid, (int)DrugInteractionProblem.eProblemEventType.Geriatric, geri_code.ToString(), "", "", "");
        }

        /// <summary>
        /// Method to save Suppress Drug to Problem Dur records.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <returns></returns>
        public void SaveDrug2ProblemSuppressRec(string enterprise_id, string practice_id, int userid, int gcn_seqno, string dxid, string icd9_code, int sev_level)
        {
            PracticeDurSuppressSaver saver = new PracticeDurSuppressSaver();

            // Drug-to-problem rows use all four fields, in order: GCN sequence number as the key,
            // then dxid, ICD code and severity level. The reading code must expect this order; for
            // example gcn 1234, severity 2 are stored as "1234" and "2".
            saver.Save(enterprise_id, practice_id, userid, (int)DrugInteractionProblem.eProblemEventType.DrugToProblem, gcn_seqno.ToString(), dxid, icd9_code, sev_level.ToString());
        }

        /// <summary>
        /// Method to get Medication names based on search str.
        /// </summary>
        /// <param name="searchstr"></param>
        /// <returns></returns>
        public Dictionary<int, string> GetMedNames(string searchstr)
        {
            MedicationDbHelper dbhelper = new MedicationDbHelper();

            return dbhelper.SearchFDB_MedicationNames(searchstr);
        }

        /// <summary>
        /// Method returns list of Gcn_seqno based on list of medication names.
        /// </summary>
        /// <param name="medNameIdList"></param>
        /// <returns></returns>
        public IList<int> GetGcnSeqfromMedNameIds(List<int> medNameIdList)
        {
            MedicationDbHelper dbhelper = new MedicationDbHelper();

            return dbhelper.GetGcnSeqfromMedNameIds(medNameIdList);
        }

        /// <summary>
        /// Method returns list of Hicl_seqno based on list of medication names.
        /// </summary>
        /// <param name="medNameIdList"></param>
        /// <returns></returns>
        public IList<int> GetHiclSeqfromMedNameIds(List<int> medNameIdList)
        {
            MedicationDbHelper dbhelper = new MedicationDbHelper();

            return dbhelper.GetHiclSeqfromMedNameIds(medNameIdList);
        }

        /// <summary>
        /// Method returns list of Contraindications based 
        /// in list of medication names.
        /// </summary>
        /// <param name="medNameIdList"></param>
        /// <returns></returns>
        public IList<Contraindication> GetContraindicationsbyMedNameID(List<int> medNameIdList)
        {
            // The database schema decides which contraindication loader runs. Both sit behind
            // IContraindicationLoader, so callers get the same list type either way.
            var icd10 = MedicationDbHelper.DbSupportsICD10();
            IContraindicationLoader loader;
            if (icd10)
            {
                loader = new ContraindicationICD10Loader();
            }
            else
            {
                loader = new ContraindicationLoader();
            }

            return loader.GetContraindicationsbyMedNameID(medNameIdList);
        }

        /// <summary>
        /// Method to return Drug2Drug interactions based on medication names.
        /// </summary>
        /// <param name="medNameIdList"></param>
        /// <returns></returns>
        public IList<GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction> GetInteractionsbyMedNameID(List<int> medNameIdList)
        {
            DrugInteractionLoader loader = new DrugInteractionLoader();

            return loader.GetInteractionsbyMedNameID(medNameIdList);
        }

        /// <summary>
        /// Method to save Suppress Drug2Drug Dur records.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="userid"></param>
        /// <param name="di_code"></param>
        /// <returns></returns>
        public void SaveDrug2DrugSuppressRec(string enterprise_id, string practice_id, int userid, int di_code)
        {
            PracticeDurSuppressSaver saver = new PracticeDurSuppressSaver();

            // Drug-to-drug rows key on the interaction code only; the detail fields are left
            // empty.
            saver.Save(enterprise_id, practice_id, userid, (int)DrugInteractionProblem.eProblemEventType.DrugToDrug, di_code.ToString(), "", "", "");
        }

        /// <summary>
        /// Method returns Drug2Allergy items based on medication names.
        /// </summary>
        /// <param name="medNameIdList"></param>
        /// <returns></returns>
        public IList<DAM> GetAllergyInteractionsbyMedNameID(List<int> medNameIdList)
        {
            DAMLoader loader = new DAMLoader();

            return loader.GetAllergyInteractionsbyMedNameID(medNameIdList);
        }

        /// <summary>
        /// Method returns Drug2Allergy items based on hicl_seqno.
        /// </summary>
        /// <param name="hicl_seqno"></param>
        /// <returns></returns>
        public IList<DAM> GetAllergyInteractionsbyHiclSeqno(int hicl_seqno)
        {
            DAMLoader loader = new DAMLoader();

            // Looks up by a single hicl_seqno, unlike GetAllergyInteractionsbyMedNameID, which
            // takes a list of medication name ids.
            return loader.GetMedicationDAMList(hicl_seqno);
        }

        /// <summary>
        /// Method to save Drug2Allergy Dur suppressed records.
        /// </summary>
        /// <param name="enterprise_id"></param>
        /// <param name="practice_id"></param>
        /// <param name="userid"></param>
        /// <param name="hicl_seqno"></param>
        /// <param name="allergy_id"></param>
        /// <param name="allergy_type"></param>
        /// <param name="AllergyOrIntoleanceInd"></param>
        /// <returns></returns>
        public void SaveDrug2AllergySuppressRec(string enterprise_id, string practice_id, int userid, int hicl_seqno, string allergy_id, int allergy_type, string AllergyOrIntoleanceInd)
        {
            PracticeDurSuppressSaver saver = new PracticeDurSuppressSaver();

            // Drug-to-allergy rows store hicl_seqno as the key, then allergy id, allergy id type
            // and the allergy-or-intolerance indicator, in that order.
            saver.Save(enterprise_id, practice_id, userid, (int)DrugInteractionProblem.eProblemEventType.DrugToAllergy, hicl_seqno.ToString(), allergy_id, allergy_type.ToString(), AllergyOrIntoleanceInd);
        }
        
        /// <summary>
        /// Method to return allergy description using allergyid
        /// and allergyid type.
        /// </summary>
        /// <param name="allergy_id"></param>
        /// <param name="allergyid_type"></param>
        /// <returns></returns>
        public string GetAllergyDesc(string allergy_id, int allergyid_type)
        {
            MedicationDbHelper medhelper = new MedicationDbHelper();

            return medhelper.GetAllergyDescription(allergy_id, allergyid_type);
        }

        /// <summary>
        /// Method deletes all records based
        /// on given list.
        /// </summary>
        /// <param name="userid"></param>
        /// <param name="deleterecs"></param>
        public void DeleteSuppressRecs(int userid, IList<PractSuppressDUR> deleterecs)
        {
            PracticeDurSuppressLoader loader = new PracticeDurSuppressLoader();

            // Deletes run one call per record with no surrounding transaction here, so an
            // exception partway leaves the earlier rows already deleted. An empty list deletes
            // nothing, and a null list throws.
            foreach (PractSuppressDUR delrec in deleterecs)
            {
                loader.DeletePracticeSuppressRec(userid, delrec.UniqID);
            }
        }
        #endregion
    }
}
