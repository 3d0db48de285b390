using System;
using System.Windows.Forms;
using ImageGear.ART;
using ImageGear.Windows.Forms;
using ImageGear.Formats;
using ImageGear.Formats.Vector;
using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Summary description for ImGearARTPropertyDialog.
	/// </summary>
	public partial class ImGearARTPropertyDialog : Form
	{
        /// <summary>
        /// The array of measurement units
        /// </summary>
        private Object[] m_MeasurementUnits = new Object[]
        {
            ImGearARTMeasurementUnit.Pixel, ImGearARTMeasurementUnit.Inch, ImGearARTMeasurementUnit.Yard, 
            ImGearARTMeasurementUnit.Foot, ImGearARTMeasurementUnit.Mile, ImGearARTMeasurementUnit.Micrometer,
            ImGearARTMeasurementUnit.Millimeter, ImGearARTMeasurementUnit.Centimeter, ImGearARTMeasurementUnit.Decimeter,
            ImGearARTMeasurementUnit.Meter, ImGearARTMeasurementUnit.Dekameter, ImGearARTMeasurementUnit.Kilometer,
            ImGearARTMeasurementUnit.Twip
        };

        /// <summary>
        /// Contains generic Dictionary
        /// </summary>
        private System.Collections.Generic.Dictionary<string, ImGearARTMeasurementUnit> m_measurementUnitsAbbreviations = 
            new System.Collections.Generic.Dictionary<string,ImGearARTMeasurementUnit>();

        /// <summary>
        /// The constructor of the class <see cref="ImGearARTPropertyDialog"/>.
        /// </summary>
        /// <param name="pageView">
        /// A <see cref="ImGearPageView"/>.
        /// </param>
        /// <param name="mark">
        /// A <see cref="ImGearARTMark"/>.
        /// </param>
        public ImGearARTPropertyDialog(ImGearPageView pageView, ImGearARTMark mark)
        {
            InitializeComponent();

            // Both fields are set before InitPrivateMembers runs and before the mark's unit is
            // read below.
            this.m_PageView = pageView;
            this.m_Mark     = mark;
            this.InitPrivateMembers();

            // The list shows units in the array's order, from pixels to twips.
            this.comboStatMeasurementUnit.Items.AddRange(m_MeasurementUnits);
            // Only works after the units are added, because a value not in Items is not selected.
            // Boxed enum values match by value. A null mark throws here.
            this.comboStatMeasurementUnit.SelectedItem = this.m_Mark.Statistics.Unit;
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Managed components are released only on an explicit Dispose, not during
			// finalization.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
	}
}
