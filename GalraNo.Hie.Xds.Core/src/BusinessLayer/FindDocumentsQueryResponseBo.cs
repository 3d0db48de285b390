/*
 * Response carrying the documents found, plus the inherited status fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class FindDocumentsQueryResponseBo : BaseQueryResponseBo
    {
        public List<DocumentBo> DocumentBos { get; set; }
    }
}
