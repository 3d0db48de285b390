using System;
using System.Collections;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// collection of medical specialties.
	/// </summary>
	[Serializable]
	public class MedicalSpecialtyCollection : CollectionBase
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public MedicalSpecialtyCollection()
		{}

		/// <summary>
		/// Add a medical specialty to the collection.
		/// </summary>
		/// <param name="item">medical specialty.</param>
		public void Add( MedicalSpecialty item )
		{
			List.Add( item );
		}

		/// <summary>
		/// Remove a medical specialty at the specified index.
		/// </summary>
		/// <param name="index">index of medical specialty to remove.</param>
		internal void RemoveAt( int index)
		{
			// Checked here so a bad index throws ArgumentOutOfRangeException with its own message
			// before the list is touched.
			ValidateIndex(index);
			List.RemoveAt(index);
		}

		/// <summary>
		/// Retrieve a medical specialty at the specified index.
		/// </summary>
		public virtual MedicalSpecialty this[int index]
		{
			get
			{
				ValidateIndex(index);
				return (MedicalSpecialty)List[index];
			}
		}


		/// <summary>
		/// Retrieve a string listing all the medical specialties
		/// that can be used as a filter.
		/// </summary>
		/// <remarks>
		/// Property returns a string in the format 
		/// 'FAM | PSYC | SURG'.
		/// </remarks>
		public string SpecialtyFilter
		{
			get
			{
				string customFilter = "";
				// Abbreviations are joined in collection order; an empty collection gives an empty
				// string.
				foreach ( MedicalSpecialty spec in this)
				{
					// The separator goes only between items, so "FAM" and "PSYC" give "FAM | PSYC"
					// with no leading or trailing bar.
					if ( customFilter.Length > 0 )
						customFilter += " | "; 
					// An empty abbreviation after the first adds nothing, so the filter can end in
					// " | " or hold two bars in a row.
					customFilter += spec.Abbreviation;
				}
				return customFilter;
			}
		}


		// Makes sure the index is not out of bounds.
		private void ValidateIndex(int index)
		{
			// Index must be in 0 to Count - 1; each bound gets its own message.
			if (index<0)
				throw new ArgumentOutOfRangeException("index", index, "Argument cannot be negative.");
			else if (index>=Count)
				throw new ArgumentOutOfRangeException("index", index, "Argument must be less than Count.");
		}
	}
}
