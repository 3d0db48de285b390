/*
 * Holds the outcome of an immunization registry query: a status from
 * ImmunizationManager.ResponseType and, depending on which constructor is used, either the
 * imported vaccine records or the registry persons returned as duplicates. The class only stores
 * these values and returns them through plain properties.
 */
namespace Galrano.Rosetta.ImmunizationService.Classes
{
    public class QueryResponse
    {
        private ImmunizationManager.ResponseType m_queryStatus;
        private GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.ImportedVaccineRosettaExtension[] m_vaccines;
        private GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.RegistryPerson[] m_duplicatePerson;

        public QueryResponse()
        {
        }

        /// <summary>
        /// This constructor leaves both arrays null, so callers reading Vaccines or DuplicatePerson
        /// must allow for null rather than an empty array.
        /// </summary>
        public QueryResponse(ImmunizationManager.ResponseType queryStatus)
        {
            this.m_queryStatus = queryStatus; 
        }

        public QueryResponse(ImmunizationManager.ResponseType queryStatus, GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.RegistryPerson[] duplicatePerson)
        {
            this.m_queryStatus = queryStatus;
            this.m_duplicatePerson = duplicatePerson;
        }

        /// <summary>
        /// Each array constructor sets only its own array, so a response built here has a null
        /// DuplicatePerson, and the one above has null Vaccines.
        /// </summary>
        public QueryResponse(ImmunizationManager.ResponseType queryStatus, GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.ImportedVaccineRosettaExtension[] vaccines)
        {
            this.m_queryStatus = queryStatus;
            this.m_vaccines = vaccines;
        }

        public ImmunizationManager.ResponseType QueryStatus
        {
            get { return m_queryStatus; }
            set { m_queryStatus = value; }
        }

        public GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.ImportedVaccineRosettaExtension[] Vaccines
        {
            get { return m_vaccines; }
            set { m_vaccines = value; }
        }

        public GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.RegistryPerson[] DuplicatePerson
        {
            get { return m_duplicatePerson; }
            set { m_duplicatePerson = value; }
        }
    }
}
