/*
 * Base contract for parsers that read an XML document and return a list of importable entities.
 */
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Parsing.Parsers
{
    internal abstract class DocumentParser
    {
        protected DocumentParser()
        {
        }

        internal abstract List<ImportableEntity> Parse(XmlTextReader xmlTextReader);
    }
}
