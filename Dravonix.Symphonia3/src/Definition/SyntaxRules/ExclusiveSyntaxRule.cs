/*
 * Enforces that at most one field from a listed set is present in an element, where present means
 * non-null and not empty. The indexes come from a definition stream. Validate first checks the
 * configured severity for ExclusiveSyntaxRuleError, stops at the second present field it meets,
 * and adds one ValidationError naming that field and the first present one. The rule never makes a
 * field required.
 */
using System;
using System.IO;
using System.Collections;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;
using Dravonix.FixIt;

namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	internal sealed class ExclusiveSyntaxRule : SyntaxRuleBase
	{
		#region Private definitions

		/// <summary>
		/// Positions into the children array, kept in the order they were read from the stream.
		/// </summary>
		private int[] m_indexes;
		#endregion

		internal int[] ExclusiveFields
		{
			get
			{
				return m_indexes;
			}
		}

		internal override SyntaxRuleType Type
		{
			get
			{
				return SyntaxRuleType.Exclusive;
			}
		}

		/// <summary>
		/// Reads the rule ID, then the field count, then that many field indexes; reading in any
		/// other order would misparse the stream.
		/// </summary>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version)
		{
			m_nID = stream.ReadInt();
			int countFlds = stream.ReadInt();
			m_indexes = new int[countFlds];
			for(int i = 0; i < countFlds; ++i)
				m_indexes[i] = stream.ReadInt();
			return;
		}

		internal override bool Validate(FieldDefn[] pFields, InternalElement pElem, 
			InternalElement[] pChildren, SeparatorList separators,
			ArrayList errs, bool reportWarnings, ErrorPosition errorPosition)
		{
			// When the severity is Ignore, or is Warning while warnings are not reported, the rule
			// passes without looking at the children.
			ErrorSeverity esev = separators.GetValidErrSettingErrType(ErrorCode.ExclusiveSyntaxRuleError);

			if (esev == ErrorSeverity.Ignore || 
				(esev == ErrorSeverity.Warning && !reportWarnings))
				return true;

			int nFirstFieldIndex = -1;
			int nCurrentFieldIndex = -1;
			bool bViolation = false;

			// Example: indexes [1,3,5], with child 1 empty and children 3 and 5 present. The first
			// present field becomes 3; at 5 a violation is found and nCurrentFieldIndex stays 5,
			// so the error names fields 3 and 5.
			for (int ni = 0; ni < m_indexes.Length; ++ni)
			{
				nCurrentFieldIndex = m_indexes[ni];
				if (pChildren[nCurrentFieldIndex] != null && !pChildren[nCurrentFieldIndex].IsEmpty && nFirstFieldIndex == -1)
				{
					nFirstFieldIndex = nCurrentFieldIndex;
				}
				else if (pChildren[nCurrentFieldIndex] != null && !pChildren[nCurrentFieldIndex].IsEmpty && nFirstFieldIndex != -1)
				{
					bViolation = true;
					break;
				}
			}
			if (bViolation)
			{
				string desc;
				desc = "Exclusive Syntax Rule Violated: Field " + pFields[nFirstFieldIndex].name +  " and Field " + pFields[nCurrentFieldIndex].name +  " are both present";
				// The error points at the second present field, below the element's path;
				// FieldPosition is one-based, so index 5 is reported as position 6.
				errorPosition.Path = pElem.Path + "/" + pFields[nCurrentFieldIndex].name;
				errorPosition.NumericalPath = "";
				errorPosition.FieldPosition = nCurrentFieldIndex + 1;
				errs.Add(new ValidationError(errorPosition, desc, ErrorCode.ExclusiveSyntaxRuleError, esev));
				return false;
			}

			return true;
		}
		
		/// <summary>
		/// An exclusive set only forbids fields appearing together, so it never forces any field to
		/// be present.
		/// </summary>
		internal override bool IsFieldRequiredBySyntaxRule(int nFldIndex, 
			InternalElement elem, FieldBase[] children)
		{
			return false;
		}

	}
}
