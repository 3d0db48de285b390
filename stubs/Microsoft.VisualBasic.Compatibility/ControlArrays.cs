// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): the control arrays
// the forms declare. Each hands on its members' events with the member as sender (GetIndex gives its Index).
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [ProvideProperty("Index", typeof(Button))]
    public class ButtonArray : ControlArrayOf<Button>
    {
        public ButtonArray() { }
        public ButtonArray(IContainer Container) : base(Container) { }

        public event EventHandler Click;
        public event KeyEventHandler KeyDown;

        protected override void HookUpControlEvents(object o)
        {
            Button c = (Button)o;
            c.Click += (s, e) => { if (Click != null) Click(s, e); };
            c.KeyDown += (s, e) => { if (KeyDown != null) KeyDown(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(CheckBox))]
    public class CheckBoxArray : ControlArrayOf<CheckBox>
    {
        public CheckBoxArray() { }
        public CheckBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler CheckStateChanged;
        public event EventHandler Leave;

        protected override void HookUpControlEvents(object o)
        {
            CheckBox c = (CheckBox)o;
            c.CheckStateChanged += (s, e) => { if (CheckStateChanged != null) CheckStateChanged(s, e); };
            c.Leave += (s, e) => { if (Leave != null) Leave(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(ComboBox))]
    public class ComboBoxArray : ControlArrayOf<ComboBox>
    {
        public ComboBoxArray() { }
        public ComboBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler SelectedIndexChanged;

        protected override void HookUpControlEvents(object o)
        {
            ComboBox c = (ComboBox)o;
            c.SelectedIndexChanged += (s, e) => { if (SelectedIndexChanged != null) SelectedIndexChanged(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(GroupBox))]
    public class GroupBoxArray : ControlArrayOf<GroupBox>
    {
        public GroupBoxArray() { }
        public GroupBoxArray(IContainer Container) : base(Container) { }
    }

    [ProvideProperty("Index", typeof(HScrollBar))]
    public class HScrollBarArray : ControlArrayOf<HScrollBar>
    {
        public HScrollBarArray() { }
        public HScrollBarArray(IContainer Container) : base(Container) { }

        public event ScrollEventHandler Scroll;
        public event EventHandler ValueChanged;

        protected override void HookUpControlEvents(object o)
        {
            HScrollBar c = (HScrollBar)o;
            c.Scroll += (s, e) => { if (Scroll != null) Scroll(s, e); };
            c.ValueChanged += (s, e) => { if (ValueChanged != null) ValueChanged(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(Label))]
    public class LabelArray : ControlArrayOf<Label>
    {
        public LabelArray() { }
        public LabelArray(IContainer Container) : base(Container) { }

        public event EventHandler Click;

        protected override void HookUpControlEvents(object o)
        {
            Label c = (Label)o;
            c.Click += (s, e) => { if (Click != null) Click(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(ListBox))]
    public class ListBoxArray : ControlArrayOf<ListBox>
    {
        public ListBoxArray() { }
        public ListBoxArray(IContainer Container) : base(Container) { }
    }

    [ProvideProperty("Index", typeof(MaskedTextBox))]
    public class MaskedTextBoxArray : ControlArrayOf<MaskedTextBox>
    {
        public MaskedTextBoxArray() { }
        public MaskedTextBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler Enter;
        public event EventHandler Leave;
        public event EventHandler TextChanged;

        protected override void HookUpControlEvents(object o)
        {
            MaskedTextBox c = (MaskedTextBox)o;
            c.Enter += (s, e) => { if (Enter != null) Enter(s, e); };
            c.Leave += (s, e) => { if (Leave != null) Leave(s, e); };
            c.TextChanged += (s, e) => { if (TextChanged != null) TextChanged(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(Panel))]
    public class PanelArray : ControlArrayOf<Panel>
    {
        public PanelArray() { }
        public PanelArray(IContainer Container) : base(Container) { }

        public event MouseEventHandler MouseUp;

        protected override void HookUpControlEvents(object o)
        {
            Panel c = (Panel)o;
            c.MouseUp += (s, e) => { if (MouseUp != null) MouseUp(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(PictureBox))]
    public class PictureBoxArray : ControlArrayOf<PictureBox>
    {
        public PictureBoxArray() { }
        public PictureBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler Click;

        protected override void HookUpControlEvents(object o)
        {
            PictureBox c = (PictureBox)o;
            c.Click += (s, e) => { if (Click != null) Click(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(RadioButton))]
    public class RadioButtonArray : ControlArrayOf<RadioButton>
    {
        public RadioButtonArray() { }
        public RadioButtonArray(IContainer Container) : base(Container) { }

        public event EventHandler CheckedChanged;
        public event KeyPressEventHandler KeyPress;

        protected override void HookUpControlEvents(object o)
        {
            RadioButton c = (RadioButton)o;
            c.CheckedChanged += (s, e) => { if (CheckedChanged != null) CheckedChanged(s, e); };
            c.KeyPress += (s, e) => { if (KeyPress != null) KeyPress(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(TextBox))]
    public class TextBoxArray : ControlArrayOf<TextBox>
    {
        public TextBoxArray() { }
        public TextBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler Enter;
        public event KeyEventHandler KeyDown;
        public event KeyPressEventHandler KeyPress;
        public event EventHandler Leave;
        public event EventHandler TextChanged;

        protected override void HookUpControlEvents(object o)
        {
            TextBox c = (TextBox)o;
            c.Enter += (s, e) => { if (Enter != null) Enter(s, e); };
            c.KeyDown += (s, e) => { if (KeyDown != null) KeyDown(s, e); };
            c.KeyPress += (s, e) => { if (KeyPress != null) KeyPress(s, e); };
            c.Leave += (s, e) => { if (Leave != null) Leave(s, e); };
            c.TextChanged += (s, e) => { if (TextChanged != null) TextChanged(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(Timer))]
    public class TimerArray : ControlArrayOf<Timer>
    {
        public TimerArray() { }
        public TimerArray(IContainer Container) : base(Container) { }

        public event EventHandler Tick;

        protected override void HookUpControlEvents(object o)
        {
            Timer c = (Timer)o;
            c.Tick += (s, e) => { if (Tick != null) Tick(s, e); };
        }
    }

    [ProvideProperty("Index", typeof(VScrollBar))]
    public class VScrollBarArray : ControlArrayOf<VScrollBar>
    {
        public VScrollBarArray() { }
        public VScrollBarArray(IContainer Container) : base(Container) { }

        public event ScrollEventHandler Scroll;
        public event EventHandler ValueChanged;

        protected override void HookUpControlEvents(object o)
        {
            VScrollBar c = (VScrollBar)o;
            c.Scroll += (s, e) => { if (Scroll != null) Scroll(s, e); };
            c.ValueChanged += (s, e) => { if (ValueChanged != null) ValueChanged(s, e); };
        }
    }
}
