using System;

using Dravonix.Utils;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	//=====================================================================
	// <PROTECTED name="Path">
	//
	// This class holds a path to a field. A path is either a plain
	// field path, or a segment name followed by field indexes, each
	// preceded by a '/' (for example SEG/1/2).
	//
	// </PROTECTED>
	//=====================================================================

	internal sealed class Path
	{
		/// <summary>
		/// Holds the whole path, or only the segment name when the indexes are parsed out.
		/// </summary>
		string	m_sPath;
		/// <summary>
		/// Stays null unless the path is a name followed only by '/' and digits. UsingIndexes
		/// relies on that.
		/// </summary>
		IntList	m_lstIndexes;

		//===================================================================
		// <PROPERTY name="ItemPath">
		//
		// Gets or sets the path as a string
		//
		// </PROPERTY>
		//===================================================================
		internal string ItemPath
		{
			get
			{
				return m_sPath;
			}

			set
			{
				// A '/' in the last position does not count, so "SEG/" is kept as a plain path.
				int indexBegPower = value.IndexOf ('/');
				if (indexBegPower != -1 && indexBegPower < value.Length - 1)
				{
					// Indexed form only when everything after the first '/' is digits or '/'. For
					// "SEG/1/2" the result is the name "SEG" and indexes [1,2], while "A/B" stays
					// a plain path.
					int endPos = StringUtils.FindFirstNotOf (value, "0123456789/", indexBegPower);
					if (-1 == endPos)
					{
						m_lstIndexes = new IntList();

						m_sPath = value.Substring (0, indexBegPower);

						do
						{
							indexBegPower++;

							int power = value.IndexOf ('/', indexBegPower);
							
							string sPower = null;
							if (power != -1)
							{
								// An empty piece such as the one in "SEG//2" gives int.Parse an
								// empty string, which throws.
								sPower = value.Substring (indexBegPower, power - indexBegPower);
							}
							else
							{
								sPower = value.Substring (indexBegPower);
							}

							m_lstIndexes.AddTail (int.Parse (sPower));
							
							// The loop stops at the last '/' or when that '/' is the final
							// character. A trailing '/' in "SEG/1/" is ignored.
							indexBegPower = power;
						} while (indexBegPower != -1 && indexBegPower < value.Length - 1);

						return;
					}
				}
				
				m_sPath = value;
			}
		}

		//===================================================================
		// <METHOD name="OnPath">
		//
		// This method determines whether the supplied field is on the
		// path (this) being requsted.
		//
		// </METHOD>
		//===================================================================
		internal bool OnPath (IFieldLocation field)
		{
			// The empty path from the default constructor matches no field.
			if (m_sPath.Length == 0)
			{
				return false;
			}

			if (m_lstIndexes != null)
			{
				SegmentElement seg = field.Segment;
				// In indexed form the segment name must match exactly, case-sensitive, and the
				// whole index list must equal the field's indexes.
				if (!m_sPath.Equals (seg.Name))
				{
					return false;
				}

				return m_lstIndexes.Equals (field.FieldIndexes);
			}

			string fieldPath = field.Path;
			if (m_sPath.Length > fieldPath.Length)
				return false;

			// A shorter path matches only a whole trailing part. "B/C" matches "A/B/C" but not
			// "AB/C", because the character before it must be '/'.
			if (m_sPath.Length < fieldPath.Length)
				return fieldPath[fieldPath.Length - m_sPath.Length - 1] == '/' &&
					fieldPath.EndsWith (m_sPath);

			return m_sPath.Equals (fieldPath);
		}

		//===================================================================
		// <PROPERTY name="UsingIndexes">
		//
		// Returns true if the path is given as field indexes.
		//
		// </PROPERTY>
		//===================================================================
		internal bool UsingIndexes
		{
			get
			{
				return !(m_lstIndexes == null);
			}
		}

		//===================================================================
		// <PROPERTY name="FieldIndexes">
		//
		// Returns IntList of indexes.
		//
		// </PROPERTY>
		//===================================================================
		internal IntList	FieldIndexes
		{
			get
			{
				return m_lstIndexes;
			}
		}

		//========================================================
		// <CONSTRUCTOR name="Path">
		//
		// This constructor sets the path from the supplied string.
		//
		// </CONSTRUCTOR>
		//========================================================
		internal Path(string sPath)
		{
			ItemPath = sPath;
		}

		//========================================================
		// <CONSTRUCTOR name="Path">
		//
		// This constructor sets the path to the empty path.
		//
		// </CONSTRUCTOR>
		//========================================================
		internal Path()
		{
			m_sPath = "";
		}
	}
}
