using System;
using System.Collections;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// collection to hold question categories.
	/// </summary>
	[Serializable]
	public class QuestionCategoryCollection : CollectionBase
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public QuestionCategoryCollection()
		{}

		/// <summary>
		/// Add a question category to the collection.
		/// </summary>
		/// <param name="item">QuestionCategory;</param>
		public void Add( QuestionCategory item )
		{
			List.Add( item );
		}

		/// <summary>
		/// Remove a question category at the specified index.
		/// </summary>
		/// <param name="index">index of question category to remove</param>
		internal void RemoveAt( int index)
		{
			// Checked here so a bad index throws ArgumentOutOfRangeException with its own message
			// before the list is touched.
			ValidateIndex(index);
			List.RemoveAt(index);
		}

		/// <summary>
		/// Retrieve a question category at the specified index.
		/// </summary>
		public virtual QuestionCategory this[int index]
		{
			get
			{
				// Same bounds check as RemoveAt.
				ValidateIndex(index);
				return (QuestionCategory)List[index];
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
