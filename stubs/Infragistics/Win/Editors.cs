// Stand-in for Infragistics' value lists and cell editors (Infragistics.Win): the items a drop-down column offers
// and the editors a column edits its cells with.
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win
{
    public enum SpinButtonDisplayStyle { None, OnRight }

    public class ValueListItem
    {
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public override string ToString() => DisplayText;
    }

    public class ValueListItemsCollection : IEnumerable
    {
        private readonly List<ValueListItem> items = new List<ValueListItem>();
        public int Count => items.Count;
        public ValueListItem this[int index] => items[index];
        /// <summary>An item whose value is its text.</summary>
        public ValueListItem Add(string displayText) { var i = new ValueListItem(displayText, displayText); items.Add(i); return i; }
        public ValueListItem Add(object dataValue, string displayText) { var i = new ValueListItem(dataValue, displayText); items.Add(i); return i; }
        public void Clear() => items.Clear();
        public void Remove(ValueListItem item) => items.Remove(item);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>The choices of a drop-down column.</summary>
    public partial class ValueList
    {
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        /// <summary>Whether the list is dropped down under its cell; the stand-in never drops it down.</summary>
        public bool IsDroppedDown => false;
    }

    /// <summary>Edits a cell's value.</summary>
    public class EmbeddableEditorBase
    {
        /// <summary>Whether the editor's drop-down is open; the stand-in's editors have none open.</summary>
        public virtual bool IsDroppedDown => false;
    }

    public class EditorWithText : EmbeddableEditorBase { }

    /// <summary>Shows a cell's true/false value as a check box.</summary>
    public class CheckEditor : EmbeddableEditorBase
    {
        public System.Drawing.ContentAlignment CheckAlign { get; set; } = System.Drawing.ContentAlignment.MiddleLeft;
    }

    public class EditorWithMask : EditorWithText
    {
        public SpinButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
    }
}
