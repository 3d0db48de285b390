/*
 * Read-only wrapper over an AdvancedValidationRule. Rule rebuilds its equation text through
 * generateEquation on every read, while RegExp passes through unchanged.
 */
using static Dravonix.Symphonia3.Definition.AdvancedValidation;

namespace Dravonix.Symphonia3.MetaElements
{
	internal sealed class MVAdvancedValidationRuleImpl: IMVAdvancedValidationRule
	{
		private AdvancedValidationRule m_rule;
		
		internal MVAdvancedValidationRuleImpl(AdvancedValidationRule rule)
		{
			this.m_rule = rule;
		}

		#region Implementation of IMVAdvancedValidationRule

		public string Rule
		{
			get
			{
				return m_rule.Rule.generateEquation();
			}
		}

		public string RegExp
		{
			get
			{
				return m_rule.RegExp;
			}
		}
		#endregion
	}
}
