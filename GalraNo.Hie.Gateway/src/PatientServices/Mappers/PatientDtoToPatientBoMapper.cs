/*
 * Converts a contract Patient back into a business-layer PatientBo, the reverse of the other
 * mapper. Its helper mappers are created once in the constructor and reused on every call. Name
 * and phone data are built from the whole Patient rather than from sub-objects, while the address
 * and coded values go through the address and code mappers.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
	public class PatientDtoToPatientBoMapper : IMapper<Patient, PatientBo>
	{
		private readonly CodeDtoToCodeBoMapper codeDtoMapper;
		private readonly AddressDtoToAddressBoMapper addressDtoMapper;
		private readonly NameInfoBoMapper nameInfoMapper;
		private PhoneBoMapper phoneMapper;

		public PatientDtoToPatientBoMapper()
		{
			codeDtoMapper = new CodeDtoToCodeBoMapper();
			addressDtoMapper = new AddressDtoToAddressBoMapper();
			nameInfoMapper = new NameInfoBoMapper();
			phoneMapper = new PhoneBoMapper();
		}

		public PatientBo Map(Patient source)
		{
			var dto = new PatientBo
			{
				Birthday = source.Birthday,
				DateOfDeath = source.DateOfDeath,
				InternalId = source.InternalId != null ? source.InternalId.Trim() : source.InternalId,
				ExternalId = source.ExternalId,
				NameInfo = nameInfoMapper.Map(source),
				Sex = source.Sex,
				Ssn = source.SSN,
				MothersMaidenName = source.MothersMaidenName,
				Phones = phoneMapper.Map(source),
				DeceasedFlag = source.DeceasedFlag,
				InternalIdDropped = source.InternalIdDropped
            };
			dto.Address = addressDtoMapper.Map(source.Address);
			// Races is set only for a non-empty list, and any code mapped to null is skipped, as
			// in the other direction.
			if (source.Races != null && source.Races.Any())
				dto.Races = source.Races.Select(r => codeDtoMapper.Map(r)).Where(r => r != null).ToList();
			dto.Language = codeDtoMapper.Map(source.Language);
			dto.MaritalStatus = codeDtoMapper.Map(source.MaritalStatus);
			dto.Ethnicity = codeDtoMapper.Map(source.Ethnicity);
			dto.Religion = codeDtoMapper.Map(source.Religion);
			dto.Church = codeDtoMapper.Map(source.Church);
			return dto;
		}
	}
}
