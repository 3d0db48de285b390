/*
 * Pairs a category Id with its original value and a back reference to the owning Document, which
 * neither constructor sets.
 */
using System;


namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Category
	{
		public Category()
		{
			this.Id = string.Empty;
            this.OriginalValue = string.Empty;
		}

        public Category(String theId, String theOriginalValue) 
        {
            this.Id = theId;
            this.OriginalValue = theOriginalValue;
        }
        
		public string Id { get; set; }
        public string OriginalValue { get; set; }

		public Document Document { get; set; }

		public bool IsComplete
		{
			get
			{
				// Only an empty Id with a non-empty OriginalValue counts as incomplete: Id "" with
				// OriginalValue "Lab" gives false, while both empty gives true.
				return !(this.Id == string.Empty) || !(this.OriginalValue != string.Empty);
			}
		}

		public string GetCaptionString()
		{
			return this.OriginalValue;
		}

		public bool IsEquivalent(Category otherCategory)
		{
            if (this.Id != otherCategory.Id)
                return false;

			return true;
		}
	}
}
