/*
 * Helper types for an Outlook-style bar: each band is a panel holding a caption button and a
 * content panel, and clicking that button asks the owning OutlookBar to select the band by the
 * index stored with it.
 */
using System;

using System.Windows.Forms;

namespace GalraNo.Core.UI 
{
	#region Band Helper Classes
	class BandPanel : Panel
	{
		public BandPanel(string caption, ContentPanel content, BandTagInfo bti)
		{
			BandButton button = new BandButton(caption, bti);
			this.Controls.Add(button);
			this.Controls.Add(content);
		}
	}

	class BandButton : Button
	{
		BandTagInfo bti;
		public BandButton(string caption, BandTagInfo bti)
		{
			this.Text			= caption;
			this.FlatStyle		= FlatStyle.System;
			this.Visible		= true;
			this.bti			= bti;

			this.Click+=new EventHandler(SelectBand);
		}

		private void SelectBand(object sender, EventArgs e)
		{
			bti.outlookBar.SelectBand(bti.index);
		}
	}

		/// <summary>
		/// Carries the bar and band index to the button, so a click needs no search for its band.
		/// </summary>
		class BandTagInfo
		{
			public OutlookBar	outlookBar;
			public int			index;
			
			public BandTagInfo(OutlookBar ob, int index)
			{
				outlookBar	= ob;
				this.index		= index;
			}
		}
	#endregion
}
