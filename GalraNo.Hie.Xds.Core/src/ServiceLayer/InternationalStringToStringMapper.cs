/*
 * Reads an ebXML international string as the value of its first localized string, returning an
 * empty string instead of null when the source, that entry or its value is missing or empty; later
 * localized strings are ignored.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class InternationalStringToStringMapper : IMapper<InternationalStringType, string>
    {
        #region IMapper Members

        public string Map(InternationalStringType source)
        {
            if (source == null || source.LocalizedString.IsNullOrEmpty() || source.LocalizedString[0] == null ||
                source.LocalizedString[0].value.IsNullOrEmpty())
            {
                return string.Empty;
            }

            return source.LocalizedString[0].value;
        }

        #endregion IMapper Members
    }
}
