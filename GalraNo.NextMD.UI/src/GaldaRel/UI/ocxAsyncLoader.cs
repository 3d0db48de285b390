/*
 * Runs a data fetch on a thread-pool thread and hands the result back to the control's UI thread.
 * StartPopulate queues FetchDataThread, which raises FetchData with a new FetchDataEventArgs; the
 * handler fills in DataItem. BeginInvoke then raises PopulateControls on the UI thread with that
 * DataItem. The loader is hidden and does nothing in design mode.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using System.Drawing;

namespace GalraNo.GaldaRel.UI
{
	internal delegate void FetchDataEventHandler( object sender, FetchDataEventArgs e );

	/// <summary>
	/// Class used to asynchronously call a specified function and then
	/// populate controls (passed as a parameter) with the results.
	/// 
	/// Add the control first, hook into its events and then call StartPopulate when done
	/// </summary>
	internal sealed class ocxAsyncLoader : ocxUserControlBase
	{
		#region Fields
		private Label m_lblAsyncLoader;
		#endregion

		#region Events

		public event FetchDataEventHandler FetchData;
		public event PopulateControlsEventHandler PopulateControls;

		#endregion

		#region Constructors
		public ocxAsyncLoader()
		{
			BackColor = Color.Fuchsia;
			Visible = false;
		}
		#endregion

		#region Methods
		public void StartPopulate()
		{
			if ( DesignMode )
				return;

			// BeginInvoke later needs this control's window handle to exist, so call this only
			// once the control has been created.
			ThreadPool.QueueUserWorkItem( FetchDataThread );
		}

		private void FetchDataThread( object state )
		{
			// don't ever call this in the designer
			if ( DesignMode )
				return;

			if ( FetchData != null )
			{
				FetchDataEventArgs args = new FetchDataEventArgs();

				// FetchData runs synchronously on the pool thread, so its handlers must not touch
				// controls; DataItem stays null if no handler sets it.
				FetchData( this, args );

				// PopulateControls is raised only when FetchData had a handler.
				if ( PopulateControls != null )
					this.BeginInvoke( PopulateControls, this, new PopulateControlsEventArgs( args.DataItem ) );
			}
		}

		private void InitializeComponent()
		{
			this.m_lblAsyncLoader = new Label();
			this.SuspendLayout();
			// 
			// m_lblAsyncLoader
			// 
			this.m_lblAsyncLoader.AutoSize = false;
			this.m_lblAsyncLoader.Dock = DockStyle.Fill;
			this.m_lblAsyncLoader.Font = new Font( "Arial Black", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ( ( byte )( 0 ) ) );
			this.m_lblAsyncLoader.Location = new Point( 0, 0 );
			this.m_lblAsyncLoader.Name = "m_lblAsyncLoader";
			this.m_lblAsyncLoader.TabIndex = 0;
			this.m_lblAsyncLoader.Text = "AsyncLoader";
			// 
			// ocxAsyncLoader
			// 
			this.BackColor = Color.Fuchsia;
			this.Controls.Add( this.m_lblAsyncLoader );
			this.Name = "ocxAsyncLoader";
			this.Size = new Size( 117, 22 );
			this.ResumeLayout( false );
			this.PerformLayout();
		}

		#endregion
	}

	public sealed class FetchDataEventArgs : EventArgs
	{
		#region Fields
		private object m_DataItem;

		#endregion

		#region Properties
		public object DataItem
		{
			get { return m_DataItem; }
			set { m_DataItem = value; }
		}
		#endregion
	}

	public sealed class PopulateControlsEventArgs : EventArgs
	{
		#region Fields
		private object m_DataItem;

		#endregion

		#region Constructors
		public PopulateControlsEventArgs( object DataItem )
		{
			m_DataItem = DataItem;
		}
		#endregion

		#region Properties
		public object DataItem
		{
			get { return m_DataItem; }
		}
		#endregion
	}
}
