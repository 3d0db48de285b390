/*
 * Configuration helpers that map the config TransportType enum onto the transport-layer enum and
 * read typed values from XML elements. GetElementValueByName finds a direct child by name and
 * hands it to GetValue, which converts its text with Convert.ChangeType under the invariant
 * culture.
 */
namespace GalraNo.Hie.Gateway.Configuration
{
    using System;
    using System.Globalization;
    using System.Xml.Linq;

    using GalraNo.Hie.Configuration.ConfigSections;

    public static class ConfigExtensions
    {
        #region Public Methods and Operators

        public static Interfaces.TransportLayer.TransportType ToInterfaceTransportType(
            this TransportType transportType)
        {
            switch (transportType)
            {
                case TransportType.UdpClient:
                    return Interfaces.TransportLayer.TransportType.UdpClient;
                case TransportType.TcpClientRfc5425:
                    return Interfaces.TransportLayer.TransportType.TcpClientRfc5425;
                case TransportType.TcpClientMllp:
                    return Interfaces.TransportLayer.TransportType.TcpClientMllp;
                default:
                    // Any value without a mapping, such as an integer cast to the enum, throws.
                    throw new ArgumentOutOfRangeException("transportType");
            }
        }

        public static T GetValue<T>(this XElement elem) where T : IConvertible
        {
            // A missing or whitespace-only element gives string.Empty for string and default(T)
            // otherwise, e.g. 0 for int and false for bool.
            if (elem == null || string.IsNullOrWhiteSpace(elem.Value))
            {
                if (typeof(T) == typeof(string))
                {
                    return (T)Convert.ChangeType(string.Empty, typeof(T), CultureInfo.InvariantCulture);
                }

                return default(T);
            }

            // ChangeType has problems with numbers like "7,500.00"
            // try to fix that
            if (typeof(T) == typeof(decimal))
            {
                // This writes back into the element, so the XML tree itself changes; e.g.
                // "7,500.00" is stored as "7500.00" and then converts to 7500.00m.
                elem.Value = elem.Value.Replace(",", string.Empty);
            }
            if (typeof(T) == typeof(string))
            {
                // Line breaks are also stripped in place on the element, so "a\r\nb" becomes "ab"
                // both in the result and in the XML.
                elem.Value = elem.Value.Replace("\n", string.Empty).Replace("\r", string.Empty);
            }
            // Text that cannot be converted, such as "abc" for int, throws FormatException.
            return (T)Convert.ChangeType(elem.Value, typeof(T), CultureInfo.InvariantCulture);
        }

        public static T GetElementValueByName<T>(this XElement rhio, string name) where T : IConvertible
        {
            if (rhio == null)
            {
                return default(T);
            }
            // XName.Get(name) has no namespace, so a child in an XML namespace is not found.
            var element = rhio.Element(XName.Get(name));
            if (element != null)
            {
                return element.GetValue<T>();
            }

            // An absent child or a null parent gives default(T), which is null for string, unlike
            // GetValue's empty string for an empty element.
            return default(T);
        }

        #endregion
    }
}
