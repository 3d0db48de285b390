/*
 * Response listing the folders found, with inherited status and exception fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFoldersForDocumentQueryResponseBo : BaseQueryResponseBo
    {
        public List<FolderBo> FolderBos { get; set; }
    }
}
