using System.Diagnostics;
using System.Linq;

namespace GalraNo.Research.Foothold.Router
{
    public static class TraceSource
    {
        /// <summary> Instance trace source for the FootholdRouter </summary>
        public static readonly System.Diagnostics.TraceSource Instance;

        /// <summary>
        /// Static constructor for TraceSource class
        /// </summary>
        static TraceSource()
        {
            Instance = new System.Diagnostics.TraceSource("Router", SourceLevels.All);

            Instance.Listeners.Add(new System.Diagnostics.TextWriterTraceListener(@"Trace.Router.log"));
        }
    }
  }
