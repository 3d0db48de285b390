/*
 * Models a tree of named files. FindFile searches depth-first: it checks this directory's own
 * files first, then each subdirectory in list order.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class XdmDirectoryBo
    {
        public List<XdmFileBo> Files;
        public List<XdmDirectoryBo> Directories;

        public XdmDirectoryBo(string name)
        {
            Name = name;
            Files = new List<XdmFileBo>();
            Directories = new List<XdmDirectoryBo>();
        }

        public string Name { get; set; }

        public XdmFileBo FindFile(string name)
        {
            // Names are compared after ToLower, so "Doc.XML" matches "doc.xml"; if several match,
            // the first in list order is returned.
            var xdmFile = Files.Find(f => f.Name.ToLower() == name.ToLower());
            if (xdmFile != null)
            {
                return xdmFile;
            }

            foreach (var xdmDirectoryBo in Directories)
            {
                xdmFile = xdmDirectoryBo.FindFile(name);
                if (xdmFile != null)
                {
                    return xdmFile;
                }
            }

            // Null means no file of that name exists anywhere beneath this directory.
            return null;
        }
    }
}
