using System.Xml.Linq;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on DefaultXDocumentRepository (the members its implementations share).</summary>
    public interface IXDocumentRepository
    {
        XDocument Load(string path);
        void Save(XDocument document, string path);
    }
}
