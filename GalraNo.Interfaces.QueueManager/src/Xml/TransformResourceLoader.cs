/*
 * Loads an XSLT from an embedded resource of GalraNo.Interfaces.Common.dll, chosen by
 * resourceName, and caches the compiled transform until the resource name changes.
 */
using System;
using System.IO;
using System.Reflection;
using System.Xml;
using System.Xml.Xsl;
using GalraNo.Interfaces.QueueManager.Contracts.Xml;

namespace GalraNo.Interfaces.QueueManager.Xml
{
    public class TransformResourceLoader : ITransformLoader
    {
        private string resourceName;
        private XslCompiledTransform transformer;
        string NGXSL = "http://www.transforms.example/public/CDA_MU2.xsl";

        public TransformResourceLoader(string resourceName)
        {
            this.resourceName = resourceName;
        }

        public string ResourceName
        {
            get
            {
                return resourceName;
            }
            // Changing the name drops the cached transform, so the next Load compiles the new
            // resource.
            set
            {
                resourceName = value;
                transformer = null;
            }
        }

        /// <summary>
        /// Compiles on the first call and returns the same XslCompiledTransform on later calls.
        /// </summary>
        public XslCompiledTransform Load()
        {
            if (transformer == null)
            {
                transformer = new XslCompiledTransform();
                try
                {
                    // If the resource is missing, GetManifestResourceStream returns null and
                    // XmlReader.Create then throws.
                    transformer.Load(XmlReader.Create(Assembly.ReflectionOnlyLoadFrom("GalraNo.Interfaces.Common.dll").GetManifestResourceStream(resourceName)));
                }
                catch (Exception)
                {
                    Assembly executingAssembly = Assembly.ReflectionOnlyLoadFrom("GalraNo.Interfaces.Common.dll");
                    XmlReader xmlReader = XmlReader.Create(executingAssembly.GetManifestResourceStream(resourceName));
                    transformer.Load(xmlReader);
                }
            }

            return transformer;
        }
    }
}
