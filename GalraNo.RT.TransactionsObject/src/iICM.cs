using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Used for insurance line details. (used by 834)
    /// </summary>
    public interface iICM
    {
        /// <summary>
        /// Frequency Code
        /// </summary>
        [XmlElement]
        string FrequencyCode { get; set; }
        /// <summary>
        /// Monetary Amount
        /// </summary>
        [XmlElement]
        string MonetaryAmount { get; set; }
        /// <summary>
        /// Work Hours Count
        /// </summary>
        [XmlElement]
        string WorkHoursCount { get; set; }
        /// <summary>
        /// Employer Locaiton Identification Code
        /// </summary>
        [XmlElement]
        string EmployerLocationIdentificationCode { get; set; }
        /// <summary>
        /// Salary Grade
        /// </summary>
        [XmlElement]
        string SalaryGradeCode { get; set; }
        /// <summary>
        /// Currency Code
        /// </summary>
        [XmlElement]
        string CurrencyCode { get; set; }
        /// <summary>
        /// XML represendation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
