using System;
using AutoMapper;

using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;

using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    /// <summary>
    /// Mapper from <see cref="PatientBo"/> to <see cref="XdsPatient"/>
    /// </summary>
    public class XdsPatientMapper : IMapper<PatientBo, XdsPatient>
    {
        /// <summary>
        /// Maps <see cref="PatientBo"/> to <see cref="XdsPatient"/>
        /// </summary>
        /// <param name="source">The <see cref="PatientBo"/> to map.</param>
        /// <returns>A new <see cref="XdsPatient"/>.</returns>
        public XdsPatient Map(PatientBo source)
        {
            // InternalId is trimmed so stray whitespace does not reach the document-sharing
            // patient id; a null id stays null. NameInfo is not null-checked.
            XdsPatient patient = new XdsPatient(source.InternalId != null ? source.InternalId.Trim() : source.InternalId, source.NameInfo.First, source.NameInfo.Last, source.Birthday, source.Sex);
            if (source.Address != null)
            {
                // Only Address1 is carried over; any other address lines are dropped.
                patient.Address = new Contracts.XdsClientServices.DataContracts.Address
                    (
                        source.Address.Address1,
                        source.Address.City,
                        source.Address.State,
                        source.Address.ZipCode
                    );
            }
            return patient;
        }
    }
}
