/*
 * Builds a NameInfoBo from either a Patient, which carries first, last, middle, prefix and suffix,
 * or a PatientFilter, which carries only first, middle and last; neither source sets Alias.
 */
#region Namespaces

using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class NameInfoBoMapper : NullAwareMapper<Patient, NameInfoBo>, IMapper<PatientFilter, NameInfoBo>
    {
        #region Methods

        protected override NameInfoBo MapInternal(Patient source)
        {
            return new NameInfoBo(source.FirstName, source.LastName)
            {
                Middle = source.MiddleName,
                Prefix = source.NamePrefix,
                Suffix = source.NameSuffix
            };
        }

        /// <summary>
        /// A null filter yields an empty NameInfoBo rather than null, so callers get an object
        /// whose IsEmpty is true.
        /// </summary>
        public NameInfoBo Map(PatientFilter source)
        {
            if (source == null)
            {
                return new NameInfoBo();
            }

            return new NameInfoBo(source.FirstName, source.LastName)
            {
                Middle = source.MiddleName
            };
        }

        #endregion
    }
}
