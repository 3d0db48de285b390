/*
 * Converts the patient collection of a PDQ supplier result into an array of contract Patient DTOs,
 * one per business object and in collection order.
 */
#region

using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PatientsMapper : IMapper<PdqSupplierResultsBo, Patient[]>
    {
         private readonly PatientBoToPatientDtoMapper patientMapper = new PatientBoToPatientDtoMapper();

        public Patient[] Map(PdqSupplierResultsBo source)
        {
            var result = new List<Patient>();
            
            // A null or empty collection gives an empty array, so callers never receive null.
            if(source.PatientCollection.IsNullOrEmpty())
                return result.ToArray();

            foreach (var patientBo in source.PatientCollection)
            {
                result.Add(GetPatientSo(patientBo));
            }
            
            return result.ToArray();
        }
        
        /// <summary>
        /// Public per-item step that delegates each call to the shared BO-to-DTO mapper instance.
        /// </summary>
        public Patient GetPatientSo(PatientBo patientBo)
        {
            return patientMapper.Map(patientBo);
        }
    }
}
