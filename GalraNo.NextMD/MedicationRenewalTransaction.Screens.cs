using System;
using System.Collections.Generic;
using System.Web;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Medications
{
    // What the renewal screens read and set on a patient's renewal request besides.
    public partial class MedicationRenewalTransaction
    {
        public string PracticeId { get; set; }
        public string PharmacyId { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public DateTime? PatientDOB { get; set; }
        public DateTime? RequestDate { get; set; }
        public DateTime? ResponseDate { get; set; }
        public DateTime? HandledWhen { get; set; }
        public string Reason { get; set; }
        public string RenewalResponse { get; set; }
        public string RecipientName { get; set; }
        public string SubCategoryName { get; set; }
        public string RoutingSubCategoryId { get; set; }
        public string RoutingReceiptientId { get; set; }
        public string ProxyId { get; set; }
        public string EncounterId { get; set; }
        public string AssignedTo { get; set; }
        public EmrPrincipalTypes AssignedToType { get; set; }

        /// <summary>The patient's reason for the request, decoded from the web form.</summary>
        public string getDecodedReason()
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(Reason ?? string.Empty));
        }

        /// <summary>The request as a task tells of it: the patient, then each medication asked for (read on the connection).</summary>
        public string ToString(ClientDatabaseConnection cdb)
        {
            if (Items == null || Items.Count == 0)
                LoadChildren(cdb);
            System.Text.StringBuilder text = new System.Text.StringBuilder();
            text.Append(PatientLastName).Append(", ").Append(PatientFirstName);
            foreach (MedicationRenewalItem item in LineItems)
                text.AppendLine().Append(item.MedicationName);
            return text.ToString();
        }

    }
}
