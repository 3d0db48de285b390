using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// This is a reference table for all coded values for coded value types.
    /// 
    /// Examples :
    /// 
    /// 1. CodedValueType.Code = 110152, CodedValueType.CodeSystemName = DCM,
    /// CodedValueType.DisplayName = Destination Role ID.
    /// 
    /// 2. CodedValueType.Code = 1.3.6.1.4.1.19376.1.103.1.1, CodedValueType.CodeSystemName = LN,
    /// CodedValueType.DisplayName = Retrieve Document Set.
    /// 
    /// 3. CodedValueType.Code = 1.3.6.1.4.1.21367.2010.1.1.502, CodedValueType.CodeSystemName = CNE,
    /// CodedValueType.DisplayName = NHIN Specification Version.
    /// 
    /// 4. CodedValueType.Code = 1.5, CodedValueType.CodeSystemName = "?", CodedValueType.DisplayName = Specification Version.
    /// </summary>
    public class CodedValueType : ICodableEntity
    {
        public int Id { get; set; }

        public string Code { get; set; }

        public string CodeSystem { get; set; }

        public string CodeSystemName { get; set; }

        public string DisplayName { get; set; }

        public string OriginalText { get; set; }

        /// <summary>
        /// Prints only Code and CodeSystemName; CodeSystem, DisplayName and OriginalText are left
        /// out.
        /// </summary>
        public override string ToString()
        {
            // FormatStr comes from GalraNo.Hie.Core.Extensions; e.g. Code 110152 with system DCM
            // gives "Code: 110152, CodeSystemName: DCM".
            return "Code: {0}, CodeSystemName: {1}".FormatStr(Code, CodeSystemName);
        }
    }
}
