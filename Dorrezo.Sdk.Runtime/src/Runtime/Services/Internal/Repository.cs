/*
 * Collects XML resources into one list and hands them out as an array, while subclasses supply
 * LastChanged. The file and string overloads parse into an XmlDocument and then route through the
 * virtual IXPathNavigable overload, so an override of that overload sees every addition.
 */
using System;
using System.Collections.Generic;
using System.Xml.XPath;
using Dorrezo.Sdk.Common;
using System.Xml;

namespace Dorrezo.Sdk.Runtime.Services.Internal
{
    internal abstract class Repository : IRepositoryEditor
    {
      private List<IXPathNavigable> _Resources = new List<IXPathNavigable>();

      #region IRepositoryEditor Members

      public void AddRepositoryXmlFile(string fileName)
      {
          XmlDocument xDoc = new XmlDocument();
          // Load throws on a missing file or malformed XML before anything is added.
          xDoc.Load(fileName);
          this.AddRepositoryResource(xDoc);
      }

      public void AddRepositoryResource(string resource)
      {
          XmlDocument xDoc = new XmlDocument();

          xDoc.LoadXml(resource);

          this.AddRepositoryResource(xDoc);
      }

      public virtual void AddRepositoryResource(IXPathNavigable resource)
      {
          _Resources.Add(resource);
      }

      #endregion

      #region IRepositoryInternal Members

      internal virtual IXPathNavigable[] GetResources()
      {
        return _Resources.ToArray();  
      }

      #endregion

      #region IRepository Members

      public abstract DateTime LastChanged { get;  }

      #endregion
    }
}
