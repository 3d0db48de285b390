/*
 * Shows the transaction statistics held in the shared Globals.Stats object in a read-only grid,
 * with a Reset button below it. PopulateControlWithData binds the grid to that object and builds
 * the column layout once. OnGaldaRelStatisticUpdate adds each completed remoting transaction to
 * the same object and repaints the grid. Reset clears the statistics and asks the parent frmMain
 * to refresh its labels. Moving the current cell raises OnSelectedItemChange with the description
 * of the selected row. Most methods pass exceptions to ExceptionHandler.HandleException instead of
 * letting them propagate.
 */
using System;
using System.Drawing;
using System.Collections.Generic; 
using System.Collections;
using System.ComponentModel; 
using System.Data;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Remoting;

namespace GalraNo.GaldaRel.UI
{
	public class ocxStatistics : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Backing delegate for OnSelectedItemChange. It stays null until a handler subscribes, so
		/// it is checked before it is invoked.
		/// </summary>
		private evtOnChangeStatusText OnChangeStatusText; 
		
		#region Cosmetic
			private System.Windows.Forms.Panel panel1;
			private System.Windows.Forms.Button btnClear;
			private System.Windows.Forms.DataGrid gridStatistics;
			/// <summary>
			/// Required designer variable.
			/// </summary> 
			private System.ComponentModel.IContainer components;
		#endregion


		/// <summary>
		/// The explicit add and remove accessors store handlers in the private field, so
		/// gridStatistics_CurrentCellChanged can invoke them directly.
		/// </summary>
		public event evtOnChangeStatusText OnSelectedItemChange 
		{ 
			add	 {OnChangeStatusText += value;	} 
			remove{OnChangeStatusText -= value;	} 
		}

