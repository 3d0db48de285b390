/*
 * Answers code-vocabulary lookups by running namespace-qualified XPath queries over the XML
 * resources added to the repository. Lookups depend on AddRepositoryResource having run first,
 * because the first resource fixes the "rep" prefix mapping in _Xnsm and the last-change date, and
 * every later query reuses that mapping. Each lookup first finds the vocabulary element through
 * ExtractVocabulary. It then selects coded values or a default code system beneath it, turning
 * each coded value node into a CodedValue with ExtractCodedValue. A vocabulary or code that cannot
 * be found yields an empty collection or null.
 */
using System;
using System.Xml;
using System.Xml.XPath;
using Dorrezo.Sdk.Common;
using System.Collections.ObjectModel;
using System.Globalization;
namespace Dorrezo.Sdk.Runtime.Services.Internal
{
	/// <summary>
	/// Service for the Code Services
	/// </summary>
	internal class CodeRepository : Repository, IRepositoryEditor
	{
		#region private constants

		/// <summary>
		/// Formatted with the vocabulary name; the leading "//" searches the whole resource
		/// document, not only the children of the root.
		/// </summary>
		private const string _SelectVocabularyOfRepository = "//rep:codevocabulary[@identifier='{0}']";
		/// <summary>
		/// Picks only coded values that carry no scope element, so they count as valid in every
		/// context.
		/// </summary>
		private const string _SelectCodedValueOfVocabulary = "rep:codesystem/rep:codes/rep:codedvalue[count(rep:scope)=0]";
		private const string _SelectCodedValueOfVocabularyContextAware = "rep:codesystem/rep:codes/rep:codedvalue[count(rep:scope)=0 or rep:scope/rep:context/@value='{0}']";
		private const string _SelectDisplayNameOfCodedValue = "rep:displayname[@locale='{0}']";
		private const string _SelectCode = "@code";
		/// <summary>
		/// Relative to a codedvalue node: going up through codes reaches the enclosing codesystem
		/// element, whose attributes describe the system of that code.
		/// </summary>
		private const string _SelectCodesystemidFromCodedValue = "../../@systemid";
		private const string _SelectCodesystemnameFromCodedValue = "../../@systemname";
		private const string _SelectCodesystemversionFromCodedValue = "../../@version";
		private const string _SelectTextOfDisplayname = "@text";
		/// <summary>
		/// Chooses a codesystem that has a default marker with no scope, meaning it is the default
		/// in every context.
		/// </summary>
		private const string _SelectDefaultCodesystemOfVocabulary = "rep:codesystem[count(rep:default)>0 and count(rep:default/rep:scope)=0]";
		/// <summary>
		/// Like the expression above, but a default scoped to the formatted context also qualifies.
		/// </summary>
		private const string _SelectDefaultCodesystemOfVocabularyContextAware = "rep:codesystem[(count(rep:default)>0 and count(rep:default/rep:scope)=0) or rep:default/rep:scope/rep:context/@value='{0}']";
		private const string _SelectCodesystemid = "@systemid";
		private const string _SelectCodesystemname = "@systemname";
		private const string _SelectCodesystemversion = "@version";
		private const string _SelectCodedValue = "rep:codesystem/rep:codes/rep:codedvalue[@code='{0}']";

		#endregion

		#region private fields
		/// <summary>
		/// Maps the "rep" prefix to the namespace of the first resource's repository element; it
		/// stays null until AddRepositoryResource runs, and every query in this class passes it.
		/// </summary>
		private XmlNamespaceManager _Xnsm;
		#endregion

		#region public overrides

		/// <summary>
		/// Gets the date and time the repository was last updated.
		/// </summary>
		/// <value></value>
		/// <returns>
		/// The date and time the repository was last updated.
		/// </returns>
		public override DateTime LastChanged
		{
			get
			{
				return this._LastChanged;
			}
		}
		#endregion

		#region IRepositoryEdiotr Members

