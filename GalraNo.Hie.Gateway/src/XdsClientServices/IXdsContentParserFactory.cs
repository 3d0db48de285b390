/*
 * Maps a ContentFormat value to the IXdsContentParser that handles it.
 */
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public interface IXdsContentParserFactory
    {
        IXdsContentParser GetParser(ContentFormat contentFormat);
    }
}
