/*
 * Copies an AddressDto back into an AddressBo, the reverse of AddressBoToAddressDtoMapper:
 * AddressLine1 and AddressLine2 go to Address1 and Address2, StateCode to State and PostalCode to
 * ZipCode.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class AddressDtoToAddressBoMapper : NullAwareMapper<AddressDto, AddressBo>
    {
        #region Methods

        /// <summary>
        /// Reads source directly; CountyCode on the result stays null.
        /// </summary>
        protected override AddressBo MapInternal(AddressDto source)
        {
            var result = new AddressBo()
            {
                Address1 = source.AddressLine1,
                Address2 = source.AddressLine2,
                City = source.City,
                State = source.StateCode,
                ZipCode = source.PostalCode,
                CountryCode = source.CountryCode,
                AddressTypeCode = source.AddressTypeCode
            };

            return result;
        }

        #endregion
    }
}