		/// <summary>
		/// Adds the specified resource to the repository.
		/// </summary>
		/// <param name="resource">Resource to add</param>
		public override void AddRepositoryResource(IXPathNavigable resource)
		{
			// The base class stores the resource so that GetResources returns it to
			// ExtractVocabulary.
			base.AddRepositoryResource(resource);

			// Only the first resource sets the namespace mapping and the last-change date; later
			// resources are stored but must use the same namespace.
			if (this._Xnsm == null)
			{
				XPathNavigator nav = resource.CreateNavigator();

				this._Xnsm = new XmlNamespaceManager(nav.NameTable);

				// Looks through the top-level elements for one named "repository"; if several
				// match, the last one wins, and if none matches nav stays on the navigator the
				// resource created.
				XPathNodeIterator iter = nav.SelectChildren(XPathNodeType.Element);

				while (iter.MoveNext())
				{
					if (iter.Current.Name.Equals("repository"))
					{
						nav = iter.Current;
					}
				}

				// The prefix binds to the namespace of whatever node nav ended on, so the query
				// constants resolve against that namespace.
				this._Xnsm.AddNamespace("rep", nav.NamespaceURI);

				XPathNavigator changeatt = nav.SelectSingleNode("@lastChangeDate");

				if (changeatt == null)
				{
					// Without the attribute, the current LastChanged value, which starts at
					// today's date, is written back as yyyy-MM-dd, and _LastChanged is left
					// unchanged.
					nav.CreateAttribute(String.Empty, "lastChangeDate", String.Empty, this.LastChanged.ToString("yyyy-MM-dd", DateTimeFormatInfo.InvariantInfo));
				}
				else
				{
					DateTime parsedDate = DateTime.MinValue;
					// A date that cannot be parsed under the invariant culture leaves _LastChanged
					// at its initial value of today.
					if (DateTime.TryParse(changeatt.Value, DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out parsedDate))
					{
						this._LastChanged = parsedDate;
					}
				}
			}
		}
		#endregion

		#region internal

		private System.Collections.Generic.Dictionary<Type, string> _AlreadyRegisteredIds = new System.Collections.Generic.Dictionary<Type, string>();
		private DateTime _LastChanged = DateTime.Today;

		#endregion internal

		/// <summary>
		/// Returns the possible codes of specific vocabulary.
		/// </summary>
		/// <param name="identifier">Identifier to use in order to access the vocabulary.</param>
		///<param name="contextScope">Context, in order to narrow the result</param>
		/// <returns>The found coded values.</returns>
		internal Collection<CodedValue> GetPossibleCodes(VocabularyIdentifier identifier, string contextScope)
		{
			Collection<CodedValue> result = new Collection<CodedValue>();
			// A null root means no resource holds this vocabulary, and the empty collection is
			// returned.
			XPathNavigator root = ExtractVocabulary(identifier);


			if (root != null)
			{

				string selExp = CodeRepository._SelectCodedValueOfVocabulary;

				// Null means no context filtering: only unscoped codes are returned. Any non-null
				// string, even empty, switches to the context-aware query.
				if (contextScope != null)
				{
					selExp = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectCodedValueOfVocabularyContextAware, contextScope);
				}

				XPathNodeIterator iter = root.Select(selExp, this._Xnsm);


				while (iter.MoveNext())
				{
					// Each matching node becomes a CodedValue tagged with the caller's identifier,
					// in document order.
					CodedValue cv = this.ExtractCodedValue(iter.Current, identifier);
					result.Add(cv);
				}
			}

			return result;
		}

