/*
 * Exposes a definition's conditional list rule as viewer objects. Field positions in the rule are
 * turned into IMVField objects through the shared syntax rule collection, on first request, and
 * then cached so later calls reuse them.
 */
namespace Dravonix.Symphonia3.MetaElements {
	using System;
	using Dravonix.Symphonia3;
	using DSyntaxRules = Dravonix.Symphonia3.Definition.SyntaxRules;

	internal sealed class MVConditionalListSyntaxRuleImpl: IMVConditionalListSyntaxRule, IMVSyntaxRuleBase, IMVFieldCollection {
		public int FieldCount {
			get {
				return m_rule.ConditionalFields.Length;
			}
		}
	
		/// <summary>
		/// Parallel to the rule's ConditionalFields. Slot i holds the field for position i once it
		/// has been resolved, and stays null until then.
		/// </summary>
		private IMVField[] m_ArrFields;
		
		public IMVField TestField {
			get {
				if( m_testField != null ) {
					return m_testField;
				}
				// The test field number indexes the shared syntax rule collection, not this list.
				// It is resolved once and then kept in m_testField.
				int nTestField = m_rule.TestField;
				m_testField = m_syntaxRules.GetField( nTestField );
				return m_testField;
			}
		}
		private IMVField m_testField;

		/// <summary>
		/// Constructor
		/// </summary>
		internal MVConditionalListSyntaxRuleImpl( MVSyntaxRuleCollection syntaxRules, DSyntaxRules.ConditionalListSyntaxRule rule ){
			m_syntaxRules = syntaxRules;
			m_rule = rule;
			m_ArrFields = new IMVField[rule.ConditionalFields.Length];
			m_fieldCollection = new MVFieldCollection( this );
		}
		
		public IMVField GetField( int nIndex ) {
			if( nIndex < 0 ) {
				throw new ArgumentOutOfRangeException( "nIndex", nIndex, "Specified index " + nIndex + " is less than zero" );
			}
			// Valid positions run from 0 to Length-1. For example, with 3 conditional fields,
			// index 3 throws here.
			if( nIndex >= m_rule.ConditionalFields.Length ) {
				throw new ArgumentOutOfRangeException( "nIndex", nIndex, "Specified index " + nIndex + " is too high" );
			}
			if( m_ArrFields[nIndex] != null ) {
				return m_ArrFields[nIndex];
			}
			// Turns a list position into a collection index. Position 1 looks up
			// ConditionalFields[1] in the shared collection and caches the resulting field.
			int nRuleIndex = m_rule.ConditionalFields[nIndex];
			IMVField field = m_syntaxRules.GetField( nRuleIndex );
			m_ArrFields[nIndex] = field;
			return m_ArrFields[nIndex];
		}
		
		public IMVField GetField( string name ) {
			// This rule only supports lookup by position, so any lookup by name throws.
			throw new InvalidOperationException( "Cannot call GetField(string) on a conditional list syntax rule" );
		}
		
		public SyntaxRuleType Type {
			get {
				return SyntaxRuleType.ConditionalList;
			}
		}
		
		public MVFieldCollection ConditionalFields {
			get {
				return m_fieldCollection;
			}
		}
		private MVFieldCollection m_fieldCollection;
		
		private DSyntaxRules.ConditionalListSyntaxRule m_rule;
		private MVSyntaxRuleCollection m_syntaxRules;
		
	} // class MVConditionalListSyntaxRuleImpl
} // namespace Dravonix.Symphonia3.MetaElements
