/*
 * Extracts a RHIO id from the XML of a logged message for the base logging inspector. It finds the
 * first UserContext element, then its ExternalSystemId, and maps that value through
 * ExternalSystemIdentifierResolver. It returns null when either element is missing.
 */
using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Core.Wcf.MessageInspectors;
using GalraNo.Hie.Gateway.Configuration;

namespace GalraNo.Hie.Gateway.Behaviors
{
	public class HieGatewayLoggingInspector : LoggingInspector
	{
        public override string InitRhio(XDocument doc)
		{
			string rhioId = null;

            // Elements are matched by local name only, so a UserContext in any namespace and at
            // any depth qualifies; only the first match is used.
            var userContext = doc.Descendants()
                .Where(n => n.Name.LocalName == "UserContext")
                .FirstOrDefault();

            if (userContext != null)
            {
                var externalSystemId = userContext.DescendantsAndSelf()
                    .Where(e => e.Name.LocalName == "ExternalSystemId")
                    .FirstOrDefault();

                if (externalSystemId != null)
                {
                    rhioId = ExternalSystemIdentifierResolver.Instance.GetRhioIdFromExternalSystemId(externalSystemId.Value);
                }
            }
            
            return rhioId;
		}
	}
}
