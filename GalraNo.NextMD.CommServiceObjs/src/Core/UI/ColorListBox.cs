using System.Drawing;

namespace GalraNo.Core.UI {
    /// <summary>
    /// ColorListBox Control - Select listbox changes color when focus is set
    /// </summary>
    public class ColorListBox : System.Windows.Forms.ListBox {
        // Color when focus is set to listbox
        public Color OnFocusBackColor = System.Drawing.SystemColors.Info;

        // Help Text Property & Notifier
        //
        // When the focus is set to this control, the Container 
        // will recieve a notification event of what the HelpText is -
        // this event will come from the OnGotFocus event
        // The Container catching this event, can display this message
        // wherever it pleases
        // - - -
        public string HelpText;                             // Help Text explaining what the datafield is to store
        /// <summary>
        /// Null until the container assigns a handler; both focus overrides skip the call while it
        /// is null.
        /// </summary>
        public PublishHelpText evtPublishHelpText = null;   // Event Notifier

        // Override OnGotFocus to change the Background
        // Color when focus is set (gain focus), and to dispatch
        // the help text event
        protected override void OnGotFocus(System.EventArgs e) {
            // Set before base.OnGotFocus raises GotFocus, so subscribers see the focus colour.
            this.BackColor = OnFocusBackColor;              // Change Background to "Active" Color
            if (evtPublishHelpText != null) {
                evtPublishHelpText(this, HelpText);         // Notify that help text event has changed
            }
            base.OnGotFocus(e);
        }

        // Override OnLostFocus to return Background to old color
        // when focus is lost (i.e. focus is set else where)
        protected override void OnLostFocus(System.EventArgs e) {
            // Always resets to SystemColors.Window, not to the colour held before focus.
            this.BackColor = System.Drawing.SystemColors.Window;
            if (evtPublishHelpText != null) {
                // An empty string tells the container to clear the help text it shows.
                evtPublishHelpText(this, "");
            }
            base.OnLostFocus(e);
        }
    }
}
