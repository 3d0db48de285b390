/*
 * A single filter row for the log viewer, made of a name label, one value editor and a close
 * image. The constructor builds the designer layout, then CreateFilterControl picks a text box,
 * date picker or log-level combo box by the control type and places it in FilterControlContainer.
 * The SearchCriteria property moves values both ways: its setter copies the criteria's name and
 * value into the editor, and its getter writes the editor's current value back into that same
 * object before returning it. Clicking the close image raises CloseClickedEvent with this control
 * as sender.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.iFX.Utilities.LogViewer.Controls;

namespace GalraNo.iFX.Utilities.LogViewer {
    public partial class FilterCriteriaControl : UserControl {
        public delegate void CloseClickedEventHandler(object sender, EventArgs e);

        public event CloseClickedEventHandler CloseClickedEvent;

        public FilterCriteriaControl(LogFilterControlTypeEnum controlType) {
            // InitializeComponent must run first because it creates FilterControlContainer and
            // _closePictureBox, which the next lines use.
            InitializeComponent();
            _closePictureBox.Image = Resources.close.ToBitmap();
            _logFilterControlType = controlType;
            // Only the editor field matching the control type is ever assigned; the other two stay
            // null.
            CreateFilterControl();
        }

        private void CreateFilterControl() {
            FilterControlContainer.SuspendLayout();

            switch (_logFilterControlType) {
                case LogFilterControlTypeEnum.TextBox:
                    _valueTextBox = new TextBox {
                        Name = "valueTextBox",
                        Size = new Size(140, 20),
                        TabStop = true,
                        TabIndex = 1,
                        Dock = DockStyle.Fill
                    };
                    FilterControlContainer.Controls.Add(_valueTextBox);
                    break;

                // A CustomFormat of a single space makes the picker look empty; ValueChanged keeps
                // it that way while Value equals MinimumDateTime.
                case LogFilterControlTypeEnum.DatetimePicker:
                    _valueDatetimePicker = new DateTimePicker {
                        Name = "valueDatetimePicker",
                        Size = new Size(140, 20),
                        TabStop = true,
                        TabIndex = 1,
                        Dock = DockStyle.Fill,
                        Format = DateTimePickerFormat.Custom,
                        CustomFormat = " "
                    };
                    _valueDatetimePicker.ValueChanged += ValueDatetimePickerValueChanged;
                    _valueDatetimePicker.DropDown += ValueDatetimePickerDropDown;
                    _valueDatetimePicker.CloseUp += ValueDatetimePickerCloseUp;
                    _valueDatetimePicker.KeyUp += ValueDatetimePickerOnKeyUp;
                    FilterControlContainer.Controls.Add(_valueDatetimePicker);
                    break;

                case LogFilterControlTypeEnum.ComboBox:
                    // Each LogLevel member is stored with its value plus one, and a blank entry
                    // with value 0 goes just before a member whose value is 0. Members A=0 and B=1
                    // become (" ",0), (A,1), (B,2). If no member is 0, no blank entry is added.
                    var logLevel = new List<KeyValuePair<string, int>>();

                    foreach (var value in Enum.GetValues(typeof (LogLevel))) {
                        if ((int) value == 0) {
                            logLevel.Add(new KeyValuePair<string, int>(" ", 0));
                        }

                        logLevel.Add(new KeyValuePair<string, int>(value.ToString(), (int) value + 1));
                    }
                    _valueComboBox = new ComboBox {
                        Name = "valueComboBox",
                        Size = new Size(80, 20),
                        TabStop = true,
                        TabIndex = 1,
                        Dock = DockStyle.Fill,
                        DisplayMember = "Key",
                        ValueMember = "Value",
                        DataSource = logLevel,
                        DropDownStyle = ComboBoxStyle.DropDownList
                    };
                    // The container shrinks from its designer width of 151 to 80, so the control
                    // is narrowed by the same 71 pixels, from 255 to 184.
                    FilterControlContainer.Size = new Size(80, 20);
                    FilterControlContainer.Controls.Add(_valueComboBox);
                    Size = new Size(Size.Width - 71, Size.Height);
                    break;
            }
            FilterControlContainer.Invalidate();
            // This pairs with the SuspendLayout above, so the new editor is laid out in one pass.
            FilterControlContainer.ResumeLayout(true);
        }

        /// <summary>
        /// Delete or Backspace clears the date by resetting it to MinimumDateTime. ValueChanged
        /// then shows it blank, and the getter reports an empty string.
        /// </summary>
        private void ValueDatetimePickerOnKeyUp(object sender, KeyEventArgs e) {
            if(e.KeyCode != Keys.Delete && e.KeyCode != Keys.Back) {
                return;
            }
            var dateTimePicker = sender as DateTimePicker;
            if(dateTimePicker == null) {
                return;
            }
            dateTimePicker.Value = DateTimePicker.MinimumDateTime;
        }

        private void ValueDatetimePickerCloseUp(object sender, EventArgs e) {
            var dateTimePicker = sender as DateTimePicker;
            if (dateTimePicker == null) {
                return;
            }
            dateTimePicker.ShowUpDown = false;
        }

        /// <summary>
        /// Opening the drop-down on an empty picker first sets it to the current time. ShowUpDown
        /// is turned on, then the close-up handler is called through Invoke, which turns it off
        /// again.
        /// </summary>
        private void ValueDatetimePickerDropDown(object sender, EventArgs e) {
            var dp = sender as DateTimePicker;
            if(dp == null) {
                return;
            }
            if(dp.Value == DateTimePicker.MinimumDateTime) {
                dp.Value = DateTime.Now;
                dp.ShowUpDown = true;
                MethodInvoker action = delegate { ValueDatetimePickerCloseUp(dp, new EventArgs()); };
                Invoke(action);
            }
        }

        private void ValueDatetimePickerValueChanged(object sender, EventArgs e) {
            var dp = sender as DateTimePicker;
            if (dp == null) {
                return;
            }
            // The display format shows seconds, but the SearchCriteria getter writes the value
            // with milliseconds.
            dp.CustomFormat = dp.Value == DateTimePicker.MinimumDateTime ? " " : "yyyy-MM-dd HH:mm:ss tt";
        }

        private void OnCloseClicked(object sender, EventArgs e) {
            // An exception thrown by a subscriber is caught here and does not reach the caller.
            try {
                if (CloseClickedEvent != null) {
                    CloseClickedEvent(this, EventArgs.Empty);
                }
            } catch (Exception) { }
        }

        public SearchCriteria SearchCriteria {
            // Each read overwrites SelectedValue on the stored object with the editor's contents.
            // If no criteria were set, it returns null.
            get {
                if (_searchCriteria != null) {
                    switch (_logFilterControlType) {
                        case LogFilterControlTypeEnum.TextBox:
                            _searchCriteria.SelectedValue = _valueTextBox.Text;
                            break;

                        case LogFilterControlTypeEnum.DatetimePicker:
                            _searchCriteria.SelectedValue = _valueDatetimePicker.Value == DateTimePicker.MinimumDateTime
                                                                ? string.Empty
                                                                : _valueDatetimePicker.Value.ToString("yyyy-MM-dd HH:mm:ss.fff");
                            break;

                        case LogFilterControlTypeEnum.ComboBox:
                            // The Key is the display name, so the blank entry yields a single
                            // space rather than an empty string.
                            _searchCriteria.SelectedValue = ((KeyValuePair<string, int>)_valueComboBox.SelectedItem).Key;
                            break;
                    }
                }
                return _searchCriteria;
            }
            set {
                // Setting null only clears the reference and leaves the label and editor as they
                // were.
                _searchCriteria = value;
                if (_searchCriteria == null) {
                    return;
                }
                _nameLabel.Text = _searchCriteria.Name;
                switch (_logFilterControlType) {
                    case LogFilterControlTypeEnum.TextBox:
                        _valueTextBox.Text = _searchCriteria.SelectedValue;
                        break;

                    case LogFilterControlTypeEnum.DatetimePicker:
                        // An empty value is parsed from MinimumDateTime's own string, so it
                        // round-trips to the blank display. A non-empty value goes through
                        // DateTime.Parse with the current culture and throws if it cannot be
                        // parsed.
                        _valueDatetimePicker.Value = DateTime.Parse(
                            string.IsNullOrEmpty(_searchCriteria.SelectedValue)
                                ? DateTimePicker.MinimumDateTime.ToString() 
                                : _searchCriteria.SelectedValue);

                        break;

                    case LogFilterControlTypeEnum.ComboBox:
                        // Selection is by display text, so a null value selects the blank entry.
                        _valueComboBox.Text = _searchCriteria.SelectedValue ?? " ";
                        break;
                }
            }
        }

        private SearchCriteria _searchCriteria;
        private readonly LogFilterControlTypeEnum _logFilterControlType;
        private TextBox _valueTextBox;
        private ComboBox _valueComboBox;
        private DateTimePicker _valueDatetimePicker;
    }
}
