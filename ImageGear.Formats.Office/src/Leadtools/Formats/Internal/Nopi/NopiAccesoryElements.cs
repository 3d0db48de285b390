/*
 * Wraps XML nodes in element objects whose drawing properties live as string attributes on the
 * bound node. The constructor links each element to its VCD node in both directions. GetValue and
 * SetValue do every attribute read and write with invariant culture, so typed properties such as
 * X, Opacity, StrokeColor and StrokeDashArray turn into text on the way in and back on the way
 * out. NopiTextElement adds font dependency properties and builds a semicolon-separated style
 * string from what its Style object reports. NopiRunElement adds a run position, metrics, an
 * adjusted baseline and a lazily created decoration list. NopiPathItem pairs one element with a
 * stroke flag and a fill mode.
 */
using System;
using System.Windows;
using System.Collections.Generic;
using System.Windows.Media;
using System.Xml;
using System.Windows.Markup;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Media.TextFormatting;
using System.Globalization;
using DX = DocumentFormat.OpenXml;
using DW = DocumentFormat.OpenXml.Drawing;

namespace Leadtools.Formats.Internal.Nopi
{
   /// <summary>
   /// Holds an element with the stroke flag and fill mode to use for it; the private setters mean
   /// these three values cannot change after construction.
   /// </summary>
   internal class NopiPathItem
   {
      #region Properties

      private NopiElement element;
      public NopiElement Element
      {
         get { return element; }
         private set { element = value; }
      }

      private bool stroke;
      public bool Stroke
      {
         get { return stroke; }
         private set { stroke = value; }
      }

      private DW.PathFillModeValues fill;
      public DW.PathFillModeValues Fill
      {
         get { return fill; }
         private set { fill = value; }
      }

      #endregion

      public NopiPathItem(NopiElement element, bool stroke, DW.PathFillModeValues fill)
      {
         this.Element = element;
         this.Stroke = stroke;
         this.Fill = fill;
      }
   }
   
   internal abstract class NopiElement : DependencyObject
   {
      /// <summary>
      /// The default language comes from the default metadata; UpdateAttributes reads this property
      /// through Style to write the xml:lang attribute.
      /// </summary>
      public static readonly DependencyProperty LanguageProperty = DependencyProperty.Register("Language", typeof(XmlLanguage), typeof(NopiElement), new PropertyMetadata(YSC.H("en-US")));

      public abstract NopiElement Clone(JWD target);

      /// <summary>
      /// Backs FillBrush and is only assigned when the FillBrush setter actually writes a fill
      /// attribute, so the getter returns the last brush that was stored.
      /// </summary>
      private System.Windows.Media.Brush translucentBrush;

      private VCD bindingElement;
      public virtual VCD BindingElement
      {
         get { return bindingElement; }
         private set { bindingElement = value; }
      }

      private NPD boundingBox;
      public NPD BoundingBox
      {
         get { return boundingBox; }
         private set { boundingBox = value; }
      }

      private VQC style;
      public virtual VQC Style
      {
         get { return style; }
         set { style = value; }
      }

      private NopiElement previous;
      public NopiElement Previous
      {
         get { return previous; }
         set { previous = value; }
      }

      private NopiElement next;
      public NopiElement Next
      {
         get { return next; }
         set { next = value; }
      }

      /// <summary>
      /// User/Application specific data.
      /// </summary>
      private object tag;
      public object Tag
      {
         get { return tag; }
         set { tag = value; }
      }

