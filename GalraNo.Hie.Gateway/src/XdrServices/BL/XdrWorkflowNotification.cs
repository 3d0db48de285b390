/*
 * Carries the data for one workflow notification about a patient: the receiving practice and
 * provider, the patient name and person id, and the sending author.
 */
using System;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdrServices.BL
{
    public class XdrWorkflowNotification
    {
        public string PracticeTo { get; set; }
        public Guid ProviderIdTo { get; set; }
        public string PatientName { get; set; }
        public Guid PersonId { get; set; }
        public AuthorBo From { get; set; }
    }
}
