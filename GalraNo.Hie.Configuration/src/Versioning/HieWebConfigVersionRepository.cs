/*
 * Reads and writes the gateway configuration version and the codebase version, stored as value
 * attributes of appSettings add entries keyed HieGatewayConfigVersion and CodebaseVersion. The
 * gateway version is strict: a missing entry, empty value or unparsable number throws, and setting
 * it requires the entry to exist. The codebase version is lenient: a missing, empty or malformed
 * value reads as 5.6.5, and setting it does nothing when the entry is absent.
 */
using System;
using System.Globalization;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration.Versioning
{
  public class HieWebConfigVersionRepository : IVersionedDocumentRepository
  {
    /// <summary>
    /// The XPath takes the first add element whose key matches exactly, compared case-sensitively.
    /// </summary>
    public const string HieGatewayVersionPath = "/configuration/appSettings/add[@key=\"HieGatewayConfigVersion\"]";
    public const string CodeBaseVersionPath = "/configuration/appSettings/add[@key=\"CodebaseVersion\"]";
    private readonly XDocument doc;
    
    public HieWebConfigVersionRepository(XDocument doc)
    {
      if (doc == null) { throw new ArgumentNullException("doc"); }
      this.doc = doc;
    }

    public double GetVersion()
    {
      XElement versionNode = doc.XPathSelectElement(HieGatewayVersionPath);
      
      if (versionNode == null)
      {
        throw new Exception(ErrorMessages.VersionNodeNotPresent);
      }

      XAttribute versionAttribute = versionNode.Attribute("value");
      // A missing attribute is turned into an empty string so that it raises the same error as an
      // empty value.
      var version = versionAttribute == null ? "" : versionAttribute.Value;

      if (String.IsNullOrEmpty(version))
      {
        throw new Exception(ErrorMessages.VersionNodeNotPresent);
      }

      double convVersion;
      // Under the invariant culture "2.5" parses as 2.5 on any machine, while "2,5" treats the
      // comma as a thousands separator and gives 25.
      if (!double.TryParse(version, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out convVersion))
      {
        throw new Exception(string.Format(ErrorMessages.UnableToFormatVersion, version));
      }
      return convVersion;
    }

    public Version GetCodebaseVersion()
    {
      XElement codebaseVersionNode = doc.XPathSelectElement(CodeBaseVersionPath);

      if (codebaseVersionNode == null)
      {
        // 5.6.5 is the fallback codebase version; each of the three failure paths below returns
        // the same value.
        return new Version("5.6.5");
      }

      XAttribute codebaseVersionAttribute = codebaseVersionNode.Attribute("value");

      if (codebaseVersionAttribute == null || codebaseVersionAttribute.Value.IsNullOrEmpty())
      {
        return new Version("5.6.5");
      }

      try
      {
        // A value such as "5" or "abc" makes Version throw, which the catch below turns into the
        // 5.6.5 fallback.
        return new Version(codebaseVersionAttribute.Value);
      }
      catch (Exception)
      {
        return new Version("5.6.5");
      }
    }

    public void SetVersion(double version)
    {
      XElement versionNode = doc.XPathSelectElement(HieGatewayVersionPath);
      if (versionNode == null)
      {
        throw new Exception(ErrorMessages.VersionNodeNotPresent);
      }

      // The double is written in invariant form, so GetVersion reads back the same number.
      versionNode.SetAttributeValue("value", version);
    }

    public void SetCodebaseVersion(Version version)
    {
      XElement codebaseVersionNode = doc.XPathSelectElement(CodeBaseVersionPath);
      if (codebaseVersionNode == null)
      {
        // When the entry is absent, nothing is written and GetCodebaseVersion keeps returning the
        // 5.6.5 fallback.
        return;
      }

      // A null version removes the value attribute, after which GetCodebaseVersion falls back to
      // 5.6.5.
      codebaseVersionNode.SetAttributeValue("value", version);
    }
  }
}
