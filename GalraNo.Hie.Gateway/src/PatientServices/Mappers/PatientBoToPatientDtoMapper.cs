/*
 * Converts a business-layer patient into the contract Patient. Scalar fields are copied directly,
 * and names, phones, address and coded values go through helpers or the two mapper fields. Map
 * creates the object first, then MapName and MapNumbers fill it in place, then the address and
 * code fields are assigned. Because the phone list lands in single-valued slots, at most one entry
 * per phone type is kept.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
	public class PatientBoToPatientDtoMapper : IMapper<PatientBo, Patient>
	{
		private readonly CodeBoToCodeDtoMapper codeBoMapper = new CodeBoToCodeDtoMapper();
		private readonly AddressBoToAddressDtoMapper addressMapper = new AddressBoToAddressDtoMapper();

		public Patient Map(PatientBo source)
		{
			var dto = new Patient
			              {
				              Birthday = source.Birthday,
				              DateOfDeath = source.DateOfDeath,
				              ExternalId = source.ExternalId,
				              Sex = source.Sex,
				              SSN = source.Ssn,
				              MothersMaidenName = source.MothersMaidenName,
				              DeceasedFlag = source.DeceasedFlag
			              };
			// NameInfo is dereferenced without a check, so source.NameInfo must be non-null here.
			MapName(dto, source.NameInfo);
			MapNumbers(dto, source.Phones);

			dto.Address = addressMapper.Map(source.Address);

			// Races is assigned only when the source list has items, so null or empty leaves the
			// DTO's value untouched; any code the mapper turns into null is dropped.
			if (source.Races != null && source.Races.Any())
				dto.Races = source.Races.Select(r => codeBoMapper.Map(r)).Where(r => r != null).ToList();



			dto.Language = codeBoMapper.Map(source.Language);
			dto.MaritalStatus = codeBoMapper.Map(source.MaritalStatus);
			dto.Ethnicity = codeBoMapper.Map(source.Ethnicity);
			dto.Religion = codeBoMapper.Map(source.Religion);
			dto.Church = codeBoMapper.Map(source.Church);

			return dto;
		}


		private void MapName(Patient dto, NameInfoBo nameInfo)
		{
			dto.FirstName = nameInfo.First;
			dto.LastName = nameInfo.Last;
			dto.MiddleName = nameInfo.Middle;
			dto.Alias = nameInfo.Alias;

			dto.NamePrefix = nameInfo.Prefix;
			dto.NameSuffix = nameInfo.Suffix;
		}

		private void MapNumbers(Patient dto, List<PhoneBo> numbers)
		{
			// A null or empty phone list leaves every phone and email field unset.
			if (numbers.IsNullOrEmpty())
			{
				return;
			}
			// For each type the first matching entry wins: with two Home entries, A then B, only
			// A's number and comment are copied.
			if (numbers.Any(n => n.PhoneType == PhoneType.Home))
			{
				dto.HomePhoneNumber = numbers.First(n => n.PhoneType == PhoneType.Home).Number;
				dto.HomePhoneComment = numbers.First(n => n.PhoneType == PhoneType.Home).Comment;
			}
			if (numbers.Any(n => n.PhoneType == PhoneType.SecondHome))
			{
				dto.SecondHomePhoneNumber = numbers.First(n => n.PhoneType == PhoneType.SecondHome).Number;
				dto.SecondHomePhoneComment = numbers.First(n => n.PhoneType == PhoneType.SecondHome).Comment;
			}

			if (numbers.Any(n => n.PhoneType == PhoneType.Work))
			{
				dto.WorkPhoneNumber = numbers.First(n => n.PhoneType == PhoneType.Work).Number;
				dto.WorkPhoneComment = numbers.First(n => n.PhoneType == PhoneType.Work).Comment;
				// Only Work entries carry an extension across.
				dto.WorkPhoneExtension = numbers.First(n => n.PhoneType == PhoneType.Work).Extension;
			}

			if (numbers.Any(n => n.PhoneType == PhoneType.Mobile))
			{
				dto.MobilePhoneNumber = numbers.First(n => n.PhoneType == PhoneType.Mobile).Number;
				dto.MobilePhoneComment = numbers.First(n => n.PhoneType == PhoneType.Mobile).Comment;
			}

			// Email addresses arrive as phone entries of type Email, and only their Number is
			// copied, into EmailAddress.
			if (numbers.Any(n => n.PhoneType == PhoneType.Email))
			{
				dto.EmailAddress = numbers.First(n => n.PhoneType == PhoneType.Email).Number;
			}

		}

	}
}
