/*
 * Picks the content parser for a content format: a new XdsContentParser for CDA, a new
 * XacmlContentParser for XACML, and ArgumentOutOfRangeException for any other value, with a fresh
 * instance on each call.
 */
using System;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public class XdsContentParserFactory : IXdsContentParserFactory
    {
        public IXdsContentParser GetParser(ContentFormat contentFormat)
        {
            switch (contentFormat)
            {
                case ContentFormat.Cda:
                    return new XdsContentParser();
                case ContentFormat.Xacml:
                    return new XacmlContentParser();
                default:
                    throw new ArgumentOutOfRangeException("contentFormat");
            }
        }
    }
}
