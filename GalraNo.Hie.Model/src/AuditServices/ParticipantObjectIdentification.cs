using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// Something the audited event acted on, such as a patient, a document or a query.
    /// </summary>
    public class ParticipantObjectIdentification
    {
        public ParticipantObjectIdentification()
        {
            // Starts empty so details can be added at once.
            ParticipantObjectDetails = new HashSet<ParticipantObjectDetail>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Identifier for the participant object (e.g. Unique instance identifier for a service directory
        /// entry, User, Query, Resource, Provider, etc...).
        /// The type of identifier can be inferred from the IdTypeCode attribute.
        /// </summary>
        public string ParticipantObjectId { get; set; }

        /// <summary>
        /// Free text; none of the shown code checks or limits its values.
        /// </summary>
        public string Sensitivity { get; set; }

        /// <summary>
        /// If the ParticipantObjectIdentification is for a query event.
        /// </summary>
        public bool? IsQuery { get; set; }

        /// <summary>
        /// The query string, or other content for ATNA_QUERY audit events from the XCPD messages,
        /// - base64 encoded for query only; primarily for query topic which contains patient, etc.
        /// Always paired with the ParticipantObjectDetails.
        /// </summary>
        public byte[] Query { get; set; }

        /// <summary>
        /// The name of the participant object. 
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Patient audit event indicator.
        /// 
        /// 1 = Create
        /// 2 = Access/Use
        /// 3 = Disclose
        /// 4 = Disseminate
        /// 5 = Modify/Update
        /// 6 = Print
        /// 7 = Query
        /// 8 = Share
        /// 9 = Destroy/Delete
        /// 10 = Store
        /// </summary>
        public byte? DataLifeCycle { get; set; }

        /// <summary>
        /// The type of the participant object.
        /// 
        /// 1 = Person
        /// 2 = System Object
        /// 3 = Organization
        /// 4 = Other
        /// 5 = Service Directory Entry
        /// </summary>
        public byte? Type { get; set; }

        /// <summary>
        /// The role of the participant object.
        /// 
        /// 1 = Patient
        /// 2 = Location
        /// 3 = Report
        /// 4 = Resource
        /// 5 = Master File
        /// 6 = User (Identity)
        /// 7 = List
        /// 8 = Doctor
        /// 9 = Subscriber
        /// 10 = Guarantor
        /// 11 = Security User Entity
        /// 12 = Security User Group
        /// 13 = Security Resource
        /// 14 = Security Granularity Definition
        /// 15 = Provider
        /// 16 = Data Destination
        /// 17 = Data Repository
        /// 18 = Schedule
        /// 19 = Customer
        /// 20 = Job
        /// 21 = Job Stream
        /// 22 = Table
        /// 23 = Routing Criteria
        /// 24 = Query
        /// </summary>
        public byte? TypeRole { get; set; }

        /// <summary>
        /// Pointer to the AuditMessage table.
        /// </summary>
        public virtual AuditMessage AuditMessage { get; set; }

        /// <summary>
        /// Pointer to the CodedValueType table. Identifier for the object type being audited.
        /// </summary>
        public virtual CodedValueType IdTypeCode { get; set; }

        /// <summary>
        /// Pointer to the ParticipantObjectDetail table. Used to index the additional participant object identification data.
        /// </summary>
        public virtual ICollection<ParticipantObjectDetail> ParticipantObjectDetails { get; set; }
    }
}
