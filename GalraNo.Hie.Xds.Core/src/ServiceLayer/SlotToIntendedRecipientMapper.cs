/*
 * Turns an ebXML slot whose values are HL7-style recipient strings into a list of
 * IntendedRecipient objects, one per value and in the same order. Each value is split on '|' into
 * up to three fields, and that array goes to three parsers. The first field gives the organization
 * and authority OID, the second the names and the third an email. A parser only overwrites the
 * empty-string defaults, so a missing field leaves its properties empty rather than null.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System.Collections.Generic;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Core.BusinessObjects;
    using BusinessLayer;
    using ExternalServiceTypes.EbXml;

    /// <summary>
    ///   Maps a <see cref="SlotType1"/> into a <see cref="List{T}"/> of <see cref="IntendedRecipient"/>
    /// </summary>
    public class SlotToIntendedRecipientMapper : NullAwareMapper<SlotType1, List<IntendedRecipient>>
    {
        /// <inheritdoc />
        protected override List<IntendedRecipient> MapInternal(SlotType1 source)
        {
            var intendedRecipients = new List<IntendedRecipient>();
            // A slot with no value list, or an empty one, yields an empty list rather than null,
            // so callers can iterate the result directly.
            if (source.ValueList == null)
            {
                return intendedRecipients;
            }

            if (source.ValueList.Value.IsNullOrEmpty())
            {
                return intendedRecipients;
            }

            foreach (string xonXcnXtnValue in source.ValueList.Value)
            {
                intendedRecipients.Add(ParseHl7IntendedRecipientSegments(xonXcnXtnValue));
            }

            return intendedRecipients;
        }

        private IntendedRecipient ParseHl7IntendedRecipientSegments(string xonXcnXtnValue)
        {
            // All string properties start as empty strings and the authority as an object with an
            // empty OID, so the organization parser can assign AssigningAuthority.Oid without
            // creating it first.
            var recipient = new IntendedRecipient
            {
                AssigningAuthority = new AssigningAuthorityBo(string.Empty),
                FamilyName = string.Empty,
                GivenName = string.Empty,
                EmailAddress = string.Empty,
                OrganizationName = string.Empty
            };

            var segments = xonXcnXtnValue.Split('|');

            ParseXonSegment(recipient, segments);

            ParseXcnSegment(recipient, segments);

            ParseXtnSegment(recipient, segments);

            return recipient;
        }

        private void ParseXonSegment(IntendedRecipient intendedRecipient, string[] hl7Segments)
        {
            if (hl7Segments.Length == 0)
            {
                return;
            }

            // String.Split returns at least one element, so the organization name is always taken
            // from the first '^' component; the OID needs at least ten components and comes from
            // the tenth.
            var xonSegments = hl7Segments[0].Split('^');

            if (xonSegments.Length > 0)
            {
                intendedRecipient.OrganizationName = xonSegments[0];
            }

            if (xonSegments.Length >= 10)
            {
                intendedRecipient.AssigningAuthority.Oid = xonSegments[9];
            }
        }

        private void ParseXcnSegment(IntendedRecipient intendedRecipient, string[] hl7Segments)
        {
            if (hl7Segments.Length < 2)
            {
                return;
            }

            // Family name is the second '^' component and given name the third, for example
            // "id^Smith^John".
            var xcnSegments = hl7Segments[1].Split('^');

            if (xcnSegments.Length >= 2)
            {
                intendedRecipient.FamilyName = xcnSegments[1];
            }

            if (xcnSegments.Length >= 3)
            {
                intendedRecipient.GivenName = xcnSegments[2];
            }
        }

        private void ParseXtnSegment(IntendedRecipient intendedRecipient, string[] hl7Segments)
        {
            if (hl7Segments.Length < 3)
            {
                return;
            }

            var xtnSegments = hl7Segments[2].Split('^');

            if (xtnSegments.Length >= 3)
            {

                // The type code is upper-cased before comparing, so "Internet" passes and any
                // other code leaves the email empty; with only three components the code can pass
                // but no email is set, since the address is the fourth component.
                if (xtnSegments[2].ToUpper() != "INTERNET")
                {
                    return;
                }
            }

            if (xtnSegments.Length >= 4)
            {
                intendedRecipient.EmailAddress = xtnSegments[3];
            }
        }
    }
}
