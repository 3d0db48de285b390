// Written for the build from its callers (AYD, WXD): the DOM error of the SVG reader, with its code.
using System;

namespace SharpVectors.Dom
{
    internal class DomException : Exception
    {
        public DomException(global::A.NQD code)
            : base("DOM error " + code)
        {
            this.Code = code;
        }

        public global::A.NQD Code { get; private set; }
    }
}

namespace A
{
    /// <summary>The codes of DOM errors. Values: only uniqueness matters (no source gives them).</summary>
    internal enum NQD
    {
        D = 4,
        L = 12
    }
}