      /// <summary>
      /// The constructor only assigns fields and calls non-virtual setters of its own properties,
      /// so no overridden code runs before a derived constructor has finished.
      /// </summary>
      [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
      protected NopiElement(VCD dd)
      {
         // A null node is allowed; every attribute read then returns default(T) and every write is
         // ignored.
         this.BindingElement = dd;

         // Storing this element on the node's CQ is what lets FindChild get back from an XML child
         // node to its wrapping element.
         if (this.BindingElement != null)
            this.BindingElement.CQ = this;

         // Every element starts with a zero box of its own, which Offset, Arrange and CopyFrom
         // then change in place.
         this.BoundingBox = new NPD(0, 0, 0, 0);
         this.Style = null;
         this.Previous = this.Next = null;
         this.Tag = null;
      }

      #region Class Properties

      /// <summary>
      /// Gets sets the left top corner x co-ordinate.
      /// </summary>
      public virtual double X
      {
         // Read from the attribute rather than the bounding box: with no bound node this gives 0,
         // but with a node and no "X" attribute GetValue gives -1.
         get { return GetValue<double>("X"); }
         set { SetValue<double>("X", value); }
      }

      /// <summary>
      /// Gets sets the left top corner y co-ordinate.
      /// </summary>
      public virtual double Y
      {
         get { return GetValue<double>("Y"); }
         set { SetValue<double>("Y", value); }
      }

      public virtual NPD Bounds
      {
         get { return BoundingBox; }
      }

      /// <summary>
      /// Reads and writes the lowercase "id" attribute, which is also what the fill reference
      /// "url(#id)" uses when a gradient element is attached.
      /// </summary>
      public string Id
      {
         get { return GetValue<string>("id"); }
         set { SetValue<string>("id", value); }
      }

      public double Opacity
      {
         get { return GetValue<double>("opacity"); }
         set { SetValue<double>("opacity", value); }
      }

      public Color? StrokeColor
      {
         get
         {
            // An empty value and "None" in any letter case both mean no stroke, so the getter
            // returns null for them.
            string strokeString = GetValue<string>("stroke");

            if (!String.IsNullOrEmpty(strokeString) &&
               String.Compare(strokeString, "None", StringComparison.OrdinalIgnoreCase) != 0)
            {
               return YSC.L(strokeString);
            }

            return null;
         }

         set
         {
            // A null colour is written as the literal "None" so that the getter can tell an
            // explicit "no stroke" apart from a missing attribute.
            SetValue<string>("stroke", value.HasValue ? YSC.M(value.Value, false) : "None");

            // The alpha channel goes into a separate opacity attribute, e.g. A = 51 gives 51 / 255
            // = 0.2; setting null leaves any earlier stroke-opacity in place.
            if (value.HasValue)
               SetValue<string>("stroke-opacity", ((double)value.Value.A / 255).ToString(CultureInfo.InvariantCulture));
         }
      }

      /// <summary>
      /// The outline width, kept as an attribute like the stroke colour (the shape builders set it
      /// with the colour and the dash array).
      /// </summary>
      public double StrokeWidth
      {
         get { return GetValue<double>("stroke-width"); }
         set { SetValue<double>("stroke-width", value); }
      }

      public double[] StrokeDashArray
      {
         get
         {
            // A missing attribute comes back as null from GetValue because string is a reference
            // type, so this also covers the no-dash case.
            string dasharray = GetValue<string>("stroke-dasharray");

            if (String.IsNullOrEmpty(dasharray))
               return null;

            // Splitting on commas and trimming each entry reads back what the setter writes, e.g.
            // "3, 1.5" splits into "3" and " 1.5" and parses to {3, 1.5}; the text is parsed with
            // invariant culture.
            string[] darray = dasharray.Split(new[] { ',', }, StringSplitOptions.RemoveEmptyEntries);
            double[] da = new double[darray.Length];
            for (int n = 0; n < darray.Length; n++)
               da[n] = Convert.ToDouble(darray[n].Trim(), CultureInfo.InvariantCulture);

            return da;
         }

         set
         {
            // Null or empty arrays remove the attribute through SetValue's null rule rather than
            // writing an empty string.
            if (value == null || value.Length == 0)
            {
               SetValue<string>("stroke-dasharray", null);
               return;
            }

            string dasharray = string.Empty;
            for (int n = 0; n < value.Length; n++)
            {
               // Values are joined with ", " and no separator follows the last value; e.g. {4, 2}
               // becomes "4, 2".
               dasharray += Convert.ToString(value[n], CultureInfo.InvariantCulture);

               if (n < value.Length - 1)
                  dasharray += ", ";
            }

            SetValue<string>("stroke-dasharray", dasharray);
         }
      }

      public Color? FillColor
      {
         get
         {
            string fillString = GetValue<string>("fill");

            if (!String.IsNullOrEmpty(fillString) &&
               String.Compare(fillString, "None", StringComparison.OrdinalIgnoreCase) != 0)
            {
               return YSC.L(fillString);
            }

            return null;
         }

         set
         {
            // Uses the same "None" and separate opacity convention as StrokeColor, but writes to
            // the fill and fill-opacity attributes.
            SetValue<string>("fill", value.HasValue ? YSC.M(value.Value, false) : "None");
            if (value.HasValue)
               SetValue<string>("fill-opacity", ((double)value.Value.A / 255).ToString(CultureInfo.InvariantCulture));
         }
      }

      public Brush FillBrush
      {
         get { return translucentBrush; }
         set
         {
            // A null brush is ignored, so the fill attribute and the stored brush stay as they
            // were.
            if (value != null)
            {
               if (value is SolidColorBrush)
               {
                  SolidColorBrush scb = value as SolidColorBrush;

                  // A solid brush writes a colour and an opacity, exactly like the FillColor
                  // setter with the brush's colour.
                  SetValue<string>("fill", YSC.M(scb.Color, false));
                  SetValue<string>("fill-opacity", ((double)scb.Color.A / 255).ToString(CultureInfo.InvariantCulture));

                  this.translucentBrush = value;
                  return;

               }
               else if (value is GradientBrush)
               {
                  // Gradients are written as separate elements and the fill only points to them by
                  // id, e.g. "url(#g1)" when the created element's Id is "g1".
                  NopiElement gradient = null;
                  // The linear branch passes the bound node's SP, while the radial branch passes
                  // this element itself.
                  if (value is LinearGradientBrush)
                     gradient = RYC.HE(BindingElement.SP, value as LinearGradientBrush);

                  else if (value is RadialGradientBrush)
                     gradient = DUC.HE(this, value as RadialGradientBrush);

                  // If the helper yields no element, or the brush is some other gradient type,
                  // neither the fill attribute nor the stored brush changes.
                  if (gradient != null)
                  {
                     SetValue<string>("fill", string.Format("url(#{0})", gradient.Id));

                     this.translucentBrush = value;
                  }
               }
            }
         }
      }

      #endregion

      #region Class Methods

      /// <summary>
      /// Looks only at direct child nodes of rootElement and returns the first wrapped element of
      /// type T whose attribute equals the value exactly (ordinal, case-sensitive), or null if none
      /// matches.
      /// </summary>
      public static T FindChild<T>(VCD rootElement, string Attribute, string AttributeValue) where T : NopiElement
      {
         foreach (XmlNode child in rootElement.ChildNodes)
         {
            VCD vd = child as VCD;
            if (vd != null)
            {
               // Nodes that are not VCD, or whose CQ is not a T, are skipped rather than treated
               // as errors.
               T result = vd.CQ as T;
               if (result != null)
               {
                  if (result.BindingElement != null)
                  {
                     XmlAttribute attribute = result.BindingElement.Attributes.GetNamedItem(Attribute) as XmlAttribute;
                     if (attribute != null)
                     {
                        if (attribute.Value == AttributeValue)
                           return result;
                     }
                  }
               }
            }
         }
         return null;
      }
      /// <summary>
      /// Only the language is written here; when there is no Style the method returns without
      /// touching any attribute.
      /// </summary>
      public virtual void UpdateAttributes()
      {
         // Update xml:lang from the style
         if (Style == null)
            return;

         // Style.Y returns a TVC whose Value is used as an XmlLanguage and whose IetfLanguageTag
         // text goes into the xml:lang attribute.
         TVC tvv = Style.Y<NopiElement>(LanguageProperty);
         if (tvv != null)
         {
            XmlLanguage language = tvv.Value as XmlLanguage;
            SetValue<string>("xml:lang", language.IetfLanguageTag);
         }
      }

      public virtual void Refresh()
      { }

      public virtual void Insert(XmlNode parent, XmlNode nextSibling)
      { }

      /// <summary>
      /// Moves only the bounding box and leaves the X and Y attributes unchanged; Arrange is where
      /// both are set together.
      /// </summary>
      public virtual void Offset(double dx, double dy)
      {
         BoundingBox.F += dx;
         BoundingBox.G += dy;
      }

      public virtual void Arrange(double x, double y, double ddx, double ddy, double scale, FlowDirection flowDirection, UVC readerState)
      {
         // The chained assignment writes the same coordinate to the X attribute and to
         // BoundingBox.F, and in the same way y to the Y attribute and BoundingBox.G.
         X = BoundingBox.F = x;
         Y = BoundingBox.G = y;
      }

      public virtual void Fit(NPD trb)
      { }

      public T GetValue<T>(string att)
      {
         if (BindingElement == null)
            return default(T);

         // Attributes are looked up by name only, so a namespace given to SetValue matters only
         // when the attribute is first created.
         XmlAttribute attribute = BindingElement.Attributes.GetNamedItem(att) as XmlAttribute;
         // A missing attribute gives -1 converted to T for value types (so -1.0 for a double), and
         // null for reference types such as string.
         if (attribute == null)
            return (T)(typeof(T).IsValueType ? Convert.ChangeType(-1.0, typeof(T), CultureInfo.InvariantCulture) : null);

         // Present attributes are converted with invariant culture, so a double attribute must use
         // '.' as the decimal point.
         return (T)Convert.ChangeType(attribute.Value, typeof(T), CultureInfo.InvariantCulture);
      }

      public void SetValue<T>(string att, T value)
      {
         SetValue<T>(att, null, value);
      }

      public void SetValue<T>(string att, string ns, T value)
      {
         if (BindingElement == null)
            return;

         // Only a null reference value means removal; value types are always written, even when
         // they equal their default.
         bool removeAttribute = typeof(T).IsValueType == false && value == null;
         XmlAttribute attribute = BindingElement.Attributes.GetNamedItem(att) as XmlAttribute;

         if (attribute == null)
         {
            if (removeAttribute)
               return;

            // With no namespace the attribute is created by name alone; otherwise it is created in
            // the given namespace.
            attribute = String.IsNullOrEmpty(ns) ?
               BindingElement.SP.CreateAttribute(att) :
               BindingElement.SP.CreateAttribute(att, ns);

            // New attributes go to the end of the node's attribute list, and existing ones keep
            // their place with their text replaced.
            attribute.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
            BindingElement.Attributes.Append(attribute);
         }
         else
         {
            if (removeAttribute)
            {
               BindingElement.Attributes.Remove(attribute);
               return;
            }

            attribute.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
         }
      }

      /// <summary>
      /// The source must have a bound node, because its attributes are enumerated without a null
      /// check.
      /// </summary>
      public void CopyFrom(NopiElement sourceElement)
      {
         // Copy boundaries
         this.BoundingBox.F = sourceElement.BoundingBox.F;
         this.BoundingBox.G = sourceElement.BoundingBox.G;
         this.BoundingBox.H = sourceElement.BoundingBox.H;
         this.BoundingBox.I = sourceElement.BoundingBox.I;
         this.Style = sourceElement.Style;
         this.Tag = sourceElement.Tag;

         // Copy attributes
         foreach (XmlAttribute attr in sourceElement.BindingElement.Attributes)
         {
            // Attributes are merged: source values overwrite same-named ones, and attributes that
            // only this element has are kept.
            SetValue<string>(attr.Name, attr.NamespaceURI, attr.Value);
         }
      }

      #endregion
   }

