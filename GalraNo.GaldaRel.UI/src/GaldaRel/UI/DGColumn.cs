using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// A text column of the statistics DataGrid: its header and the property it shows.
	/// </summary>
	internal class DGColumn : DataGridTextBoxColumn
	{
		public DGColumn()
		{
		}

		public DGColumn(string headertext, string mappingname)
		{
			this.HeaderText = headertext;
			this.MappingName = mappingname;
			this.ReadOnly = true;
		}
	}
}
