/*
 * Response carrying found folders plus inherited status, return type and exception.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class FindFoldersQueryResponseBo: BaseQueryResponseBo
    {
        public List<FolderBo> FolderBos { get; set; }
    }
}