   internal abstract class NopiTextElement : NopiElement
   {
      public static readonly DependencyProperty TextBrushProperty = DependencyProperty.Register("TextBrush", typeof(Brush), typeof(NopiTextElement), new PropertyMetadata((PropertyChangedCallback)null));

      // Specifies the font family of the text.
      public static readonly DependencyProperty FontFamilyProperty = DependencyProperty.Register("FontFamily", typeof(FontFamily), typeof(NopiTextElement), new PropertyMetadata(new FontFamily("Arial")));
         
      // Specifies the font size of the text.
      public static readonly DependencyProperty FontSizeProperty = DependencyProperty.Register("FontSize", typeof(double), typeof(NopiTextElement), new PropertyMetadata(11.0 * YSC.B));

      // Specifies the font stretch of the text.
      public static readonly DependencyProperty FontStretchProperty = DependencyProperty.Register("FontStretch", typeof(FontStretch), typeof(NopiTextElement), new PropertyMetadata(FontStretches.Normal));

      // Specifies the font style of the text.
      public static readonly DependencyProperty FontStyleProperty = DependencyProperty.Register("FontStyle", typeof(FontStyle), typeof(NopiTextElement), new PropertyMetadata(FontStyles.Normal));

      // Specifies the font weight of the text.
      public static readonly DependencyProperty FontWeightProperty = DependencyProperty.Register("FontWeight", typeof(FontWeight), typeof(NopiTextElement), new PropertyMetadata(FontWeights.Normal));

