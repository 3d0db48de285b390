using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Diagnosis Code Pointer (Used by EQ segment)
    /// </summary>
    public interface iC004
    {
        /// <summary>
        /// Diagnosis Code Pointer 1
        /// </summary>
        [XmlElement]
        string DiagnosisCodePointer { get; set; }
        /// <summary>
        /// Diagnosis Code Pointer 2
        /// </summary>
        [XmlElement]
        string DiagnosisCodePointer2 { get; set; }
        /// <summary>
        /// Diagnosis Code Pointer 3
        /// </summary>
        [XmlElement]
        string DiagnosisCodePointer3 { get; set; }
        /// <summary>
        /// Diagnosis Code Pointer 4
        /// </summary>
        [XmlElement]
        string DiagnosisCodePointer4 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
