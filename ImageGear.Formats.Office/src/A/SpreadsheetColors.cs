/*
 * Turns spreadsheet and drawing colour definitions into WPF colours and brushes, and adds brushes
 * to a style as setters. The ColorType overload of ToColor resolves a colour by trying four
 * sources in priority order and then applies the tint. AddColorSetter and AddFillSetter both call
 * that overload and add a setter only when a colour was resolved. The hex-based overloads adjust
 * an explicit colour by darkening or lightening it in HSL space. GetSystemColor and
 * GetIndexedColor map enumerated or palette values onto fixed colours.
 */
namespace A {
	using System;
	using System.Diagnostics.CodeAnalysis;
	using System.Windows;
	using System.Windows.Media;
	using DocumentFormat.OpenXml;
	using Spreadsheet = DocumentFormat.OpenXml.Spreadsheet;
	using Drawing = DocumentFormat.OpenXml.Drawing;

	internal static class SpreadsheetColors {
		#region stylesheet methods

		/// <summary>
		/// Returns null and adds nothing when the colour is null or cannot be resolved. Otherwise
		/// it adds one setter and returns the same brush, so the caller can reuse it.
		/// </summary>
		[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
		static public Brush AddColorSetter(Spreadsheet.Color color, AXC style, ZWC environment) {
			bool found = false;

			Brush brush = null;
			Color value = new Color();
			if (color != null) {
				value = ToColor(color, environment, out found);				
			}
			if (found) {
				brush = new SolidColorBrush(value);
				style.Setters.Add(INC.G(MMC.N, brush));
			}
			return brush;
		}

		/// <summary>
		/// The fill itself must not be null, because its PatternFill is read without a check. A
		/// missing PatternFill returns without adding anything.
		/// </summary>
		static public void AddFillSetter<T>(Spreadsheet.Fill fill, AXC style, ZWC environment) where T : MMC {
			Spreadsheet.PatternFill pattern = fill.PatternFill;
			if (pattern == null)
			    return;

			bool hasBackground;

			Color background = new Color();
			// Both colours are resolved before the pattern type is checked. ToColor reports not
			// found for a null colour, so a missing background or foreground just leaves its flag
			// false.
			background = ToColor(pattern.BackgroundColor, environment, out hasBackground);

			bool hasForeground;

			Color foreground = new Color();
			foreground = ToColor(pattern.ForegroundColor, environment, out hasForeground);

			if (pattern.PatternType != null) {
				if (pattern.PatternType.HasValue) {
					System.Windows.Media.Brush brush = null;

					// Only two cases produce a brush. None uses the background colour and Solid
					// uses the foreground colour, and each needs its colour to have resolved.
					// Every other pattern type leaves the brush null, so no setter is added.
					switch (pattern.PatternType.Value) {
						case Spreadsheet.PatternValues.None:
							if (hasBackground) { brush = new SolidColorBrush(background); }
							break;
						case Spreadsheet.PatternValues.Solid:
							if (hasForeground) { brush = new SolidColorBrush(foreground); }
							break;
						case Spreadsheet.PatternValues.MediumGray:
							break;
						case Spreadsheet.PatternValues.DarkGray:
							break;
						case Spreadsheet.PatternValues.LightGray:
							break;
						case Spreadsheet.PatternValues.DarkHorizontal:
							break;
						case Spreadsheet.PatternValues.DarkVertical:
							break;
						case Spreadsheet.PatternValues.DarkDown:
							break;
						case Spreadsheet.PatternValues.DarkUp:
							break;
						case Spreadsheet.PatternValues.DarkGrid:
							break;
						case Spreadsheet.PatternValues.DarkTrellis:
							break;
						case Spreadsheet.PatternValues.LightHorizontal:
							break;
						case Spreadsheet.PatternValues.LightVertical:
							break;
						case Spreadsheet.PatternValues.LightDown:
							break;
						case Spreadsheet.PatternValues.LightUp:
							break;
						case Spreadsheet.PatternValues.LightGrid:
							break;
						case Spreadsheet.PatternValues.LightTrellis:
							break;
						case Spreadsheet.PatternValues.Gray125:
							break;
						case Spreadsheet.PatternValues.Gray0625:
							break;
					}

					if (brush != null) {
						// The setter is added for the type argument T, so the same fill logic can
						// style different target element types.
						style.Setters.Add(INC.G<T>(ITC.JB, brush));
					}
				}
			}
		}

		#endregion

		/// <summary>
		/// Converts a specific color value to an alpha corrected color.
		/// </summary>
		/// <param name="color">The color to be modified.</param>
		/// <param name="transparency">The transparency value.</param>
		/// <param name="alpha">The alpha channel value.</param>
		/// <returns>The modified color.</returns>
		public static Color ToColor(HexBinaryValue color, StringValue transparency, StringValue alpha) {
			// Transparency is parsed as a hexadecimal byte and scales HSL lightness down. For
			// example, "80" gives 128/255, about 0.502, so a lightness of 200 becomes about 100.
			// "FF" leaves the colour unchanged.
			Color result = PXC.H(color.Value);
			if (transparency != null) {
				if (transparency.HasValue) {
					double factor = Convert.ToUInt32(transparency.Value, 16) / 255d;

					PQC.HSLColor components = PQC.ColorToHSL(result);
					components.L = components.L * factor;
					result = PQC.HSLToColor(components);
				}
			}

			if (alpha != null) {
				if (alpha.HasValue) {
					// Alpha is also parsed as hexadecimal. It is applied after transparency, so
					// both adjustments can compound on the same colour.
					double factor = Convert.ToUInt32(alpha.Value, 16) / 255d;

					PQC.HSLColor components = PQC.ColorToHSL(result);
					components.ChangeFormat(false);
					// This blends lightness toward 1, on the scale chosen by ChangeFormat(false).
					// A factor of 1 keeps the lightness, and a factor of 0 sets it to 1.
					// ChangeFormat(true) restores the scale before the colour is rebuilt.
					components.L = components.L * factor + (1 - factor);
					components.ChangeFormat(true);
					result = PQC.HSLToColor(components);
				}
			}

			return result;
		}

		/// <summary>
		/// Converts a specific color value to an alpha corrected color.
		/// </summary>
		/// <param name="color">The color to be modified.</param>
		/// <param name="alpha">The alpha channel value.</param>
		/// <returns>The modified color.</returns>
		public static Color ToColor(HexBinaryValue color, DoubleValue alpha) {
			Color result = PXC.H(color.Value);
			if (alpha != null) {
				if (alpha.HasValue) {
					// Here alpha is a plain number divided by 255, not a hexadecimal string. Apart
					// from that, the lightening step is the same as in the overload above.
					double factor = ((DocumentFormat.OpenXml.DoubleValue)alpha).Value / 255d;

					PQC.HSLColor components = PQC.ColorToHSL(result);
					components.ChangeFormat(false);
					components.L = components.L * factor + (1 - factor);
					components.ChangeFormat(true);
					result = PQC.HSLToColor(components);
				}
			}

			return result;
		}
		
	    /// <summary>
        /// Converts a spreadsheet color definition to a color, applying its tint.
        /// </summary>
        /// <param name="color">The color to be converted.</param>
        /// <param name="environment">The drawing environment.</param>
        /// <param name="found">Operation is successful.</param>
        /// <returns>The converted color.</returns>
        public static Color ToColor(
            Spreadsheet.ColorType color,
            ZWC environment,
            out bool found) {
            // Sources are tried in this order: theme, then RGB, then indexed palette, then
            // automatic. The first one that succeeds sets found, and the later checks are skipped.
            // A null colour returns the default colour with found false.
            found = false;
            Color result = new Color();
            if (color != null) {

                if (color.Theme != null) {
                    if (color.Theme.HasValue) {
                        // Theme colours are resolved by the environment, which is why every caller
                        // has to pass one.
                        result = environment.Z(color.Theme.Value);
                        found = true;
                    }
                }

                if (!found) {
                    if (color.Rgb != null) {
                        if (color.Rgb.HasValue) {
                            result = PXC.H(color.Rgb.Value);
                            found = true;
                        }
                    }
                }

                if (!found) {
                    if (color.Indexed != null) {
                        if (color.Indexed.HasValue) {
                            if (environment.Settings.CustomColors != null) {
                                if (environment.Settings.CustomColors.Count > 0) {
                                    // An index is looked up in the custom list only when it is
                                    // below 64 and within the list. Otherwise, and whenever there
                                    // is no custom list, GetIndexedColor is used. For example,
                                    // index 70 with 80 custom colours still goes to the built-in
                                    // table.
                                    if (color.Indexed.Value < 64 && color.Indexed.Value < environment.Settings.CustomColors.Count) {
                                        // An index below 64 that lies within the custom list is
                                        // used directly against it; others use the built-in table.
                                        result = environment.Settings.CustomColors[(int)color.Indexed.Value];
                                    }
                                    else {
                                        result = GetIndexedColor(color.Indexed.Value);
                                    }
                                }
                                else {
                                    result = GetIndexedColor(color.Indexed.Value);
                                }
                            } else {
                                result = GetIndexedColor(color.Indexed.Value);
                            }
                            // An indexed value always counts as found, because GetIndexedColor
                            // returns a colour for any index.
                            found = true;
                        }
                    }
                }

                if (!found) {
                    if (color.Auto != null) {
                        if (color.Auto.HasValue) {
                            if (color.Auto.Value) {
                                // Only Auto set to true resolves a colour, and it maps to the
                                // desktop background system colour. Auto set to false, or absent,
                                // leaves found false.
                                result = GetSystemColor(Drawing.SystemColorValues.Background, out found);
                            }
                        }
                    }
                }

                // Tint applies only to a colour that was resolved, and a tint of 0 skips the HSL
                // round trip altogether.
                if (found) {
                    if (color.Tint != null) {
                        if (color.Tint.HasValue) {
                            double tint = color.Tint.Value;
                            if (tint != 0) {
                                PQC.HSLColor components = PQC.ColorToHSL(result);
                                if (tint < 0) {
                                    // A negative tint darkens proportionally. A tint of -0.25
                                    // turns a lightness of 200 into 150, and a tint of -1 gives
                                    // black lightness.
                                    components.L = components.L * (1 + tint);
                                }
                                else {
                                    if (tint > 0) {
                                        // A positive tint blends toward 255 and reduces to L*(1-t)
                                        // + 255*t. A tint of 0.4 turns a lightness of 100 into 60
                                        // + 102 = 162, and a tint of 1 gives 255.
                                        components.L = components.L * (1 - tint) + (255 - 255 * (1 - tint));
                                    }
                                }
                                result = PQC.HSLToColor(components);
                            }
                        }
                    }
                }
            }

            return result;
        }

		/// <summary>
		/// Converts system colors to equivalent Drawing Colors.
		/// </summary>
		/// <param name="systemColor">The system color.</param>
		/// <param name="found">Operation is successful.</param>
		/// <returns>The specified system color.</returns>
		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
		public static Color GetSystemColor(
            Drawing.SystemColorValues systemColor,
		    out bool found) {

			// found starts as true and only the default branch clears it, so every listed value is
			// reported as resolved.
			found = true;
			switch (systemColor) {
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ActiveBorder:			return SystemColors.ActiveBorderColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ActiveCaption:		return SystemColors.ActiveCaptionColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ApplicationWorkspace:	return SystemColors.AppWorkspaceColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.Background:			return SystemColors.DesktopColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ButtonFace:			return SystemColors.ControlColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ButtonHighlight:		return SystemColors.ControlLightColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ButtonShadow:			return SystemColors.ControlDarkColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ButtonText:			return SystemColors.ControlTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.CaptionText:			return SystemColors.ActiveCaptionTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.GradientActiveCaption:	return SystemColors.GradientActiveCaptionColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.GradientInactiveCaption:	return SystemColors.GradientInactiveCaptionColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.GrayText:					return SystemColors.GrayTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.Highlight:				return SystemColors.HighlightColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.HighlightText:			return SystemColors.HighlightTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.HotLight:					return SystemColors.HotTrackColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.InactiveBorder:			return SystemColors.InactiveBorderColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.InactiveCaption:			return SystemColors.InactiveCaptionColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.InactiveCaptionText:		return SystemColors.InactiveCaptionTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.InfoBack:					return SystemColors.InfoColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.InfoText:					return SystemColors.InfoTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.Menu:						return SystemColors.MenuColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.MenuBar:					return SystemColors.MenuBarColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.MenuHighlight:			return SystemColors.MenuHighlightColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.MenuText:					return SystemColors.MenuTextColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ScrollBar:				return SystemColors.ScrollBarColor;
				// The three-D shadow and light entries reuse the same control colours as the
				// button shadow and highlight entries above.
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ThreeDDarkShadow:			return SystemColors.ControlDarkColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.ThreeDLight:				return SystemColors.ControlLightColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.Window:					return SystemColors.WindowColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.WindowFrame:				return SystemColors.WindowFrameColor;
				case DocumentFormat.OpenXml.Drawing.SystemColorValues.WindowText:				return SystemColors.WindowTextColor;
				// Any value not listed returns the default colour with found false, which callers
				// check before using the result.
				default:
					found = false;
					return new Color();
			}
		}

		/// <summary>
		/// Return the defined color from a palette index.
		/// </summary>
		/// <param name="index">The palette index to return the value for.</param>
		/// <returns>The defined color from a palette index.</returns>
		public static Color GetIndexedColor(uint index) {
			// Each palette entry is a hexadecimal colour string parsed by PXC.H. Indices 8 to 15
			// repeat the keys used for 0 to 7, and some later entries repeat earlier keys.
			switch (index) {
				case 0:  return PXC.H(JZC.B(5785));
				case 1:  return PXC.H(JZC.B(5802));
				case 2:  return PXC.H(JZC.B(5819));
				case 3:  return PXC.H(JZC.B(5836));
				case 4:  return PXC.H(JZC.B(5853));
				case 5:  return PXC.H(JZC.B(5870));
				case 6:  return PXC.H(JZC.B(5887));
				case 7:  return PXC.H(JZC.B(5904));
				case 8:  return PXC.H(JZC.B(5785));
				case 9:  return PXC.H(JZC.B(5802));
				case 10: return PXC.H(JZC.B(5819));
				case 11: return PXC.H(JZC.B(5836));
				case 12: return PXC.H(JZC.B(5853));
				case 13: return PXC.H(JZC.B(5870));
				case 14: return PXC.H(JZC.B(5887));
				case 15: return PXC.H(JZC.B(5904));
				case 16: return PXC.H(JZC.B(5921));
				case 17: return PXC.H(JZC.B(5938));
				case 18: return PXC.H(JZC.B(5955));
				case 19: return PXC.H(JZC.B(5972));
				case 20: return PXC.H(JZC.B(5989));
				case 21: return PXC.H(JZC.B(6006));
				case 22: return PXC.H(JZC.B(6023));
				case 23: return PXC.H(JZC.B(6040));
				case 24: return PXC.H(JZC.B(6057));
				case 25: return PXC.H(JZC.B(6074));
				case 26: return PXC.H(JZC.B(6091));
				case 27: return PXC.H(JZC.B(6108));
				case 28: return PXC.H(JZC.B(6125));
				case 29: return PXC.H(JZC.B(6142));
				case 30: return PXC.H(JZC.B(6159));
				case 31: return PXC.H(JZC.B(6176));
				case 32: return PXC.H(JZC.B(5955));
				case 33: return PXC.H(JZC.B(5887));
				case 34: return PXC.H(JZC.B(5870));
				case 35: return PXC.H(JZC.B(5904));
				case 36: return PXC.H(JZC.B(5989));
				case 37: return PXC.H(JZC.B(5921));
				case 38: return PXC.H(JZC.B(6006));
				case 39: return PXC.H(JZC.B(5853));
				case 40: return PXC.H(JZC.B(6193));
				case 41: return PXC.H(JZC.B(6108));
				case 42: return PXC.H(JZC.B(6210));
				case 43: return PXC.H(JZC.B(6227));
				case 44: return PXC.H(JZC.B(6244));
				case 45: return PXC.H(JZC.B(6261));
				case 46: return PXC.H(JZC.B(6278));
				case 47: return PXC.H(JZC.B(6295));
				case 48: return PXC.H(JZC.B(6312));
				case 49: return PXC.H(JZC.B(6329));
				case 50: return PXC.H(JZC.B(6346));
				case 51: return PXC.H(JZC.B(6363));
				case 52: return PXC.H(JZC.B(6380));
				case 53: return PXC.H(JZC.B(6397));
				case 54: return PXC.H(JZC.B(6414));
				case 55: return PXC.H(JZC.B(6431));
				case 56: return PXC.H(JZC.B(6448));
				case 57: return PXC.H(JZC.B(6465));
				case 58: return PXC.H(JZC.B(6482));
				case 59: return PXC.H(JZC.B(6499));
				case 60: return PXC.H(JZC.B(6516));
				case 61: return PXC.H(JZC.B(6074));
				case 62: return PXC.H(JZC.B(6533));
				case 63: return PXC.H(JZC.B(6550));
				// Indices 64 and 65 do not use the table; they map to the current window text and
				// window background system colours.
				case 64: return SystemColors.WindowTextColor;
				case 65:
				// Every index above 65 falls through to the window background colour, so this
				// method never fails.
				default: return SystemColors.WindowColor;
			}
		}
	}
}
