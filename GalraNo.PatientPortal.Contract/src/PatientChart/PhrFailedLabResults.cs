/*
 * Holds one PhrFailedLabResults row, with lab, person, practice and request ids, a creation time
 * and HTML content, each mapped to a database column and serialized.
 */
#region Using Directives
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
#endregion
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrFailedLabResults : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        [Column("lab_id")]
        public Guid LabId { get; set; }

        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// The property is named PracticeId, but its column is nx_practice_id.
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get; set; }

        [DataMember]
        [Column("create_timestamp")]
        public DateTime CreateTimeStamp { get; set; }


        /// <summary>
        /// Typed object rather than string, so its runtime type depends on what is read from
        /// html_content.
        /// </summary>
        [DataMember]
        [Column("html_content")]
        public object FailedLabHtmlContent { get; set; }
    }
}
