/*
 * Response holding the matched documents plus inherited status and exception fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetDocumentsQueryResponseBo : BaseQueryResponseBo
    {
        public List<DocumentBo> DocumentBos { get; set; }
    }
}
