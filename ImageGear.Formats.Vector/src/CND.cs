/*
 * Parses one conditional rule from style text. A regex assembled once in the static constructor
 * recognises the rule head, each capture of its value group becomes an IQD, and the rest of the
 * text is handed to a YDD body. When the rule is applied, it tests its values against an element
 * in order and applies the body for the first value that matches.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.XPath;


namespace A
{
	internal class CND : LLD, BND
	{
		internal static string H;
		internal static string I;
		internal static string J;
		private static  string partPattern;
		private static Regex partRegex;
		private IQD[] values;
		private YDD body;

		internal CND(Match match, object owner, bool flag, IList<string> items, JRD source) : base(owner, flag, items, source)
		{
			Group valueGroup	= match.Groups[JZD.B(11062)];
			int count		= valueGroup.Captures.Count;
			System.Collections.ArrayList list	= new System.Collections.ArrayList();
			for(int i = 0; i < count; i++)
			{
				// Each capture is trimmed and passed through IB, and any that end up empty are
				// dropped.
				string value	= this.IB(valueGroup.Captures[i].Value.Trim());
				if(value.Length > 0) list.Add(new IQD(value));

			}

			this.values	= (IQD[]) list.ToArray(typeof(IQD));

		}
		static CND()
		{
			// The pieces build on each other, so H must be set before I, and both before J and the
			// final pattern.
			H = JZD.B(11079);
			I = JZD.B(11134) + H + JZD.B(11159);
			J	= JZD.B(11309) + H + JZD.B(11322) + H + JZD.B(11606) + I + JZD.B(11685);
			partPattern	= JZD.B(11943) + J + JZD.B(11974);
			partRegex = new Regex(partPattern);

		}
		internal static LLD KB(ref string text, object owner, bool flag, IList<string> items, JRD source)
		{
			Match match	= partRegex.Match(text);
			if(match.Success)
			{
				if(match.Length > 0)
				{
					CND rule		= new CND(match, owner, flag, items, source);
					// Drops match.Length characters from the front, which treats the match as
					// starting at the beginning of the text; YDD then advances the same string
					// past the body.
					text			= text.Substring(match.Length);
					rule.body		= new YDD(ref text, rule, flag, source);

					return rule;
				}
			}

			// With no match or an empty match, text is left unchanged.
			return null;
		}

		protected internal override void CB(XmlElement element, string name, IRD media, ZDD target)
		{
			XPathNavigator navigator		= element.CreateNavigator();
			for(int i = 0; i < this.values.Length; i++)
			{
				if(this.values[i] != null)
				{
					// Only the first matching value applies the body, and null entries are
					// skipped.
					if(this.values[i].V(navigator))
					{
						((YDD) this.EB).S(target, this.values[i].I);
						return;
					}
				}
			}

			return;
		}

		public string DB
		{
			get 
			{
				string text		= string.Empty;
				foreach(IQD value in this.values) text += value.C + JZD.B(1271);
				return text.Substring(0, text.Length - 1);
			}
			set
			{
				throw new System.NotImplementedException(JZD.B(11021));
			}
		}
		public override string W
		{
			get { return this.DB + JZD.B(1586) + ((YDD) this.EB).O + JZD.B(1645); }
		}
		public XDD EB
		{
			get { return this.body; }
		}
		public override TID V
		{
			get { return TID.B; }
		}
	}
}
