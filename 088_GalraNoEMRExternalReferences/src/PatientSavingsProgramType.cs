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
        eCoupon
    }
}
