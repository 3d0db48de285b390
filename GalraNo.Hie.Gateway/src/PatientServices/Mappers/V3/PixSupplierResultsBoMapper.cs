/*
 * Turns a PIX V3 query response and its PIX configuration into a results object whose patient
 * holds the external ID. Map stores the configuration in a field and returns the empty results
 * unless the acknowledgement chain is present and its response code is OK. It then hands each
 * subject to GetPatientId, which reads that field, so Map must set it first. A missing part leaves
 * the results unchanged rather than failing.
 */
using System;
using System.Linq;
using System.Xml.Serialization;

using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;

using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    public class PixSupplierResultsBoMapper : IMapper<MapComposite<PrpaIn201310Uv02Response, PixV3>, PixSupplierResultsBo>
    {
        private GalraNo.Hie.Gateway.Contracts.Configuration.Pix.PixV3 config;
        
        public PixSupplierResultsBo Map(MapComposite<PrpaIn201310Uv02Response, PixV3> composite)
        {
            PixSupplierResultsBo results = new PixSupplierResultsBo();
            // Set before the loop because GetPatientId matches ids against this configuration's
            // external system OID.
            config = composite.Source2;
            PRPA_IN201310UV02 pixResponse = composite.Source1.PRPA_IN201310UV02;
            if (pixResponse == null || 
                pixResponse.controlActProcess == null ||
                pixResponse.controlActProcess.queryAck == null ||
                pixResponse.controlActProcess.queryAck.queryResponseCode == null)
            {
                return results;
            }

            // The comparison ignores case, so "ok" also passes. Any other code returns the results
            // with no ID set.
            if (String.Compare(pixResponse.controlActProcess.queryAck.queryResponseCode.code, "OK", true) != 0)
            {
                return results;
            }

            foreach (var subject in pixResponse.controlActProcess.subject)
            {
                // Every subject writes into the same patient object, so when several subjects
                // match, the last one's ID is kept.
                GetPatientId(subject,results.Patient);
            }

            return results;
        }

        /// <summary>
        ///     Retrieve patient ExternalID from the subject.
        /// </summary>
        /// <param name="subject"></param>
        /// <param name="patient">Patient to be updated with the ID.</param>
        private void GetPatientId(PRPA_IN201310UV02MFMI_MT700711UV01Subject1 subject, PatientBo patient)
        {
            if (subject == null || 
                subject.registrationEvent == null || 
                subject.registrationEvent.subject1 == null || 
                subject.registrationEvent.subject1.patient == null)
            {
                return;
            }

            foreach (var id in subject.registrationEvent.subject1.patient.id)
            {
                // Root is compared without case. Within one subject, the first matching id with a
                // non-empty extension wins, and the break ends the scan.
                if (String.Compare(id.root, config.ApplicationInfo.ExternalSystem.Oid, true) == 0)
                {
                    if (!String.IsNullOrEmpty(id.extension))
                    {
                        patient.ExternalId = id.extension;
                        break;
                    }
                }
            }
        }
    }
}
