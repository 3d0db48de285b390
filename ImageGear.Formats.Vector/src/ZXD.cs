/*
 * Makes an XML entity reference node usable as an event target: the constructor pairs it with a
 * TSD built around this node, and each NCD and OCD member forwards its arguments unchanged to that
 * helper. The members are explicit implementations, reachable only through those interfaces.
 */
namespace A
{
    using System;

    /// <summary>
    /// Entity reference node that is an event target.
    /// </summary>
    internal class ZXD : System.Xml.XmlEntityReference, MCD, LCD, OCD, NCD
    {
        /// <summary>
        /// The document must also be an XmlDocument, or the cast throws InvalidCastException before
        /// the base constructor runs.
        /// </summary>
        protected internal ZXD(string name, YHD document)
            : base(name, (System.Xml.XmlDocument)document)
        {
            this.eventTarget = new TSD(this);
        }
        #region NCD Members

        void NCD.FE(string type, WLD listener, bool useCapture)
        {
            this.eventTarget.FE(type, listener, useCapture);
        }

        void NCD.GE(string type, WLD listener, bool useCapture)
        {
            this.eventTarget.GE(type, listener, useCapture);
        }

        bool NCD.HE(JED evt)
        {
            return this.eventTarget.HE(evt);
        }

        void NCD.IE(string namespaceURI, string type, WLD listener, bool useCapture, Object group)
        {
            this.eventTarget.IE(namespaceURI, type, listener, useCapture, group);
        }

        void NCD.JE(string namespaceURI, string type, WLD listener, bool useCapture)
        {
            this.eventTarget.JE(namespaceURI, type, listener, useCapture);
        }

        bool NCD.KE(string namespaceURI, string type)
        {
            return this.eventTarget.KE(namespaceURI, type);
        }

        bool NCD.LE(string namespaceURI, string type)
        {
            return this.eventTarget.LE(namespaceURI, type);
        }

        #endregion

        #region OCD Members

        void OCD.ME(JED evt)
        {
            this.eventTarget.ME(evt);
        }

        #endregion

        /// <summary>
        /// Assigned only in the constructor.
        /// </summary>
        private TSD eventTarget;
    }
}
