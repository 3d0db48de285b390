namespace Dravonix.Symphonia3.MetaElements
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using Dravonix.Symphonia3;
    using Dravonix.Symphonia3.MessageComponents;
    using Dravonix.Symphonia3.Definition;
    using Dravonix.Symphonia3.ParserEvents;
    using Dravonix.Symphonia3.Diagnostics;
    using Dravonix.Utils;

   //<doc id="STMSG10035"/>
    internal sealed class MVAdvancedValidationImpl: IMVAdvancedValidation
    {
        /// <summary>
        /// Create a new advanced validation icondition object for use in the MetaValue API to inspect a Symphonia message set instance.
        /// </summary>
        /// <param name="val">The language data object that describes an advanced validation condition.</param>
        internal MVAdvancedValidationImpl(AdvancedValidation val)
        {
            m_val = val;
            // Rule wrappers are created lazily in GetRule; the count is fixed when this object is
            // built.
            m_rules = new MVAdvancedValidationRuleImpl[m_val.RuleCount];
            m_ruleCollection = new MVAdvancedValidationRuleCollection(this);
        }

        #region Advanced validation rules

        /// <summary>
        /// Get the rule object.
        /// </summary>
        //<doc id="STMSG10036"/>
        internal IMVAdvancedValidationRule GetRule(int nIndex)
        {
            if (nIndex < 0)
                throw new ArgumentOutOfRangeException("nIndex", nIndex,
                    "Specified index " + nIndex + " is less than zero");
            else if (nIndex >= RuleCount)
                throw new ArgumentOutOfRangeException("nIndex", nIndex,
                    "Specified index " + nIndex + " is too high");
            else
            {
                if (m_rules[nIndex] == null)
                    m_rules[nIndex] = new MVAdvancedValidationRuleImpl(m_val.GetRule(nIndex));

                return m_rules[nIndex];
            }
        }

        /// <summary>
        /// Get the number of rule objects contained by the validation condition object.
        /// </summary>
        //<doc id="STMSG10037"/>
        internal int RuleCount
        {
            get
            {
                // Taken from the table size, so it matches the rule count at construction even if
                // the definition changes later.
                return m_rules.Length;
            }
        }

        /// <summary>
        /// Get the regular expression.
        /// </summary>
        //<doc id="STMSG10038"/>
        public string RegExpWhenAllRulesAreFalse
        {
            get
            {
                return m_val.RegExpFalse;
            }
        }

        /// <summary>
        /// Get the collection of validation rule objects.
        /// </summary>
        //<doc id="STMSG10033"/>
        //<doc id="STMSG10034"/>
        public Dravonix.Symphonia3.MetaElements.MVAdvancedValidationRuleCollection Rules
        {
            get
            {
                return m_ruleCollection;
            }
        }

        #endregion

        /// <summary>
        /// The language data object that describes an advanced validation condition.
        /// </summary>
		private AdvancedValidation m_val;

        /// <summary>
        /// An internal table of rule objects.
        /// </summary>
		private MVAdvancedValidationRuleImpl[] m_rules;

        /// <summary>
        /// The collection of rule objects, used by IMVAdvancedValidationRuleCollection. It is created by the constructor.
        /// </summary>
		private MVAdvancedValidationRuleCollection m_ruleCollection;
    }
}
