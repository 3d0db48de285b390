/*
 * Lists the two content formats by which IXdsContentParserFactory picks a parser.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public enum ContentFormat { Cda, Xacml }; 
}
