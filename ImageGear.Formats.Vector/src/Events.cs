// Written for the build from its callers (TMD, VMD, ZXD, ImGearEvent, ImGearListEvent): the DOM event
// interfaces of the SVG document and the event target that the nodes hand their listener calls to.
using System.Collections.Generic;

namespace A
{
    /// <summary>An event listener: called with the event that reaches its target.</summary>
    internal delegate void WLD(JED evt);

    /// <summary>An event: its type and namespace (ImGearEvent implements it).</summary>
    internal interface JED
    {
        string HB { get; }
        string OB { get; }
    }

    /// <summary>An event about an item of a list (ImGearListEvent).</summary>
    internal interface KED : JED
    {
    }

    /// <summary>The phase an event is in. Values: only uniqueness matters (no source gives them).</summary>
    internal enum RND : ushort
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3
    }

    /// <summary>An event target: listeners added and removed by type (and namespace), events dispatched.</summary>
    internal interface NCD
    {
        void FE(string type, WLD listener, bool useCapture);
        void GE(string type, WLD listener, bool useCapture);
        bool HE(JED evt);
        void IE(string namespaceUri, string type, WLD listener, bool useCapture, object group);
        void JE(string namespaceUri, string type, WLD listener, bool useCapture);
        bool KE(string namespaceUri, string type);
        bool LE(string namespaceUri, string type);
    }

    /// <summary>The event target as the document sees it: ME dispatches an event that the document raised.</summary>
    internal interface OCD : NCD
    {
        void ME(JED evt);
    }

    /// <summary>
    /// The listener store of one node. Listeners are kept by namespace and type; HE and ME call the listeners of
    /// the event's type on this node. HE returns true (no listener can cancel: the events hold no cancel flag).
    /// </summary>
    internal sealed class TSD
    {
        private readonly OCD owner;
        private readonly List<KeyValuePair<string, WLD>> listeners = new List<KeyValuePair<string, WLD>>();

        public TSD(OCD owner)
        {
            this.owner = owner;
        }

        private static string Key(string namespaceUri, string type)
        {
            return (namespaceUri ?? string.Empty) + "\u0001" + type;
        }

        public void FE(string type, WLD listener, bool useCapture)
        {
            this.IE(null, type, listener, useCapture, null);
        }

        public void GE(string type, WLD listener, bool useCapture)
        {
            this.JE(null, type, listener, useCapture);
        }

        public bool HE(JED evt)
        {
            this.ME(evt);
            return true;
        }

        public void IE(string namespaceUri, string type, WLD listener, bool useCapture, object group)
        {
            if (listener != null)
            {
                this.listeners.Add(new KeyValuePair<string, WLD>(Key(namespaceUri, type), listener));
            }
        }

        public void JE(string namespaceUri, string type, WLD listener, bool useCapture)
        {
            string key = Key(namespaceUri, type);
            int index = this.listeners.FindIndex(delegate(KeyValuePair<string, WLD> item) { return item.Key == key && item.Value == listener; });
            if (index >= 0)
            {
                this.listeners.RemoveAt(index);
            }
        }

        public bool KE(string namespaceUri, string type)
        {
            string key = Key(namespaceUri, type);
            return this.listeners.Exists(delegate(KeyValuePair<string, WLD> item) { return item.Key == key; });
        }

        public bool LE(string namespaceUri, string type)
        {
            return this.KE(namespaceUri, type);
        }

        public void ME(JED evt)
        {
            if (evt == null)
            {
                return;
            }
            string key = Key(evt.OB, evt.HB);
            foreach (KeyValuePair<string, WLD> item in this.listeners.ToArray())
            {
                if (item.Key == key)
                {
                    item.Value(evt);
                }
            }
        }
    }
}
