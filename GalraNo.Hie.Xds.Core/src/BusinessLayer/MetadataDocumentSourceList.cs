/*
 * Keeps an in-memory list of document sources and finds one by numeric id or by OID, returning the
 * first match in list order or null when none matches.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class MetadataDocumentSourceList
    {
        public List<DocumentSourceBo> DocumentSourceList { get; set; }

        public MetadataDocumentSourceList()
        {
            DocumentSourceList = new List<DocumentSourceBo>();
        }

        #region Public Methods

        public DocumentSourceBo GetDocumentSourceFromId(int id)
        {
            return (from s in DocumentSourceList
                    where s.Id == id
                    select s).FirstOrDefault();
        }

        /// <summary>
        /// The OID match here is exact and case-sensitive, unlike the one in DocumentSourceExists.
        /// </summary>
        public DocumentSourceBo GetDocumentSourceFromOid(string oid)
        {
            return (from s in DocumentSourceList
                    where s.Oid == oid
                    select s).FirstOrDefault();
        }

        /// <summary>
        /// Compares OIDs with the invariant culture and ignores case, so "1.2.ABC" matches
        /// "1.2.abc". The out parameter gets the first match or null, and the return value only
        /// says whether a match was found.
        /// </summary>
        public bool DocumentSourceExists(string oid, out DocumentSourceBo documentSourceBo)
        {
            documentSourceBo =
                (from s in DocumentSourceList
                 where string.Compare(s.Oid, oid, CultureInfo.InvariantCulture, CompareOptions.IgnoreCase) == 0
                 select s).FirstOrDefault();

            if (documentSourceBo == null)
                return false;

            return true;
        }

        #endregion
    }
}
