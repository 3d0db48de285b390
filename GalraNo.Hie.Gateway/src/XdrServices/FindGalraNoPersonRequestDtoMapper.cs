/*
 * Builds a person-search request DTO from the source-patient data on a document. It first converts
 * DocumentBo.SourcePatientInformation into an XdsPatient through its own XdsPatientDtoMapper, then
 * copies name, birth date, gender, SSN and address onto a new request. The SSN and the address are
 * set only when present, so the request keeps its default values for those members otherwise.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
    using GalraNo.Hie.Gateway.XdsClientServices.Mappers;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    public class FindGalraNoPersonRequestDtoMapper :
        IMapper<DocumentBo, FindGalraNoPersonRequestDto>
    {
        /// <summary>
        /// Created with the mapper and reused for every Map call on this instance.
        /// </summary>
        private readonly XdsPatientDtoMapper patientMapper = new XdsPatientDtoMapper();

        public FindGalraNoPersonRequestDto Map(DocumentBo documentBo)
        {
            var findGalraNoPersonRequestDto = new FindGalraNoPersonRequestDto();
            XdsPatient xdsPatient = this.patientMapper.Map(documentBo.SourcePatientInformation);

            findGalraNoPersonRequestDto.FirstName = xdsPatient.FirstName;
            findGalraNoPersonRequestDto.LastName = xdsPatient.LastName;
            // The birth date becomes eight digits with no separators: 7 March 1980 becomes
            // "19800307".
            findGalraNoPersonRequestDto.DateOfBirth = xdsPatient.BirthDate.ToString("yyyyMMdd");
            findGalraNoPersonRequestDto.GenderCode = xdsPatient.GenderCode;
            if (!xdsPatient.Ssn.IsNullOrEmpty())
            {
                findGalraNoPersonRequestDto.Ssn = xdsPatient.Ssn;
            }

            if (xdsPatient.Address != null)
            {
                // Field names differ between the two shapes: AddressLine goes to AddressLine1,
                // ZipCode to PostalCode, State to StateCode and Country to CountryCode.
                findGalraNoPersonRequestDto.Address = new AddressDto
                                                          {
                                                              AddressLine1 = xdsPatient.Address.AddressLine,
                                                              City = xdsPatient.Address.City,
                                                              PostalCode = xdsPatient.Address.ZipCode,
                                                              StateCode = xdsPatient.Address.State,
                                                              CountryCode = xdsPatient.Address.Country
                                                          };
            }

            return findGalraNoPersonRequestDto;
        }
    }
}