      // Specifies the foreground brush of the text.
      public static readonly DependencyProperty ForegroundProperty = DependencyProperty.Register("Foreground", typeof(Brush), typeof(NopiTextElement), new PropertyMetadata(Brushes.Black));

      // Specifies the text effects
      public static readonly DependencyProperty TextEffectsProperty = DependencyProperty.Register("TextEffects", typeof(TextEffectCollection), typeof(NopiTextElement), new PropertyMetadata((PropertyChangedCallback)null));

      /// <summary>
      /// Starts as YWC.None in the constructor and is queried through HasTextFlag.
      /// </summary>
      private YWC _textFlags;
      public YWC TextFlags
      {
         get { return _textFlags; }
         set { _textFlags = value; }
      }

      public NopiTextElement(VCD dd)
         : base(dd)
      {
         this.TextFlags = YWC.None;
      }

      #region Class Properties

      /// <summary>
      /// Adds BoundingBox.I to BoundingBox.G, e.g. G = 100 and I = 20 give a baseline of 120.
      /// </summary>
      public virtual double Baseline
      {
         get { return this.BoundingBox.G + this.BoundingBox.I; }
      }

      #endregion

      #region Class Methods

      /// <summary>
      /// Style must not be null here. Each Style.Z call reports through its bool result whether the
      /// style supplied that property and writes the value into the ref local.
      /// </summary>
      public virtual string BuildStyleString()
      {
         bool hasOtherAttributes = false;

         FontFamily fontFamily = null;
         if (this.Style.Z<FontFamily>(FontFamilyProperty, ref fontFamily))
            hasOtherAttributes = true;

         // Negative infinity marks "no size given", because no real font size can take that value.
         double fontSize = double.NegativeInfinity;
         if (this.Style.Z<double>(FontSizeProperty, ref fontSize))
            hasOtherAttributes = true;

         FontStretch fontStretch = FontStretches.Normal;
         if (this.Style.Z<FontStretch>(FontStretchProperty, ref fontStretch))
            hasOtherAttributes = true;

         FontStyle fontStyle = FontStyles.Normal;
         if (this.Style.Z<FontStyle>(FontStyleProperty, ref fontStyle))
            hasOtherAttributes = true;

         FontWeight fontWeight = FontWeights.Normal;
         if (this.Style.Z<FontWeight>(FontWeightProperty, ref fontWeight))
            hasOtherAttributes = true;

         Brush foreground = null;
         if (this.Style.Z<Brush>(ForegroundProperty, ref foreground))
            hasOtherAttributes = true;

         TextEffectCollection textEffects = null;
         if (this.Style.Z<TextEffectCollection>(TextEffectsProperty, ref textEffects))
            hasOtherAttributes = true;

         string newStyle = string.Empty;

         // If Style supplied none of the seven properties the result is the empty string.
         // Otherwise each value that differs from its starting sentinel is appended in a fixed
         // order with ';' between entries and none after the last.
         if (hasOtherAttributes)
         {
            string att = string.Empty;
            if (fontFamily != null)
            {
               att = YSC.M(fontFamily);
               // The family is added only when its converted text is non-empty, so a family can be
               // supplied and still be left out.
               if (att.Length > 0)
                  newStyle += "font-family:" + att;
            }

            if (fontSize != double.NegativeInfinity)
            {
               // The size is rounded to six decimals and written with invariant culture, e.g.
               // 14.6666666667 becomes "font-size:14.666667".
               att = "font-size" + ':' + String.Format(CultureInfo.InvariantCulture, "{0}", Math.Round(fontSize, 6));

               if (newStyle.Length > 0)
                  newStyle += ';';

               newStyle += att;
            }

            // Stretch, style and weight are left out when they equal Normal, even if Style
            // supplied them explicitly.
            if (fontStretch != FontStretches.Normal)
            {
               att = "font-stretch" + ':' + YSC.M(fontStretch);

               if (newStyle.Length > 0)
                  newStyle += ';';

               newStyle += att;
            }

            if (fontStyle != FontStyles.Normal)
            {
               att = "font-style" + ':' + YSC.M(fontStyle);

               if (newStyle.Length > 0)
                  newStyle += ';';

               newStyle += att;
            }

            if (fontWeight != FontWeights.Normal)
            {
               att = "font-weight" + ':' + YSC.M(fontWeight);

               if (newStyle.Length > 0)
                  newStyle += ';';

               newStyle += att;
            }

            if (foreground != null)
            {
               // The foreground is written as a fill entry in the same way as FillBrush, either as
               // a colour or as a url(#id) reference to a gradient element.
               if (foreground is SolidColorBrush)
               {
                  SolidColorBrush scb = (SolidColorBrush)foreground;
                  att = "fill" + ':' + YSC.M(scb.Color, false);

                  if (newStyle.Length > 0)
                     newStyle += ';';

                  newStyle += att;
               }
               else if (foreground is GradientBrush)
               {
                  NopiElement gradient = null;
                  if (foreground is LinearGradientBrush)
                     gradient = RYC.HE(BindingElement.SP, foreground as LinearGradientBrush);

                  else if (foreground is RadialGradientBrush)
                     gradient = DUC.HE(this, foreground as RadialGradientBrush);

                  // A gradient that yields no element adds nothing to the style string.
                  if (gradient != null)
                  {
                     att = "fill" + ':' + string.Format("url(#{0})", gradient.Id);

                     if (newStyle.Length > 0)
                        newStyle += ';';

                     newStyle += att;
                  }
               }
            }
         }

         return newStyle;
      }

