using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Base of the portal's user controls: the session, the control's strings loaded when it loads, and
	/// a grid's layout (column order, widths, sort) kept per user, screen and control.
	/// </summary>
	public partial class ocxUserControlBase : UserControl, IServiceConsumer, IServiceProvider, ISupportInitialize
	{
		private IServiceProvider m_ServiceProvider;

		/// <summary>The control's own container first, then the provider the host set.</summary>
		protected override object GetService(Type service)
		{
			object retVal = base.GetService(service);
			if (retVal == null && m_ServiceProvider != null)
				retVal = m_ServiceProvider.GetService(service);
			return retVal;
		}

		IServiceProvider IServiceConsumer.ServiceProvider
		{
			get { return m_ServiceProvider; }
			set { m_ServiceProvider = value; }
		}

		object IServiceProvider.GetService(Type serviceType)
		{
			return GetService(serviceType);
		}

		/// <summary>Gets a reference to the application's session object.</summary>
		protected GaldaRelSessionGlobals Session
		{
			get { return GaldaRelSessionGlobals.Instance; }
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			if (!DesignMode)
				LoadResStrings();
		}

		/// <summary>Loads the control's localizable strings; the base has none.</summary>
		protected virtual void LoadResStrings()
		{
		}

		/// <summary>The grid's sort as stored: the sorted column's index, "-" before it where descending; empty where unsorted.</summary>
		protected virtual string GetGridSortColumnIndex(DataGridView grid)
		{
			if (grid.SortedColumn == null || grid.SortOrder == SortOrder.None)
				return string.Empty;
			return (grid.SortOrder == SortOrder.Descending ? "-" : string.Empty) + grid.SortedColumn.Index;
		}

		/// <summary>Sorts the grid as GetGridSortColumnIndex stored it.</summary>
		protected virtual void SetGridSorting(DataGridView grid, string sortColumnInd)
		{
			if (string.IsNullOrEmpty(sortColumnInd))
				return;
			int index = Math.Abs(int.Parse(sortColumnInd));
			grid.Sort(grid.Columns[index], sortColumnInd[0] == '-' ? ListSortDirection.Descending : ListSortDirection.Ascending);
		}

		/// <summary>Stores the grid's column order, widths and sort for the user.</summary>
		protected void SaveGridControlSettings(DataGridView grid, int forUserId, string screenName, string controlName)
		{
			UserListColumnPrefs item = new UserListColumnPrefs();
			item.UserId = forUserId;
			item.ScreenName = screenName;
			item.ControlName = controlName;

			List<string> order = new List<string>();
			List<string> widths = new List<string>();
			foreach (DataGridViewColumn col in grid.Columns)
			{
				order.Add(col.DisplayIndex.ToString());
				widths.Add(col.Width.ToString());
			}
			item.ColumnOrder = string.Join(",", order.ToArray());
			item.ColumnWidths = string.Join(",", widths.ToArray());
			item.SortColumn = GetGridSortColumnIndex(grid);

			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				item.Save(cdb, Session.CurrentUser);
			}
		}

		/// <summary>Applies the user's stored column order, widths and sort to the grid; a grid with none stored keeps its layout.</summary>
		protected void RecallGridControlSettings(DataGridView grid, int forUserId, string screenName, string controlName)
		{
			UserListColumnPrefs item;
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				item = UserListColumnPrefs.Get(cdb, forUserId, screenName, controlName);
			}
			if (item == null)
				return;

			int value;
			string[] values = item.ColumnOrder.Split(',');
			for (int i = 0; i < values.Length && i < grid.Columns.Count; i++)
				if (int.TryParse(values[i], out value))
					grid.Columns[i].DisplayIndex = value;

			values = item.ColumnWidths.Split(',');
			for (int i = 0; i < values.Length && i < grid.Columns.Count; i++)
				if (int.TryParse(values[i], out value))
					grid.Columns[i].Width = value;

			SetGridSorting(grid, item.SortColumn);
		}

		/// <summary>The designer brackets the setting up of a control by these; the controls need nothing done.</summary>
		public virtual void BeginInit() { }

		public virtual void EndInit() { }

		/// <summary>The portal services the host gave the control (null where it gave none).</summary>
		protected INextMDServices GaldaRelServices
		{
			get { return GetService(typeof(INextMDServices)) as INextMDServices; }
		}

		/// <summary>
		/// Sets a text box's MaxLength from the MaxLength attribute of the property it edits; a property without
		/// one leaves the text box as it is.
		/// </summary>
		protected void SetTextBoxMaxLength(TextBox textBox, object dataObject, string propertyName)
		{
			if (dataObject == null)
				return;
			System.Reflection.PropertyInfo property = dataObject.GetType().GetProperty(propertyName);
			if (property == null)
				return;
			object[] attributes = property.GetCustomAttributes(typeof(GalraNo.GaldaRel.Attributes.MaxLengthAttribute), true);
			if (attributes.Length > 0)
				textBox.MaxLength = ((GalraNo.GaldaRel.Attributes.MaxLengthAttribute)attributes[0]).Length;
		}
	}
}
