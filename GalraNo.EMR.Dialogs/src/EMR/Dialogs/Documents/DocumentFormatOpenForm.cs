using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Documents
{
	/// <summary>
	/// Provides dialog to allow for the selection of a document format (which has no data 
	/// linked and does not yet have a generation status).
	/// </summary>
	public class DocumentFormatOpenForm : DocumentFileDialog
	{
		/// <summary>
		/// Opens the shared file dialog in its generate-open mode, so only the mode and the caption
		/// differ from the base dialog.
		/// </summary>
		public DocumentFormatOpenForm() : base( DIALOG_TYPE.DT_GENERATE_OPEN ) 
		{
			Message = "  Select a GalraNo Document Format to Generate.";
		}
	}
}
