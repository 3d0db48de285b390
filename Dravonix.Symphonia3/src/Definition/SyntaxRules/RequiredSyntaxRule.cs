using System;
using System.Collections;

using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition.SyntaxRules {
	
	/// <summary>
	/// Required Syntax Rule definition  At least one of the fields must be present.
	/// </summary>
	internal sealed class RequiredSyntaxRule : SyntaxRuleBase {
		int[] m_indexes;

		#region Propeties
		internal override Dravonix.Symphonia3.MetaElements.SyntaxRuleType Type {
			get { return Dravonix.Symphonia3.MetaElements.SyntaxRuleType.Required; }
		}

		/// <summary>
		/// The array of field indexes for this rule.
		/// </summary>
		internal int[] RequiredFields {
			get { return m_indexes; }
		}
		#endregion

		#region Loader
		/// <summary>
		/// Loads the definition of the SR.
		/// </summary>
		/// <param name="msgset"></param>
		/// <param name="stream"></param>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version) {
			//Go get our ID, directly assigning it.
			m_nID = stream.ReadInt();

			//Allocate the array to read our field indexes.
			int length = stream.ReadInt();
			// A length of zero gives an empty rule; Validate then finds no present field and would
			// fail when it reads the first index for the error path.
			m_indexes = new int[length];

			//Get each field index.
			for(int i = 0; i < length; i++) {
				// Indexes are read in stream order, and that order is kept for the error message
				// and the reported first field.
				m_indexes[i] = stream.ReadInt();
			}
		}
		#endregion

		#region Syntax Rule Methods
		/// <summary>
		/// Internal Syntax Rule checker.
		/// </summary>
		/// <param name="pFields"></param>
		/// <param name="pElem"></param>
		/// <param name="pChildren"></param>
		/// <param name="errs"></param>
		/// <param name="reportWarnings"></param>
		/// <returns></returns>
		internal override bool Validate(FieldDefn[] pFields, InternalElement pElem, InternalElement[] pChildren, SeparatorList separators, ArrayList errs, bool reportWarnings, Dravonix.Symphonia3.Parser.ErrorPosition errorPosition) {
			#region Get the effective severity of this syntax rule.
			// The severity comes from the configured error settings, so the same violation may be
			// reported as an error, a warning or not at all.
			ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.RequiredSyntaxRuleError);

			//if this error is Ignored or this is a warning and we don't want them, just quit.
			if(ErrorSeverity.Ignore == severity || (ErrorSeverity.Warning == severity && false == reportWarnings)) {
				// Returning true when the check is skipped means an ignored or unwanted warning
				// never fails validation.
				return true;
			}
			#endregion Get the effective severity of this syntax rule.

			#region Check this rule.
			//store this off in a local, especially since we are going to use it in a loop.
			int length = m_indexes.Length;

			//Loop through each of the fields, the moment one is present we can end this loop.
			for(int i = 0; i < length; i++) {
				// Each stored index must be a valid position in pChildren and pFields, since it is
				// used without a range check.
				int index = m_indexes[i];

				//Now check the child.
				if(pChildren[index] != null && !pChildren[index].IsEmpty) {
					//We found a field that is present, we don't need to go any further.

					return true;
				}
			}
				
			//Generate an error message.
			string errString = "Required Syntax Rule Violated: None of the fields ";

			//Loop through them again and add them to our fixed up error string.
			for(int i = 0; i < length; i++) {
				if(i != 0) errString += ", ";
				// Field names are listed in the order the rule stores them, for example "A, B, C"
				// for three indexes.
				errString += pFields[m_indexes[i]].name;
			}

			//End the string.
			errString += " are present.";
            
			//store it off in our error position object.
			errorPosition.Path = pElem.Path + '/' + pFields[m_indexes[0]].name;
			// The error path names only the first field of the rule, with a position that counts
			// from one, so index 0 reports field position 1.
			errorPosition.NumericalPath = "";
			errorPosition.FieldPosition = m_indexes[0] + 1;
			errs.Add(new ValidationError(errorPosition, errString, ErrorCode.RequiredSyntaxRuleError, severity));

			//return false.
			return false;
			#endregion Check this rule.
		}

		/// <summary>
		/// We do not create fields which are required by these rules, at this time, we dont know which one of the rule 
		/// fields to fill in, so the answer is always false to this message. 
		/// </summary>
		/// <param name="nFldIndex"></param>
		/// <param name="elem"></param>
		/// <param name="children"></param>
		/// <returns></returns>
		internal override bool IsFieldRequiredBySyntaxRule(int nFldIndex, InternalElement elem, FieldBase[] children) {
			// The rule cannot choose which of its fields to create, so it never marks a single
			// field as required.
			return false;
		}
		#endregion Syntax Rule Methods
	}
}
