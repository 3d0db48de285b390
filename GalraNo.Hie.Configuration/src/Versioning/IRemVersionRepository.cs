/*
 * Keeps both versions as attributes on the iREM root element: minorVersion holds the document
 * version and version holds the codebase version. Missing or empty values read as 0 and 5.6.0. A
 * document without an iREM root throws on every call.
 */
using System;
using System.Xml.Linq;

namespace GalraNo.Hie.Configuration.Versioning
{
  public class IRemVersionRepository : IVersionedDocumentRepository
  {
    private readonly XDocument doc;
    public IRemVersionRepository(XDocument doc)
    {
      if (doc == null) { throw new ArgumentNullException("doc"); }
      this.doc = doc;
    }

    public double GetVersion()
    {
      double version = 0;
      XAttribute minorVersionAttrib = doc.Element("iREM").Attribute("minorVersion");

      if (minorVersionAttrib == null || string.IsNullOrEmpty(minorVersionAttrib.Value))
      {
        return version;
      }

      // Parsing uses the current culture and the result is not checked. On failure TryParse sets
      // version to 0, so an unparsable value reads as 0.
      double.TryParse(minorVersionAttrib.Value, out version);
      return version;
    }

    public Version GetCodebaseVersion()
    {
      XAttribute codebaseVersionAttribute = doc.Element("iREM").Attribute("version");

      if (codebaseVersionAttribute == null || String.IsNullOrEmpty(codebaseVersionAttribute.Value))
      {
        return new Version(5, 6, 0);
      }

      // Unlike a missing or empty value, a malformed value such as "5.x" makes the Version
      // constructor throw here.
      return new Version(codebaseVersionAttribute.Value);
    }

    public void SetVersion(double version)
    {
      // The value is written in the current culture, the same culture GetVersion parses with.
      doc.Element("iREM").SetAttributeValue("minorVersion", version.ToString());
    }

    public void SetCodebaseVersion(Version version)
    {
      // A null version throws here, from the ToString call.
      doc.Element("iREM").SetAttributeValue("version", version.ToString());
    }


  }
}
