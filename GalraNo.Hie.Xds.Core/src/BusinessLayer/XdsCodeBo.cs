using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Hie.Xds.Core.BusinessLayer {
    /// <summary>
    /// Code object.
    /// </summary>
    public class XdsCodeBo {
        /// <summary>
        /// An internal Id.
        /// </summary>
        public int Id { get; set; }
        
        /// <summary>
        /// The code type.
        /// </summary>
        public CodeTypeEnum Type { get; set; }

        /// <summary>
        /// The display name.
        /// </summary>
        public string DisplayName { get; set; }
        
        /// <summary>
        /// The code.
        /// </summary>
        public string Code { get; set; }
        
        /// <summary>
        /// The coding scheme.
        /// </summary>
        public string CodingScheme { get; set; }

        /// <summary>
        /// Is the code deprecated.
        /// </summary>
        public bool IsDeprecated { get; set; }

        /// <summary>
        /// Returns a new instance on every read, so callers may mutate the result without affecting
        /// later reads. Strings are empty rather than null so consumers can compare or concatenate
        /// without null checks.
        /// </summary>
        public static XdsCodeBo Empty {
            [SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope")]
            get { return new XdsCodeBo { Id = 0, Type = CodeTypeEnum.None, Code = string.Empty, CodingScheme = string.Empty, DisplayName = string.Empty, IsDeprecated = false }; }
        }
    }
}
