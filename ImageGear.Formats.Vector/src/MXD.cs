/*
 * Maps a requested font name to a YND built from a FontFamily, its weight, style and the J value
 * of the caller's defaults. Names sharing one of four prefixes resolve to the one shared family
 * created in the constructor. An exact match within a prefix group forces bold, italic or both;
 * any other name in the group keeps the default weight and style. Three exact names get a freshly
 * created family of their own. Null, empty and unmatched names return null, so callers must handle
 * a missing font.
 */
using System;

namespace A {
	internal sealed class MXD : LXD
	{
		private System.Windows.Media.FontFamily baseFamily;

//Constructors
		public	  MXD()
		{
			// Created once per instance; every YND returned from the four prefix groups points at
			// this same FontFamily object.
			baseFamily = new System.Windows.Media.FontFamily(JZD.B(3275));
		}

//Public methods
		/// <summary>
		/// Return font that corresponds to the given name.
		/// </summary>
		/// <param name="fontName">Name of the font</param>
		/// <param name="defaults">Any defaults about this font</param>
		/// <param name="renderParams">Any additional parameters that go with rendering</param>
		/// <returns>A newly allocated font</returns>
		public override YND B(string fontName, YND defaults, CRD renderParams)
		{
			// Every non-null return below reads defaults.H, defaults.I and defaults.J, so defaults
			// must be non-null whenever a name matches.
			if ((fontName == null) || (fontName.Length == 0))
				return null;

			// The groups are tested in order, so a name that fits this prefix never reaches the
			// later groups. Names of five characters or fewer skip this group even when they carry
			// the prefix.
			if (fontName.StartsWith(JZD.B(3275), StringComparison.OrdinalIgnoreCase) && fontName.Length > 5)
			{
				if (string.Equals(fontName, JZD.B(34284), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34299), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34324), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, System.Windows.FontStyles.Italic, defaults.J);
				if (string.Equals(fontName, JZD.B(34353), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, System.Windows.FontStyles.Italic, defaults.J);
				// This exact name yields null even though it carries the group prefix, unlike the
				// catch-all below.
				if (string.Equals(fontName, JZD.B(3507), StringComparison.OrdinalIgnoreCase))
					return null;
				// Any other name with this prefix falls back to the shared family with the default
				// weight and style.
				return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
			}
			else if (fontName.StartsWith(JZD.B(29696), StringComparison.OrdinalIgnoreCase))
			{
				// Unlike the other groups, here the bare prefix itself is a full match and keeps
				// the default weight and style.
				if (string.Equals(fontName, JZD.B(29696), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34390), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34419), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, System.Windows.FontStyles.Italic, defaults.J);
				if (string.Equals(fontName, JZD.B(34454), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, System.Windows.FontStyles.Italic, defaults.J);
				return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
			}
			else if (fontName.StartsWith(JZD.B(34497), StringComparison.OrdinalIgnoreCase))
			{
				if (string.Equals(fontName, JZD.B(34528), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34563), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34608), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, System.Windows.FontStyles.Italic, defaults.J);
				// The bold-italic check and its return sit on one line.
				if (string.Equals(fontName, JZD.B(34657), StringComparison.OrdinalIgnoreCase))					return new YND (baseFamily, System.Windows.FontWeights.Bold, System.Windows.FontStyles.Italic, defaults.J);
				return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
			}
			else if (fontName.StartsWith(JZD.B(34714), StringComparison.OrdinalIgnoreCase))
			{
				if (string.Equals(fontName, JZD.B(34739), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34768), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, defaults.I, defaults.J);
				if (string.Equals(fontName, JZD.B(34807), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, defaults.H, System.Windows.FontStyles.Italic, defaults.J);
				if (string.Equals(fontName, JZD.B(34850), StringComparison.OrdinalIgnoreCase))
					return new YND (baseFamily, System.Windows.FontWeights.Bold, System.Windows.FontStyles.Italic, defaults.J);
				return new YND (baseFamily, defaults.H, defaults.I, defaults.J);
			}
			else if (fontName.Equals(JZD.B(34901), StringComparison.OrdinalIgnoreCase))
				return new YND(new System.Windows.Media.FontFamily (JZD.B(3584)), defaults.H, defaults.I, defaults.J);
			else if (fontName.Equals(JZD.B(34920), StringComparison.OrdinalIgnoreCase))
				return new YND(new System.Windows.Media.FontFamily (JZD.B(34941)), defaults.H, defaults.I, defaults.J);
			else if (fontName.Equals(JZD.B(34962), StringComparison.OrdinalIgnoreCase))
				return new YND(new System.Windows.Media.FontFamily (JZD.B(34941)), defaults.H, defaults.I, defaults.J);

			// Reached by any name that fits no prefix group and none of the three exact names.
			return null;
		}
	}
}
