using System;
using GalraNo.WebService.SNOMED.Client.SNOMEDServer;

namespace GalraNo.WebService.SNOMED.Client.Common
{
    /// <summary>The SNOMED server's calls as the browser makes them, over the web service proxy.</summary>
    public class NGSServerHelper
    {
        private readonly SNOMEDServer.SNOMEDServer m_Server = new SNOMEDServer.SNOMEDServer();
        private string[][] m_Namespaces;

        /// <summary>Rows [0] name, [1] namespace id, [2] root concept id.</summary>
        public string[][] GetAllAvailableNamespaces()
        {
            m_Namespaces = m_Server.GetAllAvailableNamespaces();
            return m_Namespaces;
        }

        /// <summary>Rows [0] property type name.</summary>
        public string[][] GetAllAvailablePropertyTypes()
        {
            return m_Server.GetAllAvailablePropertyTypes();
        }

        /// <summary>The id of the namespace of that name; an unknown name throws.</summary>
        public int GetNamespaceId(string namespaceName)
        {
            foreach (string[] ns in m_Namespaces ?? GetAllAvailableNamespaces())
            {
                if (ns[0] == namespaceName)
                    return Convert.ToInt32(ns[1]);
            }
            throw new ArgumentException("Unknown namespace: " + namespaceName, "namespaceName");
        }

        /// <summary>
        /// Concepts whose name or synonym (or, with a property type, that property's value) holds the term, or equals
        /// it for an exact match. Namespace -1: all namespaces; maximum -1: no cap. Rows [0] name, [1] concept id,
        /// [2] namespace id.
        /// </summary>
        public string[][] ConceptSearch(string term, int namespaceId, string propertyType, int maximumResults, bool exactMatch)
        {
            return m_Server.ConceptSearch(term, namespaceId, propertyType ?? string.Empty, maximumResults, exactMatch);
        }

        /// <summary>The concept with its terms, properties, hierarchy and associations, or null when there is none.</summary>
        public ConceptInfo GetConceptInfo(int conceptId, int namespaceId)
        {
            DTSConcept c = m_Server.GetConceptInfo(conceptId, namespaceId);
            if (c == null)
                return null;
            return new ConceptInfo
            {
                Id = c.Id,
                NamespaceId = c.NamespaceId,
                Namespace = c.Namespace,
                Code = c.Code,
                Name = c.Name,
                PreferredTerm = c.PreferredTerm,
                Synonyms = c.Synonyms,
                Properties = c.Properties,
                SuperConcepts = c.SuperConcepts,
                SubConcepts = c.SubConcepts,
                Associations = c.Associations,
                InverseAssociations = c.InverseAssociations
            };
        }
    }
}
