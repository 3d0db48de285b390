/*
 * Represents one procedure from a patient health record request. It is a data contract whose
 * members are paired with column names by the Column attribute and tied to request, person,
 * practice and visit references.
 */
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrProcedure : IExtensibleDataObject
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
        [Column("procedure_id")]
        public Guid ProcedureId { get; set; }

        [DataMember]
        [Column("procedurename")]
        public string ProcedureName { get; set; }

        /// <summary>
        /// DateLow and DateHigh are set independently: nothing here checks that DateLow comes
        /// before DateHigh, and a missing value arrives as DateTime.MinValue.
        /// </summary>
        [DataMember]
        [Column("datelow")]
        public DateTime DateLow { get; set; }

        [DataMember]
        [Column("datehigh")]
        public DateTime DateHigh { get; set; }
    }
}
