// Stand-in for the Infragistics WinForms editors (Infragistics.Win.UltraWinEditors): the text
// editor as a WinForms text box that takes the designer's BeginInit/EndInit, and the picture box.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public bool AlwaysInEditMode { get; set; }
        public bool ShowOverflowIndicator { get; set; }
        /// <summary>The text box's scroll bars, under the editor's name.</summary>
        public ScrollBars Scrollbars { get => ScrollBars; set => ScrollBars = value; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }

        /// <summary>Raised when the text changes.</summary>
        public event EventHandler ValueChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    public class UltraPictureBox : PictureBox, ISupportInitialize
    {
        public System.Drawing.Color BorderShadowColor { get; set; }
        /// <summary>The picture; Infragistics types it object (an Image is shown, anything else clears it).</summary>
        public new object Image { get => base.Image; set => base.Image = value as System.Drawing.Image; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
