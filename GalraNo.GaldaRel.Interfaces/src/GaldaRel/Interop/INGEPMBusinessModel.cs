using System;
using System.Runtime.InteropServices;

namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// Interface to the business entity layer
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface INGEPMBusinessModel : IDisposable
    {
        /// <summary>
        /// DSN to use for logon to the database
        /// </summary>
        string DSN { set; }

        /// <summary>
        /// User to use for logon to the database
        /// </summary>
        string DBUser { set; }

        /// <summary>
        /// Password to use for logon to the database
        /// </summary>
        string DBPassword { set; }

        /// <summary>
        /// The enterprise identifier
        /// </summary>
        string EnterpriseID { get; set; }

        /// <summary>
        /// The practice identifier
        /// </summary>
        string PracticeID { get; set; }

        /// <summary>
        /// The person identifier
        /// </summary>
        string PersonID { get; set; }

        /// <summary>
        /// The current system user
        /// </summary>
        int User { get; set; }

        /// <summary>
        /// The encounter identifier
        /// </summary>
        string EncID { get; set; }

        /// <summary>
        /// Source application for the business object
        /// </summary>
        BizModelSourceApps SourceApp { get; set; }

        /// <summary>
        /// Error message property
        /// </summary>
        string ErrorMessage { get; set; }

        /// <summary>
        /// This flag has no description; its meaning rests on the implementation.
        /// </summary>
        bool Prompt { get; set; }

        /// <summary>
        /// Suppress all system alerts.
        /// </summary>
        bool SuppressAlerts { get; set; }

        /// <summary>
        /// Function to create a bank account payment
        /// </summary>
        /// <param name="gAccountID">bank account identity</param>
        /// <param name="sAuthorizationNum">authorization number</param>
        /// <param name="sPaymentType">type of the payment</param>
        /// <param name="sCardNumber">card number</param>
        /// <param name="dPaymentAmount">amount of the payment</param>
        /// <returns>operation status</returns>
        ReturnCodeConstants CreateAccountPayment(Guid gAccountID, string sAuthorizationNum, string sPaymentType, string sCardNumber, decimal dPaymentAmount);
    }

    /// <summary>
    /// Source application for the business object
    /// </summary>
    public enum BizModelSourceApps
    {
        /// <summary>
        /// The value 5 is explicit and may be matched by number elsewhere, so it must stay
        /// unchanged.
        /// </summary>
        GaldaRel = 5,
        // The name the NextMD half of the part gives the same source.
        NextMD = GaldaRel,
    }
}
