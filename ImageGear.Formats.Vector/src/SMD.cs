/*
 * Element that refers to an external resource, decides whether that resource is a document it can
 * load as a nested image, and if so builds one. IR tests the reference: file URLs by their
 * extension, others by the web response's content type or URL ending. JR then creates a WID sized
 * from the width and height lengths, gives it a new JWD context, and loads it from the file or the
 * response stream; KR returns that context. The lengths are created lazily and dropped by DF when
 * their attribute changes.
 */
using System;
using System.IO;
using System.Net;
using System.Xml;
using System.Xml.XPath;


namespace A
{
	internal sealed class SMD : ADD, RMD
	{
		private ULD xLength;
		private ULD yLength;
		private ULD widthLength;
		private ULD heightLength;

		private VXD documentHandler;

		private BLD referenceHandler;
		private HJD aspectRatioHandler;
		private OPD propertyHandler;

		public SMD(string prefix, string localName, string namespaceURI, JWD context) : base(prefix, localName, namespaceURI, context)
		{
			this.propertyHandler = new OPD(this);
			this.documentHandler = new VXD(this);
			this.referenceHandler = new BLD(this);
			this.aspectRatioHandler = new HJD(this);

		}


		public bool IR
		{
			get 
			{
				// A reference starting with this prefix is never treated as loadable.
				if(!(this.AH.D.StartsWith(JZD.B(10094))))
				{
					try
					{
						string sUrl = this.referenceHandler.ZQ;

						// We will open the web request to get the document, if
						// it is a web document. Otherwise, we will read from the
						// local file system document.
						if (!String.IsNullOrEmpty(sUrl))
						{
							Uri baseUri = new Uri(sUrl, UriKind.Absolute);
							// File URLs are decided by extension alone, without opening the file.
							// An empty URL or a non-file URL falls through to the web response.
							if(baseUri.IsFile)
								return sUrl.EndsWith(JZD.B(10105), StringComparison.OrdinalIgnoreCase) || sUrl.EndsWith(JZD.B(7521), StringComparison.OrdinalIgnoreCase);
						}

						WebResponse webResponse = this.referenceHandler.BR;
						if(webResponse == null) return false;
				
						string sURI = webResponse.ResponseUri.ToString().ToLower(System.Globalization.CultureInfo.InvariantCulture);
						return webResponse.ContentType.StartsWith(JZD.B(10114)) || sURI.EndsWith(JZD.B(10105), StringComparison.OrdinalIgnoreCase) || sURI.EndsWith(JZD.B(7521), StringComparison.OrdinalIgnoreCase);
					}
					catch(WebException)
					{
						return false;
					}
					catch(IOException)
					{
						return false;
					}
				}
				
				return false;
			}
		}

		public WID JR
		{
			get 
			{ 
				// Every read evaluates IR again and builds and loads a new image, so each read of
				// JR or KR yields a separate image.
				if(this.IR)
				{
					WID document = (WID) SP.BO;
					if(document != null)
					{
						// Width and height are truncated to whole units, so 120.9 becomes 120.
						WID image            = (WID) document.V((long) this.RG.C.I, (long) this.SG.C.I);
						JWD imageContextfinal = new JWD(image);
						image.J			   = imageContextfinal;
						string uri           = this.referenceHandler.ZQ;
						Uri baseUri          = new Uri(uri, UriKind.Absolute);

						if(baseUri.IsFile)
						{
							Stream data = File.OpenRead(baseUri.LocalPath);
							imageContextfinal.ZR(uri, data);
						}
						else
						{
							Stream data = this.referenceHandler.BR.GetResponseStream();
							imageContextfinal.ZR(uri, data);
						}

						return image;
						
		
					}
				}

				return null; 
			}
		}
		public override MND JF
		{
			get { return MND.D; }
		}
		public ULD RG
		{
			get 
			{
				if (this.widthLength == null) 
					this.widthLength = new YWD(this, JZD.B(10003), CLD.B, JZD.B(1277));

				return this.widthLength;
			}
		}
		public ULD SG
		{
			get 
			{
				if (this.heightLength == null) this.heightLength = new YWD(this, JZD.B(10014), CLD.A, JZD.B(1277));
				return this.heightLength;
			}
		}

		public ULD PG
		{
			get 
			{
				if (this.xLength == null) 
					this.xLength = new YWD(this, JZD.B(3286), CLD.B, JZD.B(1277));
						
				return this.xLength;
			}
		}
		public ULD QG
		{
			get 
			{
				if (this.yLength == null) 
					this.yLength = new YWD(this, JZD.B(9493), CLD.A, JZD.B(1277));

				return this.yLength;
			}
		}

		public DFD CM
		{
			get 
			{
				string id = this.GetAttribute(JZD.B(10141));
				if (string.IsNullOrEmpty(id))
				{
					return null;
				}
				// If no element is registered under the id, elements whose tag name equals the
				// attribute's name are scanned for one whose JZD.B(628) attribute equals the id,
				// and the first match wins.
				XmlElement node = this.SP.GetElementById(id);
				if (node == null)
				{
					XmlElement documentElement = this.SP.DocumentElement;
					XmlNodeList elementsByTagName = documentElement.GetElementsByTagName(JZD.B(10141));
					if ((elementsByTagName != null) && (elementsByTagName.Count != 0))
					{
						for (int i = 0; i < elementsByTagName.Count; i++)
						{
							XmlElement candidate = elementsByTagName[i] as XmlElement;
							if ((candidate != null) && string.Equals(id, candidate.GetAttribute(JZD.B(628))))
							{
								node = candidate;
								break;
							}
						}
					}
				}
				// A found node that is not an EFD yields null.
				return (node as EFD);
			}
		}

		public OSD AH
		{
			get { return this.referenceHandler.AH; }
		}
		public BLD FQ
		{
			get { return this.referenceHandler; }
		}
		public System.Xml.XmlElement GQ
		{
			get { return this.referenceHandler.AR as System.Xml.XmlElement; }
		}

		public WPD FG
		{
			get { return this.aspectRatioHandler.FG; }
		}

		//--- SMD --------------------------------------------------------------------
		public JWD KR()
		{
			WID image = this.JR;
			if(image == null) return null;
			
			return (JWD) image.J;
		}

		public override void DF(System.Xml.XmlAttribute attribute)
		{
			// Attributes in a namespace are not passed on to base.DF, and neither are the four
			// length attributes.
			if(attribute.NamespaceURI.Length == 0)
			{
				string name = attribute.LocalName;
				if(name == JZD.B(3286))
				{
					this.xLength	= null;
					return;
				}
				if(name == JZD.B(9493))
				{
					this.yLength = null;
					return;
				}
				if(name == JZD.B(10003))
				{
					this.widthLength = null;
					return;
				}
				if(name == JZD.B(10014))
				{
					this.heightLength = null;
					return;
				}

				base.DF(attribute);
			}

		}
		public KTD ZF
		{
			get { return this.propertyHandler.D; }
		}
		public VRD AG
		{
			get { return this.documentHandler.AG; }
		}
		public VRD BG
		{
			get { return this.documentHandler.BG; }
		}
		public VRD CG
		{
			get { return this.documentHandler.CG; }
		}
		public bool DG(string value) { return this.documentHandler.DG(value); }
	}
}
