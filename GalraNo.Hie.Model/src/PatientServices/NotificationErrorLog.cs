/*
 * Logs an error message against the Guid of a notification event; the constructor creates the
 * audit block.
 */
using System;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class NotificationErrorLog : IAuditable
    {
        public NotificationErrorLog()
        {
            AuditFields = new PatientServicesAudit();
        }

        public int Id { get; set; }

        public Guid EventId { get; set; }

        public string ErrorMessage { get; set; }

        public PatientServicesAudit AuditFields { get; set; }
    }
}
