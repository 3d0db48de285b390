using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Date/Time/Period.
    /// </summary>
    public interface iDTP
    {
        /// <summary>
        /// <para>Qualifier</para>
        /// <para>Code specifying type of date or time, or period.</para>
        /// </summary>
        [XmlElement]
        string Qualifier { get; set; }
        /// <summary>
        /// <para>Date time period format qualifier</para>
        /// <para>TIME</para><para>Time expressed in 24-hour clock time as follows: HH-hours (00-23), MM-minutes (00-59), SS-seconds (00-59) and DD-decimal seconds; decimal seconds are optional.</para>
        /// <para>D8</para><para>Date expressed in the format CCYYMMDD where CC represents the first two digits of the calendar year.</para>
        /// <para>RD8</para><para>Range of dates expressed in the format CCYYMMDD-CCYYMMDD where CC represents the first two digits of the calendar year.</para>
        /// </summary>
        [XmlElement]
        string FormatQualifier { get; set; }
        /// <summary>
        /// <para>Date Time Period</para>
        /// <para>Value.</para>
        /// </summary>
        [XmlElement]
        string Value { get; set; }
        /// <summary>
        /// The XML of the object.
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
