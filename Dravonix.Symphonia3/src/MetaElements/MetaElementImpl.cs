/*
 * Exposes definition objects through public interfaces: a separator's characters and field path,
 * and paired or conditional syntax rules with their fields. The rule views translate a position in
 * the rule's field list into the field index the rule stores. They resolve that index through the
 * owning syntax-rule collection on first request and cache the result. Each rule view also passes
 * itself to an MVFieldCollection as that collection's IMVFieldCollection source.
 */
using System;
using System.Text;

using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.MetaElements
{
	sealed class MVSeparatorImpl : IMVSeparator
	{
		private SeparatorDefn m_separator;

		public string Value { 
			get { return m_separator.Value; }
			// The setter changes the wrapped SeparatorDefn itself rather than a copy held here.
			set { m_separator.Value = value; }
		}
		public string ReplacementValue { 
			get { return m_separator.Replacement; }
		}
		public string FieldPath { 
			get {
				// When indexes are used, each one is appended after a dot, so ItemPath X with
				// indexes [2, 1] gives X.2.1.
				string path = m_separator.FieldPath.ItemPath;
				if (m_separator.FieldPath.UsingIndexes)
				{
					StringBuilder sb = new StringBuilder(path);
					IntList indexes = m_separator.FieldPath.FieldIndexes;

					for (int i=0; i<indexes.Count; i++)
					{
						sb.Append('.');
						sb.Append(indexes[i]);
					}
					path = sb.ToString();
				}
				return path;
			}
		}
		public int Position { 
			get { return m_separator.Position; }
		}
		public string Initiator { 
			get {
				// An empty initiator falls back to the separator value. Terminator and
				// TerminatorReplacement fall back the same way, to the value and to the
				// replacement.
				if (m_separator.Initiator.Length == 0)
				{
					return m_separator.Value;
				}
				return m_separator.Initiator;
			}
		}
		public string Terminator { 
			get {
				if (m_separator.Terminator.Length == 0)
				{
					return m_separator.Value;
				}
				return m_separator.Terminator;
			}
		}
		public string TerminatorReplacement { 
			get {
				if (m_separator.ReplacementTerminator.Length == 0)
				{
					return m_separator.Replacement;
				}
				return m_separator.ReplacementTerminator;
			}
		}

		internal MVSeparatorImpl(SeparatorDefn separator)
		{
			this.m_separator = separator;
		}
	}

	sealed class MVPairedSyntaxRuleImpl : IMVPairedSyntaxRule, IMVFieldCollection
	{
		public SyntaxRuleType Type
		{
			get { return SyntaxRuleType.Paired; }
		}

		public int FieldCount
		{
			get { return m_rule.PairedFields.Length; }
		}

		internal MVPairedSyntaxRuleImpl(MVSyntaxRuleCollection syntaxRules, 
			Dravonix.Symphonia3.Definition.SyntaxRules.PairedSyntaxRule rule)
		{
			m_syntaxRules = syntaxRules;
			m_rule = rule;
			// There is one cache slot per paired field, filled on the first GetField call for that
			// position.
			m_ArrFields = new IMVField[rule.PairedFields.Length];
			// The field collection is given this object as its IMVFieldCollection source.
			m_fieldCollection = new MVFieldCollection(this);
		}

		public IMVField GetField(int nIndex)
		{
			if (nIndex < 0)
			{
				throw new System.ArgumentOutOfRangeException("nIndex", nIndex,
					"Specified index " + nIndex + " is less than zero");
			}

			if (nIndex >= m_rule.PairedFields.Length)
			{
				throw new System.ArgumentOutOfRangeException("nIndex", nIndex, 
					"Specified index " + nIndex + " is too high");
			}

			if (m_ArrFields[nIndex] != null)
				return m_ArrFields[nIndex];

			// nIndex is a position within the rule; the stored value is the field index the rule
			// refers to, which is resolved through the syntax-rule collection and then cached.
			int nFldIdx = m_rule.PairedFields[nIndex];

			IMVField field = m_syntaxRules.GetField(nFldIdx);
			m_ArrFields[nIndex] = field;

			return m_ArrFields[nIndex];
		}

		public IMVField GetField(string name)
		{
			// Paired rules expose fields by position only, so lookup by name always throws.
			throw new System.InvalidCastException(
				"Cannot call GetField(string) on a paired syntax rule");
		}

		public MVFieldCollection PairedFields
		{
			get { return m_fieldCollection; }
		}

		#region Private Variables
		private IMVField[] m_ArrFields;
		private MVFieldCollection m_fieldCollection;

		private Dravonix.Symphonia3.Definition.SyntaxRules.PairedSyntaxRule m_rule;
		private MVSyntaxRuleCollection m_syntaxRules;
		#endregion
	}

	sealed class MVConditionalSyntaxRuleImpl : IMVConditionalSyntaxRule, IMVFieldCollection
	{
		public SyntaxRuleType Type
		{
			get { return SyntaxRuleType.Conditional; }
		}

		public int FieldCount
		{
			get { return m_rule.ConditionalFields.Length; }
		}

		public IMVField TestField
		{
			get {
				if (this.m_testField != null)
					return m_testField;

				// The test field is resolved on first access and cached, like the listed fields in
				// GetField.
				int nFldIdx = m_rule.TestField;

				m_testField = m_syntaxRules.GetField(nFldIdx);

				return m_testField;

			}
		}

		internal MVConditionalSyntaxRuleImpl(MVSyntaxRuleCollection syntaxRules, 
			Dravonix.Symphonia3.Definition.SyntaxRules.ConditionalSyntaxRule rule)
		{
			m_syntaxRules = syntaxRules;
			m_rule = rule;
			m_ArrFields = new IMVField[rule.ConditionalFields.Length];
			m_fieldCollection = new MVFieldCollection(this);
		}

		public IMVField GetField(int nIndex)
		{
			if (nIndex < 0)
			{
				throw new System.ArgumentOutOfRangeException("nIndex", nIndex,
					"Specified index " + nIndex + " is less than zero");
			}

			if (nIndex >= m_rule.ConditionalFields.Length)
			{
				throw new System.ArgumentOutOfRangeException("nIndex", nIndex, 
					"Specified index " + nIndex + " is too high");
			}

			if (m_ArrFields[nIndex] != null)
				return m_ArrFields[nIndex];

			// This uses the same position-to-field-index translation and caching as the paired
			// rule view.
			int nFldIdx = m_rule.ConditionalFields[nIndex];

			IMVField field = m_syntaxRules.GetField(nFldIdx);
			m_ArrFields[nIndex] = field;

			return m_ArrFields[nIndex];
		}

		public IMVField GetField(string name)
		{
			// Conditional rules expose fields by position only; name lookup always throws
			// InvalidOperationException.
			throw new System.InvalidOperationException(
				"Cannot call GetField(string) on a conditional syntax rule");
		}

		public MVFieldCollection ConditionalFields
		{
			get { return m_fieldCollection; }
		}

		#region Private Variables
		private IMVField[] m_ArrFields;
		private MVFieldCollection m_fieldCollection;
		private IMVField m_testField;

		private Dravonix.Symphonia3.Definition.SyntaxRules.ConditionalSyntaxRule m_rule;
		private MVSyntaxRuleCollection m_syntaxRules;
		#endregion
	}
}
