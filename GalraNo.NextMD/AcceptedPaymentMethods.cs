using System;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>The payment methods a practice accepts online: bit flags (no source gives the values; powers of two so they combine).</summary>
    [Flags]
    public enum AcceptedPaymentMethods
    {
        None = 0,
        Visa = 1,
        MasterCard = 2,
        Amex = 4,
        CreditDiscover = 8,
        BankTransfer = 16
    }
}
