using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>The provider's e-prescribing enrollment (erx_provider_mstr) and the forms the screens show.</summary>
    public partial class ProviderData
    {
        /// <summary>The provider's SureScripts prescriber id.</summary>
        public string SPI_Nbr { get; set; }
        /// <summary>Retail (SureScripts) enrollment period; DateTime.MinValue where not set.</summary>
        public DateTime SurescriptsEnrollDate { get; set; }
        public DateTime SurescriptsUnenrollDate { get; set; }
        /// <summary>Mail-order enrollment date; DateTime.MinValue where not set.</summary>
        public DateTime LanteToEnrollDate { get; set; }

        /// <summary>Enrolled for retail today: enrolled on or before today, not yet unenrolled.</summary>
        public bool SurescriptsValidEnrollment
        {
            get
            {
                return SurescriptsEnrollDate > DateTime.MinValue && SurescriptsEnrollDate.Date <= DateTime.Today
                    && (SurescriptsUnenrollDate == DateTime.MinValue || SurescriptsUnenrollDate.Date >= DateTime.Today);
            }
        }

        /// <summary>Enrolled for mail order on or before today.</summary>
        public bool LanteToValidEnrollment
        {
            get { return LanteToEnrollDate > DateTime.MinValue && LanteToEnrollDate.Date <= DateTime.Today; }
        }

        /// <summary>A 10-digit phone as (999) 999-9999, with the extension when there is one; other text as it is.</summary>
        public string PhoneFormatted
        {
            get
            {
                string phone = Phone ?? string.Empty;
                if (phone.Length == 10)
                    phone = string.Format("({0}) {1}-{2}", phone.Substring(0, 3), phone.Substring(3, 3), phone.Substring(6));
                return string.IsNullOrEmpty(PhoneExt) ? phone : phone + " x" + PhoneExt;
            }
        }

        /// <summary>Address lines, then "City, State Zip", one a line.</summary>
        public string FullAddress
        {
            get
            {
                string lines = string.IsNullOrEmpty(AddressLine2) ? AddressLine1 : AddressLine1 + Environment.NewLine + AddressLine2;
                return lines + Environment.NewLine + string.Format("{0}, {1} {2}", City, State, Zip);
            }
        }

        internal void LoadErxEnrollment()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT spi_nbr, enroll_date, unenroll_date, lanteto_enroll_date FROM erx_provider_mstr "
                + "WHERE provider_id = @provider_id AND enterprise_id = @enterprise_id AND practice_id = @practice_id", client,
                new SmartParam("@provider_id", Id.ToString()), new SmartParam("@enterprise_id", EnterpriseId), new SmartParam("@practice_id", PracticeId)))
            {
                if (table.Count == 0)
                    return;
                SmartRow row = table[0];
                SPI_Nbr = row["spi_nbr"].GetString();
                SurescriptsEnrollDate = row["enroll_date"].IsNull ? DateTime.MinValue : row["enroll_date"].GetDateTime();
                SurescriptsUnenrollDate = row["unenroll_date"].IsNull ? DateTime.MinValue : row["unenroll_date"].GetDateTime();
                LanteToEnrollDate = row["lanteto_enroll_date"].IsNull ? DateTime.MinValue : row["lanteto_enroll_date"].GetDateTime();
            }
        }
    }
}
