/*
 * Combinable bit flags for payment methods; each is a distinct power of two, and None is zero.
 */
using System;

namespace GalraNo.PatientPortal.Common
{
   [Flags]
   public enum AcceptedPaymentMethods
   {
      None = 0,
      Visa = 1,
      MasterCard = 2,
      AmericanExpress = 4,
      Discover = 8,
      Check = 16,
      DebitCard = 32
   }
}
