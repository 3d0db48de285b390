/*
 * AXC holds one style's formatting as setter collections: a main list, a complex-script list, and
 * two queues of switched-off toggle setters. M merges a lower-priority and a higher-priority style
 * into a new AXC, and N makes a copy whose setters are duplicated through H. O is meant to run
 * after a merge: it drains the off setters and queued toggles into a final style, whose FB moves
 * matching setters up the Parent chain into a lazily made real style. W, Z and the spreadsheet
 * helpers translate OpenXml Alignment, Font, Fill, Border and NumberingFormat elements into
 * setters on the same Setters list.
 */
using System;
using System.Collections;
using DocumentFormat.OpenXml;
using System.Windows;
using DocumentFormat.OpenXml.Spreadsheet;
using Brush = System.Windows.Media.Brush;
using Color = DocumentFormat.OpenXml.Spreadsheet.Color;
using System.Windows.Media;

namespace IGCore.IO
{
	//This class is used to keep attribute value, and has the structure form Word document
	internal class AXC : ICloneable
	{
		#region Data
		/// <summary>
		/// Ancestor link walked recursively by P and FB, so a removal also reaches every style
		/// above this one.
		/// </summary>
		AXC m_directParent;
		/// <summary>
		/// The cs flag picks between the main and complex-script lists; the two
		/// direct-formatting-off queues are filled by M and consumed and cleared by O.
		/// </summary>
		SetterBaseCollection m_setters, m_directFormattingOff, m_complexScriptSetters, m_directFormattingOffComplexScript;
		/// <summary>
		/// Created on first use by FB and receives each setter FB takes out of this style; N shares
		/// it by reference.
		/// </summary>
		AXC m_realStyle;
		OpenXmlCompositeElement m_openXmlStyle;
		AXC m_basedOn;
		bool m_isContextualSpacing;
		private string m_id;
		#endregion
		#region Ctor

		/// <summary>
		/// All four collections start empty and non-null, so the methods below enumerate them
		/// without null checks.
		/// </summary>
		public AXC(OpenXmlCompositeElement openXmlStyle)
		{
			Parent = null;
			OpenXmlStyle = openXmlStyle;
			BasedOn = null;
			IsContextualSpacing = false;
			Id = null;
			Setters = new SetterBaseCollection();
			ComplexScriptSetters = new SetterBaseCollection();
			m_directFormattingOff = new SetterBaseCollection();
			m_directFormattingOffComplexScript = new SetterBaseCollection();
		}

		#endregion
		#region Properties

		public AXC Parent
		{
			get => m_directParent;
			set => m_directParent = value;
		}

		public OpenXmlCompositeElement OpenXmlStyle
		{
			get => m_openXmlStyle;
			set => m_openXmlStyle = value;
		}

		public AXC BasedOn
		{
			get => m_basedOn;
			set => m_basedOn = value;
		}

		public bool IsContextualSpacing
		{
			get => m_isContextualSpacing;
			set => m_isContextualSpacing = value;
		}

		public bool IsDefault => WRC.D(this);

		public string Id
		{
			get => m_id;
			set => m_id = value;
		}

		public SetterBaseCollection Setters
		{
			get => m_setters;
			private set => m_setters = value;
		}

		public SetterBaseCollection ComplexScriptSetters
		{
			get => m_complexScriptSetters;
			private set => m_complexScriptSetters = value;
		}

		#endregion

		#region Public methods

