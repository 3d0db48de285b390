/*
 * Plain holder for one exported template assignment; it has no DataContract or Column attributes,
 * unlike the contract classes beside it.
 */
using System;

namespace GalraNo.PatientPortal.Contract.Export
{
    public class  TemplateAssignmentExport
    {
       
        public Guid Id { get; set; }

        
        public string Name { get; set; }

        
        public Guid ProxyId { get; set; }

        
        public DateTime CreateTimeStamp { get; set; }

        
        public DateTime ModifyTimeStamp { get; set; }

        
        public Guid NXPracticeID { get; set; }
        
        public Guid NXPatientID { get; set; }
        
        public string EMRPracticeId { get; set; }
        
        public Guid EMRPersonID { get; set; }
        
        /// <summary>
        /// DateAssigned and DateCompleted may be null, while the non-nullable timestamps above
        /// default to DateTime.MinValue when unset.
        /// </summary>
        public DateTime? DateAssigned { get; set; }
        
        public DateTime? DateCompleted { get; set; }
        
        public Guid TemplateSetId { get; set; }
        
        public Int32 CreatedBy { get; set; }
    }
}
