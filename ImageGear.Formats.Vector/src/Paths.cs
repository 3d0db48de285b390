// Written for the build from its callers (ImGearLine, ImGearLineTo, LMD): the segments of an SVG path.
using SharpVectors.Dom.Svg;

namespace A
{
    /// <summary>
    /// The type of a path segment. Each value is the letter of the segment in path data (ImGearLineTo, a
    /// relative line to: l; LMD, a relative horizontal line to: h).
    /// </summary>
    internal enum VJD : ushort
    {
        E = 'l',
        M = 'h'
    }

    /// <summary>A segment of a path: its end point (R), its directions at the start (S) and the end (T), its
    /// length (U), its path-data text (Q) and the segment before it (KB).</summary>
    internal abstract class EDD
    {
        private readonly VJD type;

        protected EDD(VJD type)
        {
            this.type = type;
        }

        /// <summary>The segment's letter in path data.</summary>
        public string P
        {
            get { return ((char)this.type).ToString(); }
        }

        /// <summary>The segment before this one in its path, or null for the first.</summary>
        public EDD KB { get; internal set; }

        public abstract SvgPointF R { get; }

        public virtual double S { get { return 0.0; } }

        public virtual double T { get { return 0.0; } }

        public virtual double U { get { return 0.0; } }

        public virtual string Q { get { return this.P; } }
    }

    /// <summary>The base of the horizontal line segments.</summary>
    internal abstract class BFD : ImGearLine
    {
        protected BFD(VJD type) : base(type)
        {
        }
    }

    internal interface AED { }
    internal interface DDD { }
    internal interface KMD { }
}
