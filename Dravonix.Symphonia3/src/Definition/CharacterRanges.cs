using System;
using System.Collections;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Holds the allowed and disallowed character ranges loaded for one field; each range is kept
	/// in exactly one of the two lists.
	/// </summary>
	internal sealed class CharacterRanges
	{
		/// <summary>
		/// Contains the CharacterRange objects which represent allowed characters for this
		/// fields value.
		/// </summary>
		private ArrayList	m_vAllowed;
		/// <summary>
		/// Contains the CharacterRange objects which represent disallowed characters for this
		/// fields value.
		/// </summary>
		private ArrayList	m_vDisallowed;

		/// <summary>
		/// Returns total number of character range specifications
		/// </summary>
		internal int Count {
			// Counts both lists together, so it matches the index range accepted by the indexer.
			get { return m_vAllowed.Count + m_vDisallowed.Count; }
		}

		/// <summary>
		/// Constructor creates empty ranges
		/// </summary>
		internal CharacterRanges()
		{
			m_vAllowed = new ArrayList();
			m_vDisallowed = new ArrayList();
		}

		/// <summary>
		/// Called to load the definition for a CharacterRanges structure from the
		/// definition file.  All character range definitions are stored in this
		/// structure.
		/// </summary>
		internal void Load(DefinitionStream stream, int version)
		{
			// The count is read first and exactly that many ranges follow; the order of the stream
			// must not change.
			int numRanges = stream.ReadInt();
			for (int i = 0; i < numRanges; i++) {
				CharacterRange objRange = new CharacterRange() ;
				objRange.load(stream, version);

				// Each range goes to one list only, by its own allowed flag; the order within each
				// list follows the order read.
				if (objRange.IsAllowed)
					m_vAllowed.Add(objRange);
				else
					m_vDisallowed.Add(objRange);
			}
		}

		internal CharacterRange this[int nIndex] {
			get
			{
				// Indexes 0 to allowed count minus one give allowed ranges, and the rest give
				// disallowed ranges. With 3 allowed and 2 disallowed, index 4 is disallowed range
				// 1.
				if (nIndex < m_vAllowed.Count)
					return (CharacterRange) m_vAllowed[nIndex];
				return (CharacterRange) m_vDisallowed[ nIndex - m_vAllowed.Count ];
			}
		}

		/// <summary>
		/// Called to validate that the value is comprised of all allowed characters.
		///
		/// If there are disallowed characters or there are no allowed characters, the
		/// value is not valid.
		/// </summary>
		/// <param name="sValue">value to be tested</param>
		/// <returns>true if there are allowed characters and no disallowed characters.</returns>
		internal bool Validate(InternalElement elem, string sValue, ErrorPosition errorPosition, SeparatorList separators, System.Collections.ArrayList errs, bool bReportWarnings)
		{
			// A null value has no characters to check, so it passes.
			if (sValue==null)
				return true;

			ErrorSeverity errVal = separators.GetValidErrSettingErrType(ErrorCode.CharacterNotInAllowedRange);
			// Ignored checks, and warnings when warnings are not reported, skip the scan entirely
			// and add no error.
			if( (ErrorSeverity.Ignore==errVal) || ((ErrorSeverity.Warning==errVal) && (!bReportWarnings)) )
				return true;

			int stringLength = sValue.Length;
			char c;
			int numDisallowed, numAllowed;
			for (int i=0; i<stringLength; ++i) {
				c = sValue[i];
				numDisallowed = m_vDisallowed.Count;
				int nIndex;
				// Disallowed ranges are checked first, so a character in both an allowed and a
				// disallowed range is rejected. Bounds are inclusive.
				for (nIndex = 0; nIndex < numDisallowed; nIndex++) {
					CharacterRange pRange = (CharacterRange) m_vDisallowed[nIndex];

					if (c >= pRange.Start && c <= pRange.End) {

						String message = "Character '" + c + "' not in allowable range";
						errorPosition.Path = elem.Path;
						errorPosition.NumericalPath = elem.NumericalPath;
						errs.Add(new ValidationError(errorPosition, message, ErrorCode.CharacterNotInAllowedRange, errVal));
						// Stops at the first bad character, so each value adds at most one error.
						return false;
					}
				}

				numAllowed = m_vAllowed.Count;
				for (nIndex=0; nIndex<numAllowed; ++nIndex) {
					CharacterRange pRange = (CharacterRange) m_vAllowed[nIndex];
					if (c >= pRange.Start && c <= pRange.End)
						break;
				}

				// The loop finished without a match, so the character is in no allowed range. With
				// no allowed ranges at all, every non-empty value fails here.
				if (nIndex == numAllowed) {
					String message = "Character '" + c + "' not in allowable range";

					errorPosition.Path = elem.Path;
					errorPosition.NumericalPath = elem.NumericalPath;

					errs.Add(new ValidationError(errorPosition, message, ErrorCode.CharacterNotInAllowedRange, errVal));
					return false;
				}
			}

			return true;
		}
	}

}
