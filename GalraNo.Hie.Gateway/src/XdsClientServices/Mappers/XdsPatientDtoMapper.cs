/*
 * Builds a patient from a sequence of HL7-style source patient info strings, each a "PID-n|"
 * prefix followed by '^'-separated components. Map passes every string to the dispatcher, which
 * chooses a parser by prefix. Every parser writes into the same patient object, so a later segment
 * for the same field overwrites an earlier one. Empty strings and unrecognised prefixes are
 * skipped silently.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdsPatientDtoMapper : IMapper<IEnumerable<string>, XdsPatient>
    {
        public XdsPatient Map(IEnumerable<string> sourcePatientInfo)
        {

            var xdsPatient = new XdsPatient();
            foreach (string segment in sourcePatientInfo)
            {
                ParseSourcePatientInfoSegment(segment, xdsPatient);
            }
            return xdsPatient;
        }

        private static void ParseSourcePatientInfoSegment(string segment, XdsPatient dto)
        {
            // Null and empty entries are ignored rather than failing the whole mapping.
            if (string.IsNullOrEmpty(segment)) return;
            if (segment.StartsWith("PID-5|"))
            {
                ParseName(segment, dto);
                return;
            }
            if (segment.StartsWith("PID-7|"))
            {
                ParseDob(segment, dto);
                return;
            }
            if (segment.StartsWith("PID-8|"))
            {
                ParseGender(segment, dto);
                return;
            }
            if (segment.StartsWith("PID-11|"))
            {
                ParseAddress(segment, dto);
                return;
            }
            if (segment.StartsWith("PID-19|"))
            {
                ParseSsn(segment, dto);
            }
        }

        private static void ParseSsn(string segment, XdsPatient dto)
        {
            // Only the first component is used, and an empty value leaves Ssn as it was, unlike
            // the name parser, which will assign empty strings.
            string[] parts = GetParts(segment);
            if (parts.Length > 0 && !CollectionExtensions.IsNullOrEmpty<char>(parts[0]))
            {
                dto.Ssn = parts[0];
            }
        }

        private static string[] GetParts(string segment)
        {
            // Data begins after the first '|', which the dispatcher's prefix check guarantees,
            // e.g. "PID-5|Doe^John" becomes "Doe^John" and splits into ["Doe", "John"]; Split
            // always returns at least one element, so Length > 0 checks below always pass.
            var startOfDataIndex = segment.IndexOf('|') + 1;
            var result = segment.Substring(startOfDataIndex).Split('^');
            return result;
        }

        private static void ParseName(string segment, XdsPatient dto)
        {
            string[] parts = GetParts(segment);
            if (parts.Length > 0)
            {
                // The first component is the last name and the second the first name; further
                // components are ignored.
                dto.LastName = parts[0];
            }
            if (parts.Length > 1)
            {
                dto.FirstName = parts[1];
            }
        }

        private static void ParseDob(string segment, XdsPatient dto)
        {
            string[] parts = GetParts(segment);
            if (parts.Length > 0)
            {
                //Expected format YYYYMMDD[HHmmss[.sss]]
                var dobStr = parts[0];
                // When the conversion yields null, BirthDate keeps its previous value instead of
                // being cleared.
                DateTime? dob = dobStr.ToHl7DtmDateTimeOrDefault();
                if (dob != null)
                {
                    dto.BirthDate = dob.Value;
                }
            }
        }

        private static void ParseGender(string segment, XdsPatient dto)
        {
            string[] parts = GetParts(segment);

            if (parts.Length > 0)
            {
                dto.GenderCode = parts[0];
            }
        }

        private static void ParseAddress(string segment, XdsPatient dto)
        {
            string[] parts = GetParts(segment);

            // A fresh Address replaces any earlier one, so a sparse later segment discards fields
            // set before. Component 1 is skipped, e.g. "10 Elm St^Apt 2^Town^ST^12345^US" sets
            // line "10 Elm St", city "Town", state "ST", zip "12345", country "US", and drops "Apt
            // 2".
            dto.Address = new Address();
            if (parts.Length > 0)
            {
                dto.Address.AddressLine = parts[0];
            }
            if (parts.Length > 2)
            {
                dto.Address.City = parts[2];
            }
            if (parts.Length > 3)
            {
                dto.Address.State = parts[3];
            }
            if (parts.Length > 4)
            {
                dto.Address.ZipCode = parts[4];
            }
            if (parts.Length > 5)
            {
                dto.Address.Country = parts[5];
            }
        }
    }
}
