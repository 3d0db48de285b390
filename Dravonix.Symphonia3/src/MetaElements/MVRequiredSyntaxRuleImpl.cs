/*
 * Presents a required syntax rule as a collection of fields, turning the rule's field numbers into
 * field objects on demand. Each field number is resolved through the syntax rule collection the
 * first time its index is asked for, then cached in an array with one slot per required field. The
 * field collection handed out is built over this object.
 */
using System;

using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Definition.SyntaxRules;

namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary >
	/// Summary description for MVRequiredSyntaxRuleImpl.
	/// </summary >
	internal sealed class MVRequiredSyntaxRuleImpl : IMVRequiredSyntaxRule, IMVFieldCollection
	{
		private IMVField[] m_ArrFields;
		private MVFieldCollection m_fieldCollection;
		private RequiredSyntaxRule m_rule;
		private MVSyntaxRuleCollection m_syntaxRules;

		internal MVRequiredSyntaxRuleImpl(MVSyntaxRuleCollection syntaxRules, RequiredSyntaxRule rule)
		{
			m_syntaxRules = syntaxRules;
			m_rule = rule;
			// A null slot means that field has not been resolved yet.
			m_ArrFields = new IMVField[rule.RequiredFields.Length];
			m_fieldCollection = new MVFieldCollection(this);
		}

		/// <summary>
		/// The index must lie between 0 and the count minus one; with three required fields, index
		/// 3 throws. On first access, the stored field number, not the index, is passed to the
		/// syntax rule collection.
		/// </summary>
		public IMVField GetField(int nIndex)
		{
			if (nIndex < 0)
			{
				throw new ArgumentOutOfRangeException(
					"nIndex", nIndex, "Specified index " + nIndex + " is less than zero");
			}

			if (nIndex >= m_rule.RequiredFields.Length)
			{
				throw new ArgumentOutOfRangeException(
					"nIndex", nIndex, "Specified index " + nIndex + " is too high");
			}

			// If a lookup returned null, the slot stays null and the lookup repeats on the next
			// call.
			if (m_ArrFields[nIndex] != null)
			{
				return m_ArrFields[nIndex];
			}

			int fieldNum = m_rule.RequiredFields[nIndex];
			IMVField field = m_syntaxRules.GetField(fieldNum);
			m_ArrFields[nIndex] = field;
			return m_ArrFields[nIndex];
		}

		/// <summary>
		/// Fields of this rule are reached only by position, so lookup by name always throws.
		/// </summary>
		public IMVField GetField(string name)
		{
			throw new InvalidOperationException("Cannot call GetField(string) on a required syntax rule");
		}

		#region IMVRequiredSyntaxRule Members

		public MVFieldCollection RequiredFields
		{
			get
			{
				return m_fieldCollection;
			}
		}

		#endregion

		#region IMVSyntaxRuleBase Members

		public int FieldCount
		{
			get
			{
				return m_rule.RequiredFields.Length;
			}
		}

		public SyntaxRuleType Type
		{
			get
			{
				return SyntaxRuleType.Required;
			}
		}

		#endregion
	}
}
