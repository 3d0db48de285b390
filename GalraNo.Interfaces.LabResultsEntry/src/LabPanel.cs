using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Summary description for LabPanel.
	/// </summary>
	public partial class LabPanel
	{
		private LabPanel()
		{
		}

		/// <summary>
		/// Gets the number of results contained in this instance.
		/// </summary>
		public int Results
		{
			get
			{
				// The first access loads the results from the database, which throws if the panel
				// has no OBR number.
				if (m_Results == null)
					this.ReadResults();
				return m_Results.Count;
			}
		}

		/// <summary>
		/// Gets a result instance at a specific index.
		/// </summary>
		public LabResult this[int Index]
		{
			get
			{
				// Returns null until Results or ReadResults has loaded the list. Unlike Results,
				// it does not load them itself.
				if (m_Results == null)
					return null;

				return (LabResult)m_Results[Index];
			}
		}

		/// <summary>
		/// Only NewPanel clears this flag. Nothing in LabPanel checks it before edits or saves.
		/// </summary>
		bool m_bReadOnly = true;
		/// <summary>
		/// Gets a flag indicating if this instance can be edited.
		/// </summary>
		public bool ReadOnly
		{
			get
			{
				return m_bReadOnly;
			}
		}

		/// <summary>
		/// The results of this panel.
		/// </summary>
		private ArrayList m_Results;

		/// <summary>
		/// Caching ResultSet
		/// </summary>
		private DataTable m_ResultTable = new DataTable("Results");
	}
}
