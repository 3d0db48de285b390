using System.Collections.Generic;
using System.Windows.Media;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Spreadsheet;
using Color = System.Windows.Media.Color;

namespace ImageGear.Formats.Office
{
	internal class XOC
	{
		private uint activeSheetIndex;

		private ZPC baseDateCompatibility;

		private List<AWC.YVC<ColorSchemeIndexValues, Color>> colorSchemeMapping;

		private List<Color> customColors;

		private double defaultColumnWidth;

		private double defaultRowHeight;

		private double maximumDigitWidth;

		private List<Sheet> sheetInformationList;

		public uint ActiveSheetIndex
		{
			get
			{
				return activeSheetIndex;
			}
			set
			{
				activeSheetIndex = value;
			}
		}

		public ZPC BaseDateCompatibility
		{
			get
			{
				return baseDateCompatibility;
			}
			set
			{
				baseDateCompatibility = value;
			}
		}

		public List<AWC.YVC<ColorSchemeIndexValues, Color>> ColorSchemeMapping
		{
			get
			{
				return colorSchemeMapping;
			}
			set
			{
				colorSchemeMapping = value;
			}
		}

		public List<Color> CustomColors
		{
			get
			{
				return customColors;
			}
			set
			{
				customColors = value;
			}
		}

		public double DefaultColumnWidth
		{
			get
			{
				return defaultColumnWidth;
			}
			set
			{
				defaultColumnWidth = value;
			}
		}

		public double DefaultRowHeight
		{
			get
			{
				return defaultRowHeight;
			}
			set
			{
				defaultRowHeight = value;
			}
		}

		public double MaximumDigitWidth
		{
			get
			{
				return maximumDigitWidth;
			}
			set
			{
				maximumDigitWidth = value;
			}
		}

		public List<Sheet> SheetInformationList
		{
			get
			{
				return sheetInformationList;
			}
			set
			{
				sheetInformationList = value;
			}
		}

		/// <summary>
		/// Sets row height 20, column width 64 and maximum digit width 7, and clears all three
		/// lists to null, so readers get null until they are assigned again.
		/// </summary>
		public void I()
		{
			ActiveSheetIndex = 0u;
			BaseDateCompatibility = ZPC.B;
			SheetInformationList = null;
			ColorSchemeMapping = null;
			CustomColors = null;
			DefaultRowHeight = 20.0;
			DefaultColumnWidth = 64.0;
			MaximumDigitWidth = 7.0;
		}
	}
}