		/// <summary>
		/// Returns all the display names of a specific vocabulary.
		/// </summary>
		/// <param name="identifier">Identifier to use in order to access the vocabulary.</param>
		/// <param name="locale">The locale in which to display the names.</param>
		/// <param name="contextScope">Context, in order to narrow the result.</param>
		/// <returns>The found display names.</returns>
		internal Collection<DisplayName> GetDisplayNames(VocabularyIdentifier identifier, string locale, string contextScope)
		{
			Collection<DisplayName> result = new Collection<DisplayName>();
			XPathNavigator root = ExtractVocabulary(identifier);


			if (root != null)
			{
				string selExp = CodeRepository._SelectCodedValueOfVocabulary;

				if (contextScope != null)
				{
					selExp = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectCodedValueOfVocabularyContextAware, contextScope);
				}

				XPathNodeIterator iter = root.Select(selExp, this._Xnsm);


				while (iter.MoveNext())
				{
					CodedValue cv = this.ExtractCodedValue(iter.Current, identifier);
					DisplayName dn = new DisplayName();
					dn.AssociatedValue = cv;

					// Rebuilt for each coded value; it selects the displayname child whose locale
					// attribute equals the requested locale exactly.
					string selLocale = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectDisplayNameOfCodedValue, locale);

					XPathNavigator localizedDisplayName = iter.Current.SelectSingleNode(selLocale, this._Xnsm);

					// When a localized name exists, both its text and the locale are set on the
					// result.
					if (localizedDisplayName != null)
					{
						string displaytext = localizedDisplayName.SelectSingleNode(CodeRepository._SelectTextOfDisplayname, this._Xnsm).Value;

						dn.Locale = locale;
						dn.Text = displaytext;
					}
					else
					{
						// Falls back to the raw code as text and leaves Locale unset, so callers
						// can tell that no localized name was found.
						dn.Text = cv.Code;
					}
					result.Add(dn);
				}
			}

			return result;
		}

		/// <summary>
		/// Returns the default code system of a specific vocabulary.
		/// </summary>
		/// <param name="identifier">Identifier to use in order to access the vocabulary.</param>
		///<param name="context">Context, in order to narrow the result</param>
		/// <returns>Null, if a default code system could not be determined.</returns>
		internal CodeSystem GetDefaultCodeSystem(VocabularyIdentifier identifier, string context)
		{
			XPathNavigator root = ExtractVocabulary(identifier);

			if (root != null)
			{
				// Same null-versus-non-null rule for the context as in GetPossibleCodes.
				string selExp = CodeRepository._SelectDefaultCodesystemOfVocabulary;

				if (context != null)
				{
					selExp = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectDefaultCodesystemOfVocabularyContextAware, context);
				}

				// SelectSingleNode returns the first qualifying codesystem in document order, so
				// when several are marked default the earliest one wins.
				XPathNavigator codesystem = root.SelectSingleNode(selExp, this._Xnsm);

				if (codesystem != null)
				{
					XPathNavigator systemidNav = codesystem.SelectSingleNode(CodeRepository._SelectCodesystemid, this._Xnsm);
					XPathNavigator versionNav = codesystem.SelectSingleNode(CodeRepository._SelectCodesystemversion, this._Xnsm);
					XPathNavigator systemnameNav = codesystem.SelectSingleNode(CodeRepository._SelectCodesystemname, this._Xnsm);

					CodeSystem result = new CodeSystem(null);

					result.SystemId = CodeRepository.ReadValue(systemidNav);
					result.SystemName = CodeRepository.ReadValue(systemnameNav);
					result.Version = CodeRepository.ReadValue(versionNav);



					// A codesystem with none of the three attributes is treated as no default at
					// all. For example, a default element on a bare codesystem returns null here.
					if (String.IsNullOrEmpty(result.SystemId) && String.IsNullOrEmpty(result.SystemName) && String.IsNullOrEmpty(result.Version))
					{
						result = null;
					}

					return result;
				}

			}

			return null;
		}

		/// <summary>
		/// Gets the display name for a specific coded value and a specific locale.
		/// </summary>
		/// <param name="codedValue">The coded value with which to match the display name.</param>
		/// <param name="locale">The locale.</param>
		/// <returns></returns>
		internal DisplayName GetDisplayName(CodedValue codedValue, string locale)
		{
			// Unlike the collection lookups, a missing coded value or locale throws instead of
			// yielding null.
			if (codedValue == null)
			{
				throw new ArgumentNullException("codedValue");
			}

			if (locale == null)
			{
				throw new ArgumentNullException("locale");
			}

			DisplayName result = null;

			VocabularyIdentifier identifier = codedValue.Identifier;

			// Without a vocabulary name or a code there is nothing to look up, and null is
			// returned.
			if (identifier != null && identifier.Name != null && codedValue.Code != null)
			{
				XPathNavigator root = ExtractVocabulary(identifier);
				string selVocabulary = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectCodedValue, codedValue.Code);

				if (root != null)
				{
					// Only the first codedvalue with this code anywhere under the vocabulary's
					// codesystems is used.
					XPathNavigator codednav = root.SelectSingleNode(selVocabulary, this._Xnsm);

					if (codednav != null)
					{
						CodedValue cv = this.ExtractCodedValue(codednav, identifier);
						result = new DisplayName();
						result.AssociatedValue = cv;

						string selLocale = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectDisplayNameOfCodedValue, locale);
						XPathNavigator localizedDisplayName = codednav.SelectSingleNode(selLocale, this._Xnsm);

						if (localizedDisplayName != null)
						{
							string displaytext = localizedDisplayName.SelectSingleNode(CodeRepository._SelectTextOfDisplayname, this._Xnsm).Value;

							result.Locale = locale;
							result.Text = displaytext;
						}
						else
						{
							// Same fallback as GetDisplayNames: the code becomes the text and
							// Locale stays unset.
							result.Text = cv.Code;
						}
					}

				}
			}

			return result;
		}

		private XPathNavigator ExtractVocabulary(VocabularyIdentifier identifier)
		{

			// identifier must not be null; its Name is inserted into the vocabulary selector.
			string selVocabulary = String.Format(CultureInfo.InvariantCulture, CodeRepository._SelectVocabularyOfRepository, identifier.Name);

			// Resources are searched in the order GetResources yields them, and the first one that
			// contains the vocabulary wins. Later resources with the same identifier are never
			// consulted.
			foreach (IXPathNavigable resource in this.GetResources())
			{
				XPathNavigator root = resource.CreateNavigator().SelectSingleNode(selVocabulary, this._Xnsm);

				if (root != null)
				{
					return root;
				}
			}

			return null;
		}

		private CodedValue ExtractCodedValue(XPathNavigator codedValueXmlNode, VocabularyIdentifier identifier)
		{
			CodedValue result = new CodedValue();

			// The code is read from the codedvalue node's own code attribute.
			string code = codedValueXmlNode.SelectSingleNode(CodeRepository._SelectCode, this._Xnsm).Value;

			XPathNavigator codesystemid = codedValueXmlNode.SelectSingleNode(CodeRepository._SelectCodesystemidFromCodedValue, this._Xnsm);
			XPathNavigator codesystemversion = codedValueXmlNode.SelectSingleNode(CodeRepository._SelectCodesystemversionFromCodedValue, this._Xnsm);
			XPathNavigator codesystemname = codedValueXmlNode.SelectSingleNode(CodeRepository._SelectCodesystemnameFromCodedValue, this._Xnsm);

			result.Identifier = identifier;
			result.Code = code;

			// A CodeSystem is attached only when the enclosing codesystem has at least one of the
			// three attributes; otherwise System keeps whatever value CodedValue starts with.
			if (codesystemid != null || codesystemversion != null || codesystemname != null)
			{
				CodeSystem system = new CodeSystem(null);

				system.SystemId = CodeRepository.ReadValue(codesystemid);
				system.SystemName = CodeRepository.ReadValue(codesystemname);
				system.Version = CodeRepository.ReadValue(codesystemversion);

				result.System = system;
			}

			return result;
		}

		/// <summary>
		/// Turns a node that is absent into null instead of a null dereference, so attributes that
		/// are missing become null properties.
		/// </summary>
		private static string ReadValue(XPathNavigator node)
		{
			string result = null;
			if (node != null)
			{
				result = node.Value;
			}

			return result;
		}


	}
}
