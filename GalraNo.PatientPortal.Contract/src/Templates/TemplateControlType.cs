namespace GalraNo.PatientPortal.Contract.Templates
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Template Control Types
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum TemplateControlType
    {
        /// <summary>
        /// CheckBox
        /// </summary>
        [EnumMember]
        CheckBox = 0,

        /// <summary>
        /// Date
        /// </summary>
        [EnumMember]
        Date = 1,

        /// <summary>
        /// DropDownList
        /// </summary>
        [EnumMember]
        Dropdown = 2,

        /// <summary>
        /// Label
        /// </summary>
        [EnumMember]
        Label = 3,

        /// <summary>
        /// RadioButton
        /// </summary>
        [EnumMember]
        Radio = 4,

        /// <summary>
        /// Multi Text
        /// </summary>
        [EnumMember]
        TextArea = 5,

        /// <summary>
        /// Single Text
        /// </summary>
        [EnumMember]
        TextBox = 6,

        /// <summary>
        /// Unkown
        /// </summary>
        [EnumMember]
        Unknown = 7,

        /// <summary>
        /// Button
        /// </summary>
        [EnumMember]
        Button = 8,

        /// <summary>
        /// Hidden
        /// </summary>
        [EnumMember]
        Hidden = 9,

        /// <summary>
        /// Web Button
        /// </summary>
        [EnumMember]
        HyperText = 10,

        /// <summary>
        /// Intranet Hyperlinks
        /// </summary>
        [EnumMember]
        Web = 11
    }
}
