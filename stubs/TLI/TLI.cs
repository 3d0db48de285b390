// Stand-in for the TypeLib Information library (tlbinf32, ProgId "TLI.TLIApplication") as its VB
// callers use it: InterfaceInfoFromObject lists an object's members (public properties as property
// gets/lets, public methods as functions, and _NewEnum with DISPID_NEWENUM for an enumerable object),
// read here from the object's type by reflection instead of from a COM type library.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;

namespace TLI
{
    public enum InvokeKinds
    {
        INVOKE_UNKNOWN = 0,
        INVOKE_FUNC = 1,
        INVOKE_PROPERTYGET = 2,
        INVOKE_PROPERTYPUT = 4,
        INVOKE_PROPERTYPUTREF = 8
    }

    [ProgId("TLI.TLIApplication")]
    public class TLIApplication
    {
        // DISPID_NEWENUM: the member COM gives an object's enumerator.
        private const int DISPID_NEWENUM = -4;
        // First member id that COM hands out for a class interface's members.
        private const int FIRST_DISPID = 0x60020000;

        public InterfaceInfo InterfaceInfoFromObject(object @Object)
        {
            if (@Object == null) throw new ArgumentNullException("Object");
            var members = new List<MemberInfo>();
            int nextId = FIRST_DISPID;
            var flags = BindingFlags.Public | BindingFlags.Instance;
            Type t = @Object.GetType();
            foreach (PropertyInfo p in t.GetProperties(flags))
            {
                int id = DispIdOf(p, ref nextId);
                int nParams = p.GetIndexParameters().Length;
                if (p.GetGetMethod() != null) members.Add(new MemberInfo(p.Name, id, InvokeKinds.INVOKE_PROPERTYGET, nParams));
                if (p.GetSetMethod() != null)
                {
                    var kind = p.PropertyType.IsValueType || p.PropertyType == typeof(string) ? InvokeKinds.INVOKE_PROPERTYPUT : InvokeKinds.INVOKE_PROPERTYPUTREF;
                    members.Add(new MemberInfo(p.Name, id, kind, nParams));
                }
            }
            foreach (MethodInfo m in t.GetMethods(flags))
            {
                if (m.IsSpecialName || m.DeclaringType == typeof(object)) continue;
                if (m.Name == "GetEnumerator" && typeof(IEnumerable).IsAssignableFrom(t)) continue;
                members.Add(new MemberInfo(m.Name, DispIdOf(m, ref nextId), InvokeKinds.INVOKE_FUNC, m.GetParameters().Length));
            }
            if (typeof(IEnumerable).IsAssignableFrom(t))
                members.Add(new MemberInfo("_NewEnum", DISPID_NEWENUM, InvokeKinds.INVOKE_PROPERTYGET, 0));
            return new InterfaceInfo(members);
        }

        private static int DispIdOf(System.Reflection.MemberInfo m, ref int nextId)
        {
            var attr = (DispIdAttribute)Attribute.GetCustomAttribute(m, typeof(DispIdAttribute));
            return attr != null ? attr.Value : nextId++;
        }
    }

    public class InterfaceInfo
    {
        private readonly Members _members;
        internal InterfaceInfo(List<MemberInfo> members) { _members = new Members(members); }
        public Members Members { get { return _members; } }
    }

    public class Members : IEnumerable
    {
        private readonly List<MemberInfo> _items;
        internal Members(List<MemberInfo> items) { _items = items; }
        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class MemberInfo
    {
        internal MemberInfo(string name, int memberId, InvokeKinds invokeKind, int parameterCount)
        {
            Name = name; MemberId = memberId; InvokeKind = invokeKind; Parameters = new Parameters(parameterCount);
        }
        public string Name { get; private set; }
        public int MemberId { get; private set; }
        public InvokeKinds InvokeKind { get; private set; }
        public Parameters Parameters { get; private set; }
    }

    public class Parameters
    {
        internal Parameters(int count) { Count = count; }
        public int Count { get; private set; }
    }
}
