/*
 * Deep-copies an XDM directory tree from business objects back into contract DTOs, the reverse of
 * XdmDirectoryBoMapper. Each directory is rebuilt from its name, its files are recreated from name
 * and data, and each subdirectory is copied recursively. Null or empty collections turn into fresh
 * empty lists, so every DTO produced has non-null Files and Directories.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdmDirectoryDtoMapper : IMapper<XdmDirectoryBo, XdmDirectoryDto>
    {
        /// <summary>
        /// The root is dereferenced without a check, so passing null throws.
        /// </summary>
        public XdmDirectoryDto Map(XdmDirectoryBo source)
        {
            return CopyDirectory(source);
        }

        private List<XdmFileDto> CopyFiles(ICollection<XdmFileBo> fileBos)
        {
            if (fileBos.IsNullOrEmpty())
            {
                return new List<XdmFileDto>();
            }

            var newFiles = fileBos.Cast<XdmFileBo>()
                .Select(fileBo => new XdmFileDto(fileBo.Name, fileBo.Data));
            
            return newFiles.ToList();
        }

        private XdmDirectoryDto CopyDirectory(XdmDirectoryBo directoryBo)
        {
            // A directory holding only files still gets an empty Directories list, which keeps
            // consumers from null checks while walking the tree.
            var hasSubDirectories = !directoryBo.Directories.IsNullOrEmpty();
            var result = new XdmDirectoryDto(directoryBo.Name)
            {
                Files =  CopyFiles(directoryBo.Files),
                Directories = hasSubDirectories ? directoryBo.Directories.Cast<XdmDirectoryBo>()
                    .Select(bo => CopyDirectory(bo)).ToList() : new List<XdmDirectoryDto>()
            };

            return result;
        }
    }
}
