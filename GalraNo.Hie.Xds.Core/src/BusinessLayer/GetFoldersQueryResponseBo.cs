/*
 * Response listing matched folders, alongside inherited status, return type and exception.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFoldersQueryResponseBo : BaseQueryResponseBo
    {
        public List<FolderBo> FolderBos { get; set; }
    }
}
