/*
 * Text node with its own event target, forwarding every event call to a TSD, that tells its owning
 * document whenever its value is set.
 */
using System.Xml;


namespace A
{
	internal class VMD : System.Xml.XmlText, UMD, QID
	{
		private TSD eventTarget;

		protected internal VMD(string text, YHD document) : base(text, document)
		{
			// Each text node gets its own TSD, created with this node as its target.
			this.eventTarget	= new TSD(this);

		}

		//--- NCD --------------------------------------------------------------------
		void NCD.FE(string type, WLD listener, bool useCapture) { this.eventTarget.FE(type, listener, useCapture); }
		void NCD.GE(string type, WLD listener, bool useCapture) { this.eventTarget.GE(type, listener, useCapture); }
		bool NCD.HE(JED evt) { return this.eventTarget.HE(evt); }
		void NCD.IE(string namespaceUri, string type, WLD listener, bool useCapture, object group) { this.eventTarget.IE(namespaceUri, type, listener, useCapture, group); }
		void NCD.JE(string namespaceUri, string type, WLD listener, bool useCapture) { this.eventTarget.JE(namespaceUri, type, listener, useCapture); }
		bool NCD.KE(string namespaceUri, string type) { return this.eventTarget.KE(namespaceUri, type); }
		bool NCD.LE(string namespaceUri, string type) { return this.eventTarget.LE(namespaceUri, type); }

		//--- XmlText ----------------------------------------------------------------
		public override string Value
		{
			get 
			{ 
				return base.Value; 
			}
			set
			{
				base.Value = value;
				// The document is notified after the base value changes, so OI sees the new text.
				// Owners that are not YHD are not told.
				YHD document = this.OwnerDocument as YHD;
				if(document != null) document.OI(this);
			}
		}

		//--- OCD --------------------------------------------------------------------
		void OCD.ME(JED evt) { this.eventTarget.ME(evt); }

	}
}
