using A;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Represents an ImGearXMPDeviceSettings structure - specifies the image capture device settings. 
    /// </summary>
    public class ImGearXMPDeviceSettings : ImGearXMPStructure
    {
        internal const string URI = "http://ns.adobe.com/exif/1.0/";
        internal const string PREFIX = "exif";

        private ImGearXMPInteger columns;
        private ImGearXMPInteger rows;
        private ImGearXMPSeq<ImGearXMPString> settings;

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPDeviceSettings class.
        /// </summary>
        public ImGearXMPDeviceSettings()
            : base()
        {
        }

        internal ImGearXMPDeviceSettings(NameAndValue[] datas)
            : base(datas)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the Columns property - specifies the number of columns in the settings array.  
        /// </summary>
        public ImGearXMPInteger Columns
        {
            get { return columns; }
            set { columns = value; }
        }

        /// <summary>
        /// Gets or sets the Rows property - specifies the number of rows in the settings array. 
        /// </summary>
        public ImGearXMPInteger Rows
        {
            get { return rows; }
            set { rows = value; }
        }

        /// <summary>
        /// Gets or sets the Settings property - specifies the device settings array values, in row-column order. 
        /// </summary>
        public ImGearXMPSeq<ImGearXMPString> Settings
        {
            get { return settings; }
            set { settings = value; }
        }

        #endregion

        internal override void SetValueFromString(string field)
        {
        }

        /// <summary>
        /// Reads the settings table by name. Unknown names are ignored and the last duplicate wins.
        /// No check ties the Settings count to Columns times Rows.
        /// </summary>
        internal override void SetValues(NameAndValue[] datas)
        {
            for (int i = 0; i < datas.Length; i++)
            {
                string name = datas[i].Name;
                // The keys must match those written in TD for the round trip to hold.
                if (name == ICD.B(1))
                    columns = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(16))
                    rows = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(120))
                    settings = ImGearXMPSeq<ImGearXMPString>.Parse(datas[i].Value);
            }
        }

        /// <summary>
        /// Writes only the non-null fields, in declaration order. With nothing set it returns null,
        /// which callers must handle.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> list = new List<NameAndValue>();
            if (this.columns != null)
                list.Add(new NameAndValue(ICD.B(1), this.columns.Value.ToString()));
            if (this.rows != null)
                list.Add(new NameAndValue(ICD.B(16), this.rows.Value.ToString()));
            if (this.settings != null)
                list.Add(new NameAndValue(ICD.B(120), this.settings.ToString()));

            if (list.Count > 0)
                return list.ToArray();
            else
                return null;
        }
    }
}
