/*
 * Pairs a file name with its byte content; the name-only constructor leaves Data null until it is
 * set.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class XdmFileBo
    {
        public XdmFileBo(string name)
        {
            Name = name;
        }

        public XdmFileBo(string name, byte[] data)
        {
            Name = name;
            Data = data;
        }

        public string Name { get; set; }
        public byte[] Data { get; set; }
    }
}
