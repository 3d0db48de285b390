// Stand-in for TX Text Control for Windows Forms (namespace TXTextControl), which no registry serves:
// the word-processing control and the members the letters code calls. Text work is done by a RichTextBox;
// merge fields are kept as text ranges of the control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TXTextControl
{
    public enum EditMode { Edit = 0, ReadAndSelect = 1, ReadOnly = 2 }
    public enum StringStreamType { RichTextFormat = 5, PlainText = 1, HTMLFormat = 6 }
    public enum ImageSaveMode { SaveAsData = 0, ExcludeImageFromStream = 2 }
    public enum ImageInsertionMode { AsCharacter = 0, DisplaceText = 1 }
    public enum InsertionMode { Insert = 0, Overwrite = 1 }
    public enum ViewMode { Normal = 0, PageView = 1, TabStops = 3 /* new value: 146 names it, no source gives its number */ }
    public enum FontUnderlineStyle { None = 0, SingleLine = 1 }
    public delegate void TextFieldEventHandler(object sender, TextFieldEventArgs e);
    public enum MeasuringUnit { Twips = 0, Points = 1, Centimeters = 2, Inches = 3, Millimeters = 4 }

    /// <summary>The word-processing control: a RichTextBox holding the text and the merge fields.</summary>
    public class TextControl : RichTextBox
    {
        public TextControl()
        {
            TextFields = new TextFieldCollection(this);
            Images = new ImageCollection();
            Selection = new Selection(this);
            Sections = new SectionCollection(this);
        }

        public EditMode EditMode
        {
            get { return _editMode; }
            set { _editMode = value; ReadOnly = value != EditMode.Edit; }
        }
        private EditMode _editMode;

        public TextFieldCollection TextFields { get; private set; }
        public ImageCollection Images { get; private set; }
        public new Selection Selection { get; private set; }
        public SectionCollection Sections { get; private set; }
        public ButtonBar ButtonBar { get; set; }
        public RulerBar RulerBar { get; set; }
        public StatusBar StatusBar { get; set; }
        public MeasuringUnit PageUnit { get; set; }
        public int CaretWidth { get; set; }
        public InsertionMode InsertionMode { get; set; }
        public Point ScrollLocation { get { return Point.Empty; } set { } }
        public int ZoomFactor
        {
            get { return (int)Math.Round(base.ZoomFactor * 100); }
            set { if (value > 0) base.ZoomFactor = value / 100f; }
        }

        public InputPosition InputPosition
        {
            get { return new InputPosition(SelectionStart); }
            set { Select(value.TextPosition, 0); }
        }

        public event TextFieldEventHandler TextFieldEntered;
        public event TextFieldEventHandler TextFieldLeft;
        public event EventHandler Changed;
        public event EventHandler PageFormatChanged;

        public bool AllowDrag { get; set; }
        public Cursor FieldCursor { get; set; }
        public ViewMode ViewMode { get; set; }
        public PageMargins PageMargins { get { return Selection.SectionFormat.PageMargins; } set { Selection.SectionFormat.PageMargins = value; } }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (Changed != null) Changed(this, e);
        }

        /// <summary>Opens the find dialog: here a prompt for the text, selected from the caret on.</summary>
        public void Find()
        {
            string what = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Find", SelectedText);
            if (string.IsNullOrEmpty(what)) return;
            int at = base.Find(what, SelectionStart + SelectionLength, RichTextBoxFinds.None);
            if (at < 0) base.Find(what, 0, RichTextBoxFinds.None);
        }

        /// <summary>Opens the replace dialog: here prompts for both texts, then replaces every occurrence.</summary>
        public void Replace()
        {
            string what = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Replace", SelectedText);
            if (string.IsNullOrEmpty(what) || ReadOnly) return;
            string with = Microsoft.VisualBasic.Interaction.InputBox("Replace with:", "Replace", "");
            int at = 0;
            while ((at = base.Find(what, at, RichTextBoxFinds.None)) >= 0)
            {
                SelectedText = with;
                at += with.Length;
            }
        }

        /// <summary>Loads the text: RTF where the string is RTF, else plain text.</summary>
        public void Load(string text, StringStreamType type)
        {
            TextFields.Clear();
            if (type == StringStreamType.RichTextFormat && text != null && text.TrimStart().StartsWith("{\\rtf"))
                Rtf = text;
            else
                Text = text ?? "";
        }

        public void Save(out string text, StringStreamType type, SaveSettings settings)
        {
            text = type == StringStreamType.RichTextFormat ? Rtf : Text;
        }

        public void Save(out string text, StringStreamType type)
        {
            Save(out text, type, null);
        }

        /// <summary>Tells of the caret entering or leaving a merge field.</summary>
        protected override void OnSelectionChanged(EventArgs e)
        {
            base.OnSelectionChanged(e);
            TextField at = TextFields.At(SelectionStart);
            if (at == _currentField) return;
            TextField left = _currentField;
            _currentField = at;
            if (left != null) OnTextFieldLeft(left);
            if (at != null) OnTextFieldEntered(at);
        }
        private TextField _currentField;

        internal void OnTextFieldEntered(TextField f) { if (TextFieldEntered != null) TextFieldEntered(this, new TextFieldEventArgs(f)); }
        internal void OnTextFieldLeft(TextField f) { if (TextFieldLeft != null) TextFieldLeft(this, new TextFieldEventArgs(f)); }
    }

    /// <summary>A merge field: a range of the control's text.</summary>
    public class TextField
    {
        private string _text = "";
        internal TextControl Owner;

        public TextField() { }
        public TextField(string text) { _text = text ?? ""; }

        public int ID { get; set; }
        public string Name { get; set; }
        public bool Editable { get; set; }
        public bool Deleteable { get; set; }
        public bool ShowActivated { get; set; }
        public bool DoubledInputPosition { get; set; }
        public int Start { get; internal set; }
        public int Length { get { return _text.Length; } }

        public string Text
        {
            get { return _text; }
            set
            {
                value = value ?? "";
                if (Owner != null)
                {
                    Owner.Select(Start, _text.Length);
                    bool ro = Owner.ReadOnly; Owner.ReadOnly = false;
                    Owner.SelectedText = value;
                    Owner.ReadOnly = ro;
                    Owner.TextFields.Shift(this, value.Length - _text.Length);
                }
                _text = value;
            }
        }
    }

    public class TextFieldEventArgs : EventArgs
    {
        public TextFieldEventArgs(TextField field) { TextField = field; }
        public TextField TextField { get; private set; }
    }

    public class TextFieldCollection : IEnumerable
    {
        private readonly TextControl _owner;
        private readonly List<TextField> _fields = new List<TextField>();
        internal TextFieldCollection(TextControl owner) { _owner = owner; }

        public int Count { get { return _fields.Count; } }

        /// <summary>Inserts the field's text at the input position; false where the control is read-only.</summary>
        public bool Add(TextField field)
        {
            if (field == null || _owner.ReadOnly) return false;
            int pos = _owner.Selection.Start < 0 ? _owner.TextLength : _owner.SelectionStart;
            _owner.Select(pos, 0);
            _owner.SelectedText = field.Text;
            Shift(null, field.Text.Length, pos);
            field.Start = pos;
            field.Owner = _owner;
            _fields.Add(field);
            return true;
        }

        public bool Remove(TextField field)
        {
            if (field == null || !_fields.Remove(field)) return false;
            _owner.Select(field.Start, field.Length);
            bool ro = _owner.ReadOnly; _owner.ReadOnly = false;
            _owner.SelectedText = "";
            _owner.ReadOnly = ro;
            Shift(null, -field.Length, field.Start);
            field.Owner = null;
            return true;
        }

        internal void Clear() { _fields.Clear(); }

        internal TextField At(int position)
        {
            foreach (var f in _fields)
                if (position >= f.Start && position < f.Start + f.Length) return f;
            return null;
        }

        internal void Shift(TextField changed, int delta, int from = -1)
        {
            if (changed != null) from = changed.Start + 1;
            foreach (var f in _fields)
                if (f != changed && f.Start >= from) f.Start += delta;
        }

        public IEnumerator GetEnumerator() { return new List<TextField>(_fields).GetEnumerator(); }
    }

    public class Selection
    {
        private readonly TextControl _owner;
        private int _start;
        internal Selection(TextControl owner) { _owner = owner; SectionFormat = new SectionFormat(); }

        /// <summary>-1 means the end of the text.</summary>
        public int Start
        {
            get { return _start < 0 ? -1 : _owner.SelectionStart; }
            set { _start = value; if (value >= 0) _owner.SelectionStart = value; }
        }
        public int Length { get { return _owner.SelectionLength; } set { _owner.SelectionLength = value; } }
        public string Text { get { return _owner.SelectedText; } set { _owner.SelectedText = value; } }
        public bool Bold { get { return Has(FontStyle.Bold); } set { Set(FontStyle.Bold, value); } }
        public bool Italic { get { return Has(FontStyle.Italic); } set { Set(FontStyle.Italic, value); } }
        public FontUnderlineStyle Underline
        {
            get { return Has(FontStyle.Underline) ? FontUnderlineStyle.SingleLine : FontUnderlineStyle.None; }
            set { Set(FontStyle.Underline, value != FontUnderlineStyle.None); }
        }
        private bool Has(FontStyle s) { var f = _owner.SelectionFont; return f != null && (f.Style & s) != 0; }
        private void Set(FontStyle s, bool on)
        {
            var f = _owner.SelectionFont ?? _owner.Font;
            _owner.SelectionFont = new Font(f, on ? f.Style | s : f.Style & ~s);
        }
        public SectionFormat SectionFormat { get; set; }
    }

    public class SectionCollection
    {
        private readonly TextControl _owner;
        private readonly Section _section = new Section();
        internal SectionCollection(TextControl owner) { _owner = owner; }
        public Section GetItem() { return _section; }
    }

    public class Section
    {
        public SectionFormat Format { get; set; }
    }

    public class SectionFormat
    {
        public SectionFormat() { PageMargins = new PageMargins(); PageSize = new PageSize(); }
        public PageMargins PageMargins { get; set; }
        public PageSize PageSize { get; set; }
        public bool Landscape { get; set; }
    }

    public class PageMargins
    {
        public PageMargins() { }
        public PageMargins(double left, double top, double right, double bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
        public double Left { get; set; }
        public double Top { get; set; }
        public double Right { get; set; }
        public double Bottom { get; set; }
    }

    public class PageSize
    {
        public double Width { get; set; }
        public double Height { get; set; }
    }

    public class SaveSettings
    {
        public ImageSaveMode ImageSaveMode { get; set; }
        public int ImageExportFilterIndex { get; set; }
        public PageMargins PageMargins { get; set; }
        public PageSize PageSize { get; set; }
    }

    public struct InputPosition
    {
        public InputPosition(int textPosition) : this() { TextPosition = textPosition; }
        public InputPosition(Point location) : this() { Location = location; }
        public int TextPosition { get; private set; }
        public Point Location { get; private set; }
    }

    public class Image
    {
        public Image() { }
        public Image(System.Drawing.Image image) { }
        public bool Sizeable { get; set; }
        public bool Moveable { get; set; }
        public int VerticalScaling { get; set; }
        public int HorizontalScaling { get; set; }
        public ImageSaveMode SaveMode { get; set; }
    }

    public class ImageCollection : IEnumerable
    {
        private readonly List<Image> _images = new List<Image>();
        public bool Add(Image image, Point location, ImageInsertionMode mode) { _images.Add(image); return true; }
        public int Count { get { return _images.Count; } }
        public IEnumerator GetEnumerator() { return _images.GetEnumerator(); }
    }

    /// <summary>Tool bars shown beside the control; plain panels here.</summary>
    public class ButtonBar : Panel { }
    public class RulerBar : Panel { }
    public class StatusBar : Panel { }
}
