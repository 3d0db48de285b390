using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // The provider of an EMR id at a practice, as the services look up the host's current provider.
    public partial class GaldaRelProvidersCollection
    {
        public GaldaRelProvidersCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice, string emrProviderId)
            : base(cdb, "SELECT * FROM nx_provider WHERE practice_id = @practice_id AND provider_id = @provider_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@practice_id", practice.PracticeId), new SmartParam("@provider_id", emrProviderId ?? string.Empty))
        { }
    }
}

namespace GalraNo.NextMD.Practice
{
    // The persons the host's lookup found (several where it allows picking many).
    public partial class NextMDPatientCollection
    {
        public NextMDPatientCollection(ClientDatabaseConnection cdb, string[] personIds)
        {
            foreach (string personId in personIds)
                AddRange(new NextMDPatientCollection(cdb, personId.Trim()));
        }
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    // The appointment of an id (the services send one appointment to the portal).
    public partial class EPMAppointmentCollection
    {
        public EPMAppointmentCollection(ClientDatabaseConnection cdb, string appointmentId)
        {
            Load(cdb, "SELECT " + Columns + " FROM nx_appointment WHERE row_id = @row_id", new SmartParam("@row_id", appointmentId ?? string.Empty));
        }
    }
}
