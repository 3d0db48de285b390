using A;
using ImageGear.Formats.EXIF;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Represents an ImGearXMPFlash structure - flash mode.
    /// </summary>
    public class ImGearXMPFlash : ImGearXMPStructure
    {
        internal const string URI = "http://ns.adobe.com/exif/1.0/";
        internal const string PREFIX = "exif";

        private ImGearXMPBoolean fired;
        private ImGearXMPEnum<ImGearEXIFFlashReturn> returnMode;
        private ImGearXMPEnum<ImGearEXIFFlashMode> mode;
        private ImGearXMPBoolean function;
        private ImGearXMPBoolean redEyeMode;

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPFlash class.
        /// </summary>
        public ImGearXMPFlash()
            : base()
        {
        }

        internal ImGearXMPFlash(NameAndValue[] datas)
            : base(datas)
        {
        }

        #region Properties

        /// <summary>
        /// Gets or sets the Fired property - specifies whether the flash fired. 
        /// </summary>
        public ImGearXMPBoolean Fired
        {
            get { return fired; }
            set { fired = value; }
        }

        /// <summary>
        /// Gets or sets the Return property - specifies the return strobe mode. 
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFFlashReturn> Return
        {
            get { return returnMode; }
            set { returnMode = value; }
        }

        /// <summary>
        /// Gets or sets the Mode property - specifies the flash mode.
        /// </summary>
        public ImGearXMPEnum<ImGearEXIFFlashMode> Mode
        {
            get { return mode; }
            set { mode = value; }
        }

        /// <summary>
        /// Gets or sets the Function property - specifies whether the flash is present. 
        /// </summary>
        public ImGearXMPBoolean Function
        {
            get { return function; }
            set { function = value; }
        }

        /// <summary>
        /// Gets or sets the RedEyeMode property - specifies red-eye removal option.
        /// </summary>
        public ImGearXMPBoolean RedEyeMode
        {
            get { return redEyeMode; }
            set { redEyeMode = value; }
        }

        #endregion

        internal override void SetValueFromString(string field)
        {
        }

        /// <summary>
        /// Fills the flash fields from named entries. Unrecognised names are skipped, and for a
        /// repeated name the last occurrence wins. Fields with no matching entry keep their
        /// previous value, which is null for a fresh instance.
        /// </summary>
        internal override void SetValues(NameAndValue[] datas)
        {
            for (int i = 0; i < datas.Length; i++)
            {
                string name = datas[i].Name;
                // Keys must stay in step with those in TD so that write followed by read restores
                // the same fields.
                if (name == ICD.B(49))
                    fired = ImGearXMPBoolean.FromString(datas[i].Value);
                else if (name == ICD.B(60))
                    returnMode = ImGearXMPEnum<ImGearEXIFFlashReturn>.FromString(datas[i].Value);
                else if (name == ICD.B(73))
                    mode = ImGearXMPEnum<ImGearEXIFFlashMode>.FromString(datas[i].Value);
                else if (name == ICD.B(82))
                    function = ImGearXMPBoolean.FromString(datas[i].Value);
                else if (name == ICD.B(99))
                    redEyeMode = ImGearXMPBoolean.FromString(datas[i].Value);
            }
        }

        /// <summary>
        /// Writes only the flash fields that are set, in declaration order, using each value's text
        /// form. Reading that text back relies on the UD parsers accepting what ToString produces.
        /// </summary>
        internal override NameAndValue[] GetValues()
        {
            List<NameAndValue> list = new List<NameAndValue>();
            if (this.fired != null)
                list.Add(new NameAndValue(ICD.B(49), this.fired.Value.ToString()));
            if (this.returnMode != null)
                list.Add(new NameAndValue(ICD.B(60), this.returnMode.Value.ToString()));
            if (this.mode != null)
                list.Add(new NameAndValue(ICD.B(73), this.mode.Value.ToString()));
            if (this.function != null)
                list.Add(new NameAndValue(ICD.B(82), this.function.Value.ToString()));
            if (this.redEyeMode != null)
                list.Add(new NameAndValue(ICD.B(99), this.redEyeMode.Value.ToString()));

            // Returns null instead of an empty array when no field is set. Callers must treat null
            // as "nothing to write".
            if (list.Count > 0)
                return list.ToArray();
            else
                return null;
        }
    }
}
