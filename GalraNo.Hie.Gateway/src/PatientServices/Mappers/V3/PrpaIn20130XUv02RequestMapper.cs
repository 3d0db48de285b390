/*
 * Sets the work telecom of the first contact party on a request's provider organization from the
 * patient's practice phone, for use by derived mappers. An empty phone yields an unknown
 * placeholder; otherwise the supplied TEL mapper converts a work PhoneBo.
 */
using System.Web.Configuration;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.Interfaces;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Core.Extensions;
using TelAddressUse = GalraNo.Hie.ExternalServiceTypes.Hl7.TelAddressUse;
using AddressUse = GalraNo.Hie.ExternalServiceTypes.Hl7.AddressUse;
using CD = GalraNo.Hie.ExternalServiceTypes.Hl7.CD;
using NullFlavor = GalraNo.Hie.ExternalServiceTypes.Hl7.NullFlavor;
using II = GalraNo.Hie.ExternalServiceTypes.Hl7.II;
using GalraNo.Hie.Gateway.PatientServices.Services;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    public abstract class PrpaIn20130XUv02RequestMapper
    {
        /// <summary>
        ///     Defines a guard clause to check for a populated contactParty element prior to populating the mapped object TELList.
        /// </summary>
        /// <param name="subject1">The mapped object to manipulate.</param>
        /// <param name="patient">MPQ PatientBO.</param>
        protected  void ManageContactPartyPhone(dynamic subject1, PatientBo patient, TELMapper telMapper)
        {
            // The checks short-circuit left to right, so each member is read only on a non-null
            // parent; a null subject or empty contactParty array leaves everything unchanged.
            if (subject1 != null && subject1.patient != null && subject1.patient.providerOrganization != null && subject1.patient.providerOrganization.contactParty != null && subject1.patient.providerOrganization.contactParty.Length > 0)
            {
                TEL[] tels;
                if (patient.PracticePhone.IsNullOrEmpty())
                {
                    tels = new TEL[1];
                    // Writing "tel:" with nullFlavor UNK marks the number as unknown instead of
                    // leaving telecom empty.
                    tels[0] = new TEL
                    {
                        value = "tel:",
                        nullFlavor = "UNK"
                    };
                }
                else
                {
                    tels = new TEL[]
                    {
                        telMapper.Map(new PhoneBo(patient.PracticePhone, PhoneType.Work))
                    };
                }

                // Only the first contact party gets the array, replacing its existing telecom; any
                // later parties are not touched.
                subject1.patient.providerOrganization.contactParty[0].telecom = tels;
            }
        }
    }
}
