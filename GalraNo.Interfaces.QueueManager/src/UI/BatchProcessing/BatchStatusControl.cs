/*
 * Shows a batch's counters and progress in value labels and a progress bar, all hidden until
 * Initialize makes them visible and sets a zeroed state. Each assignment to State rewrites every
 * value label and the bar, and the designer neither shows nor saves that property.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
	public partial class BatchStatusControl :UserControl
	{
		#region Fields

		/// <summary>
		/// Counters last assigned through State; null until Initialize or the setter runs.
		/// </summary>
		private BatchProcessState state;

		#endregion

		#region Constructors

		/// <summary>
		/// Instantiates a <see cref="BatchStatusControl"/> instance
		/// </summary>
		public BatchStatusControl()
		{
			InitializeComponent();
			SetInitialState();
		}

		#endregion

		#region Properties

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public BatchProcessState State
		{
			get
			{
				return state;
			}

			set
			{
				state = value;
				RefreshUI();
			}
		}

		#endregion

		#region Methods

		private void SetInitialState()
		{
			SetVisibilityOfAllControls(false);
		}

		private void SetVisibilityOfAllControls(bool isVisible)
		{
			batchSizeLabel.Visible = isVisible;
			batchSizeValueLabel.Visible = isVisible;

			successesLabel.Visible = isVisible;
			successValueLabel.Visible = isVisible;

			pendingLabel.Visible = isVisible;
			pendingValueLabel.Visible = isVisible;

			failuresLabel.Visible = isVisible;
			failuresValueLabel.Visible = isVisible;

			progressBar.Visible = isVisible;
		}

		public void Initialize()
		{
			SetVisibilityOfAllControls(true);
			// Going through the property rather than the field makes the zero values render.
			State = new BatchProcessState();
		}

		private void RefreshUI()
		{
			batchSizeValueLabel.Text = state.Size.ToString();
			successValueLabel.Text = state.Successes.ToString();
			pendingValueLabel.Text = state.Pending.ToString();
			failuresValueLabel.Text = state.Failures.ToString();

			progressBar.Value = CalculateProgress();
		}

		private int CalculateProgress()
		{
			// An empty batch shows 0% instead of dividing by zero.
			if (state.Size == 0)
			{
				return 0;
			}
			// Done items are successes plus failures; Size 8 with 3 successes and 1 failure gives
			// 4 / 8 = 0.5, returned as 50, with Convert.ToInt32 rounding to nearest.
			double progress = Convert.ToDouble(state.Successes + state.Failures) / Convert.ToDouble(state.Size);
			return Convert.ToInt32(progress * 100.0);
		}

		#endregion
	}
}
