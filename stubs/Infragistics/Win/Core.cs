// Stand-in for the shared core of the Infragistics WinForms controls (Infragistics.Win): appearances,
// defaultable values, and the UI element tree that each control builds from its state, passes
// through its creation filter and paints through its draw filter.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum Alpha { Default, UseAlphaLevel, Opaque, Transparent }
    public enum GradientStyle { Default, None, Vertical, Horizontal, VerticalBump, GlassTop50, BackwardDiagonal, ForwardDiagonal, GlassTop37 }
    public enum GradientAlignment { Default, Element, Client, Form }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord }
    public enum ScaleImage { Never, Always }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2007, VisualStudio2005, WindowsVista, System }
    public enum UIElementButtonStyle { Default, Button, Flat, Borderless, Office2003BorderlessButton, Office2007RibbonButton, VisualStudio, VisualStudio2005Button, WindowsVista, WindowsVistaButton, WindowsXPCommandButton, WindowsXPButton, ButtonSoft, FlatBorderless, Office2010Button }
    public enum UIElementBorderStyle { Default, None, Dotted, Dashed, Solid, Inset, Raised, InsetSoft, RaisedSoft, Etched }

    /// <summary>
    /// The steps of drawing one element, each offered to the draw filter (a filter that returns True
    /// on a Before step takes that step over). Numbered as the callers' draw filters test them.
    /// </summary>
    [Flags]
    public enum DrawPhase
    {
        None = 0,
        BeforeDrawElement = 1, BeforeDrawImageBackground = 2, AfterDrawImageBackground = 4, BeforeDrawBackColor = 8,
        AfterDrawBackColor = 16, BeforeDrawForeground = 32, AfterDrawForeground = 64, BeforeDrawTheme = 128,
        AfterDrawTheme = 256, BeforeDrawImage = 512, AfterDrawImage = 1024, BeforeDrawChildElements = 2048,
        AfterDrawChildElements = 4096, AfterDrawElement = 8192, AfterDrawBorders = 16384, BeforeDrawFocus = 32768,
        BeforeDrawBorders = 65536, AfterDrawFocus = 131072,
    }

    public struct DefaultableInteger
    {
        public DefaultableInteger(int value) { Value = value; IsDefault = false; }
        public int Value { get; }
        public bool IsDefault { get; }
    }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public DefaultableBoolean Strikeout { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public string BoldAsString { get => Bold == DefaultableBoolean.Default ? "Default" : Bold.ToString(); set => Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }
        public string UnderlineAsString { get => Underline.ToString(); set => Underline = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }
        /// <summary>True once any setting differs from its default.</summary>
        public bool ShouldSerialize() => Bold != DefaultableBoolean.Default || Italic != DefaultableBoolean.Default || Underline != DefaultableBoolean.Default || Strikeout != DefaultableBoolean.Default || !string.IsNullOrEmpty(Name) || SizeInPoints > 0;

        internal FontData MemberwiseCloneData() => (FontData)MemberwiseClone();

        /// <summary>The font this data gives over a base font.</summary>
        public Font Apply(Font baseFont)
        {
            if (baseFont == null) return null;
            var style = baseFont.Style;
            if (Bold == DefaultableBoolean.True) style |= FontStyle.Bold; else if (Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            if (Italic == DefaultableBoolean.True) style |= FontStyle.Italic; else if (Italic == DefaultableBoolean.False) style &= ~FontStyle.Italic;
            if (Underline == DefaultableBoolean.True) style |= FontStyle.Underline; else if (Underline == DefaultableBoolean.False) style &= ~FontStyle.Underline;
            if (Strikeout == DefaultableBoolean.True) style |= FontStyle.Strikeout; else if (Strikeout == DefaultableBoolean.False) style &= ~FontStyle.Strikeout;
            var name = string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name;
            var size = SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints;
            return style == baseFont.Style && name == baseFont.FontFamily.Name && size == baseFont.SizeInPoints ? baseFont : new Font(name, size, style);
        }
    }

    /// <summary>The border settings every kind of appearance has.</summary>
    public abstract class AppearanceBase
    {
        public Color BorderColor { get; set; } = Color.Empty;
        public Color BorderColor2 { get; set; } = Color.Empty;
        public Color BorderColor3DBase { get; set; } = Color.Empty;
        public Alpha BorderAlpha { get; set; }
    }

    /// <summary>A set of colours, font and image that an element draws with.</summary>
    public class Appearance : AppearanceBase, ICloneable
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color BackColorDisabled { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Color ForeColorDisabled { get; set; } = Color.Empty;
        /// <summary>The colour a grid cell's text area is filled with where the list box's draw filter paints it.</summary>
        public Color BackColorDisabled2 { get; set; } = Color.Empty;
        public Alpha BackColorAlpha { get; set; }
        public Alpha ImageAlpha { get; set; }
        public object Tag { get; set; }
        public short AlphaLevel { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public string TextVAlignAsString { get => TextVAlign.ToString(); set => TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }
        public Alpha ThemedElementAlpha { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public Cursor Cursor { get; set; }
        public BackHatchStyle BackHatchStyle { get; set; }
        public FontData FontData { get; private set; } = new FontData();
        public bool HasFontData => FontData.ShouldSerialize();
        public object Clone() { var a = (Appearance)MemberwiseClone(); a.FontData = (FontData)FontData.MemberwiseCloneData(); return a; }
    }

    public class AppearancesCollection : List<Appearance>
    {
        public Appearance this[string key] => Find(a => a.Key == key);
        public Appearance Add(string key) { var a = new Appearance(key); Add(a); return a; }
    }

    /// <summary>The children of an element, in drawing order.</summary>
    public class UIElementsCollection : List<UIElement>
    {
        /// <summary>Walks a copy of the children, so an element may be removed while walking.</summary>
        public new UIElementEnumerator GetEnumerator() => new UIElementEnumerator(ToArray());

        public class UIElementEnumerator : IEnumerator<UIElement>
        {
            private readonly UIElement[] items;
            private int index = -1;
            internal UIElementEnumerator(UIElement[] items) { this.items = items; }
            public UIElement Current => items[index];
            object System.Collections.IEnumerator.Current => Current;
            public bool MoveNext() => ++index < items.Length;
            public void Reset() { index = -1; }
            public void Dispose() { }
        }
    }

    /// <summary>One rectangle of a control's drawing (a tab, a day, a cell...), with its children.</summary>
    public class UIElement
    {
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; internal set; }
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
        public Rectangle Rect { get; set; }
        public Rectangle ClipRect => Parent == null ? Rect : Rectangle.Intersect(Rect, Parent.ClipRect);
        public Rectangle RectInsideBorders => Rect;
        public virtual Control Control => Parent?.Control;
        public virtual object Owner => Parent?.Owner;
        public bool Enabled { get; set; } = true;
        public Appearance Appearance { get; set; }
        /// <summary>The sides whose border is drawn.</summary>
        public Border3DSide BorderSides { get; set; } = Border3DSide.All;
        /// <summary>The border drawn round the element (None draws no border line).</summary>
        public virtual UIElementBorderStyle BorderStyle { get; set; } = UIElementBorderStyle.Default;
        internal bool ChildrenCreated;

        public T AddChild<T>(T child) where T : UIElement { child.Parent = this; ChildElements.Add(child); return child; }

        /// <summary>The deepest element at a point.</summary>
        public UIElement ElementFromPoint(Point point)
        {
            if (!Rect.Contains(point)) return null;
            for (int i = ChildElements.Count - 1; i >= 0; i--)
            {
                var hit = ChildElements[i].ElementFromPoint(point);
                if (hit != null) return hit;
            }
            return this;
        }

        public object GetContext(Type type)
        {
            for (var e = this; e != null; e = e.Parent)
            {
                var ctx = e.Context;
                if (ctx != null && (type == null || type.IsInstanceOfType(ctx))) return ctx;
            }
            return null;
        }
        public object GetContext() => GetContext(null);
        protected virtual object Context => PrimaryContext;
        /// <summary>The object this element stands for (a header, row or cell), found again by GetContext.</summary>
        public object PrimaryContext { get; set; }

        public T GetAncestor<T>() where T : UIElement
        {
            for (var e = Parent; e != null; e = e.Parent) if (e is T t) return t;
            return null;
        }

        /// <summary>The nearest element above this one of a type (or of a type derived from it).</summary>
        public UIElement GetAncestor(Type type)
        {
            for (var e = Parent; e != null; e = e.Parent) if (type.IsInstanceOfType(e)) return e;
            return null;
        }

        /// <summary>The first element below this one (depth first) of a type.</summary>
        public UIElement GetDescendant(Type type)
        {
            foreach (var c in ChildElements)
            {
                if (type.IsInstanceOfType(c)) return c;
                var d = c.GetDescendant(type);
                if (d != null) return d;
            }
            return null;
        }

        /// <summary>The first element below this one of a type whose context is the given object.</summary>
        public UIElement GetDescendant(Type type, object context)
        {
            foreach (var c in ChildElements)
            {
                if (type.IsInstanceOfType(c) && Equals(c.PrimaryContext, context)) return c;
                var d = c.GetDescendant(type, context);
                if (d != null) return d;
            }
            return null;
        }

        /// <summary>Takes the element out of its parent's children.</summary>
        public virtual void Dispose()
        {
            Parent?.ChildElements.Remove(this);
            foreach (var c in ChildElements.ToArray()) c.Dispose();
        }

        public void Invalidate() { Control?.Invalidate(Rect); }

        /// <summary>Draws the element and its children, giving the draw filter each phase it asks for.</summary>
        internal void Draw(Graphics g, IUIElementDrawFilter filter, Font font)
        {
            var p = new UIElementDrawParams(this, g, font);
            var phases = filter?.GetPhasesToFilter(ref p) ?? DrawPhase.None;
            bool Phase(DrawPhase ph) => (phases & ph) != 0 && filter.DrawElement(ph, ref p);
            if (Phase(DrawPhase.BeforeDrawElement)) return;
            if (!Phase(DrawPhase.BeforeDrawBackColor)) DrawBackColor(ref p);
            Phase(DrawPhase.AfterDrawBackColor);
            Phase(DrawPhase.BeforeDrawImageBackground);
            Phase(DrawPhase.AfterDrawImageBackground);
            Phase(DrawPhase.BeforeDrawTheme);
            Phase(DrawPhase.AfterDrawTheme);
            if (!Phase(DrawPhase.BeforeDrawImage)) DrawImage(ref p);
            Phase(DrawPhase.AfterDrawImage);
            if (!Phase(DrawPhase.BeforeDrawBorders)) DrawBorders(ref p);
            Phase(DrawPhase.AfterDrawBorders);
            if (!Phase(DrawPhase.BeforeDrawForeground)) DrawForeground(ref p);
            Phase(DrawPhase.AfterDrawForeground);
            if (!Phase(DrawPhase.BeforeDrawFocus)) DrawFocus(ref p);
            Phase(DrawPhase.AfterDrawFocus);
            if (!Phase(DrawPhase.BeforeDrawChildElements))
                foreach (var c in ChildElements.ToArray()) c.Draw(g, filter, font);
            Phase(DrawPhase.AfterDrawChildElements);
            Phase(DrawPhase.AfterDrawElement);
        }
        protected virtual void DrawBackColor(ref UIElementDrawParams p)
        {
            if (Appearance != null && !Appearance.BackColor.IsEmpty && Appearance.BackColor.A > 0)
                using (var b = new SolidBrush(Appearance.BackColor)) p.Graphics.FillRectangle(b, Rect);
        }
        protected virtual void DrawBorders(ref UIElementDrawParams p)
        {
            if (BorderStyle != UIElementBorderStyle.None && Appearance != null && !Appearance.BorderColor.IsEmpty && Appearance.BorderColor.A > 0 && Appearance.BorderAlpha != Alpha.Transparent)
                p.DrawBorders(BorderStyle == UIElementBorderStyle.Default ? UIElementBorderStyle.Solid : BorderStyle, BorderSides, Rect);
        }
        protected virtual void DrawImage(ref UIElementDrawParams p) { }
        protected virtual void DrawForeground(ref UIElementDrawParams p) { }
        protected virtual void DrawFocus(ref UIElementDrawParams p) { }
    }

    /// <summary>The root element of a control.</summary>
    public class ControlUIElementBase : UIElement
    {
        private readonly Control control;
        public ControlUIElementBase(Control control) : base(null) { this.control = control; }
        public override Control Control => control;
        public override object Owner => control;
        /// <summary>The element the mouse last moved into.</summary>
        public UIElement LastElementEntered => (control as UltraControlBase)?.HotElement;
    }

    public class TextUIElement : UIElement
    {
        public TextUIElement(UIElement parent, string text) : base(parent) { Text = text; }
        public string Text { get; set; }
        public Rectangle TextArea => Rect;
        public HAlign HAlign { get; set; } = HAlign.Center;
        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix |
                (HAlign == HAlign.Left ? TextFormatFlags.Left : HAlign == HAlign.Right ? TextFormatFlags.Right : TextFormatFlags.HorizontalCenter);
            var fore = Appearance?.ForeColor ?? Color.Empty;
            var font = Appearance?.FontData.Apply(p.Font) ?? p.Font;
            TextRenderer.DrawText(p.Graphics, Text ?? "", font, Rect, fore.IsEmpty ? SystemColors.ControlText : fore, flags);
        }
    }

    public class ImageUIElement : UIElement
    {
        public ImageUIElement(UIElement parent, Image image) : base(parent) { Image = image; }
        public Image Image { get; set; }
        protected override void DrawImage(ref UIElementDrawParams p) { if (Image != null) p.DrawImage(Image, Rect, true, null, false); }
    }

    /// <summary>A check box drawn inside another element; a click turns it over and raises ElementClick.</summary>
    public class CheckBoxUIElement : UIElement
    {
        public CheckBoxUIElement(UIElement parent) : base(parent) { }
        public CheckState CheckState { get; set; }
        public Size CheckSize => new Size(13, 13);
        public event UIElementEventHandler ElementClick;

        /// <summary>Unchecked and indeterminate become checked, checked becomes unchecked.</summary>
        internal void Click()
        {
            if (!Enabled) return;
            CheckState = CheckState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
            ElementClick?.Invoke(this, new UIElementEventArgs(this));
            Invalidate();
        }

        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            var state = CheckState == CheckState.Checked ? System.Windows.Forms.ButtonState.Checked : System.Windows.Forms.ButtonState.Normal;
            if (CheckState == CheckState.Indeterminate) state |= System.Windows.Forms.ButtonState.Checked | System.Windows.Forms.ButtonState.Inactive;
            if (!Enabled) state |= System.Windows.Forms.ButtonState.Inactive;
            ControlPaint.DrawCheckBox(p.Graphics, Rect, state);
        }
    }

    [Flags]
    public enum UIElementButtonState { Normal = 0, MouseDown = 1 }

    public class ButtonUIElement : UIElement
    {
        public ButtonUIElement(UIElement parent) : base(parent) { }
        public bool Pushed { get; set; }
        public UIElementButtonState ButtonState { get; set; }
        protected override void DrawBorders(ref UIElementDrawParams p) { ControlPaint.DrawBorder3D(p.Graphics, Rect, Pushed ? Border3DStyle.Sunken : Border3DStyle.Raised); }
    }

    public class EditorWithComboDropDownButtonUIElement : ButtonUIElement
    {
        public EditorWithComboDropDownButtonUIElement(UIElement parent) : base(parent) { }
        protected override void DrawForeground(ref UIElementDrawParams p) { ControlPaint.DrawComboButton(p.Graphics, Rect, Pushed ? System.Windows.Forms.ButtonState.Pushed : System.Windows.Forms.ButtonState.Normal); }
    }

    public struct UIElementDrawParams
    {
        internal UIElementDrawParams(UIElement element, Graphics graphics, Font font) { Element = element; Graphics = graphics; Font = font; }
        public UIElement Element { get; }
        public Graphics Graphics { get; }
        public Font Font { get; }

        /// <summary>Draws the given sides of a border in a style, in the element's border colour (grey where none is set).</summary>
        public void DrawBorders(UIElementBorderStyle borderStyle, Border3DSide sides, Rectangle rect)
        {
            if (borderStyle == UIElementBorderStyle.None || rect.Width <= 0 || rect.Height <= 0) return;
            var color = Element?.Appearance != null && !Element.Appearance.BorderColor.IsEmpty ? Element.Appearance.BorderColor : SystemColors.ControlDark;
            switch (borderStyle)
            {
                case UIElementBorderStyle.Inset: case UIElementBorderStyle.InsetSoft:
                    ControlPaint.DrawBorder3D(Graphics, rect, Border3DStyle.SunkenOuter, sides); return;
                case UIElementBorderStyle.Raised: case UIElementBorderStyle.RaisedSoft:
                    ControlPaint.DrawBorder3D(Graphics, rect, Border3DStyle.RaisedInner, sides); return;
            }
            using (var pen = new Pen(color))
            {
                if (borderStyle == UIElementBorderStyle.Dotted) pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                else if (borderStyle == UIElementBorderStyle.Dashed) pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                int r = rect.Right - 1, b = rect.Bottom - 1;
                if ((sides & Border3DSide.Left) != 0) Graphics.DrawLine(pen, rect.X, rect.Y, rect.X, b);
                if ((sides & Border3DSide.Top) != 0) Graphics.DrawLine(pen, rect.X, rect.Y, r, rect.Y);
                if ((sides & Border3DSide.Right) != 0) Graphics.DrawLine(pen, r, rect.Y, r, b);
                if ((sides & Border3DSide.Bottom) != 0) Graphics.DrawLine(pen, rect.X, b, r, b);
            }
        }

        /// <summary>Draws an image into a rectangle (keeping its proportions when asked), clipped to the element, greyed where it is disabled.</summary>
        public void DrawImage(Image image, Rectangle imageRect, bool preserveAspectRatio, System.Drawing.Imaging.ImageAttributes imageAttributes, bool drawDisabled)
        {
            if (image == null || imageRect.Width <= 0 || imageRect.Height <= 0) return;
            var target = imageRect;
            if (preserveAspectRatio && image.Width > 0 && image.Height > 0)
            {
                float scale = Math.Min(1f, Math.Min(imageRect.Width / (float)image.Width, imageRect.Height / (float)image.Height));
                int w = (int)(image.Width * scale), h = (int)(image.Height * scale);
                target = new Rectangle(imageRect.X + (imageRect.Width - w) / 2, imageRect.Y + (imageRect.Height - h) / 2, w, h);
            }
            var state = Graphics.Save();
            if (Element != null) Graphics.IntersectClip(Element.ClipRect);
            if (drawDisabled && Element != null && !Element.Enabled) ControlPaint.DrawImageDisabled(Graphics, image, target.X, target.Y, Color.Transparent);
            else if (imageAttributes != null) Graphics.DrawImage(image, target, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
            else Graphics.DrawImage(image, target);
            Graphics.Restore(state);
        }
    }

    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }

    public interface IUIElementCreationFilter
    {
        bool BeforeCreateChildElements(UIElement parent);
        void AfterCreateChildElements(UIElement parent);
    }

    public class UIElementEventArgs : EventArgs
    {
        public UIElementEventArgs(UIElement element) { Element = element; }
        public UIElement Element { get; }
    }

    public delegate void UIElementEventHandler(object sender, UIElementEventArgs e);

    /// <summary>Turns the events of a control on and off.</summary>
    public class EventManagerBase
    {
        public bool AllEventsEnabled { get; set; } = true;
    }

    /// <summary>
    /// Base of the element-drawn controls: rebuilds the element tree from the control's state on each
    /// paint (asking the creation filter before and after each element's children), draws it through the
    /// draw filter, and raises MouseEnterElement / MouseLeaveElement as the mouse moves over it.
    /// </summary>
    public abstract class UltraControlBase : Control, ISupportInitialize
    {
        private UIElement hot;
        private ControlUIElementBase root;

        protected UltraControlBase()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
        }

        public event UIElementEventHandler MouseEnterElement;
        public event UIElementEventHandler MouseLeaveElement;

        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public EventManagerBase EventManager { get; } = new EventManagerBase();

        /// <summary>The root of the element tree, built from the control's current state.</summary>
        public UIElement UIElement
        {
            get
            {
                root = CreateRootElement();
                root.Rect = ClientRectangle;
                root.Appearance = Appearance;
                Create(root);
                return root;
            }
        }

        /// <summary>The root element of the tree (a plain control element unless the control has its own).</summary>
        protected virtual ControlUIElementBase CreateRootElement() => new ControlUIElementBase(this);

        /// <summary>
        /// Creates an element's children (asking the creation filter before and after); an element a
        /// filter adds afterwards gets its own children too, as each element does before it is drawn.
        /// </summary>
        private void Create(UIElement element)
        {
            element.ChildrenCreated = true;
            if (CreationFilter != null && CreationFilter.BeforeCreateChildElements(element)) return;
            if (element.ChildElements.Count == 0) CreateChildElements(element);
            foreach (var c in element.ChildElements.ToArray()) if (!c.ChildrenCreated) Create(c);
            CreationFilter?.AfterCreateChildElements(element);
            foreach (var c in element.ChildElements.ToArray()) if (!c.ChildrenCreated) Create(c);
        }

        internal UIElement HotElement => hot;

        /// <summary>Adds the children of one element (nothing for leaves).</summary>
        protected abstract void CreateChildElements(UIElement parent);

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!Appearance.BackColor.IsEmpty) e.Graphics.Clear(Appearance.BackColor);
            UIElement.Draw(e.Graphics, DrawFilter, Font);
            if (BorderStyle == UIElementBorderStyle.Solid) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var now = (root ?? UIElement).ElementFromPoint(e.Location);
            if (now == hot) return;
            if (hot != null) MouseLeaveElement?.Invoke(this, new UIElementEventArgs(hot));
            hot = now;
            if (hot != null) MouseEnterElement?.Invoke(this, new UIElementEventArgs(hot));
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (hot != null) { MouseLeaveElement?.Invoke(this, new UIElementEventArgs(hot)); hot = null; }
        }

        public virtual void BeginInit() { }
        public virtual void EndInit() { }
    }
}

namespace Infragistics.Shared
{
    public class KeyedSubObjectBase
    {
        public string Key { get; set; }
        public object Tag { get; set; }
    }
}
