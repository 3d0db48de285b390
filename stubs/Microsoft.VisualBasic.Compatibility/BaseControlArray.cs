// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): the base of the VB6
// control arrays (controls by Index, Load/Unload, events handed on with the control as sender).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray : Component, ISupportInitialize, IEnumerable
    {
        private readonly SortedDictionary<short, object> m_controls = new SortedDictionary<short, object>();
        private readonly Dictionary<object, short> m_indices = new Dictionary<object, short>();
        private readonly HashSet<object> m_hooked = new HashSet<object>();
        private bool m_initializing;

        protected BaseControlArray() { }

        protected BaseControlArray(IContainer Container) : this()
        {
            if (Container != null) Container.Add(this);
        }

        public short Count() { return (short)m_controls.Count; }

        public short LBound()
        {
            foreach (short k in m_controls.Keys) return k;
            return 0;
        }

        public short UBound()
        {
            short last = -1;
            foreach (short k in m_controls.Keys) last = k;
            return last;
        }

        public IEnumerator GetEnumerator()
        {
            return new List<object>(m_controls.Values).GetEnumerator();
        }

        /// <summary>Makes a new member at Index like the lowest-numbered one, in the same container, hidden.</summary>
        public void Load(short Index)
        {
            if (m_controls.ContainsKey(Index)) throw new ArgumentException("Object already loaded", "Index");
            if (m_controls.Count == 0) throw new InvalidOperationException("The control array has no member to copy.");
            object template = m_controls[LBound()];
            object created = Activator.CreateInstance(GetControlInstanceType());
            foreach (PropertyDescriptor pd in TypeDescriptor.GetProperties(template))
            {
                if (pd.IsReadOnly || pd.Name == "Name" || pd.Name == "Parent" || pd.Name == "Visible" || pd.Name == "Index") continue;
                if (pd.SerializationVisibility == DesignerSerializationVisibility.Hidden) continue;
                try
                {
                    if (pd.ShouldSerializeValue(template)) pd.SetValue(created, pd.GetValue(template));
                }
                catch (Exception)
                {
                    // A property the new member refuses keeps its default.
                }
            }
            Control tc = template as Control;
            Control nc = created as Control;
            if (tc != null && nc != null)
            {
                nc.Visible = false;
                if (tc.Parent != null) tc.Parent.Controls.Add(nc);
            }
            BaseSetIndex(created, Index, true);
        }

        public void Unload(short Index)
        {
            object o;
            if (!m_controls.TryGetValue(Index, out o)) throw new ArgumentException("Control array element " + Index + " doesn't exist", "Index");
            m_controls.Remove(Index);
            m_indices.Remove(o);
            m_hooked.Remove(o);
            Control c = o as Control;
            if (c != null && c.Parent != null) c.Parent.Controls.Remove(c);
            IDisposable d = o as IDisposable;
            if (d != null) d.Dispose();
        }

        public void BeginInit() { m_initializing = true; }

        public void EndInit()
        {
            m_initializing = false;
            foreach (object o in new List<object>(m_controls.Values)) Hook(o);
        }

        protected bool BaseCanExtend(object target)
        {
            return target != null && GetControlInstanceType().IsInstanceOfType(target);
        }

        protected short BaseGetIndex(object o)
        {
            short i;
            if (o != null && m_indices.TryGetValue(o, out i)) return i;
            return -1;
        }

        protected void BaseSetIndex(object o, short Index, bool fIsLoading = false)
        {
            short old;
            if (m_indices.TryGetValue(o, out old)) m_controls.Remove(old);
            object there;
            if (m_controls.TryGetValue(Index, out there) && !ReferenceEquals(there, o)) m_indices.Remove(there);
            m_controls[Index] = o;
            m_indices[o] = Index;
            if (!m_initializing || fIsLoading) Hook(o);
        }

        protected bool BaseShouldSerializeIndex(object o) { return m_indices.ContainsKey(o); }

        protected void BaseResetIndex(object o)
        {
            short i;
            if (m_indices.TryGetValue(o, out i))
            {
                m_indices.Remove(o);
                m_controls.Remove(i);
                m_hooked.Remove(o);
            }
        }

        protected object BaseGetItem(short Index)
        {
            object o;
            if (m_controls.TryGetValue(Index, out o)) return o;
            throw new IndexOutOfRangeException("Control array element " + Index + " doesn't exist");
        }

        private void Hook(object o)
        {
            if (m_hooked.Add(o)) HookUpControlEvents(o);
        }

        protected abstract Type GetControlInstanceType();

        protected virtual void HookUpControlEvents(object o) { }
    }

    /// <summary>Base of the arrays of ActiveX (AxHost) controls.</summary>
    public abstract class BaseOcxArray : BaseControlArray
    {
        protected BaseOcxArray() { }
        protected BaseOcxArray(IContainer Container) : base(Container) { }
    }

    /// <summary>The typed part shared by the arrays of one kind of control.</summary>
    public abstract class ControlArrayOf<T> : BaseControlArray, IExtenderProvider where T : class
    {
        protected ControlArrayOf() { }
        protected ControlArrayOf(IContainer Container) : base(Container) { }

        public bool CanExtend(object target) { return target is T && BaseCanExtend(target); }
        public short GetIndex(T o) { return BaseGetIndex(o); }
        public void SetIndex(T o, short Index) { BaseSetIndex(o, Index); }
        public bool ShouldSerializeIndex(T o) { return BaseShouldSerializeIndex(o); }
        public void ResetIndex(T o) { BaseResetIndex(o); }
        public T this[short Index] { get { return (T)BaseGetItem(Index); } }

        protected override Type GetControlInstanceType() { return typeof(T); }
    }
}
