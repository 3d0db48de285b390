/*
 * Encrypts and decrypts the impersonation passwords held in a HieConfiguration's RHIO entries with
 * NGRijndael, using the same key literal in both directions. It changes the passed object in place
 * and returns that same instance.
 */
using System;
using System.Linq;
using GalraNo.Core.Cryptography;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;


namespace GalraNo.Hie.Gateway.AdminChannel
{
    public class DataMasker : IDataMasker<HieConfiguration>

    {
        public HieConfiguration Mask(HieConfiguration hieConfiguration)
        {
            if (hieConfiguration == null)
            {
                throw new ArgumentNullException("hieConfiguration");
            }

            // A configuration without a Rhios list is also rejected, with the same parameter name.
            if (hieConfiguration.Rhios == null)
            {
                throw new ArgumentNullException("hieConfiguration");
            }

            // Only entries with content, impersonation enabled and a non-empty password are
            // touched; masking an object that is already masked encrypts the value again.
            hieConfiguration.Rhios.Where(r => r.Content != null && r.Content.EnableImpersonation && !String.IsNullOrEmpty(r.Content.ImpersonationPassword))
                .ForEachTry(r => r.Content.ImpersonationPassword = NGRijndael.Encrypt(r.Content.ImpersonationPassword, "<encryption-key>"));

            return hieConfiguration;
        }

        public HieConfiguration UnMask(HieConfiguration hieConfiguration)
        {
            if (hieConfiguration == null)
            {
                throw new ArgumentNullException("hieConfiguration");
            }

            if (hieConfiguration.Rhios == null)
            {
                throw new ArgumentNullException("hieConfiguration");
            }

            hieConfiguration.Rhios.Where(r => r.Content != null && r.Content.EnableImpersonation && !String.IsNullOrEmpty(r.Content.ImpersonationPassword))
                .ForEachTry(r => r.Content.ImpersonationPassword = NGRijndael.Decrypt(r.Content.ImpersonationPassword, "<encryption-key>"));            

            return hieConfiguration;            
        }
    }
}
