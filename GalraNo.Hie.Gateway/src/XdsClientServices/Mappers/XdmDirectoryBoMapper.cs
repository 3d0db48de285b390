/*
 * Deep-copies an XDM directory tree from contract DTOs into business objects. CopyDirectory
 * recurses into each subdirectory, and CopyFiles rebuilds each file from its name and data, so the
 * result mirrors the source tree node for node. Null or empty file and directory collections
 * become new empty lists. As a result, no produced directory at any level has null Files or
 * Directories.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdmDirectoryBoMapper : IMapper<XdmDirectoryDto, XdmDirectoryBo>
    {
        /// <summary>
        /// A null source is dereferenced in CopyDirectory and throws instead of mapping to null.
        /// </summary>
        public XdmDirectoryBo Map(XdmDirectoryDto source)
        {
            return CopyDirectory(source);
        }

        private List<XdmFileBo> CopyFiles(ICollection<XdmFileDto> fileBos)
        {
            if(fileBos.IsNullOrEmpty())
            {
                return new List<XdmFileBo>();
            }

            var newFiles = fileBos.Cast<XdmFileDto>()
                .Select(fileBo => new XdmFileBo(fileBo.Name, fileBo.Data));
            
            return newFiles.ToList();
        }

        private XdmDirectoryBo CopyDirectory(XdmDirectoryDto directoryBo)
        {
            // Recursion goes one call deeper per nesting level; a null entry inside Directories
            // would throw when its Name is read.
            var hasSubDirectories = !directoryBo.Directories.IsNullOrEmpty();
            
            var result = new XdmDirectoryBo(directoryBo.Name)
            {
                Files =  CopyFiles(directoryBo.Files),
                Directories = hasSubDirectories ? directoryBo.Directories.Cast<XdmDirectoryDto>()
                    .Select(bo => CopyDirectory(bo)).ToList() : new List<XdmDirectoryBo>()
            };
            
            return result;
        }
    }
}
