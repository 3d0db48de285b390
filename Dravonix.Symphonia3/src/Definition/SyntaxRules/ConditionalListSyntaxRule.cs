/*
 * Checks the conditional-list rule for one element: when the test field has content, at least one
 * of the listed fields must have content too. Load reads the test field index and the listed field
 * indexes from the definition stream. Validate indexes the element's children with them and adds a
 * ValidationError at the configured severity. IsFieldRequiredBySyntaxRule reports a listed field
 * as required.
 */
using System;
using System.IO;
using System.Collections;           // ArrayList
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.MessageComponents;   // for SeparatorList
using Dravonix.Symphonia3.Parser;       // for ErrorPosition

namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	#region class ConditionalListSyntaxRule

	/// <summary>
	/// Class: ConditionalListSyntaxRule
	/// Notes: Enforces an element where if one field is present, another set of
	///  fields are required.
	/// </summary>
	internal sealed class ConditionalListSyntaxRule : SyntaxRuleBase
	{
		internal override Dravonix.Symphonia3.MetaElements.SyntaxRuleType Type
		{
			get { return Dravonix.Symphonia3.MetaElements.SyntaxRuleType.ConditionalList; }
		}

		internal int[] ConditionalFields
		{
			get { return m_indexes; }
		}

		internal int TestField
		{
			get { return m_nTestField; }
		}

		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version)
		{
			// Reads must follow the stream layout: ID, test field index, count of listed fields,
			// then that many indexes.
			m_nID = stream.ReadInt();
			m_nTestField = stream.ReadInt();
			int nLen = stream.ReadInt();
			m_indexes = new int[nLen];

			for (int jj = 0; jj < nLen; jj++)
			{
				m_indexes[jj] = stream.ReadInt();
			}

		}

		internal override bool Validate(FieldDefn[] fields, InternalElement elem,
			InternalElement[] children,
			SeparatorList separators, ArrayList errs, bool reportWarnings,
			ErrorPosition errorPosition)
		{
			if (children[m_nTestField] == null || children[m_nTestField].IsEmpty)
				return true;

			ErrorSeverity sev = separators.GetValidErrSettingErrType(
				ErrorCode.ConditionalListSyntaxRuleError);
			// An ignored error, or a warning when warnings are not reported, lets the element pass
			// without an error entry.
			if (sev == ErrorSeverity.Ignore ||
				(sev == ErrorSeverity.Warning && !reportWarnings)
				)
				return true;

			// One listed field with content is enough to satisfy the rule.
			for(int jj=0; jj<m_indexes.Length; jj++)
			{
				if(children[m_indexes[jj]] != null &&		// it's valid to be null -- happens w/ nested comps
					!children[m_indexes[jj]].IsEmpty)
					return true;
			}

			string errMsg =  "Conditional List Syntax Rule Violated: Field " +
				fields[m_nTestField].name + " is present, but fields ";

			for (int jj = 0; jj < m_indexes.Length; jj++)
			{
				if (jj != 0)
					errMsg += ", ";

				int idx = m_indexes[jj];
				errMsg += fields[idx].name;
			}

			errMsg += " are not present.";

			errorPosition.Path = elem.Path + "/" + fields[m_nTestField].name;
			errorPosition.NumericalPath = "";
			// Field position is one-based, so test field index 2 is reported as position 3.
			errorPosition.FieldPosition = m_nTestField + 1;

			errs.Add(new ValidationError(errorPosition, errMsg, 
				ErrorCode.ConditionalListSyntaxRuleError, sev));

			return false;
		}

	  internal override bool IsFieldRequiredBySyntaxRule(int nFldIndex,
			InternalElement elem, FieldBase[] children)
		{
			// Only a rule with a single listed field can force that field, since with more
			// alternatives any one of them satisfies Validate.
			if (m_indexes.Length == 1 && m_indexes[0] == nFldIndex)
			{
				SegmentImplBase segElem = (SegmentImplBase)elem;
				bool bOutputDefaultValues =
						segElem.SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;

				// Here && binds tighter than ||. The field is required when the test field has
				// content, or when the test field has a default value and either defaults are
				// output or the test field is required.
				if ((children[m_nTestField] != null &&
					   !children[m_nTestField].IsEmpty)
						|| (bOutputDefaultValues || segElem.IsFieldRequired(m_nTestField))
						&& segElem.HasFieldDefaultValue(m_nTestField))
					return true;
			}
			return false;
		}

		// fields this test is conditional upon
		int[] m_indexes;
		// field that causes the indexes to be required
		int m_nTestField;
	}
	#endregion
}
