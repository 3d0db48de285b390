using System.Windows.Forms;
using System.ComponentModel;

namespace GalraNo.GaldaRel.UI
{
	internal class GaldaRelRichTextBox : RichTextBox
	{
		/// <summary>
		/// When set, this converts dragged text before the base control inserts it. When it is
		/// null, drops are handled as normal.
		/// </summary>
		public GaldaRelRichTextBox.RenderText ConvertDroppedText;
		public delegate string RenderText(string srcText);

		private System.ComponentModel.IContainer components = null;

		public GaldaRelRichTextBox()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

		}

		/// <summary>
		/// The converted text replaces the dragged data object's contents before the base drop
		/// runs, so the control inserts the converted text. Data without a "Text" format passes
		/// through unchanged.
		/// </summary>
		protected override void OnDragDrop(DragEventArgs drgevent)
		{
			if(drgevent.Data.GetDataPresent("Text") && this.ConvertDroppedText != null)
			{
				string text = this.ConvertDroppedText((string)drgevent.Data.GetData("Text"));
				// SetData with the "Text" format name replaces the dragged text, which the base
				// drop then reads.
				drgevent.Data.SetData("Text", text);
			}
			base.OnDragDrop (drgevent);
		}

		protected override void OnDragOver(DragEventArgs drgevent)
		{
			base.OnDragOver (drgevent);
		}

		

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
