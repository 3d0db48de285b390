/*
 * Describes one problem from a patient's health record as a WCF data contract whose properties
 * each name a paired column.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using System.Xml.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrProblem : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }
        [ColumnAttribute("request_id")]
        [DataMember]
        public Guid RequestId { get; set; }

        [ColumnAttribute("person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [ColumnAttribute("practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        [ColumnAttribute("visit_ref_id")]
        [DataMember]
        public Guid VisitRefId { get; set; }

        [ColumnAttribute("problem_id")]
        [DataMember]
        public Guid ProblemId { get; set; }

        [ColumnAttribute("condition_name")]
        [DataMember]
        public string ConditionName { get; set; }

        [ColumnAttribute("added_date")]
        [DataMember]
        public DateTime AddedDate { get; set; }

        /// <summary>
        /// AddedDate, DateLow and DateHigh are non-nullable, so an unset date reads as
        /// DateTime.MinValue instead of null.
        /// </summary>
        [ColumnAttribute("date_low")]
        [DataMember]
        public DateTime DateLow { get; set; }

        [ColumnAttribute("date_high")]
        [DataMember]
        public DateTime DateHigh { get; set; }

        [ColumnAttribute("status")]
        [DataMember]
        public string Status { get; set; }
    }
}
