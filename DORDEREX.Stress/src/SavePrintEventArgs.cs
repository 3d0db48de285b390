/*
 * Event data carrying a rhythm strip plus flags saying whether to save it, print it, or both.
 */
using System;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for SavePrintEventArgs.
	/// </summary>
	internal class SavePrintEventArgs:System.EventArgs
	{
        public SavePrintEventArgs()
        {
        }

        public bool SaveStrip;
        public bool PrintStrip;
        public RhythmStrip RhyStrip;
	}
}
