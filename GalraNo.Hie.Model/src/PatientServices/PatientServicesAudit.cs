/*
 * Ids, systems and timestamps of creation and last change. Address, Phone, Patient,
 * PatientIdentity, IdentitySource and NotificationErrorLog each create one in their constructors.
 */
using System;

namespace GalraNo.Hie.Model.PatientServices
{
    public class PatientServicesAudit
    {
        public int CreatedBy { get; set; }

        public int ModifiedBy { get; set; }

        public DateTime CreateTimestamp { get; set; }

        public DateTime ModifyTimestamp { get; set; }

        public int ModifiedBySystem { get; set; }

        public int CreatedBySystem { get; set; }
    }
}
