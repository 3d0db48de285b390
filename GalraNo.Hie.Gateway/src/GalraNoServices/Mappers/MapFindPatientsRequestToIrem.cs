/*
 * Builds an EZiREM XML document for a demographic patient query from a FindPatientsRequest. Map
 * first writes the header: Retrieval as the purpose, the user context ids, and the external system
 * id given to the constructor. It then creates a demoQueryRequest node of type "APN" and passes it
 * to the static helpers in order. The search criteria go in first, with name and address as child
 * nodes, and the requested domains follow. The helpers share no state; each one only adds children
 * under the node it is handed.
 */
using System;
using System.Globalization;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class MapFindPatientsRequestToIrem : IMapper<FindPatientsRequest, EZiREM>
    {
        /// <summary>
        /// Fixed for the life of the mapper and written into the header of every document it
        /// builds, formatted with the invariant culture so the digits do not depend on the server's
        /// locale.
        /// </summary>
        private readonly int externalSystemId;
        public MapFindPatientsRequestToIrem(int externalSystemId)
        {
            this.externalSystemId = externalSystemId;
        }

        public EZiREM Map(FindPatientsRequest request)
        {
            var irem = new EZiREM();

            irem.SetNodeValue("/iREM/header/purpose", Purpose.Retrieval.ToString());
            irem.SetNodeValue("/iREM/header/enterprise/id", request.UserContext.EnterpriseId);
            // The practice node is looked up or created through an XPath predicate on the active
            // attribute. The attribute is set explicitly afterwards, so the resulting node always
            // carries active="Y".
            var practiceNode = irem.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            practiceNode.SetNodeValue("id", request.UserContext.PracticeId);
            practiceNode.SetAttribute("active", "Y");
            irem.SetNodeValue("/iREM/header/user/id", request.UserContext.UserId);
            irem.SetNodeValue("/iREM/header/externalSystem/id", externalSystemId.ToString(CultureInfo.InvariantCulture));

            // add DemoQueryRequest node to irem
            var ezNodeDemoQueryRequest = irem.QueryCreateNode(null, "/iREM/demoQueryRequest");
            ezNodeDemoQueryRequest.SetNodeValue("type", "APN");
            MapSearchPatientCriteria(ezNodeDemoQueryRequest, request);
            MapRequestedDomainIds(ezNodeDemoQueryRequest, request);
            return irem;
        }

        private static void MapSearchPatientCriteria(EZNode ezNodeDemoQueryRequest, FindPatientsRequest request)
        {
            // The quantity is written only when it is positive. Zero or a negative value leaves
            // out the requestQuantity element entirely.
            if (request.InitialQuantity > 0)
            {
                ezNodeDemoQueryRequest.SetNodeValue("requestQuantity", request.InitialQuantity.ToString(CultureInfo.InvariantCulture));
            }
            ezNodeDemoQueryRequest.SetNodeValue("sex", request.GenderCode);
            ezNodeDemoQueryRequest.SetNodeValue("dob", request.DateOfBirth);
            ezNodeDemoQueryRequest.SetNodeValue("ssn", request.Ssn);
            ezNodeDemoQueryRequest.SetNodeValue("homePhone", request.HomePhone);
            MapPatientName(ezNodeDemoQueryRequest, request);
            MapAddress(ezNodeDemoQueryRequest, request);
        }

        /// <summary>
        /// The name element is always created, even when all three name parts are empty.
        /// </summary>
        private static void MapPatientName(EZNode ezNodeDemoQueryRequest, FindPatientsRequest request)
        {
            var nameNode = ezNodeDemoQueryRequest.CreateNode("name");
            nameNode.SetNodeValue("lastName", request.LastName);
            nameNode.SetNodeValue("firstName", request.FirstName);
            nameNode.SetNodeValue("middleName", request.MiddleName);
        }

        private static void MapAddress(EZNode ezNodeDemoQueryRequest, FindPatientsRequest request)
        {
            // A null address adds no address element at all, not an empty one.
            if (request.Address == null)
            {
                return;
            }
            var addressNode = ezNodeDemoQueryRequest.CreateNode("address");
            addressNode.SetNodeValue("addr1", request.Address.AddressLine1);
            addressNode.SetNodeValue("addr2", request.Address.AddressLine2);
            addressNode.SetNodeValue("city", request.Address.City);
            addressNode.SetNodeValue("state", request.Address.StateCode);
            addressNode.SetNodeValue("zip", request.Address.PostalCode);
        }

        private static void MapRequestedDomainIds(EZNode ezNodeDemoQueryRequest, FindPatientsRequest request)
        {
            // A null or empty list adds no requestedDomains container. Otherwise each domain id
            // becomes one requestedDomain child, with its Oid stored under "identifier". For
            // example, two ids produce two requestedDomain elements.
            if (request.RequestedDomainIds.IsNullOrEmpty())
            {
                return;
            }

            var requestedDomainsNode = ezNodeDemoQueryRequest.CreateNode("requestedDomains");
            foreach (var requestedDomainId in request.RequestedDomainIds)
            {
                var requestedDomainNode = requestedDomainsNode.CreateNode("requestedDomain");
                requestedDomainNode.SetNodeValue("name", requestedDomainId.Name);
                requestedDomainNode.SetNodeValue("identifier", requestedDomainId.Oid);
                requestedDomainNode.SetNodeValue("idType", requestedDomainId.Type);
            }
        }
    }
}
