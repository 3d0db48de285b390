// Stand-in for the Infragistics WinForms editors (Infragistics.Win.UltraWinEditors): the text
// editor as a WinForms text box that takes the designer's BeginInit/EndInit.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
