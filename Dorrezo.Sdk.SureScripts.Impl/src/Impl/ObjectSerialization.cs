/*
 * Builds outgoing XML request documents from the SDK's data objects. Each public Map*Message
 * method creates a fresh XmlDocument holding an envelope root, an optional InstanceData block, one
 * operation element and one payload element, and returns it as IXPathNavigable. The payload is
 * filled by a tree of private mappers: each ExecuteMapX forwards to MapX, or picks a MapX by the
 * object's runtime type, and each MapX appends one child element per non-null property in a fixed
 * order, recursing into nested objects and collections. Every element prefix passes through
 * ResolvePrefix, so the shared prefix replacement table must be filled before a document is built.
 * The code resolver taken from the context at construction is used only when a coded value has a
 * code but no code system.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.XPath;
using System.Collections.ObjectModel;
using System.Globalization;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.SureScripts;
using Dorrezo.Sdk.SureScripts.Data;

namespace Dorrezo.Sdk.SureScripts.Impl
{
	
	/// <summary>
	/// Keeps no per-document state between calls. The only state shared across calls is the prefix
	/// replacement table and the resolver reference, so one instance can build many messages, but a
	/// prefix replacement registered at any point affects every message built afterwards.
	/// </summary>
	public class ObjectSerialization
	{
      /// <summary>
      /// The standard XML Schema instance namespace, paired with the "xsi" prefix and the local
      /// name "type" below. The type-dispatching Execute mappers use these three constants when
      /// they create their xsi:type attributes.
      /// </summary>
      private const string XsiNS = System.Xml.Schema.XmlSchema.InstanceNamespace;
      private const string XsiType = "type";
      private const string XsiPrefix = "xsi";

		/// <summary>
		/// A null context is allowed and leaves the resolver null. The "as" cast also yields null
		/// when the context returns an object that does not implement ICodeResolverService. In
		/// either case MapCodedValue writes no resolved System element for coded values that lack
		/// one.
		/// </summary>
		public ObjectSerialization(ILscContext context)
		{
			if (context != null)
			{
				// The service is looked up once here and cached. A resolver registered in the
				// context after construction is not seen by this instance.
				_CodeResolverService = (context.GetService(new CodeResolverServiceQualifier()) as ICodeResolverService);
			}
			
		}
		
		/// <summary>
		/// Null when no usable resolver was supplied. It is read only inside MapCodedValue, through
		/// the CodeResolverService property.
		/// </summary>
		private ICodeResolverService _CodeResolverService;
		
		/// <summary>
		/// Read-only exposure of the resolver. There is no setter, so the only way to change it is
		/// to build a new instance with a different context.
		/// </summary>
		public ICodeResolverService CodeResolverService
		{
			get
			{
				return _CodeResolverService;
			}
		}
		
		/// <summary>
		/// Maps a default prefix key, as written in the mapper calls, to the prefix that should
		/// appear in the output. It is empty by default, so every element keeps its default prefix.
		/// Only the prefix text changes; each element's namespace URI is fixed in the CreateElement
		/// call, so a replacement renames prefixes without moving any element to a different
		/// namespace.
		/// </summary>
		private Dictionary<string, string> _PrefixReplacement = new Dictionary<string, string>();
		
		/// <summary>
		/// Dictionary.Add throws ArgumentException when defaultPrefix is already registered and
		/// ArgumentNullException when it is null. A replacement therefore cannot be overwritten
		/// through this method; it can only be replaced through the dictionary returned by
		/// AllReplacedNSPrefixes. A replacement applies only to documents built after this call,
		/// because prefixes are resolved while the elements are being created.
		/// </summary>
		public void AddNSPrefixReplacement(string defaultPrefix, string newPrefix)
		{
			_PrefixReplacement.Add(defaultPrefix, newPrefix);
		}
		
		/// <summary>
		/// Returns the live dictionary rather than a copy. Adding, removing or changing entries
		/// through it changes the prefixes of every document built afterwards.
		/// </summary>
		public Dictionary<string, string> AllReplacedNSPrefixes
		{
			get
			{
				return _PrefixReplacement;
			}
		}
		
		/// <summary>
		/// Example: after AddNSPrefixReplacement(k, "ss") for some default key k, ResolvePrefix(k)
		/// returns "ss", and every element created with k is written as ss:Name. Any key that has
		/// not been registered is returned unchanged.
		/// </summary>
		private string ResolvePrefix(string defaultPrefix)
		{
			string returnValue = defaultPrefix;
			
			// The ContainsKey check keeps unregistered keys from throwing KeyNotFoundException at
			// the indexer below.
			if (_PrefixReplacement.ContainsKey(defaultPrefix))
			{
				returnValue = _PrefixReplacement[defaultPrefix];
			}
			
			return returnValue;
		}
		
		/// <summary>
		/// Fills an InstanceData element. The only value it writes is the service's OwnIdentifier.
		/// The OwnIdentifier wrapper is in the message namespace, while its IdentifierType and
		/// Value children come from MapProviderIdentifier and are in the data namespace. A service
		/// with a null OwnIdentifier leaves the target empty.
		/// </summary>
		private void MapDirectoryService(IDirectoryService source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.OwnIdentifier != null)
				{
					XmlElement newOwnIdentifier = rootElement.CreateElement(ResolvePrefix("rootsurescripts"), "OwnIdentifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
					this.ExecuteMapProviderIdentifier(source.OwnIdentifier, newOwnIdentifier, rootElement);
					target.AppendChild(newOwnIdentifier);
				}
			}
		}
		
		/// <summary>
		/// Produces DirectoryServiceMessage &gt; InstanceData (only when service is non-null) &gt;
		/// GetProviders &gt; DirectoryQuery, with the query's fields inside DirectoryQuery. The
		/// five other directory message builders follow the same shape and differ only in the
		/// operation element name and the payload mapper.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceGetProvidersMessage(IDirectoryService service, DirectoryQuery query)
		{
			// A new document is created on every call, so the returned tree is never shared with
			// another call and can be modified by the caller.
			XmlDocument returnValue = new XmlDocument();
			// Appending the root before any children makes it the document element. Every later
			// element is created by this same document, which AppendChild requires for nodes it
			// attaches.
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			// A null service omits InstanceData entirely. A non-null service whose OwnIdentifier
			// is null still produces an empty InstanceData element. The two cases give different
			// XML.
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			// The operation element is attached to the root before its child is built. Nodes
			// attached later still appear in the tree, so the order of these appends only fixes
			// the sibling order: InstanceData first, then the operation.
			XmlElement newGetProviders = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "GetProviders", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newGetProviders);
			
			XmlElement newDirectoryQuery = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryQuery", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			// ExecuteMapDirectoryQuery goes straight to MapDirectoryQuery with no type check. A
			// null query still leaves an empty DirectoryQuery element inside GetProviders, because
			// the element is created and appended regardless of the mapper's null check.
			this.ExecuteMapDirectoryQuery(query, newDirectoryQuery, returnValue);
			newGetProviders.AppendChild(newDirectoryQuery);
			
			return returnValue;
		}
		
		/// <summary>
		/// Same envelope as the providers message, with GetDirectoryDownloadUrl as the operation.
		/// The payload is DirectoryDownloadQuery, which carries TransportDetail, then Taxonomy,
		/// Version and DirectoryDate as filled by MapDirectoryDownloadQuery.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceGetDirectoryDownloadUrlMessage(IDirectoryService service, DirectoryDownloadQuery query)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newGetDirectoryDownloadUrl = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "GetDirectoryDownloadUrl", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newGetDirectoryDownloadUrl);
			
			XmlElement newDirectoryDownloadQuery = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryDownloadQuery", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			// A null query yields an empty DirectoryDownloadQuery element, not a missing one.
			this.ExecuteMapDirectoryDownloadQuery(query, newDirectoryDownloadQuery, returnValue);
			newGetDirectoryDownloadUrl.AppendChild(newDirectoryDownloadQuery);
			
			return returnValue;
		}
		
		/// <summary>
		/// Builds the UpdatePharmacy operation around a PharmacyDirectoryEntry payload. The payload
		/// is mapped directly through MapPharmacyDirectoryEntry, so base DirectoryEntry data
		/// (Information) comes first, followed by Pharmacy, TwentyFourHoursCode and CrossStreet.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceUpdatePharmacyMessage(IDirectoryService service, PharmacyDirectoryEntry pharmacy)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newUpdatePharmacy = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "UpdatePharmacy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newUpdatePharmacy);
			
			XmlElement newPharmacyDirectoryEntry = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PharmacyDirectoryEntry", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			this.ExecuteMapPharmacyDirectoryEntry(pharmacy, newPharmacyDirectoryEntry, returnValue);
			newUpdatePharmacy.AppendChild(newPharmacyDirectoryEntry);
			
			return returnValue;
		}
		
		/// <summary>
		/// Produces the same XML as the update message except for the operation element name,
		/// AddPharmacy. Any change to the pharmacy payload layout in MapPharmacyDirectoryEntry
		/// affects both operations.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceAddPharmacyMessage(IDirectoryService service, PharmacyDirectoryEntry pharmacy)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newAddPharmacy = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "AddPharmacy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newAddPharmacy);
			
			XmlElement newPharmacyDirectoryEntry = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PharmacyDirectoryEntry", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			this.ExecuteMapPharmacyDirectoryEntry(pharmacy, newPharmacyDirectoryEntry, returnValue);
			newAddPharmacy.AppendChild(newPharmacyDirectoryEntry);
			
			return returnValue;
		}
		
		/// <summary>
		/// The first of three prescriber directory operations (add location, update location, add
		/// prescriber). All three share the PrescriberDirectoryEntry payload built by
		/// MapPrescriberDirectoryEntry and differ only in the operation element's local name.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceAddPrescriberLocationMessage(IDirectoryService service, PrescriberDirectoryEntry prescriber)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newAddPrescriberLocation = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "AddPrescriberLocation", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newAddPrescriberLocation);
			
			XmlElement newPrescriberDirectoryEntry = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PrescriberDirectoryEntry", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			// The prescriber inside the entry goes through ExecuteMapPrescriber, so an entry whose
			// Prescriber is a Supervisor instance is routed to MapSupervisor.
			this.ExecuteMapPrescriberDirectoryEntry(prescriber, newPrescriberDirectoryEntry, returnValue);
			newAddPrescriberLocation.AppendChild(newPrescriberDirectoryEntry);
			
			return returnValue;
		}
		
		/// <summary>
		/// Identical to the add-location message apart from the UpdatePrescriberLocation operation
		/// name.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceUpdatePrescriberLocationMessage(IDirectoryService service, PrescriberDirectoryEntry prescriber)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newUpdatePrescriberLocation = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "UpdatePrescriberLocation", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newUpdatePrescriberLocation);
			
			XmlElement newPrescriberDirectoryEntry = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PrescriberDirectoryEntry", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			this.ExecuteMapPrescriberDirectoryEntry(prescriber, newPrescriberDirectoryEntry, returnValue);
			newUpdatePrescriberLocation.AppendChild(newPrescriberDirectoryEntry);
			
			return returnValue;
		}
		
		/// <summary>
		/// Identical to the location messages apart from the AddPrescriber operation name. A null
		/// prescriber argument gives an empty PrescriberDirectoryEntry element.
		/// </summary>
		public virtual IXPathNavigable MapDirectoryServiceAddPrescriberMessage(IDirectoryService service, PrescriberDirectoryEntry prescriber)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "DirectoryServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapDirectoryService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newAddPrescriber = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "AddPrescriber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newAddPrescriber);
			
			XmlElement newPrescriberDirectoryEntry = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PrescriberDirectoryEntry", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			this.ExecuteMapPrescriberDirectoryEntry(prescriber, newPrescriberDirectoryEntry, returnValue);
			newAddPrescriber.AppendChild(newPrescriberDirectoryEntry);
			
			return returnValue;
		}
		
		private void MapPharmacyService(IPharmacyService source, XmlElement target, XmlDocument rootElement)
		{
		}
		
		/// <summary>
		/// Uses PharmacyServiceMessage as the root instead of the directory envelope. InstanceData
		/// is filled by MapPharmacyService and is appended whenever service is non-null. The
		/// payload is a RefillRequest under SendRefillRequest.
		/// </summary>
		public virtual IXPathNavigable MapPharmacyServiceSendRefillRequestMessage(IPharmacyService service, RefillRequest refillReq)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PharmacyServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapPharmacyService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newSendRefillRequest = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "SendRefillRequest", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newSendRefillRequest);
			
			XmlElement newRefillRequest = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "RefillRequest", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			// ExecuteMapRefillRequest calls MapRefillRequest directly, so the payload's
			// TransportDetail comes first, followed by the refill request fields in the order
			// MapRefillRequest defines.
			this.ExecuteMapRefillRequest(refillReq, newRefillRequest, returnValue);
			newSendRefillRequest.AppendChild(newRefillRequest);
			
			return returnValue;
		}
		
		private void MapPrescriberService(IPrescriberService source, XmlElement target, XmlDocument rootElement)
		{
		}
		
		/// <summary>
		/// Uses PrescriberServiceMessage as the root, with SendPrescription wrapping a Prescription
		/// element. A null prescription still yields the empty Prescription element.
		/// </summary>
		public virtual IXPathNavigable MapPrescriberServiceSendPrescriptionMessage(IPrescriberService service, Prescription prescription)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PrescriberServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapPrescriberService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newSendPrescription = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "SendPrescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newSendPrescription);
			
			XmlElement newPrescription = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "Prescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			// MapPrescription writes the Message base data (TransportDetail) before the
			// prescription fields, so the transport header is always the first child when present.
			this.ExecuteMapPrescription(prescription, newPrescription, returnValue);
			newSendPrescription.AppendChild(newPrescription);
			
			return returnValue;
		}
		
		/// <summary>
		/// Shares the prescriber-service envelope with the prescription message. The RefillResponse
		/// payload includes a nested Subject refill request and a ResponseType element that is
		/// always written when the response is non-null.
		/// </summary>
		public virtual IXPathNavigable MapPrescriberServiceSendRefillResponseMessage(IPrescriberService service, RefillResponse refillResponse)
		{
			XmlDocument returnValue = new XmlDocument();
			XmlElement theRoot = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "PrescriberServiceMessage", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			returnValue.AppendChild(theRoot);
			
			if (service != null)
			{
				
				XmlElement newInstanceData = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "InstanceData", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
				MapPrescriberService(service, newInstanceData, returnValue);
				theRoot.AppendChild(newInstanceData);
			}
			XmlElement newSendRefillResponse = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "SendRefillResponse", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			theRoot.AppendChild(newSendRefillResponse);
			
			XmlElement newRefillResponse = returnValue.CreateElement(ResolvePrefix("rootsurescripts"), "RefillResponse", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts");
			this.ExecuteMapRefillResponse(refillResponse, newRefillResponse, returnValue);
			newSendRefillResponse.AppendChild(newRefillResponse);
			
			return returnValue;
		}
		
		/// <summary>
		/// Chooses the mapper by runtime type. A Supervisor instance goes through MapSupervisor,
		/// which writes the same fields as MapPrescriber. Any other Prescriber, including null
		/// because "is" is false for null, goes to MapPrescriber, which ignores null.
		/// </summary>
		private void ExecuteMapPrescriber(Prescriber source, XmlElement target, XmlDocument rootElement)
		{
         if (source is Supervisor)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:Supervisor";
            target.AppendChild(typeAttr);
            this.MapSupervisor((Supervisor)source, target, rootElement);
         }
         else
			   this.MapPrescriber(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the prescriber's children in a fixed order: Identifications, ClinicName,
		/// PrescriberName, PrescriberAgentName, Address, Email, PhoneNumbers, Specialty. Each
		/// element appears only when its property is non-null, so the set of children varies while
		/// their relative order does not.
		/// </summary>
		private void MapPrescriber(Prescriber source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Identifications != null)
				{
					XmlElement newIdentifications = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Identifications", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPrescriberIdentifierCollection(source.Identifications, newIdentifications, rootElement);
					target.AppendChild(newIdentifications);
				}
				// Only null is skipped. An empty ClinicName string still produces an empty
				// ClinicName element. The same null-only rule applies to every text field in this
				// class.
				if (source.ClinicName != null)
				{
					XmlElement newClinicName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ClinicName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newClinicNameText = rootElement.CreateTextNode(source.ClinicName);
					newClinicName.AppendChild(newClinicNameText);
					target.AppendChild(newClinicName);
				}
				if (source.PrescriberName != null)
				{
					XmlElement newPrescriberName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriberName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPersonName(source.PrescriberName, newPrescriberName, rootElement);
					target.AppendChild(newPrescriberName);
				}
				if (source.PrescriberAgentName != null)
				{
					XmlElement newPrescriberAgentName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriberAgentName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPersonName(source.PrescriberAgentName, newPrescriberAgentName, rootElement);
					target.AppendChild(newPrescriberAgentName);
				}
				if (source.Address != null)
				{
					XmlElement newAddress = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Address", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapAddress(source.Address, newAddress, rootElement);
					target.AppendChild(newAddress);
				}
				if (source.Email != null)
				{
					XmlElement newEmail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Email", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newEmailText = rootElement.CreateTextNode(source.Email);
					newEmail.AppendChild(newEmailText);
					target.AppendChild(newEmail);
				}
				if (source.PhoneNumbers != null)
				{
					XmlElement newPhoneNumbers = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PhoneNumbers", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPhoneNumberCollection(source.PhoneNumbers, newPhoneNumbers, rootElement);
					target.AppendChild(newPhoneNumbers);
				}
				// Coded values are written only when both the object and its Code are non-null. A
				// CodedValue that has a System but no Code is dropped completely. Every single
				// coded-value property in the data mappers uses this guard.
				if ((source.Specialty != null) && (source.Specialty.Code != null))
				{
					XmlElement newSpecialty = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Specialty", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Specialty, newSpecialty, rootElement);
					target.AppendChild(newSpecialty);
				}
			}
		}
		
		/// <summary>
		/// A plain forward with no type dispatch. It exists so every nested object is reached
		/// through an ExecuteMapX entry point.
		/// </summary>
		private void ExecuteMapPersonName(PersonName source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPersonName(source, target, rootElement);
		}
		
		/// <summary>
		/// Shared by patient, prescriber, prescriber agent, pharmacist and pharmacist agent names.
		/// Children are written as LastName, FirstName, Suffix, MiddleName, Prefix, and that order
		/// is kept in the output. For example, a name with only FirstName and LastName set yields
		/// LastName then FirstName.
		/// </summary>
		private void MapPersonName(PersonName source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.LastName != null)
				{
					XmlElement newLastName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "LastName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newLastNameText = rootElement.CreateTextNode(source.LastName);
					newLastName.AppendChild(newLastNameText);
					target.AppendChild(newLastName);
				}
				if (source.FirstName != null)
				{
					XmlElement newFirstName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "FirstName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newFirstNameText = rootElement.CreateTextNode(source.FirstName);
					newFirstName.AppendChild(newFirstNameText);
					target.AppendChild(newFirstName);
				}
				if (source.Suffix != null)
				{
					XmlElement newSuffix = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Suffix", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newSuffixText = rootElement.CreateTextNode(source.Suffix);
					newSuffix.AppendChild(newSuffixText);
					target.AppendChild(newSuffix);
				}
				if (source.MiddleName != null)
				{
					XmlElement newMiddleName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MiddleName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newMiddleNameText = rootElement.CreateTextNode(source.MiddleName);
					newMiddleName.AppendChild(newMiddleNameText);
					target.AppendChild(newMiddleName);
				}
				if (source.Prefix != null)
				{
					XmlElement newPrefix = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Prefix", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrefixText = rootElement.CreateTextNode(source.Prefix);
					newPrefix.AppendChild(newPrefixText);
					target.AppendChild(newPrefix);
				}
			}
		}
		
		private void ExecuteMapPharmacyIdentifier(PharmacyIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPharmacyIdentifier(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes IdentifierType as a coded value and then Value as text. A null identifier leaves
		/// its PharmacyIdentifierCollectionItem wrapper empty.
		/// </summary>
		private void MapPharmacyIdentifier(PharmacyIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.IdentifierType != null) && (source.IdentifierType.Code != null))
				{
					XmlElement newIdentifierType = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "IdentifierType", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.IdentifierType, newIdentifierType, rootElement);
					target.AppendChild(newIdentifierType);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		private void ExecuteMapPatient(Patient source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPatient(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes Identifications, Name, Gender, DateOfBirth, Address, Email and PhoneNumbers, each
		/// only when set. Gender uses the coded-value guard, so a Gender without a Code is omitted
		/// rather than written empty.
		/// </summary>
		private void MapPatient(Patient source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Identifications != null)
				{
					XmlElement newIdentifications = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Identifications", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPatientIdentifierCollection(source.Identifications, newIdentifications, rootElement);
					target.AppendChild(newIdentifications);
				}
				if (source.Name != null)
				{
					XmlElement newName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Name", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPersonName(source.Name, newName, rootElement);
					target.AppendChild(newName);
				}
				if ((source.Gender != null) && (source.Gender.Code != null))
				{
					XmlElement newGender = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Gender", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Gender, newGender, rootElement);
					target.AppendChild(newGender);
				}
				// DateOfBirth is a PartialDate, so its Year child is always present and Month and
				// Day appear only when they are set.
				if (source.DateOfBirth != null)
				{
					XmlElement newDateOfBirth = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DateOfBirth", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPartialDate(source.DateOfBirth, newDateOfBirth, rootElement);
					target.AppendChild(newDateOfBirth);
				}
				if (source.Address != null)
				{
					XmlElement newAddress = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Address", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapAddress(source.Address, newAddress, rootElement);
					target.AppendChild(newAddress);
				}
				if (source.Email != null)
				{
					XmlElement newEmail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Email", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newEmailText = rootElement.CreateTextNode(source.Email);
					newEmail.AppendChild(newEmailText);
					target.AppendChild(newEmail);
				}
				if (source.PhoneNumbers != null)
				{
					XmlElement newPhoneNumbers = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PhoneNumbers", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPhoneNumberCollection(source.PhoneNumbers, newPhoneNumbers, rootElement);
					target.AppendChild(newPhoneNumbers);
				}
			}
		}
		
		private void ExecuteMapAddress(Address source, XmlElement target, XmlDocument rootElement)
		{
			this.MapAddress(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes Line1, Line2, City, State and ZipCode. State is a coded value and is omitted
		/// unless its Code is set. The same Address mapper serves prescribers, patients, pharmacies
		/// and directory queries, so a change here affects all four.
		/// </summary>
		private void MapAddress(Address source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Line1 != null)
				{
					XmlElement newLine1 = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Line1", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newLine1Text = rootElement.CreateTextNode(source.Line1);
					newLine1.AppendChild(newLine1Text);
					target.AppendChild(newLine1);
				}
				if (source.Line2 != null)
				{
					XmlElement newLine2 = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Line2", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newLine2Text = rootElement.CreateTextNode(source.Line2);
					newLine2.AppendChild(newLine2Text);
					target.AppendChild(newLine2);
				}
				if (source.City != null)
				{
					XmlElement newCity = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "City", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newCityText = rootElement.CreateTextNode(source.City);
					newCity.AppendChild(newCityText);
					target.AppendChild(newCity);
				}
				if ((source.State != null) && (source.State.Code != null))
				{
					XmlElement newState = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "State", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.State, newState, rootElement);
					target.AppendChild(newState);
				}
				if (source.ZipCode != null)
				{
					XmlElement newZipCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ZipCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newZipCodeText = rootElement.CreateTextNode(source.ZipCode);
					newZipCode.AppendChild(newZipCodeText);
					target.AppendChild(newZipCode);
				}
			}
		}
		
		private void ExecuteMapPharmacy(Pharmacy source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPharmacy(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the pharmacy's children, ending with StoreNumber after PhoneNumbers. Pharmacist
		/// and pharmacist agent names reuse MapPersonName, so each gets the same five-part name
		/// layout.
		/// </summary>
		private void MapPharmacy(Pharmacy source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Identifications != null)
				{
					XmlElement newIdentifications = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Identifications", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPharmacyIdentifierCollection(source.Identifications, newIdentifications, rootElement);
					target.AppendChild(newIdentifications);
				}
				if (source.StoreName != null)
				{
					XmlElement newStoreName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "StoreName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newStoreNameText = rootElement.CreateTextNode(source.StoreName);
					newStoreName.AppendChild(newStoreNameText);
					target.AppendChild(newStoreName);
				}
				if (source.Address != null)
				{
					XmlElement newAddress = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Address", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapAddress(source.Address, newAddress, rootElement);
					target.AppendChild(newAddress);
				}
				if (source.PharmacistName != null)
				{
					XmlElement newPharmacistName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PharmacistName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPersonName(source.PharmacistName, newPharmacistName, rootElement);
					target.AppendChild(newPharmacistName);
				}
				if (source.PharmacistAgentName != null)
				{
					XmlElement newPharmacistAgentName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PharmacistAgentName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPersonName(source.PharmacistAgentName, newPharmacistAgentName, rootElement);
					target.AppendChild(newPharmacistAgentName);
				}
				if (source.Email != null)
				{
					XmlElement newEmail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Email", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newEmailText = rootElement.CreateTextNode(source.Email);
					newEmail.AppendChild(newEmailText);
					target.AppendChild(newEmail);
				}
				if (source.PhoneNumbers != null)
				{
					XmlElement newPhoneNumbers = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PhoneNumbers", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPhoneNumberCollection(source.PhoneNumbers, newPhoneNumbers, rootElement);
					target.AppendChild(newPhoneNumbers);
				}
				if (source.StoreNumber != null)
				{
					XmlElement newStoreNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "StoreNumber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newStoreNumberText = rootElement.CreateTextNode(source.StoreNumber);
					newStoreNumber.AppendChild(newStoreNumberText);
					target.AppendChild(newStoreNumber);
				}
			}
		}
		
		private void ExecuteMapPhoneNumber(PhoneNumber source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPhoneNumber(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes Number as text and then Qualifier as a coded value. A phone entry with only a
		/// Qualifier that has a Code set still produces an item containing just the Qualifier.
		/// </summary>
		private void MapPhoneNumber(PhoneNumber source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Number != null)
				{
					XmlElement newNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Number", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newNumberText = rootElement.CreateTextNode(source.Number);
					newNumber.AppendChild(newNumberText);
					target.AppendChild(newNumber);
				}
				if ((source.Qualifier != null) && (source.Qualifier.Code != null))
				{
					XmlElement newQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Qualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Qualifier, newQualifier, rootElement);
					target.AppendChild(newQualifier);
				}
			}
		}
		
		private void ExecuteMapPrescription(Prescription source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPrescription(source, target, rootElement);
		}
		
		/// <summary>
		/// The Message base mapping runs first, so TransportDetail comes before
		/// PrescriberOrderNumber. After it come Pharmacy, Patient, Prescriber,
		/// MedicationPrescribed, Supervisor and PrescriptionReferenceNumber, each only when set.
		/// </summary>
		private void MapPrescription(Prescription source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapMessage(source, target, rootElement);
				if (source.PrescriberOrderNumber != null)
				{
					XmlElement newPrescriberOrderNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriberOrderNumber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrescriberOrderNumberText = rootElement.CreateTextNode(source.PrescriberOrderNumber);
					newPrescriberOrderNumber.AppendChild(newPrescriberOrderNumberText);
					target.AppendChild(newPrescriberOrderNumber);
				}
				if (source.Pharmacy != null)
				{
					XmlElement newPharmacy = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Pharmacy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPharmacy(source.Pharmacy, newPharmacy, rootElement);
					target.AppendChild(newPharmacy);
				}
				if (source.Patient != null)
				{
					XmlElement newPatient = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Patient", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPatient(source.Patient, newPatient, rootElement);
					target.AppendChild(newPatient);
				}
				if (source.Prescriber != null)
				{
					XmlElement newPrescriber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Prescriber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// Routed through the type dispatcher, so a Prescriber property holding a
					// Supervisor instance is mapped by MapSupervisor.
					this.ExecuteMapPrescriber(source.Prescriber, newPrescriber, rootElement);
					target.AppendChild(newPrescriber);
				}
				if (source.MedicationPrescribed != null)
				{
					XmlElement newMedicationPrescribed = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MedicationPrescribed", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapMedication(source.MedicationPrescribed, newMedicationPrescribed, rootElement);
					target.AppendChild(newMedicationPrescribed);
				}
				if (source.Supervisor != null)
				{
					XmlElement newSupervisor = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Supervisor", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// The separate Supervisor property is mapped straight through MapSupervisor,
					// which delegates to MapPrescriber, so a Supervisor element has exactly the
					// same children as a Prescriber element.
					this.ExecuteMapSupervisor(source.Supervisor, newSupervisor, rootElement);
					target.AppendChild(newSupervisor);
				}
				if (source.PrescriptionReferenceNumber != null)
				{
					XmlElement newPrescriptionReferenceNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriptionReferenceNumber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrescriptionReferenceNumberText = rootElement.CreateTextNode(source.PrescriptionReferenceNumber);
					newPrescriptionReferenceNumber.AppendChild(newPrescriptionReferenceNumberText);
					target.AppendChild(newPrescriptionReferenceNumber);
				}
			}
		}
		
		private void ExecuteMapMedication(Medication source, XmlElement target, XmlDocument rootElement)
		{
			this.MapMedication(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes medication details in a fixed order: description, coded drug, quantity, refills,
		/// days supply, directions, substitutions, written date, note, last fill date, diagnoses
		/// and prior authorization. Nested objects get their own wrapper elements; plain strings
		/// become text elements.
		/// </summary>
		private void MapMedication(Medication source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.DrugDescription != null)
				{
					XmlElement newDrugDescription = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DrugDescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDrugDescriptionText = rootElement.CreateTextNode(source.DrugDescription);
					newDrugDescription.AppendChild(newDrugDescriptionText);
					target.AppendChild(newDrugDescription);
				}
				if (source.DrugCoded != null)
				{
					XmlElement newDrugCoded = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DrugCoded", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapDrug(source.DrugCoded, newDrugCoded, rootElement);
					target.AppendChild(newDrugCoded);
				}
				if (source.Quantity != null)
				{
					XmlElement newQuantity = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Quantity", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapQuantity(source.Quantity, newQuantity, rootElement);
					target.AppendChild(newQuantity);
				}
				if (source.Refills != null)
				{
					XmlElement newRefills = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Refills", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapRefill(source.Refills, newRefills, rootElement);
					target.AppendChild(newRefills);
				}
				if (source.DaysSupply != null)
				{
					XmlElement newDaysSupply = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DaysSupply", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// DaysSupply is written as the string it holds. Nothing here checks that it is
					// numeric.
					XmlText newDaysSupplyText = rootElement.CreateTextNode(source.DaysSupply);
					newDaysSupply.AppendChild(newDaysSupplyText);
					target.AppendChild(newDaysSupply);
				}
				if (source.Directions != null)
				{
					XmlElement newDirections = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Directions", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDirectionsText = rootElement.CreateTextNode(source.Directions);
					newDirections.AppendChild(newDirectionsText);
					target.AppendChild(newDirections);
				}
				if ((source.Substitutions != null) && (source.Substitutions.Code != null))
				{
					XmlElement newSubstitutions = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Substitutions", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Substitutions, newSubstitutions, rootElement);
					target.AppendChild(newSubstitutions);
				}
				if (source.WrittenDate != null)
				{
					XmlElement newWrittenDate = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "WrittenDate", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPartialDate(source.WrittenDate, newWrittenDate, rootElement);
					target.AppendChild(newWrittenDate);
				}
				if (source.Note != null)
				{
					XmlElement newNote = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Note", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newNoteText = rootElement.CreateTextNode(source.Note);
					newNote.AppendChild(newNoteText);
					target.AppendChild(newNote);
				}
				if (source.LastFillDate != null)
				{
					XmlElement newLastFillDate = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "LastFillDate", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// LastFillDate and WrittenDate both use the PartialDate layout, so each always
					// carries a Year element and carries Month and Day only when those are set.
					this.ExecuteMapPartialDate(source.LastFillDate, newLastFillDate, rootElement);
					target.AppendChild(newLastFillDate);
				}
				if (source.Diagnoses != null)
				{
					XmlElement newDiagnoses = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Diagnoses", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// A non-null but empty Diagnoses collection produces an empty Diagnoses
					// element, because only null skips the wrapper.
					this.ExecuteMapDiagnosisCollection(source.Diagnoses, newDiagnoses, rootElement);
					target.AppendChild(newDiagnoses);
				}
				if (source.PriorAuthorization != null)
				{
					XmlElement newPriorAuthorization = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PriorAuthorization", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPriorAuthorization(source.PriorAuthorization, newPriorAuthorization, rootElement);
					target.AppendChild(newPriorAuthorization);
				}
			}
		}
		
		private void ExecuteMapPharmacyIdentifierCollection(Collection<PharmacyIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPharmacyIdentifierCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Wraps each identifier in its own PharmacyIdentifierCollectionItem, in collection order.
		/// For example, two identifiers give Identifications containing two items, each holding
		/// IdentifierType and Value. A null entry in the collection gives an empty item, since
		/// MapPharmacyIdentifier ignores null.
		/// </summary>
		private void MapPharmacyIdentifierCollection(Collection<PharmacyIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (PharmacyIdentifier item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PharmacyIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPharmacyIdentifier(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapPrescriberIdentifierCollection(Collection<PrescriberIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPrescriberIdentifierCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Same wrapping pattern with PrescriberIdentifierCollectionItem elements. The collection's
		/// enumeration order becomes the document order.
		/// </summary>
		private void MapPrescriberIdentifierCollection(Collection<PrescriberIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (PrescriberIdentifier item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriberIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPrescriberIdentifier(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapPhoneNumberCollection(Collection<PhoneNumber> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPhoneNumberCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Each phone number becomes a PhoneNumberCollectionItem holding Number and Qualifier. This
		/// collection mapper is shared by prescriber, patient and pharmacy.
		/// </summary>
		private void MapPhoneNumberCollection(Collection<PhoneNumber> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (PhoneNumber item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PhoneNumberCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPhoneNumber(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapPrescriberIdentifier(PrescriberIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPrescriberIdentifier(source, target, rootElement);
		}
		
		/// <summary>
		/// Uses the same two-field layout as the pharmacy, patient and provider identifier mappers:
		/// a coded IdentifierType and then a text Value.
		/// </summary>
		private void MapPrescriberIdentifier(PrescriberIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.IdentifierType != null) && (source.IdentifierType.Code != null))
				{
					XmlElement newIdentifierType = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "IdentifierType", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.IdentifierType, newIdentifierType, rootElement);
					target.AppendChild(newIdentifierType);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		private void ExecuteMapDrug(Drug source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDrug(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes ProductCode, ProductCodeQualifier, DosageForm, Strength, StrengthUnits,
		/// DrugDbCode and DrugDbCodeQualifier. The four coded fields each need a non-null Code to
		/// appear, while the three text fields need only to be non-null.
		/// </summary>
		private void MapDrug(Drug source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.ProductCode != null)
				{
					XmlElement newProductCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ProductCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newProductCodeText = rootElement.CreateTextNode(source.ProductCode);
					newProductCode.AppendChild(newProductCodeText);
					target.AppendChild(newProductCode);
				}
				if ((source.ProductCodeQualifier != null) && (source.ProductCodeQualifier.Code != null))
				{
					XmlElement newProductCodeQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ProductCodeQualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.ProductCodeQualifier, newProductCodeQualifier, rootElement);
					target.AppendChild(newProductCodeQualifier);
				}
				if ((source.DosageForm != null) && (source.DosageForm.Code != null))
				{
					XmlElement newDosageForm = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DosageForm", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.DosageForm, newDosageForm, rootElement);
					target.AppendChild(newDosageForm);
				}
				if (source.Strength != null)
				{
					XmlElement newStrength = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Strength", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newStrengthText = rootElement.CreateTextNode(source.Strength);
					newStrength.AppendChild(newStrengthText);
					target.AppendChild(newStrength);
				}
				if ((source.StrengthUnits != null) && (source.StrengthUnits.Code != null))
				{
					XmlElement newStrengthUnits = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "StrengthUnits", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.StrengthUnits, newStrengthUnits, rootElement);
					target.AppendChild(newStrengthUnits);
				}
				if (source.DrugDbCode != null)
				{
					XmlElement newDrugDbCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DrugDbCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDrugDbCodeText = rootElement.CreateTextNode(source.DrugDbCode);
					newDrugDbCode.AppendChild(newDrugDbCodeText);
					target.AppendChild(newDrugDbCode);
				}
				if ((source.DrugDbCodeQualifier != null) && (source.DrugDbCodeQualifier.Code != null))
				{
					XmlElement newDrugDbCodeQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DrugDbCodeQualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.DrugDbCodeQualifier, newDrugDbCodeQualifier, rootElement);
					target.AppendChild(newDrugDbCodeQualifier);
				}
			}
		}
		
		private void ExecuteMapQuantity(Quantity source, XmlElement target, XmlDocument rootElement)
		{
			this.MapQuantity(source, target, rootElement);
		}
		
		/// <summary>
		/// The Qualifier comes before Value here, which is the opposite of the text-first order in
		/// MapPhoneNumber.
		/// </summary>
		private void MapQuantity(Quantity source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.Qualifier != null) && (source.Qualifier.Code != null))
				{
					XmlElement newQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Qualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Qualifier, newQualifier, rootElement);
					target.AppendChild(newQualifier);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		private void ExecuteMapRefill(Refill source, XmlElement target, XmlDocument rootElement)
		{
			this.MapRefill(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes a coded Qualifier and then the Quantity text. Quantity here is a plain string
		/// written as-is, not a nested Quantity object.
		/// </summary>
		private void MapRefill(Refill source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.Qualifier != null) && (source.Qualifier.Code != null))
				{
					XmlElement newQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Qualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Qualifier, newQualifier, rootElement);
					target.AppendChild(newQualifier);
				}
				if (source.Quantity != null)
				{
					XmlElement newQuantity = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Quantity", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newQuantityText = rootElement.CreateTextNode(source.Quantity);
					newQuantity.AppendChild(newQuantityText);
					target.AppendChild(newQuantity);
				}
			}
		}
		
		private void ExecuteMapSupervisor(Supervisor source, XmlElement target, XmlDocument rootElement)
		{
			this.MapSupervisor(source, target, rootElement);
		}
		
		/// <summary>
		/// Adds nothing beyond the Prescriber fields. The null check is repeated here, and
		/// MapPrescriber checks again, so a null Supervisor yields an empty target element.
		/// </summary>
		private void MapSupervisor(Supervisor source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapPrescriber(source, target, rootElement);
			}
		}
		
		private void ExecuteMapPatientIdentifierCollection(Collection<PatientIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPatientIdentifierCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Each patient identifier becomes a PatientIdentifierCollectionItem in enumeration order.
		/// An empty collection leaves the Identifications wrapper empty.
		/// </summary>
		private void MapPatientIdentifierCollection(Collection<PatientIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (PatientIdentifier item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PatientIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPatientIdentifier(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapPriorAuthorization(PriorAuthorization source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPriorAuthorization(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes a coded Qualifier followed by the text Value, the same layout as the identifier
		/// mappers but under the PriorAuthorization wrapper.
		/// </summary>
		private void MapPriorAuthorization(PriorAuthorization source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.Qualifier != null) && (source.Qualifier.Code != null))
				{
					XmlElement newQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Qualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Qualifier, newQualifier, rootElement);
					target.AppendChild(newQualifier);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		private void ExecuteMapDiagnosisCollection(Collection<Diagnosis> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDiagnosisCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Each diagnosis becomes a DiagnosisCollectionItem. Diagnoses are written in the order the
		/// collection enumerates them.
		/// </summary>
		private void MapDiagnosisCollection(Collection<Diagnosis> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (Diagnosis item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DiagnosisCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapDiagnosis(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapDiagnosis(Diagnosis source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDiagnosis(source, target, rootElement);
		}
		
		/// <summary>
		/// All three coded qualifiers are written before the two text values, so a diagnosis with
		/// every field set reads ClinicalInformationQualifier, PrimaryDiagnosisQualifier,
		/// SecondaryDiagnosisQualifier, PrimaryDiagnosisValue, SecondaryDiagnosisValue.
		/// </summary>
		private void MapDiagnosis(Diagnosis source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.ClinicalInformationQualifier != null) && (source.ClinicalInformationQualifier.Code != null))
				{
					XmlElement newClinicalInformationQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ClinicalInformationQualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.ClinicalInformationQualifier, newClinicalInformationQualifier, rootElement);
					target.AppendChild(newClinicalInformationQualifier);
				}
				if ((source.PrimaryDiagnosisQualifier != null) && (source.PrimaryDiagnosisQualifier.Code != null))
				{
					XmlElement newPrimaryDiagnosisQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrimaryDiagnosisQualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.PrimaryDiagnosisQualifier, newPrimaryDiagnosisQualifier, rootElement);
					target.AppendChild(newPrimaryDiagnosisQualifier);
				}
				if ((source.SecondaryDiagnosisQualifier != null) && (source.SecondaryDiagnosisQualifier.Code != null))
				{
					XmlElement newSecondaryDiagnosisQualifier = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "SecondaryDiagnosisQualifier", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.SecondaryDiagnosisQualifier, newSecondaryDiagnosisQualifier, rootElement);
					target.AppendChild(newSecondaryDiagnosisQualifier);
				}
				if (source.PrimaryDiagnosisValue != null)
				{
					XmlElement newPrimaryDiagnosisValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrimaryDiagnosisValue", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrimaryDiagnosisValueText = rootElement.CreateTextNode(source.PrimaryDiagnosisValue);
					newPrimaryDiagnosisValue.AppendChild(newPrimaryDiagnosisValueText);
					target.AppendChild(newPrimaryDiagnosisValue);
				}
				if (source.SecondaryDiagnosisValue != null)
				{
					XmlElement newSecondaryDiagnosisValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "SecondaryDiagnosisValue", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newSecondaryDiagnosisValueText = rootElement.CreateTextNode(source.SecondaryDiagnosisValue);
					newSecondaryDiagnosisValue.AppendChild(newSecondaryDiagnosisValueText);
					target.AppendChild(newSecondaryDiagnosisValue);
				}
			}
		}
		
		private void ExecuteMapRefillRequest(RefillRequest source, XmlElement target, XmlDocument rootElement)
		{
			this.MapRefillRequest(source, target, rootElement);
		}
		
		/// <summary>
		/// Its order differs from MapPrescription: the reference number precedes the order number,
		/// Supervisor precedes MedicationPrescribed, and Patient comes last. Code that reads these
		/// elements by position must follow this order for refill requests and the other order for
		/// prescriptions.
		/// </summary>
		private void MapRefillRequest(RefillRequest source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				// MapMessage runs first, so TransportDetail leads the refill request, just as it
				// does for a prescription.
				this.MapMessage(source, target, rootElement);
				if (source.PrescriptionReferenceNumber != null)
				{
					XmlElement newPrescriptionReferenceNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriptionReferenceNumber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrescriptionReferenceNumberText = rootElement.CreateTextNode(source.PrescriptionReferenceNumber);
					newPrescriptionReferenceNumber.AppendChild(newPrescriptionReferenceNumberText);
					target.AppendChild(newPrescriptionReferenceNumber);
				}
				if (source.PrescriberOrderNumber != null)
				{
					XmlElement newPrescriberOrderNumber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PrescriberOrderNumber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPrescriberOrderNumberText = rootElement.CreateTextNode(source.PrescriberOrderNumber);
					newPrescriberOrderNumber.AppendChild(newPrescriberOrderNumberText);
					target.AppendChild(newPrescriberOrderNumber);
				}
				if (source.Pharmacy != null)
				{
					XmlElement newPharmacy = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Pharmacy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPharmacy(source.Pharmacy, newPharmacy, rootElement);
					target.AppendChild(newPharmacy);
				}
				if (source.Prescriber != null)
				{
					XmlElement newPrescriber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Prescriber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// Uses the type dispatcher, so a Supervisor instance stored in Prescriber goes
					// to MapSupervisor. The separate Supervisor property is mapped directly below.
					this.ExecuteMapPrescriber(source.Prescriber, newPrescriber, rootElement);
					target.AppendChild(newPrescriber);
				}
				if (source.Supervisor != null)
				{
					XmlElement newSupervisor = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Supervisor", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapSupervisor(source.Supervisor, newSupervisor, rootElement);
					target.AppendChild(newSupervisor);
				}
				if (source.MedicationPrescribed != null)
				{
					XmlElement newMedicationPrescribed = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MedicationPrescribed", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapMedication(source.MedicationPrescribed, newMedicationPrescribed, rootElement);
					target.AppendChild(newMedicationPrescribed);
				}
				if (source.Patient != null)
				{
					XmlElement newPatient = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Patient", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPatient(source.Patient, newPatient, rootElement);
					target.AppendChild(newPatient);
				}
			}
		}
		
		/// <summary>
		/// Checks PrescriberDirectoryEntry before PharmacyDirectoryEntry, and each match is mapped
		/// with its subtype's full field set. Anything else, including null, falls through to
		/// MapDirectoryEntry, which writes only Information.
		/// </summary>
		private void ExecuteMapDirectoryEntry(DirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
         if (source is PrescriberDirectoryEntry)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:PrescriberDirectoryEntry";
            target.AppendChild(typeAttr);
            this.MapPrescriberDirectoryEntry((PrescriberDirectoryEntry)source, target, rootElement);
         }
         else if (source is PharmacyDirectoryEntry)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:PharmacyDirectoryEntry";
            target.AppendChild(typeAttr);
            this.MapPharmacyDirectoryEntry((PharmacyDirectoryEntry)source, target, rootElement);
         }
         else
			   this.MapDirectoryEntry(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes only the shared Information block. Both subtype mappers call this first, so
		/// Information always leads a directory entry's children.
		/// </summary>
		private void MapDirectoryEntry(DirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Information != null)
				{
					XmlElement newInformation = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Information", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapDirectoryInformation(source.Information, newInformation, rootElement);
					target.AppendChild(newInformation);
				}
			}
		}
		
		private void ExecuteMapDirectoryEntryCollection(Collection<DirectoryEntry> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDirectoryEntryCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Entries in the collection go through the type dispatcher, so a mixed list of prescriber
		/// and pharmacy entries is written with each item's own subtype fields inside its
		/// DirectoryEntryCollectionItem.
		/// </summary>
		private void MapDirectoryEntryCollection(Collection<DirectoryEntry> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (DirectoryEntry item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DirectoryEntryCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapDirectoryEntry(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		private void ExecuteMapDirectoryInformation(DirectoryInformation source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDirectoryInformation(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes PortalId, BackupPortalId, FaxPortalName, both service level blocks and the active
		/// start and end times. Each ServiceLevelFlags block always carries all six flag elements.
		/// </summary>
		private void MapDirectoryInformation(DirectoryInformation source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.PortalId != null)
				{
					XmlElement newPortalId = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "PortalId", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newPortalIdText = rootElement.CreateTextNode(source.PortalId);
					newPortalId.AppendChild(newPortalIdText);
					target.AppendChild(newPortalId);
				}
				if (source.BackupPortalId != null)
				{
					XmlElement newBackupPortalId = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "BackupPortalId", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newBackupPortalIdText = rootElement.CreateTextNode(source.BackupPortalId);
					newBackupPortalId.AppendChild(newBackupPortalIdText);
					target.AppendChild(newBackupPortalId);
				}
				if (source.FaxPortalName != null)
				{
					XmlElement newFaxPortalName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "FaxPortalName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newFaxPortalNameText = rootElement.CreateTextNode(source.FaxPortalName);
					newFaxPortalName.AppendChild(newFaxPortalNameText);
					target.AppendChild(newFaxPortalName);
				}
				if (source.ServiceLevel != null)
				{
					XmlElement newServiceLevel = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ServiceLevel", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapServiceLevelFlags(source.ServiceLevel, newServiceLevel, rootElement);
					target.AppendChild(newServiceLevel);
				}
				if (source.DefaultLocationServiceLevel != null)
				{
					XmlElement newDefaultLocationServiceLevel = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DefaultLocationServiceLevel", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapServiceLevelFlags(source.DefaultLocationServiceLevel, newDefaultLocationServiceLevel, rootElement);
					target.AppendChild(newDefaultLocationServiceLevel);
				}
				if (source.ActiveStartTime != null)
				{
					XmlElement newActiveStartTime = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ActiveStartTime", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// The time is converted to UTC before it is formatted, and the pattern uses
					// the invariant culture with a literal Z. For example, a local time of
					// 14:30:05.120 at an offset of -05:00 is written with the time part
					// 19:30:05.120Z. A DateTime whose Kind is Utc is not shifted; one whose Kind
					// is Unspecified is treated as local time and shifted.
					XmlText newActiveStartTimeText = rootElement.CreateTextNode(source.ActiveStartTime.ToUniversalTime().ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fffZ", System.Globalization.DateTimeFormatInfo.InvariantInfo));
					newActiveStartTime.AppendChild(newActiveStartTimeText);
					target.AppendChild(newActiveStartTime);
				}
				if (source.ActiveEndTime != null)
				{
					XmlElement newActiveEndTime = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ActiveEndTime", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// Uses the same UTC conversion and fixed millisecond-precision pattern as
					// ActiveStartTime, so both times share one format.
					XmlText newActiveEndTimeText = rootElement.CreateTextNode(source.ActiveEndTime.ToUniversalTime().ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fffZ", System.Globalization.DateTimeFormatInfo.InvariantInfo));
					newActiveEndTime.AppendChild(newActiveEndTimeText);
					target.AppendChild(newActiveEndTime);
				}
			}
		}
		
		private void ExecuteMapPharmacyDirectoryEntry(PharmacyDirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPharmacyDirectoryEntry(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the base Information first, then Pharmacy, the coded TwentyFourHoursCode and
		/// CrossStreet. It is called both directly by the pharmacy directory messages and through
		/// the entry dispatcher for pharmacy entries.
		/// </summary>
		private void MapPharmacyDirectoryEntry(PharmacyDirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapDirectoryEntry(source, target, rootElement);
				if (source.Pharmacy != null)
				{
					XmlElement newPharmacy = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Pharmacy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPharmacy(source.Pharmacy, newPharmacy, rootElement);
					target.AppendChild(newPharmacy);
				}
				if ((source.TwentyFourHoursCode != null) && (source.TwentyFourHoursCode.Code != null))
				{
					XmlElement newTwentyFourHoursCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "TwentyFourHoursCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.TwentyFourHoursCode, newTwentyFourHoursCode, rootElement);
					target.AppendChild(newTwentyFourHoursCode);
				}
				if (source.CrossStreet != null)
				{
					XmlElement newCrossStreet = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "CrossStreet", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newCrossStreetText = rootElement.CreateTextNode(source.CrossStreet);
					newCrossStreet.AppendChild(newCrossStreetText);
					target.AppendChild(newCrossStreet);
				}
			}
		}
		
		private void ExecuteMapPrescriberDirectoryEntry(PrescriberDirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPrescriberDirectoryEntry(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the base Information first, then Prescriber through the type dispatcher, then
		/// DeaAuthorizingName as text.
		/// </summary>
		private void MapPrescriberDirectoryEntry(PrescriberDirectoryEntry source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapDirectoryEntry(source, target, rootElement);
				if (source.Prescriber != null)
				{
					XmlElement newPrescriber = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Prescriber", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPrescriber(source.Prescriber, newPrescriber, rootElement);
					target.AppendChild(newPrescriber);
				}
				if (source.DeaAuthorizingName != null)
				{
					XmlElement newDeaAuthorizingName = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DeaAuthorizingName", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDeaAuthorizingNameText = rootElement.CreateTextNode(source.DeaAuthorizingName);
					newDeaAuthorizingName.AppendChild(newDeaAuthorizingNameText);
					target.AppendChild(newDeaAuthorizingName);
				}
			}
		}
		
		private void ExecuteMapDirectoryQuery(DirectoryQuery source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDirectoryQuery(source, target, rootElement);
		}
		
		/// <summary>
		/// MapQuery runs first and writes TransportDetail. After it come the search settings under
		/// DirectoryInformation, the coded Taxonomy, the Identifiers collection and the Address.
		/// </summary>
		private void MapDirectoryQuery(DirectoryQuery source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapQuery(source, target, rootElement);
				if (source.DirectoryInformation != null)
				{
					XmlElement newDirectoryInformation = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DirectoryInformation", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// The DirectoryInformation element here is filled from
					// SearchDirectorySettings, which has only service level flags and optional
					// times, not from the DirectoryInformation mapper used for directory entries.
					this.ExecuteMapSearchDirectorySettings(source.DirectoryInformation, newDirectoryInformation, rootElement);
					target.AppendChild(newDirectoryInformation);
				}
				if ((source.Taxonomy != null) && (source.Taxonomy.Code != null))
				{
					XmlElement newTaxonomy = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Taxonomy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Taxonomy, newTaxonomy, rootElement);
					target.AppendChild(newTaxonomy);
				}
				if (source.Identifiers != null)
				{
					XmlElement newIdentifiers = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Identifiers", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// Each identifier becomes a ProviderIdentifierCollectionItem. An empty
					// Identifiers collection still produces an empty Identifiers element.
					this.ExecuteMapProviderIdentifierCollection(source.Identifiers, newIdentifiers, rootElement);
					target.AppendChild(newIdentifiers);
				}
				if (source.Address != null)
				{
					XmlElement newAddress = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Address", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapAddress(source.Address, newAddress, rootElement);
					target.AppendChild(newAddress);
				}
			}
		}
		
		private void ExecuteMapSearchDirectorySettings(SearchDirectorySettings source, XmlElement target, XmlDocument rootElement)
		{
			this.MapSearchDirectorySettings(source, target, rootElement);
		}
		
		/// <summary>
		/// The times here are nullable, and HasValue decides whether each one is written. Values
		/// are formatted exactly as in MapDirectoryInformation: converted to UTC, millisecond
		/// precision, trailing Z.
		/// </summary>
		private void MapSearchDirectorySettings(SearchDirectorySettings source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.ServiceLevel != null)
				{
					XmlElement newServiceLevel = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ServiceLevel", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapServiceLevelFlags(source.ServiceLevel, newServiceLevel, rootElement);
					target.AppendChild(newServiceLevel);
				}
				if (source.ActiveStartTime.HasValue)
				{
					XmlElement newActiveStartTime = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ActiveStartTime", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newActiveStartTimeText = rootElement.CreateTextNode(source.ActiveStartTime.Value.ToUniversalTime().ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fffZ", System.Globalization.DateTimeFormatInfo.InvariantInfo));
					newActiveStartTime.AppendChild(newActiveStartTimeText);
					target.AppendChild(newActiveStartTime);
				}
				if (source.ActiveEndTime.HasValue)
				{
					XmlElement newActiveEndTime = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ActiveEndTime", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newActiveEndTimeText = rootElement.CreateTextNode(source.ActiveEndTime.Value.ToUniversalTime().ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fffZ", System.Globalization.DateTimeFormatInfo.InvariantInfo));
					newActiveEndTime.AppendChild(newActiveEndTimeText);
					target.AppendChild(newActiveEndTime);
				}
			}
		}
		
		private void ExecuteMapProviderIdentifier(ProviderIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			this.MapProviderIdentifier(source, target, rootElement);
		}
		
		/// <summary>
		/// Serves both the OwnIdentifier in InstanceData and the query's identifier collection,
		/// writing a coded IdentifierType and then a text Value.
		/// </summary>
		private void MapProviderIdentifier(ProviderIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.IdentifierType != null) && (source.IdentifierType.Code != null))
				{
					XmlElement newIdentifierType = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "IdentifierType", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.IdentifierType, newIdentifierType, rootElement);
					target.AppendChild(newIdentifierType);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		private void ExecuteMapProviderIdentifierCollection(Collection<ProviderIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			this.MapProviderIdentifierCollection(source, target, rootElement);
		}
		
		/// <summary>
		/// Same wrapping pattern as the other identifier collections, using
		/// ProviderIdentifierCollectionItem elements in collection order.
		/// </summary>
		private void MapProviderIdentifierCollection(Collection<ProviderIdentifier> source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				foreach (ProviderIdentifier item in source)
				{
					XmlElement newItem = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ProviderIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapProviderIdentifier(item, newItem, rootElement);
					target.AppendChild(newItem);
				}
			}
		}
		
		/// <summary>
		/// Checks DirectoryQuery first and DirectoryDownloadQuery second, and maps each with its
		/// subtype's fields. Any other Query, including null, falls through to MapQuery, which
		/// writes only TransportDetail. The message builders call ExecuteMapDirectoryQuery and
		/// ExecuteMapDirectoryDownloadQuery rather than this dispatcher.
		/// </summary>
		private void ExecuteMapQuery(Query source, XmlElement target, XmlDocument rootElement)
		{
         if (source is DirectoryQuery)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:DirectoryQuery";
            target.AppendChild(typeAttr);
            this.MapDirectoryQuery((DirectoryQuery)source, target, rootElement);
         }
         else if (source is DirectoryDownloadQuery)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:DirectoryDownloadQuery";
            target.AppendChild(typeAttr);
            this.MapDirectoryDownloadQuery((DirectoryDownloadQuery)source, target, rootElement);
         }
         else
			   this.MapQuery(source, target, rootElement);
		}
		
		/// <summary>
		/// The shared Query base mapping. Both query subtype mappers call it first, so
		/// TransportDetail always precedes the subtype fields.
		/// </summary>
		private void MapQuery(Query source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.TransportDetail != null)
				{
					XmlElement newTransportDetail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "TransportDetail", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapTransportDetail(source.TransportDetail, newTransportDetail, rootElement);
					target.AppendChild(newTransportDetail);
				}
			}
		}
		
		private void ExecuteMapPatientIdentifier(PatientIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPatientIdentifier(source, target, rootElement);
		}
		
		/// <summary>
		/// Same coded-type-then-value layout as the other identifier mappers, writing into a
		/// PatientIdentifierCollectionItem.
		/// </summary>
		private void MapPatientIdentifier(PatientIdentifier source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.IdentifierType != null) && (source.IdentifierType.Code != null))
				{
					XmlElement newIdentifierType = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "IdentifierType", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.IdentifierType, newIdentifierType, rootElement);
					target.AppendChild(newIdentifierType);
				}
				if (source.Value != null)
				{
					XmlElement newValue = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Value", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newValueText = rootElement.CreateTextNode(source.Value);
					newValue.AppendChild(newValueText);
					target.AppendChild(newValue);
				}
			}
		}
		
		/// <summary>
		/// Checks RefillResponse, then RefillRequest, then Prescription, and maps each with its own
		/// fields. Any other Message, including null, gets only the TransportDetail written by
		/// MapMessage.
		/// </summary>
		private void ExecuteMapMessage(Message source, XmlElement target, XmlDocument rootElement)
		{
         if (source is RefillResponse)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:RefillResponse";
            target.AppendChild(typeAttr);
            this.MapRefillResponse((RefillResponse)source, target, rootElement);
         }
         else if (source is RefillRequest)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:RefillRequest";
            target.AppendChild(typeAttr);
            this.MapRefillRequest((RefillRequest)source, target, rootElement);
         }
         else if (source is Prescription)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "rootsurescriptsdata:Prescription";
            target.AppendChild(typeAttr);
            this.MapPrescription((Prescription)source, target, rootElement);
         }
         else
			   this.MapMessage(source, target, rootElement);
		}
		
		/// <summary>
		/// The Message base mapping, which writes only TransportDetail. It is called first by
		/// MapPrescription, MapRefillRequest and MapRefillResponse, so the transport header leads
		/// every message payload.
		/// </summary>
		private void MapMessage(Message source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.TransportDetail != null)
				{
					XmlElement newTransportDetail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "TransportDetail", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapTransportDetail(source.TransportDetail, newTransportDetail, rootElement);
					target.AppendChild(newTransportDetail);
				}
			}
		}
		
		private void ExecuteMapRefillResponseType(RefillResponseType source, XmlElement target, XmlDocument rootElement)
		{
			this.MapRefillResponseType(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the enum member's name as bare text inside the target element. For example,
		/// DeniedNewPrescriptionToFollow becomes the text "DeniedNewPrescriptionToFollow". Renaming
		/// an enum member changes the XML text.
		/// </summary>
		private void MapRefillResponseType(RefillResponseType source, XmlElement target, XmlDocument rootElement)
		{
			switch (source)
			{
				case RefillResponseType.Approved:
					XmlText approvedText = rootElement.CreateTextNode(RefillResponseType.Approved.ToString());
					target.AppendChild(approvedText);
					break;
				case RefillResponseType.Denied:
					XmlText deniedText = rootElement.CreateTextNode(RefillResponseType.Denied.ToString());
					target.AppendChild(deniedText);
					break;
				case RefillResponseType.ApprovedWithChanges:
					XmlText approvedWithChangesText = rootElement.CreateTextNode(RefillResponseType.ApprovedWithChanges.ToString());
					target.AppendChild(approvedWithChangesText);
					break;
				case RefillResponseType.DeniedNewPrescriptionToFollow:
					XmlText deniedNewPrescriptionToFollowText = rootElement.CreateTextNode(RefillResponseType.DeniedNewPrescriptionToFollow.ToString());
					target.AppendChild(deniedNewPrescriptionToFollowText);
					break;
				// A value outside the four named members writes no text, leaving an empty
				// ResponseType element rather than throwing.
				default:
					break;
			}
		}
		
		private void ExecuteMapError(Error source, XmlElement target, XmlDocument rootElement)
		{
			this.MapError(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes ReturnedCode and DescriptionCode as coded values. Each needs a non-null Code to
		/// appear, so an Error with neither code set leaves ErrorDetail empty.
		/// </summary>
		private void MapError(Error source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if ((source.ReturnedCode != null) && (source.ReturnedCode.Code != null))
				{
					XmlElement newReturnedCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ReturnedCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.ReturnedCode, newReturnedCode, rootElement);
					target.AppendChild(newReturnedCode);
				}
				if ((source.DescriptionCode != null) && (source.DescriptionCode.Code != null))
				{
					XmlElement newDescriptionCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DescriptionCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.DescriptionCode, newDescriptionCode, rootElement);
					target.AppendChild(newDescriptionCode);
				}
			}
		}
		
		private void ExecuteMapReceipt(Receipt source, XmlElement target, XmlDocument rootElement)
		{
			this.MapReceipt(source, target, rootElement);
		}
		
		/// <summary>
		/// TransportDetail, ErrorDetail and Description are optional, but Status is always written
		/// because it is an enum value. A Status outside the four named members yields an empty
		/// Status element.
		/// </summary>
		private void MapReceipt(Receipt source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.TransportDetail != null)
				{
					XmlElement newTransportDetail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "TransportDetail", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapTransportDetail(source.TransportDetail, newTransportDetail, rootElement);
					target.AppendChild(newTransportDetail);
				}
				XmlElement newStatus = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Status", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				this.ExecuteMapMessageStatus(source.Status, newStatus, rootElement);
				target.AppendChild(newStatus);
				if (source.ErrorDetail != null)
				{
					XmlElement newErrorDetail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ErrorDetail", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapError(source.ErrorDetail, newErrorDetail, rootElement);
					target.AppendChild(newErrorDetail);
				}
				if (source.Description != null)
				{
					XmlElement newDescription = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Description", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDescriptionText = rootElement.CreateTextNode(source.Description);
					newDescription.AppendChild(newDescriptionText);
					target.AppendChild(newDescription);
				}
			}
		}
		
		private void ExecuteMapRefillResponse(RefillResponse source, XmlElement target, XmlDocument rootElement)
		{
			this.MapRefillResponse(source, target, rootElement);
		}
		
		/// <summary>
		/// MapMessage writes TransportDetail first. The Subject is a nested refill request mapped
		/// with MapRefillRequest, so it carries its own TransportDetail and fields inside the
		/// Subject element.
		/// </summary>
		private void MapRefillResponse(RefillResponse source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapMessage(source, target, rootElement);
				if (source.Subject != null)
				{
					XmlElement newSubject = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Subject", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapRefillRequest(source.Subject, newSubject, rootElement);
					target.AppendChild(newSubject);
				}
				// ResponseType is appended unconditionally, between Subject and Note, because the
				// enum property cannot be null.
				XmlElement newResponseType = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ResponseType", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				this.ExecuteMapRefillResponseType(source.ResponseType, newResponseType, rootElement);
				target.AppendChild(newResponseType);
				if (source.Note != null)
				{
					XmlElement newNote = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Note", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newNoteText = rootElement.CreateTextNode(source.Note);
					newNote.AppendChild(newNoteText);
					target.AppendChild(newNote);
				}
				if (source.DenialReason != null)
				{
					XmlElement newDenialReason = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DenialReason", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newDenialReasonText = rootElement.CreateTextNode(source.DenialReason);
					newDenialReason.AppendChild(newDenialReasonText);
					target.AppendChild(newDenialReason);
				}
				if ((source.DenialReasonCode != null) && (source.DenialReasonCode.Code != null))
				{
					XmlElement newDenialReasonCode = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DenialReasonCode", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.DenialReasonCode, newDenialReasonCode, rootElement);
					target.AppendChild(newDenialReasonCode);
				}
			}
		}
		
		private void ExecuteMapTransportDetail(TransportDetail source, XmlElement target, XmlDocument rootElement)
		{
			this.MapTransportDetail(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes To, From, MessageId and RelatesToMessageId as text, then SentTime as a
		/// PartialDateTime whose Year is always present and whose remaining parts appear only when
		/// set.
		/// </summary>
		private void MapTransportDetail(TransportDetail source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.To != null)
				{
					XmlElement newTo = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "To", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newToText = rootElement.CreateTextNode(source.To);
					newTo.AppendChild(newToText);
					target.AppendChild(newTo);
				}
				if (source.From != null)
				{
					XmlElement newFrom = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "From", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newFromText = rootElement.CreateTextNode(source.From);
					newFrom.AppendChild(newFromText);
					target.AppendChild(newFrom);
				}
				if (source.MessageId != null)
				{
					XmlElement newMessageId = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MessageId", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newMessageIdText = rootElement.CreateTextNode(source.MessageId);
					newMessageId.AppendChild(newMessageIdText);
					target.AppendChild(newMessageId);
				}
				if (source.RelatesToMessageId != null)
				{
					XmlElement newRelatesToMessageId = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "RelatesToMessageId", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newRelatesToMessageIdText = rootElement.CreateTextNode(source.RelatesToMessageId);
					newRelatesToMessageId.AppendChild(newRelatesToMessageIdText);
					target.AppendChild(newRelatesToMessageId);
				}
				if (source.SentTime != null)
				{
					XmlElement newSentTime = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "SentTime", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPartialDateTime(source.SentTime, newSentTime, rootElement);
					target.AppendChild(newSentTime);
				}
			}
		}
		
		private void ExecuteMapDirectoryDownloadQuery(DirectoryDownloadQuery source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDirectoryDownloadQuery(source, target, rootElement);
		}
		
		/// <summary>
		/// After the shared TransportDetail, writes the coded Taxonomy and Version, then
		/// DirectoryDate as a PartialDate.
		/// </summary>
		private void MapDirectoryDownloadQuery(DirectoryDownloadQuery source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				this.MapQuery(source, target, rootElement);
				if ((source.Taxonomy != null) && (source.Taxonomy.Code != null))
				{
					XmlElement newTaxonomy = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Taxonomy", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Taxonomy, newTaxonomy, rootElement);
					target.AppendChild(newTaxonomy);
				}
				if ((source.Version != null) && (source.Version.Code != null))
				{
					XmlElement newVersion = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Version", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapCodedValue(source.Version, newVersion, rootElement);
					target.AppendChild(newVersion);
				}
				if (source.DirectoryDate != null)
				{
					XmlElement newDirectoryDate = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "DirectoryDate", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapPartialDate(source.DirectoryDate, newDirectoryDate, rootElement);
					target.AppendChild(newDirectoryDate);
				}
			}
		}
		
		private void ExecuteMapServiceLevelFlags(ServiceLevelFlags source, XmlElement target, XmlDocument rootElement)
		{
			this.MapServiceLevelFlags(source, target, rootElement);
		}
		
		/// <summary>
		/// All six flags are written every time; there is no per-flag omission. Each boolean is
		/// formatted as "True" or "False" with the invariant culture and then lower-cased, so a
		/// flags object with only Refill set gives NewPrescription false, Refill true and false for
		/// the other four.
		/// </summary>
		private void MapServiceLevelFlags(ServiceLevelFlags source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				XmlElement newNewPrescription = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "NewPrescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newNewPrescriptionText = rootElement.CreateTextNode(source.NewPrescription.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newNewPrescription.AppendChild(newNewPrescriptionText);
				target.AppendChild(newNewPrescription);
				XmlElement newRefill = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Refill", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newRefillText = rootElement.CreateTextNode(source.Refill.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newRefill.AppendChild(newRefillText);
				target.AppendChild(newRefill);
				XmlElement newChangePrescription = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "ChangePrescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newChangePrescriptionText = rootElement.CreateTextNode(source.ChangePrescription.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newChangePrescription.AppendChild(newChangePrescriptionText);
				target.AppendChild(newChangePrescription);
				XmlElement newCancelPrescription = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "CancelPrescription", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newCancelPrescriptionText = rootElement.CreateTextNode(source.CancelPrescription.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newCancelPrescription.AppendChild(newCancelPrescriptionText);
				target.AppendChild(newCancelPrescription);
				XmlElement newMedicationHistory = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MedicationHistory", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newMedicationHistoryText = rootElement.CreateTextNode(source.MedicationHistory.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newMedicationHistory.AppendChild(newMedicationHistoryText);
				target.AppendChild(newMedicationHistory);
				XmlElement newEligibility = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Eligibility", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				XmlText newEligibilityText = rootElement.CreateTextNode(source.Eligibility.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newEligibility.AppendChild(newEligibilityText);
				target.AppendChild(newEligibility);
			}
		}
		
		private void ExecuteMapDirectoryQueryResult(DirectoryQueryResult source, XmlElement target, XmlDocument rootElement)
		{
			this.MapDirectoryQueryResult(source, target, rootElement);
		}
		
		/// <summary>
		/// Note, Providers and TransportDetail are optional. MoreRecordsAvailable and Origin are
		/// always written and appear in a fixed position among them: Note, Providers,
		/// MoreRecordsAvailable, TransportDetail, Origin.
		/// </summary>
		private void MapDirectoryQueryResult(DirectoryQueryResult source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Note != null)
				{
					XmlElement newNote = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Note", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					XmlText newNoteText = rootElement.CreateTextNode(source.Note);
					newNote.AppendChild(newNoteText);
					target.AppendChild(newNote);
				}
				if (source.Providers != null)
				{
					XmlElement newProviders = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Providers", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					// Providers goes through the entry collection mapper, so each provider is
					// written with its subtype's fields inside its own collection item.
					this.ExecuteMapDirectoryEntryCollection(source.Providers, newProviders, rootElement);
					target.AppendChild(newProviders);
				}
				XmlElement newMoreRecordsAvailable = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "MoreRecordsAvailable", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				// The same lower-casing as the service level flags turns the boolean into "true"
				// or "false".
				XmlText newMoreRecordsAvailableText = rootElement.CreateTextNode(source.MoreRecordsAvailable.ToString(CultureInfo.InvariantCulture).ToLower(CultureInfo.InvariantCulture));
				newMoreRecordsAvailable.AppendChild(newMoreRecordsAvailableText);
				target.AppendChild(newMoreRecordsAvailable);
				if (source.TransportDetail != null)
				{
					XmlElement newTransportDetail = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "TransportDetail", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
					this.ExecuteMapTransportDetail(source.TransportDetail, newTransportDetail, rootElement);
					target.AppendChild(newTransportDetail);
				}
				XmlElement newOrigin = rootElement.CreateElement(ResolvePrefix("rootsurescriptsdata"), "Origin", "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data");
				this.ExecuteMapOriginType(source.Origin, newOrigin, rootElement);
				target.AppendChild(newOrigin);
			}
		}
		
		private void ExecuteMapOriginType(OriginType source, XmlElement target, XmlDocument rootElement)
		{
			this.MapOriginType(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes the member name as text: Connector gives "Connector" and Online gives "Online".
		/// Any other value leaves the Origin element empty.
		/// </summary>
		private void MapOriginType(OriginType source, XmlElement target, XmlDocument rootElement)
		{
			switch (source)
			{
				case OriginType.Connector:
					XmlText connectorText = rootElement.CreateTextNode(OriginType.Connector.ToString());
					target.AppendChild(connectorText);
					break;
				case OriginType.Online:
					XmlText onlineText = rootElement.CreateTextNode(OriginType.Online.ToString());
					target.AppendChild(onlineText);
					break;
				default:
					break;
			}
		}
		
		private void ExecuteMapMessageStatus(MessageStatus source, XmlElement target, XmlDocument rootElement)
		{
			this.MapMessageStatus(source, target, rootElement);
		}
		
		/// <summary>
		/// Writes one of the four member names as text inside Status. An unnamed numeric value
		/// leaves the element empty.
		/// </summary>
		private void MapMessageStatus(MessageStatus source, XmlElement target, XmlDocument rootElement)
		{
			switch (source)
			{
				case MessageStatus.Pending:
					XmlText pendingText = rootElement.CreateTextNode(MessageStatus.Pending.ToString());
					target.AppendChild(pendingText);
					break;
				case MessageStatus.Error:
					XmlText errorText = rootElement.CreateTextNode(MessageStatus.Error.ToString());
					target.AppendChild(errorText);
					break;
				case MessageStatus.Rejected:
					XmlText rejectedText = rootElement.CreateTextNode(MessageStatus.Rejected.ToString());
					target.AppendChild(rejectedText);
					break;
				case MessageStatus.Acknowledged:
					XmlText acknowledgedText = rootElement.CreateTextNode(MessageStatus.Acknowledged.ToString());
					target.AppendChild(acknowledgedText);
					break;
				default:
					break;
			}
		}
		
		private void ExecuteMapCodedValue(CodedValue source, XmlElement target, XmlDocument rootElement)
		{
			this.MapCodedValue(source, target, rootElement);
		}
		
		/// <summary>
		/// Code and System are written in the common namespace rather than the data namespace,
		/// using the common prefix key, so a prefix replacement for that key renames them
		/// everywhere.
		/// </summary>
		private void MapCodedValue(CodedValue source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				if (source.Code != null)
				{
					XmlElement newCode = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Code", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newCodeText = rootElement.CreateTextNode(source.Code);
					newCode.AppendChild(newCodeText);
					target.AppendChild(newCode);
				}
				if (source.System != null)
				{
					XmlElement newSystem = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "System", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					this.ExecuteMapCodeSystem(source.System, newSystem, rootElement);
					target.AppendChild(newSystem);
				}
				// Runs only when a resolver exists, System is null and Code is set, so a resolved
				// System is never written in addition to a supplied one. For example, a CodedValue
				// with Code set and System null yields Code followed by the System returned by
				// GetDefaultCodeSystem. If that call returns null, MapCodeSystem writes nothing
				// and an empty System element is still appended.
				if (((CodeResolverService != null) && (source.System == null)) && (source.Code != null))
				{
					CodeSystem codeSys = CodeResolverService.GetDefaultCodeSystem(source);
					XmlElement newSystemResolved = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "System", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					this.ExecuteMapCodeSystem(codeSys, newSystemResolved, rootElement);
					target.AppendChild(newSystemResolved);
				}
			}
		}
		
		private void ExecuteMapPartialDate(PartialDate source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPartialDate(source, target, rootElement);
		}
		
		/// <summary>
		/// Year is always written because it is not checked for null. Month and Day are each
		/// written only when non-null. For example, a value with Month set and Day null yields a
		/// Year element and a Month element only.
		/// </summary>
		private void MapPartialDate(PartialDate source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				XmlElement newYear = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Year", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
				// The year text is formatted with the current culture's number format. Month and
				// Day below use the parameterless ToString.
				XmlText newYearText = rootElement.CreateTextNode(source.Year.ToString(NumberFormatInfo.CurrentInfo));
				newYear.AppendChild(newYearText);
				target.AppendChild(newYear);
				if (source.Month != null)
				{
					XmlElement newMonth = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Month", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newMonthText = rootElement.CreateTextNode(source.Month.ToString());
					newMonth.AppendChild(newMonthText);
					target.AppendChild(newMonth);
				}
				if (source.Day != null)
				{
					XmlElement newDay = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Day", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newDayText = rootElement.CreateTextNode(source.Day.ToString());
					newDay.AppendChild(newDayText);
					target.AppendChild(newDay);
				}
			}
		}
		
		private void ExecuteMapPartialDateTime(PartialDateTime source, XmlElement target, XmlDocument rootElement)
		{
			this.MapPartialDateTime(source, target, rootElement);
		}
		
		/// <summary>
		/// Extends the PartialDate layout with Hour, Minute, Second, Millisecond and TimeZone. Each
		/// of these is optional, and they are written in that order after Year, Month and Day.
		/// </summary>
		private void MapPartialDateTime(PartialDateTime source, XmlElement target, XmlDocument rootElement)
		{
			if (source != null)
			{
				XmlElement newYear = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Year", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
				XmlText newYearText = rootElement.CreateTextNode(source.Year.ToString(NumberFormatInfo.CurrentInfo));
				newYear.AppendChild(newYearText);
				target.AppendChild(newYear);
				if (source.Month != null)
				{
					XmlElement newMonth = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Month", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newMonthText = rootElement.CreateTextNode(source.Month.ToString());
					newMonth.AppendChild(newMonthText);
					target.AppendChild(newMonth);
				}
				if (source.Day != null)
				{
					XmlElement newDay = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Day", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newDayText = rootElement.CreateTextNode(source.Day.ToString());
					newDay.AppendChild(newDayText);
					target.AppendChild(newDay);
				}
				if (source.Hour != null)
				{
					XmlElement newHour = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Hour", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newHourText = rootElement.CreateTextNode(source.Hour.ToString());
					newHour.AppendChild(newHourText);
					target.AppendChild(newHour);
				}
				if (source.Minute != null)
				{
					XmlElement newMinute = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Minute", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newMinuteText = rootElement.CreateTextNode(source.Minute.ToString());
					newMinute.AppendChild(newMinuteText);
					target.AppendChild(newMinute);
				}
				if (source.Second != null)
				{
					XmlElement newSecond = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Second", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newSecondText = rootElement.CreateTextNode(source.Second.ToString());
					newSecond.AppendChild(newSecondText);
					target.AppendChild(newSecond);
				}
				if (source.Millisecond != null)
				{
					XmlElement newMillisecond = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Millisecond", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					XmlText newMillisecondText = rootElement.CreateTextNode(source.Millisecond.ToString());
					newMillisecond.AppendChild(newMillisecondText);
					target.AppendChild(newMillisecond);
				}
				// The time zone is a nested element holding OffsetHour and OffsetMinute, both
				// always present whenever a TimeZone is set.
				if (source.TimeZone != null)
				{
					XmlElement newTimeZone = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "TimeZone", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
					this.ExecuteMapBasicTimeZone(source.TimeZone, newTimeZone, rootElement);
					target.AppendChild(newTimeZone);
				}
			}
		}

      private void ExecuteMapUriBinaryData(UriBinaryData source, XmlElement target, XmlDocument rootElement)
      {
         MapUriBinaryData(source, target, rootElement);
      }

      /// <summary>
      /// The shared BinaryData mapping is called first, and Uri comes after it, written as the
      /// Uri's ToString text.
      /// </summary>
      private void MapUriBinaryData(UriBinaryData source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            this.MapBinaryData(source, target, rootElement);

            if (source.Uri != null)
            {
               XmlElement newUri = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Uri", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newUriText = rootElement.CreateTextNode(source.Uri.ToString());
               newUri.AppendChild(newUriText);
               target.AppendChild(newUri);
            }
         }
      }

      private void ExecuteMapInstanceIdentifier(InstanceIdentifier source, XmlElement target, XmlDocument rootElement)
      {
         MapInstanceIdentifier(source, target, rootElement);
      }

      /// <summary>
      /// Writes Root and then Extension, each as text and each only when non-null.
      /// </summary>
      private void MapInstanceIdentifier(InstanceIdentifier source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            if (source.Root != null)
            {
               XmlElement newRoot = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Root", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newRootText = rootElement.CreateTextNode(source.Root);
               newRoot.AppendChild(newRootText);
               target.AppendChild(newRoot);
            }
            if (source.Extension != null)
            {
               XmlElement newExtension = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Extension", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newExtensionText = rootElement.CreateTextNode(source.Extension);
               newExtension.AppendChild(newExtensionText);
               target.AppendChild(newExtension);
            }
         }
      }

      private void ExecuteMapInstanceIdentifierCollection(Collection<InstanceIdentifier> source, XmlElement target, XmlDocument rootElement)
      {
         MapInstanceIdentifierCollection(source, target, rootElement);
      }

      /// <summary>
      /// Each identifier becomes an InstanceIdentifierCollectionItem in the common namespace, in
      /// enumeration order.
      /// </summary>
      private void MapInstanceIdentifierCollection(Collection<InstanceIdentifier> source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            foreach (var item in source)
            {
               XmlElement newItem = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "InstanceIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               ExecuteMapInstanceIdentifier(item, newItem, rootElement);
               target.AppendChild(newItem);
            }
         }
      }

		/// <summary>
		/// Checks UriBinaryData first and FileBinaryData second, and maps each with its subtype's
		/// fields. Anything else, including null, goes to the base mapper.
		/// </summary>
		private void ExecuteMapBinaryData(BinaryData source, XmlElement target, XmlDocument rootElement)
		{
         if (source is UriBinaryData)
         {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "icwsdkcommon:UriBinaryData";
            target.AppendChild(typeAttr);
		      this.MapUriBinaryData((UriBinaryData)source, target, rootElement);
         }
			else if (source is FileBinaryData)
  		   {
            XmlAttribute typeAttr = rootElement.CreateAttribute(XsiPrefix, XsiType, XsiNS);
            typeAttr.Value = "icwsdkcommon:FileBinaryData";
            target.AppendChild(typeAttr);
            this.MapFileBinaryData((FileBinaryData)source, target, rootElement);
         }
         else
            this.MapBinaryData(source, target, rootElement);
		}

		private void MapBinaryData(BinaryData source, XmlElement target, XmlDocument rootElement)
		{
		}

      private void ExecuteMapTimeInterval(TimeInterval source, XmlElement target, XmlDocument rootElement)
      {
         MapTimeInterval(source, target, rootElement);
      }

      /// <summary>
      /// Begin and End are each optional and each use the full PartialDateTime layout, so every one
      /// that is present carries at least a Year element.
      /// </summary>
      private void MapTimeInterval(TimeInterval source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            if (source.Begin != null)
            {
               XmlElement newBegin = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Begin", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               ExecuteMapPartialDateTime(source.Begin, newBegin, rootElement);
               target.AppendChild(newBegin);
            }
            if (source.End != null)
            {
               XmlElement newEnd = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "End", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               ExecuteMapPartialDateTime(source.End, newEnd, rootElement);
               target.AppendChild(newEnd);
            }
         }
      }

      private void ExecuteMapFileBinaryData(FileBinaryData source, XmlElement target, XmlDocument rootElement)
      {
         MapFileBinaryData(source, target, rootElement);
      }

      /// <summary>
      /// The shared BinaryData mapping runs first, then the Filename is written as text when set.
      /// </summary>
      private void MapFileBinaryData(FileBinaryData source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            this.MapBinaryData(source, target, rootElement);

            if (source.Filename != null)
            {
               XmlElement newFilename = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Filename", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newFilenameText = rootElement.CreateTextNode(source.Filename);
               newFilename.AppendChild(newFilenameText);
               target.AppendChild(newFilename);
            }
         }
      }

      private void ExecuteMapBasicTimeZone(BasicTimeZone source, XmlElement target, XmlDocument rootElement)
      {
         MapBasicTimeZone(source, target, rootElement);
      }

      /// <summary>
      /// Both offsets are always written, as integers formatted with the current culture's number
      /// format. For example, an offset of -5 hours and 30 minutes gives OffsetHour "-5" and
      /// OffsetMinute "30" under a culture that uses "-" as its negative sign.
      /// </summary>
      private void MapBasicTimeZone(BasicTimeZone source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            XmlElement newOffsetHour = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "OffsetHour", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
            XmlText newOffsetHourText = rootElement.CreateTextNode(source.OffsetHour.ToString(NumberFormatInfo.CurrentInfo));
            newOffsetHour.AppendChild(newOffsetHourText);
            target.AppendChild(newOffsetHour);
            XmlElement newOffsetMinute = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "OffsetMinute", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
            XmlText newOffsetMinuteText = rootElement.CreateTextNode(source.OffsetMinute.ToString(NumberFormatInfo.CurrentInfo));
            newOffsetMinute.AppendChild(newOffsetMinuteText);
            target.AppendChild(newOffsetMinute);
         }
      }

      private void ExecuteMapCodeSystem(CodeSystem source, XmlElement target, XmlDocument rootElement)
      {
         MapCodeSystem(source, target, rootElement);
      }

      /// <summary>
      /// Writes SystemId, SystemName and Version, each only when non-null. A CodeSystem with all
      /// three null leaves its System element empty.
      /// </summary>
      private void MapCodeSystem(CodeSystem source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            if (source.SystemId != null)
            {
               XmlElement newSystemId = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "SystemId", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newSystemIdText = rootElement.CreateTextNode(source.SystemId);
               newSystemId.AppendChild(newSystemIdText);
               target.AppendChild(newSystemId);
            }
            if (source.SystemName != null)
            {
               XmlElement newSystemName = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "SystemName", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newSystemNameText = rootElement.CreateTextNode(source.SystemName);
               newSystemName.AppendChild(newSystemNameText);
               target.AppendChild(newSystemName);
            }
            if (source.Version != null)
            {
               XmlElement newVersion = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "Version", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               XmlText newVersionText = rootElement.CreateTextNode(source.Version);
               newVersion.AppendChild(newVersionText);
               target.AppendChild(newVersion);
            }
         }
      }

      private void ExecuteMapCodedValueCollection(Collection<CodedValue> source, XmlElement target, XmlDocument rootElement)
      {
         MapCodedValueCollection(source, target, rootElement);
      }

      /// <summary>
      /// Unlike the single coded-value properties, items here are not filtered by Code. An item
      /// whose Code is null still gets a CodedValueCollectionItem element, holding only its System
      /// if one is set, and the resolver branch in MapCodedValue does not run for it because that
      /// branch needs a Code.
      /// </summary>
      private void MapCodedValueCollection(Collection<CodedValue> source, XmlElement target, XmlDocument rootElement)
      {
         if (source != null)
         {
            foreach (var item in source)
            {
               XmlElement newItem = rootElement.CreateElement(ResolvePrefix("icwsdkcommon"), "CodedValueCollectionItem", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
               ExecuteMapCodedValue(item, newItem, rootElement);
               target.AppendChild(newItem);
            }
         }
      }
	}
}