		/// <summary>
		/// Returns the non-null argument itself, not a copy, when the other is null. Setters match
		/// on property name plus target type, and the result takes the higher style's OpenXmlStyle
		/// and, when not null, its Id.
		/// </summary>
		public static AXC M(AXC lowerPriority, AXC higherPriority)
		{
			if (lowerPriority == null)
				return higherPriority;

			if (higherPriority == null)
				return lowerPriority;
			AXC finalStyle = new AXC(higherPriority.OpenXmlStyle);
			finalStyle.Id = higherPriority.Id ?? lowerPriority.Id;
			// Same as a logical OR: the result is true when either input is true.
			finalStyle.IsContextualSpacing = lowerPriority.IsContextualSpacing ? lowerPriority.IsContextualSpacing : higherPriority.IsContextualSpacing;

			bool existe;
			// Setters present in the lower-priority style are visited first; a setter found only
			// in the higher-priority style is copied into the result afterwards.
			foreach (INC lowerSetter in lowerPriority.Setters)
			{
				existe = false;

				foreach (INC higherSetter in higherPriority.Setters)
				{
					//Found property in higher priority 
					if (lowerSetter.Property.Name == higherSetter.Property.Name && lowerSetter.TargetType == higherSetter.TargetType)
					{
						//Biding more than object in higher priority 
						if (lowerSetter.Property.Name == LTC.FB.Name)
						{
							// Fill brushes are not replaced but combined by IOC.L, and any fill
							// setter already in the result is removed first so only one remains.
							IOC tempBrush1 = (IOC)lowerSetter.Value, tempBrush2 = (IOC)higherSetter.Value;
							var tempBrush3 = IOC.L(tempBrush1, tempBrush2);
							finalStyle.P(finalStyle.R(LTC.FB), false);

							finalStyle.Setters.Add(INC.G(LTC.FB, tempBrush3));
						}
						else if (!higherSetter.IsToggleProperty || higherSetter.IsDirectFormatting || higherSetter.IsOff != lowerSetter.IsOff)
						{
							finalStyle.Setters.Add(higherSetter.H());
							finalStyle.EB(higherSetter, higherPriority, lowerPriority);
						}
						else
						{
							finalStyle.m_directFormattingOff.Add(higherSetter.H());
						}
						existe = true;
						break;
					}
				}

				// A lower setter without a counterpart is copied unchanged.
				if (!existe)
				{
					finalStyle.Setters.Add(lowerSetter.H());
					finalStyle.EB(lowerSetter, lowerPriority, null);
				}
			}

			// Second pass adds setters found only in the higher style; matched pairs were handled
			// above, so each property contributes once.
			foreach (INC higherSetter in higherPriority.Setters)
			{
				existe = false;

				foreach (INC lowerSetter in lowerPriority.Setters)
				{
					if (lowerSetter.Property.Name == higherSetter.Property.Name && lowerSetter.TargetType == higherSetter.TargetType)
					{
						existe = true;
						break;
					}
				}

				if (!existe)
				{
					finalStyle.Setters.Add(higherSetter.H());
					finalStyle.EB(higherSetter, higherPriority, null);
				}
			}
			return finalStyle;
		}

		/// <summary>
		/// Setters in all four lists are duplicated through H, while BasedOn, Parent and
		/// m_realStyle stay shared references.
		/// </summary>
		public AXC N()
		{
			AXC newStyle = new AXC(OpenXmlStyle);
			newStyle.BasedOn = BasedOn;
			newStyle.Parent = Parent;
			newStyle.IsContextualSpacing = IsContextualSpacing;
			newStyle.Id = Id;
			newStyle.m_realStyle = m_realStyle;

			foreach (INC setter in Setters)
			{
				newStyle.Setters.Add(setter.H());
			}

			if (ComplexScriptSetters.Count != 0)
			{
				foreach (INC setter in ComplexScriptSetters)
				{
					newStyle.ComplexScriptSetters.Add(setter.H());
				}
			}
			if (m_directFormattingOff.Count != 0)
			{
				foreach (INC setter in m_directFormattingOff)
				{
					newStyle.m_directFormattingOff.Add(setter.H());
				}
			}
			if (m_directFormattingOffComplexScript.Count != 0)
			{
				foreach (INC setter in m_directFormattingOffComplexScript)
				{
					newStyle.m_directFormattingOffComplexScript.Add(setter.H());
				}
			}
			return newStyle;
		}

		object ICloneable.Clone() => N();

		#endregion

