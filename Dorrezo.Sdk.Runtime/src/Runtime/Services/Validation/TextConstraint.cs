using System;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Holds the metadata of a textual value.
    /// 
    /// @NotThreadSafe
    /// </summary>
    [Serializable]
    public class TextConstraint : Constraint
    {
        /// <summary>
        /// A null MaxLength means no upper limit, while MinLength is always set, 0 meaning no lower
        /// limit.
        /// </summary>
        private int? _MaxLength;
        private int _MinLength;
        /// <summary>
        /// The pattern is stored as given; this class neither compiles nor checks it.
        /// </summary>
        private string _Pattern;
        private bool _MustBeTrimmed;
        private bool _Confidential;

        /// <summary>
        /// the maximum number of characters
        /// </summary>
        public int? MaxLength { get { return _MaxLength; } }

        /// <summary>
        /// the minimum number of characters
        /// </summary>
        public int MinLength { get { return _MinLength; } }

        /// <summary>
        /// pattern, e.g. "\\w{3,4}"
        /// </summary>
        public string Pattern { get { return _Pattern; } }

        /// <summary>
        /// indicates whether the text must not have leading and trailing spaces (no new-lines or tabs)
        /// </summary>
        public bool MustBeTrimmed { get { return _MustBeTrimmed; } }

        /// <summary>
        /// indicates whether the text may not be displayed in a log
        /// </summary>
        public bool Confidential { get { return _Confidential; } }

        /// <summary>
        /// Only code in this assembly can create text constraints, typically from repository
        /// metadata.
        /// </summary>
        internal TextConstraint(Severity severity, CodedValue customMessage, int? maxLength,
            int minLength, string pattern, bool mustBeTrimmed, bool confidential) : base(severity, customMessage)
        {
            _MaxLength = maxLength;
            _MinLength = minLength;
            _Pattern = pattern;
            _MustBeTrimmed = mustBeTrimmed;
            _Confidential = confidential;
        }
    }
}
