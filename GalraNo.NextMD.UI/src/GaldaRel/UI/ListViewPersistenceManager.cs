/*
 * Stores a ListView's column widths and display positions as comma-separated lists on a
 * UserListColumnPrefs record, and applies them back column by column.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	internal sealed class ListViewPersistenceManager : ListControlPersistenceManager
	{
		private bool m_PersistColumnWidths;
		private bool m_PersistColumnPositions;

		public ListViewPersistenceManager() : base()
		{
            m_PersistColumnPositions    =   true;
			m_PersistColumnWidths       =   true;
		}

		/// <summary>
		/// A typed view of the base Control. Setting it starts the parent-chain hooks in the base
		/// class.
		/// </summary>
		[Browsable(true)]
		[Editor(typeof(UITypeEditor), typeof(UITypeEditor))]
		public ListView ListView
		{
			get
			{
				return (ListView) Control;
			}

			set
			{
				Control =   value;
			}
		}

		[Browsable(true)]
		public bool PersistColumnPositions
		{
			get
			{
				return  m_PersistColumnPositions;
			}
			set
			{
				m_PersistColumnPositions	=	value;
			}
		}

		[Browsable(true)]
		public bool PersistColumnWidths
		{
			get
			{
				return m_PersistColumnWidths;
			}
			set
			{
				m_PersistColumnWidths = value;
			}
		}

		protected override void PersistState(UserListColumnPrefs item)
		{
			// Widths and DisplayIndex values are listed in column-index order, for example
			// "120,80,200" and "0,2,1".
			List<string> settings   =   new List<string>();

			for (int colIndex = 0; colIndex < ListView.Columns.Count; colIndex++) {
				settings.Add(ListView.Columns[colIndex].Width.ToString());
			}

			item.ColumnWidths	=	string.Join(@",", settings.ToArray());

            settings.Clear();

            for (int colIndex = 0; colIndex < ListView.Columns.Count; colIndex++)
            {
                settings.Add(ListView.Columns[colIndex].DisplayIndex.ToString());
            }

            item.ColumnOrder = string.Join(@",", settings.ToArray());
            
		}	// End PersistState

		protected override void RecallState(UserListColumnPrefs item)
		{
			string[] values;

			// Empty lists are skipped, and widths are applied before order. Each entry has its own
			// try: with "100,abc,80", columns 0 and 2 get widths, and the bad entry is logged with
			// the GUI off. Entries past the last column are logged the same way.
			if ( !string.IsNullOrEmpty(item.ColumnWidths) ) {
				values	=	item.ColumnWidths.Split(',');

				for ( int i = 0; i < values.Length; i++ ) {
					try {
						ListView.Columns[i].Width	=	int.Parse(values[i]);
					}
					catch ( Exception err ) {
						bool tempShow   =   ExceptionHandler.ShowGUI;

						ExceptionHandler.ShowGUI    =   false;
						ExceptionHandler.HandleException(err);
						ExceptionHandler.ShowGUI    =   tempShow;
					}
				}
			}

			if ( !string.IsNullOrEmpty(item.ColumnOrder) ) {
				values	=	item.ColumnOrder.Split(',');

				for ( int i = 0; i < values.Length; i++ ) {
					try {
						// Positions are applied one column at a time, in column-index order.
						ListView.Columns[i].DisplayIndex	=	int.Parse(values[i]);
					}
					catch ( Exception err ) {
						bool tempShow   =   ExceptionHandler.ShowGUI;

						ExceptionHandler.ShowGUI    =   false;
						ExceptionHandler.HandleException(err);
						ExceptionHandler.ShowGUI    =   tempShow;
					}
				}
			}

		}
	}	// End ListViewPersistence
}