      /// <summary>
      /// Returns true if any of the given bits is set, not all of them, e.g. passing two flags is
      /// true when either one is set.
      /// </summary>
      public bool HasTextFlag(YWC flags)
      {
         return (TextFlags & flags) != 0;
      }

      #endregion
   }

   /// <summary>
   /// Adds what text layout needs: a character length, a way to build a TextRun, a run position,
   /// metrics and optional decorations.
   /// </summary>
   internal abstract class NopiRunElement : NopiTextElement, VNC
   {
      // Specifies the base line alignment of the text.
      public static readonly DependencyProperty BaselineAlignmentProperty = DependencyProperty.Register("BaselineAlignment", typeof(BaselineAlignment), typeof(NopiRunElement), new PropertyMetadata(BaselineAlignment.Baseline));

      // Specifies the text decorations
      public static readonly DependencyProperty TextDecorationsProperty = DependencyProperty.Register("TextDecorations", typeof(TextDecorationCollection), typeof(NopiRunElement), new PropertyMetadata((PropertyChangedCallback)null));

      public abstract int Length { get; }

      public abstract TextRun CreateTextRun(UVC readerState);

      private int position;
      public int Position
      {
         get { return position; }
         set { position = value; }
      }

      private GQC m_metrics;
      public GQC Metrics
      {
         get { return m_metrics; }
         set { m_metrics = value; }
      }

