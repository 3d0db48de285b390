/*
 * One lab test result row for a health record, serving as both a serializable contract and a
 * column-mapped entity. The request, person, practice, visit and lab ids tie the row to its
 * context. Result and reference range values are kept as strings, so no numeric comparison happens
 * here. PersonName and PracticeName carry no Column attribute.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrLab : IExtensibleDataObject
    {
        // Implement ExtensionData
        // For version tolerance
        ExtensionDataObject extensionDataValue;
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return extensionDataValue;
            }
            set
            {
                extensionDataValue = value;
            }
        }

        /// <summary>
        /// Attribute order does not matter; mapping comes only from the column string.
        /// </summary>
        [iFX.Data.Entity.Column("request_id")]
        [DataMember]
        public Guid RequestId { get; set; }

        [iFX.Data.Entity.Column("person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [iFX.Data.Entity.Column("practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("visit_ref_id")]
        public Guid VisitRefId { get; set; }

        [iFX.Data.Entity.Column("lab_id")]
        [DataMember]
        public Guid LabId { get; set; }

        [iFX.Data.Entity.Column("panel_name")]
        [DataMember]
        public string PanelName { get; set; }

        [iFX.Data.Entity.Column("test_name")]
        [DataMember]
        public string TestName { get; set; }

        /// <summary>
        /// Not nullable, so a missing value becomes DateTime.MinValue rather than null.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("test_date")]
        public DateTime TestDate { get; set; }

        /// <summary>
        /// A string, so a value such as "5.4" and a text result both fit without parsing.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("measure")]
        public string Measure { get; set; }

        [iFX.Data.Entity.Column("unit")]
        [DataMember]
        public string Unit { get; set; }

        /// <summary>
        /// Each bound has its own unit column, so it can differ from Unit.
        /// </summary>
        [iFX.Data.Entity.Column("reference_range_low")]
        [DataMember]
        public string ReferenceRangeLow { get; set; }


        [DataMember]
        [iFX.Data.Entity.Column("reference_range_low_unit")]
        public string ReferenceRangeLowUnit { get; set; }


        [iFX.Data.Entity.Column("reference_range_high")]
        [DataMember]
        public string ReferenceRangeHigh { get; set; }


        [DataMember]
        [iFX.Data.Entity.Column("reference_range_high_unit")]
        public string ReferenceRangeHighUnit { get; set; }

        /// <summary>
        /// Stored as raw text with no interpretation here.
        /// </summary>
        [iFX.Data.Entity.Column("abnormal_flag")]
        [DataMember]
        public string AbnormalFlag { get; set; }

        /// <summary>
        /// The property is singular but maps to the "comments" column, and the wire name is
        /// "Comment".
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("comments")]
        public string Comment { get; set; }
        /// <summary>
        /// Has no column mapping, so it is filled outside the column binding or left null.
        /// </summary>
        [DataMember]
        public string PersonName { get; set; }
        [DataMember]
        public string PracticeName { get; set; }
    }
}
