/*
 * Parses a patient id of the form PatientId^^^&Oid&OidType into a DomainPatientIdBo, throwing
 * ArgumentException whenever the string does not have exactly that shape.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class PatientIdToDomainPatientIdMapper : IMapper<string, DomainPatientIdBo>
    {
        #region Private Fields

        private const char ComponentSeparator = '^';
        private const char SubcomponentSeparator = '&';
        private const string DefautAssigingAuthorityOidType = "ISO";

        #endregion Private Fields

        #region IMapper Members

        public DomainPatientIdBo Map(string patientId)
        {
            // An empty string is also rejected with ArgumentNullException, so callers whose id is
            // optional must check first, as FolderMapper does.
            if (string.IsNullOrEmpty(patientId))
            {
                throw new ArgumentNullException("patientId", "Patient Id is expected.");
            }

            return GetPatientId(patientId);
        }

        #endregion IMapper Members

        #region Private Methods

        private static DomainPatientIdBo GetPatientId(string patientId)
        {
            string[] parts = patientId.Split(ComponentSeparator);

            // Exactly four caret-separated components are required. For 123^^^&1.2.3&ISO the parts
            // are 123, two empty ones and &1.2.3&ISO, and only the first and last are used.
            if (parts.Length != 4)
            {
                throw new ArgumentException(
                    string.Format("Patient id is not in correct format. Expected : [PatientId^^^&AssigningAuthorityOid&AssigningAuthorityOidType]. Found : [{0}]", patientId));
            }

            return new DomainPatientIdBo(parts[0],
                                         GetAssigningAuthority(parts[parts.Length - 1]));
        }

        private static AssigningAuthorityBo GetAssigningAuthority(string assigningAuthorityString)
        {
            string[] parts = assigningAuthorityString.Split(SubcomponentSeparator);

            // The last component must split on the ampersand into exactly three parts: &1.2.3&ISO
            // gives an empty first part, then 1.2.3 and ISO, passed in that order to
            // AssigningAuthorityBo.
            if (parts.Length != 3)
            {
                throw new ArgumentException(
                    string.Format("Assigning authority is not in correct format. Expected : [&AssigningAuthorityOid&AssigningAuthorityOidType]. Found : [{0}]", assigningAuthorityString));
            }

            // A blank third part, as in &1.2.3&, falls back to ISO.
            return new AssigningAuthorityBo(parts[0],
                                            parts[1],
                                            string.IsNullOrEmpty(parts[2])
                                                ? DefautAssigingAuthorityOidType
                                                : parts[2]);
        }

        #endregion Private Methods
    }
}
