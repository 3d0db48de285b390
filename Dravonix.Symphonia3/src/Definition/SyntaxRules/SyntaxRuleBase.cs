/*
 * Base for the syntax rules a definition applies to an element's children. Each rule carries an ID
 * and a Type. Validate appends any ValidationError to errs and returns false on violation.
 * IsFieldRequiredBySyntaxRule tells whether the rule forces a given field.
 */
using System;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;
using Dravonix.FixIt;
using System.Collections;

namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	internal abstract class SyntaxRuleBase
	{
		/// <summary>
		/// Internal rather than private so subclass loaders, such as ExclusiveSyntaxRule.Load, can
		/// assign it directly from the stream.
		/// </summary>
		internal int m_nID;

		internal int ID
		{
			get
			{
				return m_nID;
			}
		}

		internal abstract SyntaxRuleType Type
		{
			get;
		}

		internal abstract bool Validate(FieldDefn[] fields, 
				InternalElement elem, 
				InternalElement[] children,
				SeparatorList separators,
				ArrayList errs, 
				bool reportWarnings, 
				ErrorPosition errorPosition);

		internal abstract bool IsFieldRequiredBySyntaxRule(int nFldIndex,
			InternalElement elem, 
			FieldBase[] children);

	}
}
