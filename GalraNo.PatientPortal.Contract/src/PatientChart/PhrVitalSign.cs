/*
 * Holds one vital-sign reading, tied to its request, person, practice and visit, with the reading
 * time and date of birth. Every measurement is a string paired with its own unit string, such as
 * Height with HeightUnit, so the values and units pass through as stored with no parsing or
 * conversion here. Each Column attribute names its column, and each DataMember exposes the
 * property to DataContractSerializer.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrVitalSign : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }
        [Column("request_id")]
        [DataMember]
        public Guid RequestId { get; set; }

        [Column("person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [Column("practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        [Column("visit_ref_id")]
        [DataMember]
        public Guid VisitRefId { get; set; }

        [Column("vitalsign_id")]
        [DataMember]
        public Guid VitalSignId { get; set; }

        /// <summary>
        /// The property shares its name with System.DateTime; C# resolves either meaning here, but
        /// new members in this class may need to spell out System.DateTime.
        /// </summary>
        [Column("date_time")]
        [DataMember]
        public DateTime DateTime { get; set; }

        /// <summary>
        /// Measurements are text, not numbers: parse them, together with the unit in the paired
        /// property, before comparing or computing, and expect null or non-numeric values.
        /// </summary>
        [Column("height")]
        [DataMember]
        public string Height { get; set; }

        [Column("height_unit")]
        [DataMember]
        public string HeightUnit { get; set; }

        [Column("weight")]
        [DataMember]
        public string Weight { get; set; }

        [Column("weight_unit")]
        [DataMember]
        public string WeightUnit { get; set; }

        /// <summary>
        /// Bmi and the other values arrive as they are stored; nothing in this class derives one
        /// measurement from another.
        /// </summary>
        [Column("bmi")]
        [DataMember]
        public string Bmi { get; set; }

        [Column("bmi_unit")]
        [DataMember]
        public string BmiUnit { get; set; }

        [Column("pulse_rate")]
        [DataMember]
        public string PulseRate { get; set; }

        [Column("pulse_rate_unit")]
        [DataMember]
        public string PulseRateUnit { get; set; }

        /// <summary>
        /// The two blood pressure values map to separate columns but share the single
        /// BloodPressureUnit below.
        /// </summary>
        [Column("blood_pressure_low")]
        [DataMember]
        public string BloodPressureLow { get; set; }

        [Column("blood_pressure_high")]
        [DataMember] 
        public string BloodPressureHigh { get; set; }

        [Column("blood_pressure_unit")]
        [DataMember]
        public string BloodPressureUnit { get; set; }

        [Column("temperature")]
        [DataMember]
        public string Temperature { get; set; }

        [Column("temperature_unit")]
        [DataMember]
        public string TemperatureUnit { get; set; }

        [Column("respiratory_rate")]
        [DataMember]
        public string RespiratoryRate { get; set; }

        [Column("respiratory_rate_unit")]
        [DataMember]
        public string RespiratoryRateUnit { get; set; }

        [Column("body_surface_area")]
        [DataMember]
        public string BodySurfaceArea { get; set; }

        [Column("body_surface_area_unit")]
        [DataMember]
        public string BodySurfaceAreaUnit { get; set; }

        [Column("head_circumference")]
        [DataMember]
        public string HeadCircumference { get; set; }

        [Column("head_circumference_unit")]
        [DataMember]
        public string HeadCircumferenceUnit { get; set; }

        [Column("bmi_percentile")]
        [DataMember]
        public string BmiPercentile { get; set; }

        [Column("bmi_percentile_unit")]
        [DataMember]
        public string BmiPercentileUnit { get; set; }

        /// <summary>
        /// DOB is a non-nullable DateTime, so a missing date shows up as DateTime.MinValue rather
        /// than null.
        /// </summary>
        [Column("DOB")]
        [DataMember]
        public DateTime DOB { get; set; }
    }
}
