/*
 * Reads and writes two versions kept as child elements of the HieConfiguration root of an
 * XDocument: a gateway configuration version parsed as a double and a codebase version parsed as
 * System.Version. Reads throw when the element is missing, empty or unparsable. Writes first
 * create a missing element under the root and then set its text. All changes are made in place on
 * the document given to the constructor.
 */
using System;
using System.Globalization;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Versioning
{
  public class HieConfigVersionRepository : IVersionedDocumentRepository
  {
    public const string HieGatewayVersionPath = "/HieConfiguration/HieGatewayVersion";
    public const string CodeBaseVersionPath = "/HieConfiguration/CodeBaseVersion";
    private readonly XDocument doc;

    public HieConfigVersionRepository(XDocument doc)
    {
      if (doc == null) { throw new ArgumentNullException("doc"); }
      this.doc = doc;
    }

    public double GetVersion()
    {
      XElement versionNode = GetVersionNode(HieGatewayVersionPath);
      // Float with AllowThousands accepts forms such as "2.5", " 2.5e0 " or "1,002.5", and the
      // last one is read as 1002.5.
      double version;
      // TryParse uses the invariant culture, matching how SetVersion writes the value.
      if (!double.TryParse(versionNode.Value, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out version))
      {
        throw new Exception(string.Format(ErrorMessages.UnableToFormatVersion, versionNode.Value));
      }
      return version;
    }

    public Version GetCodebaseVersion()
    {
      XElement versionNode = GetVersionNode(CodeBaseVersionPath);
      try
      {
        // Version needs two to four numeric parts, such as "5.6.5"; a value like "5" or "5.x"
        // throws and is rewrapped below.
        return new Version(versionNode.Value);
      }
      catch (Exception)
      {
        throw new Exception(string.Format(ErrorMessages.UnableToFormatVersion, versionNode.Value));
      }
    }

    public void SetVersion(double version)
    {
      XElement versionNode = GetOrCreateVersionNode(HieGatewayVersionPath,"HieGatewayVersion");
      versionNode.SetValue(version);
    }

    public void SetCodebaseVersion(Version version)
    {
      if (version == null) { throw new ArgumentNullException("version");}
      XElement versionNode = GetOrCreateVersionNode(CodeBaseVersionPath, "CodeBaseVersion");
      // The Version is written as its string form, for example "5.6.5", which GetCodebaseVersion
      // can parse back.
      versionNode.SetValue(version);
    }

    private XElement GetVersionNode(string xPath)
    {
      // The path is absolute, so a document whose root is not named HieConfiguration yields null
      // here and the exception below.
      XElement versionNode = doc.XPathSelectElement(xPath);

      if (versionNode == null)
      {
        throw new Exception(ErrorMessages.VersionNodeNotPresent);
      }

      // An element that exists but has empty text counts as missing and raises the same error.
      if (versionNode.Value.IsNullOrEmpty())
      {
        throw new Exception(ErrorMessages.VersionNodeNotPresent);
      }

      return versionNode;
    }

    private XElement GetOrCreateVersionNode(string xPath, string versionNodeName)
    {
      var versionNode = doc.XPathSelectElement(xPath);
      if (versionNode == null)
      {
        // The new element is added under whatever the root is, so the path query below finds it
        // only when the root is HieConfiguration.
        doc.Root.Add(new XElement(versionNodeName));
      }
      // Querying again returns either the existing element or the one just added through the same
      // path.
      return doc.XPathSelectElement(xPath);
    }
  }
}