		#region OwnMethods
		/// <summary>
		/// Removes every IsOff setter from both lists, having finalStyle pull the matching setter
		/// out of itself and its parents. The i-- after RemoveAt keeps the index on the element
		/// that moved into the freed slot. With a null finalStyle the off setters are still dropped
		/// but the queues are left untouched.
		/// </summary>
		public void O(AXC finalStyle)
		{
			for (int i = 0; i < Setters.Count; i++)
			{
				INC setter = (INC)Setters[i];
				if (setter.IsOff)
				{
					finalStyle?.FB(setter, false);
					Setters.RemoveAt(i--);
				}
			}

			if (ComplexScriptSetters.Count != 0)
			{
				for (int i = 0; i < ComplexScriptSetters.Count; i++)
				{
					INC setter = (INC)ComplexScriptSetters[i];
					if (setter.IsOff)
					{
						finalStyle?.FB(setter, true);
						ComplexScriptSetters.RemoveAt(i--);
					}
				}
			}

			//DirectFormatting Off
			if (finalStyle != null)
			{
				foreach (INC directOff in m_directFormattingOff)
				{
					finalStyle.FB(directOff, false);
				}
				if (m_directFormattingOff.Count != 0)
					m_directFormattingOff.Clear();

				foreach (INC directOffCS in m_directFormattingOffComplexScript)
				{
					finalStyle.FB(directOffCS, true);
				}
				if (m_directFormattingOffComplexScript.Count != 0)
					m_directFormattingOffComplexScript.Clear();
			}
		}

		/// <summary>
		/// Removes the first setter with the same name and target type from the chosen list, then
		/// repeats on each ancestor; a null property does nothing.
		/// </summary>
		public void P(INC property, bool cs)
		{
			if (property == null)
				return;

			SetterBaseCollection setters = cs ? ComplexScriptSetters : Setters;
			if (setters.Count > 0)
				foreach (INC setter in setters)
				{
					if (property.Property.Name == setter.Property.Name && property.TargetType == setter.TargetType)
					{
						bool remove = setters.Remove(setter);
						break;
					}
				}

			if (Parent != null)
				Parent.P(property, cs);
		}

		// If exist a property direct continue with the next property
		public bool Q<ELEMENT>(LTC paragraph, DependencyProperty property, bool direct)
			where ELEMENT : LMC
		{
			// Walks the paragraph's inlines in order, skipping those without a style; the first
			// style holding the property for ELEMENT has a copy added here and true is returned.
			// With direct set, only the first styled inline is checked.
			AXC style = null;
			INC setter = null;
			foreach (OMC inline in paragraph.Inlines)
			{
				if ((style = inline.Style) == null)
					continue;

				setter = style.R<ELEMENT>(property);
				if (setter != null)
				{
					Setters.Add(setter.H());
					return true;
				}

				if (direct)
					break;
			}

			return false;
		}

		/// <summary>
		/// Matches the target type against the property's OwnerType and returns the first hit, or
		/// null.
		/// </summary>
		public INC R(DependencyProperty propertyId)
		{
			foreach (INC setter in Setters)
			{
				if (setter.Property.Name == propertyId.Name && setter.TargetType == propertyId.OwnerType)
				{
					return setter;
				}
			}
			return null;
		}

		//Found a property  with the same RelativeType and TargetProperty
		public INC R<ELEMENT>(DependencyProperty propertyId) where ELEMENT : LMC
		{
			// Unlike the overload above, the target type compared is ELEMENT, not the property's
			// owner.
			Type inType = typeof(ELEMENT);
			foreach (INC setter in Setters)
			{
				if (setter.Property.Name == propertyId.Name && setter.TargetType == inType)
				{
					return setter;
				}
			}
			return null;
		}

		//Found a property  with the same RelativeType and TargetProperty
		public bool S<T>(DependencyProperty propertyId, ref T value)
		{
			// On a miss, value is left as passed in; a stored value of another type makes the cast
			// throw InvalidCastException.
			INC setInfo = R(propertyId);

			if (setInfo == null)
				return false;

			value = (T)setInfo.Value;
			return true;
		}
		//Found a property  with the targetType and TargetProperty

		public bool S<T, ELEMENT>(DependencyProperty propertyId, ref T value) where ELEMENT : LMC
		{
			INC setInfo = R<ELEMENT>(propertyId);

			if (setInfo == null)
				return false;

			value = (T)setInfo.Value;
			return true;
		}

