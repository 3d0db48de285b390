using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{	
	/// <summary>
	/// Custom View Class to use as Column in DataGrids
	/// </summary>
	internal class DGColumn : DataGridViewTextBoxColumn
	{
		public DGColumn()
        {
		}
        
        public DGColumn(string headertext, string mappingname)
		{
            // Sized to fit every cell. Programmatic sort mode means a header click does not sort;
            // code must do it.
            this.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
			this.DataPropertyName= mappingname;
            this.SortMode = DataGridViewColumnSortMode.Programmatic;
			this.HeaderText =headertext;
			this.Resizable = DataGridViewTriState.True;
			this.Width =-1;
		}		
		
	}
}
