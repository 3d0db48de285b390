using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.VitalSigns
{
    /// <summary>One set of a patient's vital signs (vital_signs_), height and weight in the units asked for.</summary>
    public class VitalSignsData
    {
        public bool Metric { get; set; }
        public string Height { get; set; }
        public string Weight { get; set; }
        public decimal? HeightPercent { get; set; }
        public decimal? WeightPercent { get; set; }
        public decimal? HeadCircumference { get; set; }
        public decimal? HeadCircumferencePercent { get; set; }
        public decimal? Temperature { get; set; }
        public decimal? BMI { get; set; }
        public int? PulseRate { get; set; }
        public int? RespirationRate { get; set; }
        public int? Systolic { get; set; }
        public int? Diastolic { get; set; }
        /// <summary>The day taken as yyyyMMdd.</summary>
        public string DateTaken { get; set; }
        public string PainScore { get; set; }
    }

    /// <summary>Reads a patient's vital signs (vital_signs_).</summary>
    public class VitalSignsDataAccess
    {
        /// <summary>
        /// The patient's vital signs in the practice (in every practice of the enterprise for an enterprise chart),
        /// newest first; height, weight and head circumference in centimetres and kilograms when metric, else in
        /// inches and pounds.
        /// </summary>
        public List<VitalSignsData> GetVitals(string personId, string enterpriseId, string practiceId, bool metric)
        {
            var list = new List<VitalSignsData>();
            Guid person;
            if (!Guid.TryParse(personId, out person))
                return list;
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (var table = new SmartDataTable("SELECT vitalsignsdate, height_cm, height_in, weight_kg, weight_lb, height_percent, weight_percent, "
                + "head_circumference_cm, head_circumference_in, hc_percent, temp_deg_f, bmi_calc, pulse_rate, respiration_rate, bp_systolic, bp_diastolic, painscore "
                + "FROM vital_signs_ WHERE person_id = @person_id AND enterprise_id = @enterprise_id AND practice_id = @practice_id "
                + "ORDER BY vitalsignsdate DESC, create_timestamp DESC",
                client, new SmartParam("@person_id", person), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new VitalSignsData
                    {
                        Metric = metric,
                        Height = (metric ? row["height_cm"] : row["height_in"]).GetString(),
                        Weight = (metric ? row["weight_kg"] : row["weight_lb"]).GetString(),
                        HeightPercent = Decimal(row["height_percent"]),
                        WeightPercent = Decimal(row["weight_percent"]),
                        HeadCircumference = Decimal(metric ? row["head_circumference_cm"] : row["head_circumference_in"]),
                        HeadCircumferencePercent = Decimal(row["hc_percent"]),
                        Temperature = Decimal(row["temp_deg_f"]),
                        BMI = Decimal(row["bmi_calc"]),
                        PulseRate = Int(row["pulse_rate"]),
                        RespirationRate = Int(row["respiration_rate"]),
                        Systolic = Int(row["bp_systolic"]),
                        Diastolic = Int(row["bp_diastolic"]),
                        DateTaken = row["vitalsignsdate"].GetString(),
                        PainScore = row["painscore"].GetString()
                    });
                }
            }
            return list;
        }

        private static decimal? Decimal(SmartValue value)
        {
            decimal d;
            return !value.IsNull && decimal.TryParse(value.GetString(), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out d) ? d : (decimal?)null;
        }

        private static int? Int(SmartValue value)
        {
            decimal? d = Decimal(value);
            return d.HasValue ? (int)d.Value : (int?)null;
        }
    }
}
