/*
 * Builds the Direct XDS address block for a submission set. The sender is the first author marked
 * as having a Direct source address, and the recipients are the intended recipients' addresses.
 * Every address gets a mailto: prefix.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices
{
    using System;
    using System.Linq;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.PatientServices.Core;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    /// <summary>
    /// This class sets up the Direct XDS Address page headers with
    ///  required fields like From and To. 
    /// </summary>
    public static class XddAddressBlockHeaderHelper
    {
        public static XddAddressBlockHeader Get(SubmissionSetBo bo, bool useMdn = false)
        {
            // Only authors flagged EmailAddressSourceDirect with a non-empty address qualify; if
            // none do, the exception lists every author's Person value.
            var from = bo.Authors.Where(
                                        a => a.EmailAddressSourceDirect
                                            && !a.EmailAddress.IsNullOrEmpty())
                .Select(author => author.EmailAddress)
                .FirstOrDefault();

            if (from.IsNullOrEmpty())
            {
                throw new Exception(
                            "Direct email address can not be detected for the authors: " +
                            string.Join(
                                ", ",
                                bo.Authors
                                    .Select(a => a.Person)
                                    .ToArray()));
            }

            // Build Address Block-
            var addressBlock = new XddAddressBlockHeader
            {
                From = new[] { HandleMailTo(from) },
                To = bo.IntendedRecipients.Select(x => HandleMailTo(x.EmailAddress)).ToArray()
            };

            // Mdn is set only when requested; otherwise it keeps its default.
            if (useMdn)
            {
                addressBlock.Mdn = true;
            }

            return addressBlock;
        }

        private static string HandleMailTo(string address)
        {
            return address != null && address.StartsWith("mailto:") ? address : string.Format("mailto:{0}", address);
        }
    }
}
