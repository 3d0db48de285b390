/*
 * Plain export record for one template data entry: ids, nullable timestamps and the data itself as
 * an XElement tree. It carries no DataContract attribute.
 */
using System;
using System.Xml.Linq;

namespace GalraNo.PatientPortal.Contract.Export
{
    public class TemplateDataExport
    {
        public Guid Id { get; set; }
        public DateTime? CreateTimeStamp { get; set; }
        public DateTime? ModifyTimeStamp { get; set; }
        public DateTime? DateAssigned { get; set; }
        public Guid TemplateAssignmentId { get; set; }
        public Guid TemplateSetMemberId { get; set; }
        public XElement TemplateDataXml { get; set; }
    }
}
