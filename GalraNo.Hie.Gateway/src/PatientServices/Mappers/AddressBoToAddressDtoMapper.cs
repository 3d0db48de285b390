/*
 * Copies an AddressBo into an AddressDto, renaming Address1 and Address2 to AddressLine1 and
 * AddressLine2, State to StateCode and ZipCode to PostalCode.
 */
#region Namespaces

using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class AddressBoToAddressDtoMapper : NullAwareMapper<AddressBo, AddressDto>
    {
        #region Methods

        /// <summary>
        /// Reads source directly with no null check of its own.
        /// </summary>
        protected override AddressDto MapInternal(AddressBo source)
        {
            var result = new AddressDto()
            {
                AddressLine1 = source.Address1,
                AddressLine2 = source.Address2,
                City = source.City,
                StateCode = source.State,
                PostalCode = source.ZipCode,
                CountryCode = source.CountryCode,
                AddressTypeCode = source.AddressTypeCode
            };

            return result;
        }

        #endregion
    }
}