      private List<NopiElement> decorations;
      public List<NopiElement> Decorations
      {
         get { return decorations; }
         private set { decorations = value; }
      }

      private bool formatted;
      public virtual bool IsFormatted
      {
         get { return formatted; }
         set { formatted = value; }
      }

      private bool fixedSize;
      public virtual bool HasFixedSize
      {
         get { return fixedSize; }
         set { fixedSize = value; }
      }

      private bool fixedPosition;
      public virtual bool HasFixedPosition
      {
         get { return fixedPosition; }
         set { fixedPosition = value; }
      }

      public NopiRunElement(VCD dd)
         : base(dd)
      {
         // Position starts at -1, which no valid zero-based position can equal, until a position
         // is assigned.
         this.Position = -1;
         this.Metrics = null;
         // Decorations stays null until the first AddDecoration call, so callers must handle a
         // null list.
         this.Decorations = null;
      }

      #region Class Properties

      public virtual bool IsLineBreak
      {
         get { return false; }
      }

      /// <summary>
      /// Subtracts the metrics' ActualBaseline when metrics are set, e.g. G = 100, I = 20 and
      /// ActualBaseline = 15 give 105. Without metrics it equals the base value.
      /// </summary>
      public override double Baseline
      {
         get
         {
            double minBaseline = base.Baseline;
            if (Metrics != null)
               minBaseline -= Metrics.ActualBaseline;

            return minBaseline;
         }
      }

      #endregion

      #region Class Methods

      /// <summary>
      /// Creates the list on first use and keeps every node in the order added, including
      /// duplicates.
      /// </summary>
      public void AddDecoration(NopiElement node)
      {
         if (decorations == null)
            decorations = new List<NopiElement>();

         decorations.Add(node);
      }

      #endregion
   }
}
