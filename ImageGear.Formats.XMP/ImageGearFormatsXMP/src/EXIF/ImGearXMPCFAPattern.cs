using A;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Represents an ImGearXMPCFAPattern structure - Colour Filter Array Pattern.
    /// </summary>
    /// <remarks>
    /// The colour filter pattern can be represented in a two-dimensional table known as a Colour Filter Array Pattern. 
    /// </remarks>
    public class ImGearXMPCFAPattern : ImGearXMPStructure
    {
        internal const string URI = "http://ns.adobe.com/exif/1.0/";
        internal const string PREFIX = "exif";

        private ImGearXMPInteger columns;
        private ImGearXMPInteger rows;
        private ImGearXMPSeq<ImGearXMPInteger> values;

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPCFAPattern class.
        /// </summary>
        public ImGearXMPCFAPattern()
            : base()
        {
        }

        internal ImGearXMPCFAPattern(NameAndValue[] datas)
            : base(datas)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the Columns property - specifies the number of columns in the pattern.  
        /// </summary>
        public ImGearXMPInteger Columns
        {
            get { return columns; }
            set { columns = value; }
        }

        /// <summary>
        /// Gets or sets the Rows property - specifies the number of rows in the pattern. 
        /// </summary>
        public ImGearXMPInteger Rows
        {
            get { return rows; }
            set { rows = value; }
        }

        /// <summary>
        /// Gets or sets the Values property - specifies the color filter array colour pattern, in row-column order. 
        /// </summary>
        public ImGearXMPSeq<ImGearXMPInteger> Values
        {
            get { return values; }
            set { values = value; }
        }

        #endregion

        internal override void SetValueFromString(string field)
        {
        }

        /// <summary>
        /// Reads the pattern size and values by name. Unknown names are ignored and duplicates
        /// overwrite earlier ones. Columns times Rows is not checked against the number of values.
        /// </summary>
        internal override void SetValues(NameAndValue[] datas)
        {
            for (int i = 0; i < datas.Length; i++)
            {
                string name = datas[i].Name;
                // These keys are shared with the other EXIF structures here, so the same entry
                // names mean columns and rows across them.
                if (name == ICD.B(1))
                    columns = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(16))
                    rows = ImGearXMPInteger.FromString(datas[i].Value);
                else if (name == ICD.B(36))
                    values = ImGearXMPSeq<ImGearXMPInteger>.Parse(datas[i].Value);
            }
        }

        /// <summary>
        /// Emits only the set fields. With nothing set it returns null, not an empty array.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> list = new List<NameAndValue>();
            if (this.columns != null)
                list.Add(new NameAndValue(ICD.B(1), this.columns.Value.ToString()));
            if (this.rows != null)
                list.Add(new NameAndValue(ICD.B(16), this.rows.ToString()));
            if (this.values != null)
                list.Add(new NameAndValue(ICD.B(36), this.values.ToString()));

            if (list.Count > 0)
                return list.ToArray();
            else
                return null;
        }
    }
}