		/// <summary>
		/// Overwrites an existing setter's value in place instead of adding a second setter.
		/// </summary>
		public void T<T>(DependencyProperty propertyId, T value)
		{
			INC setInfo = R(propertyId);
			if (setInfo == null)
				Setters.Add(INC.G(propertyId, value));
			else
				setInfo.Value = value;
		}

		/// <summary>
		/// When no setter exists or the runtime types differ, the incoming setter is added as is.
		/// Otherwise its items are merged into the existing list without duplicates. Example: an
		/// existing underline collection plus an incoming strikethrough leaves one setter holding
		/// both.
		/// </summary>
		public void U<T>(INC property) where T : IList
		{
			INC setter = R(property.Property);
			if (setter == null || setter.Value.GetType() != property.Value.GetType())
			{
				Setters.Add(property);
				return;
			}

			T colSetter = (T)setter.Value;
			foreach (object o in (T)property.Value)
			{
				if (!colSetter.Contains(o))
					colSetter.Add(o);
			}
		}

		/// <summary>
		/// Folds complex-script setters into Setters, matching on name only. A matched
		/// direct-formatting setter keeps its own value, unmatched ones are appended, and the
		/// complex-script list ends empty.
		/// </summary>
		public void V()
		{
			if (ComplexScriptSetters.Count == 0)
				return;

			bool encontre;
			foreach (INC cs in ComplexScriptSetters)
			{
				encontre = false;
				for (int i = 0; i < Setters.Count; i++)
				{
					INC ns = (INC)Setters[i];
					if (ns.Property.Name == cs.Property.Name)
					{
						if (!ns.IsDirectFormatting)
						{
							ns.Value = cs.Value;
						}
						encontre = true;
						break;
					}
				}
				if (!encontre)
					Setters.Add(cs);
			}

			ComplexScriptSetters.Clear();
		}

		/// <summary>
		/// Justify and Distributed both become TextAlignment.Justify; other horizontal values add
		/// no setter.
		/// </summary>
		public void W(Alignment alignment)
		{

			if (alignment.Horizontal != null)
			{
				switch (alignment.Horizontal.Value)
				{
					case HorizontalAlignmentValues.Left:
						Setters.Add(INC.G(LTC.BC, TextAlignment.Left));
						break;
					case HorizontalAlignmentValues.Center:
						Setters.Add(INC.G(LTC.BC, TextAlignment.Center));
						break;
					case HorizontalAlignmentValues.Right:
						Setters.Add(INC.G(LTC.BC, TextAlignment.Right));
						break;
					case HorizontalAlignmentValues.Justify:
					case HorizontalAlignmentValues.Distributed:
						Setters.Add(INC.G(LTC.BC, TextAlignment.Justify));
						break;
				}
			}

			if (alignment.Indent != null)
			{
				if (alignment.Indent.HasValue)
				{
					// The indent is scaled by three, so an indent of 2 is stored as 6u.
					Setters.Add(INC.G(ITC.IB, alignment.Indent.Value * 3u));
				}
			}

			var justifyLastLine = alignment.JustifyLastLine;
			var readingOrder = alignment.ReadingOrder;
			var relativeIndent = alignment.RelativeIndent;
			var shrinkToFit = alignment.ShrinkToFit;
			var textRotation = alignment.TextRotation;

			if (alignment.Vertical != null)
			{
				// The vertical value is stored as the OpenXml enum itself, not converted to a WPF
				// type.
				Setters.Add(INC.G(LTC.AC, alignment.Vertical.Value));
			}

			if (alignment.WrapText != null)
			{
				// Only a true WrapText adds a setter; false adds nothing.
				if (alignment.WrapText.Value)
				{
					Setters.Add(INC.G(LTC.HC, TextWrapping.Wrap));
				}
			}
		}

		public Brush X(Color color, ZWC resource)
		{
			return SpreadsheetColors.AddColorSetter(color, this, resource);
		}

