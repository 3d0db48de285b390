using A;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Represents an ImGearXMPOECFSFR structure - Opto-Electric Conversion Function data.
    /// </summary>
    public class ImGearXMPOECFSFR : ImGearXMPStructure
    {
        internal const string URI = "http://ns.adobe.com/exif/1.0/";
        internal const string PREFIX = "exif";

        private ImGearXMPInteger columns;
        private ImGearXMPInteger rows;
        private ImGearXMPSeq<ImGearXMPString> names;
        private ImGearXMPSeq<ImGearXMPRational> values;

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPOECFSFR class.
        /// </summary>
        public ImGearXMPOECFSFR()
            : base()
        {
        }

        internal ImGearXMPOECFSFR(NameAndValue[] datas)
            : base(datas)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the Columns property - specifies the number of columns in the colorimetry table array.
        /// </summary>
        public ImGearXMPInteger Columns
        {
            get { return columns; }
            set { columns = value; }
        }

        /// <summary>
        /// Gets or sets the Rows property - specifies the number of rows in the colorimetry table array.
        /// </summary>
        public ImGearXMPInteger Rows
        {
            get { return rows; }
            set { rows = value; }
        }

        /// <summary>
        /// Gets or sets the Names property - specifies the colorimetry values array for the OECFValues array. 
        /// </summary>
        public ImGearXMPSeq<ImGearXMPString> Names
        {
            get { return names; }
            set { names = value; }
        }

        /// <summary>
        /// Gets or sets the Values property - specifies the element order in the OECF/SFR table, which is a set of columns and rows whose first row specifies the column names in the pixel dimension.
        /// </summary>
        public ImGearXMPSeq<ImGearXMPRational> Values
        {
            get { return values; }
            set { values = value; }
        }

        #endregion

        internal override void SetValueFromString(string field)
        {
        }

        /// <summary>
        /// Fills fields from named entries. Unknown names are ignored, and a repeated name
        /// overwrites the earlier value, so the last entry wins. A null array throws.
        /// </summary>
        internal override void SetValues(NameAndValue[] datas)
        {
            for (int i = 0; i < datas.Length; i++)
            {
                string name = datas[i].Name;
                // The same ICD.B keys are used in TD, so a structure written by TD can be read
                // back here. Changing a key on one side only breaks that round trip.
                if (name == ICD.B(1))
                    columns = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(16))
                    rows = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(25))
                    names = ImGearXMPSeq<ImGearXMPString>.Parse(datas[i].Value);
                else if (name == ICD.B(36))
                    values = ImGearXMPSeq<ImGearXMPRational>.Parse(datas[i].Value);
            }
        }

        internal override NameAndValue[] GetValues()
        {
            // Emits one entry per non-null field, in field order. Unset fields are left out rather
            // than written as empty.
            List<NameAndValue> list = new List<NameAndValue>();
            if (this.columns != null)
                list.Add(new NameAndValue(ICD.B(1), this.columns.Value.ToString()));
            if (this.rows != null)
                list.Add(new NameAndValue(ICD.B(16), this.rows.Value.ToString()));
            if (this.names != null)
                list.Add(new NameAndValue(ICD.B(25), this.names.ToString()));
            if (this.values != null)
                list.Add(new NameAndValue(ICD.B(36), this.values.ToString()));

            // An empty structure yields null, not an empty array, so callers must check for null
            // before iterating.
            if (list.Count > 0)
                return list.ToArray();
            else
                return null;
        }
    }
}
