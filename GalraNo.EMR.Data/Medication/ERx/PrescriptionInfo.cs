using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication.ERx
{
    /// <summary>The patient, prescriber, clinic and supervisor data an e-prescription sends (MedicationDbHelper.GetRxInfo).</summary>
    public class PrescriptionInfo
    {
        public PrescriptionInfo()
        {
            PatientContactNumbers = new List<GalraNo.Erx.Data.ContactNumber>();
        }

        public string PersonId { get; set; }
        public string MedicalRecordNbr { get; set; }
        public string SSNNbr { get; set; }
        public string Pat_last_name { get; set; }
        public string Pat_first_name { get; set; }
        public string Pat_middle_name { get; set; }
        public string Pat_prefix { get; set; }
        public string Pat_suffix { get; set; }
        public string Pat_Email { get; set; }
        public string Address_line_1 { get; set; }
        public string Address_line_2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Date_of_birth { get; set; }
        public string Sex { get; set; } = string.Empty;
        public List<GalraNo.Erx.Data.ContactNumber> PatientContactNumbers { get; private set; }
        public string Practice_name { get; set; }
        public string Clinic_addr_line_1 { get; set; }
        public string Clinic_addr_line_2 { get; set; }
        public string Clinic_city { get; set; }
        public string Clinic_state { get; set; }
        public string Clinic_zip { get; set; }
        public string Provider_id { get; set; }
        public string Provider_last_name { get; set; }
        public string Provider_first_name { get; set; }
        public string Provider_middle_name { get; set; }
        public string Provider_degree { get; set; }
        public string Provider_dea_nbr { get; set; }
        public string Provider_email { get; set; }
        public string Prov_phone { get; set; }
        public string Prov_fax { get; set; }
        public string SPI_nbr { get; set; }
        public string NPI { get; set; }
        public string StateLicenseNumber { get; set; }
        public string other_lic_desc { get; set; }
        public string other_lic_nbr { get; set; }
        public bool RequireSupervisor { get; set; }
        public string SupervisorId { get; set; }
        public bool IsSupplyInd { get; set; }
    }
}
