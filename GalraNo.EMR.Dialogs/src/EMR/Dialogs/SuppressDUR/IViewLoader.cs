/*
 * Loads the main suppression view and each per-type view, with every method taking the same
 * enterprise, practice and user id strings. user_id is a string here, while the data service takes
 * an int userid.
 */
namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface IViewLoader
    {
        void LoadMainView(string enterprise_id, string practice_id, string user_id);
        void LoadPedDURView(string enterprise_id, string practice_id, string user_id);
        void LoadGerDURView(string enterprise_id, string practice_id, string user_id);
        void LoadDrug2DrugDURView(string enterprise_id, string practice_id, string user_id);
        void LoadDrug2AllergyDURView(string enterprise_id, string practice_id, string user_id);
        void LoadDrug2ProblemDURView(string enterprise_id, string practice_id, string user_id);
    }
}
