/*
 * One suppression record: uniq_id, enterprise and practice ids, a DUR type, four generic DURId
 * slots, a delete indicator and a user id.
 */
namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface ISuppressDURModel
    {
        string uniq_id { get; set; }
        string enterprise_id { get; set; }
        string practice_id { get; set; }
        int durType { get; set; }
        string DURId1 { get; set; }
        string DURId2 { get; set; }
        string DURId3 { get; set; }
        string DURId4 { get; set; }
        string delete_ind { get; set; }
        int user_id { get; set; }
    }
}
