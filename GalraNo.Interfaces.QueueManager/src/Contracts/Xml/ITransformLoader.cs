/*
 * Supplies a compiled XSLT transform; how it is found and loaded is left to implementations.
 */
using System.Xml.Xsl;

namespace GalraNo.Interfaces.QueueManager.Contracts.Xml
{
    public interface ITransformLoader
    {
        XslCompiledTransform Load();
    }
}
