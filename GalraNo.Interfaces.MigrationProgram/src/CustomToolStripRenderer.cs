/*
 * A professional tool-strip renderer that draws tool strips with square rather than rounded edges.
 */
using System.Windows.Forms;

namespace GalraNo.Interfaces.MigrationProgram
{
    public class CustomToolStripRenderer : System.Windows.Forms.ToolStripProfessionalRenderer
    {
        public CustomToolStripRenderer()
        {
            RoundedEdges = false;
        }
    }
}
