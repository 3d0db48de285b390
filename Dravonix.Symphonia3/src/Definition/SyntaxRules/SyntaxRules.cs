/*
 * Holds the syntax rules for one composite level, nested rule sets keyed by field index, and a set
 * of rule IDs to leave out at this level. Load reads this tree recursively from a definition
 * stream. Amalgamate then folds in rules from another tree and from the fields' composite
 * definitions, so each position ends up with every rule that applies to it. Validate runs one
 * level's rules, and getChildSyntaxRules lets a caller descend to a composite child.
 */
using System.Collections;

using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.Definition.SyntaxRules
{
	internal sealed class SyntaxRules
	{
		private ArrayList		m_lstSyntaxRules;
		/// <summary>
		/// Maps a field index to the nested SyntaxRules for that composite child; Hashtable gives
		/// null for an index with no entry.
		/// </summary>
		private Hashtable		m_mapChildren;
		/// <summary>
		/// Used as a set, with each rule ID stored as both key and value; rules with these IDs are
		/// not copied in when merging.
		/// </summary>
		private Hashtable		m_setUnusedRules;
		
		internal ArrayList Rules {
			get { return m_lstSyntaxRules; }
		}

		internal SyntaxRules()
		{
			m_lstSyntaxRules = new ArrayList();
			m_mapChildren = new Hashtable(20);
			m_setUnusedRules = new Hashtable();
		}

		internal bool Load(MessageSetDefn msgset, DefinitionStream stream, int version)
		{
			int i, len = stream.ReadInt();

			for (i = 0; i < len; ++i) {
				// Each rule begins with one type byte; a byte that matches none of the five cases
				// adds no rule and reads nothing more for that rule.
				SyntaxRuleType type = (SyntaxRuleType)stream.ReadByte();

				switch (type) {
					case SyntaxRuleType.Paired: {
							PairedSyntaxRule pSpec = new PairedSyntaxRule();
							pSpec.Load(msgset, stream, version);

							m_lstSyntaxRules.Add(pSpec);
							break;
						}
					case SyntaxRuleType.Conditional: {
							ConditionalSyntaxRule pCondSpec = new ConditionalSyntaxRule();
							pCondSpec.Load(msgset, stream, version);

							m_lstSyntaxRules.Add(pCondSpec);
							break;
						}
					case SyntaxRuleType.ConditionalList: {
							ConditionalListSyntaxRule pListSpec = new ConditionalListSyntaxRule();
							pListSpec.Load(msgset, stream, version);

							m_lstSyntaxRules.Add(pListSpec);
							break;
						}
					case SyntaxRuleType.Required: {
							RequiredSyntaxRule pSpec = new RequiredSyntaxRule();
							pSpec.Load(msgset, stream, version);

							m_lstSyntaxRules.Add(pSpec);
							break;
						}
					case SyntaxRuleType.Exclusive: {
							ExclusiveSyntaxRule pSpec = new ExclusiveSyntaxRule();
							pSpec.Load(msgset, stream, version);

							m_lstSyntaxRules.Add(pSpec);
							break;
						}
				}
			}
			int numUnusedRuleIds = stream.ReadInt();
			if (numUnusedRuleIds > 0) {
				for (int j = 0; j < numUnusedRuleIds; j++) {
					
					int RuleId = stream.ReadInt();
					m_setUnusedRules[RuleId] = RuleId;
				}
			}
			// Children follow as pairs of a field index and a nested rule set in the same format.
			// A nested set is always read in full, but it is kept only when its Load returns true.
			int count = stream.ReadInt();
			for (int j = 0; j < count; j++)
			{
				int nIndex = stream.ReadInt();
				SyntaxRules child = new SyntaxRules();
				if(child.Load(msgset, stream, version))
				{
					m_mapChildren[nIndex] = child;
				}
			}
			// Returning false for a level with no rules, no children and no unused IDs lets the
			// parent skip storing it.
			if(m_lstSyntaxRules.Count == 0 && m_mapChildren.Count == 0 && m_setUnusedRules.Count == 0)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		/// <summary>
		/// Adds pOther's rules unless their ID is in this level's unused set, then merges children
		/// the same way. The rule objects are shared, not copied. pFields must cover every child
		/// index used by pOther.
		/// </summary>
		internal void Amalgamate(SyntaxRules pOther, FieldDefn[] pFields)
		{
			if (pOther != null) {
				for (int i = 0; i < pOther.m_lstSyntaxRules.Count; i++) {
					bool bAdd = true;
					if (m_setUnusedRules != null &&
						m_setUnusedRules.Count != 0) {
						SyntaxRuleBase pRule = (SyntaxRuleBase)pOther.m_lstSyntaxRules[i];
						if (m_setUnusedRules[pRule.ID] != null) {
							bAdd = false;
						}
					}
					if (bAdd) {
						m_lstSyntaxRules.Add(pOther.m_lstSyntaxRules[i]);
					}
				}

				foreach (DictionaryEntry pItem in pOther.m_mapChildren) {
					int nIndex = (int)pItem.Key;
					SyntaxRules pMap = (SyntaxRules)m_mapChildren[nIndex];
					if (pMap == null) {
						pMap = new SyntaxRules();
						m_mapChildren[nIndex] = pMap;
					}
					pMap.AmalgamateInternal((SyntaxRules) pItem.Value, pFields[nIndex].composite);
				}
			}

			// This runs after pOther's children are merged, so unused IDs taken from them already
			// filter the composite's own rules. For example, if pOther's child at index 2 lists
			// rule 7, then rule 7 from field 2's composite is skipped. It also runs when pOther is
			// null.
			for (int j = 0; j < pFields.Length; j++) {
				if (pFields[j].fieldType == FieldDefn.FieldType.Composite) {
					
					SyntaxRules pMap = (SyntaxRules)m_mapChildren[j];
					if (pMap == null) {
						SyntaxRules pNew = new SyntaxRules();
						m_mapChildren[j] = pNew;
					}
					pMap = (SyntaxRules)m_mapChildren[j];
					pMap.Amalgamate(pFields[j].composite.SyntaxRules, pFields[j].composite.Fields);
				}
			}

			//remove any empty rules we may have just added
			if(pOther != null)
			{
				// Removes only the entries for pOther's children that are still empty after the
				// merges above.
				foreach (DictionaryEntry pItem in pOther.m_mapChildren) {
					int nIndex = (int)pItem.Key;
					SyntaxRules pNext = (SyntaxRules)m_mapChildren[nIndex];
					// The test ignores the unused set, so a child that holds only unused IDs is
					// dropped as well.
					if(pNext.m_lstSyntaxRules.Count == 0 && pNext.m_mapChildren.Count == 0)
					{
						m_mapChildren.Remove(nIndex);
					}
				}
			}
		}

		/// <summary>
		/// This filters against this level's unused set before pOther's unused IDs are merged in,
		/// so those IDs only affect later merges.
		/// </summary>
		private void AmalgamateInternal(SyntaxRules pOther, CompositeDefn pComposite)
		{
			if (pOther == null)
				return;

			for (int i = 0; i < pOther.m_lstSyntaxRules.Count; i++) {
				bool bAdd = true;
				if (m_setUnusedRules != null &&
					m_setUnusedRules.Count != 0) {
					SyntaxRuleBase pRule = (SyntaxRuleBase)pOther.m_lstSyntaxRules[i];
					if (m_setUnusedRules[pRule.ID] != null) {
						bAdd = false;
					}
				}
				if (bAdd) {
					m_lstSyntaxRules.Add(pOther.m_lstSyntaxRules[i]);
				}
			}
			
			foreach (DictionaryEntry pItem in pOther.m_setUnusedRules) {
				int nID = (int)pItem.Key;
				m_setUnusedRules[nID] = nID;
			}

			foreach (DictionaryEntry pItem in pOther.m_mapChildren) {
				int nIndex = (int)pItem.Key;
				SyntaxRules pMap = (SyntaxRules)m_mapChildren[nIndex];
				if (pMap == null) {
					pMap = new SyntaxRules();
					m_mapChildren[nIndex] = pMap;
				}
				pMap.AmalgamateInternal((SyntaxRules) pItem.Value, pComposite);
			}
		}

		/// <summary>
		/// Every rule runs even after a failure, so each failing rule may add its own errors to
		/// errs. The return value counts the failed rules and is 0 when there are none.
		/// </summary>
		internal int Validate(FieldDefn[] pFields, InternalElement pElem, InternalElement[]  pChildren, SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition)
		{
			int		numErrors = 0;

			for (int nIndex = 0; nIndex < m_lstSyntaxRules.Count; nIndex++) {
				SyntaxRuleBase rule = (SyntaxRuleBase)m_lstSyntaxRules[nIndex];
				bool result = rule.Validate(pFields, pElem, pChildren, separators, errs, reportWarnings, errorPosition);
				if (!result)
					++numErrors;
			}

			return numErrors;
		}

		/// <summary>
		/// Returns null when no rules were loaded or merged for that field index.
		/// </summary>
		internal SyntaxRules getChildSyntaxRules(int nFieldIndex){
			if(nFieldIndex < 0)
				throw new System.ArgumentOutOfRangeException("nFieldIndex", nFieldIndex, "Specified index " + nFieldIndex + " is less than zero");
			
			SyntaxRules pSyntaxRule = (SyntaxRules)m_mapChildren[nFieldIndex];
				
			return pSyntaxRule;
		}

		/// <summary>
		/// Checks only this level's rules, not its children, and stops at the first rule that
		/// requires the field.
		/// </summary>
		internal bool IsFieldRequiredBySyntaxRules(int nFldIndex, InternalElement elem, FieldBase[]  children)
		{
			int numRules = m_lstSyntaxRules.Count;
			for (int nIndex = 0; nIndex < numRules; nIndex++) {
				if(((SyntaxRuleBase)m_lstSyntaxRules[nIndex]).IsFieldRequiredBySyntaxRule(nFldIndex, elem, children))
					return true;
			}
			return false;
		}
	}
}
