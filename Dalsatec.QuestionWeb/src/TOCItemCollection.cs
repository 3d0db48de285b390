using System;
using System.Collections;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Summary description for TOCItemCollection.
	/// </summary>
    [Serializable]
    public class TOCItemCollection : System.Collections.CollectionBase
	{
		public TOCItemCollection()
		{
		}

        /// <summary>
        /// Adds the specified item.
        /// </summary>
        /// <param name="item">The item.</param>
        public void Add(TOCItem item)
		{
			List.Add(item); 
		}

        /// <summary>
        /// Removes at.
        /// </summary>
        /// <param name="index">The index.</param>
        internal void RemoveAt(int index) 
		{ 
			ValidateIndex(index); 
			List.RemoveAt(index); 
		}

        /// <summary>
        /// Gets the <see cref="Dalsatec.QuestionWeb.TOCItem"/> at the specified index.
        /// </summary>
        /// <value></value>
        public virtual TOCItem this[int index] 
		{ 
			get 
			{ 
				ValidateIndex(index); 
				return (TOCItem)List[index]; 
			} 
		}

        /// <summary>
        /// Validates the index.
        /// </summary>
        /// <param name="index">The index.</param>
        private void ValidateIndex(int index) 
		{ 
			// check to see if index is out of range 
			if (index < 0) 
				throw new ArgumentOutOfRangeException("index", (object)index, "Argument cannot be negative."); 
			if (index >= Count) 
				throw new ArgumentOutOfRangeException("index", (object)index, "Argument must be less than Count."); 
		}
	}
}
