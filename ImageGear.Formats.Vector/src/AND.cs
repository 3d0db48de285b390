/*
 * Describes a resource given either by an XML processing instruction's pseudo-attributes or by an
 * element's attributes, and records its href, type, title and media list. The owner node supplies
 * the base URI that DB resolves the href against. Text is read lazily. An owning element gives its
 * inner text directly. Any other owner triggers a single web request in CB, and the outcome is
 * cached in contentLoaded, contentAvailable and content. Items can be chained through R, and BB
 * walks that chain to the nearest owner node.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;

using SharpVectors.Net;

namespace A
{
	internal class AND : ZMD
	{
		/// <summary>
		/// Set just before the request is made, so a failed fetch is not retried on later reads of
		/// AB.
		/// </summary>
		private bool contentLoaded;
		private bool contentAvailable;
		private IRD media;
		private string title;
		private string href;
		private ZMD parent;
		private XmlNode ownerNode;
		private bool disabled;
		private string type;
		private string content;

		protected AND(string mediaText)
		{
			this.title	= string.Empty;
			this.href	= string.Empty;
			this.type	= string.Empty;
			// Null or empty media text gives a default IRD instead of being parsed.
			if(string.IsNullOrEmpty(mediaText)) this.media = new IRD();
			else this.media	= new IRD(mediaText);

		}
		public AND(XmlProcessingInstruction instruction) : this(string.Empty)
		{
			// Each match yields one name/value pair. Names that match none of the four keys are
			// ignored, and a repeated key keeps its last value.
			Regex regex		= new Regex(JZD.B(10929));
			Match match		= regex.Match(instruction.Data);
			while(match.Success)
			{
				string name	= match.Groups[JZD.B(1589)].Value;
				string value	= match.Groups[JZD.B(1598)].Value;
				if(name != null)
				if(name == JZD.B(8743)) this.href = value;
				else if(name == JZD.B(3614)) this.type = value;
				else if(name == JZD.B(212)) this.title = value;
				else if(name == JZD.B(11010)) this.media = new IRD(value);

				match			= match.NextMatch();
			}

			this.ownerNode = instruction;

		}
		public AND(XmlElement element) : this(string.Empty)
		{
			if(element.HasAttribute(JZD.B(8743))) this.href = element.Attributes[JZD.B(8743)].Value;
			if(element.HasAttribute(JZD.B(3614))) this.type = element.Attributes[JZD.B(3614)].Value;
			if(element.HasAttribute(JZD.B(212))) this.title = element.Attributes[JZD.B(212)].Value;
			if(element.HasAttribute(JZD.B(11010))) this.media = new IRD(element.Attributes[JZD.B(11010)].Value);

			this.ownerNode = element;

		}
		public AND(XmlNode node, string href, string type, string title, string mediaText) : this(mediaText)
		{
			this.ownerNode     = node;
			this.href     = href;
			this.type     = type;
			this.title     = title;

		}

		internal string AB
		{
			get 
			{
				if (this.S is XmlElement) return this.S.InnerText;
				
				// Load and decode the content if not already done
				if(!this.contentLoaded) this.CB();
				
				// Return the content
				if(this.contentAvailable) return this.content;
				else return string.Empty;
			}
		}

		protected internal virtual void V(XmlElement element, string name, IRD mediaList, ZDD target)
		{
		}
		/// <summary>
		/// Recurses through R until it reaches an item with an owner node, so every item without
		/// one must have an AND as its R.
		/// </summary>
		internal XmlNode BB()
		{
			// Returns the element or the node parent
			return this.S != null ? this.S : ((AND) this.R).BB();
		}
		internal void CB()
		{
			// The request is built before contentLoaded is set, so an exception from DB here
			// leaves the content unloaded and the next read of AB tries again.
			WebRequest webReq = new ExtendedHttpWebRequest(this.DB);
			this.contentLoaded = true;
			try
			{
				WebResponse webRes		= webReq.GetResponse();
				this.contentAvailable		= true;

				// The final true lets a byte-order mark override Encoding.Default.
				StreamReader reader		= new StreamReader(webRes.GetResponseStream(), Encoding.Default, true);
				this.content			= reader.ReadToEnd();
				reader.Close();

			}
			catch
			{
				this.contentAvailable		= false;
				this.content			= string.Empty;
			}

		}

		public UQD O
		{
			get { return this.media; }
		}
		public string P
		{
			get { return this.title; }
		}

		public string Q
		{
			get { return this.href; }
		}
		public Uri DB
		{
			get 
			{ 
				Uri uri		= null;
				// No owner or a null BaseURI leaves uri null and raises InvalidDataException. A
				// relative href resolves against the base, and an absolute href replaces it.
				if ((this.ownerNode != null) && (this.ownerNode.BaseURI != null)) uri	= new Uri(new Uri(this.ownerNode.BaseURI), this.Q);
				if(uri == null) throw new InvalidDataException();

				return uri; 
			}
		}
		public ZMD R
		{
			get { return this.parent; }
			set { this.parent = value; }
		}
		public XmlNode S
		{
			get { return this.ownerNode; }
		}
		public bool T
		{
			get { return this.disabled; }
			set { this.disabled = value; }
		}
		public string U
		{
			get { return this.type; }
		}

	}
}
