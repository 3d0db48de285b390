using System;
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    /// Null date bounds leave that side of the last-update range open.
    /// </summary>
    public class FindFoldersQueryRequestBo : BaseQueryRequestBo
    {
        public string PatientId { get; set; }
        public DateTime? LastUpdateTimeFrom { get; set; }
        public DateTime? LastUpdateTimeTo { get; set; }
        /// <summary>
        /// Codes that the folder must carry to match.
        /// </summary>
        public List<string> CodeList { get; set; }

        /// <summary>
        /// List of codes to filter the query by Availability Status.
        /// </summary>
        public List<string> Status { get; set; }
    }
}