		public void Y(Fill fill, ZWC resource)
		{
			SpreadsheetColors.AddFillSetter<ITC>(fill, this, resource);
		}

		/// <summary>
		/// For Bold and Italic, having the element present is enough, and its value is not read.
		/// The color runs first so the brush it returns can be passed to the underline step.
		/// </summary>
		public void Z(Font font, ZWC resource)
		{
			Brush brush = null;

			if (font.Bold != null)
			{
				Setters.Add(INC.G(true, MMC.M, FontWeights.Bold, false));
			}

			if (font.Color != null)
			{
				brush = X(font.Color, resource);
			}

			if (font.FontSize != null && font.FontSize.Val != null)
			{
				if (font.FontSize.Val.HasValue)
				{
					// The point size is multiplied by PXC.B before being stored.
					Setters.Add(INC.G(MMC.J, font.FontSize.Val.Value * PXC.B));
				}
			}

			if (font.Italic != null)
			{
				Setters.Add(INC.G(true, MMC.L, FontStyles.Italic, false));
			}

			if (font.FontName != null)
			{
				try
				{
					// A name the converter rejects with NotSupportedException is skipped, so the
					// font keeps its other settings.
					Setters.Add(INC.G(MMC.I, (new FontFamilyConverter()).ConvertFromInvariantString(font.FontName.Val.Value)));
				}
				catch (NotSupportedException) { }
			}

			if (font.Strike != null)
			{
				// The shared Strikethrough collection is cloned because WPF freezes it, while U
				// may later add items to the stored list.
				U<TextDecorationCollection>(INC.G(true, OMC.Q, TextDecorations.Strikethrough.Clone(), false));
			}

			if (font.Underline != null)
			{
				KTC.A(this, font.Underline, brush, resource);
			}

			if (font.VerticalTextAlignment != null)
			{
				DB(font.VerticalTextAlignment);
			}
		}

		public void AB(Border stiloCelda, XVC colorBackgroundParent, ZWC resource)
		{
			EOC.AddToStyle(stiloCelda, this, colorBackgroundParent, resource);
		}

		public void BB(NumberingFormat stiloCelda, ZWC resource)
		{
			AQC.G(stiloCelda, this, resource);
		}
		public void BB(uint id, ZWC resource)
		{
			AQC.G(id, this, resource);
		}
		#endregion
		#region PrivateMethods
		public void CB()
		{
			QXC.D(this);
		}
		/// <summary>
		/// Any value other than Subscript or Superscript, Baseline included, maps to Baseline.
		/// </summary>
		void DB(VerticalTextAlignment verticalAlignment)
		{
			switch (verticalAlignment.Val.Value)
			{
				case VerticalAlignmentRunValues.Subscript:
					Setters.Add(INC.G(OMC.P, BaselineAlignment.Subscript));
					return;
				case VerticalAlignmentRunValues.Superscript:
					Setters.Add(INC.G(OMC.P, BaselineAlignment.Superscript));
					return;
				default:
					Setters.Add(INC.G(OMC.P, BaselineAlignment.Baseline));
					return;
			}
		}

		private void EB(INC setter, AXC setterStyle, AXC oldSetterStyle)
		{
		}

		/// <summary>
		/// Works like P but moves the matched setter into m_realStyle instead of discarding it,
		/// creating that style with the same OpenXmlStyle on first use, then repeats on each
		/// ancestor.
		/// </summary>
		private void FB(INC property, bool cs)
		{
			if (property == null)
				return;

			SetterBaseCollection setters = cs ? ComplexScriptSetters : Setters;
			if (setters.Count > 0)
				foreach (INC setter in setters)
				{
					if (property.Property.Name == setter.Property.Name && property.TargetType == setter.TargetType)
					{
						if (m_realStyle == null)
							m_realStyle = new AXC(OpenXmlStyle);

						if (cs)
							m_realStyle.ComplexScriptSetters.Add(setter);
						else
							m_realStyle.Setters.Add(setter);

						setters.Remove(setter);
						break;
					}
				}

			if (Parent != null)
				Parent.FB(property, cs);
		}
		#endregion
	}
}
