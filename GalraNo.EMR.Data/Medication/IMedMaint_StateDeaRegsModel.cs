// The state controlled-substance rules of a medication as the medication maintenance screen edits them.
namespace GalraNo.EMR.Data.Medication
{
    public interface IMedMaint_StateDeaRegsModel
    {
        int MedId { get; set; }
        int StateDeaId { get; set; }
        bool DisableErx { get; set; }
        bool DisableFax { get; set; }
        bool IsModified { get; set; }
        bool IsLoadedFromDb { get; set; }
    }

    public interface IMedStateDeaRegulationsDbHelper
    {
        void WriteToDatabase(int userId, IMedMaint_StateDeaRegsModel data);
        IMedMaint_StateDeaRegsModel GetMedStateDeaRegulations(int medId);
        void DeleteRecord(IMedMaint_StateDeaRegsModel data);
    }
}
