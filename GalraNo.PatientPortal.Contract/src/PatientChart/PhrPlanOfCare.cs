/*
 * Represents one plan-of-care item from a patient health record request. It is carried as a data
 * contract, and the Column attribute pairs its members with column names alongside the request,
 * person, practice and visit references.
 */
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrPlanOfCare : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get; set; }

        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("visit_ref_id")]
        public Guid VisitRefId { get; set; }

        [DataMember]
        [Column("care_id")]
        public Guid CareId { get; set; }

        /// <summary>
        /// The paired column name, plan_of_date, differs from the property name. Because the type
        /// is a non-nullable DateTime, a missing value deserializes as DateTime.MinValue.
        /// </summary>
        [DataMember]
        [Column("plan_of_date")]
        public DateTime PlanOfCareDate { get; set; }

        [DataMember]
        [Column("care_type")] 
        public string CareType { get; set; }

        [DataMember]
        [Column("action")] 
        public string Action { get; set; }

        [DataMember]
        [Column("status")] 
        public string Status { get; set; }
    }
}
