/*
 * Reads Direct addressing SOAP headers from the current WCF operation to answer questions about
 * the incoming message. It reports the metadata level, the sender address, whether the message is
 * an MDN notification, and the raw message text. A Direct step-up is detected by an "addressBlock"
 * header in the urn:direct:addressing namespace with the destination actor. Every method reads
 * OperationContext.Current, so results only mean something during a service call. The header XML
 * is located and loaded again on each call.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
    using System.ServiceModel;
    using System.Xml.Linq;
    using GalraNo.Hie.Xds.Core;
    using System;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    public class XdsMetadataInspector : XdsService, IXdsMetadataInspector
    {
        /// <summary>
        /// Namespace used to find the child elements inside the loaded Direct header.
        /// </summary>
        private XNamespace directNs = "urn:direct:addressing";

        public void Validate()
        {
            this.CheckOperationContextForErrors();
        }

        /// <summary>
        /// Tries the metadata-level element inside the address block first, then a standalone
        /// metadata-level header. Xds is the default when neither is present.
        /// </summary>
        public XdsMetadataLevel GetXdsMetadataLevel()
        {
            OperationContext context = OperationContext.Current;
            if (!this.IsDirectStepUp())
            {
                return XdsMetadataLevel.Xds;
            }

            // Uses the same header search as IsDirectStepUp.
            XElement metadataLevelHeaderBlock = GetDirectHeader(context);
            if (metadataLevelHeaderBlock == null)
            {
                return XdsMetadataLevel.Xds;
            }

            // True when metadata-level is a child of the address block. False when metadata-level
            // is a separate header whose own value is read.
            var isHeaderBlockUsed = true; // if true: then metadata-level header fields are inside header block else metadata-level field is header block
            if (metadataLevelHeaderBlock.Element(directNs + "metadata-level") == null)
            {
                isHeaderBlockUsed = false;
                metadataLevelHeaderBlock = GetMetadataLevelAddressHeader(context); // try to fetch metadata-level address header
            }

            if (metadataLevelHeaderBlock == null)
            {
                // if either of the metadata-level address header or direct header block is missing return Xds (default behavior)
                return XdsMetadataLevel.Xds;
            }

            string metadataLevel = isHeaderBlockUsed
                                       ? metadataLevelHeaderBlock.Element(directNs + "metadata-level").Value
                                       : metadataLevelHeaderBlock.Value;

            // The match ignores case, so "MINIMAL" returns Minimal. Any other text, such as
            // "full", returns Unknown.
            switch (metadataLevel.ToLower())
            {
                case "xds":
                    return XdsMetadataLevel.Xds;

                case "minimal":
                    return XdsMetadataLevel.Minimal;
            }

            return XdsMetadataLevel.Unknown;
        }

        public string GetSoapMsg()
        {
            OperationContext context = OperationContext.Current;
            if (context != null)
            {
                return context.RequestContext.RequestMessage.ToString();
            }
            return string.Empty;
        }

        private static XElement GetDirectHeader(OperationContext context)
        {
            // FindHeader returns a negative index when no header matches the name, namespace and
            // destination actor.
            int headerIndex = context.IncomingMessageHeaders.FindHeader(
                "addressBlock",
                "urn:direct:addressing",
                new[] { "urn:direct:addressing:destination" });

            if (headerIndex < 0)
            {
                return null;
            }

            // The reader is positioned on the header and its subtree is loaded, so the returned
            // element is the header itself.
            XElement directHeaderBlock = XElement.Load(
                OperationContext.Current.IncomingMessageHeaders.GetReaderAtHeader(headerIndex)
                                .ReadSubtree());

            return directHeaderBlock;
        }

        private static XElement GetMetadataLevelAddressHeader(OperationContext context)
        {
            // No actor list is passed here, unlike the address-block search.
            int headerIndex = context.IncomingMessageHeaders.FindHeader(
                "metadata-level",
                "urn:direct:addressing");

            if (headerIndex < 0)
            {
                return null;
            }

            XElement metadataHeaderBlock = XElement.Load(
                OperationContext.Current.IncomingMessageHeaders.GetReaderAtHeader(headerIndex)
                                .ReadSubtree());

            return metadataHeaderBlock;
        }

        /// <summary>
        /// True only when the Direct address block header with the destination actor is present.
        /// </summary>
        public bool IsDirectStepUp()
        {
            OperationContext context = OperationContext.Current;
            int headerIndex = context.IncomingMessageHeaders.FindHeader(
                "addressBlock",
                "urn:direct:addressing",
                new[] { "urn:direct:addressing:destination" });

            return headerIndex >= 0;
        }

        /// <summary>
        /// Returns an empty string when there is no Direct header or no "from" element in it.
        /// </summary>
        public string GetDirectFromAddress()
        {
            var directHeader = GetDirectHeader(OperationContext.Current);

            if (directHeader == null)
            {
                return string.Empty;
            }

            var fromNode = directHeader.Element(directNs + "from");
            if (fromNode != null)
            {
                // strip the "mailto:" scheme the sender may include in the "from" element
                string fromAddress = fromNode.Value;
                // The prefix check is case-sensitive. A value of "mailto:X" becomes "X", while
                // "MAILTO:X" is returned unchanged.
                if (fromAddress.StartsWith("mailto:"))
                {
                    fromAddress = fromAddress.Remove(0, "mailto:".Length);
                }
                return fromAddress;
            }

            return string.Empty;
        }

        public bool IsMdnNotification(out string mdnTransactionId)
        {
            // The out value is assigned before any early return, so callers always receive a
            // string.
            mdnTransactionId = string.Empty;
            var directHeader = GetDirectHeader(OperationContext.Current);

            if (directHeader == null)
            {
                return false;
            }

            var notificationNode = directHeader.Element(directNs + "notification");
            if (notificationNode == null)
            {
                return false;
            }

            // The transaction id is taken from the notification's relatesTo attribute.
            mdnTransactionId = notificationNode.Attribute("relatesTo").Value;
            return true;
        }
    }
}