		public ocxStatistics()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		#region Cosmetic 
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
				this.panel1 = new System.Windows.Forms.Panel();
				this.btnClear = new System.Windows.Forms.Button();
				this.gridStatistics = new System.Windows.Forms.DataGrid();
				this.panel1.SuspendLayout();
				((System.ComponentModel.ISupportInitialize)(this.gridStatistics)).BeginInit();
				this.SuspendLayout();
				// 
				// panel1
				// 
				this.panel1.Controls.Add(this.btnClear);
				this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
				this.panel1.Location = new System.Drawing.Point(0, 388);
				this.panel1.Name = "panel1";
				this.panel1.Size = new System.Drawing.Size(634, 38);
				this.panel1.TabIndex = 2;
				// 
				// btnClear
				// 
				this.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.System;
				this.btnClear.Location = new System.Drawing.Point(8, 6);
				this.btnClear.Name = "btnClear";
				this.btnClear.Size = new System.Drawing.Size(88, 26);
				this.btnClear.TabIndex = 0;
				this.btnClear.Text = "button1";
				this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
				// 
				// gridStatistics
				// 
				this.gridStatistics.AlternatingBackColor = System.Drawing.Color.WhiteSmoke;
				this.gridStatistics.BackColor = System.Drawing.Color.Gainsboro;
				this.gridStatistics.BackgroundColor = System.Drawing.SystemColors.AppWorkspace;
				this.gridStatistics.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
				this.gridStatistics.CaptionBackColor = System.Drawing.Color.DarkKhaki;
				this.gridStatistics.CaptionFont = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
				this.gridStatistics.CaptionForeColor = System.Drawing.Color.Black;
				this.gridStatistics.CaptionVisible = false;
				this.gridStatistics.DataMember = "";
				this.gridStatistics.Dock = System.Windows.Forms.DockStyle.Fill;
				this.gridStatistics.FlatMode = true;
				this.gridStatistics.Font = new System.Drawing.Font("Times New Roman", 9F);
				this.gridStatistics.ForeColor = System.Drawing.Color.Black;
				this.gridStatistics.GridLineColor = System.Drawing.Color.Silver;
				this.gridStatistics.HeaderBackColor = System.Drawing.SystemColors.ControlDarkDark;
				this.gridStatistics.HeaderFont = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Bold);
				this.gridStatistics.HeaderForeColor = System.Drawing.Color.White;
				this.gridStatistics.LinkColor = System.Drawing.Color.DarkSlateBlue;
				this.gridStatistics.Location = new System.Drawing.Point(0, 0);
				this.gridStatistics.Name = "gridStatistics";
				this.gridStatistics.ParentRowsBackColor = System.Drawing.Color.LightGray;
				this.gridStatistics.ParentRowsForeColor = System.Drawing.Color.Black;
				this.gridStatistics.ReadOnly = true;
				this.gridStatistics.RowHeadersVisible = false;
				this.gridStatistics.SelectionBackColor = System.Drawing.Color.Firebrick;
				this.gridStatistics.SelectionForeColor = System.Drawing.Color.White;
				this.gridStatistics.Size = new System.Drawing.Size(634, 388);
				this.gridStatistics.TabIndex = 3;
				this.gridStatistics.CurrentCellChanged += new System.EventHandler(this.gridStatistics_CurrentCellChanged);
				// 
				// ocxStatistics
				// 
				this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(192)), ((System.Byte)(255)));
				this.Controls.Add(this.gridStatistics);
				this.Controls.Add(this.panel1);
				this.Name = "ocxStatistics";
				this.Size = new System.Drawing.Size(634, 426);
				this.Load += new System.EventHandler(this.ocxStatistics_Load);
				this.panel1.ResumeLayout(false);
				((System.ComponentModel.ISupportInitialize)(this.gridStatistics)).EndInit();
				this.ResumeLayout(false);

			}
            #endregion

		#endregion
		private void ocxStatistics_Load(object sender, System.EventArgs e)
		{
			// Replaces the designer's placeholder caption "button1" once the control loads.
			SetFormLabels();
		}

		/// <summary>
		/// Callers must run this before the grid shows anything. Later calls rebind the grid, but
		/// the column layout is kept because FormatGridColumns runs only once.
		/// </summary>
		public void PopulateControlWithData()
		{
			try
			{
				gridStatistics.DataSource = Globals.Stats;
				this.FormatGridColumns();
				gridStatistics.Refresh();
			}
			catch (Exception e){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);}
		}

		private void btnClear_Click(object sender, System.EventArgs e)
		{
			// Clears the shared statistics. The grid shows the change because it is bound to the
			// same object.
			Globals.Stats.ResetStatistics();
			// The direct parent is expected to be frmMain, so that its labels match the cleared
			// statistics.
			frmMain Main = this.Parent as frmMain;
			Main.SetFormLabels();
		}

		private void SetFormLabels()
		{
			btnClear.Text = "&Reset";
		}

		public void OnGaldaRelStatisticUpdate(object sender, RemotingMessageTransactionComplete e)
		{
			try
			{
				// Records one transaction's type, outcome, processing time and message. Refresh
				// then repaints the grid with the new totals.
				Globals.Stats.UpdateStatistic(e.TransactionType, e.WasSucessful, e.ProcessingTime, e.Message);
				gridStatistics.Refresh();
			}
			catch (Exception ex){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);}
		}

		private long FormatGridColumns()
		{
			try
			{
				// The grid's Tag works as a once-only flag. The first call sets it to "SET" and
				// builds the style. Every later call returns at once. The method returns 0 on
				// every path.
				if (gridStatistics.Tag != null)// Use tag to prevent re-adding all columns after a refresh. 
					return 0;
				else
					gridStatistics.Tag = "SET";

				DataGridTableStyle ts = new DataGridTableStyle(); 
	
				// This matches a plain ArrayList source by its type name. AutosizeColumns later
				// overwrites it with the result of GetMappingName.
				ts.MappingName = "ArrayList";
				// Copies the grid's own colours and header settings into the table style, so
				// adding the style keeps the designer look.
				ts.BackColor = gridStatistics.BackColor;
				ts.AlternatingBackColor = gridStatistics.AlternatingBackColor;
				ts.ColumnHeadersVisible = gridStatistics.ColumnHeadersVisible;	
				ts.ForeColor = gridStatistics.ForeColor;
				ts.GridLineColor = gridStatistics.GridLineColor;
				ts.GridLineStyle = gridStatistics.GridLineStyle;
				ts.HeaderBackColor = gridStatistics.HeaderBackColor;
				ts.HeaderFont = gridStatistics.HeaderFont;
				ts.HeaderForeColor = gridStatistics.HeaderForeColor;
				ts.RowHeadersVisible = gridStatistics.RowHeadersVisible;
				ts.RowHeaderWidth = gridStatistics.RowHeaderWidth;
				ts.SelectionBackColor = gridStatistics.SelectionBackColor;
				ts.SelectionForeColor = gridStatistics.SelectionForeColor;
			
				// The columns appear in the order they are added here.
				DGColumn dgName = new DGColumn("Message Type","Name");
				ts.GridColumnStyles.Add(dgName);

				DGColumn dgCount = new DGColumn("Total Transactions", "Count");
				ts.GridColumnStyles.Add(dgCount);
			
				DGColumn dgCountSucessful = new DGColumn("Total Successful", "CountSucessful");
				ts.GridColumnStyles.Add(dgCountSucessful);
			
				DGColumn dgCountFailed = new DGColumn("Total Failed", "CountFailed");
				ts.GridColumnStyles.Add(dgCountFailed);
			
				DGColumn dgAverage = new DGColumn("Avg. Transaction Time", "AverageTransTime");
				ts.GridColumnStyles.Add(dgAverage);

				DGColumn dgTransTime = new DGColumn("Last Transaction Occured", "LastTransTime");
				ts.GridColumnStyles.Add(dgTransTime);

				// Clearing first leaves exactly one style, which AutosizeColumns reads as
				// TableStyles[0].
				this.gridStatistics.TableStyles.Clear();
				this.gridStatistics.TableStyles.Add(ts);
				this.AutosizeColumns(gridStatistics);
			}
			catch (Exception e){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);}
			return 0;
		}

		/// <summary>
		/// For each property of the first item, finds the widest text among its display name and
		/// every item's converted value. The matching column's header text is then compared as
		/// well, and the column width is that maximum plus 15. For example, values measuring 40 and
		/// 72 with a header measuring 110 give a width of 125. Properties that have no matching
		/// column are measured but left unused.
		/// </summary>
		public void AutosizeColumns(DataGrid grid)
		{
			#region Autosize Columns
			try
			{
				System.Collections.IList myList = null;
				// Only IList or IListSource sources are handled. Any other source leaves the grid
				// unchanged.
				if( grid.DataSource is IList )
					myList = (IList)grid.DataSource;
				else if( grid.DataSource is IListSource )
					myList = ((IListSource)grid.DataSource).GetList();
				if( myList == null ) return;
				if( grid.TableStyles.Count > 0 )
					grid.TableStyles[0].MappingName = GetMappingName(myList);
				// For an empty list, only the mapping name is updated, because the property
				// descriptors come from item 0.
				if( myList.Count <= 0 ) return;

				PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(myList[0]);
				DataGridTableStyle tableStyle = grid.TableStyles[0];
				tableStyle.MappingName = GetMappingName(myList); 
				// The using block disposes the Graphics object even if measuring throws.
				using( Graphics g = this.CreateGraphics() )
				{
					for ( int i = 0; i < properties.Count; i++ )
					{
						// Initial column width is based on the width of the column caption	  

						SizeF size = g.MeasureString( properties[i].DisplayName, this.Font  );

						foreach(object item in myList)
						{
							object o        = properties[i].GetValue( item );
							string value    = properties[i].Converter.ConvertToString( o );
							SizeF thisSize = g.MeasureString( value, this.Font  );
							if( thisSize.Width > size.Width )
								size = thisSize;
						}

						foreach(DataGridColumnStyle columnStyle in grid.TableStyles[0].GridColumnStyles )
						{
							if( properties[i].Name == columnStyle.MappingName )
							{
								SizeF headerSize = g.MeasureString( columnStyle.HeaderText, this.Font );
								if( headerSize.Width > size.Width ) size = headerSize;
								columnStyle.Width = (int)(size.Width + 15);
								break;
							}
						}
					}
				}//using 
			}
			catch (Exception e){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);}
			#endregion
		}

		/// <summary>
		/// Returns the ITypedList list name if there is one, otherwise the list's runtime type
		/// name, such as "ArrayList". If an exception occurs, it returns an empty string.
		/// </summary>
		protected string GetMappingName(IList list)
		{
			string retVal = string.Empty;
			try
			{
				if( list is ITypedList )
					retVal = ((ITypedList) list).GetListName( null );
				else
					retVal = list.GetType().Name;
			}
			catch (Exception e){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);}
			return retVal;
		}

		/// <summary>
		/// Builds a new text column for each DataTable column. Each width is the widest of the
		/// caption and the cell strings, plus 5. A source that is not a DataTable makes the cast
		/// throw, and the exception is handled. The finally block still disposes g.
		/// </summary>
		protected void SizeColumns(DataGrid grid)
		{
			Graphics g = this.CreateGraphics();
			try 
			{
				DataTable dataTable = (DataTable)grid.DataSource;
				DataGridTableStyle tableStyle = new DataGridTableStyle( );
				tableStyle.MappingName = dataTable.TableName;
				foreach( DataColumn dataColumn in dataTable.Columns )
				{
					int newWidth = 0;
	
					// Initial column width is based on the width of the column caption
					SizeF size = g.MeasureString( dataColumn.ColumnName, grid.Font );
					// Because newWidth starts at 0, this sets it to the caption width, truncated
					// to an int.
					if( size.Width > newWidth ) newWidth = (int)size.Width;

					// Get the maximum cell width
					foreach(DataRow row in dataTable.Rows)
					{
						size = g.MeasureString(row[dataColumn.ColumnName].ToString(), grid.Font);
						if( size.Width > newWidth ) newWidth = (int)size.Width;
					}

					DataGridColumnStyle dataGridColumn = new DataGridTextBoxColumn( );
					dataGridColumn.MappingName = dataColumn.ColumnName;
					dataGridColumn.HeaderText  = dataColumn.ColumnName;
					dataGridColumn.Width       = newWidth + 5;
					tableStyle.GridColumnStyles.Add( dataGridColumn );
				}
				grid.TableStyles.Add( tableStyle );
			}
			catch (Exception e){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);}

			finally {g.Dispose();}
		}

		private void gridStatistics_CurrentCellChanged(object sender, System.EventArgs e)
		{
			try
			{
				if (OnChangeStatusText!=null)
				{
					// CurrentRowIndex is used as an index into Globals.Stats. If that item is not
					// a TransactionStatistic, the resulting null access is caught and handled.
					OnChangeStatusText((Globals.Stats[this.gridStatistics.CurrentRowIndex] as TransactionStatistic).Description);		
				}
			}
			catch (Exception ex){GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);}
		
		}
	}
}
