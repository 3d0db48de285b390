/*
 * Groups grid rows by the upper-cased first character of a value. The Value setter reduces its
 * input to that character, and CompareTo reduces its argument the same way before comparing, so
 * "apple" and "Avocado" both fall in group "A". Text shows the group letter and the item count
 * taken from the base class fields.
 */
using System;
using System.Windows.Forms;



namespace GalraNo.iFX.Utilities.LogViewer.Controls {
    public class OutlookGridAlphabeticGroup : OutlookgGridDefaultGroup {
        public OutlookGridAlphabeticGroup() : base() {
        }

        public override string Text {
            get {
                // Only placeholders 1 and 2 are used, so the header at index 0 is not shown. Value
                // A with 3 items gives "Alphabetic: A (3 items)".
                return string.Format("Alphabetic: {1} ({2})",
                    column.HeaderText,
                    Value.ToString(),
                    itemCount == 1 ? "1 item" : itemCount.ToString() + " items");
            }
            set {
                text = value;
            }
        }

        public override object Value {
            get {
                return val;
            }
            set {
                // A null or empty value gives an empty group key.
                string s = Convert.ToString(value);
                val = s.Length > 0 ? s.Substring(0, 1).ToUpper() : string.Empty;
            }
        }

        public override object Clone() {
            // Copies the stored fields directly, so the value keeps its reduced form without going
            // through the Value setter again.
            return new OutlookGridAlphabeticGroup() { column = this.column, val = this.val, collapsed = this.collapsed, text = this.text, height = this.height, useColumnHeaderInGroup = this.useColumnHeaderInGroup };
        }

        public override int CompareTo(object obj) {
            string s = Convert.ToString(obj);
            // Null and empty arguments become an empty key. String.Compare uses the current
            // culture's ordering.
            return String.Compare(val.ToString(), s.Length > 0 ? s.Substring(0, 1).ToUpper() : string.Empty);
        }
    }
}
