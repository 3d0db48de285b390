/*
 * Filter set for a submission-set search: a patient, status codes, source ids, a submission-time
 * window, an author and content type codes.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class FindSubmissionSetsQueryRequestBo : BaseQueryRequestBo
    {
        public string PatientId { get; set; }
        /// <summary>
        /// List of codes to filter the query by Availbility Status.
        /// </summary>
        public List<string> Status { get; set; }
        public List<string> SourceIds { get; set; }
        /// <summary>
        /// Both ends are nullable, so either side of the window can be left empty.
        /// </summary>
        public DateTime? SubmissionTimeFrom { get; set; }
        public DateTime? SubmissionTimeTo { get; set; }
        public string AuthorPerson { get; set; }
        public List<string> ContentTypeCodes { get; set; }
    }
}
