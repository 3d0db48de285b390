using System.Windows.Forms;
using GalraNo.iFX.Utilities.LogViewer.NGLogViewer;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>The log viewer (part 270's NGLogViewerBase) as a tab of the console.</summary>
    public class AgentLogViewerControl : UserControl
    {
        public AgentLogViewerControl()
        {
            LogViewerControl = new NGLogViewerBase { Dock = DockStyle.Fill };
            Controls.Add(LogViewerControl);
        }

        public NGLogViewerBase LogViewerControl { get; private set; }
    }
}
