/*
 * Turns a VitalSignsData record into display strings for the Documentation Panel, one string
 * property per measurement. The data constructor picks units from the record's Metric flag,
 * appends unit or percent suffixes, and leaves absent values as empty strings. Blood pressure is
 * kept as two write-only parts and read back only as one combined string. Height and Weight raise
 * PropertyChanged through a private delegate that the public event's custom accessors manage.
 */
using System.Linq;
using GalraNo.EMR.Data.VitalSigns;
using System.ComponentModel;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// The model used by the Documentation Panel to display detailed vital signs data.
    /// </summary>
    public class VitalSignsModel : INotifyPropertyChanged
    {
        #region Members

        /// <summary>
        /// Each string field starts empty, so any value the data constructor skips shows as empty
        /// text rather than null.
        /// </summary>
        string _height = string.Empty;
        string _weight = string.Empty;
        string _heightpercent = string.Empty;
        string _weightpercent = string.Empty;
        string _systolic = string.Empty;
        string _diastolic = string.Empty;
        string _temperature = string.Empty;
        string _pulserate = string.Empty;
        string _respirationrate = string.Empty;
        string _headcirc = string.Empty;
        string _headcircpercent = string.Empty;
        string _BMI = string.Empty;
        string _datetaken = string.Empty;
        string _painscore = string.Empty;
        bool _ismetric = false;

        #endregion

        #region Constructor

        /// <summary>
        /// Leaves every field at its initial value: empty strings and a false metric flag.
        /// </summary>
        public VitalSignsModel()
        {
           
        }
        /// <summary>
        /// Construct the model from the VitalSignsData object.
        /// </summary>
        /// <param name="data">The data that will fill the model.</param>
        public VitalSignsModel(VitalSignsData data)
        {
            // Only the height, weight and head circumference suffixes depend on the Metric flag.
            // The other values get the same suffixes either way.
            if (data.Metric)
            {
                // Height and Weight are strings, so they are checked for null or empty. A blank
                // value keeps the empty default instead of becoming a bare " cm." suffix.
                if (!string.IsNullOrEmpty(data.Height))
                    Height = data.Height + " cm.";

                if (!string.IsNullOrEmpty(data.Weight))
                    Weight = data.Weight + " kg.";

                // A null head circumference is set to an empty string explicitly, so no unit
                // suffix appears alone.
                this.HeadCircumference = data.HeadCircumference != null ? data.HeadCircumference.ToString() + " cm." : "";
            }
            else
            {
                if (!string.IsNullOrEmpty(data.Height))
                    Height = data.Height + " in.";

                if (!string.IsNullOrEmpty(data.Weight))
                    Weight = data.Weight + " lbs.";

                this.HeadCircumference = data.HeadCircumference != null ? data.HeadCircumference.ToString() + " in." : "";

            }

            // The unit is chosen from the value's range alone, not from the Metric flag. For
            // example, 98 becomes "98 F", 37 becomes "37 C", and 60 or null leaves Temperature
            // empty.
            if (data.Temperature != null && data.Temperature >= 90 && data.Temperature <= 107)
                this.Temperature = data.Temperature.ToString() + " F";
            else if (data.Temperature != null && data.Temperature >= 33 && data.Temperature <= 40)
                this.Temperature = data.Temperature.ToString() + " C";

            // BMI always gets the kg/m2 suffix. Pulse, respiration and the two pressure parts are
            // stored with no unit.
            this.BMI = data.BMI != null ? data.BMI.ToString() + " kg/m2" : "";
            this.PulseRate = data.PulseRate != null ? data.PulseRate.ToString() : "";
            this.Diastolic = data.Diastolic != null ? data.Diastolic.ToString() : "";
            this.Systolic = data.Systolic != null ? data.Systolic.ToString() : "";
            // Percentile values get a " %" suffix. For example, 45 becomes "45 %".
            this.HeightPercent = data.HeightPercent != null ? data.HeightPercent.ToString() + " %" : "";
            this.WeightPercent = data.WeightPercent != null ? data.WeightPercent.ToString() + " %" : "";
            this.HeadCircumferencePercent = data.HeadCircumferencePercent != null ? data.HeadCircumferencePercent.ToString() + " %" : "";
            this.RespirationRate = data.RespirationRate != null ? data.RespirationRate.ToString() : "";
            // DateTaken is set only when the record has a value, because its setter slices the
            // string and would throw on null or on fewer than eight characters.
            if(!string.IsNullOrEmpty(data.DateTaken))
                this.DateTaken = data.DateTaken;
            if(!string.IsNullOrEmpty(data.PainScore))
                this.PainScore = data.PainScore;
         }
        #endregion

        #region Binding Properties

        /// <summary>
        /// The height of the patient with its unit.
        /// </summary>
        public string Height
        {
            get { return _height; }
            set 
            { 
                _height = value;
                // Only this setter and Weight's call OnPropertyChanged. The other setters just
                // store the value.
                OnPropertyChanged("Height");
            }
        }
        /// <summary>
        /// The height percent.
        /// </summary>
        [DisplayName("Height %")]
        public string HeightPercent
        {
            get { return _heightpercent; }
            set { _heightpercent = value; }
        }
        /// <summary>
        /// The weight of the patient with its unit.
        /// </summary>
        public string Weight
        {
            get { return _weight; }
            set
            {
                _weight = value;
                OnPropertyChanged("Weight");
            }
        }
        /// <summary>
        /// Metric system on (true) or off (false)
        /// </summary>
        public bool Metric
        {
            get { return _ismetric; }
            set { _ismetric = value; }
        }
        
        /// <summary>
        /// The weight percent.
        /// </summary>
        [DisplayName("Weight %")]
        public string WeightPercent
        {
            get { return _weightpercent; }
            set { _weightpercent = value; }
        }

        /// <summary>
        /// The diastolic pressure.
        /// </summary>
        public string Diastolic
        {
            // Write-only. The stored value is read only through BloodPressure.
            set { _diastolic = value; }
        }
        /// <summary>
        /// The systolic pressure.
        /// </summary>
        public string Systolic
        {
            set { _systolic = value; }
        }
        /// <summary>
        /// The temperature.
        /// </summary>
        public string Temperature
        {
            get { return _temperature; }
            set { _temperature = value; }
        }
        /// <summary>
        /// Head Circumference.
        /// </summary>
        [DisplayName("Head Circ")]
        public string HeadCircumference
        {
            get { return _headcirc; }
            set { _headcirc = value; }
        }
        /// <summary>
        /// The HeadCircumference percentage.
        /// </summary>
        [DisplayName("Head Circ %")]
        public string HeadCircumferencePercent
        {
            get { return _headcircpercent; }
            set { _headcircpercent = value; }
        }
        /// <summary>
        /// The BMI
        /// </summary>
        public string BMI
        {
            get { return _BMI; }
            set { _BMI = value; }
        }
        /// <summary>
        /// The Pulse Rate
        /// </summary>
        [DisplayName("Pulse")]
        public string PulseRate
        {
            get { return _pulserate; }
            set { _pulserate = value; }
        }
        /// <summary>
        /// The respiration rate.
        /// </summary>
        [DisplayName("Respiration")]
        public string RespirationRate
        {
            get { return _respirationrate; }
            set { _respirationrate = value; }
        }
        /// <summary>
        /// Pain Score
        /// </summary>
        [DisplayName("Pain Score")]
        public string PainScore
        {
            get { return _painscore; }
            set { _painscore = value; }
        }
/// <summary>
        /// Date Taken
        /// </summary>
        [DisplayName("Date")]
        public string DateTaken
        {
            get { return _datetaken; }
            set {
                // The value is read as a run of digits in the order YYYYMMDD, and the setter
                // stores it as MM/DD/YYYY. Any characters after the eighth are dropped. A value
                // shorter than eight characters makes Substring throw ArgumentOutOfRangeException.
                string year = value.Substring(0, 4);
                string monthDay = value.Substring(4, 4);
                string day = monthDay.Substring(2, 2);
                string month = monthDay.Substring(0, 2);
                string formattedDate = month + "/" + day + "/" + year;
                _datetaken = formattedDate;
            }
        }
        /// <summary>
        /// Blood Pressure
        /// </summary>
        [DisplayName("BP")]
        public string BloodPressure
        {
            get
            {
               // Both parts must be non-empty, or the result is empty. For example, systolic 120
               // and diastolic 80 give "120/80 mmHg".
               return string.IsNullOrEmpty(_systolic) || string.IsNullOrEmpty(_diastolic) ? string.Empty : _systolic + "/" + _diastolic + " mmHg";
            }
        }
        #endregion

        /// <summary>
        /// Holds the subscribed handlers. The custom PropertyChanged accessors add to and remove
        /// from this delegate, and OnPropertyChanged invokes it.
        /// </summary>
        event PropertyChangedEventHandler mPropertyChanged;
        protected void OnPropertyChanged(string property)
        {
            // With no subscribers the delegate is null, so the check lets setters run before
            // anything has bound to the model.
            if (mPropertyChanged != null)
                mPropertyChanged(this, new PropertyChangedEventArgs(property));
        }
        /// <summary>
        /// Declared with explicit add and remove accessors, so outside code can subscribe and
        /// unsubscribe but cannot raise the event directly.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                // Handlers are kept in a private delegate so OnPropertyChanged can raise them.
                // The handler is stored as passed, so remove finds a matching handler, because
                // delegate equality compares target and method.
                mPropertyChanged += value;
            }
            remove
            {
                mPropertyChanged -= value;
            }
        }
        
    }
}
