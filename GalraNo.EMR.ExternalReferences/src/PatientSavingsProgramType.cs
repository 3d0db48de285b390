using System;
using System.Xml.Serialization;

namespace GalraNo.EMR.ExternalReferences
{
    /// <summary>
    /// Patient Savings Program Type
    /// </summary>
    [XmlRootAttribute()]
    public enum PatientSavingsProgramType
    {
        /// <summary>
        /// ePro Co-Pay
        /// </summary>
        eCopay,
        /// <summary>
        /// Script Guide
        /// </summary>
        ScriptGuide,
        /// <summary>
        /// ePro Coupon
        /// </summary>
        eCoupon,
        /// <summary>
        /// Savings program (a program without payment notes)
        /// </summary>
        SAVINGS,
        /// <summary>
        /// Script guide (a program with payment notes)
        /// </summary>
        SCRIPTGUIDE,
        /// <summary>
        /// e-coupon that needs no enrollment (printed without a confirmation)
        /// </summary>
        ECOUPON_WITHOUT_ENROLLMENT
    }
}
