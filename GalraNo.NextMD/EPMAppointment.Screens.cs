namespace GalraNo.GaldaRel.Appointments
{
    // The archive screen lists requests and responses together: which one an item is.
    public partial class EPMAppointment
    {
        public AppointmentRecordType RecordType { get; set; }
    }
}
