// The state controlled-substance rules as the medication maintenance screen reads, writes and deletes them.
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedStateDeaRegulationsDbHelper
    {
        void IMedStateDeaRegulationsDbHelper.WriteToDatabase(int userId, IMedMaint_StateDeaRegsModel data)
        {
            MedStateDeaRegulationsData row = data as MedStateDeaRegulationsData
                ?? new MedStateDeaRegulationsData(data.MedId, data.StateDeaId) { DisableErx = data.DisableErx, DisableFax = data.DisableFax };
            WriteToDatabase(userId, row);
        }

        IMedMaint_StateDeaRegsModel IMedStateDeaRegulationsDbHelper.GetMedStateDeaRegulations(int medId)
        {
            return GetMedStateDeaRegulations(medId);
        }

        /// <summary>Removes the medication's rules.</summary>
        public void DeleteRecord(IMedMaint_StateDeaRegsModel data)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM med_state_dea_regs WHERE med_id = @med_id", new SmartParam("@med_id", data.MedId));
            }
        }
    }
}
