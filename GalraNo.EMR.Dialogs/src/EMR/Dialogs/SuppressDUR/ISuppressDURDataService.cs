/*
 * Data access for practice-level DUR suppression. It lists DUR types and maps a type name to the
 * problem event enum, and it reads and deletes suppression records. It also resolves medication
 * name ids to GCN and HICL sequence numbers, fetches interactions, contraindications, allergy data
 * and precautions, and saves suppression records.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface ISuppressDURDataService
    {
        IList<string> GetDurTypes();
        DrugInteractionProblem.eProblemEventType GetDUREnumType(string sType);
        /// <summary>
        /// durType is an int here while GetDUREnumType returns an enum, so the enum value must be
        /// converted to int.
        /// </summary>
        IList<PractSuppressDUR> GetSuppressRecsbyType(string enterprise_id, string practice_id, int durType);
        void DeleteSuppressRecsbyType(string enterprise_id, string practice_id, int userid, int durType);
        /// <summary>
        /// Unlike the by-type delete, this takes explicit records and no enterprise or practice
        /// ids.
        /// </summary>
        void DeleteSuppressRecs(int userid, IList<PractSuppressDUR> deleterecs);
        /// <summary>
        /// Takes a search string and returns names keyed by int.
        /// </summary>
        Dictionary<int, string> GetMedNames(string searchstr);
        IList<int> GetGcnSeqfromMedNameIds(List<int> medNameIdList);
        IList<int> GetHiclSeqfromMedNameIds(List<int> medNameIdList);
        string GetAllergyDesc(string allergy_id, int allergyid_type);
        IList<GeriatricPrecaution> GetGeriatricPrecautions();
        void SaveGerSuppressRec(string enterprise_id, string practice_id, int userid, int geri_code);
        IList<PediatricPrecaution> GetPediatricPrecautions();
        void SavePedSuppressRec(string enterprise_id, string practice_id, int userid, int pedi_code);
        IList<Contraindication> GetContraindicationsbyMedNameID(List<int> medNameIdList);
        /// <summary>
        /// A drug-to-problem record is keyed by GCN seqno, dx id, ICD-9 code and severity level.
        /// </summary>
        void SaveDrug2ProblemSuppressRec(string enterprise_id, string practice_id, int userid, int gcn_seqno, string dxid, string icd9_code, int sev_level);
        IList<GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction> GetInteractionsbyMedNameID(List<int> medNameIdList);
        void SaveDrug2DrugSuppressRec(string enterprise_id, string practice_id, int userid, int di_code);
        IList<DAM> GetAllergyInteractionsbyMedNameID(List<int> medNameIdList);
        IList<DAM> GetAllergyInteractionsbyHiclSeqno(int hicl_seqno);
        /// <summary>
        /// Besides the HICL seqno and allergy id, the record stores the allergy type and an
        /// allergy-or-intolerance indicator string.
        /// </summary>
        void SaveDrug2AllergySuppressRec(string enterprise_id, string practice_id, int userid, int hicl_seqno, string allergy_id, int allergy_type, string AllergyOrIntoleanceInd);
    }
}
